' Property-grid model for a text element of the report. Height and Width are shown as centimetre
' strings computed from two Single fields: the getter multiplies by 2.54 and formats to two
' decimals, and the setter divides the entered number by 2.54 and stores it through the hidden
' HeightAsSingle or WidthAsSingle. Text, ForeColor and BackColor are editable in the grid. Font
' and the two ActiveReports summary settings are hidden from it and can only be reached from code.
Imports System.ComponentModel

<DefaultPropertyAttribute("Title")> Public Class my_Textbox

    Private _Width As Single
    Private _Height As Single

    <CategoryAttribute("Textfeld Eigenschaften")> _
    <BindableAttribute(False)>
    <BrowsableAttribute(True)>
     <DefaultValueAttribute("1")> _
     <DescriptionAttribute("Objekt Höhe")> _
     <DesignOnlyAttribute(False)> _
     <ReadOnlyAttribute(False)> _
    Public Property Height As String
        Get
            ' Formatting with "0.00" rounds to two places, so a stored 0.5 reads "1.27 cm" and
            ' 0.333 reads "0.85 cm".
            Return (_Height * 2.54).ToString("0.00") & " cm"
        End Get
        Set(ByVal Value As String)
            Try
                ' Only the letters "cm" are removed before the division, so "2.54 cm" becomes 1
                ' after dividing by 2.54, and that is the value HeightAsSingle receives.
                HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                ' A rejected entry keeps the previous height; the message is the only feedback.
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property


    <CategoryAttribute("Textfeld Eigenschaften")> _
    <DefaultValueAttribute("1")> _
    <DescriptionAttribute("Objekt Breite")> _
     <BrowsableAttribute(True)>
    <BindableAttribute(False)>
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property Width As String
        Get
            Return (_Width * 2.54).ToString("0.00") & " cm"
        End Get
        Set(ByVal Value As String)
            Try
                ' Mirrors the height setter: "7.62 cm" stores 3 in _Width, and an unparsable
                ' string leaves _Width unchanged.
                WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property

    <BindableAttribute(False)>
     <BrowsableAttribute(True)>
<CategoryAttribute("Textfeld Eigenschaften")> _
    <DefaultValueAttribute("")> _
    <DescriptionAttribute("Text Inhalt")> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Property Text As String

    <CategoryAttribute("Textfeld Eigenschaften")> _
     <DefaultValueAttribute("")> _
     <BindableAttribute(False)>
    <DescriptionAttribute("Seitenzahl")> _
    <BrowsableAttribute(False)>
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property SummaryRunning As DataDynamics.ActiveReports.SummaryRunning

   <CategoryAttribute("Textfeld Eigenschaften")> _
    <DefaultValueAttribute("")> _
    <DescriptionAttribute("Seitenzahl stil")> _
    <BrowsableAttribute(False)>
    <BindableAttribute(False)> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property SummaryType As DataDynamics.ActiveReports.SummaryType


    <CategoryAttribute("Textfeld Eigenschaften")> _
        <DefaultValueAttribute("1")> _
        <DescriptionAttribute("Objekt Height")> _
        <BrowsableAttribute(False)>
    <BindableAttribute(False)>
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property HeightAsSingle As Single
        Get
            Return _Height
        End Get
        Set(ByVal Value As Single)
            _Height = Value
        End Set
    End Property

    <CategoryAttribute("Textfeld Eigenschaften")> _
        <DefaultValueAttribute("1")> _
        <DescriptionAttribute("Objekt Width")> _
        <BrowsableAttribute(False)>
    <BindableAttribute(False)>
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property WidthAsSingle As Single
        Get
            Return _Width
        End Get
        Set(ByVal Value As Single)
            _Width = Value
        End Set
    End Property

  
    <CategoryAttribute("Textfeld Eigenschaften")> _
       <DefaultValueAttribute("")> _
       <DescriptionAttribute("Text Font")> _
       <BrowsableAttribute(False)> _
    Property Font As Font


    <CategoryAttribute("Textfeld Eigenschaften")> _
        <DefaultValueAttribute("")> _
        <DescriptionAttribute("Text farbe")> _
    Property ForeColor As Color

    <CategoryAttribute("Textfeld Eigenschaften")> _
 <DefaultValueAttribute("")> _
 <DescriptionAttribute("Background farbe")> _
Property BackColor As Color
End Class
