Imports System.ComponentModel

''' <summary>
''' Property-grid model for a line; the weight is edited as a whole number.
''' </summary>
<DefaultPropertyAttribute("Title")> Public Class my_Line

    Private _LineWeight As Single

    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Stil")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineStyle As DataDynamics.ActiveReports.LineStyle

    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Art")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineWeight As Long
        Get
            ' The Single field only receives whole numbers; values up to 16,777,216 come back
            ' exactly, larger ones may be rounded.
            Return CLng(_LineWeight)
        End Get
        Set(ByVal Value As Long)
            _LineWeight = Value
        End Set
    End Property

    <CategoryAttribute("Linie Eigenschaften")> _
     <BrowsableAttribute(True)> _
      <BindableAttribute(False)> _
<DefaultValueAttribute("")> _
        <DescriptionAttribute("Linie Farbe")> _
        <DesignOnlyAttribute(False)> _
        <ReadOnlyAttribute(False)> _
Public Property LineColor As Color
End Class
