' Maintains the list of form groups in the T_DESCGROUP table of an Access database, shown in a
' Janus grid with the ID column hidden. grid_refresh reloads the whole table on load and after
' every change. The new, edit and delete buttons each prompt the user, check their input against
' the loaded grid rows or the t_formular table, run SQL through shared helpers, and then refresh
' and reposition the grid. Duplicate-name checks only see the rows currently in the grid, so it
' must be filled before they run.
Imports System.ComponentModel
Imports System.Resources
Imports System.Windows.Forms

Public Class frm_groups
    ''' <summary>
    ''' Used only by grid_refresh to fill the grid from a query.
    ''' </summary>
    Dim lot As New list_of_tables '' Receive Tablize Functions


#Region " Windows Forms-Designer generierter Code "

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub


#End Region


    Private Sub groups_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '' Griddaten nach oben holen
        grid_refresh()

    End Sub

    Sub grid_refresh()

        Dim sql As String
        Try
            ' Column order matters: the other methods read the ID from Cells(0) and the group name
            ' from Cells(1).
            sql = "select ID, DESC_GROUP as [Formulargruppe] from T_DESCGROUP"
            Dim conn As New OleDb.OleDbConnection
            conn.ConnectionString = access_connstring
            conn.Open()


            ' The grid is refilled from scratch on every call, so any row selection is lost and
            ' must be restored by the caller.
            lot.DBJanusGrid_Fill_Oledb(conn, sql, datagrid, True)

            datagrid.RootTable.ColumnSets.Add()
            datagrid.RootTable.Columns(0).Visible = False
            datagrid.MoveToNewRecord()
            conn.Close()

            ' Sizes the name column to nearly the full grid width, e.g. a 300-pixel grid gives a
            ' 290-pixel column.
            datagrid.RootTable.Columns(1).Width = datagrid.Width - 10
        Catch ex As Exception
            ' The failing SQL text is shown with the error to help locate the problem.
            MsgBox(sql & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formulargruppe Liste aktualisieren")
        End Try

    End Sub

    Sub edit_group()
        Dim strSqlAction As String
        Try

            ' With no selected row there is nothing to rename.
            If datagrid.SelectedItems(0) Is Nothing Then
                Exit Sub
            End If

            Dim id As Integer = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
            Dim old_name As String = CType(datagrid.SelectedItems(0).GetRow.Cells(1).Value, String)
            Dim new_name As String = callMyInputBox("Bitte geben Sie einen gültigen Gruppennamen name ein", "Gruppe Bearbeiten ", old_name)

            ' An empty result from the input box is treated as cancel.
            If new_name = "" Then Exit Sub '' Abbrechen
            ' Keeps only the first 100 characters, e.g. a 120-character name is cut to 100.
            If Len(new_name) > 100 Then new_name = Mid(new_name, 1, 100) '' Max Length


            Dim li As Janus.Windows.GridEX.GridEXRow
            Dim compstring As String
            ' The edited row is included in this comparison, so renaming "Labor" to "labor"
            ' matches its own row and exits without any update.
            For Each li In datagrid.GetRows
                compstring = CType(li.Cells(1).Value, String)
                If LCase(new_name) = LCase(compstring) Then
                    Exit Sub '' Kein fehler da Fehler schon bei neuen Eingabe monitiert werden 
                    ' ' Außerdem kein Reload grid da nichts verändert
                End If
            Next
            ' The position is saved before grid_refresh rebuilds the rows.
            Dim pos As Integer = datagrid.SelectedItems(0).Position
            ' Doubling single quotes keeps the SQL literal intact, e.g. O'Neil becomes O''Neil.
            strSqlAction = "update T_DESCGROUP set DESC_GROUP = '" & Replace(new_name, "'", "''") & "' WHERE ID =" & id


            sql_cmd(strSqlAction, False)
            grid_refresh()
            datagrid.MoveToRowIndex(pos)

        Catch ex As Exception
            MsgBox(strSqlAction & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formulargruppe bearbeiten")
        End Try

    End Sub

    Sub new_group()
        Dim strSqlAction As String
        Try

            Dim neu_name As String = callMyInputBox("Bitte geben Sie einen gültigen Gruppennamen ein", "Neue Gruppe", "")
            If neu_name = "" Then Exit Sub '' Abbrechen
            If Len(neu_name) > 100 Then neu_name = Mid(neu_name, 1, 100) '' Max Length

            Dim li As Janus.Windows.GridEX.GridEXRow
            Dim compstring As String
            For Each li In datagrid.GetRows
                compstring = CType(li.Cells(1).Value, String)
                If LCase(neu_name) = LCase(compstring) Then
                    MsgBox("Dieser Gruppenname existiert schon", MsgBoxStyle.Exclamation, "Neue Gruppe")
                    Exit Sub
                    ' ' Außerdem kein Reload grid da nichts verändert
                End If
            Next

            ' AddNew_Record receives the column values as a list; only the group name is supplied
            ' here.
            Dim arr_list As New ArrayList
            arr_list.Add(neu_name)
            AddNew_Record("T_DESCGROUP", arr_list)

            grid_refresh()

            ' Moves the cursor to the last row of the refreshed grid.
            datagrid.MoveLast()

        Catch ex As Exception
            MsgBox(strSqlAction & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Neue Formulargruppe einfügen")
        End Try
    End Sub
    Sub delete_group()
        Dim strSqlAction As String

        Try

            If datagrid.SelectedItems(0) Is Nothing Then
                Exit Sub
            End If

            Dim id As Integer = CType(datagrid.SelectedItems(0).GetRow.Cells(0).Value, Integer)
            ' The result is treated as a number, and any positive value blocks deletion while an
            ' active form uses this group.
            Dim id_count As Integer = CType(one_shot_query("select F_ID from t_formular where AKTIV > 0 AND group_id = " & id, False), Integer)
            If id_count > 0 Then
                MsgBox("Die Gruppe kann nicht gelöscht werden. Sie enthält ein oder mehrere Formulare", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Refuses to delete the last remaining row, so at least one group always stays.
            If datagrid.RowCount = 1 Then
                MsgBox("Die Gruppe kann nicht gelöscht werden. Es muss mindestens eine Gruppe bestehen", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The row is deleted only when the user confirms with OK.
            If MsgBox("Wollen Sie diese Gruppe löschen ?", MsgBoxStyle.OKCancel) = MsgBoxResult.Ok Then
                strSqlAction = "delete from t_descgroup where id = " & id
                sql_cmd(strSqlAction, False)
                grid_refresh()
            End If

        Catch ex As Exception
            MsgBox(strSqlAction & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formulargruppe löschen")
        End Try

    End Sub
    ''' <summary>
    ''' Closes without further database work, because every action has already been saved when it
    ''' was made.
    ''' </summary>
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click

        '' On Cancel   Only Close Dialog
        Close()

    End Sub

    Private Sub btn_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new.Click

        new_group()

    End Sub

    Private Sub btn_edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_edit.Click

        edit_group()

    End Sub

    Private Sub btn_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_delete.Click

        delete_group()

    End Sub
End Class
