''' <summary>The text module editor testxml, opened as FrmMain opens it, with its database records in T_TXB.</summary>
Public Class TextModuleTests
    Inherits FormTest

    ''' <summary>
    ''' Each test gets a fresh database from TestDb.Create. The shared WSS state is reset: a new
    ''' TXB_info, an empty copy_ar and BEN.ID 1. The editor reads this state through WSS rather than
    ''' taking it as arguments, so without the reset an ID or flag from one test would carry into
    ''' the next.
    ''' </summary>
    Public Sub New()
        TestDb.Create()
        WSS.TXB = New TXB_info
        WSS.copy_ar.Clear()
        WSS.BEN.ID = 1
    End Sub

    ''' <summary>FrmMain "Neu": the properties dialog txb_choice first, then the editor.</summary>
    Private Function NewModule(ByVal name As String) As testxml
        WSS.TXB.ID = 0
        WSS.TXB.name = ""
        WSS.TXB.neue = True
        ' The driver answers the modal txb_choice as soon as it opens: it enters the name, sets
        ' the fixed description "Befunde" (which the first test later reads back from
        ' T_TXB.DESCRIPTION) and presses OK. ShowDialog returns only after that.
        Using New DialogDriver(Sub(f As Form)
                                   Dim c As txb_choice = f
                                   c.txt_name.Text = name
                                   c.txt_description.Text = "Befunde"
                                   c.btn_ok.PerformClick()
                               End Sub)
            Dim txb_c As New txb_choice
            txb_c.ShowDialog()
        End Using
        Assert.True(WSS.TXB.created)
        ' The editor is created only after the dialog has filled WSS.TXB, in the same order as
        ' FrmMain.
        Return Open(New testxml)
    End Function

    ''' <summary>FrmMain "Bearbeiten": the record's info, then do_load_textbaustein.</summary>
    Private Function EditModule(ByVal id As Integer) As testxml
        WSS.TXB.neue = False
        WSS.TXB.ID = id
        Dim ed As New testxml
        ' The return value is ignored. The call matters for the record state it sets before
        ' do_load_textbaustein fills TreeView1 and ed.ht, matching the FrmMain order.
        db_functions.get_Textbaustein_info(WSS.TXB.ID)
        ed.do_load_textbaustein(ed.TreeView1, ed.ht)
        Return Open(ed)
    End Function

    Private Shared Sub SelectNode(ByVal ed As testxml, ByVal n As TreeNode)
        ' Setting SelectedNode directly raises the tree's selection handling without mouse input.
        ' Later tests rely on this to make txt_code and check_structure follow the node.
        ed.TreeView1.SelectedNode = n
    End Sub

    ''' <summary>A mouse click on the node as Mono's TreeView takes it, key held; menu is chosen before the release.</summary>
    Private Shared Sub ClickNode(ByVal ed As testxml, ByVal n As TreeNode, ByVal key As Keys, Optional ByVal button As MouseButtons = MouseButtons.Left, Optional ByVal menu As MenuItem = Nothing)
        ' The point sits 2 pixels inside the node's bounds so a hit test lands on that node, with
        ' one click and no wheel delta.
        Dim e As New MouseEventArgs(button, 1, n.Bounds.X + 2, n.Bounds.Y + 2, 0)
        ed.TreeView1.Focus()
        ' The sequence is: focus, key down on the form so the modifier counts as held, mouse down
        ' on the tree, the optional menu choice while the button is still down, mouse up, then key
        ' up. Passing Keys.ControlKey adds the node to the selection instead of replacing it.
        Raise(ed, "OnKeyDown", New KeyEventArgs(key))
        Raise(ed.TreeView1, "OnMouseDown", e)
        If menu IsNot Nothing Then menu.PerformClick()
        Raise(ed.TreeView1, "OnMouseUp", e)
        Raise(ed, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>"Neuer Knoten" below the selected node, named by typing and Enter.</summary>
    Private Shared Function AddNode(ByVal ed As testxml, ByVal text As String) As TreeNode
        ' The new node comes back selected, so consecutive AddNode calls nest each node under the
        ' previous one. BuildTree relies on this: Befund, then Herz under Befund, then Rhythmus
        ' under Herz.
        ed.mnu_new_item.PerformClick()
        ed.node_text.Text = text
        ' The Enter handler is raised directly, with node_text as sender, to commit the typed
        ' text.
        Raise(ed, "node_text_KeyDown", ed.node_text, New KeyEventArgs(Keys.Enter))
        Return ed.TreeView1.SelectedNode
    End Function

    ''' <summary>Befund > (Herz > Rhythmus), Lunge; Herz is a structure node, codes and statuses set.</summary>
    Private Shared Sub BuildTree(ByVal ed As testxml)
        Dim root As TreeNode = AddNode(ed, "Befund")
        Dim herz As TreeNode = AddNode(ed, "Herz")
        AddNode(ed, "Rhythmus regelmäßig")
        ' Reselecting the root makes Lunge a sibling of Herz instead of a child of Rhythmus.
        SelectNode(ed, root)
        Dim lunge As TreeNode = AddNode(ed, "Lunge frei")
        SelectNode(ed, herz)
        ' Marking Herz with mnu_struktur is what later loads back as a bold node and a checked
        ' check_structure.
        ed.mnu_struktur.PerformClick()
        ' Status trace: Bearbeitet_Zweig gives Herz and its branch status 2. The click on Lunge,
        ' then the Ctrl-click on Rhythmus, selects both, and Freigegeben_Knoten sets both to 1.
        ' Root keeps 0, which is exactly what the first test asserts.
        ed.mnu_Bearbeitet_Zweig.PerformClick()
        ClickNode(ed, lunge, Keys.None)
        ClickNode(ed, herz.Nodes(0), Keys.ControlKey)
        ed.mnu_Freigegeben_Knoten.PerformClick()
        ' These codes go straight into ed.ht through db_functions, not through txt_code. The
        ' root's code BF is set separately by the tests that need it.
        db_functions.save_code_to_hashtable(herz, "HZ", ed.ht)
        db_functions.save_code_to_hashtable(lunge, "LU", ed.ht)
    End Sub

    Private Shared Function Code(ByVal ed As testxml, ByVal n As TreeNode) As String
        ' Reads a node's code by casting its ed.ht entry to s_attrib and taking codice.
        Return CType(ed.ht(n), db_functions.s_attrib).codice
    End Function

    Private Shared Sub AssertStatus(ByVal status As Integer, ByVal n As TreeNode)
        ' The tree shows status only as ForeColor. The expected colour comes from the
        ' WSS.node_status entry for that status, and both sides are compared as strings.
        Assert.Equal(Color.FromArgb(WSS.node_status(status)).ToString, n.ForeColor.ToString)
    End Sub

    Private Shared Sub Save(ByVal ed As testxml, ByVal ParamArray answers() As Action(Of Form))
        ' Answers are given to dialogs in the order they appear. The count check means a call with
        ' no answers fails if any message box shows during the save.
        Using d As New DialogDriver(answers)
            ed.TXBSave.PerformClick()
            Assert.Equal(answers.Length, d.Titles.Count)
        End Using
    End Sub

    Private Shared Sub CloseEditor(ByVal ed As testxml)
        ' Other tests show Close asking about unsaved changes. This helper is used only where
        ' nothing should be pending, so any dialog fails the test.
        Using d As New DialogDriver()
            ed.Close()
            Assert.Empty(d.Titles)
        End Using
    End Sub

    <Fact>
    Public Sub NewModuleWithNestedNodesIsSavedAndLoadedBack()
        Dim ed As testxml = NewModule("Befund Thorax")
        BuildTree(ed)
        SelectNode(ed, ed.TreeView1.Nodes(0))
        ed.txt_code.Text = "BF"
        Sql("insert into T_ZUORDNUNG values (0)")
        Save(ed)
        Dim id As Integer = WSS.TXB.ID
        Assert.True(id > 0)
        ' A newly created record is stored with STATUS_ID 1.
        Assert.Equal(id, CInt(Sql("select ID from T_TXB where NAME = 'Befund Thorax' and STATUS_ID = 1")))
        Assert.Equal("Befunde", Sql("select DESCRIPTION from T_TXB where ID = @p0", id))
        Assert.Equal(id.ToString, CStr(Sql("select ID from T_ZUORDNUNG")))
        ' The stored tree text in BIN must end with ">".
        Assert.EndsWith(">", CStr(Sql("select BIN from T_TXB where ID = @p0", id)), StringComparison.Ordinal)
        CloseEditor(ed)

        ' Reopens through the "Bearbeiten" path, so everything checked below comes from the
        ' database.
        Dim ed2 As testxml = EditModule(id)
        Assert.Equal("Textbaustein: Befund Thorax", ed2.Text)
        Dim root As TreeNode = ed2.TreeView1.Nodes(0)
        Assert.Equal(1, ed2.TreeView1.Nodes.Count)
        Assert.Equal("Befund", root.Text)
        Assert.Equal({"Herz", "Lunge frei"}, (From n As TreeNode In root.Nodes Select n.Text).ToArray)
        Dim herz As TreeNode = root.Nodes(0), lunge As TreeNode = root.Nodes(1)
        Assert.Equal("Rhythmus regelmäßig", herz.Nodes(0).Text)
        Assert.True(herz.NodeFont.Bold)
        Assert.False(lunge.NodeFont.Bold)
        Assert.False(root.NodeFont.Bold)
        AssertStatus(0, root)
        AssertStatus(2, herz)
        AssertStatus(1, herz.Nodes(0))
        AssertStatus(1, lunge)
        Assert.Equal("BF", Code(ed2, root))
        Assert.Equal("HZ", Code(ed2, herz))
        Assert.Equal("LU", Code(ed2, lunge))
        ' TXBLoad reloads the module with no dialog answers queued.
        Using New DialogDriver()
            ed2.TXBLoad.PerformClick()
        End Using
        SelectNode(ed2, herz)
        Assert.Equal("HZ", ed2.txt_code.Text)
        Assert.True(ed2.check_structure.Checked)

        ' The lowercase "lu" still finds the node coded LU, so code search ignores case.
        ed2.txt_code.Text = "lu"
        ed2.btn_code_search.PerformClick()
        Assert.Same(lunge, ed2.TreeView1.SelectedNode)
        CloseEditor(ed2)
    End Sub

    <Fact>
    Public Sub SpeichernUnterMakesASecondRecord()
        Dim ed As testxml = NewModule("Original")
        BuildTree(ed)
        Save(ed)
        Dim first As Integer = WSS.TXB.ID
        SelectNode(ed, ed.TreeView1.Nodes(0))
        ' This node exists only after the first save, so it must appear in the copy's BIN and not
        ' in the original's.
        AddNode(ed, "Nur in der Kopie")
        Using d As New DialogDriver(Sub(f As Form)
                                        Dim s As TxbSaveAs = f
                                        ' The save-as dialog opens prefilled with the current
                                        ' module name.
                                        Assert.Equal("Original", s.txt_name.Text)
                                        s.txt_name.Text = "Kopie"
                                        s.btn_ok.PerformClick()
                                    End Sub)
            ed.TXBSaveAs.PerformClick()
            Assert.Equal(1, d.Titles.Count)
        End Using
        ' After Speichern unter, WSS.TXB and the window title follow the new record, while the
        ' original row keeps its ID.
        Assert.NotEqual(first, WSS.TXB.ID)
        Assert.Equal("Kopie", WSS.TXB.name)
        Assert.Equal("Textbaustein: Kopie", ed.Text)
        ' count(*) comes back as Long, hence 2L.
        Assert.Equal(2L, Sql("select count(*) from T_TXB"))
        Assert.Equal(WSS.TXB.ID, CInt(Sql("select ID from T_TXB where NAME = 'Kopie'")))
        Assert.Equal(first, CInt(Sql("select ID from T_TXB where NAME = 'Original'")))
        Assert.Contains("Nur in der Kopie", CStr(Sql("select BIN from T_TXB where NAME = 'Kopie'")))
        Assert.DoesNotContain("Nur in der Kopie", CStr(Sql("select BIN from T_TXB where NAME = 'Original'")))
        CloseEditor(ed)
    End Sub

    <Fact>
    Public Sub SavingUnderAnExistingNameAsksToOverwrite()
        Dim ed As testxml = NewModule("Doppelt")
        BuildTree(ed)
        Save(ed)
        Dim first As Integer = WSS.TXB.ID
        CloseEditor(ed)

        ' A second new module with an existing name triggers the overwrite question.
        Dim ed2 As testxml = NewModule("Doppelt")
        AddNode(ed2, "Zweite Fassung")
        ' Answering No writes nothing: the ID stays 0 and the first record's BIN is unchanged.
        Save(ed2, DialogDriver.Answer(DialogResult.No))
        Assert.Equal(0, WSS.TXB.ID)
        Assert.Equal(1L, Sql("select count(*) from T_TXB"))
        Assert.DoesNotContain("Zweite Fassung", CStr(Sql("select BIN from T_TXB where ID = @p0", first)))
        ' The changes are still unsaved, so Close asks. Cancel keeps the editor open for the next
        ' step.
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Cancel))
            ed2.Close()
            Assert.Equal(1, d.Titles.Count)
        End Using

        ' Answering Yes overwrites the existing row: the ID becomes the first record's and there
        ' is still only one row.
        Save(ed2, DialogDriver.Answer(DialogResult.Yes))
        Assert.Equal(first, WSS.TXB.ID)
        Assert.Equal(1L, Sql("select count(*) from T_TXB"))
        Assert.Contains("Zweite Fassung", CStr(Sql("select BIN from T_TXB where ID = @p0", first)))
        Assert.EndsWith(">", CStr(Sql("select BIN from T_TXB where ID = @p0", first)), StringComparison.Ordinal)
        CloseEditor(ed2)
    End Sub

    <Fact>
    Public Sub UndoAndRedoFromMenuAndContextMenu()
        Dim ed As testxml = NewModule("Undo")
        AddNode(ed, "Befund")
        ' OnPopup of Cmenu refreshes the Enabled state of both the main-menu and the context-menu
        ' items. After the first node, undo is off in both; after the second, it is on.
        Raise(ed.Cmenu, "OnPopup", EventArgs.Empty)
        Assert.False(ed.mnu_undo.Enabled Or ed.c_mnu_undo.Enabled)
        AddNode(ed, "Herz")
        Raise(ed.Cmenu, "OnPopup", EventArgs.Empty)
        Assert.True(ed.mnu_undo.Enabled And ed.c_mnu_undo.Enabled)
        Assert.False(ed.mnu_redo.Enabled Or ed.c_mnu_redo.Enabled)

        ' A right click on the root chooses the context-menu undo during the press, which removes
        ' Herz.
        ClickNode(ed, ed.TreeView1.Nodes(0), Keys.None, MouseButtons.Right, ed.c_mnu_undo)
        Assert.Equal(0, ed.TreeView1.Nodes(0).Nodes.Count)
        Raise(ed.Cmenu, "OnPopup", EventArgs.Empty)
        Assert.False(ed.mnu_undo.Enabled Or ed.c_mnu_undo.Enabled)
        Assert.True(ed.mnu_redo.Enabled And ed.c_mnu_redo.Enabled)

        ed.mnu_redo.PerformClick()
        Assert.Equal(1, ed.TreeView1.Nodes(0).Nodes.Count)
        Assert.True(ed.mnu_undo.Enabled)
        Assert.False(ed.mnu_redo.Enabled)
        ed.mnu_undo.PerformClick()
        Assert.Equal(0, ed.TreeView1.Nodes(0).Nodes.Count)

        SelectNode(ed, ed.TreeView1.Nodes(0))
        ed.node_text.Text = "Geändert"
        ' The rename is a new edit after an undo. The test expects redo to change nothing here and
        ' undo to revert the rename, leaving "Befund".
        Raise(ed, "node_text_KeyDown", ed.node_text, New KeyEventArgs(Keys.Enter))
        ed.mnu_redo.PerformClick()
        ed.mnu_undo.PerformClick()
        Assert.Equal("Befund", ed.TreeView1.Nodes(0).Text)
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UndoKeepsTheNodeCodes()
        Dim ed As testxml = NewModule("Codes")
        BuildTree(ed)
        ' The root code is added after BuildTree, so the root, Herz and Lunge all have codes
        ' before the rename, the add and the undo.
        db_functions.save_code_to_hashtable(ed.TreeView1.Nodes(0), "BF", ed.ht)
        SelectNode(ed, ed.TreeView1.Nodes(0).Nodes(1))
        ed.node_text.Text = "Lunge o.B."
        Raise(ed, "node_text_KeyDown", ed.node_text, New KeyEventArgs(Keys.Enter))
        SelectNode(ed, ed.TreeView1.Nodes(0))
        AddNode(ed, "Milz")
        ed.mnu_undo.PerformClick()
        ' The root is fetched from the tree again after undo rather than reused from before. The
        ' codes are then checked through txt_code on reselection.
        Dim root As TreeNode = ed.TreeView1.Nodes(0)
        SelectNode(ed, root)
        Assert.Equal("BF", ed.txt_code.Text)
        SelectNode(ed, root.Nodes(0))
        Assert.Equal("HZ", ed.txt_code.Text)
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SearchAndReplace()
        Dim ed As testxml = NewModule("Suchen")
        Dim root As TreeNode = AddNode(ed, "Befund")
        Dim herz As TreeNode = AddNode(ed, "Herz unauffällig")
        SelectNode(ed, root)
        Dim lunge As TreeNode = AddNode(ed, "Lunge unauffällig")
        SelectNode(ed, root)
        AddNode(ed, "Abdomen weich")

        ed.menSearch.PerformClick()
        Assert.True(ed.panSearch.Visible)
        Assert.False(ed.panEdit.Visible)
        ' The upper-case search text with an umlaut matches "unauffällig", so find ignores case.
        ' Each press moves to the next match: Herz, then Lunge.
        ed.searchTool.CB_text = "UNAUFFÄLLIG"
        ed.searchTool.btn_find.PerformClick()
        Assert.Same(herz, ed.TreeView1.SelectedNode)
        ed.searchTool.btn_find.PerformClick()
        Assert.Same(lunge, ed.TreeView1.SelectedNode)

        ed.searchTool.CB_text = "Unauffällig"
        ed.searchTool.replace_text = "o.B."
        ' Replace changes only the current match, Lunge. Herz keeps its text until replace all.
        ed.searchTool.btn_replace.PerformClick()
        Save(ed)
        Assert.Equal("Lunge o.B.", lunge.Text)
        ' The node object stays at the same position, so replace edits the text in place.
        Assert.Same(lunge, root.Nodes(1))
        Assert.Equal("Herz unauffällig", herz.Text)
        ed.searchTool.btn_replace_all.PerformClick()
        Assert.Equal("Herz o.B.", herz.Text)
        ' Abdomen has no match, so replace all leaves it alone.
        Assert.Equal("Abdomen weich", root.Nodes(2).Text)

        ' With ch_whole set, "herz o.b." still matches "Herz o.B.": whole-text matching also
        ' ignores case.
        ed.searchTool.ch_whole = True
        ed.searchTool.CB_text = "herz o.b."
        ed.searchTool.btn_find.PerformClick()
        Assert.Same(herz, ed.TreeView1.SelectedNode)

        ' menSearch toggles the panels back, so panEdit shows again.
        ed.menSearch.PerformClick()
        Assert.True(ed.panEdit.Visible)
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ExportedToAFileAndImportedBack()
        Dim ed As testxml = NewModule("Datei")
        BuildTree(ed)
        Dim file As String = IO.Path.Combine(WSS.AppPath, "txb.xml")
        ' ChooseFile answers the save dialog with a path under WSS.AppPath.
        Using d As New DialogDriver(DialogDriver.ChooseFile(file))
            ed.mnu_ExportToFile.PerformClick()
            Assert.Equal(1, d.Titles.Count)
        End Using
        Assert.True(IO.File.Exists(file))

        Dim lunge As TreeNode = FindNode(ed.TreeView1.Nodes, "Lunge frei")
        SelectNode(ed, lunge)
        ' Importing with Lunge selected puts the file's tree under Lunge. Bold, statuses and codes
        ' come back from the file, and codes are re-keyed in ed.ht to the new nodes.
        Using d As New DialogDriver(DialogDriver.ChooseFile(file))
            ed.mnu_ImportFromFile.PerformClick()
            Assert.Equal(1, d.Titles.Count)
        End Using
        Dim copy As TreeNode = lunge.Nodes(0)
        Assert.Equal("Befund", copy.Text)
        Dim herz As TreeNode = copy.Nodes(0)
        Assert.Equal("Herz", herz.Text)
        Assert.Equal("Rhythmus regelmäßig", herz.Nodes(0).Text)
        Assert.True(herz.NodeFont.Bold)
        AssertStatus(2, herz)
        AssertStatus(1, copy.Nodes(1))
        Assert.Equal("HZ", Code(ed, herz))
        Assert.Equal("LU", Code(ed, copy.Nodes(1)))

        ' One undo removes the whole import.
        ed.mnu_undo.PerformClick()
        Assert.Equal(0, FindNode(ed.TreeView1.Nodes, "Lunge frei").Nodes.Count)
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BranchExportedToTheDatabaseAsANewModule()
        Dim ed As testxml = NewModule("Thorax")
        BuildTree(ed)
        Save(ed)
        Dim id As Integer = WSS.TXB.ID
        SelectNode(ed, FindNode(ed.TreeView1.Nodes, "Herz"))
        ' Exporting the Herz branch creates a record named module name, underscore, node text,
        ' here "Thorax_Herz". WSS.TXB keeps the open module's ID and name.
        ed.mnu_ExportToDatabase.PerformClick()
        Assert.Equal(id, WSS.TXB.ID)
        Assert.Equal("Thorax", WSS.TXB.name)
        Dim branch As Integer = CInt(Sql("select ID from T_TXB where NAME = 'Thorax_Herz'"))
        Assert.NotEqual(id, branch)
        CloseEditor(ed)

        Dim ed2 As testxml = EditModule(branch)
        ' The exported record's single root is Herz, carrying its child, code and status.
        Assert.Equal(1, ed2.TreeView1.Nodes.Count)
        Dim herz As TreeNode = ed2.TreeView1.Nodes(0)
        Assert.Equal("Herz", herz.Text)
        Assert.Equal("Rhythmus regelmäßig", herz.Nodes(0).Text)
        Assert.Equal("HZ", Code(ed2, herz))
        AssertStatus(2, herz)
        CloseEditor(ed2)
    End Sub

    <Fact>
    Public Sub RtfExportNumbersEachNodeByItsPath()
        Dim ed As testxml = NewModule("Liste")
        Dim root As TreeNode = AddNode(ed, "Befund")
        ' Eleven children, Punkt 0 to Punkt 10. The RTF numbers each node by its zero-based path,
        ' so the last child of root 0 is "0.10".
        For i As Integer = 0 To 10
            SelectNode(ed, root)
            AddNode(ed, "Punkt " & i)
        Next
        Dim file As String = IO.Path.Combine(WSS.AppPath, "liste.rtf")
        Using New DialogDriver(DialogDriver.ChooseFile(file))
            ed.mnu_export_rtf.PerformClick()
        End Using
        Assert.Contains("0.10 Punkt 10", IO.File.ReadAllText(file))
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SpellCheckOfMarkedNodesWithNoNodeSelected()
        Dim ed As testxml = NewModule("Leer")
        ' With no node selected, each spell-check item shows exactly one message, answered OK.
        For Each item As MenuItem In {ed.mnu_spell_check_markierter_knoten, ed.mnu_spell_check_markierter_zweig}
            Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
                item.PerformClick()
                Assert.Equal(1, d.Titles.Count)
            End Using
        Next
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SeparatorCharactersAreDroppedWhenAModuleIsRead()
        Dim ed As testxml = NewModule("Zeichen")
        ' Chr(253) and Chr(254) in node text are removed when the module is read back: "Be",
        ' Chr(253), "fund", Chr(254) loads as "Befund".
        AddNode(ed, "Be" & Chr(253) & "fund" & Chr(254))
        Save(ed)
        CloseEditor(ed)
        Dim ed2 As testxml = EditModule(WSS.TXB.ID)
        Assert.Equal("Befund", ed2.TreeView1.Nodes(0).Text)
        CloseEditor(ed2)
    End Sub

    <Fact>
    Public Sub PendingAssignmentsGoToTheUpdatedModule()
        Dim ed As testxml = NewModule("Erster")
        AddNode(ed, "Befund")
        Save(ed)
        Dim first As Integer = WSS.TXB.ID
        ' A second row with ID first+1 exists when the second save runs. The pending 0 assignment
        ' must still get the updated module's ID (first), not the other row's.
        Sql("insert into T_TXB (ID, NAME, STATUS_ID) values (@p0, 'Zweiter', 1)", first + 1)
        Sql("insert into T_ZUORDNUNG values (0)")
        Save(ed)
        Assert.Equal(first, CInt(Sql("select ID from T_ZUORDNUNG")))
        CloseEditor(ed)
    End Sub

    <Fact>
    Public Sub AFailedSaveOnClosingKeepsTheEditorOpen()
        Dim ed As testxml = NewModule("Verschwunden")
        AddNode(ed, "Befund")
        Save(ed)
        ' Deleting all rows leaves the update with no target record.
        Sql("delete from T_TXB")
        AddNode(ed, "Herz")
        ' On close, Yes chooses to save. The save fails and its message is answered OK, and the
        ' editor must stay visible.
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes), DialogDriver.Answer(DialogResult.OK))
            ed.Close()
            Assert.Equal(2, d.Titles.Count)
        End Using
        Assert.True(ed.Visible)
        Using New DialogDriver(DialogDriver.Answer(DialogResult.No))
            ed.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AModuleFileThatCannotBeOpenedIsReported()
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            ' A path to a file that does not exist produces exactly one message, with this title.
            db_file.update_txb_to_DB(IO.Path.Combine(WSS.AppPath, "fehlt"))
            Assert.Equal({"Fehler: Datenbank textbaustein speichern"}, d.Titles)
        End Using
    End Sub

End Class
