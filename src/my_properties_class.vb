Option Strict Off
Option Explicit On
Imports Janus.Windows
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.GridEX
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Drawing
Imports System.Drawing.SystemIcons
Imports System.Globalization.CultureInfo
Imports DataDynamics.ActiveReports
Imports ddActiveReports = DataDynamics.ActiveReports
Imports Microsoft.VisualBasic.ControlChars


''' <summary>
''' Stores text, size, color, font, image and line settings, several of them typed with
''' ActiveReports enums, so a property grid can edit them; each property only reads or writes its
''' private field, and the attributes set grouping, descriptions and visibility.
''' </summary>
<System.ComponentModel.DefaultPropertyAttribute("Title")> _
Public Class my_properties

    ''' <summary>
    ''' Fields have no initializers: _Text, _Font and _Image start as Nothing, the colors as
    ''' Color.Empty, and the numbers and enums as their zero value.
    ''' </summary>
    Private _Text As String
    Private _Width As Integer
    Private _Height As Integer
    Private _Font As Font
    Private _ForeColor As Color
    Private _BackColor As Color
    Private _SummaryRunning As ddActiveReports.SummaryRunning
    Private _SummaryType As ddActiveReports.SummaryType
    Private _CheckAlignment As ContentAlignment
    Private _Image As Image
    Private _SizeMode As DataDynamics.ActiveReports.SizeModes
    Private _PictureAlignment As ddActiveReports.PictureAlignment
    Private _LineStyle As ddActiveReports.LineStyle
    Private _LineColor As Color
    Private _LineWeight As Single


    ''' <summary>
    ''' CategoryAttribute places this and the other line settings under "Grafik" in a categorized
    ''' grid; BrowsableAttribute(True) lists the property, and ReadOnlyAttribute(False) allows
    ''' editing it there.
    ''' </summary>
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Linie Stil"), _
    System.ComponentModel.CategoryAttribute("Grafik"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property LineStyle() As ddActiveReports.LineStyle
        Get
            Return _LineStyle
        End Get
        Set(ByVal Value As ddActiveReports.LineStyle)
            _LineStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' LineWeight is a Single, so fractional weights such as 1.5 are stored as given.
    ''' </summary>
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Linie Art"), _
    System.ComponentModel.CategoryAttribute("Grafik"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property LineWeight() As Single
        Get
            Return _LineWeight
        End Get
        Set(ByVal Value As Single)
            _LineWeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Because LineColor is a Color, a property grid offers its standard color editor for it.
    ''' </summary>
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Linie Farbe"), _
    System.ComponentModel.CategoryAttribute("Grafik"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property LineColor() As Color
        Get
            Return _LineColor
        End Get
        Set(ByVal Value As Color)
            _LineColor = Value
        End Set
    End Property

    '##################################################### text
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Text Inhalt"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property Text() As String
        Get
            ' Returns Nothing until a value is assigned, since _Text has no initializer.
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property

    '##################################################### seitenzahl
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.DescriptionAttribute("Seitenzahl"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property SummaryRunning() As ddActiveReports.SummaryRunning
        Get
            ' SummaryRunning and SummaryType are hidden from the grid by BrowsableAttribute(False)
            ' but stay readable and writable from code.
            Return _SummaryRunning
        End Get
        Set(ByVal Value As ddActiveReports.SummaryRunning)
            _SummaryRunning = Value
        End Set
    End Property

    '##################################################### seitenzahl stil
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.DescriptionAttribute("Seitenzahl stil"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute(""), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property SummaryType() As ddActiveReports.SummaryType
        Get
            Return _SummaryType
        End Get
        Set(ByVal Value As ddActiveReports.SummaryType)
            _SummaryType = Value
        End Set
    End Property

    '##################################################### Height
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Objekt Height"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("True"), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property Height() As Integer
        Get
            ' Height has no range check, so zero or negative values are stored unchanged.
            Return _Height
        End Get
        Set(ByVal Value As Integer)
            _Height = Value
        End Set
    End Property

    '##################################################### Width
    <System.ComponentModel.ReadOnlyAttribute(False), _
    System.ComponentModel.DesignOnlyAttribute(False), _
    System.ComponentModel.BrowsableAttribute(True), _
    System.ComponentModel.DescriptionAttribute("Objekt Width"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("0"), _
    System.ComponentModel.BindableAttribute(False)> _
    Public Property Width() As Short
        Get
            ' Width is declared Short over an Integer field; the setter only accepts Short values,
            ' so the field always stays within Short range and the narrowing in Get cannot
            ' overflow.
            Return _Width
        End Get
        Set(ByVal Value As Short)
            _Width = Value
        End Set
    End Property

    '##################################################### Font
    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.DescriptionAttribute("Text Font"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property Font() As Font
        Get
            ' Font is also hidden from the grid; since Font is a reference type, the setter stores
            ' the reference it is given.
            Return _Font
        End Get
        Set(ByVal Value As Font)
            _Font = Value
        End Set
    End Property

    '##################################################### ForeColor
    <System.ComponentModel.DescriptionAttribute("Text farbe"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property ForeColor() As Color
        Get
            ' ForeColor, BackColor and the properties after them carry no Browsable or ReadOnly
            ' attribute, so a property grid lists them as editable by default.
            Return _ForeColor
        End Get
        Set(ByVal Value As Color)
            _ForeColor = Value
        End Set
    End Property

    '##################################################### BackColor
    <System.ComponentModel.DescriptionAttribute("Objekte farbe"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As Color)
            _BackColor = Value
        End Set
    End Property

    '##################################################### CheckAlign
    <System.ComponentModel.DescriptionAttribute("Checkbox Alignment"), _
    System.ComponentModel.CategoryAttribute("Allgemein"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property CheckAlignment() As ContentAlignment
        Get
            ' ContentAlignment takes one of nine positions, such as MiddleLeft or BottomRight.
            Return _CheckAlignment
        End Get
        Set(ByVal Value As ContentAlignment)
            _CheckAlignment = Value
        End Set
    End Property

    '##################################################### Image
    <System.ComponentModel.DescriptionAttribute("Bild Pfad"), _
    System.ComponentModel.CategoryAttribute("Bild"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property Image() As Image
        Get
            ' Image holds an Image object and appears under "Bild" together with PictureAlignment
            ' and SizeMode.
            Return _Image
        End Get
        Set(ByVal Value As Image)
            _Image = Value
        End Set
    End Property

    '##################################################### PicAlign
    <System.ComponentModel.DescriptionAttribute("Bild alignment"), _
    System.ComponentModel.CategoryAttribute("Bild"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property PictureAlignment() As ddActiveReports.PictureAlignment
        Get
            ' PictureAlignment and SizeMode hold ActiveReports enum values, which a property grid
            ' shows as drop-down lists of the enum names.
            Return _PictureAlignment
        End Get
        Set(ByVal Value As ddActiveReports.PictureAlignment)
            _PictureAlignment = Value
        End Set
    End Property

    '##################################################### SizeMode
    <System.ComponentModel.DescriptionAttribute("Bild Zoom"), _
    System.ComponentModel.CategoryAttribute("Bild"), _
    System.ComponentModel.DefaultValueAttribute("")> _
    Public Property SizeMode() As ddActiveReports.SizeModes
        Get
            Return _SizeMode
        End Get
        Set(ByVal Value As ddActiveReports.SizeModes)
            _SizeMode = Value
        End Set
    End Property


End Class

''' <summary>
''' Multi-column combo that opens its list when the control is clicked in DropDown style.
''' </summary>
Public Class MyMultiColumnCombo
    Inherits Janus.Windows.GridEX.EditControls.MultiColumnCombo

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' MyBase.OnClick runs first so Click subscribers are still raised; the list is opened only
    ''' when the style is DropDown and the list is closed, and all other styles keep just the base
    ''' behavior.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        If Me.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDown AndAlso _
            Me.DroppedDown = False Then Me.DroppedDown = True
    End Sub

    Private Sub MyMultiColumnCombo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
    End Sub

    Private Sub MyMultiColumnCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ValueChanged
    End Sub
End Class
