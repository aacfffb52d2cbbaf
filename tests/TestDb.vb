Imports System.IO
Imports System.Reflection
Imports Janus.Windows.GridEX
Imports Mono.Data.Sqlite

''' <summary>
''' A fresh database for a test: made from the shipped schema (src/DB/schema.sql, copied beside the
''' tests) in a temp folder laid out as the installer leaves it (DB, config), with WSS.AppPath and
''' the database paths pointing there; and the helpers the test classes share.
''' </summary>
Public Module TestDb

    ''' <summary>The folder before the first start: only the template DB\DATABASE.SBD and config.</summary>
    Public Function NewFolder() As String
        If WSS.access_connection.State = ConnectionState.Open Then WSS.access_connection.Close()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "sb4_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "DB"))
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        Directory.CreateDirectory(Path.Combine(folder, "TempXML"))
        WSS.AppPath = folder
        ' Mono's file dialogs open in the folder last used; /tmp is too big for them to list.
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("SetValue").Invoke(Nothing, New Object() {"FileDialog", "LastFolder", folder})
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

    ''' <summary>Create, then the author Schmidt (ID 2, all rights) logged on in the demo.</summary>
    Public Sub CreateWithAuthor()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Create()
        WSS.demo_version = True
        WSS.WSC = New CR_info
        WSS.WSF = New F_info
        Sql("insert into T_BENUTZER (ID, NAME, KURZNAME, ART, BS, BF, FB, TB, BV, BA, AKTIV) values (2, 'Schmidt', 'SCH', 1, 1, 1, 1, 1, 1, 2, 1)")
        WSS.BEN = New BEN_info
        db_functions.Get_Benutzer_Info(2, WSS.BEN)
    End Sub

    ''' <summary>A form template with a text box Befund, a check box Kontrolle and the field Patient, and its BERICHT table.</summary>
    Public Function NewTemplate(ByVal title As String) As Integer
        Dim rpt As New DataDynamics.ActiveReports.ActiveReport
        Dim detail As DataDynamics.ActiveReports.Section = rpt.Sections("Detail")
        detail.Controls.Add(New DataDynamics.ActiveReports.TextBox With {.Name = "Befund", .Tag = "Befund", .Top = 0.2, .Left = 0.2, .Width = 5})
        detail.Controls.Add(New DataDynamics.ActiveReports.CheckBox With {.Name = "Kontrolle", .Tag = "Kontrolle", .Text = "Kontrolle nötig", .Top = 0.6, .Left = 0.2, .Width = 3})
        detail.Controls.Add(New DataDynamics.ActiveReports.TextBox With {.Name = "Patient", .DataField = "Name Patient", .Top = 1.0, .Left = 0.2, .Width = 3})
        Dim f_id As Integer = db_functions.AddNew_Formular(rpt, 2, title, 1, 1)
        db_functions.create_bericht_table(f_id, rpt)
        Return f_id
    End Function

    ''' <summary>Runs on the database, or before the first start on the template it is copied from.</summary>
    Public Function Sql(ByVal text As String, ByVal ParamArray args() As Object) As Object
        Dim db As String = If(File.Exists(WSS.AccessDB), WSS.AccessDB, WSS.TemplateDB)
        Using c As New SqliteConnection("Data Source=" & db.Replace("\"c, "/"c))
            c.Open()
            Using cmd As New SqliteCommand(text, c)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>A member of a form: a WithEvents member (compiled as a property) or a field.</summary>
    Public Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Any)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType().GetField(name, Any).GetValue(o)
    End Function

    ''' <summary>Calls a hidden method, as the control's events do.</summary>
    Public Function Raise(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, Any).Invoke(o, args)
    End Function

    Public Sub SelectId(ByVal grid As GridEX, ByVal id As Object)
        Assert.True(grid.FindAll(New GridEXFilterCondition(grid.RootTable.Columns(0), ConditionOperator.Equal, id)) > 0)
    End Sub

    Public Function FindNode(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = text Then Return n
            Dim found As TreeNode = FindNode(n.Nodes, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Starts the main window as Sub Main does; the splash screen is closed at once.</summary>
    Public Function StartMain() As FrmMain
        Dim main As New FrmMain
        Using New DialogDriver(DialogDriver.Answer(DialogResult.Cancel))
            main.Show()
        End Using
        Return main
    End Function

End Module

''' <summary>A test class that disposes the forms its tests open and the dialogs they meet, and fails on a dialog no step answered.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly forms As New List(Of Form)
    Private ReadOnly unexpected As New DialogDriver()

    Protected Function Open(Of T As Form)(ByVal f As T) As T
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        unexpected.Dispose()
        For Each f As Form In forms.Concat(DialogDriver.Shown)
            If Not f.IsDisposed Then f.Dispose()
        Next
        DialogDriver.Shown.Clear()
        Assert.Empty(unexpected.Titles)
    End Sub
End Class
