' Manages editing of the form's tree view. KeyDown and KeyUp keep the shared status field at 1, 2
' or 3, and handle_selection uses it to decide whether a click replaces the selection, toggles a
' node, or selects a range from startnode, with selected nodes collected in sel_ar. Cut, delete
' and paste call create_undo before changing the tree and create_redo afterwards. Copy fills
' copy_ar from sel_ar, and paste clones copy_ar entries under the selected node. scan_node drives
' find and replace-all through the shared counters found and conta and the quit flag. The menu
' handlers set all_nodes and forward a status code or font style, export numbered RTF, run spell
' checks node by node, or edit node_text through the clipboard.
Imports System
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Collections
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports DotNetWidgets
Imports ADODB

Partial Public Class testxml
    Inherits Form

    '1 = normal click
    '2 = ctrl + click
    '3 = shift + click

    Private Sub colora_tutti(ByVal node As TreeNode, ByVal colore As Color)
        ' Recursively paints the node and every descendant with colore, visiting a node before its
        ' children.
        Dim c As TreeNode
        node.BackColor = colore
        ' A Tag equal to "e" is kept; any other tag on the visited nodes is overwritten with "".
        If node.Tag <> "e" Then
            node.Tag = ""
        End If
        For Each c In node.Nodes
            colora_tutti(c, colore)
        Next
    End Sub

    Private Sub testxml_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Modifier keys and Delete count only while the tree has focus, so Delete removes the
        ' nodes in sel_ar and not text in another control.
        If TreeView1.Focused Then
            Select Case e.KeyCode
                Case Keys.ShiftKey
                    status = 3
                Case Keys.ControlKey
                    status = 2
                Case Keys.Delete
                    do_delete()
            End Select
        End If
        ' Lets pending window messages run before the handler returns.
        Application.DoEvents()
    End Sub

    Private Sub testxml_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Unlike KeyDown there is no focus check, so releasing Shift or Ctrl returns status to
        ' normal click mode even after focus has left the tree, provided the form receives the
        ' release.
        Select Case e.KeyCode
            Case Keys.ShiftKey
                status = 1
            Case Keys.ControlKey
                status = 1
        End Select
        Application.DoEvents()
    End Sub

    Private Sub TreeView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.Click
        If Not TreeView1.SelectedNode Is Nothing Then
            ' Puts the clicked node's text into the search tool's CB_text, which scan_node's
            ' REPLACE_ALL branch later uses as the text to replace.
            searchTool.CB_text = TreeView1.SelectedNode.Text
        End If
    End Sub

    ''' <summary>
    ''' Receives each newly selected node and uses status to update sel_ar, the yellow highlighting,
    ''' and the startnode anchor used for shift ranges.
    ''' </summary>
    Public Sub handle_selection(ByVal node As TreeNode)
        ' Mono raises AfterSelect again on the button's release for the node the press selected;
        ' that repeat changes nothing. TreeView1_MouseDown clears oldnode before each press selects.
        If node Is oldnode Then Exit Sub
        ' Remembering the node is what lets a repeat event for the same node return at the check
        ' above.
        oldnode = node
        Select Case status
            Case 1 '-----------------------------------------NORMAL CLICK
                ' A normal click clears all highlights, selects only this node, and makes it the
                ' anchor for a later shift+click.
                Call reset_selection()
                Call select_node(node)
                startnode = node
            Case 2, 3 '-----------------------------------------CONTROL / SHIFT
                ' A Ctrl or Shift click first toggles the node in sel_ar. For Shift this toggle is
                ' discarded immediately because reset_selection clears every highlight.
                Call select_node(node)
                '-----------------------------------------CLICK LUI
                If status = 3 Then
                    Call reset_selection()
                    ' The range runs from the anchor to the clicked node, and select_range always
                    ' receives the upper node first.
                    endnode = node
                    ' Without an anchor from an earlier click, the clicked node becomes the anchor.
                    If startnode Is Nothing Then startnode = node
                    'evita il caso che sia ri-cliccato else non fa select range
                    If endnode.Bounds.Top = startnode.Bounds.Top Then
                        ' An equal Top means the anchor itself was shift-clicked, so the handler
                        ' leaves with sel_ar empty after the reset.
                        Exit Sub
                    End If
                    TreeView1.BeginUpdate()
                    ' Rows are ordered by pixel position. With the anchor at Top 32 and the click
                    ' at Top 80, the call is select_range(startnode, endnode); with the click at
                    ' Top 16, the arguments are swapped.
                    If endnode.Bounds.Top > startnode.Bounds.Top Then
                        Call select_range(startnode, endnode)
                    Else
                        Call select_range(endnode, startnode)
                    End If
                    TreeView1.EndUpdate()
                Else
                    '-----------------------------------------CLICK ALTRI
                    startnode = node
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Toggles membership. A node already in sel_ar turns white and is removed, otherwise it turns
    ''' yellow and is added, so sel_ar never holds the same node twice through this method.
    ''' </summary>
    Private Sub select_node(ByVal node As TreeNode)
        If node Is Nothing Then Exit Sub
        '-----------------------------------------AGGIUNGE O REMOVE ARRAY DI SELECT
        If sel_ar.Contains(node) Then
            node.BackColor = Color.White
            sel_ar.Remove(node)
        Else
            node.BackColor = Color.Yellow
            sel_ar.Add(node)
        End If
    End Sub

    ''' <summary>
    ''' Turns every node in sel_ar white, then empties it. The list is cleared only after painting
    ''' because the loop needs its contents.
    ''' </summary>
    Public Sub reset_selection()
        '-----------------------------------------RESET SELECTION
        Dim sn As TreeNode
        TreeView1.BeginUpdate()
        For Each sn In sel_ar
            sn.BackColor = Color.White
        Next
        TreeView1.EndUpdate()
        sel_ar.Clear()
    End Sub

    ''' <summary>
    ''' Searches depth-first for testo among the descendants of node; node itself is not tested. The
    ''' match options are read from searchTool at every level.
    ''' </summary>
    Private Sub scan_node(ByVal node As TreeNode, ByVal action As String)
        Dim mcase, x As Boolean
        Dim n As TreeNode
        Dim act As String
        Dim whole_only As Boolean
        mcase = searchTool.ch_match
        whole_only = searchTool.ch_whole
        ' quit is checked on entry and before each child, so once FIND sets it, every pending
        ' recursive level stops as well.
        If quit Then Exit Sub
        For Each n In node.Nodes
            If quit Then Exit Sub
            If mcase Then 'case sensitive
                If whole_only Then 'whole words only
                    ' A whole match compares the entire node text: with testo "Text", a node
                    ' reading "Text A" does not match, but it does match in the InStr branch.
                    x = (n.Text = testo)
                Else 'not whole words only
                    x = (InStr(n.Text, testo) <> 0)
                End If
            Else 'case insensitive
                If whole_only Then 'whole words only
                    ' Case is ignored by uppercasing both sides before comparing.
                    x = (UCase(n.Text) = UCase(testo))
                Else 'not whole words only
                    x = (InStr(UCase(n.Text), UCase(testo)) <> 0)
                End If
            End If
            If x Then
                ' found counts every match in traversal order, and it keeps counting across the
                ' recursive calls.
                found += 1
                act = action
                Select Case act
                    Case "FIND"
                        ' Matches up to conta are skipped. With found starting at 0 and conta at
                        ' 2, the third match is expanded and selected, conta becomes 3, and quit
                        ' stops the walk.
                        If found > conta Then
                            conta = found
                            n.Expand()
                            TreeView1.SelectedNode = n
                            quit = True
                        End If
                    ' REPLACE_ALL does not stop at a match. A whole match replaces the entire
                    ' text; otherwise the occurrences are replaced inside the text.
                    Case "REPLACE_ALL"
                        If whole_only Then
                            n.Text = searchTool.replace_text
                        Else
                            ' Start 1 and count -1 replace every occurrence. The comparison is
                            ' binary when case matters and textual otherwise. The text replaced is
                            ' searchTool.CB_text, while the match test above uses testo.
                            n.Text = Replace(n.Text, searchTool.CB_text, searchTool.replace_text, 1, -1, IIf(mcase, CompareMethod.Binary, CompareMethod.Text))
                        End If
                End Select
            End If
            ' Recursion follows the node's own processing, so parents are visited before children
            ' and a rewritten parent text does not affect whether its children match.
            scan_node(n, action)
        Next
    End Sub

    ''' <summary>
    ''' Enter commits the edited text through node_text_update and returns focus to the tree; other
    ''' keys are left unhandled so the text box processes them normally.
    ''' </summary>
    Private Sub node_text_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles node_text.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call node_text_update()
                TreeView1.Focus()
            Case Else
                e.Handled = False
        End Select
    End Sub

    Private Sub Parent_Copy_Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim AR As Object
        Dim sb As New StringBuilder
        Dim i As Integer
        ' Node texts are joined with this separator, then split again to reverse their order.
        Dim c As String = "!#!"
        Dim sn As TreeNode = TreeView1.SelectedNode
        sb.Append(sn.Text + c)
        sn = sn.Parent
        While Not sn Is Nothing
            ' Bold ancestors are left out of the path; the selected node itself is always
            ' included.
            If sn.NodeFont.Bold = False Then
                sb.Append(sn.Text + c)
            End If
            sn = sn.Parent
        End While
        ' Each text is followed by the separator, so the split ends with one empty element. For
        ' "C" under regular "B" under bold "A", sb is "C!#!B!#!" and AR becomes {"C","B",""}.
        AR = Split(sb.ToString, c)
        sb.Length = 0
        ' Starting at UBound - 1 skips that trailing empty element. Walking backwards puts the
        ' root end first, so the example gives "B/C/".
        For i = UBound(AR) - 1 To 0 Step -1
            sb.Append(AR(i) & "/")
        Next
    End Sub

    '##########################################################################################################
    '####################################EDIT ACTIONS##########################################################
    '##########################################################################################################

    Private Sub do_cut()
        If TreeView1.Nodes.Count = 0 Then Exit Sub
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        ' The undo snapshot is taken before the removal and the redo snapshot after it, so the two
        ' states differ by exactly this cut.
        create_undo()
        '#####
        TreeView1.BeginUpdate()
        ' A clone of the selected node is kept in the field sn. The cut menu handlers fill copy_ar
        ' with do_copy before this runs.
        sn = CType(TreeView1.SelectedNode.Clone, TreeNode)
        TreeView1.Nodes.Remove(TreeView1.SelectedNode)
        TreeView1.EndUpdate()
        '#####
        create_redo()
        treeModified = True
    End Sub

    Private Sub do_delete()
        ' The delete runs only with a non-empty tree, a selected node and focus on the tree, yet
        ' what it removes are the nodes in sel_ar.
        If TreeView1.Nodes.Count = 0 Then Exit Sub
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        If Not TreeView1.Focused Then Exit Sub
        Dim sn As TreeNode
        ' sel_ar is copied into a Hashtable keyed by node and cleared before anything is removed.
        ' Hashtable.Add throws on a duplicate key, so each node may appear in sel_ar only once.
        Dim tmp_ht As New Hashtable
        Dim key As DictionaryEntry
        For Each sn In sel_ar
            tmp_ht.Add(sn, sn)
        Next
        sel_ar.Clear()
        create_undo()
        TreeView1.BeginUpdate()
        For Each key In tmp_ht
            ' Removal goes through the root Nodes collection for every entry, whatever its depth.
            TreeView1.Nodes.Remove(key.Value)
        Next
        tmp_ht.Clear()
        TreeView1.EndUpdate()
        '#####
        create_redo()
        treeModified = True
    End Sub

    Private Sub do_copy(Optional ByVal full_copy As Boolean = False)
        ' copy_ar is rebuilt on every call, so a copy replaces the previous one.
        copy_ar.Clear()
        If full_copy Then
            Dim sn As TreeNode
            ' A full copy stores the selected nodes themselves, subtrees included. do_paste clones
            ' them at paste time, so later edits to the originals show up in a paste.
            For Each sn In sel_ar
                copy_ar.Add(sn)
            Next
        Else
            Dim sn, x As TreeNode
            For Each sn In sel_ar
                ' A plain copy makes childless nodes carrying only text, colour and font. Tags and
                ' children are not copied.
                x = New TreeNode
                x.Text = sn.Text
                x.ForeColor = sn.ForeColor
                x.NodeFont = sn.NodeFont
                copy_ar.Add(x)
            Next
        End If
        treeModified = True
    End Sub

    Private Sub do_paste()
        Dim sn, ss, sx As TreeNode
        ss = TreeView1.SelectedNode
        ' When the tree has nodes but none is selected there is no target, so the paste does
        ' nothing and no undo snapshot is taken.
        If TreeView1.Nodes.Count > 0 AndAlso IsNothing(ss) Then Exit Sub
        create_undo()
        TreeView1.BeginUpdate()
        If TreeView1.Nodes.Count > 0 Then
            Dim x As TreeNode
            For Each x In copy_ar
                ' Each paste clones the stored node, subtree included, so the same copy_ar can be
                ' pasted any number of times without moving its nodes.
                sn = DirectCast(x.Clone, TreeNode)
                ss.Nodes.Add(sn)
                ' sync_hash walks only the children of the node it is given, so colours and tags
                ' are entered in ht for the pasted node's descendants but not for the node itself.
                sync_hash(ht, sn)
            Next
        Else
            ' In an empty tree every copied node becomes a root.
            For Each sx In copy_ar
                sn = DirectCast(sx.Clone, TreeNode)
                TreeView1.Nodes.Add(sn)
                sync_hash(ht, sn)
            Next
        End If
        TreeView1.EndUpdate()
        create_redo()
        treeModified = True
    End Sub

    Private Sub OLD_get_txt(ByVal node As TreeNode)
        Dim f As TreeNode
        f = node
        Dim s As New StringBuilder
        Dim start As Integer
        Dim lunghezza As Integer
        ' The path is built leaf first, own index and then each ancestor's index after a dot.
        ' StrReverse then flips the characters, so "3.1" becomes "1.3".
        s.Append(node.Index)
        f = node.Parent
        While Not f Is Nothing
            s.Append(".")
            s.Append(f.Index.ToString)
            f = f.Parent
        End While
        Dim x As String = StrReverse(s.ToString)
        s.Length = 0
        s.Append(x)
        s.Append(" " & node.Text & vbCr)
        If Not node.FirstNode Is Nothing Then
            ' Start and length are captured before appending, so the selection covers exactly the
            ' new line. That line is then made bold and underlined when the node has children.
            start = printform.rtb_outline.TextLength
            lunghezza = s.Length
            printform.rtb_outline.AppendText(s.ToString)
            printform.rtb_outline.Select(start, lunghezza)
            printform.rtb_outline.SetSelectionBold(True)
            printform.rtb_outline.SetSelectionUnderlined(True)
        Else
            printform.rtb_outline.AppendText(s.ToString)
        End If
        Dim x1 As TreeNode
        For Each x1 In node.Nodes
            ' Children are passed to get_txt, which writes to rtb and not to
            ' printform.rtb_outline.
            get_txt(x1)
        Next
    End Sub

    Private Sub mnu_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_cut.Click
        ' The copy must come first because do_cut removes the selected node from the tree.
        Call do_copy()
        Call do_cut()
    End Sub

    Private Sub mnu_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_copy.Click
        Call do_copy()
    End Sub

    Private Sub mnu_paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_paste.Click
        Call do_paste()
    End Sub

    '##########################################################################################################
    '####################################INSERT ACTIONS########################################################
    '##########################################################################################################

    Private Sub mnu_new_item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_new_item.Click
        do_new_node()
    End Sub

    Private Sub do_new_node()
        Dim newn, sn As TreeNode
        ' An undo snapshot is taken in every case, even when nothing is added.
        create_undo()
        If TreeView1.SelectedNode Is Nothing Then
            ' With no selection, a node is created only in an empty tree. It becomes the root, and
            ' undo_init restarts the history. A non-empty tree with no selection gets no new node.
            If TreeView1.Nodes.Count = 0 Then
                newn = New TreeNode
                newn.Text = "Neuer Textbaustein"
                newn.NodeFont = New Font("Arial", TreeView1.Font.Size, FontStyle.Regular)
                TreeView1.Nodes.Add(newn)
                TreeView1.SelectedNode = newn
                undo_init()
                modified = True
            End If
        Else
            sn = New TreeNode
            sn.NodeFont = New Font("Arial", TreeView1.Font.Size, FontStyle.Regular)
            sn.Text = "Neuer Knoten"
            ' With a selection, the new node is added as a child of it and selected, and a redo
            ' snapshot records the insertion.
            TreeView1.SelectedNode.Nodes.Add(sn)
            sn.Expand()
            TreeView1.SelectedNode = sn
            modified = True
            create_redo()
        End If
        ' Focus moves to node_text so the new node's text can be typed at once.
        node_text.Select()
        treeModified = True
    End Sub

    Private Sub mnu_bold_normal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_bold_normal.Click
        set_selected_node_status("bold")
    End Sub

    ''' <summary>
    ''' Walks every descendant of ntree and records in ht each node whose colour is exactly red,
    ''' blue or green, plus each tag. The local status hides the form's status field.
    ''' </summary>
    Private Sub sync_hash(ByRef ht As Hashtable, ByVal ntree As TreeNode)
        Dim total_color, status As Integer
        For Each n As TreeNode In ntree.Nodes
            total_color = n.ForeColor.ToArgb
            ' Colours are compared as ARGB integers because Color equality also compares names,
            ' and a colour built from ARGB would never equal the named Color.Red.
            If total_color <> Color.Black.ToArgb Then
                status = total_color
                Select Case status
                    Case Color.Red.ToArgb
                        save_color_to_hashtable(n, "red", ht)
                    Case Color.Blue.ToArgb
                        save_color_to_hashtable(n, "blue", ht)
                    Case Color.Green.ToArgb
                        save_color_to_hashtable(n, "green", ht)
                End Select
            End If
            ' A non-empty Tag is recorded as the node's code.
            If n.Tag <> "" Then
                save_code_to_hashtable(n, n.Tag, ht)
            End If
            sync_hash(ht, n)
        Next
    End Sub

    '###############################################################################################
    '############################################ STATUS ###########################################
    '###############################################################################################
    Private Sub mnu_status_bearbeitung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_status_bearbeitung.Click
        ' The three status commands pass the codes "0", "1" and "2" to set_selected_node_status.
        set_selected_node_status("0")
    End Sub

    Private Sub mnu_status_freigegeben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_status_freigegeben.Click
        set_selected_node_status("1")
    End Sub

    Private Sub mnu_status_bearbeitet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_status_bearbeitet.Click
        set_selected_node_status("2")
    End Sub

    Private Sub mnu_new_tree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_new_tree.Click
        ' The selection is cleared first so that sel_ar holds no nodes from the tree about to be
        ' discarded. The tree is only replaced if show_properties leaves TXB.created set.
        reset_selection()
        show_properties()
        If TXB.created Then
            TreeView1.Nodes.Clear()
            undo_init()
            Me.Text = "Neuer Textbaustein"
            modified = True
            TreeView1.Tag = ""
        End If
    End Sub

    Private Sub mnu_exp_bearbeitung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_exp_bearbeitung.Click
        Dim x As New TreeNode
        ' The temporary node only turns the ARGB value in node_status(0) into a Color.
        ' expand_status receives that colour's ToString text, not the colour itself.
        x.ForeColor = Color.FromArgb(node_status(0))
        Call expand_status(x.ForeColor.ToString)
        x = Nothing
    End Sub

    Private Sub mnu_exp_bearbeitet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_exp_bearbeitet.Click
        Dim x As New TreeNode
        ' Index 2, the same number that mnu_status_bearbeitet_Click passes as "2".
        x.ForeColor = Color.FromArgb(node_status(2))
        Call expand_status(x.ForeColor.ToString)
        x = Nothing
    End Sub

    Private Sub mnu_exp_frei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_exp_frei.Click
        Dim x As New TreeNode
        ' Index 1, the same number that mnu_status_freigegeben_Click passes as "1".
        x.ForeColor = Color.FromArgb(node_status(1))
        Call expand_status(x.ForeColor.ToString)
        x = Nothing
    End Sub

    '###############################################################################################
    '############################################ TOOLS ############################################
    '###############################################################################################
    '###############################################################################################
    '############################################ PROPERTIES #######################################
    '###############################################################################################
    Private Sub mnu_properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_properties.Click
        Dim prop As New txb_choice
        ' The dialog is modal. The title is refreshed from TXB.name after it closes, however it
        ' was closed.
        prop.ShowDialog()
        Me.Text = "Textbaustein: " & TXB.name
        treeModified = True
    End Sub

    '###############################################################################################
    '############################################ SPELLCHECK SINGLE NODE ###########################
    '###############################################################################################
    Private Sub mnu_spell_check_single_text_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_spell_check_single_text.Click
        ' The flag is set before checking. The closing message appears only if spellcheck is still
        ' True after SpellMe returns.
        spellcheck = True
        Dim mo_Spell As New clsSpellMe
        mo_Spell.InitializeMe()
        node_text.Text = mo_Spell.SpellMe(node_text.Text)
        If spellcheck = True Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True
    End Sub

    '###############################################################################################
    '############################################ STATUS OPTIONS ###################################
    '###############################################################################################
    Private Sub mnu_status_options_subnodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_status_options_subnodes.Click
        ' Only the check mark is toggled here.
        mnu_status_options_subnodes.Checked = Not mnu_status_options_subnodes.Checked
        treeModified = True
    End Sub

    '###############################################################################################
    '############################################ EXPORT TXB RTF ###################################
    '###############################################################################################
    Private Sub txb_export_rtf(ByVal TV As TreeView)
        Dim sn As TreeNode
        ' The button state is judged by TreeView1, but the nodes written come from TV.
        rtb.Clear()
        If TreeView1.Nodes.Count > 0 Then
            Me.SFD.InitialDirectory = path
            ' Clearing FileName first means a cancelled dialog leaves it empty, and the check
            ' below then ends the export.
            Me.SFD.FileName = ""
            Me.SFD.DefaultExt = "rtf"
            Me.SFD.Filter = "RTF Datei | *.rtf"
            Me.SFD.ShowDialog()
            If Me.SFD.FileName = "" Then Exit Sub
        Else
            MsgBox("Es wurde kein Textbaustein zum Exportieren ausgewählt.", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The output is a title line and a blank line, then every root subtree in pre-order, then
        ' a final line break, saved as RTF.
        rtb.AppendText("Textbaustein: " & TXB.name)
        rtb.AppendText(vbCr)
        rtb.AppendText(vbCr)
        For Each sn In TV.Nodes
            get_txt(sn)
        Next
        rtb.AppendText(vbCr)
        rtb.SaveFile(Me.SFD.FileName)
    End Sub

    Private Sub get_txt(ByVal node As TreeNode)
        Dim sn As TreeNode
        sn = node
        Dim s As New StringBuilder
        ' Each line reads "path text", for example "1.0.12 Entry", and each node is written
        ' before its descendants.
        s.Append(node.Index)
        sn = node.Parent
        While Not sn Is Nothing
            ' Each ancestor's zero-based index is put in front, so the third child of the second
            ' root reads "1.2".
            s.Insert(0, sn.Index.ToString & ".")
            sn = sn.Parent
        End While
        s.Append(" " & node.Text & vbCr)
        rtb.AppendText(s.ToString)
        Dim sn1 As TreeNode
        For Each sn1 In node.Nodes
            get_txt(sn1)
        Next
    End Sub
    '###############################################################################################
    '############################################ CONTEXT MENU #####################################
    '###############################################################################################
    Private Sub check_structure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles check_structure.Click
        all_nodes = False
        ' The check box state chooses bold or regular; all_nodes is set False beforehand, as in
        ' the single-node status handlers.
        If check_structure.Checked Then
            set_selected_node_status("bold")
        Else
            set_selected_node_status("regular")
        End If
    End Sub

    Private Sub btn_code_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_code_search.Click
        ' Searches the tree for the code typed in txt_code, using the colour and code entries kept
        ' in ht.
        search_code(TreeView1, txt_code.Text, ht)
    End Sub

    '###############################################################################################
    '############################################ EDIT MENU ########################################
    '############################################ DELETE ########################################
    Private Sub mnu_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_delete.Click
        do_delete()
    End Sub

    '############################################ CLOSE ########################################
    '###############################################################################################
    Private Sub mnu_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_close.Click
        Close()
    End Sub

    '###############################################################################################
    '############################################ IMPORT ###########################################
    '###############################################################################################
    Private Sub mnu_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_import.Click
        txb_import(TreeView1)
        treeModified = True
    End Sub

    '###############################################################################################
    '############################################ EXPORT ###########################################
    '###############################################################################################
    Private Sub mnu_export_xml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_export_xml.Click
        txb_export_xml(TreeView1)
    End Sub

    Private Sub mnu_export_rtf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_export_rtf.Click
        txb_export_rtf(TreeView1)
    End Sub

    '###############################################################################################
    '############################################ EDIT MENU ########################################
    '############################################ FULL COPY ########################################
    '###############################################################################################
    Private Sub mnu_full_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_full_copy.Click
        ' Copies the selected nodes with their subtrees.
        do_copy(full_copy:=True)
    End Sub

    '###############################################################################################
    '############################################ EDIT MENU ########################################
    '############################################ FULL CUT ########################################
    '###############################################################################################
    Private Sub mnu_full_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_full_cut.Click
        ' copy_ar keeps the original nodes that do_cut then takes out of the tree, and do_paste
        ' clones them later.
        do_copy(full_copy:=True)
        do_cut()
    End Sub

    '###############################################################################################
    '############################################ STATUS KNOTEN ####################################
    '###############################################################################################
    Private Sub mnu_InBearbeitung_Knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_InBearbeitung_Knoten.Click
        ' all_nodes is False in every Knoten handler and True in every Zweig handler, and it is
        ' set right before each call.
        all_nodes = False
        set_selected_node_status("0")
        treeModified = True
    End Sub

    Private Sub mnu_Freigegeben_Knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Freigegeben_Knoten.Click
        all_nodes = False
        set_selected_node_status("1")
        treeModified = True
    End Sub

    Private Sub mnu_bearbeitet_knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_bearbeitet_knoten.Click
        all_nodes = False
        set_selected_node_status("2")
        treeModified = True
    End Sub

    '###############################################################################################
    '############################################ STATUS ZWEIG #####################################
    '###############################################################################################
    Private Sub mnu_InBearbeitung_Zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_InBearbeitung_Zweig.Click
        all_nodes = True
        set_selected_node_status("0")
        treeModified = True
    End Sub

    Private Sub mnu_Freigegeben_Zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Freigegeben_Zweig.Click
        all_nodes = True
        set_selected_node_status("1")
        treeModified = True
    End Sub

    Private Sub mnu_Bearbeitet_Zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Bearbeitet_Zweig.Click
        all_nodes = True
        set_selected_node_status("2")
        treeModified = True
    End Sub

    '###############################################################################################
    '##################################### INHALT STRUKTUR ##########################################
    '###############################################################################################
    Private Sub mnu_inhalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_inhalt.Click
        ' This handler does not set all_nodes, so the value left by the last status handler
        ' remains.
        set_selected_node_status("regular")
        treeModified = True
    End Sub

    Private Sub mnu_struktur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_struktur.Click
        set_selected_node_status("bold")
        treeModified = True
    End Sub

    '##########################################################################################################
    '####################################INSERT ACTIONS########################################################
    '##########################################################################################################

    Private Sub mnu_new_node_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_new_node.Click
        ' treeModified is set again even though do_new_node already sets it.
        do_new_node()
        treeModified = True
    End Sub

    '##########################################################################################################
    '########################################## EDIT ACTIONS ################################################
    '##########################################################################################################

    '#############################################################################
    '########################### COPY ZWEIG ################################
    '#############################################################################

    Private Sub mnu_copy_zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_copy_zweig.Click
        do_copy(full_copy:=True)
    End Sub

    '#############################################################################
    '########################### CUT ZWEIG #################################
    '#############################################################################

    Private Sub mnu_cut_zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_cut_zweig.Click
        do_copy(full_copy:=True)
        do_cut()
    End Sub

    '#############################################################################
    '########################### DELETE ####################################
    '#############################################################################

    Private Sub cm_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_delete.Click
        do_delete()
    End Sub

    '###############################################################################################
    '############################################ CM STATUS KNOTEN #################################
    '###############################################################################################
    Private Sub cm_InBearbeitung_Knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_InBearbeitung_Knoten.Click
        all_nodes = False
        set_selected_node_status("0")
        treeModified = True
    End Sub

    Private Sub cm_Freigegeben_knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_Freigegeben_knoten.Click
        all_nodes = False
        set_selected_node_status("1")
        treeModified = True
    End Sub

    '#############################################################################
    '#################################### STATUS ZWEIG ############################
    '#############################################################################

    Private Sub cm_InBearbeitung_Zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_InBearbeitung_Zweig.Click
        all_nodes = True
        set_selected_node_status("0")
        treeModified = True
    End Sub

    Private Sub cm_Freigegeben_Zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_Freigegeben_Zweig.Click
        all_nodes = True
        set_selected_node_status("1")
        treeModified = True
    End Sub

    Private Sub cm_bearbeitet_knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_bearbeitet_knoten.Click
        all_nodes = False
        set_selected_node_status("2")
        treeModified = True
    End Sub

    Private Sub cm_bearbeitet_zweig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_bearbeitet_zweig.Click
        all_nodes = True
        set_selected_node_status("2")
        treeModified = True
    End Sub

    '#############################################################################
    '################################## INHALT STRUKTUR ###########################
    '#############################################################################

    Private Sub cm_inhalt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_inhalt.Click
        set_selected_node_status("regular")
        treeModified = True
    End Sub

    Private Sub cm_struktur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_struktur.Click
        set_selected_node_status("bold")
        treeModified = True
    End Sub

    Private Sub tcm_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcm_copy.Click
        ' The tcm handlers act on the text in node_text, not on tree nodes.
        Clipboard.SetDataObject(node_text.SelectedText)
    End Sub

    Private Sub tcm_cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcm_cut.Click
        Clipboard.SetDataObject(node_text.SelectedText)
        ' The selected text is put on the clipboard, then removed from the box.
        node_text.SelectedText = ""
        treeModified = True
    End Sub

    Private Sub tcm_paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcm_paste.Click
        Dim obj As IDataObject
        obj = Clipboard.GetDataObject
        ' Only text data is pasted. It replaces the current selection, or it is appended at the
        ' end of the box, not at the caret, when nothing is selected.
        If obj.GetDataPresent(DataFormats.Text) Then
            If node_text.SelectedText <> "" Then
                node_text.SelectedText = obj.GetData(DataFormats.Text)
            Else
                node_text.Text = node_text.Text & obj.GetData(DataFormats.Text)
            End If
        End If
        treeModified = True
    End Sub

    Private Sub tcm_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcm_delete.Click
        node_text.Clear()
        treeModified = True
    End Sub

    Private Sub tcm_select_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcm_select_all.Click
        ' Focusing the box first makes the selection visible.
        node_text.Select()
        node_text.SelectAll()
        treeModified = True
    End Sub

    '###########################################################################
    '############################ EXTRAS - SPELLCHECK WHOLE TREE ###############
    '###########################################################################
    Private Sub mnu_spell_check_whole_tree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_spell_check_whole_tree.Click
        spellcheck = True
        ' spellcheck_whole_tree can end early when spellcheck turns False; the closing message
        ' depends on the flag it leaves.
        spellcheck_whole_tree()
        If spellcheck = True Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True
    End Sub

    Private Sub spellcheck_whole_tree()
        If TreeView1.Nodes.Count = 0 Then Exit Sub
        Try
            Dim mo_Spell As New clsSpellMe
            ' The walk starts at the first root only, and spellcheck_zweig descends through its
            ' subtree, so other roots are not checked.
            Dim sn As TreeNode = TreeView1.Nodes(0)
            Call spellcheck_zweig(sn, mo_Spell)
            ' spellcheck_zweig selected each node it visited, so node_text now shows the last node
            ' checked.
            node_text.Text = TreeView1.SelectedNode.Text
            mo_Spell.abbrechen()
            mo_Spell = Nothing
        Catch ex As Exception
            ' Any exception during the walk is reported with its stack trace, and the tree keeps
            ' the corrections made up to that point.
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Rechtschreibprüfung Gesamter Textbaustein")
        End Try
    End Sub

    ''' <summary>
    ''' Visits a node and then its children. Each node is expanded and selected while it is checked,
    ''' and the walk stops as soon as spellcheck becomes False.
    ''' </summary>
    Private Sub spellcheck_zweig(ByVal node As TreeNode, ByRef mo_Spell As clsSpellMe)
        If spellcheck = False Then Exit Sub
        node.Expand()
        TreeView1.SelectedNode = node
        Dim s As New StringBuilder
        If spellcheck = True Then
            s.Length = 0
            s.Append(Me.spell_check(node.Text, mo_Spell))
            ' An empty result leaves the node's text as it was.
            If s.Length > 0 Then
                node.Text = s.ToString
            End If
            For Each sn As TreeNode In node.Nodes
                Call spellcheck_zweig(sn, mo_Spell)
                ' This check after each child ends the loop at this level too, so cancelling
                ' inside a deep branch stops the whole walk.
                If Not spellcheck Then Exit For
            Next
            treeModified = True
        End If
    End Sub

    Private Function spell_check(ByVal testo As String, ByVal mo_Spell As clsSpellMe) As String
        ' Uses the clsSpellMe instance that spellcheck_whole_tree creates once and passes down.
        Return (mo_Spell.SpellMe(testo))
    End Function

    Private Sub mnu_spell_check_markierter_knoten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_spell_check_markierter_knoten.Click
        spellcheck = True
        spellcheck_markierter_knoten()
        ' After the check, node_text is refreshed from the selected node, if there is one.
        If Not TreeView1.SelectedNode Is Nothing Then node_text.Text = TreeView1.SelectedNode.Text
        If spellcheck = True Then
            MsgBox("Rechtschreibprüfung beendet", MsgBoxStyle.Information)
        End If
        treeModified = True
    End Sub
End Class
