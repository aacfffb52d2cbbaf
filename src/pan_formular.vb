''' <summary>Detail panel of the form template held in WSS.WSF; Tag = 1 while it shows one, else 0.</summary>
Public Class pan_formular
    Inherits Panel
    Public Sub New()
        Me.Tag = 0
    End Sub
End Class
