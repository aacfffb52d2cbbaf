''' <summary>The form template being worked on (WSS.WSF).</summary>
Public Class F_info
    Public f_id As Integer
    Public title As String = ""
    Public group_id As Integer
    Public author_id As Integer
    Public version As Integer
    Public context_id As Integer
    Public behaviour As Integer
End Class
