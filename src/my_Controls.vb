
''' <summary>
''' Three plain classes, for a label, a database field and a checkbox, hold size, text, font and
''' colour settings. Their attributes set how a property grid lists each member: its category,
''' description, visibility and default. Each class keeps its size in two private Single fields and
''' exposes each field twice: a browsable String property that reads and writes centimetres, and a
''' hidden Single property that reads and writes the raw stored number. The String setters only
''' convert and then forward to the Single setters, so both views always show the same field. The
''' database field class has no Text property; otherwise the members repeat across the classes and
''' differ mainly in category names and descriptions.
''' </summary>
<System.ComponentModel.DefaultPropertyAttribute("Title")> _
Public Class my_Label

#Region "Konstruktor"
  ''' <summary>
  ''' Does nothing, so both sizes start at zero and read as 0.00 cm. Text and Font start as Nothing,
  ''' and both colours hold the default Color value until they are set.
  ''' </summary>
  Public Sub New()

  End Sub
#End Region

#Region "Properties"
  'CategoryAttribute - Eintrag in der Kategorie Bezeichner. 
  'BrowsableAttribute - Browsable Kennzeichner.
  'DefaultValueAttribute - Standardwert.
  'BindableAttribute - Bindungsunterstützung.
  'ReadOnlyAttribute - Readonlykennzeichnung.
  'DesignOnlyAttribute - Flag, das anzeigt, ob eine Eigenschaft nur in der Entwicklungszeit festgelegt werden kann.
  'DescriptionAttribute - Beschreibung der Eigenschaft. 
  'DefaultBindingPropertyAttribute - Standardbindungsdatum der Eigenschaft.

  <System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Höhe")> _
   Public Property Height() As String
    Get
      ' Turns the stored number into centimetres by multiplying it by 2.54 and formats it with two
      ' decimals in the current culture. A stored 1 reads as "2.54 cm", or "2,54 cm" under a
      ' culture that uses a decimal comma.
      Return (_Height * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      ' Parsing runs through late-bound conversions. After "cm" is removed, the remaining text is
      ' converted to Double for the division by 2.54, and the quotient is turned back into a
      ' string for Single.Parse. For example, "2.54 cm" becomes "2.54 ", then 2.54 / 2.54 = 1,
      ' which is stored through HeightAsSingle.
      Try
        ' Only the lowercase "cm" is stripped, so "CM" or any other unit text makes the conversion
        ' throw.
        Me.HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        ' Any failure lands here, whether empty or non-numeric text, unknown unit text or a
        ' Nothing value. The user sees a notice and the stored height keeps its previous value.
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Backing value shared by Height and HeightAsSingle; it holds the centimetre figure divided by
  ''' 2.54.
  ''' </summary>
  Private _Height As Single

  <System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Breite")> _
   Public Property Width() As String
    Get
      ' Applies the same centimetre conversion as Height to the stored width.
      Return (_Width * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      Try
        ' Mirrors the Height setter: the text without "cm", divided by 2.54, is stored through
        ' WidthAsSingle.
        Me.WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Shared by Width and WidthAsSingle, so writing either one changes what the other reads.
  ''' </summary>
  Private _Width As Single

  ''' <summary>
  ''' Text is stored exactly as given, with no trimming, length limit or null check.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
    System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Text Inhalt")> _
   Public Property Text() As String
    Get
      Return Me._Text
    End Get
    Set(ByVal Value As String)
      Me._Text = Value
    End Set
  End Property
  Private _Text As String

  ''' <summary>
  ''' Browsable(False) hides this from the grid. Code that needs the raw number reads it here
  ''' instead of parsing the Height string. Writing it skips both the centimetre conversion and the
  ''' error notice.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue("True"), _
   System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
 System.ComponentModel.Description("Objekt Height")> _
 Public Property HeightAsSingle() As Single
    Get
      Return Me._Height
    End Get
    Set(ByVal Value As Single)
      Me._Height = Value
    End Set
  End Property

  ''' <summary>
  ''' Raw counterpart of Width, hidden from the grid like HeightAsSingle.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue("0"), _
   System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
 System.ComponentModel.Description("Objekt Width")> _
Public Property WidthAsSingle() As Single
    Get
      Return Me._Width
    End Get
    Set(ByVal Value As Single)
      Me._Width = Value
    End Set
  End Property

  ''' <summary>
  ''' Browsable(False) keeps the font out of the grid, so only code can set it.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue(""), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.Description("Text Font")> _
   Public Property Font() As System.Drawing.Font
    Get
      Return Me._Font
    End Get
    Set(ByVal Value As System.Drawing.Font)
      Me._Font = Value
    End Set
  End Property
  Private _Font As System.Drawing.Font

  ''' <summary>
  ''' This property has no Browsable attribute, so the grid shows it by default.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black"), _
  System.ComponentModel.Description("Text farbe")> _
  Public Property ForeColor() As System.Drawing.Color
    Get
      Return Me._ForeColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._ForeColor = Value
    End Set
  End Property
  Private _ForeColor As System.Drawing.Color

  ''' <summary>
  ''' Plain storage like ForeColor; nothing here draws with it.
  ''' </summary>
  <System.ComponentModel.Category("Beschrifftung Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Transparent"), _
 System.ComponentModel.Description("Objekte farbe")> _
 Public Property BackColor() As System.Drawing.Color
    Get
      Return Me._BackColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._BackColor = Value
    End Set
  End Property
  Private _BackColor As System.Drawing.Color
#End Region
End Class


''' <summary>
''' Uses the same two-view size pattern as the label class, but has no Text property; it carries
''' only size, font and colours.
''' </summary>
<System.ComponentModel.DefaultPropertyAttribute("Title")> _
Public Class my_DBField

#Region "Konstruktor"
  ''' <summary>
  ''' Empty, so every field keeps its type default, as in the label class.
  ''' </summary>
  Public Sub New()

  End Sub
#End Region

#Region "Properties"
  'CategoryAttribute - Eintrag in der Kategorie Bezeichner. 
  'BrowsableAttribute - Browsable Kennzeichner.
  'DefaultValueAttribute - Standardwert.
  'BindableAttribute - Bindungsunterstützung.
  'ReadOnlyAttribute - Readonlykennzeichnung.
  'DesignOnlyAttribute - Flag, das anzeigt, ob eine Eigenschaft nur in der Entwicklungszeit festgelegt werden kann.
  'DescriptionAttribute - Beschreibung der Eigenschaft. 
  'DefaultBindingPropertyAttribute - Standardbindungsdatum der Eigenschaft.

  <System.ComponentModel.DesignOnly(False), System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Höhe")> _
   Public Property Height() As String
    Get
      ' A stored width or height of 0.5 reads as "1.27 cm".
      Return (_Height * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      Try
        ' The conversion here and the getter's formatting both follow the current culture. A value
        ' read from Height can therefore be written back unchanged: "1.27 cm" is stored as 0.5
        ' again.
        Me.HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        ' Shows the notice and keeps the old height whenever the text cannot be converted.
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Read and written both through Height and through HeightAsSingle.
  ''' </summary>
  Private _Height As Single


  <System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Breite")> _
   Public Property Width() As String
    Get
      Return (_Width * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      Try
        ' Same conversion path as the height setter: strip "cm", convert to Double, divide by
        ' 2.54, then parse the quotient as Single.
        Me.WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  Private _Width As Single


  ''' <summary>
  ''' Hidden raw access to the height field, listed under the data field category.
  ''' </summary>
  <System.ComponentModel.Category("Datafeld Eigenschaften"), System.ComponentModel.DefaultValue("True"), _
   System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
 System.ComponentModel.Description("Objekt Height")> _
 Public Property HeightAsSingle() As Single
    Get
      Return Me._Height
    End Get
    Set(ByVal Value As Single)
      Me._Height = Value
    End Set
  End Property

  <System.ComponentModel.Category("Datafeld Eigenschaften"), System.ComponentModel.DefaultValue("0"), _
   System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
 System.ComponentModel.Description("Objekt Width")> _
Public Property WidthAsSingle() As Single
    Get
      Return Me._Width
    End Get
    Set(ByVal Value As Single)
      Me._Width = Value
    End Set
  End Property

  ''' <summary>
  ''' Hidden from the grid; it stays Nothing until code assigns a font.
  ''' </summary>
  <System.ComponentModel.Category("Datafeld Eigenschaften"), System.ComponentModel.DefaultValue(""), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.Description("Text Font")> _
   Public Property Font() As System.Drawing.Font
    Get
      Return Me._Font
    End Get
    Set(ByVal Value As System.Drawing.Font)
      Me._Font = Value
    End Set
  End Property
  Private _Font As System.Drawing.Font

  ''' <summary>
  ''' Stores the Color value as given, without checking it against the declared default.
  ''' </summary>
  <System.ComponentModel.Category("Datafeld Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black"), _
  System.ComponentModel.Description("Text farbe")> _
  Public Property ForeColor() As System.Drawing.Color
    Get
      Return Me._ForeColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._ForeColor = Value
    End Set
  End Property
  Private _ForeColor As System.Drawing.Color

  ''' <summary>
  ''' Hidden from neither grid nor code; it holds whatever Color was last assigned.
  ''' </summary>
  <System.ComponentModel.Category("Datafeld Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Transparent"), _
 System.ComponentModel.Description("Background farbe")> _
 Public Property BackColor() As System.Drawing.Color
    Get
      Return Me._BackColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._BackColor = Value
    End Set
  End Property
  Private _BackColor As System.Drawing.Color
#End Region
End Class


''' <summary>
''' Has the same shape as the label class, with the text and look properties grouped under a
''' checkbox category.
''' </summary>
<System.ComponentModel.DefaultPropertyAttribute("Title")> _
Public Class my_Checkbox

#Region "Konstruktor"
  ''' <summary>
  ''' Empty, so sizes read as 0.00 cm and Text is Nothing until assigned.
  ''' </summary>
  Public Sub New()

  End Sub
#End Region

#Region "Properties"
  'CategoryAttribute - Eintrag in der Kategorie Bezeichner. 
  'BrowsableAttribute - Browsable Kennzeichner.
  'DefaultValueAttribute - Standardwert.
  'BindableAttribute - Bindungsunterstützung.
  'ReadOnlyAttribute - Readonlykennzeichnung.
  'DesignOnlyAttribute - Flag, das anzeigt, ob eine Eigenschaft nur in der Entwicklungszeit festgelegt werden kann.
  'DescriptionAttribute - Beschreibung der Eigenschaft. 
  'DefaultBindingPropertyAttribute - Standardbindungsdatum der Eigenschaft.


  <System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Höhe")> _
   Public Property Height() As String
    Get
      ' Converts to centimetres exactly like the other classes, with two decimals.
      Return (_Height * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      Try
        ' Goes through the same late-bound Double conversion; an entry such as "abc" throws and
        ' falls into the Catch.
        Me.HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  Private _Height As Single


  <System.ComponentModel.Category("Textfeld Eigenschaften"), System.ComponentModel.DefaultValue("1"), _
   System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
   System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
   System.ComponentModel.Description("Objekt Breite")> _
   Public Property Width() As String
    Get
      Return (_Width * 2.54).ToString("0.00") & " cm"
    End Get
    Set(ByVal Value As String)
      Try
        ' The width follows the same path: the cm-stripped text is divided by 2.54 and stored
        ' through WidthAsSingle.
        Me.WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
      Catch
        MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Set
  End Property
  Private _Width As Single


  ''' <summary>
  ''' The checkbox caption, stored unchanged like the label's text.
  ''' </summary>
  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue(""), _
      System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), _
      System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
      System.ComponentModel.Description("Text Inhalt")> _
      Public Property Text() As String
    Get
      Return Me._Text
    End Get
    Set(ByVal Value As String)
      Me._Text = Value
    End Set
  End Property
  Private _Text As String

  ''' <summary>
  ''' Bypasses the String conversion; any Single value, including negative ones, is stored as given.
  ''' </summary>
  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue("True"), _
     System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
    System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
    System.ComponentModel.Description("Objekt Height")> _
    Public Property HeightAsSingle() As Single
    Get
      Return Me._Height
    End Get
    Set(ByVal Value As Single)
      Me._Height = Value
    End Set
  End Property

  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue("0"), _
   System.ComponentModel.Browsable(False), System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), System.ComponentModel.ReadOnly(False), _
 System.ComponentModel.Description("Objekt Width")> _
Public Property WidthAsSingle() As Single
    Get
      Return Me._Width
    End Get
    Set(ByVal Value As Single)
      Me._Width = Value
    End Set
  End Property

  ''' <summary>
  ''' Grid-hidden font, Nothing until set.
  ''' </summary>
  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue(""), _
   System.ComponentModel.Browsable(False), _
   System.ComponentModel.Description("Text Font")> _
   Public Property Font() As System.Drawing.Font
    Get
      Return Me._Font
    End Get
    Set(ByVal Value As System.Drawing.Font)
      Me._Font = Value
    End Set
  End Property
  Private _Font As System.Drawing.Font

  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Black"), _
 System.ComponentModel.Description("Text farbe")> _
  Public Property ForeColor() As System.Drawing.Color
    Get
      Return Me._ForeColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._ForeColor = Value
    End Set
  End Property
  Private _ForeColor As System.Drawing.Color

  ''' <summary>
  ''' Plain colour storage; this class does no drawing with it.
  ''' </summary>
  <System.ComponentModel.Category("Kontrolkästchen Eigenschaften"), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Transparent"), _
 System.ComponentModel.Description("Objekte farbe")> _
 Public Property BackColor() As System.Drawing.Color
    Get
      Return Me._BackColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._BackColor = Value
    End Set
  End Property
  ''' <summary>
  ''' Backing field for BackColor, starting at the default Color value.
  ''' </summary>
  Private _BackColor As System.Drawing.Color
#End Region
End Class
