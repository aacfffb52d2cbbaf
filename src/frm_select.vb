' Shows active records from one table in a grid, chosen by `table`, which must be set before the
' form loads, and lets the user pick, add, edit or delete entries. Load builds the SELECT for that
' table, and grid_refresh fills the grid through list_of_tables and applies a saved column layout.
' New and Update open a modal editor and then re-query. Delete either deactivates rows or removes
' them after checking report references in T_CROSS. OK or a double-click writes the selected ID
' into WSS.WSC or WSS.TXB and closes the form, while extra_refresh re-queries and moves back to a
' remembered or newly created row.
Imports System.Data.OleDb
Imports System.Text
Public Class frm_select
    ''' <summary>
    ''' Whatever the caller assigns here is replaced on Load by WSS.access_connstring, so
    ''' grid_refresh always uses the shared connection string.
    ''' </summary>
    Public connstring As String
    ''' <summary>
    ''' Built on Load and read by grid_refresh, create_fields and fill_fields; delete_entry and
    ''' extra_refresh declare their own local sql, so their statements never change this query.
    ''' </summary>
    Public sql As String
    Public caller As Object
    ''' <summary>
    ''' Compared upper-cased in most places, but delete_entry compares "T_FACHBEREIT" and
    ''' "T_BENUTZER" with exact case, so those branches match only when the name is passed in upper
    ''' case.
    ''' </summary>
    Public table As String
    Public show_select_button As Boolean = True
    Dim lot As New list_of_tables
    ''' <summary>
    ''' Text boxes keyed by the column alias they show; create_fields adds them and fill_fields
    ''' looks them up by the reader's column names.
    ''' </summary>
    Dim field_boxes As New Collection

    Private Sub frm_select_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        connstring = WSS.access_connstring
        Select Case UCase(table)
            Case "T_PATIENTS"
                Me.Text = "Patienten"
                ' "Alle" drops the tenant filter. Otherwise the tenant value is embedded as a
                ' literal with single quotes doubled, so O'Neil becomes 'O''Neil'. ID > 1 hides
                ' IDs 0 and 1, and a null mandant is shown as '(ohne IK)'.
                If WSS.Mandant = "Alle" Then
                    sql = "Select ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz], datum as [Geburtsdatum],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant]" & " from " & _
 table & " WHERE AKTIV = 1 AND ID > 1" & " order by name, vorname"
                Else
                    sql = "Select ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname],zusatz as [Zusatz], datum as [Geburtsdatum],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant]" & " from " & _
 table & " WHERE AKTIV = 1 AND ID > 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' " & " order by name, vorname"
                End If
                Me.Icon = WSS.pat_icon
                cmd_new.Visible = True
                cmd_update.Visible = True
                cmd_delete.Visible = True
            Case "T_DOCTORS"
                Me.Text = "Empfänger"
                If WSS.Mandant = "Alle" Then
                    ' The LEFT JOIN keeps recipients whose TYP_ID has no match in T_DESCTYP; their
                    ' Typ column is then empty. Column order puts Name at index 3 and Vorname at
                    ' 4, which delete_entry relies on.
                    sql = "Select T_DOCTORS.ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname], zusatz as [Zusatz],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant], titel as [Titel], fachrichtung as [Fachrichtung], T_DESCTYP.DESCRIPTION as [Typ] from T_DOCTORS LEFT JOIN T_DESCTYP ON T_DOCTORS.TYP_ID = T_DESCTYP.ID WHERE T_DOCTORS.ID > 1 AND aktiv = 1 ORDER BY name, vorname"
                Else
                    sql = "Select T_DOCTORS.ID, anredekurz as [Anrede], anredelang as [AnredeLang], name as [Name], vorname as [Vorname], zusatz as [Zusatz],strasse as [Straße], ort as [Ort], plz as [Plz], land as [Land],tel as [Telefon], firma as [Firma], mobil as [Mobil], fax as [Fax], email as [E-Mail], web as [Web], iif(isnull(mandant), '(ohne IK)', mandant) as [Mandant], titel as [Titel], fachrichtung as [Fachrichtung], T_DESCTYP.DESCRIPTION as [Typ] from T_DOCTORS LEFT JOIN T_DESCTYP ON T_DOCTORS.TYP_ID = T_DESCTYP.ID" & " WHERE T_DOCTORS.ID > 1 AND aktiv = 1 AND mandant = '" & Replace(WSS.Mandant, "'", "''") & "' ORDER BY name, vorname"
                End If
                Me.Icon = WSS.doc_icon
                cmd_new.Visible = True
                cmd_update.Visible = True
                cmd_delete.Visible = True
            Case "T_FACHBEREIT"
                Me.Text = "Fachbereich manager"
                ' This table has no active flag or tenant filter in the query, and no
                ' New/Update/Delete buttons are made visible for it.
                sql = "Select ID, title as [Titel], description as [Beschreibung] from " & table
            Case "T_TXB"
                Me.Text = "Textbaustein"
                ' Both joins are INNER, so a text module whose status or author row is missing
                ' does not appear in the grid.
                sql = "SELECT T_TXB.ID, T_TXB.name as [Name], T_TXB.description as [Beschreibung], T_BENUTZER.NAME As [Benutzer], T_DESCSTATUS.desc As [Status], T_TXB.user_version As [Kundenversion], T_TXB.owner_version As [Herstellerversion], T_TXB.datum as [Datum] " & _
                "FROM (T_TXB INNER JOIN T_DESCSTATUS ON T_TXB.STATUS_ID = T_DESCSTATUS.ID) INNER JOIN T_BENUTZER ON T_TXB.AUTOR_ID = T_BENUTZER.ID"
                Me.Icon = WSS.txb_icon
            Case "T_BENUTZER"
                Me.Text = "Benutzer"
                ' Only active users are listed, and the two INNER JOINs also drop users whose ART
                ' or BA value has no description row.
                sql = "SELECT T_BENUTZER.ID, T_BENUTZER.KURZNAME as [Kurzname], T_BENUTZER.NAME as [Name], T_ART.DESCRIPTION as [Art], T_BENUTZER.BS as [Berichte schreiben], T_BENUTZER.BF as [Berichte freigeben], T_BENUTZER.FB as [Formulare bearbeiten], T_BENUTZER.TB as [Textbausteine bearbeiten], T_BENUTZER.BV as [Benutzer verwalten], T_BA.DESCRIPTION as [Berichte anzeigen] " & _
                      "FROM (T_BENUTZER INNER JOIN T_ART ON T_BENUTZER.ART = T_ART.ID) INNER JOIN T_BA ON T_BENUTZER.BA = T_BA.ID WHERE T_BENUTZER.aktiv = 1"
                cmd_new.Visible = True
                cmd_update.Visible = True
                cmd_delete.Visible = True
        End Select

        datagrid.ColumnAutoResize = True
        ' The splitter and the container that would hold the create_fields text boxes stay hidden,
        ' so only the grid is visible.
        Splitter.Visible = False
        Container.Visible = False
        grid_refresh()

        ' Focus starts on the New button even when it stays hidden for the current table.
        cmd_new.Select()
    End Sub
    ''' <summary>
    ''' T_BENUTZER has no case here, so the user grid keeps the layout produced by the fill call.
    ''' </summary>
    Private Sub set_grid_layout()
        Select Case UCase(table)
            Case "T_PATIENTS"
                WSS.load_grid_layout(datagrid, "patient")
            Case "T_DOCTORS"
                WSS.load_grid_layout(datagrid, "empfänger")
            Case "T_FACHBEREIT"
                WSS.load_grid_layout(datagrid, "fachbereich")
            Case "T_TXB"
                WSS.load_grid_layout(datagrid, "textbaustein")
        End Select
    End Sub
    Private Sub cmd_update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_update.Click
        update_entry()
    End Sub
    Private Sub cmd_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_new.Click
        'create a new patient or doctor
        Dim my_form
        Dim memo_id As Integer
        Dim rec_count As Integer
        ' The row count and the selected first-column ID are taken before the editor opens, so
        ' extra_refresh can tell whether a row was added and where to return.
        rec_count = datagrid.RowCount


        If datagrid.RecordCount > 0 Then
            ' A row whose first cell has no value leaves memo_id at 0.
            If datagrid.SelectedItems.Item(0).GetRow().Cells(0).Value Is Nothing Then
            Else
                memo_id = datagrid.SelectedItems.Item(0).GetRow().Cells(0).Value
            End If

        End If

        Select Case UCase(table)
            Case "T_PATIENTS"
                my_form = New frm_patients

            Case "T_DOCTORS"
                my_form = New frm_doctors
            Case "T_BENUTZER"
                my_form = New Frm_Benutzer
        End Select
        ' my_form is late-bound, so neu is resolved at run time on whichever editor class was
        ' created above.
        my_form.neu = True
        ' ShowDialog blocks, so the refresh below runs only after the editor has closed.
        my_form.ShowDialog()
        ' Index 0 tells extra_refresh to jump to the highest ID if the row count grew.
        extra_refresh(0, memo_id, rec_count)

    End Sub
    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        'If we are called by the new report dialog we select a patient or doctor
        If get_id() Then Me.Close()
        ' write the selected ID
    End Sub
    ''' <summary>
    ''' Returns False only when the selected row's first cell text is empty. With an empty grid it
    ''' writes nothing and still returns True, so the form closes. The ID is written only while
    ''' WSS.WSC exists, and this condition also covers the text-module case.
    ''' </summary>
    Private Function get_id() As Boolean
        If datagrid.RowCount > 0 Then
            If datagrid.SelectedItems.Item(0).GetRow().Cells(0).Text = "" Then Return False
            ' The cell text is converted to Integer implicitly.
            Dim id As Integer = datagrid.SelectedItems.Item(0).GetRow().Cells(0).Text
            If Not WSS.WSC Is Nothing Then
                Select Case UCase(table)
                    Case "T_PATIENTS"
                        WSS.WSC.patient_id = id
                    Case "T_DOCTORS"
                        WSS.WSC.doctor_id = id
                    Case "T_TXB"
                        WSS.TXB.ID = id
                End Select
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Closes without writing an ID, so values already stored in WSS.WSC stay as they were.
    ''' </summary>
    Private Sub cmd_nothing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_nothing.Click
        'selection aufheben
        Me.Close()
    End Sub
    Private Sub cmd_delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_delete.Click
        Dim group As String
        Dim group_long As String
        Dim sel_count As Integer = datagrid.SelectedItems.Count
        ' Only patients and recipients set group names; for other tables both stay Nothing, and
        ' the messages below are built without a group word.
        Select Case UCase(table)
            Case "T_PATIENTS"
                group = "Patienten"
                group_long = "Patienten"
            Case "T_DOCTORS"
                group = "Empfänger"
                group_long = "Empfänger"
        End Select
        If datagrid.SelectedItems.Count = 0 Then
            MessageBox.Show("Bitte wählen Sie einen " & group & " aus.", group & " löschen", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim hinweis As String
            ' Plural wording is used once more than one row is selected.
            If sel_count > 1 Then
                hinweis = "Wollen Sie diese " & group_long & " löschen ?"
            Else
                hinweis = "Wollen Sie diesen " & group & " löschen ?"
            End If

            Dim Antwort As Integer = MsgBox(hinweis, MsgBoxStyle.YesNo)
            If Antwort = MsgBoxResult.Yes Then
                ' The button is disabled while deleting so a second click cannot start another
                ' pass.
                cmd_delete.Enabled = False
                delete_entry()
                cmd_delete.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a fresh connection for every fill. The first column holds the record ID and is hidden
    ''' after filling, but the other methods still read it through Cells(0). The saved layout is
    ''' applied only after the data is loaded.
    ''' </summary>
    Sub grid_refresh()
        Try
            Dim conn As New OleDbConnection()
            conn.ConnectionString = connstring
            conn.Open()
            lot.DBJanusGrid_Fill_Oledb(conn, sql, datagrid, True)
            datagrid.RootTable.ColumnSets.Add()
            datagrid.RootTable.Columns(0).Visible = False
            datagrid.MoveToNewRecord()
            conn.Close()
            set_grid_layout()
        Catch ex As Exception
            ' The message shows the failing SQL and stack trace.
            MsgBox(sql & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
               "Fehler: frm_select: grid_refresh")
        End Try

    End Sub
    ''' <summary>
    ''' Runs the form's query and, for every column after the ID, adds a label at x=30 and a
    ''' 250-wide text box at x=130. Rows start at top 60 and step by 25, so the third field sits at
    ''' 60 + 2*25 = 110.
    ''' </summary>
    Sub create_fields()
        Dim wrk As OleDbDataReader
        Dim fp As Integer
        'added 07.09.2004 

        Try


            Dim ctr1 = 60 'position of first control/form
            Dim ctr2 = 25 'height adjustment
            Dim l_ctr1 = 30
            wrk = db_functions.sql_query(sql, wrk)
            If Not wrk Is Nothing Then
                For fp = 1 To (wrk.FieldCount() - 1)
                    Dim lbl As New System.Windows.Forms.Label
                    lbl.Text = wrk.GetName(fp)
                    lbl.Left = l_ctr1
                    lbl.Top = ctr1
                    Container.Controls.Add(lbl)

                    Dim tx As New System.Windows.Forms.TextBox()
                    tx.Name = wrk.GetName(fp)
                    tx.Text = ""
                    tx.Left = l_ctr1 + 100
                    tx.Top = ctr1
                    tx.Width = 250
                    Container.Controls.Add(tx)
                    ' Collection.Add throws on a duplicate key, so two columns with the same alias
                    ' end in the catch block.
                    field_boxes.Add(tx, tx.Name)
                    ctr1 = ctr1 + ctr2
                Next

            End If
            wrk.Close()
        Catch ex As Exception
            MsgBox(sql & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
              "Fehler: frm_select: create fields")
        End Try


    End Sub
    ''' <summary>
    ''' Fills the boxes from create_fields for one record. For each row read, every column after the
    ''' ID is copied into the box named after its column, so if several rows come back, the last
    ''' one's values remain.
    ''' </summary>
    Sub fill_fields(ByVal id)
        Dim sql_by_id As String
        Dim wrk As OleDbDataReader
        Dim fp As Integer
        Dim ctr2 = 100

        Try


            ' 0 means no record. An empty field_boxes means create_fields has not built any boxes.
            If id = 0 Then Exit Sub
            'added 09.09.2004
            If field_boxes.Count = 0 Then Exit Sub

            ' The id is appended as raw text after the stored query.
            sql_by_id = sql & " where id = " & id
            wrk = db_functions.sql_query(sql_by_id, wrk)
            Do While wrk.Read()
                For fp = 1 To (wrk.FieldCount() - 1)
                    Dim tx As TextBox
                    tx = field_boxes(wrk.GetName(fp))
                    tx.Text = (wrk.GetValue(fp))
                Next
            Loop
            wrk.Close()

        Catch ex As Exception
            MsgBox(sql_by_id & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
                "Fehler: frm_select: fill fields")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor for the first selected row and re-queries afterwards. The grid returns to
    ''' the same row position, not the same record ID, so if sorting moves the edited record,
    ''' another row may end up selected.
    ''' </summary>
    Sub update_entry()
        Dim id As Integer
        Dim my_form
        Try
            If datagrid.SelectedItems.Count > 0 Then
                Dim sel_item As Janus.Windows.GridEX.GridEXSelectedItem
                sel_item = datagrid.SelectedItems.Item(0)

                id = sel_item.GetRow().Cells(0).Text
                Dim sel_row As Janus.Windows.GridEX.GridEXRow
                sel_row = sel_item.GetRow
                Dim sel_pos As Integer
                sel_pos = sel_row.Position
                Select Case UCase(table)
                    Case "T_PATIENTS"
                        my_form = New frm_patients

                    Case "T_DOCTORS"
                        my_form = New frm_doctors
                    Case "T_BENUTZER"
                        my_form = New Frm_Benutzer
                End Select
                my_form.id = id
                my_form.ShowDialog()
                grid_refresh()
                datagrid.MoveTo(sel_pos)
            End If

        Catch ex As Exception
            ' Reports the record ID instead of SQL, since no statement is built here.
            MsgBox(id & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
               "Fehler: frm_select: update record")
        End Try
    End Sub
    ''' <summary>
    ''' The local sql hides the form field, so the grid's own query is left intact for later
    ''' refreshes.
    ''' </summary>
    Sub delete_entry()
        Dim counter As Integer
        Dim docID As String
        Dim patID As String
        Dim sel_count As Integer

        Dim builder As StringBuilder = New StringBuilder()
        Dim sql As String
        counter = 0 'zählt gelöschte einträge

        Try
            Dim memo_id As Integer
            Dim rec_count As Integer
            rec_count = datagrid.RowCount

            If datagrid.RecordCount > 0 Then
                If datagrid.SelectedItems.Item(0).GetRow().Cells(0).Value Is Nothing Then
                Else
                    memo_id = datagrid.SelectedItems.Item(0).GetRow().Cells(0).Value
                End If
            End If
            sel_count = datagrid.SelectedItems.Count

            If datagrid.SelectedItems.Count > 0 Then
                ' For patients and recipients, each row is checked for a T_CROSS entry with STATUS
                ' >= 1. A non-empty result means the record is used in a report: it is skipped and
                ' named from cells 3 and 4 (Name, Vorname). In the single-line If, both the Append
                ' and the counter increment belong to the Else branch.
                For Each a As Object In datagrid.SelectedItems
                    Select Case UCase(table)
                        Case "T_DOCTORS"
                            docID = ""
                            sql = "select max(DOCTOR_ID) from T_CROSS where STATUS >= 1 AND DOCTOR_ID  = " & a.GetRow.Cells(0).Text
                            docID = db_functions.one_shot_query(sql, False)
                            If docID <> "" Then MessageBox.Show("Der Empfänger """ & a.GetRow.Cells(3).Text & ", " & a.GetRow.Cells(4).Text & """ darf nicht gelöscht werden, da er in einem Bericht verwendet wird.", "Empfänger löschen", 0, MessageBoxIcon.Information) Else builder.Append(a.GetRow.Cells(0).Text & ",") : counter = counter + 1
                        Case "T_PATIENTS"
                            patID = ""
                            sql = "select max(Patient_ID) from T_CROSS where STATUS >= 1 AND PATIENT_ID = " & a.GetRow.Cells(0).Text
                            patID = db_functions.one_shot_query(sql, False)
                            If patID <> "" Then MessageBox.Show("Der Patient """ & a.GetRow.Cells(3).Text & ", " & a.GetRow.Cells(4).Text & """ darf nicht gelöscht werden, da er in einem Bericht verwendet wird.", "Patient löschen", 0, MessageBoxIcon.Information) Else builder.Append(a.GetRow.Cells(0).Text & ",") : counter = counter + 1

                        ' Other tables are queued for deletion without any reference check.
                        Case Else
                            builder.Append(a.GetRow.Cells(0).Text & ",") : counter = counter + 1

                    End Select
                Next
                ' Each ID was appended with a trailing comma, so "17,23," is trimmed to "17,23"
                ' for the IN list; if every row was refused, nothing is executed.
                If builder.Length > 1 Then
                    builder.Length = builder.Length - 1
                    ' Specialties are removed outright, while every other table only gets aktiv =
                    ' 0, which keeps the rows out of the aktiv = 1 queries in Load.
                    If table = "T_FACHBEREIT" Then
                        sql = "delete from " & table & " where id IN(" & builder.ToString & ")"
                    Else
                        sql = "update " & table & " set aktiv = 0 where id IN(" & builder.ToString & ")"
                    End If
                    db_functions.sql_cmd(sql, False)
                    ' Deleted users also lose their rows in T_SETTINGS.
                    If table = "T_BENUTZER" Then
                        sql = "delete from T_SETTINGS where userID IN (" & builder.ToString & ")"
                        db_functions.sql_cmd(sql, False)
                    End If
                    ' A count message appears only for multi-row selections; a single deletion
                    ' shows none.
                    If sel_count > 1 Then
                        If counter = 1 Then MessageBox.Show("Es wurde " & counter & " Eintrag gelöscht.", "Löschen", 0, MessageBoxIcon.Information)
                        If counter > 1 Then MessageBox.Show("Es wurden " & counter & " Einträge gelöscht.", "Löschen", 0, MessageBoxIcon.Information)
                    End If
                    ' Index 2 makes extra_refresh skip repositioning when the row count changed.
                    extra_refresh(2, memo_id, rec_count)

                    ' The value returned for this query is converted with CInt and stored as the
                    ' current patient or recipient ID; this step needs WSS.WSC to exist, otherwise
                    ' the catch block reports it.
                    sql = "Select ID, name from " & table & " WHERE AKTIV = 1 AND ID > 1" & " order by name"
                    Dim last_id As String = db_functions.one_shot_query(sql, False)
                    Select Case UCase(table)
                        Case "T_PATIENTS"
                            WSS.WSC.patient_id = CInt(last_id)
                        Case "T_DOCTORS"
                            WSS.WSC.doctor_id = CInt(last_id)
                    End Select

                End If
            End If
        Catch ex As Exception
            MsgBox(sql & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
               "Fehler: frm_select: delete records")
        End Try
    End Sub

    Private Sub datagrid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles datagrid.DoubleClick
        'triggert die Auswahl
        If get_id() Then Me.Close()
    End Sub
    ''' <summary>
    ''' Reloads the grid and positions the cursor. With index 0, a grid that grew from 10 to 11 rows
    ''' moves to MAX(ID) of the table. With index 2, a grid that shrank from 10 to 8 rows stays
    ''' where grid_refresh left it. If the count is unchanged, for example because every deletion
    ''' was refused, it returns to memo_id.
    ''' </summary>
    Sub extra_refresh(ByVal index As Integer, ByVal memo_id As Integer, ByVal rec_count As Integer)
        'zweite aktualisierungsrutine da hier die positionierung verändert wird
        'quelle: Patients; neu: positionierung hinter neuem eintrag, delete: positionierung auf 0te spalte der nächsten zeile
        'index: 0 = quelle neu addieren
        'index: 2 = quelle delete positionierung auf 
        'memo_id = altes column 0
        'rec_count = altes gesamtanzahl der zeilen
        Dim sql As String
        Dim last_id As String
        Try

            ' Processes pending window messages, such as the closing editor, before the reload.
            Application.DoEvents()
            Call WSS.New_Connection(False)
            grid_refresh()
            ' wenn anzahl der zeilen größer als alte zeilenanzahl und Index = 0
            If index = 0 And rec_count < datagrid.RowCount Then
                sql = "SELECT MAX(ID) FROM " & table
                last_id = db_functions.one_shot_query(sql, False)
                memo_id = CInt(last_id)
            End If

            ' Not applies to index = 2 alone, so the test reads: index is not 2, or the row count
            ' did not change.
            If Not index = 2 Or rec_count = datagrid.RowCount Then
                Dim cond As Janus.Windows.GridEX.GridEXFilterCondition
                ' Finds the row whose hidden ID column equals memo_id; with memo_id 0 no real
                ' record is expected to match.
                cond = New Janus.Windows.GridEX.GridEXFilterCondition(datagrid.RootTable.Columns(0), Janus.Windows.GridEX.ConditionOperator.Equal, memo_id)
                datagrid.FindAll(cond)
            End If

        Catch ex As Exception
            MsgBox(sql & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, MsgBoxStyle.Exclamation, _
               "Fehler: Grid aktualisierung")
        End Try
    End Sub
End Class
