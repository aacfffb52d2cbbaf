' Builds the step-by-step editing panel for a loaded ActiveReports report and writes the edits
' back. load_rpt_fields walks every section's controls and renames each one to a position-based
' key. For each editable text, date or check box it then adds a node to tv_fields, a docked
' UserControl1 editor in pan_left_middle and an s_field entry in rpt_fields. The new control name
' is also the node text, the editor name and the rpt_fields key, and that shared name is what
' links the three. select_textbox and show_usercontrol find entries through it, so load_rpt_fields
' must run first. update_report_fields, ask_save and do_fertigstellen copy the editor values back
' into the report and save through do_save.
Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form

#Region "Private Methods and Functions"

    ''' <summary>
    ''' Renames every control before handling it, so all later lookups use the new name. For
    ''' example, a control named Betreff in the second section at Top 1.5 and Left 0.25 becomes
    ''' "AR_0002000001_500000_000000_250000_Betreff". An exception on any control stops the whole
    ''' loop and shows one message box.
    ''' </summary>
    Public Sub load_rpt_fields()
        Try
            Dim arControl As DataDynamics.ActiveReports.ARControl
            Dim sb As New System.Text.StringBuilder
            Dim cnt As Integer
            Dim current_sec As DataDynamics.ActiveReports.Section
            Dim dd_type As DataDynamicsType
            ' cnt numbers the sections from 1 in the order rpt.Sections returns them.
            For Each current_sec In rpt.Sections
                cnt += 1
                For Each obj As Object In current_sec.controls
                    ' Every control is treated as an ARControl here. The type-specific handlers
                    ' below cast it again.
                    arControl = obj
                    sb.Length = 0

                    ' The zero-padded section number, Top and Left give every name the same
                    ' fixed-width prefix, and the original name stays as the last part.
                    sb.Append("AR_" & Format(cnt, "0000"))
                    sb.Append(Format(arControl.Top, "000000.000000") & "_" & Format(arControl.Left, "000000.000000") & "_" & arControl.Name)
                    ' Format uses the current culture, so the decimal separator may be a comma or
                    ' a point. Negative positions add a minus sign. All three characters are
                    ' turned into underscores so the name holds only underscores as separators.
                    sb.Replace(",", "_")
                    sb.Replace(".", "_")
                    sb.Replace("-", "_")
                    arControl.Name = sb.ToString

                    dd_type = get_datadynamics_type(obj)
                    Select Case dd_type
                        Case DataDynamicsType.textbox
                            ' A Tag starting with "_" leaves the textbox out entirely: it gets no
                            ' tree node, no editor and no rpt_fields entry.
                            If Mid(obj.tag, 1, 1) <> "_" Then
                                ' The "#GETD#" prefix marks a date input. An unbound textbox
                                ' becomes free text. A bound textbox is only filled from the form
                                ' and is not shown as a step.
                                If Mid(obj.tag, 1, 6) = "#GETD#" Then
                                    manage_inputdate(obj)
                                ElseIf obj.datafield = "" Then
                                    manage_textbox(obj)
                                Else
                                    manage_database_textbox(obj)
                                End If
                            End If
                        ' Other control types are renamed but otherwise ignored.
                        Case DataDynamicsType.checkbox
                            manage_checkbox(obj)
                    End Select
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Bericht Felder laden")
        End Try
    End Sub

    Public Sub manage_textbox(ByVal control As Object)
        Try
            Dim sb As New Text.StringBuilder
            Dim txtbox As DataDynamics.ActiveReports.TextBox
            txtbox = control
            ' The Tag doubles as the field title, so an empty Tag is replaced with a generic title
            ' before it is used.
            If txtbox.Tag Is Nothing Or Trim(txtbox.Tag) = "" Then
                txtbox.Tag = "TextBox"
            End If

            Dim nd As New node_ex
            nd.Text = txtbox.Name
            nd.node_text = txtbox.Tag
            nd.node_icon = tree_icon.icon_text
            tv_fields.Nodes.Add(nd)
            ' The node just added is the last root node, so its index is the count minus one.
            Dim nr As Integer = tv_fields.GetNodeCount(False)
            tv_fields.Nodes(nr - 1).Tag = txtbox.Tag

            Dim usercontrol As UserControl1
            usercontrol = New UserControl1
            usercontrol.Name = txtbox.Name
            usercontrol.CheckBox1.Visible = False
            usercontrol.cmb_input_date.Visible = False
            ' For a brand-new report the editor starts empty. Existing reports, templates and
            ' imported reports show the control's current text.
            If (Not neue_bericht) Or als_vorlage Or (rpt.UserData = "imported") Then
                usercontrol.richtext.Text = txtbox.Text
            End If
            add_usercontrol(usercontrol)

            Dim f_desc As New s_field
            With f_desc
                .s_repfield = control
                .s_usercontrol = usercontrol
                .s_TITLE = txtbox.Tag
            End With
            Dim fname As String
            sb.Length = 0
            ' Finds the field's behaviour code for the current report table. Single quotes are
            ' doubled so the values stay inside the SQL literals.
            sb.Append("select distinct beh from t_fieldef where rep_table = '" & Replace(rpt_table, "'", "''") & "'")
            ' The field name is the text after the last underscore, which is the tail of the
            ' control's original name.
            Dim s_arr() As String = Split(control.name, "_")
            fname = s_arr(UBound(s_arr))
            sb.Append(" AND field_name = '" & Replace(fname, "'", "''") & "'")
            ' select_textbox reads s_BEH: 1 shows the field as optional and 2 as mandatory.
            ' show_usercontrol uses it as an index into arr_beh.
            f_desc.s_BEH = one_shot_query(sb.ToString, False)
            rpt_fields.Add(usercontrol.Name, f_desc)

            sb.Length = 0
            sb.Append("select MAX(txb_id) from t_fieldef where rep_table = '" & Replace(rpt_table, "'", "''") & "'")
            fname = control.name.ToString
            ' LastIndexOf is zero-based and Mid is one-based, so cnt + 2 starts just after the
            ' underscore. This gives the same field name as s_arr above.
            Dim cnt As Integer = fname.LastIndexOf("_")
            fname = Mid(fname, cnt + 2)
            sb.Append(" AND field_name = '" & Replace(fname, "'", "''") & "'")
            ' Matches text-block definitions shared under fach_id 1 as well as those for the
            ' current WSC.fach_id.
            sb.Append(" AND (fach_id = 1 OR fach_id = " & WSC.fach_id & ")")
            Dim txb_id As String = one_shot_query(sb.ToString, False)
            usercontrol.pan_treeview.Visible = False

            ' An empty or zero result means the field has no text block. The rpt_fields entry is
            ' already stored and the tree panel stays hidden.
            Select Case txb_id
                Case ""
                    Exit Sub
                Case 0
                    Exit Sub
                Case Is > 0
                    usercontrol.TreeView1.BeginUpdate()

                    ' The XML for the block is written to a temp file named by its id. It is
                    ' parsed into a throwaway TreeView, and only the first root node is cloned
                    ' into the editor.
                    Dim xmlFile As String = WSS.AppPath & "\TempXML\" & txb_id
                    If read_txb_from_DB(xmlFile, txb_id) Then
                        Dim r_hash As New Hashtable
                        Dim temp_tree As New TreeView
                        XML_To_Tree(temp_tree, xmlFile, r_hash)
                        usercontrol.TreeView1.Nodes.Add(temp_tree.Nodes.Item(0).Clone)
                        temp_tree.Dispose()
                        usercontrol.pan_treeview.Visible = True
                    End If
                    ' EndUpdate runs whether or not the read succeeded, which balances the
                    ' BeginUpdate above.
                    usercontrol.TreeView1.EndUpdate()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Textfeld")
        End Try
    End Sub

    ''' <summary>
    ''' Only a data field named "betreff" (any case) is changed: it takes the title typed in
    ''' txt_title. Other bound fields keep their text.
    ''' </summary>
    Public Sub manage_database_textbox(ByVal control As Object)
        Try
            Dim txtbox As DataDynamics.ActiveReports.TextBox
            txtbox = control
            If LCase(txtbox.DataField.ToString) = "betreff" Then
                txtbox.Text = txt_title.Text
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Database Textfeld")
        End Try
    End Sub


    ''' <summary>
    ''' Handles textboxes whose Tag starts with "#GETD#". The tree node shows the whole Tag, but the
    ''' title is the part after the prefix.
    ''' </summary>
    Public Sub manage_inputdate(ByVal control As Object)
        Try
            Dim sb As New Text.StringBuilder
            Dim pval_arr As Object
            Dim txtbox As DataDynamics.ActiveReports.TextBox
            txtbox = control
            If txtbox.Tag Is Nothing Or Trim(txtbox.Tag) = "" Then
                txtbox.Tag = "TextBox"
            End If

            Dim nd As New node_ex
            nd.Text = txtbox.Name
            nd.node_text = txtbox.Tag
            nd.node_icon = tree_icon.icon_date
            tv_fields.Nodes.Add(nd)
            Dim nr As Integer = tv_fields.GetNodeCount(False)
            tv_fields.Nodes(nr - 1).Tag = txtbox.Tag

            Dim usercontrol As UserControl1
            usercontrol = New UserControl1
            usercontrol.Name = txtbox.Name
            usercontrol.CheckBox1.Visible = False
            ' Only the date picker is visible. The hidden richtext still gets the old text, and
            ' update_report_fields copies richtext back to the report.
            usercontrol.richtext.Visible = False
            usercontrol.pan_treeview.Visible = False
            usercontrol.cmb_input_date.Visible = True
            add_usercontrol(usercontrol)

            Dim f_desc As New s_field
            With f_desc
                .s_repfield = control
                .s_usercontrol = usercontrol
                ' For a Tag like "#GETD#Lieferdatum", element 1 is "Lieferdatum".
                pval_arr = Split(txtbox.Tag, "#GETD#")
                .s_TITLE = pval_arr(1)
            End With
            usercontrol.cmb_input_date.IsNullDate = True
            ' Unlike manage_textbox there is no imported-report case. The picker gets a value only
            ' when the stored text is not empty and is left null otherwise.
            If (Not neue_bericht) Or als_vorlage Then
                usercontrol.richtext.Text = txtbox.Text
                If txtbox.Text <> "" Then
                    usercontrol.cmb_input_date.Value = txtbox.Text
                Else
                    usercontrol.cmb_input_date.IsNullDate = True
                End If
            End If

            rpt_fields.Add(usercontrol.Name, f_desc)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Eingabedatum")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors manage_textbox for check boxes. The editor shows the report check box's caption and
    ''' checked state, and s_BEH is never set.
    ''' </summary>
    Public Sub manage_checkbox(ByVal control As Object)
        Try
            Dim chkbox As DataDynamics.ActiveReports.CheckBox
            chkbox = control
            If chkbox.Tag Is Nothing Or Trim(chkbox.Tag) = "" Then
                chkbox.Tag = "CheckBox"
            End If

            Dim nd As New node_ex
            nd.Text = chkbox.Name
            nd.node_text = chkbox.Tag
            nd.node_icon = tree_icon.icon_checkbox
            tv_fields.Nodes.Add(nd)
            Dim nr As Integer = tv_fields.GetNodeCount(False)
            tv_fields.Nodes(nr - 1).Tag = chkbox.Tag

            Dim usercontrol As UserControl1
            usercontrol = New UserControl1
            usercontrol.Name = chkbox.Name
            usercontrol.CheckBox1.Visible = True
            usercontrol.CheckBox1.Text = chkbox.Text
            usercontrol.richtext.Visible = False
            usercontrol.pan_treeview.Visible = False
            usercontrol.cmb_input_date.Visible = False
            usercontrol.CheckBox1.Checked = chkbox.Checked
            add_usercontrol(usercontrol)

            Dim f_desc As New s_field
            With f_desc
                .s_repfield = control
                .s_usercontrol = usercontrol
                .s_TITLE = chkbox.Tag
            End With
            rpt_fields.Add(usercontrol.Name, f_desc)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Kontrollkästchen")
        End Try
    End Sub

    ''' <summary>
    ''' Each editor fills the same panel, so they lie on top of each other and BringToFront decides
    ''' which one is seen.
    ''' </summary>
    Public Sub add_usercontrol(ByVal usercontrol As UserControl1)
        usercontrol.Dock = DockStyle.Fill
        pan_left_middle.Controls.Add(usercontrol)
        AddHandler usercontrol.splitter_moved, AddressOf handle_splitter
        AddHandler usercontrol.data_changed, AddressOf handle_data_changed
        ' The lambda captures this editor, so the handler receives its own CheckBox1 state.
        AddHandler usercontrol.CheckBox1.CheckedChanged, Sub() handle_checkbox_changed(usercontrol.CheckBox1.Checked)
    End Sub

    ''' <summary>
    ''' name must be an existing rpt_fields key, which is the renamed control name.
    ''' </summary>
    Public Sub show_usercontrol(ByVal name As String)
        Dim desc As s_field = CType(rpt_fields.Item(name), s_field)
        Dim ctrl As Control = CType(desc.s_usercontrol, Control)
        ctrl.BringToFront()
        Label1.Text = desc.s_TITLE & " ( " & arr_beh(desc.s_BEH) & " )"
    End Sub

    ''' <summary>
    ''' Copies editor values into the report controls: richtext text for textboxes, including date
    ''' fields, and the checked state for check boxes. DoEvents lets pending UI messages run before
    ''' the caller goes on.
    ''' </summary>
    Public Sub update_report_fields()
        Dim f_struct As s_field
        For Each item As Object In rpt_fields
            f_struct = CType(item.value, s_field)
            Dim dd_type As DataDynamicsType = get_datadynamics_type(f_struct.s_repfield)
            Select Case dd_type
                Case DataDynamicsType.textbox
                    f_struct.s_repfield.text = f_struct.s_usercontrol.richtext.text
                Case DataDynamicsType.checkbox
                    f_struct.s_repfield.checked = f_struct.s_usercontrol.checkbox1.checked
            End Select
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves back only when the selected node is not at index current_field. It also restores the
    ''' Next caption and hides export, which the final step may have changed.
    ''' </summary>
    Public Sub set_previous_field()
        cmd_next.Text = "&Weiter (F8) >"
        cmd_export.Visible = False
        If tv_fields.SelectedNode.Index <> current_field Then
            tv_fields.SelectedNode = tv_fields.SelectedNode.PrevNode
        End If
        select_textbox()
    End Sub

    Public Sub set_next_field()
        If tv_fields.SelectedNode.Index <> current_field Then
            tv_fields.SelectedNode = tv_fields.SelectedNode.NextNode
        End If
        select_textbox()
    End Sub

    Public Sub hide_fertig_panel()
        Dim ctrl As Control
        For Each ctrl In pan_left_middle.Controls
            ctrl.Visible = True
        Next
        ' pan_tv_ctrls.Tag records whether the field list was visible before the finish panel hid
        ' it.
        If pan_tv_ctrls.Tag = 1 Then
            pan_tv_ctrls.Visible = True
        Else
            pan_tv_ctrls.Visible = False
        End If
        pan_fertig.Visible = False
        btn_text_korrektur.Visible = True
        btn_show_fields.Visible = True
        lbl_title.Visible = True
    End Sub

    ''' <summary>
    ''' Hides every editor and the navigation controls so that pan_fertig fills the panel.
    ''' </summary>
    Public Sub show_fertig_panel()
        Dim ctrl As Control
        For Each ctrl In pan_left_middle.Controls
            ctrl.Visible = False
        Next
        pan_tv_ctrls.Visible = False
        pan_fertig.Visible = True
        pan_fertig.Dock = DockStyle.Fill
        btn_text_korrektur.Visible = False
        btn_show_fields.Visible = False
        lbl_title.Visible = False
    End Sub

    Public Sub select_textbox()
        Try
            ' Only the current editor keeps TabStop, so tabbing stays inside it.
            If current_usercontrol IsNot Nothing Then current_usercontrol.TabStop = False

            ' The selected node's text is the rpt_fields key.
            Dim f_desc As s_field = CType(rpt_fields.Item(tv_fields.SelectedNode.Text), s_field)
            current_usercontrol = f_desc.s_usercontrol
            current_arcontrol = f_desc.s_repfield

            Select Case f_desc.s_BEH
                Case 1
                    lbl_title.Text = f_desc.s_TITLE & "   (Optional)"
                Case 2
                    lbl_title.Text = f_desc.s_TITLE & "   (Pflichtfeld)"
                Case Else
                    lbl_title.Text = f_desc.s_TITLE
            End Select
            ' For example, the third node of ten gives "Schritt 3 von 10".
            Me.Text = form_title & " - Schritt " & tv_fields.SelectedNode.Index + 1 & " von " & tv_fields.Nodes.Count

            ' tv_ctrls is selected by the same index, so its nodes must be in the same order as
            ' tv_fields.
            tv_ctrls.SelectedNode = tv_ctrls.Nodes(tv_fields.SelectedNode.Index)

            update_vorschau()

            Me.current_usercontrol.TabStop = True
            Me.current_usercontrol.richtext.TabStop = True
            Me.current_usercontrol.richtext.TabIndex = 1
            Me.current_usercontrol.BringToFront()
            Me.current_usercontrol.richtext.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Kontrollmarkierung")
        End Try
    End Sub

    Public Sub select_current_control()
        If current_usercontrol IsNot Nothing Then current_usercontrol.richtext.Select()
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on. Cancel or a failed do_save falls through and returns
    ''' Nothing.
    ''' </summary>
    Public Function ask_save()
        ' A new, non-template report whose status is still -1 is left without asking.
        If neue_bericht And Not als_vorlage And status = -1 Then Return True

        Dim txt As String = "Wollen Sie die vorgenommenen Änderungen speichern ?"

        Select Case MsgBox(txt, MsgBoxStyle.YesNoCancel)
            Case MsgBoxResult.Yes
                initialize()
                If neue_bericht Then
                    ' New non-template reports take the status chosen on the finish panel before
                    ' saving.
                    If als_vorlage = False Then WSC.status = pan_fertig.temp_status
                    If do_save(True) = False Then GoTo gleich_weiter
                    Return True
                Else

                    If do_save(False) = False Then GoTo gleich_weiter
                    Return True
                End If

            Case MsgBoxResult.No
                Return True

            Case MsgBoxResult.Cancel
                Exit Function

        End Select

gleich_weiter:

    End Function

    ''' <summary>
    ''' Applies the finish panel's status, saves (as new when neue_bericht is set) and finishes only
    ''' if the save succeeded. Otherwise it returns Nothing.
    ''' </summary>
    Public Function do_fertigstellen()
        WSC.status = pan_fertig.temp_status
        If do_save(neue_bericht) Then
            pan_fertig.fertigstellen()
            Return True
        End If
    End Function

#End Region

End Class
