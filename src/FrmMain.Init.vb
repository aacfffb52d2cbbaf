' Sets up the main form: the one-time layout, login and user switching, per-user menu rights,
' rebuilding the tree and filling the grid. main_init runs once to lay out the controls, load
' client, settings and printer data, and select the "Berichte" node. do_login shows the Login
' dialog. When WSS.BEN.ID is above zero afterwards, init_benutzer loads that user and rebuilds the
' tree, and main_visibility switches the working controls on. All of this shares state through the
' WSS globals: BEN holds the user, and WSC and WSF receive the user ID and have their current IDs
' reset whenever the tree is rebuilt.
Imports System.io
Imports word = Microsoft.Office.Interop.Word

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub do_login()

        Try
            ' Settings are saved while WSS.BEN still holds the outgoing user's ID, before the
            ' dialog can replace it.
            If WSS.BEN.ID > 0 Then save_settings()

            Dim frm As New Login()
            frm.ShowDialog()

            ' If the ID is zero or less after the dialog, menus and controls are left exactly as
            ' they were.
            If WSS.BEN.ID > 0 Then
                init_benutzer()
                main_visibility()
            End If

        Catch ex As Exception
            MsgBox(WSS.BEN.ID & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler: Login")
        End Try
    End Sub

    Private Sub init_benutzer()
        ' This must run first, because the menu rights, the title and the IDs copied below all
        ' read the WSS.BEN record it fills.
        db_functions.Get_Benutzer_Info(WSS.BEN.ID, WSS.BEN)

        set_benutzer_menu()

        set_form_title()

        WSS.WSC.benutzer_id = WSS.BEN.ID
        WSS.WSF.author_id = WSS.BEN.ID

        init_treeview()
        load_settings()
    End Sub

    Private Sub set_benutzer_menu()

        ' Only Art 3 unlocks the settings and database menus. The BV flag controls user management
        ' on its own, so a non-Art-3 user can still manage users.
        If WSS.BEN.Art = 3 Then
            mnu_berichte_einstellungen.Enabled = True
            mnu_datei_datenbank.Enabled = True

        Else
            mnu_berichte_einstellungen.Enabled = False
            mnu_datei_datenbank.Enabled = False
        End If

        If WSS.BEN.BV = True Then
            mnu_benutzer_verwaltung.Enabled = True
        Else
            mnu_benutzer_verwaltung.Enabled = False
        End If

        StatusBar1.Text = "Benutzer: " & WSS.BEN.kurzname & " (" & WSS.BEN.name & ")"
    End Sub

    Private Sub main_init()

        Try
            HelpProvider1.HelpNamespace = WSS.AppPath & "\hilfe\starkehilfe.hlp"
            HelpProvider1.SetShowHelp(Me, True)

            WSS.pat_icon = patient_icon.Icon
            WSS.doc_icon = doctor_icon.Icon
            WSS.txb_icon = textbaustein_icon.Icon

            create_rowstyle()

            CreateMySplitControls()

            init_mandant()
            tb1_Mandant.Text = "Alle"

            load_settings()

            Dim j As Integer
            Dim h As Integer
            Dim x As TreeNode
            j = 280
            h = 400

            ' Index 0 always exists here because CreateMySplitControls has just added a
            ' placeholder node.
            x = TreeView1.Nodes(0)
            TreeView1.SelectedNode = x
            ' globale main app Einstellung setzen
            pan_formular.Dock = DockStyle.Fill
            pan_berichte.Dock = DockStyle.Fill

            set_form_title()

            WSS.WSC.benutzer_id = WSS.BEN.ID
            WSS.WSF.author_id = WSS.BEN.ID

            load_printer_settings(WSS.stampante)
            ' Showing the preview tab and then switching back leaves the first tab active once the
            ' preview page has been displayed.
            TabControl1.SelectedIndex = 1
            TabControl1.SelectedIndex = 0

            ' The match is on the exact node text. If no top-level node reads "Berichte", the
            ' selection stays on node 0.
            For Each x In TreeView1.Nodes()
                If x.Text = "Berichte" Then
                    TreeView1.SelectedNode = x
                    Exit For
                End If
            Next


            Load_Watermark_Image()

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fehler: Haupt menu init")

        End Try
    End Sub

    Private Sub main_visibility()

        mnu_datei_drucker.Enabled = True
        menu_ansicht.Enabled = True
        menu_bericht.Enabled = True
        menu_formular.Enabled = True

        Me.tb1_btn_delete.Enabled = True
        Me.tb1_btn_edit.Enabled = True
        Me.tb1_btn_new.Enabled = True
        Me.tb1_btn_vorschau.Enabled = True
        Me.tb1_btn_print.Enabled = True

        tb1.Enabled = True

        datagrid.Visible = True
        TreeView1.Visible = True

        mnu_db_sync.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the tree but keeps the user's place. It walks up from the current selection to its
    ''' root node and remembers the root's FullPath. After the rebuild it reselects and expands the
    ''' top-level node with that path. For example, a selection under "Patienten" ends with
    ''' "Patienten" selected and expanded.
    ''' </summary>
    Public Sub init_treeview()
        Try
            Dim lastSelected_item As String
            Dim tn As TreeNode
            If TreeView1.SelectedNode IsNot Nothing Then
                tn = TreeView1.SelectedNode
                Do Until tn.Parent Is Nothing
                    tn = tn.Parent
                Loop
                lastSelected_item = tn.FullPath
            End If


            WSS.New_Connection(False)
            ' Lets pending window messages run before the tree is cleared and redrawn.
            Application.DoEvents()


            ' BeginUpdate and EndUpdate bracket the rebuild, so the tree repaints once instead of
            ' once per node.
            Me.TreeView1.BeginUpdate()
            datagrid.ClearStructure()

            build_default_treeview()
            fill_tree_structure(TreeView1)
            Me.TreeView1.EndUpdate()

            ' Form, report and related IDs are cleared because the rebuilt tree has no selected
            ' item they could still refer to.
            WSS.WSF.f_id = 0
            WSS.WSC.CR_ID = 0
            WSS.WSC.BID = 0

            ' If nothing was selected, lastSelected_item stays Nothing, which VB compares equal to
            ' "", so no node is reselected.
            If lastSelected_item <> "" Then
                For Each tn In TreeView1.Nodes
                    If tn.FullPath = lastSelected_item Then
                        TreeView1.SelectedNode = tn
                        TreeView1.SelectedNode.Expand()
                        Exit For
                    End If
                Next
            End If


        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Preview Formular")
        End Try
    End Sub

#Region "design"

    Private Sub CreateMySplitControls()
        Me.TreeView1.Dock = DockStyle.Left
        splitter1.Dock = DockStyle.Left
        splitter2.Dock = DockStyle.Left
        splitter1.MinExtra = 100
        splitter2.MinExtra = 100
        splitter1.MinSize = 75
        splitter2.MinSize = 75
        Me.datagrid.Dock = DockStyle.Fill
        Me.datagrid.RootTable.ColumnSets.Add()
        ' This placeholder node gives main_init a node at index 0 to select before the real tree
        ' is built.
        Me.TreeView1.Nodes.Add("TreeView Node")

        Me.TabControl1.Dock = DockStyle.Fill
        Me.TabControl1.TabPages(0).Controls.Add(pan_berichte)
        Me.TabControl1.TabPages(0).Controls.Add(pan_formular)
        pan_preview.Dock = DockStyle.Fill
        Me.TabControl1.TabPages(1).Controls.Add(pan_preview)

        Me.lbl_msg.Dock = DockStyle.Top

        ' The order sets the layout: WinForms docks from the last control in the collection to the
        ' first, so tb1, pan_infotext and the bars take their edges first. TreeView1 then splitter1 take
        ' the left side, and datagrid, listed first, fills what remains.
        ' Mono keeps controls added again in place (.NET sends them to the back), so they are taken out first.
        Me.Controls.Clear() : Me.Controls.Add(Me.TabControl1)
        Me.Controls.AddRange(New Control() {Me.datagrid, Me.lbl_msg, splitter1, Me.TreeView1, splitter2, Me.ButtonBar1, Me.StatusBar1, Me.pan_infotext, Me.tb1})


    End Sub

    ''' <summary>
    ''' Fills the grid and hides column 0. In the report and staff views, it also hides ID_status
    ''' whenever the SQL mentions it. On any exception it tries the same fill once more through
    ''' update_janusgrid_2nd_shot.
    ''' </summary>
    Private Sub update_janusgrid(ByVal dbconnection, ByVal sql, ByVal grid)
        Try
            lot.DBJanusGrid_Fill_Oledb(dbconnection, sql, grid, WSS.gridroot)
            datagrid.RootTable.Columns(0).Visible = False
            If Me.status = FrmMain.stat.bericht Or Me.status = FrmMain.stat.mitarbeiter Then
                ' LCase makes the test case-insensitive. InStr returns a 1-based position, or 0
                ' when the text is absent, so "SELECT ID_Status" matches.
                If InStr(LCase(sql), "id_status") <> 0 Then
                    datagrid.RootTable.Columns("ID_status").Visible = False
                End If

            End If
        Catch ex As Exception
            'grid muss man laden somit generien wir erstmall den grid aufbau
            update_janusgrid_2nd_shot(dbconnection, sql, grid)
        End Try
    End Sub

    Private Sub update_janusgrid_2nd_shot(ByVal dbconnection, ByVal sql, ByVal grid)
        Try
            lot.DBJanusGrid_Fill_Oledb(dbconnection, sql, grid, WSS.gridroot)
            datagrid.RootTable.Columns(0).Visible = False
            If Me.status = FrmMain.stat.bericht Or Me.status = FrmMain.stat.mitarbeiter Then
                If InStr(LCase(sql), "id_status") <> 0 Then
                    datagrid.RootTable.Columns("ID_status").Visible = False
                End If

            End If
        Catch ex As Exception
            ' Only the second attempt reports a failure, and it shows the SQL text with the error.
            MsgBox(sql & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

#Region "Treeviews"

    ''' <summary>
    ''' Creates the seven fixed top-level nodes in order and gives each one an entry of 0 in
    ''' treeLastIndex. The list is cleared first, so each rebuild starts with exactly one entry per
    ''' node name.
    ''' </summary>
    Private Sub build_default_treeview()
        TreeView1.Nodes.Clear()

        With Me.TreeView1
            .Nodes.Clear()

            Dim defaultnodes() As String = {"Empfänger", "Mitarbeiter", "Patienten", "Formulare", "Berichte", "Textbausteine", "Fachbereiche"}
            Dim i As Integer = 0
            treeLastIndex.Clear()
            Dim tn As String

            For Each tn In defaultnodes
                ' The counter starts at 0 but the call passes i + 1, so "Empfänger" gets image 1
                ' and "Fachbereiche" gets image 7.
                create_node(Me.TreeView1, tn.ToString, i + 1)
                treeLastIndex.Add(tn.ToString, 0)
                i = i + 1
            Next
        End With

    End Sub

    Private Sub create_node(ByRef TV As TreeView, ByVal text As String, ByVal image As Integer)
        Dim tn As New TreeNode
        tn.Text = text
        tn.ImageIndex = image
        ' Using the same index for the selected state keeps a node's icon unchanged when it is
        ' selected.
        tn.SelectedImageIndex = tn.ImageIndex
        TV.Nodes.Add(tn)
        image = image + 1
    End Sub


#End Region

End Class
