Imports DataDynamics.ActiveReports

''' <summary>
''' The form designer, opened as FrmMain.call_Designer opens it: templates saved to T_FORMULAR (layout),
''' BERICHT_&lt;F_ID&gt; (the report values) and T_FIELDEF (field definitions).
''' </summary>
Public Class DesignerTests
    Inherits FormTest

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on the database that
    ''' CreateWithAuthor sets up. A new form saved here is expected to carry AUTHOR_ID 2, the ID of
    ''' the user logged on by that setup.
    ''' </summary>
    Public Sub New()
        TestDb.CreateWithAuthor()
    End Sub

    Private Function Columns(ByVal table As String) As String()
        Return CStr(Sql("select group_concat(name) from pragma_table_info(@p0)", table)).Split(","c)
    End Function

    ''' <summary>
    ''' The designer's inner ActiveReports designer is a member that the tests fetch by name through
    ''' Member.
    ''' </summary>
    Private Shared Function Designer1(ByVal d As Designer) As DataDynamics.ActiveReports.Design.Designer
        Return Member(d, "Designer1")
    End Function

    ''' <summary>
    ''' Looks up a menu item field by name and clicks it, so the designer's own handler runs.
    ''' </summary>
    Private Shared Sub Click(ByVal d As Designer, ByVal item As String)
        CType(Member(d, item), MenuItem).PerformClick()
    End Sub

    ''' <summary>As call_Designer: a new form once group_choice has set title and group, or the form f_id.</summary>
    Private Function OpenDesigner(ByVal f_id As Integer, Optional ByVal title As String = "") As Designer
        If f_id = 0 Then
            WSS.WSF.group_id = 1
            WSS.WSF.title = title
            WSS.WSF.author_id = WSS.BEN.ID
            WSS.WSF.f_id = 0
            WSS.WSF.version = 0
            WSS.WSC.status = 1
        Else
            db_functions.Get_Formular_info(f_id)
        End If
        Return Open(New Designer)
    End Function

    ''' <summary>Picks tool in the toolbox and clicks into the detail section at (x, y).</summary>
    Private Shared Sub Draw(ByVal d As Designer, ByVal tool As String, ByVal x As Integer, ByVal y As Integer)
        ' The toolbox button is matched on its Tag. First throws if no button carries that tool
        ' name. Raising OnButtonClick arms the tool, and the mouse-down on the section surface
        ' places the control.
        Dim tlb As System.Windows.Forms.ToolBar = Member(d, "tlbARToolbox")
        Dim btn As ToolBarButton = tlb.Buttons.Cast(Of ToolBarButton).First(Function(b) CStr(b.Tag) = tool)
        Raise(tlb, "OnButtonClick", New ToolBarButtonClickEventArgs(btn))
        ' the designer's area holds a caption and a surface per section: PageHeader, Detail, PageFooter
        Raise(Designer1(d).Controls(0).Controls(3), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Types title into the input box and presses OK.</summary>
    Private Shared Function Title(ByVal text As String) As Action(Of Form)
        ' Returns a handler for the input dialog. Find(...)(0) throws if the dialog has no
        ' txtInput or btnOk.
        Return Sub(f As Form)
                   f.Controls.Find("txtInput", True)(0).Text = text
                   CType(f.Controls.Find("btnOk", True)(0), Button).PerformClick()
               End Sub
    End Function

    Private Function ControlNames(ByVal rpt As ActiveReport) As String()
        ' The names keep the order in which controls were added, so tests compare them against the
        ' drawing order.
        Return rpt.Sections("Detail").Controls.Select(Function(c) c.Name).ToArray()
    End Function

    <Fact>
    Public Sub NewFormIsSavedWithItsTableAndLayout()
        ' No handlers are given; the driver only records the dialogs shown, and exactly one is
        ' expected on save-and-exit.
        Using dlg As New DialogDriver()
            Dim d As Designer = OpenDesigner(0, "Befundbogen")
            Draw(d, "Label", 10, 10)
            Draw(d, "CheckBox", 10, 40)
            ' Added straight to the report, bound to "Name Patient". It is what makes HAS_PATIENT
            ' true, and it gets no column in the report table.
            Designer1(d).Report.Sections("Detail").Controls.Add(New DataDynamics.ActiveReports.TextBox With {.Name = "Patient", .DataField = "Name Patient", .Top = 0.8, .Width = 3})
            Click(d, "mnu_save_and_exit")
            Assert.True(d.IsDisposed)
            Assert.Equal(1, dlg.Titles.Count)
        End Using
        ' The new form was opened with version 0 and is stored as version 1, active, with the
        ' logged-on author.
        Dim f_id As Integer = CInt(Sql("select F_ID from T_FORMULAR where TITLE = 'Befundbogen' and AKTIV = 1"))
        Assert.Equal(1L, Sql("select VERSION from T_FORMULAR where F_ID = @p0", f_id))
        Assert.Equal(2L, Sql("select AUTHOR_ID from T_FORMULAR where F_ID = @p0", f_id))
        Assert.Equal(True, Sql("select HAS_PATIENT from T_FORMULAR where F_ID = @p0", f_id))
        Assert.Equal(False, Sql("select HAS_DOCTOR from T_FORMULAR where F_ID = @p0", f_id))
        ' The report table has BID, UID and TITLE, then one column per value control. CheckBox1
        ' gets a column; Label1 and Patient do not.
        Assert.Equal(New String() {"BID", "UID", "TITLE", "CheckBox1"}, Columns("BERICHT_" & f_id))

        Dim rpt As New ActiveReport
        db_functions.load_formular_from_DB(f_id, rpt)
        Assert.Equal(New String() {"Label1", "CheckBox1", "Patient"}, ControlNames(rpt))
        Assert.Equal("Name Patient", rpt.Sections("Detail").Controls(2).DataField)
        ' Reopening the saved form gives the title "Formular " plus its name, the same controls,
        ' and a designer that is not dirty.
        Dim again As Designer = OpenDesigner(f_id)
        Assert.Equal("Formular Befundbogen", again.Text)
        Assert.Equal(New String() {"Label1", "CheckBox1", "Patient"}, ControlNames(Designer1(again).Report))
        Assert.False(Designer1(again).IsDirty)
    End Sub

    <Fact>
    Public Sub EditedFormIsSavedInPlaceAndAsNewVersionOnceReportsUseIt()
        ' The template brings Befund and Kontrolle columns. With no T_CROSS row using it, the save
        ' changes the form in place: still one T_FORMULAR row and TextBox1 added to its table.
        Dim f_id As Integer = NewTemplate("Befundbogen")
        Using dlg As New DialogDriver()
            Dim d As Designer = OpenDesigner(f_id)
            Draw(d, "TextBox", 10, 80)
            Click(d, "mnuSave")
            Assert.Equal(1L, Sql("select count(*) from T_FORMULAR"))
            Assert.Equal(False, Sql("select HAS_DOCTOR from T_FORMULAR where F_ID = @p0", f_id))
            Assert.Equal(New String() {"BID", "UID", "TITLE", "Befund", "Kontrolle", "TextBox1"}, Columns("BERICHT_" & f_id))
            d.Close()

            ' A T_CROSS row with status 1 referencing the form makes the next save create a new
            ' version. That version has a new F_ID, version 2 and the same title, and it becomes
            ' the designer's form. The old one gets AKTIV 0 and keeps its table without TextBox2.
            Sql("insert into T_CROSS (ID, TITLE, STATUS, F_ID, BID) values (3000, 'Muster', 1, @p0, 3000)", f_id)
            d = OpenDesigner(f_id)
            ' This second text box is named TextBox2 because TextBox1 is already in the layout.
            Draw(d, "TextBox", 10, 110)
            Click(d, "mnuSave")
            Dim v2 As Integer = CInt(Sql("select F_ID from T_FORMULAR where AKTIV = 1"))
            Assert.NotEqual(f_id, v2)
            Assert.Equal(v2, WSS.WSF.f_id)
            Assert.Equal(2L, Sql("select VERSION from T_FORMULAR where F_ID = @p0", v2))
            Assert.Equal("Befundbogen", Sql("select TITLE from T_FORMULAR where F_ID = @p0", v2))
            Assert.Equal(0L, Sql("select AKTIV from T_FORMULAR where F_ID = @p0", f_id))
            Assert.Contains("TextBox2", Columns("BERICHT_" & v2))
            Assert.DoesNotContain("TextBox2", Columns("BERICHT_" & f_id))
            d.Close()
            Assert.Equal(2, dlg.Titles.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsRefusesATakenTitleAndTakesANewOne()
        Dim f_id As Integer = NewTemplate("Befundbogen")
        ' The answers are used in turn. First the taken title "Befundbogen", whose message is
        ' closed with OK, and nothing is stored. Then "Kontrollbogen", whose confirmation is
        ' closed with OK. That makes 4 dialogs in all.
        Using dlg As New DialogDriver(Title("Befundbogen"), DialogDriver.Answer(DialogResult.OK),
                                      Title("Kontrollbogen"), DialogDriver.Answer(DialogResult.OK))
            Dim d As Designer = OpenDesigner(f_id)
            Click(d, "MnuSaveAs")
            Assert.Equal(1L, Sql("select count(*) from T_FORMULAR"))
            Click(d, "MnuSaveAs")
            Dim new_id As Integer = CInt(Sql("select F_ID from T_FORMULAR where TITLE = 'Kontrollbogen' and AKTIV = 1"))
            Assert.Equal(new_id, WSS.WSF.f_id)
            Assert.Equal("Formular Kontrollbogen", d.Text)
            ' Save As leaves the original active. The copy starts at version 1 with the original's
            ' value columns, and the designer switches to it.
            Assert.Equal(1L, Sql("select AKTIV from T_FORMULAR where F_ID = @p0", f_id))
            Assert.Equal(1L, Sql("select VERSION from T_FORMULAR where F_ID = @p0", new_id))
            Assert.Equal(New String() {"BID", "UID", "TITLE", "Befund", "Kontrolle"}, Columns("BERICHT_" & new_id))
            Assert.Equal(4, dlg.Titles.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewFormUnderATakenTitleOverwritesItWhenConfirmed()
        ' Yes to overwriting reuses the existing row: T_FORMULAR still holds one form, and its
        ' stored layout is now only Label1.
        Dim f_id As Integer = NewTemplate("Befundbogen")
        Using dlg As New DialogDriver(DialogDriver.Answer(DialogResult.Yes))
            Dim d As Designer = OpenDesigner(0, "Befundbogen")
            Draw(d, "Label", 10, 10)
            Click(d, "mnu_save_and_exit")
            Assert.True(d.IsDisposed)
        End Using
        Assert.Equal(1L, Sql("select count(*) from T_FORMULAR"))
        Dim rpt As New ActiveReport
        db_functions.load_formular_from_DB(f_id, rpt)
        Assert.Equal(New String() {"Label1"}, ControlNames(rpt))
    End Sub

    <Fact>
    Public Sub NewFormUnderATakenTitleStaysOpenWhenNotSaved()
        NewTemplate("Befundbogen")
        Dim d As Designer = OpenDesigner(0, "Befundbogen")
        Draw(d, "Label", 10, 10)
        ' No to overwriting, the new title's prompt cancelled; a close would ask to save (No)
        Using dlg As New DialogDriver(DialogDriver.Answer(DialogResult.No), DialogDriver.Answer(DialogResult.Cancel), DialogDriver.Answer(DialogResult.No))
            Click(d, "mnu_save_and_exit")
            Assert.False(d.IsDisposed)
        End Using
        ' the same from closing the window with Yes to saving
        Using dlg As New DialogDriver(DialogDriver.Answer(DialogResult.Yes), DialogDriver.Answer(DialogResult.No))
            d.Close()
            Assert.False(d.IsDisposed)
        End Using
        ' Neither path stored anything, so the template is still the only form.
        Assert.Equal(1L, Sql("select count(*) from T_FORMULAR"))
    End Sub

    <Fact>
    Public Sub AFailedSaveKeepsTheFormAndTheDesignerOpen()
        Dim f_id As Integer = NewTemplate("Befundbogen")
        Sql("insert into T_CROSS (ID, TITLE, STATUS, F_ID, BID) values (3000, 'Muster', 1, @p0, 3000)", f_id)
        ' SQLite's raise(abort) in the trigger makes every insert into T_FORMULAR fail, so
        ' creating the new version has to fail.
        Sql("create trigger voll before insert on T_FORMULAR begin select raise(abort, 'voll'); end")
        Dim d As Designer = OpenDesigner(f_id)
        Draw(d, "TextBox", 10, 80)
        Using dlg As New DialogDriver()
            ' a report uses the form, so a new version is due, and it cannot be stored
            Click(d, "mnuSave")
            Assert.Equal(1, dlg.Titles.Count)
        End Using
        ' After the failed save the old form stays active and WSS.WSF still points at it with
        ' version 1.
        Assert.Equal(1L, Sql("select AKTIV from T_FORMULAR where F_ID = @p0", f_id))
        Assert.Equal(f_id, WSS.WSF.f_id)
        Assert.Equal(1, WSS.WSF.version)
        ' without reports the form is stored in place, and that fails too
        Sql("delete from T_CROSS")
        ' This trigger does the same to updates, so the in-place save fails too. The designer is
        ' expected to stay open after both dialogs are answered.
        Sql("create trigger voll2 before update on T_FORMULAR begin select raise(abort, 'voll'); end")
        Using dlg As New DialogDriver(DialogDriver.Answer(DialogResult.OK), DialogDriver.Answer(DialogResult.No))
            Click(d, "mnu_save_and_exit")
            Assert.False(d.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub FieldDefinitionIsEditedAndSavedWithTheForm()
        ' Department 2 and text module 3000 give the field definition grid a row to tick and a
        ' module to pick.
        Sql("insert into T_FACHBEREIT (ID, TITLE) values (2, 'Kardiologie')")
        Sql("insert into T_TXB (ID, NAME, STATUS_ID, OWNER_VERSION) values (3000, 'Herzbefund', 1, 0)")
        Dim f_id As Integer = NewTemplate("Befundbogen")
        ' The first handler drives the field definition dialog. It ticks the row with id 2, picks
        ' list entry 0 in its TXB cell (the only module, 3000), sets the form's only ComboBox to
        ' index 2 and presses its only Button.
        Using dlg As New DialogDriver(Sub(f As Form)
                                          Dim grid As Janus.Windows.GridEX.GridEX = f.Controls.Find("GridEX1", True)(0)
                                          Dim row As Janus.Windows.GridEX.GridEXRow = grid.GetRows().First(Function(r) CInt(r.Cells("id").Value) = 2)
                                          row.Cells("check").Value = True
                                          ' the text module is picked by its name in the cell's list
                                          grid.View.CurrentCell = grid.View.Rows(row.Position).Cells(grid.RootTable.Columns("TXB").Index)
                                          grid.View.BeginEdit(True)
                                          CType(grid.View.EditingControl, ComboBox).SelectedIndex = 0
                                          grid.View.EndEdit()
                                          f.Controls.OfType(Of ComboBox).Single().SelectedIndex = 2
                                          f.Controls.OfType(Of Button).Single().PerformClick()
                                      End Sub,
                                      Sub(f As Form)
                                          CType(f.Controls.Find("radio_landscape", True)(0), RadioButton).Checked = True
                                          f.AcceptButton.PerformClick()
                                      End Sub)
            Dim d As Designer = OpenDesigner(f_id)
            Dim befund As ARControl = Designer1(d).Report.Sections("Detail").Controls(0)
            Designer1(d).Selection.Select(befund, False)
            Dim grid As PropertyGrid = Member(d, "PropertyGrid1")
            ' The grid shows my_Textbox, with widths as centimetre text in comma-decimal form. The
            ' drawn width 12,70 cm is 5 inches.
            Dim prop As my_Textbox = grid.SelectedObject
            Assert.Equal("12,70 cm", prop.Width)
            prop.Width = "2,54 cm"
            ' Setting the property through code raises no PropertyValueChanged, so the event is
            ' raised by hand to make the designer apply it. 2,54 cm gives 1.0 inch, checked to
            ' three decimals.
            Raise(grid, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, Nothing))
            Assert.Equal(1.0F, befund.Width, 3)

            Click(d, "Field_Definition")
            Assert.Equal(New String() {"Feldbeschreibung Befund"}, dlg.Titles.ToArray())
            ' The definition is first kept under BERICHT_0 with BEH 2, after index 2 was chosen in
            ' the dialog. Only saving the form copies it to the form's BERICHT_<F_ID>.
            Assert.Equal(2L, Sql("select BEH from T_FIELDEF where REP_TABLE = 'BERICHT_0' and FIELD_NAME = 'Befund' and FACH_ID = 2 and TXB_ID = 3000"))
            Click(d, "mnuPageSetup")
            Click(d, "mnuSave")
            d.Close()
        End Using
        Assert.Equal(2L, Sql("select BEH from T_FIELDEF where REP_TABLE = @p0 and FIELD_NAME = 'Befund' and FACH_ID = 2 and TXB_ID = 3000", "BERICHT_" & f_id))
        Dim rpt As New ActiveReport
        db_functions.load_formular_from_DB(f_id, rpt)
        Assert.Equal("2;", rpt.UserData)
        Assert.Equal(1.0F, rpt.Sections("Detail").Controls(0).Width, 3)
        ' A landscape page leaves a print width between 9.6 and 9.8 inches.
        Assert.InRange(rpt.PrintWidth, 9.6F, 9.8F)
    End Sub

    <Fact>
    Public Sub FieldDefinitionMadeForAControlShowsItsLinks()
        Sql("insert into T_FACHBEREIT (ID, TITLE) values (2, 'Kardiologie')")
        Sql("insert into T_TXB (ID, NAME, STATUS_ID, OWNER_VERSION) values (3000, 'Herzbefund', 1, 0)")
        Sql("insert into T_FIELDEF values ('BERICHT_0', 'Befund', 2, 3000, 1)")
        ' F_DEF_2 built for a control named Befund reads that control's BERICHT_0 row. The
        ' department row is ticked and its TXB cell holds the module ID as text.
        Using def As New F_DEF_2(New DataDynamics.ActiveReports.TextBox With {.Name = "Befund"}, Nothing)
            Dim row As DataRow = CType(def.GridEX1.DataSource, DataTable).Select("id = 2")(0)
            Assert.Equal(True, row("check"))
            Assert.Equal("3000", row("TXB"))
        End Using
    End Sub

    <Fact>
    Public Sub ALineTakesAFractionalWeightFromThePropertyGrid()
        Dim d As Designer = OpenDesigner(NewTemplate("Befundbogen"))
        Draw(d, "Line", 10, 150)
        Dim grid As PropertyGrid = Member(d, "PropertyGrid1")
        Dim weight As ComponentModel.PropertyDescriptor = ComponentModel.TypeDescriptor.GetProperties(grid.SelectedObject)("LineWeight")
        ' the text typed into the grid, converted as the grid does
        weight.SetValue(grid.SelectedObject, weight.Converter.ConvertFromString("0,5"))
        Raise(grid, "OnPropertyValueChanged", New PropertyValueChangedEventArgs(Nothing, Nothing))
        Assert.Equal(0.5F, Designer1(d).Report.Sections("Detail").Controls.OfType(Of Line).Single().LineWeight)
    End Sub

    <Fact>
    Public Sub TemplateIsExportedToTheChosenFileAndImportedIntoAnotherForm()
        Sql("insert into T_FACHBEREIT (ID, TITLE) values (2, 'Kardiologie')")
        Sql("insert into T_TXB (ID, NAME, STATUS_ID, OWNER_VERSION) values (3000, 'Herzbefund', 1, 0)")
        ' The export writes wherever the file dialog answer points, here Vorlage.zip in the
        ' program folder.
        Dim zip As String = WSS.AppPath & "\Vorlage.zip"
        Dim source As Integer = NewTemplate("Befundbogen")
        Sql("insert into T_FIELDEF values (@p0, 'Befund', 2, 3000, 1)", "BERICHT_" & source)
        Sql("insert into T_FIELDEF values ('BERICHT_0', 'Befund', 2, 3000, 1)")
        Using dlg As New DialogDriver(DialogDriver.ChooseFile(zip))
            Click(OpenDesigner(source), "mnu_export_templates")
        End Using
        Assert.True(IO.File.Exists(zip))
        ' A second form with its own 'Alt' definition is the target of the import.
        Dim f_id As Integer = db_functions.AddNew_Formular(New ActiveReport, 2, "Leer", 1, 1)
        Sql("insert into T_FIELDEF values (@p0, 'Alt', 2, 3000, 1)", "BERICHT_" & f_id)
        ' The file is chosen and the following question answered Yes. The import then replaces the
        ' target's layout with the template's Befund, Kontrolle and Patient.
        Using dlg As New DialogDriver(DialogDriver.ChooseFile(zip), DialogDriver.Answer(DialogResult.Yes))
            Dim d As Designer = OpenDesigner(f_id)
            Click(d, "mnu_import_template")
            Assert.Equal(New String() {"Befund", "Kontrolle", "Patient"}, ControlNames(Designer1(d).Report))
        End Using
        ' the imported definition replaces the designer's one; the form keeps its own until it is saved
        Assert.Equal(2L, Sql("select BEH from T_FIELDEF where REP_TABLE = 'BERICHT_0' and FIELD_NAME = 'Befund'"))
        Assert.Equal(1L, Sql("select count(*) from T_FIELDEF where REP_TABLE = 'BERICHT_0'"))
        Assert.Equal(1L, Sql("select count(*) from T_FIELDEF where REP_TABLE = @p0", "BERICHT_" & f_id))
    End Sub

    <Fact>
    Public Sub PreviewShowsTheFormAndPrintOpensThePrintDialog()
        Dim f_id As Integer = NewTemplate("Befundbogen")
        Using dlg As New DialogDriver()
            Dim d As Designer = OpenDesigner(f_id)
            Click(d, "mnu_view")
            ' DoEvents lets the preview window appear, and then it is found among the open forms.
            Application.DoEvents()
            Dim rp As Report_Preview = Application.OpenForms.OfType(Of Report_Preview)().Single()
            forms.Add(rp)
            Dim page As Integer = -1
            ' Find reports the page of the first hit in the zero-based page out-parameter, so 0 is
            ' the first page.
            Assert.True(rp.Viewer1.Document.Find("Kontrolle nötig", page))
            Assert.Equal(0, page)
            Assert.True(rp.designer)
            Assert.False(Designer1(d).IsDirty)
            ' Preview marks nothing dirty and shows no dialog. Print_Formular then shows exactly
            ' one.
            Assert.Empty(dlg.Titles)

            db_functions.Print_Formular(True, True)
            Assert.Equal(1, dlg.Titles.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FormIsDeletedUnlessReportsUseIt()
        Dim f_id As Integer = NewTemplate("Befundbogen")
        Dim main As New FrmMain
        forms.Add(main)
        Sql("insert into T_CROSS (ID, TITLE, STATUS, F_ID, BID) values (3000, 'Muster', 1, @p0, 3000)", f_id)
        Using dlg As New DialogDriver()
            ' While a T_CROSS row with status 1 uses the form, do_delete_formular returns 0, shows
            ' one message and leaves AKTIV at 1.
            Assert.Equal(0, main.do_delete_formular("Befundbogen", f_id))
            Assert.Equal(1, dlg.Titles.Count)
        End Using
        Assert.Equal(1L, Sql("select AKTIV from T_FORMULAR where F_ID = @p0", f_id))
        ' Once the report has status -1 it no longer blocks deletion. The delete returns 1 and
        ' only sets AKTIV to -1, so the row stays.
        Sql("update T_CROSS set STATUS = -1")
        Assert.Equal(1, main.do_delete_formular("Befundbogen", f_id))
        Assert.Equal(-1L, Sql("select AKTIV from T_FORMULAR where F_ID = @p0", f_id))
    End Sub

End Class
