Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>
''' A fresh database for a test: made from the shipped schema (src/DB/schema.sql, copied beside the
''' tests) in a temp folder laid out as the installer leaves it (DB, config), with WSS.AppPath and
''' the database paths pointing there.
''' </summary>
Public Module TestDb

    ''' <summary>The folder before the first start: only the template DB\DATABASE.SBD and config.</summary>
    Public Function NewFolder() As String
        If WSS.access_connection.State = ConnectionState.Open Then WSS.access_connection.Close()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "sb4_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "DB"))
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        WSS.AppPath = folder
        WSS.OldAppPath = folder & "\alt"
        WSS.OldAccessDB = WSS.OldAppPath & "\DB\DATABASE.MDB"
        WSS.AccessDB = folder & "\DB\DATABASE.MDB"
        WSS.UpdateDB = folder & "\DB\UPDATE.MDB"
        WSS.TemplateDB = folder & "\DB\DATABASE.SBD"
        Using c As New SqliteConnection("Data Source=" & WSS.TemplateDB.Replace("\"c, "/"c))
            c.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")), c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return folder
    End Function

    ''' <summary>The database as the first start leaves it, connected through WSS.New_Connection.</summary>
    Public Sub Create()
        NewFolder()
        File.Copy(WSS.TemplateDB, WSS.AccessDB)
        If Not WSS.New_Connection(True) Then Throw New InvalidOperationException("Keine Verbindung zu " & WSS.AccessDB)
    End Sub

End Module
