Imports DataDynamics.ActiveReports

' Reports (T_CROSS rows with their field values in BERICHT_<F_ID>): running, watermark and printing.
Partial Module db_functions

    ''' <summary>
    ''' The demo version always prints the demo watermark; otherwise a report that is neither freigegeben (3)
    ''' nor archiviert (4) carries the "unfertig" one.
    ''' </summary>
    Private Sub set_watermark(ByVal rpt As ActiveReport, ByVal status As Integer)
        If WSS.demo_version Then
            rpt.Watermark = WSS.Img_Watermark
        ElseIf status <> 3 And status <> 4 Then
            rpt.Watermark = WSS.Img_Watermark_Unfertig
        Else
            rpt.Watermark = Nothing
        End If
    End Sub

    ''' <summary>Runs rpt, a loaded form template; with cr, as report cr with its data and watermark.</summary>
    Public Sub run_report(ByVal rpt As ActiveReport, ByVal cr As CR_info)
        patch_oledb(rpt)
        If Not cr Is Nothing Then
            set_rpt_query(cr, rpt)
            set_watermark(rpt, cr.status)
        End If
        set_extra_field(rpt)
        rpt.Run(False)
    End Sub

    ''' <summary>Form template f_id, run as the report cr with its field values (cr = Nothing: the empty template).</summary>
    Public Function open_report(ByVal f_id As Integer, ByVal cr As CR_info) As ActiveReport
        Dim rpt As New ActiveReport
        load_formular_from_DB(f_id, rpt)
        If Not cr Is Nothing Then load_rpt_values_from_database("BERICHT_" & f_id, cr, rpt)
        run_report(rpt, cr)
        Return rpt
    End Function

    ''' <summary>Prints open_report(f_id, cr) with the saved printer settings.</summary>
    Private Sub print_rpt(ByVal f_id As Integer, ByVal cr As CR_info, ByVal showPrintDialog As Boolean, ByVal showProgress As Boolean)
        Try
            Dim rpt As ActiveReport = open_report(f_id, cr)
            CType(rpt.Document.Printer, System.Drawing.Printing.PrintDocument).PrinterSettings = WSS.stampante
            rpt.Document.Print(showPrintDialog, showProgress)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Drucken")
        End Try
    End Sub

    Public Sub Print_Report(ByVal showPrintDialog As Boolean, ByVal showProgress As Boolean)
        print_rpt(WSS.WSC.f_id, WSS.WSC, showPrintDialog, showProgress)
    End Sub

    Public Sub Print_Formular(ByVal showPrintDialog As Boolean, ByVal showProgress As Boolean)
        print_rpt(WSS.WSF.f_id, Nothing, showPrintDialog, showProgress)
    End Sub

End Module
