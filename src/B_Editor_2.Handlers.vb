' Handlers for the report editor form: choosing a patient or doctor, running the wizard steps,
' keeping splitters in step, and exporting or importing a report. Patient and doctor picks go
' through modal dialogs, then the combos are reloaded from the database, filtered by WSS.Mandant.
' Buttons, menu entries and F6/F7/F8 all lead to the same do_weiter, do_zurück and text_korrektur
' calls. SplitterPosition, data_changed and rpt are shared by the handlers. Export writes a .ber
' layout plus a line-based .cfg file into a zip, and import unpacks them again before loading.
Imports System.Data.OleDb
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip


Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the doctor only if its aktiv flag is set; otherwise the combo is left unchanged and
    ''' the user is told the record is deleted. Example: aktiv 1 sets cmb_doctor.Value to id, and
    ''' aktiv 0 shows the message instead.
    ''' </summary>
    Public Sub move_to_doctor(ByVal id As Integer)
        ' Stammdatenauswahl
        Dim activ As Integer = CInt(one_shot_query("select aktiv from t_doctors where id = " & id, False))
        Dim doct As String
        ' The Integer is used as a Boolean here, so any nonzero aktiv value counts as active.
        If (activ) Then
            cmb_doctor.Value = id
        Else
            doct = one_shot_query("select (name + ', ' + vorname) as doct from t_doctors where id = " & id, False)
            Dim meldung As String = "Der Empfänger: " & doct & " ist gelöscht. " & vbCr
            meldung &= "Bitte wählen Sie einen neuen Empfänger aus."
            MsgBox(meldung, MsgBoxStyle.Exclamation)
        End If
        ' Runs in both branches, so the doctor controls are re-enabled whenever WSC.status is 1 or
        ' lower, even after the deleted-record message.
        If WSC.status <= 1 Then
            cmb_doctor.Enabled = True
            btn_new_doctor.Enabled = True
            btn_list_doctor.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as move_to_doctor, applied to the patient combo and its buttons.
    ''' </summary>
    Public Sub move_to_patient(ByVal id As Integer)
        Dim activ As Integer = CInt(one_shot_query("select aktiv from t_patients where id = " & id, False))
        Dim pat As String
        If (activ) Then
            cmb_patient.Value = id
        Else
            pat = one_shot_query("select (name + ', ' + vorname) as pat from t_patients where id = " & id, False)
            Dim meldung As String = "Der Patient: " & pat & " ist gelöscht. " & vbCr
            meldung &= "Bitte wählen Sie einen neuen Patienten aus."
            MsgBox(meldung, MsgBoxStyle.Exclamation)
        End If
        If WSC.status <= 1 Then
            cmb_patient.Enabled = True
            btn_new_patient.Enabled = True
            btn_list_patient.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Puts back the last stored splitter position each time the form is activated.
    ''' </summary>
    Private Sub B_Editor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Splitter1.SplitPosition = SplitterPosition
    End Sub

#Region " Buttons "
    Private Sub cmd_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog runs modally, so the combo is set only after it closes, and only when it left a
    ''' positive patient id behind.
    ''' </summary>
    Private Sub btn_list_patient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_list_patient.Click
        ' Stammdaten öffnen
        Dim sel_list As New frm_select
        sel_list.table = "T_PATIENTS"
        sel_list.Icon = WSS.pat_icon
        sel_list.show_select_button = False
        sel_list.ShowDialog()
        If WSS.WSC.patient_id > 0 Then
            cmb_patient.Value = WSS.WSC.patient_id
        End If
        ' The list is reloaded after the dialog so it shows records that were added or deactivated
        ' there.
        New_Connection(False)
        Dim sql As String
        ' "Alle" means no client filter. Otherwise single quotes in WSS.Mandant are doubled for
        ' the SQL literal, so A'B becomes 'A''B'.
        If WSS.Mandant = "Alle" Then
            ' Only active rows with ID above 1 are listed, so ids 0 and 1 never appear in the
            ' combo; the display text is "name, vorname".
            sql = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 order by name"
        Else
            sql = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' order by name"
        End If
        JanusCombo_Fill_Oledb(WSS.access_connection, sql, cmb_patient)
    End Sub

    Private Sub btn_list_doctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_list_doctor.Click
        Dim sel_list As New frm_select
        sel_list.table = "T_DOCTORS"
        sel_list.Icon = WSS.doc_icon
        sel_list.show_select_button = False
        sel_list.ShowDialog()
        If WSC.doctor_id > 0 Then
            cmb_doctor.Value = WSS.WSC.doctor_id
        End If
        New_Connection(False)
        Dim sql As String
        If WSS.Mandant = "Alle" Then
            ' The iif adds the lanr in parentheses only when it is neither null nor empty.
            ' Example: name A, vorname B, lanr 7 gives name "A (7)" and display "A, B (7)"; an
            ' empty lanr gives "A" and "A, B".
            sql = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 order by name"
        Else
            sql = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' order by name"
        End If
        JanusCombo_Fill_Oledb(WSS.access_connection, sql, cmb_doctor)
    End Sub

    ''' <summary>
    ''' The row count is taken before the dialog opens. If the refilled list has grown, the highest
    ''' active ID is taken to be the record just created.
    ''' </summary>
    Private Sub btn_new_patient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new_patient.Click
        Dim pats As New frm_patients
        Dim anzahl As Integer = cmb_patient.DropDownList.RowCount
        pats.neu = True
        pats.Icon = WSS.pat_icon
        pats.ShowDialog()
        New_Connection(False)
        Dim sql As String, nummer As Integer
        If WSS.Mandant = "Alle" Then
            sql = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 order by name"
        Else
            sql = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' order by name"
        End If
        JanusCombo_Fill_Oledb(WSS.access_connection, sql, cmb_patient)
        ' An unchanged count, for example after the dialog was cancelled, leaves the current
        ' selection alone. Example: 10 rows before and 11 after selects max(ID).
        If anzahl < cmb_patient.DropDownList.RowCount Then
            sql = "select max(ID) from T_PATIENTS where AKTIV = 1 and ID > 1"
            ' The nummer > 0 check keeps the combo unchanged when the query gives no usable ID.
            nummer = CInt(one_shot_query(sql, False))
            If nummer > 0 Then
                cmb_patient.Value = nummer
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same detection as for patients, but the list is refilled through fill_doctor_combo, so any
    ''' doctor filtering is handled there.
    ''' </summary>
    Private Sub btn_new_doctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new_doctor.Click
        Dim docs As New frm_doctors
        Dim anzahl As Integer = cmb_doctor.DropDownList.RowCount
        Dim sql As String, nummer As Integer
        docs.neu = True
        docs.Icon = WSS.doc_icon
        docs.ShowDialog()
        New_Connection(False)
        ' The refill must happen before the row-count comparison below, or the new doctor would
        ' not be counted.
        fill_doctor_combo()
        If anzahl < cmb_doctor.DropDownList.RowCount Then
            sql = "select max(ID) from T_DOCTORS where AKTIV = 1 and ID > 1"
            nummer = CInt(one_shot_query(sql, False))
            If nummer > 0 Then
                cmb_doctor.Value = nummer
            End If
        End If
    End Sub

    Private Sub txt_title_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_title.TextChanged
        ' Any edit of the title marks the report as having unsaved changes.
        data_changed = True
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' The position is stored in both SplitterPosition and Tag; Activated, cmd_next and F8
        ' restore the splitter from SplitterPosition.
        SplitterPosition = Splitter1.SplitPosition
        Splitter1.Tag = Splitter1.SplitPosition
    End Sub

    Private Sub cmd_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_next.Click
        ' The button stays disabled while do_weiter runs, so a second click cannot start another
        ' step before this one ends.
        cmd_next.Enabled = False
        Splitter1.SplitPosition = SplitterPosition
        do_weiter()
        cmd_next.Enabled = True
    End Sub

    Private Sub cmd_zurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_zurück.Click
        do_zurück()
    End Sub

    Private Sub btn_text_korrektur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_text_korrektur.Click
        ' Same disable-while-running guard as cmd_next, so text_korrektur is not started twice.
        btn_text_korrektur.Enabled = False
        text_korrektur()
        btn_text_korrektur.Enabled = True
    End Sub

    Private Sub btn_fullscreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_fullscreen.Click
        full_screen()
    End Sub

    Private Sub mnu_korrektur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_korrektur.Click
        ' Menu entry for the same correction, disabling the toolbar button in the same way.
        btn_text_korrektur.Enabled = False
        text_korrektur()
        btn_text_korrektur.Enabled = True
    End Sub

    Private Sub B_Editor_2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F7
                btn_text_korrektur.Enabled = False
                KeyPreview = False ' um Schleife zu verhindern
                text_korrektur()
                btn_text_korrektur.Enabled = True
                ' KeyPreview is switched back on so F6, F7 and F8 reach this handler again after
                ' the correction.
                KeyPreview = True
            Case Keys.F6
                do_zurück()
            Case Keys.F8
                ' The button text marks the last wizard step, so F8 only advances while cmd_next
                ' does not read "&Fertigstellen". Unlike cmd_next_Click, the splitter is reset
                ' after do_weiter here, not before.
                If cmd_next.Text <> "&Fertigstellen" Then
                    cmd_next.Enabled = False
                    do_weiter()
                    cmd_next.Enabled = True
                    Splitter1.SplitPosition = SplitterPosition
                End If
        End Select
    End Sub

#End Region

#Region " Befüllen Tree-View "
    Private Sub check_favoriten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_favoriten.CheckedChanged
        ' Checking Enabled lets code change the checkbox while it is disabled without refilling
        ' the form combo.
        If check_favoriten.Enabled Then
            fill_formular_combo()
        End If
    End Sub
#End Region

#Region " Handle Events "

    Public Sub handle_data_changed()
        ' Marks both the form and the report as dirty, so either flag can be used to detect
        ' pending changes.
        data_changed = True
        rpt.IsDirty = True
    End Sub

    Public Sub handle_checkbox_changed(ByVal checked As Boolean)
        If checked Then
            ' Requires a selected node. The icon reflects the checkbox state, and
            ' SelectedImageIndex is copied below so the icon stays the same while the node is
            ' selected.
            tv_ctrls.SelectedNode.ImageIndex = tree_icon.icon_checkbox
        Else
            tv_ctrls.SelectedNode.ImageIndex = tree_icon.icon_checkbox_empty
        End If
        tv_ctrls.SelectedNode.SelectedImageIndex = tv_ctrls.SelectedNode.ImageIndex
    End Sub

    ''' <summary>
    ''' Spreads one splitter position to every field control whose CheckBox1 is hidden; checkbox
    ''' fields keep their own position.
    ''' </summary>
    Public Sub handle_splitter(ByVal position As Integer)
        For Each entry As Object In rpt_fields
            ' Each entry exposes a late-bound value holding an s_field, whose user control is
            ' expected to be a UserControl1.
            Dim fld As s_field = CType(entry.value, s_field)
            Dim list_ctrl As UserControl1 = CType(fld.s_usercontrol, UserControl1)
            If Not (list_ctrl.CheckBox1.Visible) Then
                ' The handler is detached while SplitPosition is set, so the change made here does
                ' not come back into handle_splitter through that control's splitter_moved event.
                ' It is attached again right after.
                RemoveHandler list_ctrl.splitter_moved, AddressOf handle_splitter
                list_ctrl.Splitter1.SplitPosition = position
                AddHandler list_ctrl.splitter_moved, AddressOf handle_splitter
            End If
        Next
    End Sub
#End Region

#Region " Menüleiste "

    Private Sub mnu_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_close.Click
        Me.Close()
    End Sub

    Private Sub mnu_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_save.Click
        ' A new report or one without a title goes through do_save(True), the same path as "save
        ' as"; all others go through do_save(False).
        If neue_bericht Or WSC.title = "" Then do_save(True) Else do_save(False)
    End Sub

    Private Sub mnu_save_as_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_save_as.Click
        do_save(True)
    End Sub

    Private Sub mnu_opt_title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_opt_title.Click
        ' The label and the menu checkmark are toggled together so they stay in step.
        Label1.Visible = Not Label1.Visible
        mnu_opt_title.Checked = Not mnu_opt_title.Checked
    End Sub

    Private Sub mnu_opt_list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_opt_list.Click
        tv_fields.Visible = Not tv_fields.Visible
        mnu_opt_list.Checked = Not mnu_opt_list.Checked
    End Sub

    Private Sub mnu_patient_choice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_patient_choice.Click
        stammdaten_select(True)
    End Sub

    Private Sub mnu_doctor_choice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_doctor_choice.Click
        stammdaten_select(False)
    End Sub

    Private Sub mnu_vorschau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_vorschau.Click
        ' The preview is refreshed only when there are pending changes, and this happens before
        ' the status check. Status 0 then stops the preview until the report has been saved.
        If data_changed Then
            update_vorschau()
        End If
        If WSC.status = 0 Then
            MsgBox("Bitte speichern Sie den Bericht, bevor Sie ihn drucken!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim frm_preview As New Report_Preview
        ' The preview window shows Pan_preview.rpt2, not rpt.
        frm_preview.SetReport(Pan_preview.rpt2)
        frm_preview.Show()
    End Sub

    Private Sub mnu_text_korrektur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_text_korrektur.Click
        text_korrektur()
    End Sub

    Private Sub mnu_previous_field_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_previous_field.Click
        Me.set_previous_field()
    End Sub

    Private Sub mnu_next_field_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_next_field.Click
        Me.set_next_field()
    End Sub
#End Region

#Region " TreeView ctrl "
    Private Sub tv_ctrls_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv_ctrls.AfterSelect
        ' tv_ctrls and tv_fields are kept parallel by index. Selecting node i in tv_ctrls selects
        ' node i in tv_fields and records i as current_field, so both trees need the same node
        ' count.
        Me.tv_fields.SelectedNode = Me.tv_fields.Nodes(Me.tv_ctrls.SelectedNode.Index)
        select_textbox()
        Me.current_field = Me.tv_fields.SelectedNode.Index
    End Sub

    Private Sub btn_show_fields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_show_fields.Click
        ' schalter an Tag ändern
        Me.pan_tv_ctrls.Tag = -Me.pan_tv_ctrls.Tag
        If Me.pan_tv_ctrls.Tag = 1 Then
            Me.pan_tv_ctrls.Visible = True
        Else
            Me.pan_tv_ctrls.Visible = False
        End If
    End Sub

    Private Sub tv_ctrls_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tv_ctrls.GotFocus
        ' Focus is passed straight on to the current field control, so the tree does not keep
        ' keyboard input.
        Me.current_usercontrol.Select()
        Me.current_usercontrol.Focus()
    End Sub
#End Region

#Region " Handle B_Editor Size "

    Private Sub B_Editor_2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' While cmd_zurück is disabled, the splitter target follows the width. Example: width 1000
        ' gives CInt(333.33), which is 333.
        If Not (cmd_zurück.Enabled) Then
            SplitterPosition = CInt(Me.Width / 3)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds a default file name from today's date with dots replaced by hyphens plus "_" and
    ''' WSC.title. The date text depends on the current culture, so a dd.mm.yyyy date becomes
    ''' dd-mm-yyyy.
    ''' </summary>
    Private Sub cmd_export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_export.Click
        Dim exportFile As String, cfgFile As String, zip_name As String
        Try
            patch_oledb(rpt)
            exportFile = Now.Date
            exportFile = Replace(exportFile, ".", "-")
            exportFile = exportFile & "_" & WSC.title
            BFD.FileName = exportFile
            BFD.InitialDirectory = berichte_path
            If BFD.ShowDialog = DialogResult.OK Then
                ' The last three characters of the chosen name are replaced by "ber", which
                ' assumes a three-letter extension. Example: x.sbb gives layout x.ber and data
                ' file x.bercfg.
                exportFile = BFD.FileName.Substring(0, BFD.FileName.Length - 3) & "ber"
                cfgFile = exportFile & "cfg"
                zip_name = BFD.FileName
                rpt.SaveLayout(exportFile)
                Fill_CFG_File(cfgFile)
                Dim zipper As New FastZip
                ' Zips, without recursion, the files in the target directory that match the base
                ' name plus ".ber", which picks up both x.ber and x.bercfg. The two loose files
                ' are deleted afterwards, so only the archive remains.
                zipper.CreateZip(zip_name, Path.GetDirectoryName(zip_name), False, Path.GetFileNameWithoutExtension(exportFile) & ".ber*")
                If File.Exists(exportFile) Then
                    File.Delete(exportFile)
                End If
                If File.Exists(cfgFile) = True Then
                    File.Delete(cfgFile)
                End If
            End If
        Catch ex As Exception
            ' Any failure, whether in the dialog, SaveLayout, the config file or zipping, ends
            ' here and shows only the stack trace.
            MsgBox(ex.StackTrace, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one value per line in a fixed order: form title, department title, five doctor lines,
    ''' six patient lines, betreff, datum, freidatum, created and title, which makes 18 lines. This
    ''' order is the file format, so changing it changes every export.
    ''' </summary>
    Private Sub Fill_CFG_File(ByVal cfgFile As String)
        Dim my_cfg As New StreamWriter(cfgFile)
        Dim read_data As OleDbDataReader

        Dim sql As String = "SELECT TITLE FROM T_FORMULAR WHERE F_ID = " & WSC.f_id
        ' sql_query receives the current reader and returns the one for the new query; the same
        ' variable is reused for all four queries.
        read_data = sql_query(sql, read_data)
        If read_data.HasRows Then
            read_data.Read()
            ' Only the first row is used; a missing title still writes an empty line so the
            ' following lines keep their positions.
            my_cfg.Write(read_data("TITLE") & vbCrLf)
        Else
            my_cfg.Write(vbCrLf)
        End If

        sql = "SELECT TITLE FROM T_FACHBEREIT WHERE ID = " & WSC.fach_id
        read_data = sql_query(sql, read_data)
        If read_data.HasRows Then
            read_data.Read()
            my_cfg.Write(read_data("TITLE") & vbCrLf)
        Else
            my_cfg.Write(vbCrLf)
        End If

        sql = "SELECT vorname, name, strasse, plz, ort FROM T_DOCTORS WHERE ID = " & WSC.doctor_id
        read_data = sql_query(sql, read_data)
        If read_data.HasRows Then
            read_data.Read()
            my_cfg.Write(read_data("vorname") & vbCrLf)
            my_cfg.Write(read_data("name") & vbCrLf)
            my_cfg.Write(read_data("strasse") & vbCrLf)
            my_cfg.Write(read_data("plz") & vbCrLf)
            my_cfg.Write(read_data("ort") & vbCrLf)
        Else
            ' A missing doctor writes five blank lines, and a missing patient six, so every
            ' following value keeps its line.
            my_cfg.Write(vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf)
        End If

        sql = "SELECT vorname, name, datum, strasse, plz, ort FROM T_PATIENTS WHERE ID = " & WSC.patient_id
        read_data = sql_query(sql, read_data)
        If read_data.HasRows Then
            read_data.Read()
            my_cfg.Write(read_data("vorname") & vbCrLf)
            my_cfg.Write(read_data("name") & vbCrLf)
            my_cfg.Write(read_data("datum") & vbCrLf)
            my_cfg.Write(read_data("strasse") & vbCrLf)
            my_cfg.Write(read_data("plz") & vbCrLf)
            my_cfg.Write(read_data("ort") & vbCrLf)
        Else
            my_cfg.Write(vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf)
        End If

        my_cfg.Write(WSC.betreff & vbCrLf)
        my_cfg.Write(WSC.datum & vbCrLf)
        my_cfg.Write(WSC.freidatum & vbCrLf)

        my_cfg.Write(CStr(WSC.created) & vbCrLf)
        my_cfg.Write(WSC.title & vbCrLf)
        my_cfg.Close()
    End Sub

    ''' <summary>
    ''' Imports an .sbb archive over the current report. It unpacks up to two entries next to the
    ''' archive, and only when Fill_From_CFG_File returns True does it load the layout and advance
    ''' one wizard step.
    ''' </summary>
    Private Sub cmd_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_import.Click
        Const bufferSize As Integer = 2048
        Dim cfgFile As String
        Dim tempFile As String
        Dim buf(bufferSize - 1) As Byte
        Dim numByte As Integer
        Dim entry As ZipEntry
        Try
            Dim FD As New OpenFileDialog
            FD.DefaultExt = "sbb"
            FD.FileName = ""
            FD.Filter = "Bericht Export Dateien|*.sbb"
            FD.Title = "Bericht importieren"
            FD.InitialDirectory = berichte_path
            If FD.ShowDialog = DialogResult.OK Then
                ' The No branch is empty, so declining the overwrite warning leaves everything
                ' unchanged.
                If MsgBox("Durch den Import eines Berichts wird der bestehende Inhalt überschrieben." & vbCrLf & "Eventuelle Änderungen an diesem Bericht gehen verloren." & vbCrLf & vbCrLf & "Soll der Import forgesetzt werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Formular überschreiben?") = MsgBoxResult.No Then
                Else
                    If Not (File.Exists(FD.FileName)) Then
                        MessageBox.Show("Die Berichtsdatei ist nicht vorhanden.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' The expected file names come from the chosen archive name, using the
                        ' same rule as export. Entries are extracted under their stored names, so
                        ' an archive renamed after export, for example a.sbb to b.sbb, gives
                        ' a.bercfg while b.bercfg is checked, and the import reports missing
                        ' configuration.
                        tempFile = FD.FileName.Substring(0, FD.FileName.Length - 3) & "ber"
                        cfgFile = tempFile & "cfg"
                        Dim archiveFile As String = FD.FileName
                        Dim zipStream As New ZipInputStream(File.OpenRead(FD.FileName))
                        ' Only the first two entries are read. Each is copied in 2048-byte chunks
                        ' until Read returns 0, and FileMode.Create overwrites any existing file.
                        entry = zipStream.GetNextEntry
                        If Not (entry Is Nothing) Then
                            ' entry_target_path throws for any entry name that resolves outside
                            ' the archive's folder; that exception is caught by the handler below.
                            Dim outStream As New FileStream(entry_target_path(Path.GetDirectoryName(archiveFile), entry.Name), FileMode.Create)
                            Do
                                numByte = zipStream.Read(buf, 0, buf.Length)
                                If numByte > 0 Then
                                    outStream.Write(buf, 0, numByte)
                                Else
                                    Exit Do
                                End If
                            Loop
                            outStream.Close()
                        End If
                        entry = zipStream.GetNextEntry
                        If Not (entry Is Nothing) Then
                            Dim outStream As New FileStream(entry_target_path(Path.GetDirectoryName(archiveFile), entry.Name), FileMode.Create)
                            Do
                                numByte = zipStream.Read(buf, 0, buf.Length)
                                If numByte > 0 Then
                                    outStream.Write(buf, 0, numByte)
                                Else
                                    Exit Do
                                End If
                            Loop
                            outStream.Close()
                        End If
                        zipStream.Close()
                        ' Without a config file, the extracted layout is deleted and never loaded,
                        ' so the report keeps its current content.
                        If Not (File.Exists(cfgFile)) Then
                            MessageBox.Show("Die Berichtsdatei enthält keine Konfigurationsinformationen." & vbCrLf & vbCrLf & "Der Bericht wird mit den ausgewählten Informationen wieder hergestellt.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            If File.Exists(tempFile) Then
                                File.Delete(tempFile)
                            End If
                        ElseIf Not (Fill_From_CFG_File(cfgFile)) Then
                            MessageBox.Show("Der Berichtsimport ist fehlerhaft." & vbCrLf & vbCrLf & "Bitte schließen Sie den Bericht ohne zu speichern und ergänzen Sie die genannten Daten, bevor Sie den Import erneut starten.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            If File.Exists(tempFile) Then
                                File.Delete(tempFile)
                            End If
                            If File.Exists(cfgFile) = True Then
                                File.Delete(cfgFile)
                            End If
                        Else
                            ' The layout is loaded only after the config data was applied.
                            ' UserData "imported" marks the report, and do_weiter runs with the
                            ' same button guard as cmd_next.
                            rpt.LoadLayout(tempFile)
                            rpt.UserData = "imported"
                            cmd_next.Enabled = False
                            do_weiter()
                            cmd_next.Enabled = True
                            Splitter1.SplitPosition = SplitterPosition
                            If File.Exists(tempFile) Then
                                File.Delete(tempFile)
                            End If
                            If File.Exists(cfgFile) = True Then
                                File.Delete(cfgFile)
                            End If
                            ' Both dirty flags are set so the imported content counts as unsaved.
                            rpt.IsDirty = True
                            data_changed = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.StackTrace, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves an archive entry name to a full path inside baseDir and throws an IOException for
    ''' any name that would land elsewhere.
    ''' </summary>
    Private Function entry_target_path(ByVal baseDir As String, ByVal entryName As String) As String
        Dim basePath As String = Path.GetFullPath(baseDir)
        ' The trailing separator keeps the prefix test below from accepting a sibling folder.
        ' Example: base C:\data would otherwise also match C:\dataX.
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            basePath &= Path.DirectorySeparatorChar.ToString()
        End If
        Dim target As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        ' The comparison ignores case. Example: entry ..\x.ber resolves to the parent of the base
        ' folder, fails this test and throws.
        If Not target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Ungültiger Eintrag im Archiv: " & entryName)
        End If
        Return target
    End Function

End Class
