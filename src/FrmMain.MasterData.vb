' Master data (recipients, patients, Fachbereiche and employees) is deleted, edited and created
' from the rows selected in datagrid, and the status of reports is changed. The shared field
' status decides which table, captions, icon and edit form each routine uses. Deletions collect
' the ID column of the selected rows into one comma-separated list and run a single SQL statement
' over it. Status changes check the selection, write each row through do_change_status and then
' call extra_refresh with the position saved beforehand.
#Region " Imports "
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing
Imports Janus.Windows.GridEX
#End Region
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Statistik "


#End Region
#Region " Stammdaten NEW "


    ''' <summary>
    ''' Rows still referenced by reports, and the Administrator user, are skipped. All other
    ''' selected IDs are gathered, and after one confirmation they are removed or deactivated with a
    ''' single statement.
    ''' </summary>
    Sub stammdaten_delete()
        Dim deleted_count As Integer = 0
        Dim del_string, del_user_str As String

        Dim row_kurzname As String
        Dim msg2 As String
        Dim table, MessageString, MessageStringPlur, MessageStringSing As String
        Select Case status
            Case stat.doctor
                table = "T_DOCTORS"
                MessageString = "Empfänger"
                MessageStringPlur = "Empfänger"
                MessageStringSing = "Empfänger"
            Case stat.patient
                table = "T_PATIENTS"
                MessageString = "Patienten"
                MessageStringPlur = "Patienten"
                MessageStringSing = "Patient"
            Case stat.fachbereich
                table = "T_FACHBEREIT"
                MessageString = "Fachbereich"
                MessageStringPlur = "Fachbereiche"
                MessageStringSing = "Fachbereich"

            Case stat.mitarbeiter
                ' Employees can only be deleted when BEN.BV is true. The check comes before any
                ' selection test, so no further message appears.
                If Not BEN.BV Then
                    MessageBox.Show("Sie verfügen nicht über die notwendigen Rechte, um Benutzer zu löschen.", "Benutzer löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                table = "T_BENUTZER"
                MessageString = "Mitarbeiter"
                MessageStringPlur = "Mitarbeiter"
                MessageStringSing = "Mitarbeiter"
        End Select
        If datagrid.SelectedItems.Count = 0 Then
            MessageBox.Show("Bitte wählen Sie einen " + MessageString + " aus.", MessageString + " löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim user_count As Integer = datagrid.SelectedItems.Count
        ' The Administrator check here covers only a single selection. In a multi-selection the
        ' loop below drops that row silently and lowers user_count instead.
        If user_count > 1 Then
            msg2 = "Wollen Sie die ausgewählten " + MessageStringPlur + " löschen?"
        Else
            If status = stat.mitarbeiter Then
                Dim kurzname As String = datagrid.SelectedItems(0).GetRow.Cells("kurzname").Text
                If LCase(kurzname) = "administrator" Then
                    MessageBox.Show("Der Benutzer ""Administrator"" darf nicht gelöscht werden.", "Benutzer löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub

                End If
            End If
            msg2 = "Wollen Sie den ausgewählten " + MessageString + " löschen?"

        End If

        ' Answering No leaves the routine before any row is examined or changed.
        If MsgBox(msg2, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Collects the column-0 IDs with a trailing comma, for example "12,15,". The comma is
        ' trimmed after the loop.
        Dim id_str As New System.Text.StringBuilder

        For Each item As Object In datagrid.SelectedItems
            If status = stat.mitarbeiter Then


                row_kurzname = LCase(item.GetRow.Cells("kurzname").Text)


                If row_kurzname <> "administrator" Then
                    id_str.Append(item.GetRow.Cells(0).Text + ",")
                Else
                    user_count -= 1
                End If
            Else


                Select Case table
                    Case "T_DOCTORS"


                        Dim sql_statement, CR_ID As String
                        CR_ID = ""
                        ' A recipient counts as in use when any T_CROSS row with STATUS of 1 or
                        ' more points to it. An empty query result is read as unused. A used
                        ' recipient is reported by the names in cells 3 and 4 and left out of the
                        ' list.
                        sql_statement = "select max(DOCTOR_ID) from T_CROSS where STATUS >= 1 AND DOCTOR_ID  = " + item.GetRow.Cells(0).Text
                        CR_ID = one_shot_query(sql_statement, False)
                        If CR_ID <> "" Then
                            MessageBox.Show("Der Empfänger """ + item.GetRow.Cells(3).Text + ", " + item.GetRow.Cells(4).Text + """ darf nicht gelöscht werden, da er in einem Bericht verwendet wird.", "Empfänger löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            id_str.Append(item.GetRow.Cells(0).Text + ",")
                            deleted_count += 1
                        End If
                    Case "T_PATIENTS"


                        Dim sql_statement, CR_ID As String
                        'check patient
                        CR_ID = ""
                        ' Same usage test as for recipients, applied to patients through
                        ' PATIENT_ID.
                        sql_statement = "select max(Patient_ID) from T_CROSS where STATUS >= 1 AND PATIENT_ID = " + item.GetRow.Cells(0).Text
                        CR_ID = one_shot_query(sql_statement, False)
                        If CR_ID <> "" Then
                            MessageBox.Show("Der Patient """ + item.GetRow.Cells(3).Text + ", " + item.GetRow.Cells(4).Text + """ darf nicht gelöscht werden, da er in einem Bericht verwendet wird.", "Patient löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            id_str.Append(item.GetRow.Cells(0).Text + ",")
                            deleted_count += 1
                        End If
                    Case Else
                        ' Fachbereiche are added without any usage check.
                        id_str.Append(item.GetRow.Cells(0).Text + ",")
                        deleted_count += 1
                End Select
            End If
        Next


        ' Stops when no ID was collected, for example when every selected row was blocked or only
        ' the Administrator was chosen. No SQL runs in that case.
        If id_str.Length <= 1 Then Exit Sub

        ' Drops the trailing comma: "12,15," becomes "12,15", which is valid inside IN(...).
        id_str.Length = id_str.Length - 1

        ' Fachbereiche are physically deleted. The other tables only get aktiv = 0, so their rows
        ' stay in the database.
        If table = "T_FACHBEREIT" Then
            del_string = "delete from " + table + " where id IN(" + id_str.ToString + ")"
        Else
            del_string = "update " + table + " set aktiv = 0 where id IN(" + id_str.ToString + ")"

        End If


        sql_cmd(del_string, False)



        ' For employees, their T_SETTINGS rows are removed too, using the same ID list matched
        ' against userID.
        If table = "T_BENUTZER" Then
            del_user_str = "delete from T_SETTINGS where userID IN (" + id_str.ToString + ")"
            sql_cmd(del_user_str, False)
        End If

        ' The summary appears only for a multi-selection. deleted_count is never increased for
        ' employees, so no count is shown for them.
        If user_count > 1 Then
            ' The wording follows the count. Example: three rows selected and two blocked gives
            ' deleted_count 1 and the singular message. A count of 0 shows nothing.
            If deleted_count = 1 Then MessageBox.Show("Es wurde " + deleted_count.ToString + " " + MessageStringSing + " gelöscht.", "Löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If deleted_count > 1 Then MessageBox.Show("Es wurden " + deleted_count.ToString + " " + MessageStringPlur + " gelöscht.", "Löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Opens the edit form that matches status, with its caption word and icon. It covers
    ''' recipients, patients and Fachbereiche only. stammdaten_frm is untyped, so id and neu are
    ''' resolved late at run time.
    ''' </summary>
    Sub stammdaten_edit()
        Dim stammdaten_frm
        Dim act_icon As Icon
        Dim MessageString As String
        Select Case status
            Case stat.doctor
                MessageString = "Empfänger"
                act_icon = doctor_icon.Icon
            Case stat.patient
                MessageString = "Patient"
                act_icon = patient_icon.Icon
            Case stat.fachbereich
                MessageString = "Fachbereich"
                act_icon = fachbereich_icon.Icon
        End Select
        ' The selection test comes after the caption is chosen, so the message can name the kind
        ' of record.
        If datagrid.SelectedItems.Count = 0 Then
            MsgBox("Bitte wählen Sie einen " + MessageString + " aus.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Select Case status
            Case stat.doctor
                stammdaten_frm = New frm_doctors
            Case stat.patient
                stammdaten_frm = New frm_patients
            Case stat.fachbereich
                stammdaten_frm = New frm_fachbereich
        End Select
        ' The ID comes from column 0 of the grid's current row (GetRow), not from SelectedItems.
        ' neu = False puts the form into edit mode. ShowDialog blocks until the form closes.
        stammdaten_frm.id = datagrid.GetRow.Cells(0).Text
        stammdaten_frm.neu = False
        stammdaten_frm.Icon = act_icon
        stammdaten_frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same form choice as stammdaten_edit, but without an ID and with neu = True, so the form
    ''' creates a new record. Its icon comes from the same icon controls.
    ''' </summary>
    Sub stammdaten_new()
        Dim stammdaten_frm
        Dim act_icon As Icon
        Select Case status
            Case stat.doctor
                act_icon = doctor_icon.Icon
            Case stat.patient
                act_icon = patient_icon.Icon
            Case stat.fachbereich
                act_icon = fachbereich_icon.Icon
        End Select
        Select Case status
            Case stat.doctor
                stammdaten_frm = New frm_doctors
            Case stat.patient
                stammdaten_frm = New frm_patients
            Case stat.fachbereich
                stammdaten_frm = New frm_fachbereich
        End Select
        stammdaten_frm.neu = True
        stammdaten_frm.Icon = act_icon
        stammdaten_frm.ShowDialog()
    End Sub

#End Region
    ''' <summary>
    ''' The selected tree node's Tag holds the SQL for the grid. The grid is reloaded only when the
    ''' lower-cased Tag contains "select", since InStr returns a nonzero position then. Otherwise
    ''' the grid is left unchanged.
    ''' </summary>
    Sub grid_refresh()
        Dim act_node As TreeNode = TreeView1.SelectedNode
        Dim tmp_str As String = LCase(act_node.Tag)

        If InStr(1, tmp_str, "select") Then
            Dim act_sql As String = CType(act_node.Tag, String)
            update_janusgrid(WSS.access_connection, act_sql, datagrid)
            datagrid.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' bs is the target status number written to every affected report. Setting it to 3
    ''' additionally requires BEN.BF.
    ''' </summary>
    Sub change_status(ByVal bs As Integer)
        Dim CR_ID As Integer
        Dim act_id As Integer
        Dim status_nr As String = Nothing
        Dim bericht_updated As Integer = 0
        Dim status_changed As Boolean
        Dim row_count As Integer
        Try

            If status = stat.formular Then
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Status ändern", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A WSC.CR_ID of 0 is treated as having no report chosen, and the routine stops.
            If WSC.CR_ID = 0 Then
                MessageBox.Show("Bitte wählen Sie einen Bericht aus.", "Status ändern", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If bs = 3 Then
                If Not BEN.BF Then
                    MsgBox("Sie verfügen nicht über die Berechtigung Berichte freizugeben.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' The first selected ID and the row count are taken before any update, so
            ' extra_refresh can restore the position afterwards; without a selection it stays 0.
            If datagrid.SelectedItems.Count > 0 Then act_id = datagrid.SelectedItems(0).GetRow.Cells(0).Value
            ' row_count, like act_id, is captured before any update and later passed to
            ' extra_refresh.
            row_count = datagrid.RowCount
            ' Two passes over the selection. The first only compares statuses and aborts before
            ' anything is written. Example: statuses 1, 1, 2 stop at the third row with nothing
            ' changed. The second pass writes every row.
            If datagrid.Visible = True Then
                If datagrid.SelectedItems.Count > 0 Then
                    For Each item As Object In datagrid.SelectedItems
                        CR_ID = item.GetRow.Cells(0).Text
                        Get_Cross_info(CR_ID)
                        ' The first row's WSC.status becomes the reference, and every later row
                        ' must match it.
                        If status_nr = 0 Then
                            status_nr = WSC.status
                        ElseIf status_nr <> WSC.status Then
                            MsgBox("Die Berichte mussen den gleichen Status haben", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                    Next

                End If
                If datagrid.SelectedItems.Count > 0 Then
                    For Each item As Object In datagrid.SelectedItems
                        CR_ID = item.GetRow.Cells(0).Text
                        ' Each row's ID goes to Get_Cross_info before do_change_status, which
                        ' reads WSC.CR_ID.
                        Get_Cross_info(CR_ID)

                        ' do_change_status returns 1 per call that didn't throw, so
                        ' bericht_updated counts written reports.
                        bericht_updated += do_change_status(bs)
                    Next
                    status_changed = True
                End If
            End If

            ' Fallback when the grid is hidden or nothing is selected: if pan_berichte.Tag is 1,
            ' the current WSC report is changed directly. This happens only while its status is
            ' below ber_status_max.
            If Not status_changed And Me.pan_berichte.Tag = 1 Then

                '****************************** bericht status ändern **********************************
                If WSC.status < ber_status_max Then
                    bericht_updated += do_change_status(bs)
                    status_changed = True
                Else
                    MsgBox("Der Status" + ber_status(WSC.status) + " kann nicht mehr geändert werden", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            ' status_changed is still False here only when neither the grid path nor the fallback
            ' applied.
            If Not status_changed Then
                MsgBox("Bitte wahlen Sie einen Bericht", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            End If
            ' Runs whenever the routine reaches this point, including when nothing was changed.
            ' The saved ID and row count go to extra_refresh.
            extra_refresh(1, act_id, row_count)




        Catch ex As Exception
            ' The message shows the CR_ID of the row being processed when the error happened, or 0
            ' before the loops started.
            MsgBox(CR_ID.ToString + Chr(13) + ex.Message + Chr(13) + ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Bericht Status änderung")
        End Try
    End Sub

    ''' <summary>
    ''' Writes bs as a quoted value into T_CROSS.status for WSC.CR_ID and returns 1. A caught
    ''' exception leaves the Integer result at its default of 0.
    ''' </summary>
    Function do_change_status(ByVal bs As Integer) As Integer
        Dim table As String
        Dim statement As New System.Text.StringBuilder
        Try

            table = "T_CROSS"
            statement.Length = 0
            statement.Append("update T_CROSS set status = '" + bs.ToString + "' where ID = " + WSC.CR_ID.ToString)
            ' WSC.status takes the new value before the SQL runs. If sql_cmd throws, it still
            ' holds bs.
            WSC.status = bs
            sql_cmd(statement.ToString, False)

            do_change_status = 1
        Catch ex As Exception
            MsgBox(table + Chr(13) + statement.ToString + Chr(13) + ex.Message + Chr(13) + ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler 2: Bericht Status änderung")
        End Try
    End Function


End Class
