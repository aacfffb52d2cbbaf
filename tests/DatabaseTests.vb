Imports System.IO

''' <summary>The database behind the program's own callers, on a fresh database per test.</summary>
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

        ' VerifyLicense succeeds without a licence: license_ok stays False, the header ends in
        ' "Demoversion", and check_demo then sets demo_version.
        Assert.True(Lizenzierung.VerifyLicense())
        Assert.False(Lizenzierung.license_ok)
        Assert.EndsWith("Demoversion", Lizenzierung.ProgramHeader)
        Lizenzierung.check_demo()
        Assert.True(WSS.demo_version)

        ' one_shot_query gives values as text, so the standard user's ID comes back as "1" and is
        ' converted with CInt.
        Dim l_ID As String = db_functions.one_shot_query("select ID from T_BENUTZER where STAN_BEN = true", False)
        Assert.Equal("1", l_ID)
        ' A fresh BEN_info makes sure every field checked below was filled by Get_Benutzer_Info.
        WSS.BEN = New BEN_info
        db_functions.Get_Benutzer_Info(CInt(l_ID), WSS.BEN)
        Assert.Equal("Administrator", WSS.BEN.name)
        Assert.Equal(3, WSS.BEN.Art)
        ' All five permission flags must be True for And to give True.
        Assert.True(WSS.BEN.BV And WSS.BEN.BS And WSS.BEN.BF And WSS.BEN.FB And WSS.BEN.TB)
        Assert.Equal(2, WSS.BEN.BA)
    End Sub

    <Fact>
    Public Sub ConnectionDialogQuits()
        TestDb.NewFolder()
        ' The handler presses cmd_quit on the connection form. Test_Connection then returns False
        ' after exactly one dialog and leaves Quit set.
        Using d As New DialogDriver(Sub(f As Form) CType(f, frm_Connection).cmd_quit.PerformClick())
            Assert.False(DB_Connection.Test_Connection())
            Assert.Equal(New String() {"Datenbankverbindung"}, d.Titles.ToArray())
        End Using
        Assert.True(DB_Connection.Quit)
    End Sub

    <Fact>
    Public Sub AccessDialectRunsOnTheDatabase()
        TestDb.Create()
        ' #date#, a number given as text, then Format, left, + and count (x)
        db_functions.sql_cmd("insert into T_PATIENTS (ID, NAME, VORNAME, DATUM, AKTIV) values (3000, 'Muster', 'Eva', #3/5/2001#, '1')", False)
        Assert.Equal("05.03.2001", db_functions.one_shot_query("select Format(datum, 'dd.mm.yyyy') from T_PATIENTS where ID = 3000", False))
        Assert.Equal("05.03.2001", db_functions.one_shot_query("select top 1 left(Datum, 10) as Datum from T_PATIENTS where ID = 3000", False))
        Assert.Equal("Muster, Eva", db_functions.one_shot_query("select (name + ', ' + vorname) from T_PATIENTS where name = 'Muster'", False))
        ' count comes back as text "1" too.
        Assert.Equal("1", db_functions.one_shot_query("select count (ID) from T_PATIENTS where aktiv = 1", False))
        ' mandant was never set, so iif(isnull(…)) takes the first branch.
        Assert.Equal("(ohne IK)", db_functions.one_shot_query("select iif(isnull(mandant), '(ohne IK)', mandant) from T_PATIENTS where ID = 3000", False))
        ' With top 1 and descending order, the highest T_ART ID below 3 wins.
        Assert.Equal("Mitarbeiter", db_functions.one_shot_query("select top 1 DESCRIPTION from T_ART where ID < 3 order by ID desc", False))

        ' parenthesised joins, [names], True, Yes/No as Boolean
        Dim rdr As Object = Nothing
        rdr = db_functions.sql_query("SELECT T_BENUTZER.NAME as [Name, Benutzer], T_BENUTZER.BV as [Benutzer verwalten], T_BA.DESCRIPTION as [Berichte anzeigen] FROM (T_BENUTZER INNER JOIN T_ART ON T_BENUTZER.ART = T_ART.ID) INNER JOIN T_BA ON T_BENUTZER.BA = T_BA.ID WHERE T_BENUTZER.STAN_BEN = true", rdr)
        Assert.True(rdr.Read())
        Assert.Equal("Administrator", rdr("Name, Benutzer"))
        ' The Yes/No column must read as the Boolean True, not a number.
        Assert.Equal(True, rdr("Benutzer verwalten"))
        Assert.Equal("Alle Berichte", rdr("Berichte anzeigen"))
        ' Closing the reader before the delete.
        rdr.Close()

        db_functions.sql_cmd("delete * from T_PATIENTS where ID = 3000", False)
        ' The Access form "delete *" must remove the row, and a query with no row gives Nothing.
        Assert.Null(db_functions.one_shot_query("select name from T_PATIENTS where ID = 3000", False))
    End Sub
End Class
