''' <summary>Detail panel of the report held in WSS.WSC; Tag = 1 while it shows one, else 0.</summary>
Public Class pan_berichte
    Inherits Panel
    Public Sub New()
        Me.Tag = 0
    End Sub
End Class
