' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider: the Data Source of the Jet connection
' string is opened as an SQLite file through Mono.Data.Sqlite; JetSql adapts the Access SQL the program sends.
Option Strict Off
Option Explicit On
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbException
        Inherits Global.System.Data.Common.DbException
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Public Property ConnectionString As String = ""
        Friend Db As SqliteConnection

        Public Sub New()
        End Sub
        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Db Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>Opens the Jet Data Source, with / for \, as an SQLite file.</summary>
        Public Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("Die Verbindung ist bereits geöffnet.")
            Dim file As String = Global.System.Text.RegularExpressions.Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", Global.System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\"c, "/"c)
            If Not Global.System.IO.File.Exists(file) Then Throw New OleDbException("Die Datei '" & file & "' konnte nicht gefunden werden.", Nothing)
            Dim c As New SqliteConnection("Data Source=" & file & ";Version=3")
            Try
                c.Open()
                For Each check As String In New String() {"PRAGMA busy_timeout = 5000", "select count(*) from sqlite_master"}
                    Using cmd As New SqliteCommand(check, c)
                        cmd.ExecuteScalar()
                    End Using
                Next
            Catch ex As SqliteException
                c.Dispose()
                Throw New OleDbException("Die Datei '" & file & "' ist keine gültige Datenbank. " & ex.Message, ex)
            End Try
            Db = c
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Exit Sub
            Db.Dispose()
            Db = Nothing
        End Sub

        ''' <summary>Only the Tables schema: TABLE_NAME in column 2, TABLE_TYPE "TABLE" or "VIEW".</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException(schema.ToString)
            Dim dt As New DataTable("Tables")
            For Each c As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "DESCRIPTION"}
                dt.Columns.Add(c)
            Next
            ' Only the fourth restriction, TABLE_TYPE, filters here; the framework's provider also
            ' filters by catalog, schema and table name in the first three.
            Dim wanted As Object = If(restrictions IsNot Nothing AndAlso restrictions.Length > 3, restrictions(3), Nothing)
            Using cmd As New SqliteCommand("select name, upper(type) from sqlite_master where type in ('table', 'view') and name not like 'sqlite%' order by name", Db)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        If wanted Is Nothing OrElse String.Equals(CStr(wanted), r.GetString(1), StringComparison.OrdinalIgnoreCase) Then
                            dt.Rows.Add(Nothing, Nothing, r.GetString(0), r.GetString(1), Nothing)
                        End If
                    End While
                End Using
            End Using
            Return dt
        End Function
    End Class

    ''' <summary>The parameters' values, bound by position to the ? placeholders; their names have no effect.</summary>
    Public Class OleDbParameterCollection
        Inherits Global.System.Collections.Generic.List(Of Object)
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub
        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Private Function Build() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Db Is Nothing Then Throw New InvalidOperationException("Die Verbindung ist nicht geöffnet.")
            Dim cmd As New SqliteCommand(JetSql.Translate(CommandText), Connection.Db)
            For i As Integer = 0 To Parameters.Count - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & (i + 1), JetSql.ToDb(Parameters(i))))
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd = Build()
                Try
                    Return cmd.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Using cmd = Build()
                Try
                    Using r = cmd.ExecuteReader()
                        Return New OleDbDataReader(r)
                    End Using
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        ''' <summary>First column of the first row; Nothing when there is no row.</summary>
        Public Function ExecuteScalar() As Object
            Dim r = ExecuteReader()
            If r.FieldCount > 0 AndAlso r.Read() Then Return r.GetValue(0)
            Return Nothing
        End Function

        ''' <summary>
        ''' This Dispose does nothing, and the class does not implement IDisposable as the
        ''' framework's OleDbCommand does.
        ''' </summary>
        Public Sub Dispose()
        End Sub
    End Class

    ''' <summary>The rows are read in full when the command runs, so no lock stays on the file.</summary>
    Public Class OleDbDataReader
        Private ReadOnly names As New Global.System.Collections.Generic.List(Of String)
        Private ReadOnly declared As New Global.System.Collections.Generic.List(Of Type)
        Friend ReadOnly Rows As New Global.System.Collections.Generic.List(Of Object())
        Private pos As Integer = -1
        Private closed As Boolean

        ''' <summary>
        ''' The whole result is converted here so the SQLite reader closes at once, unlike the
        ''' framework's reader, which fetches on each Read and keeps its connection busy until
        ''' closed.
        ''' </summary>
        Friend Sub New(ByVal r As SqliteDataReader)
            For i As Integer = 0 To r.FieldCount - 1
                names.Add(r.GetName(i))
                declared.Add(JetSql.DeclaredType(r, i))
            Next
            While r.Read()
                Dim row(r.FieldCount - 1) As Object
                For i As Integer = 0 To r.FieldCount - 1
                    row(i) = JetSql.FromDb(r, i, declared(i))
                Next
                Rows.Add(row)
            End While
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return names.Count
            End Get
        End Property
        Public ReadOnly Property HasRows As Boolean
            Get
                Return Rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            If closed Then Throw New InvalidOperationException("Der DataReader ist geschlossen.")
            pos += 1
            Return pos < Rows.Count
        End Function

        Public Function GetName(ByVal i As Integer) As String
            Return names(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            If closed OrElse pos < 0 OrElse pos >= Rows.Count Then Throw New InvalidOperationException("Es ist kein Datensatz vorhanden.")
            Return Rows(pos)(i)
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i As Integer = names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return GetValue(i)
            End Get
        End Property

        ''' <summary>The type all values of column i share, else the declared type.</summary>
        Friend Function ColumnType(ByVal i As Integer) As Type
            ' Unlike the framework, which takes a column's type from the provider's schema, the
            ' type here depends on the rows returned: an INTEGER column holding 3 and 2.5 gives
            ' Integer and Double values, so the column becomes Object.
            Dim t As Type = Nothing
            For Each row In Rows
                If TypeOf row(i) Is DBNull Then Continue For
                If t Is Nothing Then
                    t = row(i).GetType()
                ElseIf t IsNot row(i).GetType() Then
                    Return GetType(Object)
                End If
            Next
            If t Is Nothing Then t = declared(i)
            Return If(t, GetType(String))
        End Function

        Public Sub Close()
            ' Nothing is held open, so closing only blocks later reads and, unlike the framework's
            ' reader, frees no connection.
            closed = True
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand
        Friend Builder As OleDbCommandBuilder

        Public Sub New()
        End Sub
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Opens the connection for the call when it is closed, like the framework's adapter.</summary>
        Friend Function Opened(Of T)(ByVal work As Func(Of T)) As T
            Dim conn = SelectCommand.Connection
            Dim wasClosed As Boolean = conn.State = ConnectionState.Closed
            If wasClosed Then conn.Open()
            Try
                Return work()
            Finally
                If wasClosed Then conn.Close()
            End Try
        End Function

        Public Function Fill(ByVal ds As DataSet) As Integer
            Return Fill(ds, "Table")
        End Function
        Public Function Fill(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Dim dt As DataTable = ds.Tables(srcTable)
            If dt Is Nothing Then dt = ds.Tables.Add(srcTable)
            Return Fill(dt)
        End Function
        Public Function Fill(ByVal dt As DataTable) As Integer
            Dim r As OleDbDataReader = Opened(Function() SelectCommand.ExecuteReader())
            Dim map(r.FieldCount - 1) As DataColumn
            For i As Integer = 0 To r.FieldCount - 1
                Dim name As String = If(r.GetName(i) = "", "Column" & (i + 1), r.GetName(i))
                map(i) = dt.Columns(name)
                If map(i) Is Nothing OrElse Array.IndexOf(map, map(i)) < i Then
                    Dim unique As String = name
                    Dim k As Integer = 0
                    While dt.Columns.Contains(unique)
                        k += 1
                        unique = name & k
                    End While
                    map(i) = dt.Columns.Add(unique, r.ColumnType(i))
                End If
            Next
            dt.BeginLoadData()
            For Each row In r.Rows
                Dim values(dt.Columns.Count - 1) As Object
                For i As Integer = 0 To map.Length - 1
                    values(map(i).Ordinal) = row(i)
                Next
                dt.LoadDataRow(values, True)
            Next
            dt.EndLoadData()
            Return r.Rows.Count
        End Function

        Public Function Update(ByVal ds As DataSet, ByVal srcTable As String) As Integer
            Return Update(ds.Tables(srcTable))
        End Function
        Public Function Update(ByVal dt As DataTable) As Integer
            If Builder Is Nothing Then Throw New InvalidOperationException("Update erfordert einen gültigen UpdateCommand (OleDbCommandBuilder).")
            Return Opened(Function() Builder.Apply(dt))
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    ''' <summary>Writes the added, changed and deleted rows of the adapter's table, keyed by its primary key.</summary>
    Public Class OleDbCommandBuilder
        Private ReadOnly adapter As OleDbDataAdapter

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Me.adapter = adapter
            adapter.Builder = Me
        End Sub

        Friend Function Apply(ByVal dt As DataTable) As Integer
            Dim conn = adapter.SelectCommand.Connection
            ' The table is the first name after FROM in the select text; the framework's builder
            ' takes the base table from the provider's schema and refuses a select over several
            ' base tables.
            Dim table As String = Global.System.Text.RegularExpressions.Regex.Match(adapter.SelectCommand.CommandText, "\bfrom\s+(\[[^\]]+\]|\w+)", Global.System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value.Trim("["c, "]"c)
            Dim cols As New Global.System.Collections.Generic.List(Of String)
            Dim key As String = Nothing
            Using info As New SqliteCommand("PRAGMA table_info([" & table & "])", conn.Db)
                Using r = info.ExecuteReader()
                    While r.Read()
                        If dt.Columns.Contains(r.GetString(1)) Then cols.Add(dt.Columns(r.GetString(1)).ColumnName)
                        ' Only the column with pk = 1 becomes the key, so with a composite key
                        ' just its first column is matched, where the framework's builder uses all
                        ' key columns.
                        If r.GetInt32(5) = 1 Then key = r.GetString(1)
                    End While
                End Using
            End Using
            Dim n As Integer = 0
            For Each row As DataRow In dt.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent Or DataViewRowState.Deleted)
                Dim cmd As New OleDbCommand(Nothing, conn)
                If row.RowState = DataRowState.Added Then
                    cmd.CommandText = "INSERT INTO [" & table & "] ([" & String.Join("], [", cols) & "]) VALUES (" & String.Join(", ", cols.ConvertAll(Function(c) "?")) & ")"
                    For Each c In cols
                        cmd.Parameters.AddWithValue(c, row(c))
                    Next
                Else
                    If key Is Nothing OrElse Not dt.Columns.Contains(key) Then Throw New InvalidOperationException("Die dynamische SQL-Generierung wird für einen SelectCommand ohne Schlüsselspalte nicht unterstützt.")
                    If row.RowState = DataRowState.Deleted Then
                        cmd.CommandText = "DELETE FROM [" & table & "] WHERE [" & key & "] = ?"
                    Else
                        cmd.CommandText = "UPDATE [" & table & "] SET [" & String.Join("] = ?, [", cols) & "] = ? WHERE [" & key & "] = ?"
                        For Each c In cols
                            cmd.Parameters.AddWithValue(c, row(c))
                        Next
                    End If
                    cmd.Parameters.AddWithValue(key, row(key, DataRowVersion.Original))
                End If
                ' Updates and deletes match on the key alone, while the framework's builder by
                ' default also compares the other original values and raises
                ' DBConcurrencyException when no row is affected; here such a row still counts and
                ' is accepted.
                cmd.ExecuteNonQuery()
                row.AcceptChanges()
                n += 1
            Next
            Return n
        End Function
    End Class

End Namespace
