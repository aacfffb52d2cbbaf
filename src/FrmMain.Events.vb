' Runs the main window's startup sequence and routes its tree, grid, toolbar and menu events to
' the shared handlers. FrmMain_Load checks the installation, connects, checks the update lock,
' shows the splash, runs the schema update check and the license test, then logs the user in
' automatically or through a login dialog. Toolbar buttons, context-menu items and grid
' double-clicks all call do_buttonbar_action with an integer command index. That method dispatches
' on the shared `status` view value to the per-view handlers, then calls extra_refresh to reload
' the grid and reselect the affected row. Grid selection changes go through update_WS_info, which
' loads the selected record into shared state that later commands read.
Imports DotNetWidgets
Imports System.ComponentModel

Partial Public Class FrmMain : Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each failed startup step ends the process with Me.Dispose followed by End, so no later step
    ''' runs once a check fails. The order matters: the connection must exist before the lock and
    ''' update checks, and the license and login steps run only after main_init.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_ID As String
        Dim sSQL As String
        Try
            ' When the installation check fails, the program ends before any database connection
            ' is attempted.
            If Not CheckForNewInstallation() Then Me.Dispose() : End

            First_Connection()

            ' Quit is read right after First_Connection, so a flag raised while connecting ends
            ' the program before the lock check.
            If Quit Then Me.Dispose() : End         ' App Exit 


            Dim version_flag As Integer
            ' The program does not wait for another user's update to finish. It shows a warning
            ' and exits.
            If WSS.Is_Database_Updating Then
                Dim msg As String
                msg = "Die Datenbank wird von einem anderen Benutzer aktualisiert." & Chr(13)
                msg += "Schließen Sie Starke Berichte, und wiederholen Sie den" & Chr(13)
                msg += "Vorgang nach der Aktualisierung."
                MsgBox(msg, MsgBoxStyle.Exclamation)
                Me.Dispose()
                End
            End If

            ' In internal mode the minimum ID is forced to 1, demo mode is switched off and the
            ' layout-save toolbar button becomes visible. In every other case that button is
            ' hidden.
            If WSS.intern_use Then
                WSS.MinID = 1
                WSS.demo_version = False
                MsgBox("Achtung: Interne Priderex Version", MsgBoxStyle.Exclamation)
                tb1_layout_save.Visible = True
            Else
                tb1_layout_save.Visible = False
            End If


            ' The splash is modal, so the main window is shown only after it closes.
            Dim splash As New splash
            splash.ShowDialog()

            Me.Visible = True
            Me.Activate()
            ' The grid stays hidden during the update check and main_init and is shown again once
            ' initialisation succeeds.
            datagrid.Visible = False

            ' test Update 
            version_flag = cls_update.check_update()
            ' A result of zero or less always ends the program; -3 additionally offers to delete
            ' the converted database. A result of 1 or more continues with main_init, and only
            ' results above 1 report a finished update.
            If version_flag <= 0 Then

                If version_flag = -3 Then  ' Konvertierung vom User abgebrochen!

                    If MsgBox("Sie haben sich entschieden die Datenbank nach einer Datenübernahme nicht zu aktualisieren." & Chr(13) & Chr(10) & _
                    "Sie können diese Datenbank jetzt wieder löschen, " & Chr(13) & Chr(10) & _
                    "um beim nächsten Programmstart neu entscheiden zu können." & Chr(13) & Chr(10) & _
                    "Wenn sie die Datenbank löschen, gehen alle darin gespeicherten Daten verloren!" & Chr(13) & Chr(10) & _
                    "Die Daten in der Starke Berichte Version 3.x werden davon nicht berührt." & _
                    "Sie können Starke Berichte 3.x mit Ihren Daten weiter verwenden." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                    "Möchten Sie die übernommene Datenbank jetzt löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Datenbank konvertieren?") = MsgBoxResult.Yes Then

                        ' The connection is closed first so the database file is not held open
                        ' when it is deleted.
                        access_connection.Close()

                        Kill(AppPath & "\DB\DATABASE.MDB")
                    End If
                    ' The upgrade marker file is deleted whether or not the user chose to delete
                    ' the database.
                    Kill(AppPath & "\config\upgrade.txt")  ' ansonst fragt er ganz am Start 
                End If


                Me.Dispose()
                End
            Else
                main_init()
                If version_flag > 1 Then
                    MsgBox("Update erfolgreich beendet", MsgBoxStyle.Information)
                End If

            End If
            datagrid.Visible = True

            test_license()

            ' If a user row is flagged STAN_BEN, that user is logged in silently. An empty result
            ' falls back to the login dialog.
            sSQL = "select ID from T_BENUTZER where STAN_BEN = true"
            l_ID = one_shot_query(sSQL, False)
            If l_ID <> "" Then
                ' A non-numeric ID makes CType throw. The handler below then closes the
                ' application.
                BEN.ID = CType(l_ID, Integer)
                init_benutzer()
                main_visibility()
            Else
                do_login()
            End If

            ' The shared connection string is switched to the Access string only after login has
            ' completed.
            connstring = access_connstring

        Catch ex As Exception
            ' Any exception during startup is shown together with the last SQL text, and the
            ' application then closes.
            MsgBox(sSQL & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Critical, "Fehler: Haupt menu laden")
            Close_Application()
        End Try

    End Sub

    ''' <summary>
    ''' The tree selection decides which view the grid shows. Focus moves to the grid afterwards so
    ''' keyboard navigation works on the new list.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        handle_treeview()
        flag = True
        datagrid.Select()
    End Sub

    Private Sub ButtonBar1_ItemClick(ByVal sender As System.Object, ByVal e As Janus.Windows.ButtonBar.ItemEventArgs) Handles ButtonBar1.ItemClick
        ' Each button bar item stores a tree node's full path in its Tag, as set by
        ' add_buttonbar_button. Clicking the item expands that node.
        expand_node(TreeView1, CType(e.Item.Tag, String))
    End Sub

    Private Sub cnt_schnellzugriffleiste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cnt_schnellzugriffleiste.Click
        With TreeView1.SelectedNode
            ' Creates a quick-access button in the "main" group for the selected tree node, using
            ' the node's caption, path and icon index.
            add_buttonbar_button(.Text, "main", .FullPath, .ImageIndex)
        End With
    End Sub

    Private Sub btn_report_edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call_Report_Editor(False)
    End Sub

    ''' <summary>
    ''' Reads the "ID" cell of the first selected row and loads matching details into shared state
    ''' according to the current view. Report, staff, doctor and patient views load the cross record
    ''' first, then the form it references through WSC.f_id, with the status menu reset before and
    ''' set after. The subject-area view loads nothing, and the text-block view only stores the ID.
    ''' </summary>
    Private Sub update_WS_info()

        Dim l_id As String
        Try
            ' With no selection the shared state keeps whatever record was loaded last.
            If datagrid.SelectedItems.Count = 0 Then Exit Sub

            l_id = datagrid.SelectedItems(0).GetRow.Cells("ID").Text
            If l_id = "" Then Exit Sub

            Select Case status
                Case stat.formular
                    Get_Formular_info(CType(l_id.ToString, Integer))
                Case stat.bericht, stat.mitarbeiter, stat.doctor, stat.patient
                    reset_status_menu()
                    Get_Cross_info(CType(l_id.ToString, Integer))
                    Get_Formular_info(WSC.f_id)
                    set_status_menu()
                Case stat.fachbereich
                Case stat.textbaustein
                    TXB.ID = CType(l_id, Integer)
            End Select

        Catch ex As Exception
            MsgBox(l_id & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Grid click")
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a row whose first cell holds a non-empty value runs the edit command, index
    ''' 1. Empty grids and empty cells are ignored.
    ''' </summary>
    Private Sub datagrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid.DoubleClick

        Dim l_id As String

        Try
            If datagrid.RecordCount = 0 Then Exit Sub

            If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing Then
                Exit Sub
            End If
            l_id = datagrid.SelectedItems(0).GetRow.Cells(0).Text


            If l_id = "" Then Exit Sub

            do_buttonbar_action(1)

        Catch ex As Exception
            MsgBox(l_id & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler Grid doppelclick")
        End Try
    End Sub

    ''' <summary>
    ''' A right-click selects the node under the cursor, so a context menu acts on that node rather
    ''' than on the previous selection. A click on empty space leaves the selection unchanged.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim tn As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            System.Windows.Forms.Application.DoEvents()
            If Not tn Is Nothing Then
                TreeView1.SelectedNode = tn
            End If
        End If

    End Sub

    Private Sub datagrid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid.SelectionChanged
        ' Every selection change reloads the shared record state, so commands always act on the
        ' currently highlighted row.
        update_WS_info()
    End Sub

    Private Sub FrmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Settings are saved whenever the main window closes.
        save_settings()
    End Sub

    Private Sub mnu_grid_save_layout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        save_layout()
    End Sub

    Private Sub mnu_grid_load_layout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The layout is keyed by the current view's name, which is the same key save_layout
        ' writes.
        load_grid_layout(datagrid, get_status_name())
    End Sub

    Private Sub mnu_berichte_einstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_einstellungen.Click
        Dim frm As New frm_Einstellungen
        frm.ShowDialog()
    End Sub

    Private Sub cm_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_new.Click
        ' Context-menu items reuse the toolbar command indexes: 0 new, 1 edit, 2 delete, 3
        ' preview, 7 and 8 favorites.
        do_buttonbar_action(0)
    End Sub

    Private Sub cm_edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_edit.Click
        do_buttonbar_action(1)
    End Sub

    Private Sub cm_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_delete.Click
        do_buttonbar_action(2)
    End Sub

    Private Sub cm_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_preview.Click
        do_buttonbar_action(3)
    End Sub

    ''' <summary>
    ''' Maps the clicked item's lower-cased caption to status numbers 1 to 4. For example,
    ''' "Freigegeben" becomes "freigegeben", which gives 3. Captions that match none of the four
    ''' texts change nothing, so renaming a menu item breaks its mapping.
    ''' </summary>
    Private Sub mnu_status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_status_1.Click, mnu_status_2.Click, mnu_status_3.Click, mnu_status_4.Click, cm_status_1.Click, cm_status_2.Click, cm_status_3.Click, cm_status_4.Click
        Dim mnu As System.Windows.Forms.MenuItem
        Dim l_text As String

        mnu = CType(sender, System.Windows.Forms.MenuItem)

        l_text = LCase(mnu.Text)

        If l_text = "in bearbeitung" Then
            change_status(1)
        ElseIf l_text = "fertig zur korrektur" Then
            change_status(2)

        ElseIf l_text = "freigegeben" Then
            change_status(3)
        ElseIf l_text = "archiviert" Then
            change_status(4)
        End If


    End Sub

    ''' <summary>
    ''' A failed license verification closes the application. A licensed installation whose license
    ''' is not valid gets the license dialog, followed by a second demo check, and closes if
    ''' QuitLicense is set afterwards. The function returns True only when no dialog was needed.
    ''' </summary>
    Private Function test_license()
        If VerifyLicense() Then
            check_demo()
            If licensed And Not license_ok Then
                Dim frm As New Frm_Lizenzierung
                frm.ShowDialog()
                check_demo()
                If QuitLicense Then
                    Close_Application()
                End If
            Else
                Return True
            End If

        Else
            Close_Application()
        End If
    End Function

    ''' <summary>
    ''' Creates a new report from the context menu, carrying context from the selected row. The
    ''' selected ID is remembered in i so the same row can be reselected afterwards.
    ''' </summary>
    Private Sub cm_new_bericht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_new_bericht.Click
        Dim i As Integer = 0
        Dim rec_count As Integer
        Try
            If datagrid.RecordCount > 0 Then
                If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing = False Then
                    i = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
                End If
            Else
                ' An empty grid gives no context, so nothing happens.
                Exit Sub
            End If

            ' In the form view the context is the current form ID. In the doctor and patient views
            ' it is the selected row's ID.
            Select Case status  ' der Kontext aus der aktuellen Grid-Auswahl kann nur von diesen 3 Systemen gesetzt werden
                Case stat.formular
                    WSF.context_id = WSF.f_id
                Case stat.doctor
                    WSC.context_doctor_id = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
                Case stat.patient
                    WSC.context_patient_id = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
            End Select

            rec_count = datagrid.RecordCount

            Call_Report_Editor(True)

            ' The context IDs are cleared once the editor returns, so later new reports do not
            ' inherit them.
            WSC.context_patient_id = 0
            WSC.context_doctor_id = 0
            WSF.context_id = 0
            ' Index 1 stops extra_refresh from looking up MAX(ID), so the originally selected row
            ' i is found again.
            extra_refresh(1, i, rec_count)
            datagrid.Select()

        Catch ex As Exception
            MsgBox(WSF.f_id & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Neuer Bericht (Contextmenu) ")
        End Try
    End Sub

    Private Sub cm_als_vorlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_als_vorlage.Click
        bericht_als_vorlage()
    End Sub

    Private Sub mnu_lizenzierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_lizenzierung.Click
        do_lizenzierung()
    End Sub

    Private Sub mnu_db_sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_db_sync.Click
        ' The import runs only after the user confirms. Afterwards the client combo is rebuilt
        ' with "Alle" first, followed by the distinct client names, and the tree is refreshed.
        If MsgBox("Bitte machen Sie eine Datensicherung, bevor Sie einen Datenimport starten! Wählen Sie hierzu im Menü Datei den Punkt Datenbank und dann sichern." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Möchten Sie mit dem Import fortfahren?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Import") = MsgBoxResult.Yes Then
            Dim frm As New SP_Schnittstelle
            frm.ShowDialog()
            With tb1_Mandant
                .Items.Clear()
                .Items.Add("Alle")
                tb1_Mandant.Text = "Alle"
            End With

            init_mandant()
            refreshTree()
        End If
    End Sub

    ''' <summary>
    ''' After the license dialog closes, the demo state is checked again and the tree is rebuilt to
    ''' match the new license state.
    ''' </summary>
    Private Sub do_lizenzierung()
        Dim frm As New Frm_Lizenzierung
        frm.ShowDialog()
        check_demo()
        init_treeview()
    End Sub

    Private Sub mnu_db_backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_db_backup.Click
        Dim frm As backupstatus

        ' No backup is started while Test_Multiple_Users reports true.
        If Test_Multiple_Users() Then Return

        frm = New backupstatus
        frm.isBackup = True
        frm.ShowDialog()
        ' The cursor is reset after the dialog, and DoEvents lets the form repaint.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
    End Sub

    Private Sub mnu_db_restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_db_restore.Click
        Dim frm As backupstatus
        If Test_Multiple_Users() Then Return

        ' dbIsRestored is cleared before the dialog, and the dialog receives this form through
        ' mainForm. If the flag is true afterwards, the application closes.
        dbIsRestored = False
        frm = New backupstatus
        frm.isBackup = False
        frm.mainForm = Me
        frm.ShowDialog()

        If dbIsRestored Then Close_Application()
    End Sub

    Private Sub datagrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles datagrid.MouseUp
        ' Every mouse-up on the grid saves the layout, so column moves and resizes persist without
        ' an explicit save.
        save_layout()
    End Sub

    Private Sub cm_add_favorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_add_favorite.Click
        do_buttonbar_action(7)
    End Sub

    Private Sub cm_del_favorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cm_del_favorite.Click
        do_buttonbar_action(8)
    End Sub

    ''' <summary>
    ''' Both watermark images are loaded from resources embedded next to this form's type. If either
    ''' fails, a message is shown and the fields keep their previous values.
    ''' </summary>
    Private Sub Load_Watermark_Image()
        Try
            Img_Watermark = New Bitmap(Me.GetType(), "watermark.png")
            Img_Watermark_Unfertig = New Bitmap(Me.GetType(), "watermark_unfertig.png")
        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Watermark Bild laden")
        End Try


    End Sub

    ''' <summary>
    ''' Appends the sorted, de-duplicated, non-empty client names of active patients and doctors to
    ''' the client combo. It does not clear the list first, so callers must clear it and add "Alle"
    ''' before calling.
    ''' </summary>
    Private Sub init_mandant()
        Dim rdr As OleDb.OleDbDataReader
        Try
            rdr = sql_query("select distinct mandant from (select distinct mandant from T_PATIENTS where aktiv > 0 and mandant <> '' union all select distinct mandant from T_DOCTORS where aktiv > 0 and mandant <> '' ) as TempTable order by mandant", rdr)

            Do While rdr.Read
                tb1_Mandant.Items.Add(rdr.GetValue(0))
            Loop

            rdr.Close()
        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Mandanten füllen")
        End Try

    End Sub

    ''' <summary>
    ''' An empty path adds nothing. Every new button gets the same Key, "Item1", and its Tag holds
    ''' the tree path that ButtonBar1_ItemClick expands. butbar_changed marks the bar as modified.
    ''' </summary>
    Private Sub add_buttonbar_button(ByVal text As String, ByVal group As String, ByVal fullpath As String, ByVal img_index As Integer)
        Dim button As Janus.Windows.ButtonBar.ButtonBarItem

        If fullpath = "" Then Exit Sub

        Try
            button = New Janus.Windows.ButtonBar.ButtonBarItem
            ' A group name that does not exist raises an exception, which is reported by the
            ' handler below.
            ButtonBar1.Groups(group).Items.Add(button)

            button.Key = "Item1"
            button.Text = text
            button.Image = Me.zugriff_imagelist.Images(img_index)
            button.SmallImageIndex = img_index
            button.Tag = fullpath
            butbar_changed = True

        Catch ex As Exception
            MsgBox(text & Chr(13) & group & Chr(13) & fullpath & Chr(13) & img_index & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: button einfügen")
        End Try
    End Sub

    ' neue Version für Schnellzugriff Links
    Private Sub save_zugriff(ByVal text As String, ByVal fullpath As String, ByVal img_index As Integer)

        ' Adds one T_SETTINGS row for the current user, with values in the order user ID, caption,
        ' tree path and image index.
        Try


            Dim arr_l As New ArrayList

            arr_l.Add(BEN.ID)
            arr_l.Add(text)
            arr_l.Add(fullpath)
            arr_l.Add(img_index)

            AddNew_Generic_Record("T_SETTINGS", arr_l, False)

        Catch ex As Exception
            MsgBox(BEN.ID & Chr(13) & text & Chr(13) & fullpath & Chr(13) & img_index & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Schnellzugriff speichern")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the INSERT text by hand and doubles single quotes in the text values, so O'Neil
    ''' becomes 'O''Neil'. VALUES has no column list, so the value order must match the table's
    ''' column order.
    ''' </summary>
    Private Sub OLD_save_zugriff(ByVal text As String, ByVal fullpath As String, ByVal img_index As Integer)
        Dim sql As String
        Dim l_values As New System.Text.StringBuilder
        Try
            l_values.Length = 0
            l_values.Append("( ")
            l_values.Append(BEN.ID & ",")
            l_values.Append("'" & Replace(text, "'", "''") & "',")
            l_values.Append("'" & Replace(fullpath, "'", "''") & "',")
            l_values.Append(img_index)
            l_values.Append(" )")

            sql = "INSERT INTO T_SETTINGS VALUES " & l_values.ToString
            sql_cmd(sql, False)

        Catch ex As Exception
            MsgBox(sql & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Schnellzugriff speichern")
        End Try
    End Sub

    Private Sub tb1_ButtonClick(ByVal sender As Object, ByVal e As DotNetWidgets.DotNetToolbarItemClickEventArgs) Handles tb1.ButtonClick
        Try
            ' Only plain button items trigger actions; combo box items such as the client
            ' selector fall through.
            If e.Button.GetType Is GetType(DotNetToolbarButtonItem) Then
                Dim button As DotNetToolbarButtonItem
                button = CType(e.Button, DotNetToolbarButtonItem)
                ' A toolbar button's ImageIndex doubles as its command index, so the icon order in
                ' the toolbar decides which command each button runs.
                do_buttonbar_action(button.ImageIndex)
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Symbolleiste")
        End Try
    End Sub

    ''' <summary>
    ''' Runs command index 0 new, 1 edit, 2 delete, 3 preview, 5 save layout, 6 print, 7 or 8
    ''' favorites. It then refreshes the grid around the affected ID. Indexes 5 and 6 leave l_id at
    ''' 0, and any other index runs no command but still refreshes.
    ''' </summary>
    Private Sub do_buttonbar_action(ByVal index As Integer)

        Dim l_id As Integer
        Dim row_count As Integer

        table_changed = False

        ' The row count is taken before the command runs so extra_refresh can detect an added or
        ' removed row.
        row_count = datagrid.RowCount

        Select Case index
            Case 0
                l_id = tb1_new()
            Case 1
                l_id = CType(tb1_update(), Integer)
            Case 2
                l_id = CType(tb1_delete(), Integer)
            Case 3
                l_id = tb1_preview()
            Case 5
                save_layout()
            Case 6
                print_layout()
            Case 7
                l_id = CType(tb1_handle_favorite("True"), Integer)
            Case 8
                l_id = CType(tb1_handle_favorite("False"), Integer)
        End Select
        ' The tree is rebuilt after every command, but only in the staff and report views.
        If status = stat.mitarbeiter Or status = stat.bericht Then
            init_treeview()
        End If
        If datagrid.RowCount > 0 Then
            Dim pos As Integer
            Dim hl_ID As Integer
            With datagrid
                pos = datagrid.SelectedItems(0).Position
                hl_ID = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
                ' Screen updates are suspended while the grid reloads and reselects.
                .SuspendLayout() 'Suspends screen updates

                extra_refresh(index, l_id, row_count)

                .ResumeLayout() 'Resume updates
            End With

        End If
        datagrid.Select()
    End Sub

    ''' <summary>
    ''' In the report view, statuses 1, 2 and 4 first show the print dialog and print only if it
    ''' sets WSC.retval to a non-zero value. Status 3 prints directly. The form view prints the
    ''' form, and other views or a missing WSC print nothing.
    ''' </summary>
    Private Sub print_layout()

        If Not WSC Is Nothing Then
            Select Case status
                Case stat.bericht
                    Select Case WSC.status
                        Case 1, 2, 4
                            Dim drucken As Drucken


                            drucken = New Drucken
                            ' retval is reset before the dialog so a value left from an earlier
                            ' dialog cannot trigger printing.
                            WSC.retval = 0
                            drucken.ShowDialog()

                            If WSC.retval = 0 Then Exit Sub
                            Print_Report(True, True)

                        Case 3
                            Print_Report(True, True)
                    End Select

                Case stat.formular
                    Print_Formular(True, True)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Saves the grid layout under the current view's name, which is the key load_grid_layout
    ''' reads.
    ''' </summary>
    Private Function save_layout()
        Dim l_name As String
        l_name = get_status_name()
        save_grid_layout(CType(datagrid, Janus.Windows.GridEX.GridEX), l_name)
    End Function

    ''' <summary>
    ''' Returns the selected row's ID, or 0 on an empty grid, not the new record's ID. extra_refresh
    ''' finds the new record itself through MAX(ID) when the row count grows.
    ''' </summary>
    Private Function tb1_new() As Integer

        If datagrid.RecordCount > 0 Then
            If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing = False Then

                tb1_new = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
            End If
        End If

        Select Case status
            Case stat.bericht
                Call_Report_Editor(True)
            Case stat.fachbereich, stat.doctor, stat.patient
                ' Subject areas can be created only by users with the FB right. Doctors and
                ' patients need no check.
                If status = stat.fachbereich AndAlso Not BEN.FB Then
                    MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Fachbereiche zu bearbeiten.", "Fachbereich bearbeiten", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    stammdaten_new()
                End If
            Case stat.formular
                ' A form group ID of 0 is replaced with 1 before the designer opens.
                If WSF.group_id = 0 Then WSF.group_id = 1
                call_Designer(mode.do_new)
            Case stat.textbaustein
                call_textbaustein_editor(mode.do_new)
            Case stat.mitarbeiter
                call_mitarbeiter_editor(mode.do_new)
        End Select
    End Function

    ''' <summary>
    ''' Returns the selected row's ID for reselection. An empty grid or an empty first cell returns
    ''' before any editor opens.
    ''' </summary>
    Private Function tb1_update()
        If datagrid.RecordCount = 0 Then Exit Function
        If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing = False Then

            tb1_update = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
        Else
            Exit Function
        End If

        Select Case status
            Case stat.bericht
                Call_Report_Editor(False)
            Case stat.fachbereich, stat.doctor, stat.patient
                If status = stat.fachbereich AndAlso Not BEN.FB Then
                    MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Fachbereiche zu bearbeiten.", "Fachbereich bearbeiten", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    stammdaten_edit()
                End If
            Case stat.formular
                call_Designer(mode.do_edit)
            Case stat.textbaustein
                call_textbaustein_editor(mode.do_edit)
            Case stat.mitarbeiter
                call_mitarbeiter_editor(mode.do_edit)
        End Select
    End Function

    ''' <summary>
    ''' Deletes according to the current view. Staff rows go through the master-data delete, while
    ''' staff editing uses its own editor.
    ''' </summary>
    Private Function tb1_delete()

        If datagrid.RecordCount = 0 Then Exit Function

        If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing = False Then
            tb1_delete = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
        Else
            Exit Function
        End If

        Select Case status
            Case stat.bericht
                delete_berichte()
            Case stat.fachbereich, stat.mitarbeiter, stat.doctor, stat.patient
                stammdaten_delete()
            Case stat.formular
                delete_formular()
            Case stat.textbaustein
                textbaustein_delete()
        End Select
    End Function

    ''' <summary>
    ''' Sets the favoriten flag for every selected row, passing "True" or "False" straight into the
    ''' SQL text. With rows 5 and 9 selected and "True", two updates run, ending in "where F_ID = 5"
    ''' and "where F_ID = 9". The first selected row's ID is returned for reselection.
    ''' </summary>
    Private Function tb1_handle_favorite(ByVal flag As String)

        Dim l_id As String
        Dim sSQL As String

        For Each item As Object In datagrid.SelectedItems
            l_id = CType(item.GetRow.Cells(0).Text, String)

            sSQL = "update t_formular set favoriten = " & flag & " where F_ID = " & l_id
            sql_cmd(sSQL, False)
        Next

        Return datagrid.SelectedItems(0).GetRow.Cells(0).Value

    End Function

    ''' <summary>
    ''' Preview exists only for reports and forms. Other views return the ID and do nothing else.
    ''' </summary>
    Private Function tb1_preview() As Integer

        If datagrid.RecordCount = 0 Then Exit Function

        If datagrid.SelectedItems(0).GetRow.Cells(0).Value Is Nothing = False Then

            tb1_preview = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
        Else
            Exit Function
        End If

        Select Case status
            Case stat.bericht
                preview_berichte(True)
            Case stat.formular
                preview_formular(True)
        End Select
    End Function

    ''' <summary>
    ''' Reconnects and reloads the grid, then selects the row whose first column equals memo_id.
    ''' DoEvents first lets closing dialogs finish repainting.
    ''' </summary>
    Public Sub extra_refresh(ByVal index As Integer, ByVal memo_id As Integer, ByVal rec_count As Integer)

        Application.DoEvents()
        New_Connection(False)

        grid_refresh()

        ' For example, a new command that grows the grid from 10 to 11 rows replaces memo_id with
        ' the highest ID in the current view.
        If index = 0 AndAlso rec_count < datagrid.RowCount Then  ' prüfen ob neuer Stammdatensatz angehängt wurde (index= 0 ist ein neuanlegen, rec_count= alte anzahl der Datensätze
            Dim sSQL As String
            ' The selected tree node's Tag holds a SELECT statement, used here as a derived table.
            sSQL = "SELECT MAX(ID) FROM (" & TreeView1.SelectedNode.Tag & ")"
            memo_id = CType(one_shot_query(sSQL, False), Integer)
        End If
        ' After a delete that changed the row count (for example 10 to 9), nothing is reselected.
        ' If the count is unchanged, such as after a cancelled delete, the old row is found again.
        If index <> 2 Or rec_count = datagrid.RowCount Then

            Dim condition As Janus.Windows.GridEX.GridEXFilterCondition
            condition = New Janus.Windows.GridEX.GridEXFilterCondition(datagrid.RootTable.Columns(0), Janus.Windows.GridEX.ConditionOperator.Equal, memo_id)
            datagrid.FindAll(condition)

        End If
    End Sub



    Private Sub tb1_Mandant_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb1_Mandant.SelectedIndexChanged
        ' Only a real change of client rebuilds the tree, so selecting the same entry again does
        ' nothing.
        If Mandant = tb1_Mandant.Text Then Exit Sub

        Mandant = tb1_Mandant.Text

        init_treeview()
    End Sub

    Private Sub mnu_network_db_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_network_db.Click
        ' Opens the network database selection.
        Get_Network_Database()
    End Sub
End Class
