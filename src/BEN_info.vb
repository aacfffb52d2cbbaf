''' <summary>The logged-on user and the rights from T_BENUTZER (WSS.BEN).</summary>
Public Class BEN_info
    Public ID As Integer
    Public name As String = ""
    Public kurzname As String = ""
    Public Art As Integer
    Public BS As Boolean
    Public BF As Boolean
    Public FB As Boolean
    Public TB As Boolean
    Public BV As Boolean
    Public BA As Integer
    Public OwnUserOnly As Boolean
End Class
