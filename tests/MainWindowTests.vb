Imports Mono.Data.Sqlite

''' <summary>
''' The main window FrmMain on a fresh database folder: started as Sub Main starts it, then driven
''' through its tree, grid, toolbar and menus.
''' </summary>
Public Class MainWindowTests
    Inherits FormTest

    ''' <summary>
    ''' The window under test. Start sets it, and TheStartBringsInANewerFormFromTheUpdateDatabase
    ''' sets it directly.
    ''' </summary>
    Private main As FrmMain

    ''' <summary>
    ''' Each test gets a fresh database folder and reset shared state: no mandant, a new user
    ''' record, new printer settings and both licence flags off, so the program starts as a demo.
    ''' </summary>
    Public Sub New()
        TestDb.NewFolder()
        WSS.Mandant = Nothing
        WSS.BEN = New BEN_info
        WSS.stampante = New System.Drawing.Printing.PrinterSettings
        Lizenzierung.license_ok = False
        Lizenzierung.licensed = False
    End Sub

    ''' <summary>
    ''' Starts the window through StartMain and adds it to the inherited forms list along with the
    ''' other forms of the test.
    ''' </summary>
    Private Sub Start()
        main = StartMain()
        forms.Add(main)
    End Sub

    ''' <summary>A form template 9001 with two reports on it (9101 status 1, 9102 status 2).</summary>
    Private Sub AddReports()
        Sql("insert into T_FORMULAR (F_ID, TITLE, AUTHOR_ID, GROUP_ID, AKTIV, VERSION) values (9001, 'Arztbrief', 1, 1, 1, 1)")
        ' Both reports belong to user 1, the administrator on a fresh database. The two statuses
        ' let a test change one report and delete the other.
        Sql("insert into T_CROSS (ID, TITLE, STATUS, F_ID, BENUTZER_ID, AUTHOR_ID, DATUM) values (9101, 'Brief A', 1, 9001, 1, 1, '2024-01-02'), (9102, 'Brief B', 2, 9001, 1, 1, '2024-01-03')")
    End Sub

    Private Sub SelectNode(ByVal path As String)
        ' Only SelectedNode is set and nothing is clicked. The tests below rely on this alone to
        ' switch the window's status and refill the grid.
        main.TreeView1.SelectedNode = FindNode(main.TreeView1.Nodes, path)
    End Sub

    Private Shared Sub MouseUp(ByVal c As Control, ByVal x As Integer, ByVal y As Integer)
        ' Raises OnMouseUp as a single left-button release at the given client coordinates, with
        ' no mouse down before it.
        Raise(c, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    <Fact>
    Public Sub ABackupIsMadeAndRestored()
        ' The zip path used for the backup and later for the restore.
        Dim zip As String = WSS.AppPath & "\DB\sicherung.zip"
        ' Kept so the Finally block can put the real computer name back.
        Dim pc As String = Environment.GetEnvironmentVariable("COMPUTERNAME")
        Start()
        ' The backup and restore threads may touch the forms only through Invoke.
        Control.CheckForIllegalCrossThreadCalls = True
        ' This value goes into the backup. It is changed later, so the restore can be seen to
        ' bring it back.
        Sql("insert into T_PATIENTS (ID, NAME, AKTIV) values (5001, 'Vorher', 1)")
        Try
            ' Under another computer name the backup shows exactly one dialog and goes no further.
            ' The driver answers it with OK.
            Environment.SetEnvironmentVariable("COMPUTERNAME", "ANDERER-PC")
            Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
                main.mnu_db_backup.PerformClick()
                Assert.Equal(1, d.Titles.Count)
            End Using
        Finally
            ' Restored in Finally, so a failed assertion does not leave the other name set for
            ' later tests.
            Environment.SetEnvironmentVariable("COMPUTERNAME", pc)
        End Try

        ' The first step does nothing, so that dialog stays open. Because the driver has marked it
        ' as seen, the next step goes to the next modal dialog, the file dialog. The third dialog,
        ' titled Sichern, gets OK.
        Using d As New DialogDriver(Sub(f As Form)
                                    End Sub, DialogDriver.ChooseFile(zip), DialogDriver.Answer(DialogResult.OK))
            main.mnu_db_backup.PerformClick()
            Assert.Equal("Sichern", d.Titles(2))
        End Using
        ' The archive is opened with forward slashes. Its first entry must be database.mdb.
        Using z As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip.Replace("\"c, "/"c))
            Assert.Equal("database.mdb", z(0).Name)
        End Using
        ' After the backup, no database.mdb may be left in AppPath.
        Assert.False(IO.File.Exists(WSS.AppPath & "\database.mdb"))

        ' The name is changed after the backup, so only a working restore can bring back Vorher.
        Sql("update T_PATIENTS set NAME = 'Nachher' where ID = 5001")
        ' The status form is opened directly with isBackup False. mainForm is set so the restore
        ' can report back to the main window, as the dbIsRestored assertion below shows.
        Dim frm As New backupstatus
        frm.isBackup = False
        frm.mainForm = main
        ' The driver must exist before ShowDialog, because ShowDialog blocks. Its timer keeps
        ' ticking inside the modal loop.
        Using d As New DialogDriver(Sub(f As Form)
                                    End Sub, DialogDriver.ChooseFile(zip), DialogDriver.Answer(DialogResult.OK))
            frm.ShowDialog()
            Assert.Equal("Wiederherstellen", d.Titles(2))
        End Using
        Control.CheckForIllegalCrossThreadCalls = False
        ' The main window records that a restore took place.
        Assert.True(main.dbIsRestored)
        ' The row is back to its value at backup time.
        Assert.Equal("Vorher", Sql("select NAME from T_PATIENTS where ID = 5001"))
    End Sub

    <Fact>
    Public Sub StartOnAFreshFolderReachesTheMainWindowWithTheAdministrator()
        Start()
        ' The first start creates the database file in the fresh folder.
        Assert.True(IO.File.Exists(WSS.AccessDB))
        Assert.True(main.Visible)
        ' With no prior logon, user 1, the administrator, is signed in.
        Assert.Equal(1, WSS.BEN.ID)
        Assert.Equal("Benutzer: Administrator (Administrator)", main.StatusBar1.Text)
        ' The title says demo because the constructor cleared both licence flags.
        Assert.Equal("Starke Berichte 4   -   Demoversion", main.Text)
        Assert.True(WSS.demo_version)
        Assert.Equal("Berichte", main.TreeView1.SelectedNode.Text)
        Assert.True(main.menu_bericht.Enabled And main.mnu_datei_datenbank.Enabled)
    End Sub

    <Fact>
    Public Sub TheStartBringsInANewerFormFromTheUpdateDatabase()
        ' The update database starts as a copy of the template, so it has the full schema before
        ' the three forms are added.
        IO.File.Copy(WSS.TemplateDB, WSS.UpdateDB)
        ' An empty report layout is saved and stored as UTF-8 text in LAYOUT for all three forms.
        Dim rpt As New DataDynamics.ActiveReports.ActiveReport
        Dim m As New IO.MemoryStream
        rpt.SaveLayout(m)
        Using c As New SqliteConnection("Data Source=" & WSS.UpdateDB.Replace("\"c, "/"c))
            c.Open()
            Using cmd As New SqliteCommand("insert into T_FORMULAR (F_ID, TITLE, AUTHOR_ID, VERSION, GROUP_ID, AKTIV, LAYOUT) values (7, 'Befund', 1, 2, 1, 1, @p0), (8, 'Brief', 1, 2, 1, 1, @p0), (9, 'Bogen', 1, 2, 1, 1, @p0)", c)
                ' One parameter is used for all three rows, so every form gets the same layout.
                cmd.Parameters.AddWithValue("@p0", Text.Encoding.UTF8.GetString(m.ToArray()))
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The window is created here and not through Start, so the update check runs only at
        ' main.Show below, inside the driver's Using block.
        main = New FrmMain
        forms.Add(main)
        ' The second form is kept out with "all forms" ticked, so the third is kept out without a question.
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Cancel), Sub(f As Form) CType(f.Controls("cmd_new"), Button).PerformClick(),
                                    Sub(f As Form)
                                        ' Ticking check_all before cmd_old applies the choice to
                                        ' the remaining forms too.
                                        CType(f.Controls("check_all"), CheckBox).Checked = True
                                        CType(f.Controls("cmd_old"), Button).PerformClick()
                                    End Sub, DialogDriver.Answer(DialogResult.OK))
            main.Show()
            ' Four dialogs in all: the first is cancelled and the fourth gets OK.
            Assert.Equal(4, d.Titles.Count)
        End Using
        ' The form kept out through check_all never reaches the database.
        Assert.Null(Sql("select F_ID from T_FORMULAR where TITLE = 'Bogen'"))
        Dim f_id As Object = Sql("select F_ID from T_FORMULAR where TITLE = 'Befund' and VERSION = 2 and AKTIV = 1")
        Assert.NotNull(f_id)
        ' Taking a form in also creates its BERICHT_ table, named after the form's F_ID.
        Assert.NotNull(Sql("select name from sqlite_master where name = 'BERICHT_' || @p0", f_id))
        SelectNode("Formulare")
        ' The Formulare list shows exactly one form.
        Assert.Equal(1, main.datagrid.RowCount)
    End Sub

    <Fact>
    Public Sub ASelectedTreeNodeFillsTheGrid()
        Start()
        Sql("insert into T_PATIENTS (ID, NAME, VORNAME, AKTIV) values (5001, 'Muster', 'Max', 1)")
        SelectNode("Patienten")
        ' Selecting a node switches the window's status to match.
        Assert.Equal(FrmMain.stat.patient, main.status)
        Assert.Equal(1, main.datagrid.RowCount)
        Assert.Equal("Muster", main.datagrid.GetRow(0).Cells("Name").Text)
        ' The toolbar's New button is relabelled for the current list.
        Assert.Equal("Neuer Patient", main.tb1_btn_new.Text)
        SelectNode("Mitarbeiter")
        Assert.Equal("Administrator", main.datagrid.GetRow(0).Cells("Kurzname").Text)
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            ' The administrator's row gets a confirmation titled Benutzer löschen. Even after OK,
            ' the row stays active, as the next assertion checks.
            main.tb1_btn_delete.ToolItem.PerformClick()
            Assert.Equal("Benutzer löschen", d.Titles(0))
        End Using
        Assert.Equal(1L, Sql("select AKTIV from T_BENUTZER where ID = 1"))
        ' Without the BV right a user may edit the own row but create no user.
        WSS.BEN.BV = False
        SelectId(main.datagrid, 1)
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            ' Without BV, New on the user's own selected row opens the edit dialog, titled
            ' Benutzer bearbeiten.
            main.tb1_btn_new.ToolItem.PerformClick()
            Assert.Equal("Benutzer bearbeiten", d.Titles(0))
        End Using
    End Sub

    <Fact>
    Public Sub AReportStatusIsChangedAndReleaseNeedsTheRight()
        AddReports()
        Start()
        SelectNode("Berichte")
        Assert.Equal(2, main.datagrid.RowCount)
        SelectId(main.datagrid, 9101)
        ' Selecting a grid row also sets the shared current report ID.
        Assert.Equal(9101, WSS.WSC.CR_ID)
        main.cm_status_2.PerformClick()
        ' The context-menu item writes the new status straight to T_CROSS.
        Assert.Equal(2L, Sql("select STATUS from T_CROSS where ID = 9101"))
        ' After the change the grid still has 9101 selected.
        Assert.Equal("9101", main.datagrid.SelectedItems(0).GetRow.Cells(0).Text)
        ' A release on the grid, then a switch away and back, before the status is set back to 1
        ' and the selection is checked again.
        MouseUp(main.datagrid, 5, 5)
        SelectNode("Patienten")
        SelectNode("Berichte")
        SelectId(main.datagrid, 9101)
        main.cm_status_1.PerformClick()
        Assert.Equal("9101", main.datagrid.SelectedItems(0).GetRow.Cells(0).Text)

        ' Takes away the BF right, which mnu_status_3 needs.
        WSS.BEN.BF = False
        SelectId(main.datagrid, 9101)
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            main.mnu_status_3.PerformClick()
            ' Without BF only one message appears, and the status stays at 1.
            Assert.Equal(1, d.Titles.Count)
        End Using
        Assert.Equal(1L, Sql("select STATUS from T_CROSS where ID = 9101"))

        ' With no row selected a report is asked for.
        main.datagrid.View.CurrentCell = Nothing
        ' Filled inside the step, so the assertion can run after the driver is gone.
        Dim text As String = ""
        Using d As New DialogDriver(Sub(f As Form)
                                        text = DialogDriver.MessageText(f)
                                        f.DialogResult = DialogResult.OK
                                    End Sub)
            main.cm_status_2.PerformClick()
        End Using
        ' With no current cell, the status item only shows this message.
        Assert.Equal("Bitte wahlen Sie einen Bericht", text)
    End Sub

    <Fact>
    Public Sub AReportIsDeletedFromTheToolbar()
        AddReports()
        Start()
        SelectNode("Berichte")
        SelectId(main.datagrid, 9102)
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes))
            main.tb1_btn_delete.ToolItem.PerformClick()
        End Using
        ' Deleting from the toolbar marks the report with STATUS -1 and does not remove the row.
        Assert.Equal(-1L, Sql("select STATUS from T_CROSS where ID = 9102"))
        ' The marked report leaves the grid, so only 9102's sibling remains.
        Assert.Equal(1, main.datagrid.RowCount)
    End Sub

    <Fact>
    Public Sub TheMandantFilterNarrowsTheLists()
        Sql("insert into T_PATIENTS (ID, NAME, AKTIV, MANDANT) values (5001, 'Alpha', 1, '111111111'), (5002, 'Beta', 1, '222222222')")
        Start()
        ' The mandant box holds the two mandants plus one more entry.
        Assert.Equal(3, main.tb1_Mandant.Items.Count)
        SelectNode("Patienten")
        Assert.Equal(2, main.datagrid.RowCount)
        ' Setting the box's text sets the shared mandant. The tree keeps its node, and the grid is
        ' refiltered to that mandant's patients.
        main.tb1_Mandant.Text = "222222222"
        Assert.Equal("222222222", WSS.Mandant)
        Assert.Equal("Patienten", main.TreeView1.SelectedNode.Text)
        Assert.Equal(1, main.datagrid.RowCount)
        Assert.Equal("Beta", main.datagrid.GetRow(0).Cells("Name").Text)
    End Sub

    <Fact>
    Public Sub AQuickAccessButtonIsAddedKeptAndUsed()
        Start()
        SelectNode("Patienten")
        ' Adds the current tree path to the quick-access bar.
        main.cnt_schnellzugriffleiste.PerformClick()
        main.Close()
        ' Closing the window writes the path for user 1 to T_SETTINGS.
        Assert.Equal("Patienten", Sql("select TREEPATH from T_SETTINGS where USERID = 1"))

        ' A second start reads the path back and builds one button from it.
        Start()
        Dim items = main.ButtonBar1.Groups("main").Items
        Assert.Equal(1, items.Count)
        Assert.Equal("Patienten", items(0).Text)
        SelectNode("Berichte")
        ' Releasing the mouse on the button bar at (10, 44) takes the tree back to Patienten and
        ' switches the status to match.
        MouseUp(main.ButtonBar1, 10, 24 + 20)
        Assert.Equal("Patienten", main.TreeView1.SelectedNode.Text)
        Assert.Equal(FrmMain.stat.patient, main.status)
    End Sub

    <Fact>
    Public Sub TheGridLayoutIsKeptPerUserAndRestored()
        Start()
        SelectNode("Patienten")
        ' Hides one column and widens another, so that both changes can be checked after the
        ' reload.
        main.datagrid.RootTable.Columns("Ort").Visible = False
        main.datagrid.ViewColumn(main.datagrid.RootTable.Columns("Name")).Width = 180
        ' The release on the grid stores the layout for user 1 under the name patient.
        MouseUp(main.datagrid, 5, 5)
        Assert.NotNull(Sql("select GRIDLAYOUT from T_GRIDLAYOUTS where USER_ID = 1 and GRIDNAME = 'patient'"))
        ' Switching away and back reloads the grid from the stored layout.
        SelectNode("Empfänger")
        SelectNode("Patienten")
        Assert.False(main.datagrid.RootTable.Columns("Ort").Visible)
        Assert.Equal(180, main.datagrid.ViewColumn(main.datagrid.RootTable.Columns("Name")).Width)
        ' A column that was not touched keeps its default visibility.
        Assert.True(main.datagrid.RootTable.Columns("Plz").Visible)
    End Sub

    <Fact>
    Public Sub ThePrinterIsKeptInTheConfig()
        Start()
        ' The name a fresh PrinterSettings reports, which the printer dialog keeps when it gets
        ' OK.
        Dim printer As String = New System.Drawing.Printing.PrinterSettings().PrinterName
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            main.mnu_datei_drucker.PerformClick()
        End Using
        ' The chosen printer is stored in the stampante column of t_config.
        Assert.Equal(printer, Sql("select stampante from t_config"))
        Dim loaded As New System.Drawing.Printing.PrinterSettings
        ' Fills the given settings object from the stored name.
        main.load_printer_settings(loaded)
        Assert.Equal(printer, loaded.PrinterName)
    End Sub

    <Fact>
    Public Sub AWrongLicenceCodeIsRefused()
        Start()
        Using d As New DialogDriver(Sub(f As Form)
                                        ' The first modal dialog is the licence form. It is filled
                                        ' with a code that does not match the other fields.
                                        Dim lic As Frm_Lizenzierung = f
                                        lic.txt_name.Text = "Praxis Muster"
                                        lic.txt_IK.Text = "123456789"
                                        lic.txt_kundennr.Text = "4711"
                                        lic.txt_lizenzcode.Text = "ABCDEFGH"
                                        ' The clicks are posted to run after the driver's tick
                                        ' returns. cmd_ok opens a message box, which the second
                                        ' step answers with OK, and cmd_cancel then closes the
                                        ' licence form.
                                        lic.BeginInvoke(New MethodInvoker(Sub()
                                                                              lic.cmd_ok.PerformClick()
                                                                              lic.cmd_cancel.PerformClick()
                                                                          End Sub))
                                    End Sub, DialogDriver.Answer(DialogResult.OK))
            main.mnu_lizenzierung.PerformClick()
            Assert.Equal(2, d.Titles.Count)
            ' The refusal message carries the same title as the licence form.
            Assert.Equal(d.Titles(0), d.Titles(1))
        End Using
        ' No licence row is stored, and the program stays a demo.
        Assert.Equal(0L, Sql("select count(*) from T_LICENSE"))
        Assert.True(WSS.demo_version)
        Assert.True(WSS.QuitLicense)
    End Sub
End Class
