''' <summary>Master data: patients, recipients and users in frm_select, Fachbereiche in the main window, form groups, the update of imported doctors.</summary>
Public Class MasterDataTests
    Inherits FormTest

    ''' <summary>
    ''' Starts every test on a fresh test database with all mandants shown, the current user ID at 0
    ''' and no own-user-only restriction.
    ''' </summary>
    Public Sub New()
        TestDb.Create()
        WSS.Mandant = "Alle"
        WSS.BEN.ID = 0
        WSS.BEN.OwnUserOnly = False
    End Sub

    ''' <summary>
    ''' Controls(name) searches only the form's direct children, so the button must sit directly on
    ''' the form.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        CType(f.Controls(name), Button).PerformClick()
    End Sub

    Private Function OpenList(ByVal table As String) As frm_select
        ' Opens the list without its select button, through the inherited Open helper.
        Return Open(New frm_select With {.table = table, .show_select_button = False})
    End Function

    ''' <summary>Neu, Bearbeiten, Auswählen and Löschen in frm_select for patients or recipients.</summary>
    Private Sub MasterRecordRoundTrip(ByVal table As String, ByVal refusal_title As String, ByVal cross_column As String)
        Dim sel As frm_select = OpenList(table)
        ' The edit dialog for a new record: three fields are filled and it is confirmed with OK.
        Using d As New DialogDriver(Sub(f As Form)
                                        f.Controls("NAME").Text = "Muster"
                                        f.Controls("VORNAME").Text = "Max"
                                        f.Controls("ORT").Text = "Köln"
                                        Click(f, "cmd_ok")
                                    End Sub)
            Click(sel, "cmd_new")
        End Using
        ' Finds the new record by name, so the table must hold no other Muster.
        Dim id As Integer = CInt(Sql("select ID from " & table & " where NAME = 'Muster'"))
        Assert.Equal(1L, Sql("select AKTIV from " & table & " where ID = @p0", id))
        ' After saving, the list has the new row selected.
        Assert.Equal(id.ToString, sel.datagrid.SelectedItems(0).GetRow.Cells(0).Text)

        Dim loaded As String = ""
        Using d As New DialogDriver(Sub(f As Form)
                                        ' Reading ORT before changing anything proves the edit
                                        ' dialog loads the stored record.
                                        loaded = f.Controls("ORT").Text
                                        f.Controls("VORNAME").Text = "Moritz"
                                        Click(f, "cmd_ok")
                                    End Sub)
            SelectId(sel.datagrid, id)
            Click(sel, "cmd_update")
        End Using
        Assert.Equal("Köln", loaded)
        Assert.Equal("Moritz", Sql("select VORNAME from " & table & " where ID = @p0", id))

        SelectId(sel.datagrid, id)
        ' With show_select_button False, cmd_ok still picks the selected record. It hides the list
        ' and stores the ID as the current patient or recipient, depending on the table.
        Click(sel, "cmd_ok")
        Assert.False(sel.Visible)
        Assert.Equal(id, If(table = "T_PATIENTS", WSS.WSC.patient_id, WSS.WSC.doctor_id))

        ' The list is hidden after the pick, so a new one is opened.
        sel = OpenList(table)
        ' A live report now points at the record, so deleting it must be refused.
        Sql("insert into T_CROSS (ID, STATUS, " & cross_column & ") values (9001, 1, @p0)", id)
        ' The first dialog is the confirmation, answered with Yes. The second is the refusal,
        ' answered with OK.
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes), DialogDriver.Answer(DialogResult.OK))
            SelectId(sel.datagrid, id)
            Click(sel, "cmd_delete")
            Assert.Equal(refusal_title, d.Titles(1))
        End Using
        ' The refused delete leaves the record active.
        Assert.Equal(1L, Sql("select AKTIV from " & table & " where ID = @p0", id))

        ' With the report marked deleted, nothing blocks the delete any more.
        Sql("update T_CROSS set STATUS = -1 where ID = 9001")
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes))
            SelectId(sel.datagrid, id)
            Click(sel, "cmd_delete")
        End Using
        ' Deleting only sets AKTIV to 0; the row stays.
        Assert.Equal(0L, Sql("select AKTIV from " & table & " where ID = @p0", id))
        sel.Close()
    End Sub

    <Fact>
    Public Sub PatientIsCreatedEditedPickedAndDeleted()
        MasterRecordRoundTrip("T_PATIENTS", "Patient löschen", "PATIENT_ID")
    End Sub

    <Fact>
    Public Sub DoctorIsCreatedEditedPickedAndDeleted()
        MasterRecordRoundTrip("T_DOCTORS", "Empfänger löschen", "DOCTOR_ID")
    End Sub

    <Fact>
    Public Sub FachbereichIsCreatedEditedAndDeleted()
        ' This test needs the main window, so it starts on a fresh folder with no mandant and a
        ' new user record, as MainWindowTests does.
        TestDb.NewFolder()
        WSS.Mandant = Nothing
        WSS.BEN = New BEN_info
        Dim main As FrmMain = StartMain()
        forms.Add(main)
        ' Setting SelectedNode alone switches the window's list.
        Dim show_node As Action(Of String) = Sub(text As String) main.TreeView1.SelectedNode = FindNode(main.TreeView1.Nodes, text)
        show_node("Fachbereiche")
        Assert.Equal(FrmMain.stat.fachbereich, main.status)

        Using d As New DialogDriver(Sub(f As Form)
                                        f.Controls("TITLE").Text = "Kardiologie"
                                        f.Controls("DESCRIPTION").Text = "Herz"
                                        Click(f, "cmd_ok")
                                    End Sub)
            ' The toolbar's New button opens the Fachbereich dialog, which the step fills in and
            ' confirms.
            main.tb1_btn_new.ToolItem.PerformClick()
        End Using
        Dim id As Integer = CInt(Sql("select ID from T_FACHBEREIT where TITLE = 'Kardiologie'"))
        ' The new Fachbereich must get an ID above 1.
        Assert.True(id > 1)
        ' Switching away and back reloads the grid, so it includes the new row.
        show_node("Patienten")
        show_node("Fachbereiche")

        Dim loaded As String = ""
        Using d As New DialogDriver(Sub(f As Form)
                                        ' The old description is read first, to show the dialog
                                        ' was loaded with the stored row.
                                        loaded = f.Controls("DESCRIPTION").Text
                                        f.Controls("DESCRIPTION").Text = "Herz und Kreislauf"
                                        Click(f, "cmd_ok")
                                    End Sub)
            SelectId(main.datagrid, id)
            main.tb1_btn_edit.ToolItem.PerformClick()
        End Using
        Assert.Equal("Herz", loaded)
        Assert.Equal("Herz und Kreislauf", Sql("select DESCRIPTION from T_FACHBEREIT where ID = @p0", id))

        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes))
            SelectId(main.datagrid, id)
            main.tb1_btn_delete.ToolItem.PerformClick()
        End Using
        ' Unlike patients and users, a deleted Fachbereich row is removed entirely.
        Assert.Null(Sql("select ID from T_FACHBEREIT where ID = @p0", id))

        ' Formular > Organisieren opens the form groups.
        Dim organiser As Form = Nothing
        Using d As New DialogDriver(Sub(f As Form)
                                        ' The dialog is kept for the type check and closed without
                                        ' any change.
                                        organiser = f
                                        f.Close()
                                    End Sub)
            main.mnu_formular_organisieren.PerformClick()
        End Using
        Assert.IsType(Of frm_groups)(organiser)
    End Sub

    <Fact>
    Public Sub UserIsCreatedWithRightsAndLogsOn()
        Dim sel As frm_select = OpenList("T_BENUTZER")
        Using d As New DialogDriver(Sub(f As Form)
                                        f.Controls("KURZNAME").Text = "mm"
                                        f.Controls("NAME").Text = "Max Muster"
                                        ' Each combo box's Tag holds the stored values in item
                                        ' order, so IndexOf turns a value into the item index to
                                        ' select.
                                        Dim art As ComboBox = f.Controls("ART"), ba As ComboBox = f.Controls("BA")
                                        art.SelectedIndex = CType(art.Tag, ArrayList).IndexOf(1)
                                        ba.SelectedIndex = CType(ba.Tag, ArrayList).IndexOf(2)
                                        CType(f.Controls("BS"), CheckBox).Checked = True
                                        CType(f.Controls("FB"), CheckBox).Checked = True
                                        Click(f, "cmd_ok")
                                    End Sub)
            Click(sel, "cmd_new")
        End Using
        ' The new user is found by the short name the dialog saved.
        Dim id As Integer = CInt(Sql("select ID from T_BENUTZER where KURZNAME = 'mm'"))
        Dim ben As New BEN_info
        ' Reads the stored user back into a separate record.
        db_functions.Get_Benutzer_Info(id, ben)
        Assert.Equal("mm", ben.kurzname)
        Assert.Equal("Max Muster", ben.name)
        Assert.Equal(1, ben.Art)
        Assert.Equal(2, ben.BA)
        Assert.True(ben.BS And ben.FB)
        ' Rights that were left unticked are stored as False.
        Assert.False(ben.BF Or ben.TB Or ben.BV)

        Dim loaded As Boolean
        Using d As New DialogDriver(Sub(f As Form)
                                        ' Reading BS first shows the edit dialog loaded the stored
                                        ' rights.
                                        loaded = CType(f.Controls("BS"), CheckBox).Checked
                                        CType(f.Controls("BF"), CheckBox).Checked = True
                                        Click(f, "cmd_ok")
                                    End Sub)
            SelectId(sel.datagrid, id)
            Click(sel, "cmd_update")
        End Using
        Assert.True(loaded)
        db_functions.Get_Benutzer_Info(id, ben)
        Assert.True(ben.BF)
        sel.Close()

        ' A cancelled logon leaves the user ID at 0, as set in the constructor.
        Using d As New DialogDriver(Sub(f As Form) Click(f, "cmd_cancel"))
            Dim frm As New Login
            frm.ShowDialog()
        End Using
        Assert.Equal(0, WSS.BEN.ID)
        Using d As New DialogDriver(Sub(f As Form)
                                        Dim lst As ListBox = f.Controls("lst_benutzer")
                                        ' The list's Tag holds the user IDs in item order, so the
                                        ' new user is picked by ID.
                                        lst.SelectedIndex = CType(lst.Tag, ArrayList).IndexOf(id)
                                        Click(f, "cmd_ok")
                                    End Sub)
            Dim frm As New Login
            frm.ShowDialog()
        End Using
        ' Confirming the logon makes the picked user the current one.
        Assert.Equal(id, WSS.BEN.ID)

        sel = OpenList("T_BENUTZER")
        ' The row count before the delete, to show the deleted user leaves the list.
        Dim rows As Integer = sel.datagrid.RowCount
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes))
            SelectId(sel.datagrid, id)
            Click(sel, "cmd_delete")
        End Using
        ' Deleting a user sets AKTIV to 0, and the row drops out of the list.
        Assert.Equal(0L, Sql("select AKTIV from T_BENUTZER where ID = @p0", id))
        Assert.Equal(rows - 1, sel.datagrid.RowCount)
    End Sub

    ''' <summary>An imported doctor with a new lanr whose nummer is known updates that doctor (STA as Get_Data fills it).</summary>
    <Fact>
    Public Sub ImportedDoctorWithANewLanrUpdatesTheDoctorWithHisNummer()
        ' A doctor known only by nummer 17, still with an empty lanr.
        Sql("insert into T_DOCTORS (ID, NAME, NUMMER, LANR, MANDANT, AKTIV) values (5001, 'Alt', '17', '', '111111111', 1)")
        WSS.STA = New stammdaten_Info With {.name = "Neu", .nummer = "17", .lanr = "123456789", .mandant = "111111111"}
        ' The imported record has the same nummer and mandant, so the existing doctor is updated
        ' instead of a new one being added.
        XmlClass.updateDocRecords()
        Assert.Equal("Neu", Sql("select NAME from T_DOCTORS where ID = 5001"))
        ' The new lanr is stored on the existing row.
        Assert.Equal("123456789", Sql("select LANR from T_DOCTORS where ID = 5001"))
    End Sub

    <Fact>
    Public Sub FormGroupIsAddedRenamedAndDeleted()
        Dim frm As frm_groups = Open(New frm_groups)
        ' Each step runs while its own Click is still pending, so each dialog gets the name of its
        ' own pass.
        For Each name As String In New String() {"Befunde", "Briefe"}
            Using d As New DialogDriver(Sub(f As Form)
                                            f.Controls("txtInput").Text = name
                                            Click(f, "btnOk")
                                        End Sub)
                Click(frm, "btn_new")
            End Using
        Next
        ' The group is found by name, for the rename and the deletes below.
        Dim id As Integer = CInt(Sql("select ID from T_DESCGROUP where DESC_GROUP = 'Befunde'"))

        Using d As New DialogDriver(Sub(f As Form)
                                        f.Controls("txtInput").Text = "Befundberichte"
                                        Click(f, "btnOk")
                                    End Sub)
            SelectId(frm.datagrid, id)
            Click(frm, "btn_edit")
        End Using
        Assert.Equal("Befundberichte", Sql("select DESC_GROUP from T_DESCGROUP where ID = @p0", id))

        ' An active form in the group blocks its deletion.
        Sql("insert into T_FORMULAR (F_ID, TITLE, GROUP_ID, AKTIV) values (9001, 'Arztbrief', @p0, 1)", id)
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            SelectId(frm.datagrid, id)
            Click(frm, "btn_delete")
            ' Only one message appears, and the group stays.
            Assert.Equal(1, d.Titles.Count)
        End Using
        Assert.NotNull(Sql("select ID from T_DESCGROUP where ID = @p0", id))

        ' Once the form is marked with AKTIV -1, it no longer holds the group.
        Sql("update T_FORMULAR set AKTIV = -1 where F_ID = 9001")
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            SelectId(frm.datagrid, id)
            Click(frm, "btn_delete")
        End Using
        ' A deleted group is removed from T_DESCGROUP.
        Assert.Null(Sql("select ID from T_DESCGROUP where ID = @p0", id))
        frm.Close()
    End Sub
End Class
