Partial Public Class testxml
    Inherits System.Windows.Forms.Form

    ' Imports a module from the database below node (Nothing = the selected node).
    Private Sub insert_textbaustein(ByVal node As TreeNode)
        Dim my_TXB_ID As Integer = TXB.ID
        Dim file_txb As String
        Try
            TXB.ID = 0
            Dim auswahl As New frm_select
            auswahl.table = "T_TXB"
            auswahl.Icon = txb_icon
            auswahl.show_select_button = False
            auswahl.ShowDialog()
            If TXB.ID > 0 Then
                file_txb = AppPath & "\TempXML\" & TXB.ID.ToString
                If read_txb_from_DB(file_txb, TXB.ID) Then
                    Dim tv As New TreeView
                    tv.Font = TreeView1.Font
                    XML_To_Tree(tv, file_txb, ht)
                    If Not node Is Nothing Then TreeView1.SelectedNode = node
                    paste_textbaustein(tv)
                End If
            End If
        Catch e As Exception
            MsgBox(file_txb & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Textbaustein importieren")
        End Try
        TXB.ID = my_TXB_ID
    End Sub

    ' Moves the nodes of tv below the selected node (the root of an empty tree); ht keeps their entries.
    Private Sub paste_textbaustein(ByVal tv As TreeView)
        Dim target As TreeNode = TreeView1.SelectedNode
        If target Is Nothing AndAlso TreeView1.Nodes.Count > 0 Then target = TreeView1.Nodes(0)
        ' The tree before the insert is the undo point (txb_import has just reset the history).
        modified = True
        create_undo()
        TreeView1.BeginUpdate()
        While tv.Nodes.Count > 0
            Dim n As TreeNode = tv.Nodes(0)
            n.Remove()
            If target Is Nothing Then
                TreeView1.Nodes.Add(n)
            Else
                target.Nodes.Add(n)
                target.Expand()
            End If
        End While
        TreeView1.EndUpdate()
        create_redo()
        treeModified = True
    End Sub

    ' Spell correction of a copy of the tree in a thread; node_corrected puts the copy in.
    Private Sub correct_treeview(ByVal node As TreeNode)
        myRSP = New RSP
        spell = New spell_check
        myRSP.c = spell
        myRSP.node = CType(node.Clone, TreeNode)
        AddHandler myRSP.complete, AddressOf rsp_complete
        mythread = New Threading.Thread(AddressOf myRSP.correct_treenode)
        mythread.Start()
    End Sub

    Private Sub rsp_complete(ByVal node As TreeNode)
        Me.Invoke(New Action(Of TreeNode)(AddressOf node_corrected), node)
        treeModified = True
    End Sub

    Private Sub Cmenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmenu.Popup
        c_mnu_undo.Enabled = mnu_undo.Enabled
        c_mnu_redo.Enabled = mnu_redo.Enabled
        Dim selected As Boolean = sel_ar.Count > 0
        cm_cut.Enabled = selected
        mnu_cut_zweig.Enabled = selected
        cm_copy.Enabled = selected
        mnu_copy_zweig.Enabled = selected
        cm_delete.Enabled = selected
        cm_paste.Enabled = copy_ar.Count > 0
    End Sub

    ' Speichern unter: saves the module as a new record under the name given in TxbSaveAs.
    Private Sub TXBSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXBSaveAs.Click
        Dim old_id As Integer = TXB.ID
        Dim old_name As String = TXB.name
        Dim dlg As New TxbSaveAs
        dlg.txt_name.Text = TXB.name
        dlg.ShowDialog()
        If saveAs = "" Then Exit Sub
        TXB.name = saveAs
        TXB.ID = 0
        save_txb()
        ' Nothing was written (an existing name not overwritten): the module stays as it was.
        If TXB.ID = 0 Then
            TXB.ID = old_id
            TXB.name = old_name
            treeModified = True
        End If
        Me.Text = "Textbaustein: " & TXB.name
    End Sub

    ' A line break that Enter left in the box is taken out and the text committed to the node.
    Private Sub node_text_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles node_text.KeyUp
        If InStr(node_text.Text, vbCr) > 0 Or InStr(node_text.Text, vbLf) > 0 Then node_text_update()
    End Sub

End Class
