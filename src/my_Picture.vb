' Property-grid model for a picture element, whose size is kept in two Single fields and shown to
' the user as centimetre strings. Reading Height or Width scales the stored number by 2.54 and
' appends " cm". Writing strips "cm", divides by 2.54 and stores the result through HeightAsSingle
' or WidthAsSingle, which are hidden from the grid so that only the text form is edited there.
' Image, PictureAlignment and SizeMode are plain auto-properties typed with ActiveReports values.
Imports System.ComponentModel

<DefaultPropertyAttribute("Title")> Public Class my_Picture

    ''' <summary>
    ''' Backing values in the unscaled unit; a stored 1 reads back as "2.54 cm".
    ''' </summary>
    Private _Width As Single
    Private _Height As Single

    <CategoryAttribute("Textfeld Eigenschaften")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DefaultValueAttribute("1")> _
     <DescriptionAttribute("Objekt Höhe")> _
     <DesignOnlyAttribute(False)> _
     <ReadOnlyAttribute(False)> _
    Public Property Height As String
        Get
            Return (_Height * 2.54).ToString("0.00") & " cm"
        End Get
        Set(ByVal Value As String)
            Try
                ' The text minus "cm" is converted to Double for the division, and the quotient is
                ' turned back into text for Single.Parse, so "5.08 cm" stores 2. Non-numeric input
                ' throws here.
                HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                ' On any failure the stored height is left unchanged, and the user is only told to
                ' enter a number.
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property


    <CategoryAttribute("Textfeld Eigenschaften")> _
    <DefaultValueAttribute("1")> _
    <DescriptionAttribute("Objekt Breite")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property Width As String
        Get
            Return (_Width * 2.54).ToString("0.00") & " cm"
        End Get
        Set(ByVal Value As String)
            Try
                WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Browsable(False) hides this raw value from the grid; code can set the unscaled size directly
    ''' without going through text.
    ''' </summary>
    <CategoryAttribute("Bild Eigenschaften")> _
    <DefaultValueAttribute("True")> _
    <DescriptionAttribute("Objekt Height")> _
        <BrowsableAttribute(False)> _
    <BindableAttribute(False)> _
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


    <CategoryAttribute("Bild Eigenschaften")> _
      <DefaultValueAttribute("0")> _
      <DescriptionAttribute("Objekt Width")> _
      <BrowsableAttribute(False)> _
    <BindableAttribute(False)> _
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

    <CategoryAttribute("Bild Eigenschaften")> _
    <DefaultValueAttribute(GetType(Image), Nothing)> _
   <DescriptionAttribute("Bild Pfad")> _
   Property Image As Image

    <CategoryAttribute("Bild Eigenschaften")> _
        <DefaultValueAttribute("")> _
        <DescriptionAttribute("Bild alignment")> _
    Public Property PictureAlignment As DataDynamics.ActiveReports.PictureAlignment

    <CategoryAttribute("Bild Eigenschaften")> _
        <DefaultValueAttribute("")> _
        <DescriptionAttribute("Bild Zoom")> _
    Public Property SizeMode As DataDynamics.ActiveReports.SizeModes
End Class
