Imports DataDynamics.ActiveReports

' Reports (T_CROSS rows with their field values in BERICHT_<F_ID>): watermark and printing.
Partial Module db_functions

    ''' <summary>
    ''' The demo version always prints the demo watermark; otherwise a report that is neither freigegeben (3)
    ''' nor archiviert (4) carries the "unfertig" one.
    ''' </summary>
    Public Sub set_watermark(ByVal rpt As ActiveReport, ByVal status As Integer)
        If WSS.demo_version Then
            rpt.Watermark = WSS.Img_Watermark
        ElseIf status <> 3 And status <> 4 Then
            rpt.Watermark = WSS.Img_Watermark_Unfertig
        Else
            rpt.Watermark = Nothing
        End If
    End Sub

    ''' <summary>Prints the report WSS.WSC with its field values and the saved printer settings.</summary>
    Public Sub Print_Report(ByVal showPrintDialog As Boolean, ByVal showProgress As Boolean)
        Try
            Dim rpt As New ActiveReport
            load_formular_from_DB(WSS.WSC.f_id, rpt)
            load_rpt_values_from_database("BERICHT_" & CStr(WSS.WSC.f_id), WSS.WSC, rpt)
            patch_oledb(rpt)
            set_rpt_query(WSS.WSC, rpt)
            set_extra_field(rpt)
            set_watermark(rpt, WSS.WSC.status)
            rpt.Run(False)
            CType(rpt.Document.Printer, System.Drawing.Printing.PrintDocument).PrinterSettings = WSS.stampante
            rpt.Document.Print(showPrintDialog, showProgress)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Bericht drucken")
        End Try
    End Sub

End Module
