' Partial form code for editing a tree of text nodes: spell checking of selected nodes, branches
' or the whole tree, bold or colour marking, snapshot undo/redo, placeholder insertion into
' node_text, and import or export of the tree or a branch to a file or database. Spell checks set
' WSS.spellcheck to True before running and show the completion message only if it is still True
' afterwards; their loops stop once it turns False. Undo keeps numbered snapshots in HN (a cloned
' root node) and HA (the Bounds.Top of each expanded node), with undo_count as the current
' position and undo_max as the newest entry. Edits call create_undo before and create_redo after a
' change, and the modified flag decides whether create_undo records anything. Node codes live in
' ht, keyed by TreeNode, so selection changes save and reload txt_code through it, and restored
' snapshots re-register their clones there.
Partial Public Class testxml

    Inherits System.Windows.Forms.Form



#Region "Spell Checker functions ************************************"


    ''' <summary>
    ''' Checks only the text of each node in sel_ar, not its children, using one clsSpellMe for all
    ''' nodes. A node's text is replaced only when spell_check returns a non-empty string. If an
    ''' exception occurs, the message shows whatever text was built for the node being processed.
    ''' </summary>
    Private Sub spellcheck_markierter_knoten()

        Dim text As New System.Text.StringBuilder
        Dim spme As clsSpellMe
        Dim node As TreeNode
        Try

            spme = New clsSpellMe

            For Each node In sel_ar


                If Not WSS.spellcheck Then Exit For
                ' Resetting the builder for each node keeps one node's result from being appended
                ' to the next.
                text.Length = 0
                text.Append(spell_check(node.Text, spme))
                If text.Length > 0 Then
                    node.Text = text.ToString
                End If

            Next
            treeModified = True
        Catch ex As Exception
            MsgBox(text.ToString & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Rechtschreibprüfung markierter Knoten")
        End Try

    End Sub


    Private Sub mnu_spell_check_markierter_zweig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_spell_check_markierter_zweig.Click

        ' The flag has to be True before the check starts, because the loops exit as soon as it is
        ' False; if it is False afterwards, the completion message is skipped.
        WSS.spellcheck = True
        spellcheck_markierter_zweig()
        ' With no node selected, the text box is left as it is.
        If Not TreeView1.SelectedNode Is Nothing Then node_text.Text = TreeView1.SelectedNode.Text
        If WSS.spellcheck Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True

    End Sub


    ''' <summary>
    ''' Runs spellcheck_zweig on each selected node's branch with one shared clsSpellMe, then calls
    ''' its abbrechen.
    ''' </summary>
    Private Sub spellcheck_markierter_zweig()

        Dim spme As clsSpellMe
        Try

            ' Copying sel_ar into a Hashtable keyed 0, 1, 2… means the second loop walks a
            ' separate collection that is unaffected if sel_ar changes during the check.
            Dim ht_nodes As New Hashtable
            spme = New clsSpellMe
            Dim I As Integer
            Dim n As TreeNode
            For Each n In sel_ar
                ht_nodes.Add(I, n)
                I += 1
            Next
            Dim de As DictionaryEntry
            For Each de In ht_nodes

                If Not WSS.spellcheck Then Exit For
                spellcheck_zweig(de.Value, spme)

            Next
            ' Reached only when the loop finishes without an exception.
            spme.abbrechen()
            spme = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Rechtschreibprüfung markierter Zweig")
        End Try
    End Sub

    Private Sub cmn_spell_check_mk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmn_spell_check_mk.Click, tcm_spell_check_mk.Click

        WSS.spellcheck = True
        spellcheck_markierter_knoten()
        If Not TreeView1.SelectedNode Is Nothing Then node_text.Text = TreeView1.SelectedNode.Text
        If WSS.spellcheck Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True

    End Sub

    Private Sub cmn_spell_check_mz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmn_spell_check_mz.Click, tcm_spell_check_mz.Click

        WSS.spellcheck = True
        spellcheck_markierter_zweig()
        If Not TreeView1.SelectedNode Is Nothing Then node_text.Text = TreeView1.SelectedNode.Text
        If WSS.spellcheck Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True

    End Sub


    ''' <summary>
    ''' Unlike the handlers above, node_text is not refreshed afterwards.
    ''' </summary>
    Private Sub cmn_spell_check_whole_tree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmn_spell_check_whole_tree.Click, tcm_spell_check_whole_tree.Click

        WSS.spellcheck = True
        spellcheck_whole_tree()
        If WSS.spellcheck Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True

    End Sub

    Private Sub check_structure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_structure.CheckedChanged

    End Sub

    Private Sub cm_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_cut.Click
        ' Cut is a copy followed by removal; the copy runs first, while the selected nodes are
        ' still in the tree.
        do_copy(True)
        do_cut()
    End Sub

    Private Sub cm_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_copy.Click
        do_copy(True)
    End Sub

    Private Sub cm_paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_paste.Click
        do_paste()
    End Sub

    Private Sub cm_reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_reset.Click
        reset_selection()
    End Sub

    ''' <summary>
    ''' "bold" and "regular" also set the structure check box; any other value is passed on as a
    ''' colour. create_undo stores the previous state only if an earlier edit left modified set.
    ''' create_redo then forces a snapshot of the result, so one undo step covers the whole loop
    ''' over sel_ar.
    ''' </summary>
    Private Sub set_selected_node_status(ByVal colore As String)
        Select Case colore
            Case "bold"
                check_structure.Checked = True
            Case "regular"
                check_structure.Checked = False
        End Select

        create_undo()
        Dim n As TreeNode
        For Each n In sel_ar
            set_node_status(n, colore)
        Next
        create_redo()
    End Sub

    ''' <summary>
    ''' Applies a style or colour to one node and, when all_nodes is set, recursively to its whole
    ''' subtree. Setting modified here lets the next create_undo record a snapshot.
    ''' </summary>
    Private Sub set_node_status(ByVal node As TreeNode, ByVal colore As String)
        Select Case colore
            Case "bold"
                set_node_style(node, True)
            Case "regular"
                set_node_style(node, False)
            Case Else
                set_node_color(node, colore, ht)
        End Select

        If all_nodes Then
            Dim n As TreeNode
            For Each n In node.Nodes
                set_node_status(n, colore)
            Next
        End If
        modified = True

    End Sub


    ''' <summary>
    ''' The font face is always Arial at the tree's font size, whatever the tree's own font family
    ''' is. AfterSelect reads NodeFont.Bold from this font.
    ''' </summary>
    Private Sub set_node_style(ByVal node As TreeNode, ByVal bold As Boolean)
        If bold Then
            node.NodeFont = New Font("Arial", TreeView1.Font.Size, FontStyle.Bold)
        Else
            node.NodeFont = New Font("Arial", TreeView1.Font.Size, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Colours every descendant of node with sel_col, but not node itself.
    ''' </summary>
    Private Sub scan_all_nodes(ByVal node As TreeNode)
        Dim n As TreeNode
        For Each n In node.Nodes
            n.BackColor = sel_col
            scan_all_nodes(n)
        Next
    End Sub

    ''' <summary>
    ''' Collapses the whole tree, then opens the path to every node whose ForeColor matches colore.
    ''' BeginUpdate and EndUpdate keep the tree from redrawing at each step.
    ''' </summary>
    Private Sub expand_status(ByVal colore As String)

        TreeView1.BeginUpdate()
        TreeView1.CollapseAll()
        Dim n As TreeNode
        For Each n In TreeView1.Nodes
            expand_status(n, colore)
        Next
        TreeView1.EndUpdate()

    End Sub

    Private Sub expand_status(ByVal node As TreeNode, ByVal colore As String)
        Dim n1 As TreeNode
        ' colore is compared with Color.ToString output, so it must look like "Color [Red]", not
        ' "Red".
        If node.ForeColor.ToString = colore Then
            node.Expand()
            n1 = node
            ' Every ancestor is expanded too; otherwise the matching node would stay hidden inside
            ' a collapsed parent.
            While Not n1.Parent Is Nothing
                n1 = n1.Parent
                n1.Expand()
            End While
        End If
        Dim n As TreeNode
        For Each n In node.Nodes
            expand_status(n, colore)
        Next
    End Sub

    ''' <summary>
    ''' Removing the shortcuts while the tree lacks focus lets Ctrl+X/C/V/Z/Y act on the text boxes
    ''' instead of firing these menu items.
    ''' </summary>
    Private Sub reset_treeview_menu()
        mnu_cut.Shortcut = Shortcut.None
        mnu_copy.Shortcut = Shortcut.None
        mnu_paste.Shortcut = Shortcut.None
        mnu_undo.Shortcut = Shortcut.None
        mnu_redo.Shortcut = Shortcut.None
    End Sub

    Private Sub set_treeview_menu()
        mnu_cut.Shortcut = Shortcut.CtrlX
        mnu_copy.Shortcut = Shortcut.CtrlC
        mnu_paste.Shortcut = Shortcut.CtrlV
        mnu_undo.Shortcut = Shortcut.CtrlZ
        mnu_redo.Shortcut = Shortcut.CtrlY

    End Sub

    Private Sub TreeView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.GotFocus
        set_treeview_menu()
    End Sub

    Private Sub TreeView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.LostFocus
        reset_treeview_menu()
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown

        If Not TreeView1.SelectedNode Is Nothing Then
            ' Before the click changes the selection, the code typed for the current node is
            ' stored in ht, and a non-empty node_text is applied to that node.
            save_code_to_hashtable(TreeView1.SelectedNode, txt_code.Text, ht)
            If node_text.Text <> "" Then
                node_text_update()

                TreeView1.Focus()
            End If
        End If

        Dim x As New Point
        x.X = e.X : x.Y = e.Y
        ' Hit-tests the click position. A click on empty space leaves the selection unchanged.
        Dim node1 As TreeNode = TreeView1.GetNodeAt(x)

        If Not IsNothing(node1) Then
            oldnode = Nothing
            TreeView1.SelectedNode = node1
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected node's text, bold state and code from ht into the editing controls. A
    ''' node without an entry in ht gets an empty code box.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim node As TreeNode = TreeView1.SelectedNode
        If node Is Nothing Then Exit Sub
        node_text.Text = node.Text
        If node.NodeFont.Bold Then
            check_structure.Checked = True
        Else
            check_structure.Checked = False

        End If

        If ht.Contains(node) Then
            Dim sa As db_functions.s_attrib = ht.Item(node)

            txt_code.Text = sa.codice
        Else
            txt_code.Text = ""
        End If

        handle_selection(node)

    End Sub

    ''' <summary>
    ''' Records the Bounds.Top of every expanded node in pre-order. get_ar later uses these pixel
    ''' positions to recognise the same nodes in a cloned tree.
    ''' </summary>
    Private Sub set_ar(ByVal node As TreeNode, ByRef ar As ArrayList)
        If node.IsExpanded Then
            ar.Add(node.Bounds.Top)
        End If
        Dim n As TreeNode
        For Each n In node.Nodes
            set_ar(n, ar)
        Next
    End Sub


    ''' <summary>
    ''' Works in pre-order: a parent is expanded before its children are tested, so the children
    ''' move to the positions they had when recorded. Example: if the list holds 0 and 32, the root
    ''' at 0 opens first, which brings the expanded child back to 32.
    ''' </summary>
    Private Sub get_ar(ByVal node As TreeNode, ByRef ar As ArrayList)
        If ar.Contains(node.Bounds.Top) Then
            node.Expand()
        End If
        Dim n As TreeNode
        For Each n In node.Nodes
            get_ar(n, ar)
        Next
    End Sub

    ''' <summary>
    ''' Takes a snapshot only when modified is set, and clears the flag so the same state is not
    ''' stored twice.
    ''' </summary>
    Private Sub create_undo()

        If modified = False Then
            Exit Sub
        End If
        modified = False

        ' After undoing, the current and all later entries are dropped before the new snapshot.
        ' Example: undo_max 5, undo_count 3 → keys 3–5 removed, both counters become 2, then 3
        ' after the increments, so the new snapshot takes key 3.
        If undo_count < undo_max Then
            For i As Integer = undo_count To undo_max 'clear redos
                HN.Remove(i)
                HA.Remove(i)
            Next
            undo_count -= 1
            undo_max = undo_count
        End If


        ' With an empty tree the counters stay trimmed and nothing is stored.
        If TreeView1.Nodes.Count = 0 Then Exit Sub

        undo_max += 1
        undo_count += 1

        Dim nn As New ArrayList
        set_ar(TreeView1.Nodes(0), nn)
        ' Only the first root node is cloned, so any further top-level nodes are not part of the
        ' snapshot.
        Dim n1 As TreeNode = CType(TreeView1.Nodes(0).Clone, TreeNode)

        HN.Add(undo_max, n1)
        HA.Add(undo_max, nn)


        mnu_undo.Enabled = True
        tb1_btn_undo.Enabled = True
    End Sub

    Private Sub create_redo()
        ' Forcing modified guarantees a snapshot of the state after the change, even if
        ' create_undo just cleared the flag.
        modified = True
        create_undo()

    End Sub
    ''' <summary>
    ''' Replaces the whole tree with a copy of snapshot undo_count and restores its expansion and
    ''' code entries. Index 0 is never stored, so any count below 1 is ignored.
    ''' </summary>
    Private Sub get_undo()
        If undo_count < 1 Then
            Exit Sub
        End If
        Try

            TreeView1.BeginUpdate()
            ' A clone of the stored node is put into the tree, so later edits leave the snapshot
            ' as it was recorded.
            Dim n1 As TreeNode = CType(HN(undo_count), TreeNode)
            TreeView1.Nodes.Clear()

            ' A missing key in HN yields Nothing, which leaves the tree empty.
            If Not IsNothing(n1) Then
                n1 = CType(n1.Clone, TreeNode)
                TreeView1.Nodes.Add(n1)
                ' ht is keyed by node, so the codes the clones keep in Tag are entered for them.
                save_code_to_hashtable(n1, n1.Tag, ht)
                sync_hash(ht, n1)
                Dim nn As ArrayList = CType(HA(undo_count), ArrayList)
                get_ar(n1, nn)
                HA.Item(undo_count) = nn
                ' All backgrounds are reset to white, so selection colouring stored in the
                ' snapshot is not shown.
                white_node(n1)


            End If

            TreeView1.EndUpdate()

        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Baum struktur ist leer")
        End Try

    End Sub


    Private Sub white_node(ByVal node As TreeNode)
        node.BackColor = Drawing.Color.White
        Dim n1 As TreeNode
        For Each n1 In node.Nodes
            white_node(n1)
        Next
    End Sub


    ''' <summary>
    ''' The count is lowered before loading. Snapshot 1 is the oldest, so once the count reaches 1
    ''' undo is turned off, and redo becomes available.
    ''' </summary>
    Private Sub mnu_undo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_undo.Click, c_mnu_undo.Click
        undo_count -= 1

        get_undo()

        If undo_count <= 1 Then
            mnu_undo.Enabled = False
            tb1_btn_undo.Enabled = False
        End If

        mnu_redo.Enabled = True
        tb1_btn_redo.Enabled = True

    End Sub

    ''' <summary>
    ''' Moves one snapshot forward. Redo is disabled once the newest snapshot, undo_max, is loaded.
    ''' </summary>
    Private Sub mnu_redo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_redo.Click, c_mnu_redo.Click
        undo_count += 1

        get_undo()
        mnu_undo.Enabled = True
        tb1_btn_undo.Enabled = True

        If undo_count >= undo_max Then
            mnu_redo.Enabled = False
            tb1_btn_redo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Empties every undo store and resets both counters to 0, so the first create_undo writes key
    ''' 1.
    ''' </summary>
    Private Sub undo_init()
        undo_node.Clear()
        undo_ht.Clear()
        undo_exp.Clear()
        undo_count = 0 : undo_max = 0
        HN.Clear()
        HA.Clear()
        undo_empty = True

        tb1_btn_undo.Enabled = False
        tb1_btn_redo.Enabled = False
        mnu_undo.Enabled = False
        mnu_redo.Enabled = False
    End Sub

    Private Sub save_expanded_info(ByRef h As Hashtable)
        save_expanded(h, TreeView1.Nodes(0))
    End Sub


    ''' <summary>
    ''' The key is the node's index followed by each ancestor's index, each ending in "-", so it
    ''' reads from leaf to root. Example: child 1 of child 0 of root 0 gives "1-0-0-". Index paths
    ''' are unique within one tree, so Hashtable.Add meets no duplicate key.
    ''' </summary>
    Private Sub save_expanded(ByRef h As Hashtable, ByRef node As TreeNode)

        Dim sb As New System.Text.StringBuilder
        Dim n1 As TreeNode = node

        sb.Append(n1.Index & "-")
        While Not n1.Parent Is Nothing
            n1 = n1.Parent
            sb.Append(n1.Index & "-")
        End While
        h.Add(sb.ToString, node.IsExpanded)
        Dim n As TreeNode
        For Each n In node.Nodes
            save_expanded(h, n)
        Next
    End Sub

    ''' <summary>
    ''' Applies the saved states below the root and then expands the root regardless of its stored
    ''' value.
    ''' </summary>
    Private Sub get_expanded_info(ByRef h As Hashtable)

        Dim n1 As TreeNode
        For Each n1 In TreeView1.Nodes(0).Nodes
            get_expanded(h, n1)

        Next
        TreeView1.Nodes(0).Expand()
    End Sub

    Private Sub get_expanded(ByRef h As Hashtable, ByRef node As TreeNode)

        Dim sb As New System.Text.StringBuilder
        Dim n1 As TreeNode = node


        sb.Append(n1.Index & "-")
        While Not n1.Parent Is Nothing
            n1 = n1.Parent
            sb.Append(n1.Index & "-")
        End While
        ' A path not in h returns Nothing, which converts to False, so such nodes stay collapsed.
        If CType(h.Item(sb.ToString), Boolean) Then
            node.Expand()
        End If

        Dim n As TreeNode
        For Each n In node.Nodes
            get_expanded(h, n)
        Next
    End Sub

    Private Sub show_hashtable(ByVal ht As Hashtable)
        Dim de As DictionaryEntry
        For Each de In ht
            Dim sa As db_functions.s_attrib = CType(de.Value, db_functions.s_attrib)
            Dim tn As TreeNode = CType(de.Key, TreeNode)
        Next
    End Sub

    Private Sub test_undo()
        Dim tv As New TreeView
        Dim n As TreeNode = TreeView1.Nodes(0)
        tv.Nodes.Add(n)

    End Sub
    ''' <summary>
    ''' Replaces the entire tree with the given node and reports that the spell check is finished.
    ''' </summary>
    Public Sub node_corrected(ByVal node As TreeNode)
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()
        TreeView1.Nodes.Add(node)

        TreeView1.EndUpdate()
        MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
    End Sub
#End Region
    ''' <summary>
    ''' Items are added, not replaced, so calling this twice lists each placeholder twice.
    ''' </summary>
    Public Sub Fill_Lst_Placeholder()
        Lst_Placeholder.Items.Add("Pat_Vorname_Name")
        Lst_Placeholder.Items.Add("Pat_Vorname")
        Lst_Placeholder.Items.Add("Pat_Nachname")
        Lst_Placeholder.Items.Add("Pat_Geburtsdatum")
        Lst_Placeholder.Items.Add("Pat_Anschrift")
        Lst_Placeholder.Items.Add("Pat_PLZOrt")
        Lst_Placeholder.Items.Add("Pat_Telefon")
        Lst_Placeholder.Items.Add("Pat_Mail")
        Lst_Placeholder.Items.Add("Pat_Herr_Frau")
        Lst_Placeholder.Items.Add("Pat_Patient_Patientin")
        Lst_Placeholder.Items.Add("Pat_er_sie")
        Lst_Placeholder.Items.Add("Pat_Er_Sie")
        Lst_Placeholder.Items.Add("Pat_ihm_ihr")
        Lst_Placeholder.Items.Add("Pat_sein_ihr")
        Lst_Placeholder.Items.Add("Pat_Sein_Ihr")
        Lst_Placeholder.Items.Add("Pat_seine_ihre")
        Lst_Placeholder.Items.Add("Pat_Seine_Ihre")
        Lst_Placeholder.Items.Add("Pat_der_die")
        Lst_Placeholder.Items.Add("Pat_Der_Die")
        Lst_Placeholder.Items.Add("Emp_Titel")
        Lst_Placeholder.Items.Add("Emp_Vorname_Name")
        Lst_Placeholder.Items.Add("Emp_Vorname")
        Lst_Placeholder.Items.Add("Emp_Nachname")
        Lst_Placeholder.Items.Add("Emp_Anrede")
        Lst_Placeholder.Items.Add("Emp_Anschrift")
        Lst_Placeholder.Items.Add("Emp_PLZOrt")
        Lst_Placeholder.Items.Add("Emp_Telefon")
        Lst_Placeholder.Items.Add("Emp_Fax")
        Lst_Placeholder.Items.Add("Emp_Mail")
        Lst_Placeholder.Items.Add("Emp_Fachrichtung")
        Lst_Placeholder.Items.Add("Emp_Arzt_Ärztin")
        Lst_Placeholder.Items.Add("Emp_er_sie")
        Lst_Placeholder.Items.Add("Emp_Er_Sie")
        Lst_Placeholder.Items.Add("Emp_ihm_ihr")
        Lst_Placeholder.Items.Add("Emp_sein_ihr")
        Lst_Placeholder.Items.Add("Emp_Sein_Ihr")
        Lst_Placeholder.Items.Add("Emp_seine_ihre")
        Lst_Placeholder.Items.Add("Emp_Seine_Ihre")
    End Sub


    Private Sub btn_InsertPlaceholder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_InsertPlaceholder.Click
        Do_PlaceholderInsert()
    End Sub
    ''' <summary>
    ''' Wraps each selected list item as "##name## " and pastes them through the clipboard into
    ''' node_text. Example: Pat_Vorname and Pat_Nachname give "##Pat_Vorname## ##Pat_Nachname## ".
    ''' </summary>
    Public Sub Do_PlaceholderInsert()

        Dim str_text As New System.Text.StringBuilder
        Dim str_item As String
        For Each str_item In Lst_Placeholder.SelectedItems
            str_text.Append("##" & str_item & "## ")
        Next

        If str_text.Length > 0 Then
            ' The clipboard's previous content is overwritten. With no selection it is left
            ' untouched.
            System.Windows.Forms.Clipboard.SetDataObject(str_text.ToString)

        End If

        ' node_text.Paste inserts at the caret, or replaces selected text in the box.
        If Lst_Placeholder.SelectedIndex >= 0 Then

            node_text.Paste()
        End If
    End Sub

    Private Sub cpm_insert_placeholder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpm_insert_placeholder.Click
        Do_PlaceholderInsert()
    End Sub

    Private Sub Lst_Placeholder_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lst_Placeholder.DoubleClick
        Do_PlaceholderInsert()
    End Sub


    Private Sub mnu_thread_stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_thread_stop.Click
        ' Only sets the abbrechen flag on myRSP; any stop happens wherever that flag is read.
        myRSP.abbrechen = True
    End Sub

    Private Sub mnu_thread_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_thread_start.Click
        correct_treeview(TreeView1.Nodes(0))
    End Sub

    ''' <summary>
    ''' Toggles search mode; the edit and search panels swap, so exactly one of them is visible.
    ''' </summary>
    Private Sub menSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menSearch.Click
        menSearch.Checked = Not menSearch.Checked
        btnSearch.Pushed = menSearch.Checked
        panEdit.Visible = Not menSearch.Checked
        panSearch.Visible = menSearch.Checked
    End Sub

    Private Sub node_text_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles node_text.MouseDown
        ' The comparison is case-insensitive; selecting all lets the user's first keystroke
        ' replace the default text.
        If LCase(node_text.Text) = "neuer knoten" Then
            node_text.Select()
            node_text.SelectAll()
        End If
    End Sub
    Private Sub btn_count_nodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_count_nodes.Click
        count_nodes()
    End Sub

    ''' <summary>
    ''' Exports the selected node's branch under a temporary name built from TXB.name plus the node
    ''' text, and restores TXB afterwards. A node without children exports nothing and shows no
    ''' message.
    ''' </summary>
    Private Sub mnu_ExportToDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ExportToDatabase.Click
        If IsNothing(TreeView1.SelectedNode) Then Exit Sub
        Dim wss_id As Integer
        Dim wss_name As String
        Dim wss_version As Integer

        Dim node1 As TreeNode = TreeView1.SelectedNode

        If Not TreeView1.SelectedNode Is Nothing Then
            If node1.Nodes.Count > 0 Then
                wss_name = TXB.name
                wss_id = TXB.ID
                wss_version = TXB.owner_version

                ' owner_version is set to 0 only for the duration of the export.
                TXB.owner_version = 0
                ' Example: name "Vorlage" and node "Befund" give "Vorlage_Befund". Mid caps the
                ' result at 100 characters.
                TXB.name = TXB.name & "_" & node1.Text
                TXB.name = Mid(TXB.name, 1, 100)
                Me.Cursor = Cursors.WaitCursor
                TreeView1.Cursor = Cursors.WaitCursor
                export_textbaustein(node1)
                Me.Cursor = Cursors.Default
                TreeView1.Cursor = Cursors.Arrow

                ' ID is restored as well, so any value export_textbaustein leaves in it is
                ' discarded.
                TXB.name = wss_name
                TXB.ID = wss_id
                TXB.owner_version = wss_version
            End If
        Else
            MsgBox("Es wurde kein Textbaustein zum Speichern ausgewählt.", MsgBoxStyle.Information)
        End If


    End Sub

    Private Sub mnu_ImportFromDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ImportFromDatabase.Click

        Me.Cursor = Cursors.WaitCursor
        TreeView1.Cursor = Cursors.WaitCursor

        ' Passing Nothing hands insert_textbaustein no target node.
        insert_textbaustein(Nothing)
        Me.Cursor = Cursors.Default
        TreeView1.Cursor = Cursors.Arrow


    End Sub

    Private Sub mnu_ImportFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ImportFromFile.Click

        ' A temporary TreeView receives the imported nodes with a bold Arial font at the main
        ' tree's size; they are pasted only if the import produced at least one node.
        Dim tv As New TreeView
        tv.Font = New Font("Arial", TreeView1.Font.Size, FontStyle.Bold)

        txb_import(tv)

        ' GetNodeCount(True) counts nodes at all levels, not only the top level.
        If tv.GetNodeCount(True) > 0 Then
            Me.Cursor = Cursors.WaitCursor
            TreeView1.Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor appear before the paste runs.
            System.Windows.Forms.Application.DoEvents()

            paste_textbaustein(tv)
            Me.Cursor = Cursors.Default
            TreeView1.Cursor = Cursors.Arrow

        End If
    End Sub

    Private Sub mnu_ExportTofile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ExportToFile.Click
        Me.Cursor = Cursors.WaitCursor
        TreeView1.Cursor = Cursors.WaitCursor

        System.Windows.Forms.Application.DoEvents()

        ' The whole TreeView1 is exported, not just the selected branch.
        txb_export_xml(TreeView1)

        Me.Cursor = Cursors.Default
        TreeView1.Cursor = Cursors.Arrow


    End Sub

End Class
