' Drives the main window's toolbar, main menu and grid context menu, enabling and showing items to
' match the current Me.status view and the selected record, and mirrors a numeric status in two
' parallel sets of check marks. It also stores per-user quick-access bar entries in T_SETTINGS and
' the chosen printer name in t_config, and restores both when asked. Tree helpers reselect a node
' by its full path and move the grid back to the row remembered under the key from
' get_status_name. Row formatting colours bericht and mitarbeiter rows with styles that
' create_rowstyle has to build first from column background colours. The remaining handlers toggle
' panes, open modal dialogs and rebuild the tree afterwards where master data may have changed.
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Vom Designer erstellter Code "






    ''' <summary>
    ''' Rebuilds the enabled and visible state of the toolbar, main menu and grid context menu for
    ''' the current Me.status. Every item is first forced to a neutral default, and the Select Case
    ''' then only switches items on. This way nothing from the previously shown view carries over,
    ''' so the two phases must stay in this order.
    ''' </summary>
    Public Sub set_menu_items()
        ' Layout is suspended while many toolbar properties change and resumed at the end, so the
        ' toolbar is laid out once.
        Me.tb1.SuspendLayout()
        Me.tb1_btn_new.Text = "Neu"
        Me.tb1_btn_edit.Text = "Bearbeiten"
        Me.tb1_btn_delete.Text = "Löschen"

        Me.tb1_btn_new.Enabled = True
        Me.tb1_btn_edit.Enabled = True
        Me.tb1_btn_delete.Enabled = True

        Me.tb1_btn_vorschau.Enabled = False
        Me.tb1_btn_print.Enabled = False
        Me.mnu_formular_bearbeiten.Enabled = False
        Me.mnu_formular_delete.Enabled = False
        Me.mnu_formular_vorschau.Enabled = False
        Me.mnu_formular_drucken.Enabled = False

        Me.mnu_neue_berichte.Enabled = False
        Me.mnu_berichte_bearbeiten.Enabled = False
        Me.mnu_berichte_als_vorlage.Enabled = False
        Me.mnu_berichte_vorschau.Enabled = False
        ' This cmenu_grid entry is addressed by position, so reordering that menu's items changes
        ' which entry this line and its counterpart in the bericht branch toggle.
        Me.cmenu_grid.MenuItems(3).Enabled = False
        Me.mnu_berichte_drucken.Enabled = False
        Me.mnu_berichte_delete.Enabled = False
        Me.mnu_berichte_change_status.Enabled = False

        ' Clears all eight status check marks. set_status_menu later checks at most one pair, and
        ' only in the bericht branch.
        Me.reset_status_menu()

        Me.cm_edit.Enabled = False
        Me.cm_delete.Enabled = False
        Me.cm_als_vorlage.Enabled = False
        Me.cm_status.Enabled = False
        Me.cm_preview.Enabled = False
        Me.cm_new_bericht.Enabled = False

        Me.cm_new.Enabled = True

        Me.cm_edit.Visible = False
        Me.cm_delete.Visible = False
        Me.cm_als_vorlage.Visible = False
        Me.cm_status.Visible = False
        Me.cm_preview.Visible = False
        Me.cm_new_bericht.Visible = False

        Me.cm_new.Visible = True

        ' Separators start hidden, and each case shows only the ones next to the groups it makes
        ' visible.
        Me.cm_split1.Visible = False
        Me.cm_split2.Visible = False
        Me.cm_split3.Visible = False

        Me.cm_add_favorite.Enabled = False
        Me.cm_del_favorite.Enabled = False

        Me.cm_add_favorite.Visible = False
        Me.cm_del_favorite.Visible = False

        Dim typ_name As String
        Dim neu As String
        ' Besides toggling items, each case sets typ_name and neu, which form the new-button
        ' caption after the Select.
        Select Case Me.status

            Case stat.formular
                Me.cm_new_bericht.Enabled = True
                Me.cm_preview.Enabled = True

                Me.cm_new_bericht.Visible = True
                Me.cm_preview.Visible = True
                Me.cm_split1.Visible = True
                Me.cm_split2.Visible = True

                typ_name = "Formular"
                neu = "Neues"

                Me.tb1_btn_vorschau.Enabled = True
                Me.tb1_btn_print.Enabled = True
                ' The edit, delete and new-bericht menu commands need a positive WSS.WSF.f_id.
                ' With zero or less, only the toolbar preview and print buttons and the context
                ' preview and new-bericht items join the default cm_new.
                If WSS.WSF.f_id > 0 Then
                    Me.mnu_formular_bearbeiten.Enabled = True
                    Me.mnu_formular_delete.Enabled = True
                    Me.mnu_formular_vorschau.Enabled = True
                    Me.mnu_formular_drucken.Enabled = True

                    Me.mnu_neue_berichte.Enabled = True

                    Me.cm_add_favorite.Enabled = True
                    Me.cm_del_favorite.Enabled = True
                    Me.cm_new.Enabled = True
                    Me.cm_edit.Enabled = True
                    Me.cm_delete.Enabled = True

                    ' The favourite items are enabled here but stay hidden, so they do not appear
                    ' in the context menu in this state.
                    Me.cm_add_favorite.Visible = False
                    Me.cm_del_favorite.Visible = False
                    Me.cm_new.Visible = True
                    Me.cm_edit.Visible = True
                    Me.cm_delete.Visible = True
                    Me.cm_split3.Visible = False

                End If

            Case stat.bericht
                typ_name = "Bericht"
                neu = "Neuer"

                ' There are three nested gates: the grid must have rows, WSS.WSC.CR_ID must be
                ' positive, and lbl_msg must be hidden before the status commands appear. Example:
                ' 5 rows with CR_ID 0 enables only preview and print next to the default new item,
                ' and the caption reads "Neuer Bericht".
                If Me.datagrid.RowCount > 0 Then
                    Me.cm_preview.Enabled = True
                    Me.cm_preview.Visible = True
                    Me.cm_split2.Visible = True
                    Me.tb1_btn_vorschau.Enabled = True
                    Me.tb1_btn_print.Enabled = True

                    If WSS.WSC.CR_ID > 0 Then


                        Me.mnu_neue_berichte.Enabled = True
                        Me.mnu_berichte_bearbeiten.Enabled = True
                        Me.mnu_berichte_als_vorlage.Enabled = True

                        Me.cm_als_vorlage.Enabled = True
                        Me.cm_als_vorlage.Visible = True
                        Me.cm_split1.Visible = True


                        Me.mnu_berichte_vorschau.Enabled = True
                        Me.cmenu_grid.MenuItems(3).Enabled = True
                        Me.mnu_berichte_drucken.Enabled = True
                        Me.mnu_berichte_delete.Enabled = True


                        Me.cm_new.Enabled = True
                        Me.cm_edit.Enabled = True
                        Me.cm_delete.Enabled = True

                        Me.cm_new.Visible = True
                        Me.cm_edit.Visible = True
                        Me.cm_delete.Visible = True

                        If Not Me.lbl_msg.Visible Then

                            Me.mnu_berichte_change_status.Enabled = True
                            Me.cm_status.Enabled = True

                            Me.cm_status.Visible = True
                            Me.cm_split2.Visible = True


                            ' Checks the pair matching WSS.WSC.status after reset_status_menu has
                            ' cleared all of them above.
                            Me.set_status_menu()
                        End If
                    End If
                End If

            Case stat.mitarbeiter
                typ_name = "Mitarbeiter"
                neu = "Neuer"
                Me.tb1_btn_vorschau.Enabled = False
                Me.tb1_btn_print.Enabled = False

                Me.tb1_btn_new.Enabled = True
                Me.tb1_btn_edit.Enabled = True
                Me.tb1_btn_delete.Enabled = True

                Me.cm_new.Enabled = True
                Me.cm_edit.Enabled = True
                Me.cm_delete.Enabled = True

                Me.cm_new.Visible = True
                Me.cm_edit.Visible = True
                Me.cm_delete.Visible = True

            Case stat.doctor
                Me.cm_new_bericht.Enabled = True

                Me.cm_new_bericht.Visible = True
                Me.cm_split1.Visible = True

                typ_name = "Empfänger"
                neu = "Neuer"
                Me.tb1_btn_vorschau.Enabled = False
                Me.tb1_btn_print.Enabled = False

                Me.cm_new.Enabled = True
                Me.cm_edit.Enabled = True
                Me.cm_delete.Enabled = True

                Me.cm_new.Visible = True
                Me.cm_edit.Visible = True
                Me.cm_delete.Visible = True

            Case stat.patient
                Me.cm_new_bericht.Enabled = True
                Me.cm_new_bericht.Visible = True
                Me.cm_split1.Visible = True

                Me.tb1_btn_vorschau.Enabled = False
                Me.tb1_btn_print.Enabled = False

                typ_name = "Patient"
                neu = "Neuer"
                Me.cm_new.Enabled = True
                Me.cm_edit.Enabled = True
                Me.cm_delete.Enabled = True

                Me.cm_new.Visible = True
                Me.cm_edit.Visible = True
                Me.cm_delete.Visible = True

            Case stat.textbaustein
                typ_name = "Textbaustein"
                neu = "Neuer"
                Me.tb1_btn_vorschau.Enabled = False
                Me.tb1_btn_print.Enabled = False

                Me.cm_new.Enabled = True
                Me.cm_edit.Enabled = True
                Me.cm_delete.Enabled = True

                Me.cm_new.Visible = True
                Me.cm_edit.Visible = True
                Me.cm_delete.Visible = True

            Case stat.fachbereich
                typ_name = "Fachbereich"
                neu = "Neuer"
                Me.tb1_btn_vorschau.Enabled = False
                Me.tb1_btn_print.Enabled = False

                Me.cm_new.Enabled = True
                Me.cm_edit.Enabled = True
                Me.cm_delete.Enabled = True

                Me.cm_new.Visible = True
                Me.cm_edit.Visible = True
                Me.cm_delete.Visible = True
        End Select


        ' The caption copies the tooltip. If Me.status matches no case, typ_name and neu stay
        ' Nothing, concatenation treats them as empty, and the text becomes a single space.
        Me.tb1_btn_new.ToolTipText = neu & " " & typ_name
        Me.tb1_btn_new.Text = Me.tb1_btn_new.ToolTipText

        Me.tb1.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Unchecks both the main-menu and the context-menu status entries. It runs before
    ''' set_status_menu so that at most one pair ends up checked.
    ''' </summary>
    Public Sub reset_status_menu()
        Me.mnu_status_1.Checked = False
        Me.mnu_status_2.Checked = False
        Me.mnu_status_3.Checked = False
        Me.mnu_status_4.Checked = False

        Me.cm_status_1.Checked = False
        Me.cm_status_2.Checked = False
        Me.cm_status_3.Checked = False
        Me.cm_status_4.Checked = False

    End Sub

    ''' <summary>
    ''' Keeps the main menu and the context menu in step by checking the same numbered entry in
    ''' both. Values other than 1 to 4 check nothing and leave the state that reset_status_menu
    ''' produced.
    ''' </summary>
    Public Sub set_status_menu()
        Select Case WSS.WSC.status
            Case 1
                Me.mnu_status_1.Checked = True
                Me.cm_status_1.Checked = True

            Case 2
                Me.mnu_status_2.Checked = True
                Me.cm_status_2.Checked = True
            Case 3
                Me.mnu_status_3.Checked = True
                Me.cm_status_3.Checked = True
            Case 4
                Me.mnu_status_4.Checked = True
                Me.cm_status_4.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' A Nothing tag does nothing. The two calls run in this order, so Get_Formular_info receives
    ''' WSS.WSC.f_id as it stands after Get_Cross_info has run.
    ''' </summary>
    Private Sub Fill_bericht_info(ByVal tag As String)
        Try
            If Not tag Is Nothing Then
                Get_Cross_info(tag.ToString)
                Get_Formular_info(WSS.WSC.f_id)
            End If

        Catch ex As Exception
            ' Any failure is reported with the tag included, and the method then returns normally.
            MsgBox(tag & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Bericht Info")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Fill_bericht_info, this method catches no errors, so exceptions from
    ''' Get_Formular_info reach the caller.
    ''' </summary>
    Private Sub Fill_formular_info(ByVal tag As String)
        If Not tag Is Nothing Then
            Get_Formular_info(tag.ToString)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' On the first activation while the loading flag is set, the form hides itself and clears the
    ''' flag, so later activations leave its visibility alone.
    ''' </summary>
    Private Sub FrmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Me.loading Then
            Me.Visible = False
            Me.loading = False


        End If
    End Sub


    ''' <summary>
    ''' t_config is emptied before the insert, so the table keeps only the latest printer name.
    ''' Single quotes are doubled for the SQL literal: a name such as Lab's printer is written as
    ''' 'Lab''s printer'.
    ''' </summary>
    Public Sub save_printer_settings(ByVal printer As System.Drawing.Printing.PrinterSettings)
        Dim strSQl As String
        Try
            strSQl = "delete from t_config"
            sql_cmd(strSQl, False)
            strSQl = "insert into t_config values ('" & Replace(printer.PrinterName, "'", "''") & "')"
            sql_cmd(strSQl, False)

        Catch ex As Exception
            ' The message shows whichever statement was assigned last, which tells a failed delete
            ' from a failed insert.
            MsgBox(strSQl & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Drucker setting speichern")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored name and assigns it to the passed settings only when it is neither Nothing
    ''' nor empty, so an empty table leaves the current printer unchanged.
    ''' </summary>
    Public Function load_printer_settings(ByRef printer As System.Drawing.Printing.PrinterSettings)
        Dim strSQL As String
        Dim printer_name As String
        Try
            strSQL = "select stampante from t_config"
            printer_name = one_shot_query(strSQL, False)
            If Not printer_name Is Nothing Then
                If printer_name <> "" Then
                    printer.PrinterName = printer_name
                End If
            End If
        Catch ex As Exception
            MsgBox(strSQL & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Drucker settings laden")
        End Try
    End Function

    ''' <summary>
    ''' The flag passed to pan_preview is True for bericht, mitarbeiter, doctor and patient, and
    ''' False for formular. Other views get no preview call, and focus returns to TreeView1 in every
    ''' case.
    ''' </summary>
    Public Sub show_preview()
        Select Case Me.status

            Case stat.bericht, stat.mitarbeiter, stat.doctor, stat.patient
                Me.pan_preview.show_preview(True)

            Case stat.formular
                Me.pan_preview.show_preview(False)

        End Select
        Me.TreeView1.Focus()
        Me.TreeView1.Focus()
    End Sub

    ''' <summary>
    ''' Runs only when butbar_changed is set. All T_SETTINGS rows of the current user are deleted
    ''' first and every bar item is then written again, so the table mirrors the bar without
    ''' duplicates. Items with an empty Tag are not stored.
    ''' </summary>
    Public Sub save_settings()
        Dim bar_item As Janus.Windows.ButtonBar.ButtonBarItem
        Dim group As Janus.Windows.ButtonBar.ButtonBarGroup
        Try
            If Me.butbar_changed Then
                db_functions.sql_cmd("delete from T_SETTINGS WHERE USERID = " & WSS.BEN.ID, False)
                For Each group In Me.ButtonBar1.Groups
                    For Each bar_item In group.Items
                        If bar_item.Tag <> "" Then
                            Me.save_zugriff(bar_item.Text, bar_item.Tag, bar_item.SmallImageIndex)
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Settings speichern")
        End Try

    End Sub

#Region "load settings"
    Public Sub load_settings()
        Dim OleDbReader As System.Data.OleDb.OleDbDataReader
        Dim group As Janus.Windows.ButtonBar.ButtonBarGroup
        Dim item As Janus.Windows.ButtonBar.ButtonBarItem
        Try
            Dim i As Integer
            'first lösche alle einträge
            For Each group In Me.ButtonBar1.Groups
                With group
                    ' The loop bound is evaluated once at the start and item 0 is removed on each
                    ' pass. A group with 4 items therefore runs 4 times and ends empty, and an
                    ' empty group runs zero times.
                    For i = 0 To .Items.Count - 1
                        item = group.Items.Item(0)
                        group.Items.Remove(item)
                    Next
                End With
            Next

            ' The current user's rows become items of group "main" in read order, built from
            ' columns 1, 2 and 3 by position, so the column order of T_SETTINGS matters.
            OleDbReader = db_functions.sql_query("select * from T_SETTINGS where USERID = " & WSS.BEN.ID, OleDbReader)
            While OleDbReader.Read
                add_buttonbar_button(OleDbReader.GetValue(1), "main", OleDbReader.GetValue(2), OleDbReader.GetValue(3))
            End While

            OleDbReader.Close()

        Catch ex As Exception

            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Schnellzugriff laden")
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Returns a lowercase key per view, which expand_node uses to look up treeLastIndex. The
    ''' formular case treats the node named Favoriten separately and needs TreeView1.SelectedNode to
    ''' be set. A status with no case returns Nothing.
    ''' </summary>
    Public Function get_status_name() As String
        Select Case Me.status
            Case stat.bericht
                Return "bericht"

            Case stat.doctor
                Return "empfänger"

            Case stat.fachbereich
                Return "fachbereich"

            Case stat.formular
                If Trim(Me.TreeView1.SelectedNode.Text) = "Favoriten" Then
                    Return "favoriten"
                Else
                    Return "formular"
                End If


            Case stat.mitarbeiter
                Return "mitarbeiter"

            Case stat.patient
                Return "patient"

            Case stat.textbaustein
                Return "textbaustein"
        End Select
    End Function

#Region "berichte als vorlage"

    ''' <summary>
    ''' Calls berichte_bearbeiten with als_vorlage set to True and resets it afterwards, so the flag
    ''' is True only during that call. pagesize is taken before editing and pos is never assigned,
    ''' so a grid of 25 rows leads to extra_refresh(0, 0, 25).
    ''' </summary>
    Private Sub bericht_als_vorlage()
        WSS.table_changed = False

        Dim pos As Integer
        Dim pagesize As Integer
        pagesize = Me.datagrid.RowCount

        Me.als_vorlage = True
        Me.berichte_bearbeiten()

        Me.extra_refresh(0, pos, pagesize)
        ' Gives focus back to the grid before the flag is cleared.
        Me.datagrid.Select()
        Me.als_vorlage = False

    End Sub

#End Region

#Region "row styles"
    ''' <summary>
    ''' Builds one style per status value from 1 to ber_status_max, each taking the background
    ''' colour of the grid column with the same index. Index 0 of Me.rowstyle stays unused, so the
    ''' array needs at least ber_status_max + 1 slots. This must run before rows are formatted.
    ''' </summary>
    Public Sub create_rowstyle()
        Dim i As Integer
        For i = 1 To ber_status_max
            Me.rowstyle(i) = New Janus.Windows.GridEX.GridEXFormatStyle
            With Me.rowstyle(i)
                .BackColor = Me.datagrid.RootTable.Columns(i).CellStyle.BackColor
            End With
        Next

    End Sub

    ''' <summary>
    ''' In the bericht and mitarbeiter views, a record row whose cell 1 holds a number gets the
    ''' style at that index. Example: cell 1 = 3 colours the row like grid column 3. The value has
    ''' to lie between 1 and ber_status_max, the range that create_rowstyle fills.
    ''' </summary>
    Private Sub datagrid_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles datagrid.FormattingRow
        If Me.status = stat.bericht Or Me.status = stat.mitarbeiter Then
            If e.Row.RowType = Janus.Windows.GridEX.RowType.Record AndAlso IsNumeric(e.Row.Cells(1).Value) Then
                e.Row.RowStyle = Me.rowstyle(e.Row.Cells(1).Value)

            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Finds the node whose FullPath equals fullpath by walking all of TreeView1 depth-first and
    ''' selecting it in Tree. It then moves the grid to the row stored in treeLastIndex under the
    ''' current status name, if one is stored.
    ''' </summary>
    Private Sub expand_node(ByRef Tree As TreeView, ByVal fullpath As String)
        Dim status_name As String
        Dim Node As TreeNode


        For Each Node In Me.TreeView1.Nodes
            Me.scan_node(Node, Tree, fullpath)
        Next

        ' The status name is read after selection because, for formular, the key depends on the
        ' selected node.
        status_name = Me.get_status_name()
        If Me.treeLastIndex.ContainsKey(status_name) Then
            Me.datagrid.MoveTo(Me.treeLastIndex(status_name))

        End If
    End Sub

    ''' <summary>
    ''' The walk continues after a match, so if several nodes share a path, the last one visited
    ''' remains selected.
    ''' </summary>
    Private Sub scan_node(ByVal node As TreeNode, ByRef Tree As TreeView, ByVal fullpath As String)
        If node.FullPath = fullpath Then
            Tree.Select()
            Tree.SelectedNode = node
        End If
        Dim SubNode As TreeNode
        For Each SubNode In node.Nodes
            Me.scan_node(SubNode, Tree, fullpath)
        Next
    End Sub

    Private Sub mnu_schnittstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_schnittstellen.Click
        Dim frm As New connection_manager
        frm.ShowDialog()
    End Sub

    Private Sub mnu_txb_editor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_txb_editor.Click
        Dim frm As New testxml
        frm.ShowDialog()
    End Sub

    '*************************************************************
    'mnu sicht
    '*****************
    Private Sub mnu_Ordnerliste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Ordnerliste.Click
        ' Each view toggle flips its own check mark and then copies it to the pane's visibility,
        ' which keeps the menu and the pane in step. The folder list hides its splitter together
        ' with the tree.
        Me.mnu_Ordnerliste.Checked = Not Me.mnu_Ordnerliste.Checked
        Me.TreeView1.Visible = Me.mnu_Ordnerliste.Checked
        Me.splitter1.Visible = Me.mnu_Ordnerliste.Checked
    End Sub

    Private Sub mnu_statusleiste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_statusleiste.Click
        Me.mnu_statusleiste.Checked = Not Me.mnu_statusleiste.Checked
        Me.StatusBar1.Visible = Me.mnu_statusleiste.Checked
    End Sub

    Private Sub mnu_Symbolleiste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Symbolleiste.Click
        Me.mnu_Symbolleiste.Checked = Not Me.mnu_Symbolleiste.Checked
        Me.tb1.Visible = Me.mnu_Symbolleiste.Checked
    End Sub

    Private Sub mnu_Schnellzugriffleiste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Schnellzugriffleiste.Click
        Me.mnu_Schnellzugriffleiste.Checked = Not Me.mnu_Schnellzugriffleiste.Checked
        Me.ButtonBar1.Visible = Me.mnu_Schnellzugriffleiste.Checked
    End Sub

    Private Sub mnu_infotext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_infotext.Click
        Me.mnu_infotext.Checked = Not Me.mnu_infotext.Checked
        Me.lbl_infotext.Visible = Me.mnu_infotext.Checked
    End Sub

    '*************************************************************
    'formular menu
    '*********************
#Region "formular menu"
    Private Sub mnu_login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_login.Click
        Me.do_login()
    End Sub

    ''' <summary>
    ''' The tree is rebuilt after the modal dialog closes, so changes made there appear.
    ''' </summary>
    Private Sub mnu_formular_organisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_formular_organisieren.Click
        Dim frm_organisieren As New frm_groups
        frm_organisieren.ShowDialog()
        init_treeview()
    End Sub

    Private Sub mnu_formular_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_formular_delete.Click
        Me.delete_formular()
    End Sub

    ''' <summary>
    ''' Preview and print share preview_berichte and differ only in the Boolean they pass.
    ''' </summary>
    Private Sub mnu_berichte_vorschau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_vorschau.Click
        Me.preview_berichte(False)
    End Sub
    Private Sub mnu_berichte_drucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_drucken.Click
        Me.preview_berichte(True)
    End Sub

    Private Sub mnu_formular_drucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_formular_drucken.Click
        Me.preview_formular(True)
    End Sub

    Private Sub mnu_new_formular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_new_formular.Click
        Me.neue_formular()
    End Sub

    ''' <summary>
    ''' The preview pane is refreshed once editing returns.
    ''' </summary>
    Private Sub mnu_formular_bearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_formular_bearbeiten.Click
        Me.formular_bearbeiten()
        Me.show_preview()
    End Sub

    Private Sub mnu_neue_berichte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_neue_berichte.Click
        Me.neue_berichte()
    End Sub

    Private Sub mnu_berichte_bearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_bearbeiten.Click
        Me.berichte_bearbeiten()
    End Sub

    Private Sub mnu_formular_vorschau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_formular_vorschau.Click
        Me.preview_formular(False)
    End Sub

    Private Sub mnu_berichte_als_vorlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_als_vorlage.Click
        Me.bericht_als_vorlage()
    End Sub

    Private Sub mnu_berichte_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_delete.Click
        Me.delete_berichte()
    End Sub


    ''' <summary>
    ''' The dialog edits the shared WSS.stampante object directly. Its result is not checked, so any
    ''' non-empty name the object holds afterwards is written to t_config.
    ''' </summary>
    Private Sub mnu_datei_drucker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_datei_drucker.Click
        Try
            Me.PrintDialog.PrinterSettings = WSS.stampante
            Me.PrintDialog.ShowDialog()
            If WSS.stampante.PrinterName <> "" Then
                Me.save_printer_settings(WSS.stampante)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Drucker wählen")
        End Try
    End Sub


    Private Sub mnu_datei_beenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_datei_beenden.Click
        Me.Close_Application()
    End Sub

    ''' <summary>
    ''' Close runs the form's closing sequence, and if it succeeds, End then stops the whole
    ''' application at once.
    ''' </summary>
    Private Sub Close_Application()
        Try
            Me.Close()
            End
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Haupt Form beenden")
        End Try
    End Sub

    ''' <summary>
    ''' frm_select is pointed at a table by name with its select button hidden, and the tree is
    ''' rebuilt after the dialog closes so edits show up.
    ''' </summary>
    Private Sub mnu_stammdaten_patient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_stammdaten_patient.Click
        Dim frm As New frm_select
        frm.table = "T_PATIENTS"
        frm.show_select_button = False
        frm.ShowDialog()
        Me.init_treeview()
    End Sub

    Private Sub mnu_stammdaten_doctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_stammdaten_doctor.Click
        Dim frm As New frm_select
        frm.table = "T_DOCTORS"
        frm.show_select_button = False
        frm.ShowDialog()
        Me.init_treeview()
    End Sub

    Private Sub mnu_berichte_change_status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_berichte_change_status.Click

    End Sub

    Private Sub mnu_help_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_help_info.Click
        Dim _splash As New splash()
        _splash.no_timer = True
        _splash.ShowDialog()
    End Sub

    Private Sub mnu_help_content_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_help_content.Click
        Try
            Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace, CType(15, HelpNavigator), 0)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fehler: Hilfedatei ausführen")
        End Try
    End Sub

    Private Sub mnu_fachbereit_manager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_fachbereit_manager.Click
        Dim frm As New frm_select
        frm.table = "T_FACHBEREIT"
        frm.show_select_button = False
        frm.ShowDialog()
        Me.init_treeview()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the master-data menus, except that the tree is not rebuilt
    ''' afterwards.
    ''' </summary>
    Private Sub mnu_benutzer_verwaltung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_benutzer_verwaltung.Click
        Dim frm As New frm_select
        frm.table = "T_BENUTZER"
        frm.show_select_button = False
        frm.ShowDialog()
    End Sub

#End Region


End Class
