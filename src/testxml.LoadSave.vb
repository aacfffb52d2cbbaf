' Edits a text block held as a tree: it loads blocks from the database or an XML file, saves them
' back, exports, prints, searches and replaces, and counts nodes. Tree content always passes
' through XML files under AppPath\TempXML. Loading reads the stored block into a file named by
' TXB.ID and builds the tree from it. Saving writes the tree to such a file and then inserts or
' updates the database row. A preorder list of node texts, taken at load and rebuilt after each
' successful save, is compared on closing to decide whether to ask about unsaved changes.
Imports ICSharpCode.SharpZipLib
Imports System.Collections
Imports System.IO
Imports System.XML
Imports System.Data.OleDb
Imports ADODB
Imports System.Windows.Forms

Partial Public Class testxml
    Inherits System.Windows.Forms.Form

#Region " Form Events"
    'Form load event
    Private Sub testxml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' intern_use decides whether the extras menu and the info panel holding the node-count
        ' labels are shown; count_nodes is only called under the same flag.
        If intern_use Then
            mnu_extras.Visible = True
            Panel_info.Visible = True
        Else
            mnu_extras.Visible = False
            Panel_info.Visible = False
        End If

        ttip.AutoPopDelay = 5000
        ttip.InitialDelay = 1000
        ttip.ReshowDelay = 500
        ttip.ShowAlways = True
        ht.Add("void", "void")
        Me.Width = 800
        Me.Height = 600
        Me.Text = "Textbaustein: " & TXB.name
        ' Takes the baseline snapshot of node texts that testxml_Closing compares against; an
        ' empty tree leaves the snapshot empty.
        If TreeView1.Nodes.Count > 0 Then fillCollection(TreeView1.Nodes(0), tvNodeCollection)
        Fill_Lst_Placeholder()

    End Sub
    ''' <summary>
    ''' Builds a preorder list of node texts, parent before children. For a root A with children B
    ''' and C, the list is A, B, C, using the 1-based positions of a VB Collection.
    ''' </summary>
    Sub fillCollection(ByVal myNodes As TreeNode, ByRef nodeCollection As Collection)
        If myNodes Is Nothing Then Return
        nodeCollection.Add(myNodes.Text)
        fillRecursive(myNodes, nodeCollection)
    End Sub
    ''' <summary>
    ''' Appends each child's text and then recurses into it, so a child's whole subtree comes before
    ''' its next sibling.
    ''' </summary>
    Sub fillRecursive(ByVal myNodes As TreeNode, ByRef nodeCollection As Collection)
        Dim myNode As TreeNode
        For Each myNode In myNodes.Nodes
            nodeCollection.Add(myNode.Text)
            fillRecursive(myNode, nodeCollection)
        Next
    End Sub

    'Form closing event
    Private Sub testxml_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim render As String
        Dim ri, count As Integer
        Dim tv2Nodecollection As New Collection
        If TreeView1.Nodes.Count > 0 Then
            fillCollection(TreeView1.Nodes(0), tv2Nodecollection)
            ' A different count means nodes were added or removed. With equal counts, texts are
            ' compared position by position, so renaming or reordering nodes is also caught: for
            ' the baseline A, B, C, the list A, X, C differs at position 2.
            If tv2Nodecollection.Count <> tvNodeCollection.Count Then
                treeModified = True
            Else
                count = tv2Nodecollection.Count
                For ri = 1 To count
                    If tv2Nodecollection(ri).ToString <> tvNodeCollection(ri).ToString Then
                        treeModified = True
                        Exit For
                    End If
                Next
            End If
        Else
            If tv2Nodecollection.Count <> tvNodeCollection.Count Then
                treeModified = True
            End If
        End If
        Try
            ' Carries text still pending in the node_text box into the selected node. With no
            ' selected node, the access throws and the empty Catch skips this step.
            If TreeView1.SelectedNode.Text <> node_text.Text Then
                TreeView1.SelectedNode.Text = node_text.Text
                treeModified = True
            End If
        Catch
        End Try
        If treeModified = True Then
            render = "Wollen Sie die vorgenommenen Änderungen speichern ?"
            Select Case MsgBox(render, MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    save_txb()
                    ' save_txb clears treeModified only when do_save reports success, so a save
                    ' that stored nothing keeps the form open.
                    If treeModified Then e.Cancel = True
                Case MsgBoxResult.Cancel
                    ' Cancel keeps the form open; Yes saves before closing, and a save that
                    ' stored nothing keeps it open too.
                    e.Cancel = True
                    Exit Sub
                Case MsgBoxResult.No
                    Exit Sub
            End Select
        End If

    End Sub
#End Region

#Region " Import - Export - Load - Save"
    Private Sub TXBLoad_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXBLoad.Click

        load_txb(TreeView1, ht)
        undo_init()

    End Sub
    ''' <summary>
    ''' Returns True after a file was chosen and loaded into the tree. With no file name, it falls
    ''' through and returns the default False.
    ''' </summary>
    Private Function txb_import(ByVal Tree As TreeView) As Boolean
        OFD.Reset()
        If memoPath = "" Then memoPath = path
        OFD.InitialDirectory = AppPath & "\Textbausteine\"
        OFD.DefaultExt = "xml"
        OFD.Filter = "XML Datei | *.xml"
        OFD.Title = "Textbaustein importieren"
        OFD.ShowDialog()
        If OFD.FileName <> "" Then
            Tree.Tag = OFD.FileName
            Me.Cursor = Cursors.WaitCursor
            TreeView1.Cursor = Cursors.WaitCursor
            ' Redrawing is suspended while XML_To_Tree fills the tree, and DoEvents lets the wait
            ' cursor paint first; EndUpdate below must pair with this call.
            TreeView1.BeginUpdate()

            Application.DoEvents()

            XML_To_Tree(Tree, OFD.FileName, ht)

            Me.Cursor = Cursors.Default
            TreeView1.Cursor = Cursors.Arrow
            TreeView1.EndUpdate()

            Application.DoEvents()
            Dim info As New FileInfo(OFD.FileName)

            ' Remembers the folder of the imported file in memoPath.
            memoPath = info.Directory.FullName
            undo_init()

            Return True
        End If


    End Function
    ''' <summary>
    ''' Returns True when a block was picked and loaded, and False when none was picked or an
    ''' exception was shown.
    ''' </summary>
    Private Function load_txb(ByVal tree As TreeView, ByRef hash As Hashtable) As Boolean

        Dim my_TXB_ID As Integer

        Try
            my_TXB_ID = TXB.ID
            ' TXB.ID is zeroed before the selection dialog, so a positive ID afterwards is taken
            ' as a choice. The previous ID is put back on both paths.
            TXB.ID = 0
            Dim auswahl As New frm_select
            auswahl.table = "T_TXB"
            auswahl.Icon = txb_icon
            auswahl.show_select_button = False
            auswahl.ShowDialog()

            If TXB.ID > 0 Then
                hash.Clear()
                Me.Cursor = Cursors.WaitCursor
                TreeView1.Cursor = Cursors.WaitCursor
                ' BeginUpdate here is paired with the EndUpdate calls in do_load_textbaustein, on
                ' both its success and its error path.
                TreeView1.BeginUpdate()
                Application.DoEvents()
                do_load_textbaustein(tree, hash)
                TXB.ID = my_TXB_ID

                Return True
            Else
                TXB.ID = my_TXB_ID
                Return False
            End If

        Catch e As Exception
            MsgBox(TXB.ID & vbCr & my_TXB_ID & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Textbaustein laden")
        End Try


    End Function
    ''' <summary>
    ''' read_txb_from_DB writes the block with ID TXB.ID to a temp file, and XML_To_Tree rebuilds
    ''' the tree from that same file. The undo history is reset afterwards, so earlier edits cannot
    ''' be undone into the new block.
    ''' </summary>
    Sub do_load_textbaustein(ByVal tree As TreeView, ByRef hash As Hashtable)

        Dim my_FILE_txb As String
        Try

            my_FILE_txb = AppPath & "\TempXML\" & TXB.ID.ToString
            read_txb_from_DB(my_FILE_txb, TXB.ID)
            XML_To_Tree(tree, My_FILE_txb, hash)
            Me.Text = "Textbaustein: " & TXB.name
            Me.Cursor = Cursors.Default
            TreeView1.Cursor = Cursors.Arrow
            TreeView1.EndUpdate()
            Application.DoEvents()
            undo_init()
            If intern_use Then count_nodes()
        Catch e As Exception
            ' Restores the cursor and ends the update begun in load_txb, so the tree draws again
            ' even after a failed load.
            Me.Cursor = Cursors.Default
            TreeView1.Cursor = Cursors.Arrow
            TreeView1.EndUpdate()
            MsgBox(my_FILE_txb & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: DB Textbaustein laden")
        End Try
    End Sub


    'Save click event
    Private Sub TXBSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXBSave.Click
        save_txb()

    End Sub
    Private Sub save_txb()

        ' Writes the editor text of the selected node into the store before saving, so the last
        ' edit is included.
        If Not TreeView1.SelectedNode Is Nothing Then save_code_to_hashtable(TreeView1.SelectedNode, txt_code.Text, ht)
        If do_save() Then treeModified = False
    End Sub

    ''' <summary>
    ''' Returns True when the block was stored, or when the tree is empty and there is nothing to
    ''' store.
    ''' </summary>
    Private Function do_save() As Boolean

        Dim res As String
        Dim file_txb, where As String

        Try
            ' A block without a name first gets the properties dialog. If that dialog leaves
            ' TXB.created False, the save stops and do_save returns False.
            If TXB.name = "" Then
                show_properties()

                If TXB.created = False Then
                    Exit Function
                End If
            End If

            If TreeView1.Nodes.Count > 0 Then

                ' Carries pending label text into the selected node before the tree is written.
                node_text_update()

                Dim rootNode As TreeNode = TreeView1.Nodes(0)


                ' The temp file name is the block ID, so a block not yet stored writes to a file
                ' named 0.
                file_txb = AppPath & "\TempXML\" & TXB.ID.ToString
                Tree_To_XML(rootNode, file_txb, ht)

                If TXB.ID = 0 Then

                    ' Single quotes in the name are doubled so the name stays inside the SQL
                    ' string literal; only rows with status_id 1 are matched.
                    where = "select id from t_txb where status_id = 1 and name = '" & Replace(TXB.name, "'", "''") & "'"
                    res = one_shot_query(where, False)
                    If res <> "" Then
                        If MsgBox("Es ist bereits ein Textbaustein mit diesem Namen vorhanden, wollen Sie diesen überschreiben?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ' On overwrite, the ID of the existing row is adopted and the tree is
                            ' written again under that ID's file name before the update. A
                            ' non-numeric result inserts a new row instead. Declining the
                            ' overwrite leaves do_save False.
                            If IsNumeric(res) Then
                                TXB.ID = CInt(res)


                                file_txb = AppPath & "\TempXML\" & TXB.ID.ToString

                                Tree_To_XML(rootNode, file_txb, ht)
                                do_save = update_txb_to_DB(file_txb)
                            Else
                                do_save = Write_TXB_To_DB(file_txb)
                            End If
                        End If

                    Else
                        do_save = Write_TXB_To_DB(file_txb)

                    End If
                Else
                    do_save = update_txb_to_DB(file_txb)
                End If
                ' The snapshot is rebuilt after saving so that closing does not ask again for
                ' already saved changes. When nothing was stored (overwrite declined, or a write
                ' failed), the snapshot and the flags stay, so closing still asks.
                If Not do_save Then Exit Function
                tvNodeCollection = New Collection
                fillCollection(TreeView1.Nodes(0), tvNodeCollection)
                modified = False
            Else
                MsgBox("Der Textbaustein ist leer und kann daher nicht gespeichert werden.", MsgBoxStyle.Information)
                ' An empty tree counts as success so that closing is not blocked, even though
                ' nothing was written.
                do_save = True
            End If

        Catch e As Exception
            MsgBox(file_txb & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: DB Textbaustein speichern")
        End Try

    End Function
#End Region

#Region " Print TXB"
    Private Sub TXBPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXBPrint.Click
        print_txt()
    End Sub
    ''' <summary>
    ''' Collects the window title and an indented outline of all nodes in PrintTextBox, then prints
    ''' that text.
    ''' </summary>
    Private Sub print_txt()
        PrintTextBox.Clear()
        PrintTextBox.AppendText(Me.Text & vbCrLf & vbCrLf & vbCrLf)
        CallRecursive(TreeView1)

        Dim x As New MyPrintPreview(PrintTextBox.Text)
        x.Print()
    End Sub
    Private Sub CallRecursive(ByVal aTreeView As TreeView)
        Dim n As TreeNode
        Dim node_level As Integer = 1
        ' PreviousPrefix holds the longest prefix printed so far and is reset before each print
        ' run.
        PreviousPrefix = "->"
        For Each n In aTreeView.Nodes
            PrintRecursive(n, node_level)
        Next



    End Sub
    ''' <summary>
    ''' Level sets the indent: level 1 prints "-&gt;", and level 3 prints "-&gt;-&gt;-&gt;".
    ''' </summary>
    Private Sub PrintRecursive(ByVal n As TreeNode, ByVal Level As Integer)
        Dim x As TreeNode
        Dim i As Integer
        Dim Prefix As String = ""
        For i = 1 To Level
            Prefix = Prefix & "->"
        Next

        If Prefix.Length > PreviousPrefix.Length Then
            PreviousPrefix = Prefix
        End If

        PrintTextBox.AppendText(Prefix & "  " & n.Text & " " & vbCrLf)
        For Each x In n.Nodes
            PrintRecursive(x, Level + 1)
        Next
        ' PreviousPrefix only grows, so after any deeper level has been printed, each shallower
        ' node is followed by a blank line once its subtree is done. For a root at level 1 with a
        ' leaf child at level 2, the child raises PreviousPrefix to length 4, and the root (length
        ' 2) then adds a blank line.
        If Prefix.Length < PreviousPrefix.Length Then
            PrintTextBox.AppendText(" " & vbCrLf)
        End If

    End Sub
#End Region

#Region " Export XML"
    Private Sub txb_export_xml(ByVal TV As TreeView)
        Dim FIname, text As String
        Try
            If TV.Nodes.Count > 0 Then
                If memoPath = "" Then memoPath = path
                FIname = TXB.name
                text = TreeView1.SelectedNode.Text


                ' Characters not allowed in Windows file names are replaced by "-" in both the
                ' block name and the selected node's text, which together form the suggested file
                ' name.
                FIname = FIname.Replace(":", "-")
                FIname = FIname.Replace("/", "-")
                FIname = FIname.Replace("\", "-")
                FIname = FIname.Replace("*", "-")
                FIname = FIname.Replace("?", "-")
                FIname = FIname.Replace("""", "-")
                FIname = FIname.Replace("<", "-")
                FIname = FIname.Replace(">", "-")
                FIname = FIname.Replace("|", "-")
                text = text.Replace(":", "-")
                text = text.Replace("/", "-")
                text = text.Replace("\", "-")
                text = text.Replace("*", "-")
                text = text.Replace("?", "-")
                text = text.Replace("""", "-")
                text = text.Replace("<", "-")
                text = text.Replace(">", "-")
                text = text.Replace("|", "-")

                SFD.FileName = FIname & "_" & text

                ' Limits the suggested name to its first 100 characters.
                SFD.FileName = Mid(SFD.FileName, 1, 100)

                SFD.InitialDirectory = AppPath & "\Textbausteine\"
                SFD.DefaultExt = "xml"
                SFD.Filter = "XML Datei | *.xml"
                Dim saveResult As System.Windows.Forms.DialogResult = SFD.ShowDialog()

                ' Always exports the whole tree from the first root node, whichever node is
                ' selected.
                If saveResult = System.Windows.Forms.DialogResult.OK AndAlso SFD.FileName <> "" Then
                    Application.DoEvents()
                    Dim rootNode As TreeNode = TV.Nodes(0)
                    Tree_To_XML(rootNode, SFD.FileName, ht)
                    modified = False
                    Dim info As New FileInfo(SFD.FileName)

                    memoPath = info.Directory.FullName
                End If

            Else
                MsgBox("Es wurde kein Textbaustein zum Exportieren ausgewählt.", MsgBoxStyle.Information)
            End If


        Catch e As Exception
            MsgBox(SFD.FileName.ToString & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Textbaustein zu Datei exportieren")
        End Try
    End Sub
#End Region

#Region " Properties"
    Private Sub show_properties()


        ' created is cleared and neue set before the dialog. If created is still False afterwards,
        ' neue is cleared again; do_save reads created to decide whether to go on.
        TXB.created = False
        TXB.neue = True
        Dim eigenschaften As New txb_choice
        eigenschaften.ShowDialog()
        If TXB.created = False Then TXB.neue = False

    End Sub

#End Region

#Region "Export Textbaustein"
    ''' <summary>
    ''' Stores the subtree under root as a database block with the name in TXB.name. It asks for
    ''' overwrite or a new name until the name is free, an overwrite is confirmed, or the user
    ''' cancels.
    ''' </summary>
    Private Sub export_textbaustein(ByVal root As TreeNode)

        Dim wh, file_node, res As String
        Dim ovr As Boolean
        ' saveAs ends True only when an existing block is overwritten.
        saveAs = False
        Try

            save_code_to_hashtable(TreeView1.SelectedNode, txt_code.Text, ht)

' Jump target for retrying with a new name. Each pass queries again, so a new name that also
' exists asks again.
Add:
            wh = "select id from t_txb where status_id = 1 and name = '" & Replace(TXB.name, "'", "''") & "'"
            res = one_shot_query(wh, False)

            If res <> "" Then
                ' Sets TXB.ID to the existing row's ID before asking, so an overwrite updates that
                ' row.
                TXB.ID = CInt(res)

                Select Case MsgBox("Es ist bereits ein Textbaustein mit diesem Namen vorhanden, wollen Sie diesen überschreiben?", MsgBoxStyle.YesNoCancel)
                    Case MsgBoxResult.Yes
                        ovr = True
                        saveAs = True

                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.No


                        Dim res2 As String
                        res2 = callMyInputBox("Bitte geben Sie einen Namen für den Textbaustein an.", "Textbaustein exportieren", TXB.name)
                        If res2 = "" Then
                            Exit Sub
                        Else
                            TXB.name = res2
                            ' An empty or blank name from the input box cancels the export.
                            GoTo Add
                        End If


                End Select
            End If

            ' The subtree is written to a fixed temp file named partial, and each export replaces
            ' it.
            file_node = AppPath & "\TempXML\partial"

            Tree_To_XML(root, file_node, ht)

            If ovr = True Then
                update_txb_to_DB(file_node)
            Else
                Write_TXB_To_DB(file_node)
            End If
        Catch e As Exception
            MsgBox(wh & vbCr & file_node & vbCr & e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Textbaustein exportieren")
        End Try
    End Sub

#End Region

#Region " MyInputBox"
    ''' <summary>
    ''' MyInputBoxRetstring is cleared before the dialog and read after it, so a dialog that leaves
    ''' it unset returns an empty string. The result is trimmed, so an input of only spaces also
    ''' counts as empty.
    ''' </summary>
    Public Function callMyInputBox(ByVal msg As String, ByVal title As String, ByVal name As String) As String
        MyInputBoxRetstring = ""

        Dim x As New MyInputBox
        With x
            .lblMessage.Text = msg
            .Text = title
            .txtInput.Text = name
            .ShowDialog()
            .Dispose()
        End With

        Return Trim(MyInputBoxRetstring)

    End Function
#End Region

#Region "Raise Node Event Handlers"
    Private Sub searchTool_search_click(ByVal action As String) Handles searchTool.search_click


        ' An undo snapshot is taken before the action and a redo snapshot after it, so each search
        ' action can be undone as one step.
        create_undo()

        ' A changed search text resets the match counter conta, so the search starts over.
        If testo <> searchTool.CB_text Then conta = 0


        Select Case action

            Case "REPLACE"
                ' ch_match selects case-sensitive comparison, and ch_whole requires the whole node
                ' text to equal the search text. In the case-insensitive partial branch,
                ' CompareMethod.Text lets a search for "foo" turn "Foo bar" into "X bar" when the
                ' replacement is "X".
                If searchTool.ch_match Then

                    If searchTool.ch_whole Then
                        If TreeView1.SelectedNode.Text = searchTool.CB_text Then
                            TreeView1.SelectedNode.Text = searchTool.replace_text
                        End If
                    Else
                        If InStr(TreeView1.SelectedNode.Text, searchTool.CB_text) Then
                            TreeView1.SelectedNode.Text = Replace(TreeView1.SelectedNode.Text, searchTool.CB_text, searchTool.replace_text)
                        End If
                    End If

                Else
                    If searchTool.ch_whole Then
                        If UCase(TreeView1.SelectedNode.Text) = UCase(searchTool.CB_text) Then
                            TreeView1.SelectedNode.Text = searchTool.replace_text
                        End If
                    Else
                        If InStr(UCase(TreeView1.SelectedNode.Text), UCase(searchTool.CB_text)) Then
                            TreeView1.SelectedNode.Text = Replace(TreeView1.SelectedNode.Text, searchTool.CB_text, searchTool.replace_text, 1, -1, CompareMethod.Text)
                        End If
                    End If
                End If
                node_text.Text = TreeView1.SelectedNode.Text
                ' conta is lowered after a single replace and clamped at 0.
                conta -= 1
                If conta < 0 Then conta = 0
            Case "CANCEL"

                If Not TreeView1.SelectedNode Is Nothing Then
                    node_text.Text = TreeView1.SelectedNode.Text
                End If
            Case "FIND", "REPLACE_ALL"
                ' testo remembers the search text, so the next call can tell whether it changed.
                testo = searchTool.CB_text
                search_and_replace(action)
        End Select
        TreeView1.Focus()
        create_redo()
    End Sub
#End Region


#Region "Expand / collapse all"
    Private Sub Tool_collapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_collapse.Click
        TreeView1.BeginUpdate()
        TreeView1.CollapseAll()
        TreeView1.EndUpdate()

        ' After collapsing, the selection is reset.
        reset_selection()
    End Sub
    Private Sub Tool_Expand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_Expand.Click
        TreeView1.BeginUpdate()
        TreeView1.ExpandAll()
        TreeView1.EndUpdate()

    End Sub
#End Region

#Region "Node - Label Editing"
    ''' <summary>
    ''' Scans each top-level node with scan_node for the given action, using the shared counters
    ''' quit, found and conta.
    ''' </summary>
    Private Sub search_and_replace(ByVal action As String)
        quit = False
        found = 0

        Dim n As TreeNode
        For Each n In TreeView1.Nodes
            scan_node(n, action)
        Next

        ' When the pass was not stopped by quit and counted as many matches as conta, both
        ' counters are zeroed and the scan runs again, so the search wraps to the top.
        If quit = False And found > 0 And found = conta Then
            conta = 0
            found = 0
            search_and_replace(action)
        End If


    End Sub

    ''' <summary>
    ''' Applies the node_text box to the selected node. Line breaks are removed because a node label
    ''' is a single line, and an empty box is refilled with the node's current text instead of
    ''' clearing the label.
    ''' </summary>
    Private Sub node_text_update()
        If TreeView1.Nodes.Count = 0 Or TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        node_text.Text = Replace(node_text.Text, vbLf, "")
        node_text.Text = Replace(node_text.Text, vbCr, "")

        If node_text.Text <> "" Then
            If TreeView1.SelectedNode.Text <> node_text.Text Then
                TreeView1.SelectedNode.Text = node_text.Text
                modified = True
                Dim child, parent As TreeNode


                ' A renamed node that has a parent is removed and added again, which puts it last
                ' among its siblings, and it is selected again. A root node keeps its place.
                parent = TreeView1.SelectedNode.Parent
                If parent IsNot Nothing Then
                    child = TreeView1.SelectedNode
                    TreeView1.SelectedNode.Remove()
                    parent.Nodes.Add(child)
                    TreeView1.SelectedNode = child
                End If

            End If

        Else
            node_text.Text = TreeView1.SelectedNode.Text
        End If

    End Sub


#End Region

#Region "Count nodes"
    ''' <summary>
    ''' Counts all nodes, treating bold nodes as structure nodes and the rest as content nodes, and
    ''' shows the totals in the info labels. A bold root with two plain children gives total 3,
    ''' structure 1 and content 2.
    ''' </summary>
    Public Function count_nodes()

        If TreeView1.Nodes.Count = 0 Then Exit Function
        Dim n As TreeNode

        tot_nodes = 1
        content_nodes = 0
        structure_nodes = 0
        n = TreeView1.Nodes(0)
        If n.NodeFont.Bold Then : structure_nodes = structure_nodes + 1
        Else : content_nodes = content_nodes + 1 : End If

        recursive(n)


        lbl_total_nodes.Text = tot_nodes
        lbl_structure_nodes.Text = structure_nodes
        lbl_content_nodes.Text = content_nodes

    End Function

    ''' <summary>
    ''' Adds each descendant of node to tot_nodes and to either structure_nodes or content_nodes,
    ''' depth first.
    ''' </summary>
    Private Function recursive(ByVal node As TreeNode)
        Dim oneNode As TreeNode
        Dim matches As Boolean = searchTool.ch_match
        Dim whole_only As Boolean = searchTool.ch_whole

        For Each oneNode In node.Nodes

            tot_nodes = tot_nodes + 1
            If oneNode.NodeFont.Bold Then : structure_nodes = structure_nodes + 1
            Else : content_nodes = content_nodes + 1 : End If
            recursive(oneNode)
        Next
    End Function

#End Region

#Region "Range"
    ''' <summary>
    ''' Marks both end nodes, then walks NextVisibleNode forward from sn and marks each node until
    ''' en is reached. en must therefore be a visible node below sn, because the walk only moves
    ''' forward.
    ''' </summary>
    Private Sub select_range(ByVal sn As TreeNode, ByVal en As TreeNode)
        Dim visible As TreeNode

        Try
            select_node(sn)
            select_node(en)

            While True
                visible = sn.NextVisibleNode
                If visible Is en Then Exit While
                select_node(visible)
                sn = visible
            End While
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Knoten range markierung")
        End Try
    End Sub

#End Region

End Class
