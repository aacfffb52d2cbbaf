Imports DataDynamics.ActiveReports

''' <summary>
''' Page view of a report: the editor's live preview (rpt, shown through rpt2) and FrmMain's preview of the
''' selected report or form template.
''' </summary>
Public Class pan_preview
    Inherits System.Windows.Forms.UserControl

    Public WithEvents Viewer1 As DataDynamics.ActiveReports.Viewer.Viewer
    Public rpt As ActiveReport
    Public rpt2 As ActiveReport
    Private rect_border As Border

    Public Sub New()
        MyBase.New()
        Viewer1 = New DataDynamics.ActiveReports.Viewer.Viewer
        Viewer1.Dock = DockStyle.Fill
        Viewer1.Name = "Viewer1"
        Controls.Add(Viewer1)
    End Sub

    ''' <summary>
    ''' The page view prints and opens nothing itself: an unsaved report is printed only through the editor's
    ''' Vorschau/Drucken (tools 0 print, 1 open, 20 page setup, 21 folder settings as in Report_Preview).
    ''' </summary>
    Public Sub init()
        For Each i As Integer In New Integer() {0, 1, 20, 21}
            Dim tsi As Object = Viewer1.Toolbar.Tools.Item(i)
            tsi.Visible = False
        Next
    End Sub

    ''' <summary>Runs the editor's report with its field values and shows its pages.</summary>
    Public Sub show_berichte_from_editor()
        rpt2 = rpt
        db_functions.run_report(rpt2, WSS.WSC)
        Viewer1.Document = rpt2.Document
    End Sub

    ''' <summary>FrmMain: True shows the report WSS.WSC, False the form template WSS.WSF.</summary>
    Public Sub show_preview(ByVal bericht As Boolean)
        Try
            Dim f_id As Integer = If(bericht, WSS.WSC.f_id, WSS.WSF.f_id)
            If f_id = 0 Then Viewer1.Document = Nothing : Exit Sub
            rpt2 = db_functions.open_report(f_id, If(bericht, WSS.WSC, Nothing))
            Viewer1.Document = rpt2.Document
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Vorschau")
        End Try
    End Sub

    ''' <summary>Frames the field being edited for the next run of the report; remove_rect takes the frame off.</summary>
    Public Sub draw_rect(ByVal ctrl As ARControl)
        If ctrl Is Nothing Then Exit Sub
        rect_border = ctrl.Border
        ctrl.Border = New Border With {.Style = LineStyle.Solid, .Color = System.Drawing.Color.Red}
    End Sub

    Public Sub remove_rect(ByVal ctrl As ARControl)
        If ctrl Is Nothing OrElse rect_border Is Nothing Then Exit Sub
        ctrl.Border = rect_border
        rect_border = Nothing
    End Sub

End Class
