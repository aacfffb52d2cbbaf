Imports System.ComponentModel

''' <summary>
''' Property-grid model for a line.
''' </summary>
<DefaultPropertyAttribute("Title")> Public Class my_Line

    ''' <summary>
    ''' Backing store for LineWeight; it holds 0 until a value is assigned.
    ''' </summary>
    Private _LineWeight As Single

    ''' <summary>
    ''' Category, Browsable and ReadOnly make a PropertyGrid show this as an editable entry under
    ''' "Linie Eigenschaften"; storage is auto-implemented.
    ''' </summary>
    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Stil")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineStyle As DataDynamics.ActiveReports.LineStyle

    ''' <summary>
    ''' Uses the same category as the other two properties, so the grid groups them together.
    ''' </summary>
    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Art")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineWeight As Single
        Get
            Return _LineWeight
        End Get
        Set(ByVal Value As Single)
            ' Stores the value unchanged, with no range check.
            _LineWeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Auto-implemented like LineStyle.
    ''' </summary>
    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Farbe")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineColor As Color
End Class
