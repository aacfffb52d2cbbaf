Option Strict Off
Option Explicit On
Imports System.Data.OleDb

''' <summary>
''' Database helpers on WSS.access_connection. The caller_handles flag of one_shot_query, sql_cmd and
''' AddNew_Generic_Record: True leaves errors to the caller, False shows them here.
''' </summary>
Partial Module db_functions

    ''' <summary>What testxml keeps per tree node in its hashtable: the node's code and colour.</summary>
    Public Structure s_attrib
        Public codice As String
        Public colore As String
    End Structure

    Private Function connection() As OleDbConnection
        If access_connection.State <> ConnectionState.Open Then access_connection.Open()
        Return access_connection
    End Function

    Private Sub show_error(ByVal sql As String, ByVal ex As Exception, ByVal caller_handles As Boolean)
        If caller_handles Then Throw ex
        MsgBox(sql & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Datenbank")
    End Sub

    ''' <summary>
    ''' First column of the first row as text: "" for NULL, Nothing when there is no row (so a
    ''' numeric caller gets 0). Also runs DELETE and INSERT statements.
    ''' </summary>
    Public Function one_shot_query(ByVal sql As String, Optional ByVal caller_handles As Boolean = False) As String
        Try
            Dim rdr As OleDbDataReader = New OleDbCommand(sql, connection()).ExecuteReader()
            If rdr.FieldCount > 0 AndAlso rdr.Read() Then one_shot_query = rdr.GetValue(0).ToString()
            rdr.Close()
        Catch ex As Exception
            show_error(sql, ex, caller_handles)
        End Try
    End Function

    Public Sub sql_cmd(ByVal sql As String, Optional ByVal caller_handles As Boolean = False)
        Try
            Dim cmd As New OleDbCommand(sql, connection())
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            show_error(sql, ex, caller_handles)
        End Try
    End Sub

    ''' <summary>Closes the reader passed in and returns a new one on sql; Nothing after an error.</summary>
    Public Function sql_query(ByVal sql As String, ByRef rdr As OleDbDataReader) As OleDbDataReader
        If rdr IsNot Nothing Then rdr.Close()
        rdr = Nothing
        Try
            rdr = New OleDbCommand(sql, connection()).ExecuteReader()
        Catch ex As Exception
            show_error(sql, ex, False)
        End Try
        Return rdr
    End Function

    ''' <summary>The next free ID after the maximum of sql, not below WSS.MinID.</summary>
    Public Function get_new_id(ByVal sql As String) As Long
        Dim max As String = one_shot_query(sql, False)
        get_new_id = If(max = "", 0, CLng(max)) + 1
        If get_new_id < MinID Then get_new_id = MinID
    End Function

    Public Sub get_dataset(ByVal sql As String, ByVal ds As DataSet)
        Dim da As New OleDbDataAdapter(sql, connection())
        da.Fill(ds)
    End Sub

    Public Sub get_data_adapter(ByVal sql As String, ByRef da As OleDbDataAdapter)
        da = New OleDbDataAdapter(sql, connection())
    End Sub

    ''' <summary>The columns of table, in table order.</summary>
    Private Function table_columns(ByVal table As String) As DataColumnCollection
        Dim ds As New DataSet
        get_dataset("select * from " & table & " where 1 = 0", ds)
        Return ds.Tables(0).Columns
    End Function

    ''' <summary>A value for column col: date text is read as a date, an empty date as NULL.</summary>
    Private Function column_value(ByVal col As DataColumn, ByVal value As Object) As Object
        If col.DataType Is GetType(Date) AndAlso TypeOf value Is String Then
            If value = "" Then Return DBNull.Value
            Return CDate(value)
        End If
        Return value
    End Function

    ''' <summary>Inserts one row; values fill the table's columns from the first on.</summary>
    Public Sub AddNew_Generic_Record(ByVal table As String, ByVal values As ArrayList, Optional ByVal caller_handles As Boolean = False)
        Dim sql As String = "insert into " & table & " values (" & String.Join(", ", Array.ConvertAll(values.ToArray(), Function(v) "?")) & ")"
        Try
            Dim cols As DataColumnCollection = table_columns(table)
            Dim cmd As New OleDbCommand(sql, connection())
            For i As Integer = 0 To values.Count - 1
                cmd.Parameters.AddWithValue("?", column_value(cols(i), values(i)))
            Next
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            show_error(sql, ex, caller_handles)
        End Try
    End Sub

    ''' <summary>Inserts one row with the next free ID first.</summary>
    Public Sub AddNew_Record(ByVal table As String, ByVal values As ArrayList)
        Dim row As New ArrayList(values)
        row.Insert(0, get_new_id("select max(ID) from " & table))
        AddNew_Generic_Record(table, row, False)
    End Sub

    ''' <summary>
    ''' Saves the field values of report BID: UID, title, then the fields. The values overwrite the
    ''' columns after the key column (the first).
    ''' </summary>
    Public Sub Update_Berichte(ByVal table As String, ByVal values As ArrayList, ByVal BID As Integer)
        Dim sql As String = "update " & table
        Try
            Dim cols As DataColumnCollection = table_columns(table)
            Dim cmd As New OleDbCommand("", connection())
            Dim sets As New List(Of String)
            For i As Integer = 0 To values.Count - 1
                sets.Add("[" & cols(i + 1).ColumnName & "] = ?")
                cmd.Parameters.AddWithValue("?", column_value(cols(i + 1), values(i)))
            Next
            cmd.Parameters.AddWithValue("?", BID)
            sql &= " set " & String.Join(", ", sets) & " where [" & cols(0).ColumnName & "] = ?"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            show_error(sql, ex, False)
        End Try
    End Sub

    ''' <summary>Saves the T_CROSS row id with the values in column order after ID.</summary>
    Public Sub Update_Report(ByVal table As String, ByVal values As ArrayList, ByVal id As Integer)
        Update_Berichte(table, values, id)
    End Sub

    ''' <summary>The row of table whose key column has the value id, Nothing when there is none.</summary>
    Private Function get_row(ByVal table As String, ByVal key As String, ByVal id As Integer) As DataRow
        Dim da As New OleDbDataAdapter("select * from " & table & " where " & key & " = ?", connection())
        da.SelectCommand.Parameters.AddWithValue("?", id)
        Dim dt As New DataTable
        da.Fill(dt)
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    Private Function nz(ByVal value As Object, ByVal empty As Object) As Object
        Return If(IsDBNull(value), empty, value)
    End Function

    Private Function date_text(ByVal value As Object) As String
        If IsDBNull(value) Then Return ""
        If TypeOf value Is Date Then Return CDate(value).ToString("dd.MM.yyyy")
        Return value.ToString
    End Function

    Public Sub Get_Benutzer_Info(ByVal id As Integer, ByRef ben As BEN_info)
        Dim r As DataRow = get_row("T_BENUTZER", "ID", id)
        If r Is Nothing Then Exit Sub
        ben.ID = r("ID")
        ben.name = nz(r("NAME"), "")
        ben.kurzname = nz(r("KURZNAME"), "")
        ben.Art = nz(r("ART"), 0)
        ben.BS = nz(r("BS"), False)
        ben.BF = nz(r("BF"), False)
        ben.FB = nz(r("FB"), False)
        ben.TB = nz(r("TB"), False)
        ben.BV = nz(r("BV"), False)
        ben.BA = nz(r("BA"), 0)
    End Sub

    Public Sub Get_Cross_info(ByVal cr_id As Integer)
        Dim r As DataRow = get_row("T_CROSS", "ID", cr_id)
        If r Is Nothing Then Exit Sub
        WSC.CR_ID = r("ID")
        WSC.title = nz(r("TITLE"), "")
        WSC.datum = date_text(r("DATUM"))
        WSC.status = nz(r("STATUS"), 0)
        WSC.author_id = nz(r("AUTHOR_ID"), 0)
        WSC.fach_id = nz(r("FACH_ID"), 0)
        WSC.patient_id = nz(r("PATIENT_ID"), 0)
        WSC.doctor_id = nz(r("DOCTOR_ID"), 0)
        WSC.f_id = nz(r("F_ID"), 0)
        WSC.freidatum = date_text(r("FREIDATUM"))
        WSC.BID = nz(r("BID"), 0)
        WSC.benutzer_id = nz(r("BENUTZER_ID"), 0)
        WSC.betreff = nz(r("BETREFF"), "")
    End Sub

    Public Sub Get_Formular_info(ByVal f_id As Integer)
        Dim r As DataRow = get_row("T_FORMULAR", "F_ID", f_id)
        If r Is Nothing Then Exit Sub
        WSF.f_id = r("F_ID")
        WSF.title = nz(r("TITLE"), "")
        WSF.group_id = nz(r("GROUP_ID"), 0)
        WSF.author_id = nz(r("AUTHOR_ID"), 0)
        WSF.version = nz(r("VERSION"), 0)
    End Sub

    Public Sub get_Textbaustein_info(ByVal id As Integer)
        Dim r As DataRow = get_row("T_TXB", "ID", id)
        If r Is Nothing Then Exit Sub
        TXB.ID = r("ID")
        TXB.name = nz(r("NAME"), "")
        TXB.description = nz(r("DESCRIPTION"), "")
        TXB.Author_ID = nz(r("AUTOR_ID"), 0)
        TXB.user_version = nz(r("USER_VERSION"), 0)
        TXB.owner_version = nz(r("OWNER_VERSION"), 0)
        TXB.Status_ID = nz(r("STATUS_ID"), 0)
        TXB.datum = nz(r("DATUM"), "")
    End Sub

End Module
