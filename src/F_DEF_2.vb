''' <summary>
''' Edits which subject areas from T_FACHBEREIT are linked to text blocks from T_TXB for one report
''' control, storing the links as T_FIELDEF rows keyed by rep_table 'BERICHT_0' and the control's
''' name. The constructor that takes a control runs My_Initialize, which builds the grid through
''' gridex_init and then, for text box controls only, ticks and fills the rows already stored. The
''' grid's DataTable dt carries the extra check and TXB columns that the load, edit and save steps
''' all read and write. The save method replaces the stored rows with the current grid state, and it
''' needs rpt to be set by the caller first.
''' </summary>
Public Class F_DEF_2

    ''' <summary>
    ''' Fills GridEX1 from a query in gridex_init.
    ''' </summary>
    Dim lot As New list_of_tables
    ''' <summary>
    ''' Table behind GridEX1 with the queried id and title columns, plus the check and TXB columns
    ''' added in gridex_init.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Report control being edited; its Name is the field_name key in every T_FIELDEF query.
    ''' </summary>
    Public ctrl As DataDynamics.ActiveReports.ARControl
    ''' <summary>
    ''' Report whose UserData save appends subject-area ids to; it is never assigned here.
    ''' </summary>
    Public rpt As DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal control As DataDynamics.ActiveReports.ARControl, ByVal clone As Object)
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        'Hier Initialisierungen hinzufügen
        ctrl = control
        My_Initialize()

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil; Nothing becomes an empty string.
    ''' </summary>
    Private Function sql_text(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Public Sub My_Initialize()
        Dim sql As String
        Try
            gridex_init()

            ' Only text box controls have stored links to load; the other types leave the grid
            ' unticked.
            Select Case db_functions.get_datadynamics_type(ctrl)
                Case DataDynamicsType.textbox
                    ' The demo query accepts text blocks of any status, while the normal query
                    ' joins only those with status_id > 0.
                    If demo_version Then
                        sql = "SELECT T_FIELDEF.fach_id, T_FIELDEF.txb_id , T_FIELDEF.beh, T_TXB.name FROM T_FIELDEF INNER JOIN T_TXB ON T_FIELDEF.txb_id = T_TXB.ID where rep_table = 'BERICHT_0' AND field_name = '" & sql_text(ctrl.Name) & "'"
                    Else
                        sql = "SELECT T_FIELDEF.fach_id, T_FIELDEF.txb_id , T_FIELDEF.beh, T_TXB.name FROM T_FIELDEF INNER JOIN T_TXB ON T_FIELDEF.txb_id = T_TXB.ID where rep_table = 'BERICHT_0' AND field_name = '" & sql_text(ctrl.Name) & "' AND T_TXB.status_id > 0"
                    End If
                    Dim dr As OleDb.OleDbDataReader
                    dr = db_functions.sql_query(sql, dr)
                    ' When the join returns nothing, for example because save stored only the
                    ' placeholder row with txb_id 0, or because the status filter drops the linked
                    ' blocks, a second query without the join still recovers the behaviour value.
                    If dr.HasRows Then
                        Dim fach As Integer
                        While dr.Read
                            fach = CInt(dr("fach_id"))
                            ' Each row overwrites the behaviour, so the last row read wins; save
                            ' writes the same value into every row it inserts.
                            WSF.behaviour = CInt(dr("beh"))
                            ' fach_id 0 marks the placeholder row written by save when nothing was
                            ' linked, so it ticks nothing; a positive id ticks the first grid row
                            ' with that id.
                            Select Case fach
                                Case 0
                                Case Is > 0
                                    For Each drw As DataRow In dt.Rows
                                        If drw("id") = fach Then
                                            drw("check") = True
                                            drw("TXB") = dr("txb_id")
                                            Exit For
                                        End If
                                    Next
                            End Select
                        End While

                    Else
                        sql = "SELECT T_FIELDEF.fach_id, T_FIELDEF.txb_id , T_FIELDEF.beh FROM T_FIELDEF where rep_table = 'BERICHT_0' AND field_name = '" & sql_text(ctrl.Name) & "'"
                        Dim dr2 As OleDb.OleDbDataReader
                        dr2 = db_functions.sql_query(sql, dr2)
                        If dr2.HasRows Then
                            While dr2.Read
                                WSF.behaviour = CInt(dr2("beh"))
                            End While
                        End If
                        dr2.Close()
                    End If
                    dr.Close()
                Case DataDynamicsType.checkbox
                Case DataDynamicsType.picturebox
                Case DataDynamicsType.label
            End Select

            ' Redraws so the ticks and text block choices written into dt show in the grid.
            Me.GridEX1.Refresh()
        Catch ex As Exception
            MsgBox(sql & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: F_DEF 2: Initialize")
        End Try
    End Sub

    Private Sub gridex_init()
        Dim sql As String
        Try
            ' A new root table discards any columns from an earlier setup before the grid is
            ' refilled.
            Me.GridEX1.RootTable = New Janus.Windows.GridEX.GridEXTable
            GridEX1.RootTable.ColumnSets.Add()
            lot.DBJanusGrid_Fill_Oledb(WSS.access_connection, "select id,title from T_FACHBEREIT ORDER BY TITLE", Me.GridEX1, True)
            Me.dt = GridEX1.DataSource
            ' The new column starts as DBNull, so every row is set to False; save and
            ' change_background both treat the cell as a Boolean.
            Me.dt.Columns.Add(New DataColumn("check", GetType(Boolean)))
            Dim row As DataRow
            For Each row In Me.dt.Rows
                row("check") = False
            Next

            Dim check_col As Janus.Windows.GridEX.GridEXColumn = New Janus.Windows.GridEX.GridEXColumn()
            check_col.Key = "check"
            ' Inserted at index 0 because GridEX1_FormattingRow reads the check value from
            ' Cells(0).
            Me.GridEX1.RootTable.Columns.Insert(0, check_col)
            Me.GridEX1.RootTable.Columns("check").DataMember = "check"
            Me.GridEX1.RootTable.Columns("check").Key = "check"
            Me.GridEX1.RootTable.Columns("check").EditType = Janus.Windows.GridEX.EditType.CheckBox
            Me.GridEX1.RootTable.Columns("check").ColumnType = Janus.Windows.GridEX.ColumnType.CheckBox

            ' Holds the chosen text block id as a string; the value list below maps each id to its
            ' name for display.
            Me.dt.Columns.Add(New DataColumn("TXB", GetType(String)))
            Me.GridEX1.RootTable.Columns.Add("TXB")
            Me.GridEX1.RootTable.Columns("TXB").EditType = Janus.Windows.GridEX.EditType.Combo
            Me.GridEX1.RootTable.Columns("TXB").EditButtonDisplayMode = Janus.Windows.GridEX.CellButtonDisplayMode.ShowAlways
            Me.GridEX1.RootTable.Columns("TXB").HasValueList = True
            Me.GridEX1.RootTable.Columns("TXB").DataMember = "TXB"
            Me.GridEX1.RootTable.Columns("TXB").Key = "TXB"
            Me.GridEX1.RootTable.Columns("TXB").ButtonStyle = Janus.Windows.GridEX.ButtonStyle.ButtonBox
            Me.GridEX1.RootTable.Columns("TXB").ButtonDisplayMode = Janus.Windows.GridEX.CellButtonDisplayMode.ShowAlways
            ' Hidden but still read by save and by the column button handler to get the
            ' subject-area id.
            Me.GridEX1.RootTable.Columns("id").Visible = False
            Me.GridEX1.RootTable.Columns("title").Caption = "Fachbereich"
            Me.GridEX1.RootTable.Columns("title").EditType = Janus.Windows.GridEX.EditType.NoEdit
            Me.GridEX1.RootTable.Columns("TXB").Caption = "Textbaustein"

            Dim col As Janus.Windows.GridEX.GridEXColumn
            For Each col In Me.GridEX1.RootTable.Columns
                col.HeaderAlignment = Janus.Windows.GridEX.TextAlignment.Center
                col.TextAlignment = Janus.Windows.GridEX.TextAlignment.Center
            Next
            Me.GridEX1.RootTable.Columns("check").Width = 42
            Me.GridEX1.RootTable.Columns("title").Width = 100
            Me.GridEX1.RootTable.Columns("TXB").Width = 296


            ' The value list offers text blocks with status above 0 that are in a package (outside
            ' demo mode, only active packages) or that have OWNER_VERSION 0, sorted by name.
            If demo_version Then
                sql = "select T_TXB.ID, T_TXB.NAME " & _
                "from (T_TXB LEFT JOIN T_DESCSTATUS ON T_TXB.STATUS_ID = T_DESCSTATUS.ID)  WHERE T_TXB.ID in (  " & _
                "SELECT T_TXB.ID " & _
                "FROM (T_TXB INNER JOIN T_GUID_TXB ON T_TXB.ID = T_GUID_TXB.TXB_ID)  " & _
                "INNER JOIN T_TXB_PAKETE ON T_GUID_TXB.Paket_ID = T_TXB_PAKETE.ID " & _
                "WHERE ( T_TXB.STATUS_ID > 0)) OR (OWNER_VERSION = 0 AND STATUS_ID > 0) " & _
                "ORDER BY T_TXB.NAME"
            Else
                sql = "select T_TXB.ID, T_TXB.NAME " & _
                "from (T_TXB LEFT JOIN T_DESCSTATUS ON T_TXB.STATUS_ID = T_DESCSTATUS.ID)  WHERE T_TXB.ID in (  " & _
                "SELECT T_TXB.ID " & _
                "FROM (T_TXB INNER JOIN T_GUID_TXB ON T_TXB.ID = T_GUID_TXB.TXB_ID)  " & _
                "INNER JOIN T_TXB_PAKETE ON T_GUID_TXB.Paket_ID = T_TXB_PAKETE.ID " & _
                " WHERE ( T_TXB.STATUS_ID > 0 AND T_TXB_PAKETE.aktiv = True)) OR (OWNER_VERSION = 0 AND STATUS_ID > 0) " & _
                    "ORDER BY T_TXB.NAME"
            End If


            Dim dr As OleDb.OleDbDataReader
            dr = db_functions.sql_query(sql, dr)
            If dr.HasRows Then
                While dr.Read
                    Dim item As New Janus.Windows.GridEX.GridEXValueListItem
                    item.Text = dr("name").ToString
                    ' The value is stored as a string so that it matches the strings held in the
                    ' TXB column.
                    item.Value = dr("id").ToString
                    Me.GridEX1.RootTable.Columns("TXB").ValueList.Add(item)
                End While
            End If
            dr.Close()

        Catch ex As Exception
            MsgBox(sql & vbCr & ex.StackTrace & vbCr & ex.Message, MsgBoxStyle.Exclamation, "Fehler: Grid Initialisation")
        End Try
    End Sub

    Public Sub save(ByVal behaviour As Object)
        Dim sql As New Text.StringBuilder
        Try

            Me.GridEX1.Refresh()
            Dim txb_value As New Text.StringBuilder
            Dim id_value As New Text.StringBuilder
            Dim rep_table As String
            Dim has_links As Boolean
            rep_table = "BERICHT_0"

            ' All stored rows for this field are deleted first and then rewritten from the grid,
            ' so the table mirrors the current grid state; for a non text box control nothing is
            ' written back.
            sql.Append("delete from T_FIELDEF where rep_table = '" & rep_table & "' AND field_name = '" & sql_text(ctrl.Name) & "'")
            db_functions.sql_cmd(sql.ToString, False)
            sql.Length = 0
            Select Case db_functions.get_datadynamics_type(ctrl)
                Case DataDynamicsType.textbox


                    Dim row As Janus.Windows.GridEX.GridEXRow
                    For Each row In Me.GridEX1.GetRows

                        ' A row is stored only when it is ticked and has a text block; a ticked
                        ' row without one is skipped without a message.
                        If row.Cells("check").Value = True Then
                            If row.Cells("TXB").Value IsNot DBNull.Value Then
                                sql.Length = 0
                                ' Values are positional: rep_table, field name, subject-area id,
                                ' text block id, behaviour, so they must follow the column order
                                ' of T_FIELDEF.
                                sql.Append("insert into T_FIELDEF values ('" & rep_table & "','" & sql_text(ctrl.Name.ToString) & "','" & sql_text(row.Cells("id").Value) & "','" & sql_text(row.Cells("TXB").Value) & "','" & sql_text(behaviour) & "')")
                                ' Collects the linked ids with a trailing comma, e.g. "12,15,",
                                ' which is trimmed to "12,15" before the licence check.
                                txb_value.Append(row.Cells("TXB").Value & ",")
                                db_functions.sql_cmd(sql.ToString, False)
                                Dim id As String
                                id = row.Cells("id").Value
                                ' Subject-area id 1 is not added to id_value; the other ids are
                                ' appended with a trailing semicolon, e.g. "3;5;".
                                If id <> "1" Then
                                    If Not InStr(";" & id & ";", id_value.ToString) Then
                                        id_value.Append(id & ";")
                                    End If
                                End If
                                has_links = True
                            End If
                        End If

                    Next
                    If has_links Then
                        sql.Length = 0
                        txb_value.Length -= 1
                        ' Text blocks with status_id 0 are counted as unlicensed; any result
                        ' triggers the warning, but the links are still saved.
                        sql.Append("select ID from t_txb where status_id = 0 AND id in (" & txb_value.ToString & ")")
                        Dim result As String = db_functions.one_shot_query(sql.ToString, False)
                        If result <> "" Then
                            Dim str As New Text.StringBuilder
                            str.Append("Sie haben einen oder mehrere unlizenzierte Textbausteine mit diesem Feld verknüpft." & vbCr)
                            str.Append("Diese Textbausteine sind dann im Berichts-Assistent nicht verfügbar, solange sie nicht lizenziert sind.")
                            MsgBox(str.ToString, MsgBoxStyle.Exclamation)
                        End If
                    Else
                        sql.Length = 0
                        ' A placeholder row with subject area 0 and text block 0 keeps the
                        ' behaviour value stored when nothing is linked; My_Initialize reads its
                        ' behaviour but ticks no row.
                        sql.Append("insert into T_FIELDEF values ('" & rep_table & "','" & sql_text(ctrl.Name.ToString) & "','0','0','" & sql_text(behaviour) & "')")
                        db_functions.sql_cmd(sql.ToString, False)
                    End If
            End Select
            ' Runs for every control type, so a control that is not a text box appends an empty
            ' string.
            rpt.UserData &= id_value.ToString
        Catch ex As Exception
            MsgBox(sql.ToString & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: F_DEF 2: methode Speichern")
        End Try
    End Sub

    Private Sub GridEX1_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs)
        ' Cells(0) is the check column, because gridex_init inserts it first.
        change_background(e.Row.Cells(0).Value)
    End Sub

    ''' <summary>
    ''' Restyles the selected row rather than a row passed in, so the grid must have a selection,
    ''' and its FormatStyles must contain "selected" and "unselected".
    ''' </summary>
    Private Sub change_background(ByVal value As Boolean)
        Dim row As DataRow
        row = dt.Rows(GridEX1.SelectedItems(0).Position)
        Select Case value
            Case True
                GridEX1.GetRow(GridEX1.SelectedItems(0).Position).RowStyle = GridEX1.FormatStyles("selected")
            Case False
                GridEX1.GetRow(GridEX1.SelectedItems(0).Position).RowStyle = GridEX1.FormatStyles("unselected")
        End Select

    End Sub

    Private Sub GridEX1_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.CellValueChanged
        g_modified = True
        Select Case e.Column.EditType
            Case Janus.Windows.GridEX.EditType.CheckBox
                ' GetValue reads the edited column in the current row, so the new tick state picks
                ' the row style.
                change_background(GridEX1.GetValue(e.Column.Index))
            Case Janus.Windows.GridEX.EditType.Combo
                ' Redraws so the cell shows the text block name from the value list after a combo
                ' choice.
                GridEX1.Refresh()
        End Select
    End Sub

    Private Sub GridEX1_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX1.ColumnButtonClick
        ' Matches the caption set in gridex_init; if either text changes, the button no longer
        ' opens the picker.
        If e.Column.Caption = "Textbaustein" Then
            Dim row As Janus.Windows.GridEX.GridEXRow = GridEX1.SelectedItems(0).GetRow

            Dim fach_id As String = row.Cells("ID").Value
            Dim form_id As String = CStr(WSF.group_id)
            '----------------------- Form aufrufen ------------
            Dim frm As New frm_txb_choice
            frm.zuo_fach = fach_id
            frm.zuo_form = form_id
            ' The picker runs modally, and its result is read afterwards from TXB.ID.
            frm.ShowDialog()

            ' A positive id becomes the cell's string value; anything else clears the cell to
            ' DBNull, so save skips that row even if it is ticked.
            If TXB.ID > 0 Then
                GridEX1.SelectedItems(0).GetRow.Cells("TXB").Value = TXB.ID.ToString
            Else
                GridEX1.SelectedItems(0).GetRow.Cells("TXB").Value = DBNull.Value
            End If
            Me.GridEX1.Refresh()
        End If
    End Sub
End Class
