' Handles the main window's actions for forms, reports and text blocks: writing, designing,
' previewing and deleting them. Report writing and each deletion first check a right flag on
' WSS.BEN. The actions read the current selection from datagrid or from the shared WSS.WSF (form)
' and WSS.WSC (report) state, which the editors and db_functions helpers also read. Deletions are
' soft: rows get a status or Aktiv value of -1 instead of being removed. Previews load the stored
' layout into a new ActiveReport, show it in a modal Report_Preview and dispose it after the
' dialog closes.
Imports DataDynamics.ActiveReports

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "Formular Funktionen"
    ''' <summary>
    ''' Opens the report editor after three gates: the demo report limit, the BS right and at least
    ''' one active author. nuovo = True prepares WSS.WSC for a new report; False keeps the report
    ''' that is already loaded.
    ''' </summary>
    Private Sub Call_Report_Editor(ByVal nuovo As Boolean)

        Dim borg_editor As B_Editor_2
        Dim last_bericht_id As Integer
        Dim last_bericht_title As String
        Dim author_id As Integer

        If WSS.demo_version Then
            ' The limit applies only when a report would be created, either new or from a template
            ' (als_vorlage). Editing an existing report in the demo is still allowed.
            If nuovo Or als_vorlage Then
                Dim sql_count As String
                Dim count As Integer

                sql_count = "Select BERICHTE from T_BCOUNTER"
                count = db_functions.one_shot_query(sql_count, False)
                ' With a stored counter of 50 or more, the user is sent to licensing and no editor
                ' opens. At 49, the editor still opens.
                If count >= 50 Then
                    Dim s As New System.Text.StringBuilder
                    s.Append("Diese Demoversion lässt nur " + CStr(50) + " Berichte zu. Bitte lizenzieren Sie das Programm, um die volle Funktionalität nutzen zu können.")
                    s.Append(Chr(13))
                    s.Append("Einen Lizenzcode können Sie umgehend vom priderex Kundenservice beziehen.")
                    MsgBox(s.ToString, MsgBoxStyle.Exclamation)
                    do_lizenzierung()
                    Exit Sub
                End If
            End If
        End If

        If WSS.BEN.BS = False Then
            MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Berichte zu schreiben.", "Bericht schreiben", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim sql As String
        ' The variable holds a count of active users of kind 1, not an ID. Zero means there is no
        ' author for a report, so the editor is not opened.
        sql = "select count(*) from T_BENUTZER where aktiv = 1 AND art = 1"
        author_id = db_functions.one_shot_query(sql, False)
        If author_id = 0 Then
            MessageBox.Show("Es wurde kein Mitarbeiter der Art ""Autor"" gefunden. Bitte legen Sie einen Mitarbeiter an, bevor Sie Berichte schreiben.", "Bericht schreiben", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Se è un nuovo report deve dare a C_REPORT parametri set su 0
        ' per velocizzare lo scroll c_report non viene chiuso nel inizio di scrivi_bericht quando
        ' reporduciamo, quindi settiamo qui id e fach_id su 0 altrimenti verra fatto la prima
        ' query su còcrydt_id e fach id sul report attuale perche gia esistente in c_report
        last_bericht_id = WSS.WSF.f_id
        last_bericht_title = WSS.WSF.title
        ' Every editor session, new or existing, records the logged-in user as the acting user on
        ' the report state.
        WSS.WSC.benutzer_id = WSS.BEN.ID

        ' Status 1 is a status that preview_berichte later marks with the unfinished watermark.
        ' Only status 3 or 4 shows the report without it.
        If nuovo Then
            WSS.WSF.f_id = 0
            WSS.WSC.BID = 0
            WSS.WSC.status = 1
        End If

        ' ShowDialog blocks until the editor closes, so the caller sees WSS state only after the
        ' editing is done.
        borg_editor = New B_Editor_2
        borg_editor.als_vorlage = als_vorlage
        borg_editor.ShowDialog()

    End Sub

    Public Sub neue_formular()
        ' A form needs a group, so a group_id of 0 becomes group 1 before the designer opens. The
        ' tree is rebuilt afterwards so that the new form appears in it.
        If WSS.WSF.group_id = 0 Then WSS.WSF.group_id = 1
        call_Designer(mode.do_new)

        init_treeview()
    End Sub

    Public Sub formular_bearbeiten()
        call_Designer(mode.do_edit)

    End Sub

    Public Sub neue_berichte()
        ' Resets the title and subject on the shared report state before the editor starts.
        ' Call_Report_Editor(True) then clears the IDs as well.
        WSS.WSC.title = "Neue Berichte"
        WSS.WSC.fach_id = 0
        Call_Report_Editor(True)

    End Sub

    Public Sub berichte_bearbeiten()
        Call_Report_Editor(False)

    End Sub

    Public Sub delete_formular()
        If WSS.BEN.FB = False Then
            MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Formulare zu löschen.", "Formular löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim form_name As String
        Dim msg As String
        Dim deleted As Boolean
        Dim form_id, result As Integer


        Try
            ' Form deletion is only offered while the main view is in form mode.
            If status <> stat.formular Then
                MessageBox.Show("Bitte wählen Sie ein Formular aus.", "Formular löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim n As Integer
            n = datagrid.SelectedItems.Count
            If n = 0 Then
                MessageBox.Show("Bitte wählen Sie ein Formular aus.", "Formular löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                If n > 1 Then
                    msg = "Wollen Sie diese Formulare löschen?"
                Else
                    msg = "Wollen Sie dieses Formular löschen?"
                End If
            End If

            If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            ' pan_formular.Tag picks the source: 0 means the rows selected in the grid, 1 means
            ' the form currently held in WSS.WSF. Any other Tag value leaves deleted False, and
            ' the "choose a form" message appears.
            If datagrid.SelectedItems.Count > 0 AndAlso pan_formular.Tag = 0 Then
                For Each sel_row As Object In datagrid.SelectedItems
                    ' The grid must keep the ID in column 0 and the name in column 1.
                    ' Non-numeric text in column 0 fails the Integer conversion and ends in the
                    ' Catch.
                    form_name = sel_row.GetRow.Cells(1).Text    ' obligatorisch! s.u.
                    form_id = sel_row.GetRow.Cells(0).Text
                    ' Each call adds 1 for a form it soft-deleted and 0 for one it skipped. For
                    ' example, 3 selected forms with 1 still in use give a result of 2.
                    result += do_delete_formular(formular_name:=form_name, f_id:=form_id)
                Next
                deleted = True
            End If

            If Not deleted And pan_formular.Tag = 1 Then
                form_name = WSS.WSF.title
                form_id = WSS.WSF.f_id
                result += do_delete_formular(formular_name:=form_name, f_id:=form_id)
                deleted = True
            End If

            If deleted Then
                ' The tree is rebuilt and the count shown only when at least one form was really
                ' deleted. If every form was refused, the refusal messages are the only feedback.
                If result > 0 Then
                    Application.DoEvents()
                    init_treeview()
                    MsgBox(CStr(result) & " Formular(e) gelöscht", MsgBoxStyle.Information)

                End If
            Else
                MessageBox.Show("Bitte wählen Sie ein Formular aus.", "Formular löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If


        Catch ex As Exception
            ' form_id holds the last ID that was attempted, which identifies the failing row.
            MsgBox(form_id.ToString & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formular löschen")
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns 1 after soft-deleting the form and its T_CROSS links. It returns 0, through the
    ''' default Integer value, when the form is still in use or an error occurs.
    ''' </summary>
    Function do_delete_formular(ByVal formular_name As Object, ByVal f_id As Object) As Integer
        Dim sql As String
        Dim result As Integer

        Dim s As New System.Text.StringBuilder
        Try
            ' Reports with status -1, which do_delete_berichte sets, are not counted. A form whose
            ' reports were all deleted can therefore be deleted itself.
            sql = "select count(title) from t_cross where status >= 0 and f_id =" & f_id
            result = db_functions.one_shot_query(sql, False)
            If result > 0 Then
                MessageBox.Show("Das Formular """ & formular_name & """ wird noch in Berichten verwendet und kann daher nicht gelöscht werden.", "Formular löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If
            s.Length = 0
            ' The form row is kept and only flagged Aktiv = -1. Any T_CROSS rows for this f_id are
            ' then set to status -1 as well.
            s.Append("update t_formular set Aktiv = -1 where f_id =" & f_id)
            db_functions.sql_cmd(s.ToString, False)

            s.Length = 0
            s.Append("update t_cross set status = -1 where f_id =" & f_id)
            db_functions.sql_cmd(s.ToString, False)
            do_delete_formular = 1

        Catch ex As Exception
            MsgBox(sql & Chr(13) & s.ToString & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler 2: Formular löschen")
        End Try
    End Function

    ''' <summary>
    ''' tool False hides the viewer toolbar for a plain preview. True keeps the toolbar so the form
    ''' can be printed.
    ''' </summary>
    Public Sub preview_formular(ByVal tool As Boolean)
        Dim f_neu As DataDynamics.ActiveReports.ActiveReport = Nothing
        Dim report_form_preview As Report_Preview

        Try

            ' Prüfen ob sich c_report.f_id geändert hat
            If datagrid.SelectedItems.Count = 0 Or WSS.WSF.f_id = 0 Then   ' keine Formualre im Treeview vorhanden?
                ' A selected grid row is not enough on its own: WSS.WSF.f_id must also be
                ' non-zero, because the layout is loaded by that ID.
                MessageBox.Show("Bitte wählen Sie ein Formular aus.", "Vorschau Formular", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            report_form_preview = New Report_Preview
            report_form_preview.Icon = report_form_preview.icon_formular.Icon
            ' wenn kein Vorschau aufruft dann display Toolbar disable
            If Not tool Then
                report_form_preview.Viewer1.Toolbar.Visible = False
                report_form_preview.Text = "Vorschau vom Formular :" & WSS.WSF.title
            Else
                report_form_preview.Text = "Drucken Formular :" & WSS.WSF.title
            End If

            ' The layout is loaded into a fresh report, which is disposed only after the modal
            ' preview has closed.
            f_neu = New DataDynamics.ActiveReports.ActiveReport
            db_functions.load_formular_from_DB(WSS.WSF.f_id, f_neu)
            report_form_preview.SetReport(f_neu)
            report_form_preview.designer = True
            report_form_preview.ShowDialog()
            f_neu.Dispose()
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formular Vorschau")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a report for preview in a fixed order. First the form layout for WSS.WSC.f_id is
    ''' loaded. Then the stored values are added, and the data access is patched. Last come the
    ''' query and the extra fields, and only then is the report handed to the viewer.
    ''' </summary>
    Public Sub preview_berichte(ByVal tool As Boolean)
        Dim f_neu As DataDynamics.ActiveReports.ActiveReport = Nothing
        Dim rpt_values As String
        Dim report_preview As Report_Preview

        Try
            ' Prüfen ob sich c_report.f_id geändert hat
            If datagrid.SelectedItems.Count = 0 Or WSS.WSC.f_id = 0 Then   ' keine Formualre im Treeview vorhanden?
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Vorschau Bericht", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            f_neu = New DataDynamics.ActiveReports.ActiveReport
            db_functions.load_formular_from_DB(WSS.WSC.f_id, f_neu)

            ' The values key is the f_id with a prefix. For example, f_id 42 gives "BERICHT_42".
            rpt_values = "BERICHT_" & CStr(WSS.WSC.f_id)
            db_functions.load_rpt_values_from_database(rpt_values, WSS.WSC, f_neu)
            ' These calls change the report that was just filled with values, so they run after
            ' load_rpt_values_from_database.
            db_functions.patch_oledb(f_neu)
            'carica l'origine dati dal vecchio database del vecchio report
            db_functions.set_rpt_query(WSS.WSC, f_neu)
            db_functions.set_extra_field(f_neu)

            report_preview = New Report_Preview
            report_preview.Icon = report_preview.icon_berichte.Icon

            ' wenn kein Vorschau aufruft dann display Toolbar disable
            If Not tool Then
                report_preview.show_toolbar = False
                report_preview.Text = "Vorschau vom Berichte: " & WSS.WSC.title
            Else
                report_preview.Text = "Drucken Berichte: " & WSS.WSC.title
            End If

            ' The demo always gets the demo watermark. Otherwise, only status 3 or 4 prints clean,
            ' and every other status, for example the 1 given to new reports, gets the unfinished
            ' watermark.
            If WSS.demo_version Then
                f_neu.Watermark = WSS.Img_Watermark
            Else
                If WSS.WSC.status <> 3 And WSS.WSC.status <> 4 Then
                    f_neu.Watermark = WSS.Img_Watermark_Unfertig
                Else
                    f_neu.Watermark = Nothing
                End If
            End If

            report_preview.SetReport(f_neu)
            report_preview.ShowDialog()
            f_neu.Dispose()

        Catch ex As Exception
            MsgBox(WSS.WSC.f_id.ToString & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Bericht Vorschau")
        End Try
    End Sub

    ''' <summary>
    ''' Deleting reports uses the same BS right as writing them.
    ''' </summary>
    Public Sub delete_berichte()
        If WSS.BEN.BS = False Then
            MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Berichte zu löschen.", "Bericht löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim bericht_name As String
        Dim n, bericht_id As Integer
        Dim result As Integer
        Dim deleted As Boolean
        Dim msg As String

        Try
            ' Two preconditions: the view must not be in form mode, and a report must be loaded,
            ' which means WSS.WSC.CR_ID is non-zero.
            If status = stat.formular Then
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Bericht löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If WSS.WSC.CR_ID = 0 Then
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Bericht löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If datagrid.Visible Then
                n = datagrid.SelectedItems.Count
                If n > 0 Then
                    If n > 1 Then
                        msg = "Wollen Sie diese Berichte löschen?"
                    Else
                        msg = "Wollen Sie diesen Bericht löschen?"
                    End If
                    If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    ' do_delete_berichte takes no parameter and updates the T_CROSS row in
                    ' WSS.WSC.CR_ID. Get_Cross_info runs first with the ID from grid column 0 for
                    ' each row.
                    For Each sel_row As Object In datagrid.SelectedItems
                        bericht_name = sel_row.GetRow.Cells(1).Text    ' obligatorisch! s.u.
                        bericht_id = sel_row.GetRow.Cells(0).Text
                        db_functions.Get_Cross_info(bericht_id)
                        result += do_delete_berichte()
                    Next

                    deleted = True
                End If
            End If

            ' When the grid is hidden or has no selection and pan_berichte.Tag is 1, the report in
            ' WSS.WSC.CR_ID, checked non-zero above, is deleted without a confirmation dialog.
            If Not deleted And pan_berichte.Tag = 1 Then
                result += do_delete_berichte()
                deleted = True
            End If

            If deleted Then
                ' The count message appears only for two or more deletions. A single deletion ends
                ' without a message.
                If result > 1 Then
                    MsgBox(CStr(result) & " Bericht(e) gelöscht.", MsgBoxStyle.Information)
                End If
            Else
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Bericht löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub

        Catch ex As Exception
            MsgBox(bericht_id.ToString & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Bericht löschen")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Soft-deletes the T_CROSS row in WSS.WSC.CR_ID by setting its status to -1, and returns 1. On
    ''' a database error it shows the query and returns 0.
    ''' </summary>
    Public Function do_delete_berichte() As Integer
        Dim qus As New System.Text.StringBuilder

        Try
            qus.Length = 0
            qus.Append("update T_CROSS set status = -1 where ID = " & WSS.WSC.CR_ID)
            db_functions.sql_cmd(qus.ToString, False)
            do_delete_berichte = 1

        Catch ex As Exception
            MsgBox(qus.ToString & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler 2 : Bericht löschen")
        End Try
    End Function

    ''' <summary>
    ''' Deletes all selected text blocks with a single UPDATE, after the TB right check and a
    ''' confirmation.
    ''' </summary>
    Public Sub textbaustein_delete()
        If WSS.BEN.TB = False Then
            MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Textbausteine zu löschen.", "Textbaustein löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim msg As String
        Dim ids As System.Text.StringBuilder
        Dim n As Integer
        Dim sql As String
        Dim table_name As String = "T_TXB"

        If datagrid.SelectedItems.Count = 0 Then
            MessageBox.Show("Bitte wählen Sie einen Textbaustein aus.", "Textbaustein löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        n = datagrid.SelectedItems.Count
        If n > 1 Then
            msg = "Wollen Sie diese Textbausteine löschen ?"
        Else
            msg = "Wollen Sie diesen Textbaustein löschen ?"
        End If
        If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ids = New System.Text.StringBuilder
        For Each sel_row As Object In datagrid.SelectedItems
            ids.Append(sel_row.GetRow.Cells(0).Text & ",")
        Next
        ' Cuts the trailing comma from the ID list. For example, IDs 4, 7 and 9 give "4,7,9," and
        ' then "4,7,9", so the query ends in IN(4,7,9). The selection was checked to be non-empty,
        ' so there is always a comma to cut.
        ids.Length -= 1

        ' Text blocks are flagged with status_id -1 and owner_version 0 rather than removed. The
        ' grid is then refreshed so the flagged rows drop out of view.
        sql = "update " & table_name & " set status_id = -1, owner_version = 0 where id IN(" & ids.ToString & ")"
        db_functions.sql_cmd(sql, False)
        grid_refresh()
        ' As with reports, only a deletion of more than one text block is confirmed with a count.
        If n > 1 Then
            MsgBox(CStr(n) & " Textbausteine gelöscht.")
        End If
    End Sub

#End Region

End Class
