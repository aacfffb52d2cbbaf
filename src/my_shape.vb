' Property-grid model for a shape or line element. Its size follows the same pattern as the
' picture and text models: two Single fields hold the unscaled value, and the visible Height and
' Width strings multiply it by 2.54 and append " cm". Their setters divide the typed number by
' 2.54 before storing it through the hidden HeightAsSingle or WidthAsSingle. The drawing settings
' LineWeight, LineStyle, Style, Border, LineColor and BackColor are plain auto-properties with no
' checks, so any value the grid or code assigns is kept as given.
Imports System.ComponentModel

<DefaultPropertyAttribute("Title")> Public Class my_shape

    ''' <summary>
    ''' Both fields start at 0, so a new shape reads "0.00 cm" until a size is set.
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
                ' For example, "12.7 cm" loses "cm" and divides by 2.54 to give 5, which becomes
                ' _Height; non-numeric text throws before any assignment.
                HeightAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                ' The failure is swallowed after the message, so the previous height stays in
                ' effect.
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Höhe", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property


    <CategoryAttribute("Textfeld Eigenschaften")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DefaultValueAttribute("1")> _
    <DescriptionAttribute("Objekt Breite")> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property Width As String
        Get
            Return (_Width * 2.54).ToString("0.00") & " cm"
        End Get
        Set(ByVal Value As String)
            Try
                ' Width follows the same scaling, so "2.54 cm" stores 1.
                WidthAsSingle = Single.Parse(Value.Replace("cm", "") / 2.54)
            Catch
                MessageBox.Show("Bitte geben Sie eine Zahl ein.", "Breite", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Set
    End Property

    <CategoryAttribute("Form Eigenschaften")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Form Stil")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineWeight As Single

    <CategoryAttribute("Form Eigenschaften")> _
     <BrowsableAttribute(True)> _
     <BindableAttribute(False)> _
    <DefaultValueAttribute("")> _
    <DescriptionAttribute("Linie Form Stil")> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property LineStyle As DataDynamics.ActiveReports.LineStyle

    <CategoryAttribute("Form Eigenschaften")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DefaultValueAttribute("")> _
    <DescriptionAttribute("Form Stil")> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
  Public Property Style As DataDynamics.ActiveReports.ShapeType

    <CategoryAttribute("Form Eigenschaften")> _
     <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
    <DefaultValueAttribute("")> _
    <DescriptionAttribute("Form Border")> _
    <DesignOnlyAttribute(False)> _
    <ReadOnlyAttribute(False)> _
    Public Property Border As DataDynamics.ActiveReports.Border


    <CategoryAttribute("Form Eigenschaften")> _
      <BrowsableAttribute(True)> _
    <BindableAttribute(False)> _
       <DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Farbe")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
        Public Property LineColor As Color

    <CategoryAttribute("Form Eigenschaften")> _
              <BindableAttribute(False)> _
        <DefaultValueAttribute("0")> _
        <DescriptionAttribute("Objekt Height")> _
        <BrowsableAttribute(False)> _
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

    <CategoryAttribute("Form Eigenschaften")> _
     <BindableAttribute(False)> _
       <DefaultValueAttribute("0")> _
       <DescriptionAttribute("Objekt Width")> _
       <BrowsableAttribute(False)> _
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


    <CategoryAttribute("Form Eigenschaften")> _
     <DefaultValueAttribute("")> _
       <DescriptionAttribute("Objekte farbe")> _
   Public Property BackColor As Color
End Class
