''' <summary>
''' run_preview disables late-bound viewer1 and assigns it rpt's Document; both fields must be set
''' beforehand.
''' </summary>
Public Class report_thread
    Public obj As Object
    Public pan_preview As pan_preview
    Public Event complete()
    Public flag As Boolean
    Public viewer1 As Object
    Public rpt As Object
    Public Sub run_preview()

        viewer1.enabled = False

        viewer1.Document = rpt.Document

    End Sub

End Class
