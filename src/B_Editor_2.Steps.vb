' Drives the two steps of a report-writing wizard form. In the first step the user picks a
' template (Formular), a specialty, a patient, a doctor, an author and a date. In the second step
' the user walks through the report's fields one at a time and then finishes. Picking a template
' loads a new ActiveReport and turns the patient, doctor and specialty pickers on or off,
' depending on what that report uses. set_wsc copies the choices into the shared WSC and WSF
' objects, and do_show_editor checks them before it switches panels and runs initialize once. The
' navigation state lives in status, current_field and num_of_fields, and the "&Fertigstellen"
' caption of cmd_next marks the finish step.
Imports DataDynamics.ActiveReports
Imports System.Drawing.Printing
Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These write-only setters fill the header labels directly, so unlike the combo change
    ''' handlers below they never set data_changed.
    ''' </summary>
    Public WriteOnly Property doctor_text
        Set(ByVal Value)
            Me.lbl_doctor.Text = Value
        End Set
    End Property
    Public WriteOnly Property patient_text
        Set(ByVal Value)
            Me.lbl_patient.Text = Value
        End Set
    End Property
    Public WriteOnly Property date_text
        Set(ByVal Value)
            Me.lbl_date.Text = Value
        End Set
    End Property
    Public WriteOnly Property autor_text
        Set(ByVal Value)
            Me.lbl_autor.Text = Value
        End Set
    End Property
    Public WriteOnly Property benutzer_text
        Set(ByVal Value)
            Me.lbl_benutzer.Text = Value
        End Set
    End Property
    Private Sub cmb_formular_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_formular.ValueChanged
        do_Formular_Value_changed()
    End Sub
    Private Sub do_Formular_Value_changed()
        Try

            Dim sql_str As String
            Dim f_id As Integer
            ' Every template change builds a fresh ActiveReport in rpt. rpt_table comes from the
            ' template id (template 7 gives "BERICHT_7"), and the specialty query below matches
            ' that same name against T_FIELDEF.rep_table.
            rpt = New DataDynamics.ActiveReports.ActiveReport
            f_id = cmb_formular.Value
            rpt_table = "BERICHT_" & f_id
            load_formular_from_DB(f_id, rpt)
            ' Both pickers start disabled. The patient side is re-enabled only when the report
            ' uses a patient and WSC.Status is at most 1, so a document whose status has moved
            ' past 1 keeps its patient locked.
            cmb_patient.Enabled = False
            cmb_doctor.Enabled = False
            If rpt_has_patient(rpt) Then
                PatientFill = True
                ' The patient list is refilled and moved to its first entry only when no context
                ' patient was handed in. With a context patient the current selection stays as it
                ' is.
                If WSC.context_patient_id = 0 Then
                    fill_patient_combo(True)
                End If
                If WSC.Status <= 1 Then
                    Me.cmb_patient.Enabled = True
                    Me.btn_new_patient.Enabled = True
                    Me.btn_list_patient.Enabled = True
                Else
                    Me.cmb_patient.Enabled = False
                    Me.btn_new_patient.Enabled = False
                    Me.btn_list_patient.Enabled = False
                End If
            Else
                ' PatientFill is cleared here so that later calls to fill_patient_combo do
                ' nothing. With patient_id reset and the combo disabled, do_show_editor skips its
                ' patient check.
                PatientFill = False
                WSC.patient_id = 0
                Me.cmb_patient.Clear()
                Me.cmb_patient.Text = ""
                Me.cmb_patient.Enabled = False
                Me.btn_new_patient.Enabled = False
                Me.btn_list_patient.Enabled = False
            End If
            ' The doctor side opens only when both conditions hold. Otherwise the doctor text and
            ' WSC.doctor_id are cleared, and the combo keeps the disabled state set above.
            If rpt_has_doctor(rpt) And WSC.Status <= 1 Then
                Me.cmb_doctor.Enabled = True
                Me.btn_new_doctor.Enabled = True
                Me.btn_list_doctor.Enabled = True
                If WSC.context_doctor_id = 0 Then
                    fill_doctor_combo(True)
                End If
            Else
                Me.btn_new_doctor.Enabled = False
                Me.btn_list_doctor.Enabled = False
                Me.cmb_doctor.Text = ""
                WSC.doctor_id = 0
            End If
            Dim ud_WS As String = rpt.UserData
            If ud_WS <> "" Then
                ud_WS = Replace(ud_WS, ";", ",")
            Else
                ud_WS = "-1"
            End If
            ' Only specialties that have field definitions for this report table are listed, and
            ' IDs of 1 and below are left out. The same query is then passed to one_shot_query,
            ' and its result becomes the preselected specialty.
            sql_str = "SELECT DISTINCT T_FACHBEREIT.ID, T_FACHBEREIT.title, T_FACHBEREIT.title as DisplayMember FROM T_FACHBEREIT INNER JOIN T_FIELDEF ON T_FACHBEREIT.ID = T_FIELDEF.fach_id where T_FIELDEF.rep_table = '" & "BERICHT_" & cmb_formular.Value & "' AND T_FACHBEREIT.ID > 1 order by t_fachbereit.title "
            JanusCombo_Fill_Oledb(access_connection, sql_str, cmb_fachbereich)
            If cmb_fachbereich.DropDownList.RecordCount > 0 Then
                Me.cmb_fachbereich.Enabled = True
                f_id = one_shot_query(sql_str)
                cmb_fachbereich.Value = f_id
            Else
                ' With no specialty available the combo is disabled and fach_id is 0, so
                ' do_show_editor does not ask for a specialty.
                WSC.fach_id = 0
                Me.cmb_fachbereich.Text = ""
                Me.cmb_fachbereich.Enabled = False
            End If
        Catch Ex As Exception
            MsgBox(Ex.Message & vbCr & Ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Fachbereich laden")
        End Try

    End Sub
    Private Sub cmb_autor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_autor.ValueChanged
        ' Changing the author also stamps the current user's name from BEN into the user label.
        Me.lbl_autor.Text = Me.cmb_autor.Text
        Me.lbl_benutzer.Text = BEN.name
        data_changed = True
    End Sub
    Private Sub cmb_date_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_date.ValueChanged
        ' The label shows two-digit day and month and a four-digit year, separated by dots.
        Me.lbl_date.Text = Format(Me.cmb_date.Value, "dd.MM.yyyy")
        data_changed = True
    End Sub
    Private Sub cmb_patient_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_patient.ValueChanged
        Try
            Me.lbl_patient.Text = Me.cmb_patient.Text
            data_changed = True
            ' The order for picking a doctor is: the context doctor if one is set; otherwise the
            ' doctor of this patient's newest t_cross row with status above 0 (highest ID);
            ' otherwise the value one_shot_query returns for the full doctor list.
            If Not rpt_has_doctor(rpt) Then Exit Sub
            If WSC.context_doctor_id > 0 Then
                move_to_doctor(WSC.context_doctor_id)
                Exit Sub
            End If
            If IsNumeric(Me.cmb_patient.Value) Then
                If Me.cmb_patient.Value > 0 Then
                    Dim my_doctor As Integer
                    my_doctor = one_shot_query("select top 1 doctor_id from t_cross where status > 0 and patient_id = " & Me.cmb_patient.Value & " order by ID desc")
                    If my_doctor > 0 Then
                        move_to_doctor(my_doctor)
                    Else
                        Dim sqlstr As String
                        ' The Mandant value "Alle" lists doctors of every Mandant. Any other value
                        ' filters on it, with single quotes doubled inside the SQL literal.
                        If Mandant = "Alle" Then
                            sqlstr = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 order by name"
                        Else
                            sqlstr = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(Mandant, "'", "''") & "' order by name"
                        End If
                        my_doctor = one_shot_query(sqlstr)
                        Me.cmb_doctor.Value = my_doctor
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Patienten-/Arztwechsel")
        End Try
    End Sub
    Private Sub cmb_doctor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_doctor.ValueChanged
        Me.lbl_doctor.Text = Me.cmb_doctor.Text
        data_changed = True
    End Sub
    Sub fill_formular_combo()
        Dim q_str_ext As String
        Dim f_id As Integer
        Dim sql_str As String
        ' The favourites filter is applied only if at least one active template is marked as a
        ' favourite. Otherwise the checkbox is unchecked and q_str_ext stays empty, which adds
        ' nothing to the SQL.
        If check_favoriten.Checked Then
            sql_str = "select F_ID from t_formular where aktiv > 0 and favoriten = true"
            f_id = one_shot_query(sql_str)
            If f_id > 0 Then
                q_str_ext = " AND T_FORMULAR.FAVORITEN = true "
            Else
                Me.check_favoriten.Checked = False
            End If
        End If
        ' For a new report, a context patient limits the list to HAS_PATIENT templates. A context
        ' doctor then replaces that query with the HAS_DOCTOR one, so when both are set only the
        ' doctor condition applies.
        If neue_bericht Then
            sql_str = "Select F_ID, title , title as DisplayMember from t_formular where Aktiv > 0 " & q_str_ext & " order by title"
            If WSC.context_patient_id > 0 Then
                sql_str = "Select F_ID, title , title as DisplayMember from t_formular where Aktiv > 0 AND HAS_PATIENT = true " & q_str_ext & " order by title"
            End If
            If WSC.context_doctor_id > 0 Then
                sql_str = "Select F_ID, title , title as DisplayMember from t_formular where Aktiv > 0 AND HAS_DOCTOR = true " & q_str_ext & " order by title"
            End If
        Else
            ' An existing report can only show its own template, WSF.f_id.
            sql_str = "Select F_ID, title , title as DisplayMember from t_formular where F_ID = " & WSF.f_id
        End If
        JanusCombo_Fill_Oledb(access_connection, sql_str, cmb_formular)
        If check_favoriten.Checked = False Then
            If neue_bericht Then
                f_id = one_shot_query(sql_str)
                ' A context template id takes precedence over the first template of the list.
                If WSF.context_id > 0 Then
                    cmb_formular.Value = WSF.context_id
                Else
                    cmb_formular.Value = f_id
                End If
            Else
                cmb_formular.Value = WSC.f_id
            End If
        Else
            ' In favourites mode the template from one_shot_query is selected and WSF.context_id
            ' is not consulted. If that query yields no id, favourites mode is switched off.
            f_id = one_shot_query(sql_str)
            If f_id > 0 Then
                cmb_formular.Value = f_id
            Else
                Me.check_favoriten.Checked = False
            End If
        End If
    End Sub
    Sub fill_patient_combo(Optional ByVal movefirst As Boolean = False)
        ' PatientFill is set by do_Formular_Value_changed, so this method does nothing while the
        ' loaded template has no patient.
        If PatientFill = False Then
            Exit Sub
        End If
        Dim sql_str As String
        Dim p_id As Integer
        If Mandant = "Alle" Then
            sql_str = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 order by name"
        Else
            sql_str = "select ID, name, vorname, (name + ', ' + vorname) as DisplayMember from t_patients where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(Mandant, "'", "''") & "' order by name"
        End If
        JanusCombo_Fill_Oledb(access_connection, sql_str, cmb_patient)
        ' The column captions are renamed only when the list has more than one row.
        If cmb_patient.DropDownList.RecordCount > 1 Then
            Me.cmb_patient.DropDownList.Columns(1).Caption = "Vorname"
        End If
        If movefirst Then
            p_id = one_shot_query(sql_str)
            Me.cmb_patient.Value = p_id
        End If
    End Sub
    Sub fill_doctor_combo(Optional ByVal movefirst As Boolean = False)
        Dim sql_str As String
        Dim d_id As Integer
        If Mandant = "Alle" Then
            sql_str = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 order by name"
        Else
            sql_str = "select ID, iif(lanr is null or lanr = '', name, (name + ' (' + lanr + ')')) as name, vorname, iif(lanr is null or lanr = '',(name + ', ' + vorname), (name + ', ' + vorname + ' (' + lanr + ')')) as DisplayMember from t_doctors where aktiv = 1 AND ID > 1 AND mandant = '" & Replace(Mandant, "'", "''") & "' order by name"
        End If
        JanusCombo_Fill_Oledb(access_connection, sql_str, cmb_doctor)
        If cmb_doctor.DropDownList.RecordCount > 1 Then
            Me.cmb_doctor.DropDownList.Columns(0).Caption = "Name (LANr)"
            Me.cmb_doctor.DropDownList.Columns(1).Caption = "Vorname"
        End If
        If movefirst Then
            d_id = one_shot_query(sql_str)
            ' When the combo already holds that id, assigning it again would not change the value,
            ' so the doctor label is copied here instead.
            If cmb_doctor.Value = d_id Then
                Me.lbl_doctor.Text = Me.cmb_doctor.Text
            Else
                cmb_doctor.Value = d_id
            End If
        End If

    End Sub
    Sub do_weiter()
        ' On the first field with no author chosen, the author label shows the placeholder
        ' "autor".
        If current_field = 0 Then
            If WSC.author_id = 0 Then
                Me.lbl_autor.Text = "autor"
            End If
        End If
        ' status is set by shift_panels. At 0 the first panel is active, and "next" must first
        ' validate and open the editor. After that, "next" moves field by field.
        If status > 0 Then
            do_next_field()
        Else
            If do_show_editor() Then
                update_vorschau()
            End If
        End If
    End Sub
    Sub do_zurück()
        ' On the finish step current_field is not decreased, because do_next_field showed the
        ' finish panel without moving past the last field. For example, with 3 fields
        ' current_field stays 2, and going back leaves the finish panel and returns to that field.
        If Me.cmd_next.Text = "&Fertigstellen" Then
        Else
            current_field = current_field - 1
        End If
        ' Once current_field drops below 0, or the report has no fields, the wizard returns to the
        ' selection panel and resets to field 0.
        If current_field >= 0 And num_of_fields > 0 Then
            hide_fertig_panel()
            set_previous_field()
        Else
            current_field = 0
            shift_panels(0)
            If num_of_fields = 0 Then
                Me.cmd_next.Text = "&Weiter (F8) >"
                Me.cmd_export.Visible = False
            End If
        End If
    End Sub
    Sub do_next_field()
        If Me.cmd_next.Text = "&Fertigstellen" Then
            ' The template is marked as a favourite only after do_fertigstellen succeeds.
            ' force_close is set before Close is called.
            If do_fertigstellen() Then
                Dim sql_str As String
                sql_str = "update t_formular set favoriten = true where f_id = " & WSF.f_id
                sql_cmd(sql_str)
                force_close = True
                Me.Close()
            End If
        Else
            If num_of_fields = 0 Then
                Exit Sub
            End If
            ' Moving past the last field index (num_of_fields - 1) shows the finish panel and the
            ' preview. It also changes the cmd_next caption, which later calls test to detect the
            ' finish step.
            If current_field < num_of_fields - 1 Then
                current_field = current_field + 1
                set_next_field()
            Else
                show_fertig_panel()
                update_vorschau()
                Me.cmd_next.Text = "&Fertigstellen"
                Me.cmd_export.Visible = True
            End If
        End If
    End Sub
    Sub set_wsc()
        WSF.f_id = Me.cmb_formular.Value
        WSC.f_id = WSF.f_id
        WSC.betreff = Me.txt_title.Text
        ' The patient's name becomes the title. Without a patient, the subject text is used.
        WSC.title = Me.cmb_patient.Text
        If WSC.title = "" Then
            WSC.title = WSC.betreff

        End If
        WSC.datum = cmb_date.Text
        ' Every picker id that is not numeric (empty or free text) is stored as 0, and the checks
        ' in do_show_editor treat 0 as "not chosen".
        If IsNumeric(Me.cmb_fachbereich.Value) Then
            WSC.fach_id = Me.cmb_fachbereich.Value
        Else
            WSC.fach_id = 0
        End If
        If IsNumeric(Me.cmb_patient.Value) Then
            WSC.patient_id = Me.cmb_patient.Value
        Else
            WSC.patient_id = 0
        End If
        If IsNumeric(Me.cmb_doctor.Value) Then
            WSC.doctor_id = Me.cmb_doctor.Value
        Else
            WSC.doctor_id = 0
        End If
        If IsNumeric(Me.cmb_autor.Value) Then
            WSC.author_id = Me.cmb_autor.Value
        Else
            WSC.author_id = 0
        End If
        WSC.benutzer_id = BEN.ID
        ' A document at status 0 is raised to 1. Higher statuses are kept, and
        ' do_Formular_Value_changed locks the pickers for them.
        If WSC.Status = 0 Then
            WSC.Status = 1
        End If
    End Sub
    Private Function do_show_editor() As Boolean
        set_wsc()
        If WSF.f_id = 0 Then
            MsgBox("Bitte wählen Sie ein Formular aus.", MsgBoxStyle.Exclamation)
            ' Each failed check leaves through Exit Function and returns False, so do_weiter skips
            ' update_vorschau. Only pickers that are enabled are required.
            Exit Function
        End If
        If Me.cmb_fachbereich.Enabled Then
            If WSC.fach_id = 0 Then
                MsgBox("Bitte wählen Sie einen Fachbereich aus.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If
        If Me.cmb_patient.Enabled Then
            If WSC.patient_id = 0 Then
                MsgBox("Bitte wählen Sie einen Patienten aus.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If
        If Me.cmb_doctor.Enabled Then
            ' Unlike set_wsc, this assigns the combo value without an IsNumeric check.
            WSC.doctor_id = Me.cmb_doctor.Value

        End If
        If Me.cmb_patient.Text <> "" Then
            WSC.title = Me.cmb_patient.Text
        Else
            WSC.title = Me.txt_title.Text
        End If
        If WSC.title = "" Then
            MsgBox("Bitte geben Sie einen Betreff ein.", MsgBoxStyle.Exclamation)
            Exit Function
        End If
        WSC.datum = cmb_date.Text

        ' Template and specialty are locked once the editor opens. initialize runs only the first
        ' time, with WSC.created reset beforehand; later returns only refresh the preview.
        Me.cmb_formular.Enabled = False
        Me.cmb_fachbereich.Enabled = False
        If initialized Then
            update_vorschau()
        Else
            WSC.created = False
            initialize()
        End If
        If num_of_fields = 0 Then
            Me.cmd_next.Text = "&Fertigstellen"
            Me.cmd_export.Visible = True
        End If
        shift_panels(1)
        select_current_control()

        Return True
    End Function
    Sub shift_panels(ByVal v As Integer)
        If v > 0 Then

            ' status mirrors the visible panel: 1 for the field editor and 0 for the selection
            ' panel. do_weiter branches on it.
            status = 1
            pan_space.Visible = False
            MyPanel1.Enabled = False
            MyPanel2.Enabled = True
            MyPanel1.SendToBack()
            MyPanel2.BringToFront()
            Me.btn_fullscreen.Enabled = True
            Me.btn_fullscreen.Visible = True
            Me.cmd_zurück.Enabled = True
            Me.cmd_import.Visible = False
        Else
            Me.pan_space.Visible = True
            status = 0
            MyPanel1.Enabled = True
            MyPanel2.Enabled = False
            MyPanel1.BringToFront()
            MyPanel2.SendToBack()
            Me.btn_fullscreen.Enabled = False
            Me.btn_fullscreen.Visible = False
            Me.cmd_zurück.Enabled = False
            Me.cmd_import.Visible = True
        End If
    End Sub
    Public Sub initialize()

        ' The initialized flag makes the setup run once. IsDirty is reset after init, so values
        ' loaded from the database do not count as user edits.
        If initialized = False Then
            WSC.benutzer_id = BEN.ID
            select_fachbereit()
            init()
            rpt.IsDirty = False
            Me.Pan_preview.init()
            initialized = True
        End If
    End Sub
    Sub init()
        Me.lbl_title.Text = ""
        set_dock_controls()
        patch_oledb(rpt)
        ' Stored values are loaded from rpt_table unless the report's UserData says "imported".
        If rpt.UserData <> "imported" Then
            load_rpt_values_from_database(rpt_table, WSC, rpt)
        End If
        load_rpt_fields()
        If Me.tv_fields.Nodes.Count > 0 Then
            Dim my_node As node_ex
            For Each my_node In tv_fields.Nodes

                ' tv_ctrls mirrors tv_fields node for node, with "#GETD#" removed from the text
                ' and the same icon for normal and selected state.
                Me.tv_ctrls.Nodes.Add(Replace(my_node.node_text, "#GETD#", ""))
                Me.tv_ctrls.Nodes(tv_ctrls.Nodes.Count - 1).ImageIndex = my_node.node_icon
                Me.tv_ctrls.Nodes(tv_ctrls.Nodes.Count - 1).SelectedImageIndex = my_node.node_icon
            Next my_node
        End If
        If Me.tv_fields.Nodes.Count > 0 Then
            num_of_fields = Me.tv_fields.Nodes.Count
            current_field = 0
            Me.tv_fields.SelectedNode = Me.tv_fields.Nodes(0)
            select_textbox()
        Else
            mnu_previous_field.Enabled = False
            Me.cmd_next.Text = "&Fertigstellen"
            Me.cmd_export.Visible = True
            show_fertig_panel()
            ' cmd_next.Tag is set to 1 when the report has zero fields or exactly one field.
            Me.cmd_next.Tag = 1
            mnu_text_korrektur.Enabled = False
            update_vorschau()
        End If
        If tv_fields.Nodes.Count = 1 Then
            Me.cmd_next.Tag = 1
        End If
        Splitter1.SplitPosition = SplitterPosition
        pan_left_middle.Controls.Add(pan_fertig)
        pan_fertig.rpt = rpt
        Application.DoEvents()
        If Not current_usercontrol Is Nothing Then
            current_usercontrol.BringToFront()
            current_usercontrol.richtext.Select()
        End If

    End Sub
    Sub set_dock_controls()
        Me.tv_fields.Size = New Size(180, Me.tv_fields.Size.Height)
        Splitter1.Dock = DockStyle.Right
        pan_left.Dock = DockStyle.Fill
        pan_right.Dock = DockStyle.Right
        MyPanel2.Controls.AddRange(New Control() {Me.pan_left, Me.pan_left_top, Me.Splitter1, Me.pan_right})
    End Sub
    Sub patch_oledb(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        Dim ds As DataDynamics.ActiveReports.DataSources.OleDBDataSource
        ' A report without a data source leaves ds as Nothing and is left unchanged. Otherwise the
        ' OleDB source gets access_connstring as its connection string and is assigned back to the
        ' report.
        ds = CType(rpt.DataSource, DataDynamics.ActiveReports.DataSources.OleDBDataSource)
        If Not ds Is Nothing Then
            ds.ConnectionString = access_connstring
            rpt.DataSource = ds
        End If
    End Sub
End Class
