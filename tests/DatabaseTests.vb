Imports System.IO

''' <summary>Issue 4: the database behind the program's own callers, on a fresh database per test.</summary>
Public Class DatabaseTests
    Inherits FormTest

    <Fact>
    Public Sub FirstStartGivesTheDemoAndLogsOnTheAdministrator()
        TestDb.NewFolder()
        Assert.True(DB_Connection.CheckForNewInstallation())
        Assert.True(File.Exists(WSS.AccessDB))
        Assert.True(File.Exists(WSS.AppPath & "\config\upgrade.txt"))
        Assert.True(DB_Connection.First_Connection())
        Assert.Equal(ConnectionState.Open, WSS.access_connection.State)

        Assert.True(Lizenzierung.VerifyLicense())
        Assert.False(Lizenzierung.license_ok)
        Assert.EndsWith("Demoversion", Lizenzierung.ProgramHeader)
        Lizenzierung.check_demo()
        Assert.True(WSS.demo_version)

        Dim l_ID As String = db_functions.one_shot_query("select ID from T_BENUTZER where STAN_BEN = true", False)
        Assert.Equal("1", l_ID)
        WSS.BEN = New BEN_info
        db_functions.Get_Benutzer_Info(CInt(l_ID), WSS.BEN)
        Assert.Equal("Administrator", WSS.BEN.name)
        Assert.Equal(3, WSS.BEN.Art)
        Assert.True(WSS.BEN.BV And WSS.BEN.BS And WSS.BEN.BF And WSS.BEN.FB And WSS.BEN.TB)
        Assert.Equal(2, WSS.BEN.BA)
    End Sub

    <Fact>
    Public Sub ConnectionDialogQuits()
        TestDb.NewFolder()
        Using d As New DialogDriver(Sub(f As Form) CType(f, frm_Connection).cmd_quit.PerformClick())
            Assert.False(DB_Connection.Test_Connection())
            Assert.Equal(New String() {"Datenbankverbindung"}, d.Titles.ToArray())
        End Using
        Assert.True(DB_Connection.Quit)
    End Sub

End Class
