''' <summary>
''' The report editor B_Editor_2, opened as FrmMain.Call_Report_Editor opens it, on a form template saved
''' through db_functions.AddNew_Formular/create_bericht_table, with the report in T_CROSS and its values in
''' BERICHT_&lt;F_ID&gt;.
''' </summary>
Public Class ReportEditorTests
    Inherits FormTest

    ''' <summary>
    ''' ID of the "Arztbrief" template built in the constructor. Each test gets a fresh database, so
    ''' the value is fixed for that test.
    ''' </summary>
    Private ReadOnly f_id As Integer
    ''' <summary>
    ''' Matches the ID 3000 given to the patient, and to the doctor, in the constructor.
    ''' </summary>
    Private Const pat_id As Integer = 3000

    ''' <summary>
    ''' Each test starts from a new database with the logged-on author, one patient and one doctor,
    ''' both with ID 3000, and one form template with the fields Befund, Kontrolle and Patient.
    ''' </summary>
    Public Sub New()
        TestDb.CreateWithAuthor()
        WSS.Mandant = "Alle"
        db_functions.sql_cmd("insert into T_PATIENTS (ID, ANREDEKURZ, NAME, VORNAME, DATUM, STRASSE, PLZ, ORT, LAND, AKTIV) values (3000, 'Frau', 'Muster', 'Erika', #03/07/1985#, 'Hauptstr. 1', '12345', 'Berlin', '', 1)", True)
        db_functions.sql_cmd("insert into T_DOCTORS (ID, ANREDEKURZ, NAME, VORNAME, STRASSE, PLZ, ORT, LAND, AKTIV) values (3000, 'Herr', 'Doktor', 'Hans', 'Praxisweg 2', '54321', 'Hamburg', '', 1)", True)
        f_id = NewTemplate("Arztbrief")
    End Sub

    ''' <summary>
    ''' Searches the whole control tree for the name and casts the first match to T. If no control
    ''' has that name, indexing the empty result throws.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>As FrmMain.Call_Report_Editor: a new report, or the one selected in the list (Get_Cross_info, Get_Formular_info).</summary>
    Private Function OpenEditor(ByVal cr_id As Integer, Optional ByVal als_vorlage As Boolean = False) As B_Editor_2
        ' A cr_id of 0 means a new report. Any other value loads the saved report into WSS.WSC,
        ' and then its template through the f_id that loading left in WSS.WSC.
        If cr_id = 0 Then
            WSS.WSC.title = "Neue Berichte"
            WSS.WSC.fach_id = 0
        Else
            db_functions.Get_Cross_info(cr_id)
            db_functions.Get_Formular_info(WSS.WSC.f_id)
        End If
        WSS.WSC.benutzer_id = WSS.BEN.ID
        ' For a new report, the template id, BID and status are reset after the user id is set.
        ' This keeps values left over from earlier reports out of the editor.
        If cr_id = 0 Then
            WSS.WSF.f_id = 0
            WSS.WSC.BID = 0
            WSS.WSC.status = 1
        End If
        Return Open(New B_Editor_2 With {.als_vorlage = als_vorlage})
    End Function

    ''' <summary>
    ''' Fills the header page: template, patient and subject. Weiter then moves the editor to the
    ''' first field page.
    ''' </summary>
    Private Sub Header(ByVal ed As B_Editor_2)
        Ctl(Of MyMultiColumnCombo)(ed, "cmb_formular").Value = f_id
        Ctl(Of MyMultiColumnCombo)(ed, "cmb_patient").Value = pat_id
        Ctl(Of System.Windows.Forms.TextBox)(ed, "txt_title").Text = "Kontrolle"
        Ctl(Of Button)(ed, "cmd_next").PerformClick()
    End Sub

    ''' <summary>Steps through the fields with Weiter, putting in the given values; returns the values found there.</summary>
    Private Function Fill(ByVal ed As B_Editor_2, ByVal values As Dictionary(Of String, Object)) As Dictionary(Of String, Object)
        ' Fields are visited one per Weiter click, at most 10 times. The loop stops once the
        ' button reads "&Fertigstellen", the last page. Nothing is saved here; Finish does that.
        Dim found As New Dictionary(Of String, Object)
        Dim nxt As Button = Ctl(Of Button)(ed, "cmd_next")
        For i As Integer = 1 To 10
            If nxt.Text = "&Fertigstellen" Then Exit For
            Dim uc As UserControl1 = ed.current_usercontrol
            ' The field name is the part of the control's name after its last underscore, so a
            ' control named "uc_Befund" gives "Befund". A name without an underscore is used
            ' whole.
            Dim name As String = uc.Name.Substring(uc.Name.LastIndexOf("_") + 1)
            ' The value is recorded before any new value is put in, so the result shows what the
            ' field held when the page opened. Kontrolle is read from the check box; every other
            ' field from the rich text.
            found(name) = If(name = "Kontrolle", CObj(uc.CheckBox1.Checked), uc.richtext.Text)
            If values.ContainsKey(name) Then
                If name = "Kontrolle" Then uc.CheckBox1.Checked = values(name) Else uc.richtext.Text = values(name)
            End If
            nxt.PerformClick()
        Next
        Return found
    End Function

    Private Function Vals(ByVal befund As String, ByVal kontrolle As Boolean) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"Befund", befund}, {"Kontrolle", kontrolle}}
    End Function

    Private Sub Finish(ByVal ed As B_Editor_2)
        ' On the last page Weiter reads "&Fertigstellen". Clicking it saves the report and closes
        ' the editor, unless a check refuses.
        Ctl(Of Button)(ed, "cmd_next").PerformClick()
    End Sub

    Private Function NewReport(ByVal befund As String) As Integer
        Dim ed As B_Editor_2 = OpenEditor(0)
        Header(ed)
        Fill(ed, Vals(befund, True))
        Finish(ed)
        Assert.True(ed.IsDisposed)
        ' Each finished report adds a T_CROSS row, so the highest ID is the one just saved.
        Return CInt(Sql("select max(ID) from T_CROSS"))
    End Function

    <Fact>
    Public Sub NewReportIsSavedWithItsFieldValues()
        Using d As New DialogDriver()
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            Fill(ed, Vals("Keine Auffälligkeiten.", True))
            ' pan_fertig's third status option sets STATUS to 3, which the check below reads back.
            CType(Member(Member(ed, "pan_fertig"), "opt_status3"), RadioButton).Checked = True
            Finish(ed)
            Assert.True(ed.IsDisposed)
            Dim cr_id As Integer = CInt(Sql("select max(ID) from T_CROSS"))
            ' No dialog appeared while saving, so no error box was shown.
            Assert.Empty(d.Titles)
            Assert.Equal(3L, CLng(Sql("select STATUS from T_CROSS where ID = @p0", cr_id)))
            Assert.Equal(pat_id, CInt(Sql("select PATIENT_ID from T_CROSS where ID = @p0", cr_id)))
            ' TITLE is built from the patient as "Name, Vorname"; BETREFF holds the subject typed
            ' in txt_title.
            Assert.Equal("Muster, Erika", Sql("select TITLE from T_CROSS where ID = @p0", cr_id))
            Assert.Equal("Kontrolle", Sql("select BETREFF from T_CROSS where ID = @p0", cr_id))
            Assert.Equal(f_id, CInt(Sql("select F_ID from T_CROSS where ID = @p0", cr_id)))
            ' T_CROSS links to the values row in BERICHT_<f_id> through BID.
            Dim bid As Integer = CInt(Sql("select BID from T_CROSS where ID = @p0", cr_id))
            Assert.Equal("Keine Auffälligkeiten.", Sql("select Befund from BERICHT_" & f_id & " where BID = @p0", bid))
            Assert.True(CBool(Sql("select Kontrolle from BERICHT_" & f_id & " where BID = @p0", bid)))
            ' T_BCOUNTER counts the reports created; one was saved.
            Assert.Equal(1L, CLng(Sql("select BERICHTE from T_BCOUNTER")))
        End Using
    End Sub

    <Fact>
    Public Sub SavedReportIsEditedInPlace()
        Using d As New DialogDriver()
            Dim cr_id As Integer = NewReport("Erster Befund")
            Dim ed As B_Editor_2 = OpenEditor(cr_id)
            ' A saved report opens on its header page; one Weiter click reaches the first field.
            Ctl(Of Button)(ed, "cmd_next").PerformClick()
            Dim before As Dictionary(Of String, Object) = Fill(ed, Vals("Zweiter Befund", False))
            Assert.Equal("Erster Befund", before("Befund"))
            Assert.Equal(True, before("Kontrolle"))
            Finish(ed)
            Assert.True(ed.IsDisposed)
            Assert.Empty(d.Titles)
            ' Editing updates the existing rows: still one report row and one values row.
            Assert.Equal(1L, CLng(Sql("select count(*) from T_CROSS")))
            Assert.Equal(1L, CLng(Sql("select count(*) from BERICHT_" & f_id)))
            Assert.Equal("Zweiter Befund", Sql("select Befund from BERICHT_" & f_id))
            Assert.False(CBool(Sql("select Kontrolle from BERICHT_" & f_id)))
        End Using
    End Sub

    <Fact>
    Public Sub SavedReportServesAsTemplateForANewOne()
        Using d As New DialogDriver()
            Dim cr_id As Integer = NewReport("Vorlagentext")
            ' STATUS 3 is set directly in the database, before the report is opened as a template.
            Sql("update T_CROSS set STATUS = 3 where ID = @p0", cr_id)
            ' With als_vorlage the saved report is opened as the starting point for a new one. The
            ' window title carries the patient's name and "(Als Vorlage)".
            Dim ed As B_Editor_2 = OpenEditor(cr_id, True)
            Assert.Equal("Muster, Erika (Als Vorlage)", ed.Text)
            Ctl(Of Button)(ed, "cmd_next").PerformClick()
            ' An empty dictionary only reads the fields and changes nothing.
            Dim before As Dictionary(Of String, Object) = Fill(ed, New Dictionary(Of String, Object))
            Assert.Equal("Vorlagentext", before("Befund"))
            Finish(ed)
            Assert.Empty(d.Titles)
            Assert.Equal(2L, CLng(Sql("select count(*) from T_CROSS")))
            Dim new_id As Integer = CInt(Sql("select max(ID) from T_CROSS"))
            Assert.NotEqual(cr_id, new_id)
            ' The copy is a new report with status 1, while the original keeps status 3. Both
            ' values rows now hold the template text.
            Assert.Equal(1L, CLng(Sql("select STATUS from T_CROSS where ID = @p0", new_id)))
            Assert.Equal(3L, CLng(Sql("select STATUS from T_CROSS where ID = @p0", cr_id)))
            Assert.Equal(2L, CLng(Sql("select count(*) from BERICHT_" & f_id & " where Befund = 'Vorlagentext'")))
        End Using
    End Sub

    <Fact>
    Public Sub PreviewShowsTheFieldValuesAndPrintAsksFirst()
        Dim drucken_text As String = Nothing
        ' Every dialog met here is cancelled. The text of its first label is kept, to check the
        ' question the print asks before printing.
        Using d As New DialogDriver(Sub(f As Form)
                                        drucken_text = f.Controls.OfType(Of Label)().First().Text
                                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "&Abbrechen").PerformClick()
                                    End Sub)
            Dim ed As B_Editor_2 = OpenEditor(NewReport("Blutdruck normal"))
            Ctl(Of Button)(ed, "cmd_next").PerformClick()
            Dim viewer As DataDynamics.ActiveReports.Viewer.Viewer = Ctl(Of pan_preview)(ed, "Pan_preview").Viewer1
            ' Find takes page by reference and sets it to the zero-based page where the text was
            ' found.
            Dim page As Integer = -1
            Assert.True(viewer.Document.Find("Blutdruck normal", page))
            Assert.Equal(0, page)
            Assert.True(viewer.Document.Find("Muster", page))
            ed.current_usercontrol.richtext.Text = "Blutdruck erhöht"
            ' Weiter carries the edited field text into the preview panel.
            Ctl(Of Button)(ed, "cmd_next").PerformClick()
            Assert.True(viewer.Document.Find("Blutdruck erhöht", page))

            CType(Member(ed, "mnu_vorschau"), MenuItem).PerformClick()
            ' DoEvents lets the Report_Preview window opened by the menu item appear before it is
            ' looked up.
            Application.DoEvents()
            Dim rp As Report_Preview = Application.OpenForms.OfType(Of Report_Preview)().Single()
            forms.Add(rp)
            Assert.True(rp.Viewer1.Document.Find("Blutdruck erhöht", page))
            ' myprint asks with the text WSS.msg1. Cancelling leaves WSS.WSC.retval at 0, and that
            ' question, titled "Bericht drucken", is the only dialog.
            rp.myprint()
            Assert.Equal(WSS.msg1, drucken_text)
            Assert.Equal(0, WSS.WSC.retval)
            Assert.Equal(New String() {"Bericht drucken"}, d.Titles.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ReportIsExportedAndImportedAgain()
        Dim sbb As String = IO.Path.Combine(WSS.AppPath, "Bericht.sbb")
        ' The driver answers in order: a file choice for the export, No, a file choice for the
        ' import, then Yes. The check on four titles below expects exactly these four dialogs.
        Using d As New DialogDriver(DialogDriver.ChooseFile(sbb), DialogDriver.Answer(DialogResult.No),
                                    DialogDriver.ChooseFile(sbb), DialogDriver.Answer(DialogResult.Yes))
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            Fill(ed, Vals("Exportierter Befund", True))
            Ctl(Of Button)(ed, "cmd_export").PerformClick()
            Assert.True(IO.File.Exists(sbb))
            ' The export writes only the .sbb file; no .ber file is created beside it.
            Assert.False(IO.File.Exists(IO.Path.Combine(WSS.AppPath, "Bericht.ber")))
            ed.Close()
            ' Closing the editor without finishing saves no report.
            Assert.Equal(0L, CLng(Sql("select count(*) from T_CROSS")))

            ' The import goes into a fresh editor for a new report, and the fields read back must
            ' show the exported values.
            ed = OpenEditor(0)
            Ctl(Of Button)(ed, "cmd_import").PerformClick()
            Dim found As Dictionary(Of String, Object) = Fill(ed, New Dictionary(Of String, Object))
            Assert.Equal("Exportierter Befund", found("Befund"))
            Assert.Equal(True, found("Kontrolle"))
            Finish(ed)
            Assert.Equal(4, d.Titles.Count)
            Assert.Equal(pat_id, CInt(Sql("select PATIENT_ID from T_CROSS")))
            ' The header never chose a doctor, so the saved report has doctor 0.
            Assert.Equal(0L, CLng(Sql("select DOCTOR_ID from T_CROSS")))
            Assert.Equal("Exportierter Befund", Sql("select Befund from BERICHT_" & f_id))
        End Using
    End Sub

    <Fact>
    Public Sub TextModuleIsInsertedWithThePatientsData()
        ' A text module with one folder, "Befunde", holding one entry. The entry's text has
        ' placeholders for the patient's salutation, surname and pronoun.
        Dim xml As String = "<textbaustein><knoten text=""Befunde"" struktur=""1"" status=""0"" code="""">" &
            "<knoten text=""##Pat_Herr_Frau## ##Pat_Nachname## ist beschwerdefrei, ##Pat_er_sie## kommt wieder."" struktur=""0"" status=""0"" code=""b1"" /></knoten></textbaustein>"
        Sql("insert into T_TXB (ID, NAME, AUTOR_ID, STATUS_ID, BIN) values (3000, 'Befunde', 2, 1, @p0)", xml)
        ' The T_FIELDEF row ties the Befund field of this template's BERICHT table to the text
        ' module 3000 inserted above.
        Sql("insert into T_FIELDEF values (@p0, 'Befund', 1, 3000, 0)", "BERICHT_" & f_id)
        Using d As New DialogDriver()
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            Dim uc As UserControl1 = ed.current_usercontrol
            Dim tv As TreeView = Ctl(Of TreeView)(uc, "TreeView1")
            ' The entry under the first folder is selected; cmd_copy then inserts its text into
            ' the field.
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            Ctl(Of Button)(uc, "cmd_copy").PerformClick()
            ' For the patient "Frau Muster", the placeholders become "Frau", "Muster" and "sie".
            Assert.Equal("Frau Muster ist beschwerdefrei, sie kommt wieder.", uc.richtext.Text)
            Assert.Empty(d.Titles)
            ' Without the patient's row the placeholder fails: the error shows and the field stays.
            Sql("delete from T_PATIENTS where ID = @p0", pat_id)
            Ctl(Of Button)(uc, "cmd_copy").PerformClick()
            Assert.Equal("Frau Muster ist beschwerdefrei, sie kommt wieder.", uc.richtext.Text)
            Assert.Equal(New String() {"Fehler: Platzhalter einfügen"}, d.Titles.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SpellCheckCorrectsTheFieldThroughWord()
        Dim msg As String = Nothing
        ' The first handler drives the spelling dialog. It types the correction and clicks Ändern;
        ' a dialog without txt_change is cancelled instead. The second handler answers the closing
        ' message and keeps its text.
        Using d As New DialogDriver(Sub(f As Form)
                                        Dim change As Control() = f.Controls.Find("txt_change", True)
                                        If change.Length = 0 Then f.DialogResult = DialogResult.Cancel : Return
                                        change(0).Text = "Patient"
                                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Ändern").PerformClick()
                                    End Sub, Sub(f As Form)
                                                 msg = DialogDriver.MessageText(f)
                                                 f.DialogResult = DialogResult.OK
                                             End Sub)
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            ed.current_usercontrol.richtext.Text = "Patinet"
            ' The field is checked through Word. The correction goes back into the rich text,
            ' followed by two dialogs: the spelling dialog and the closing message.
            Ctl(Of Button)(ed, "btn_text_korrektur").PerformClick()
            Assert.Equal("Patient", ed.current_usercontrol.richtext.Text)
            Assert.Equal(2, d.Titles.Count)
            Assert.Equal("Rechtschreibung und Grammatik", d.Titles(0))
            Assert.Equal("Korrektur beendet", msg)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyRequiredFieldIsRefused()
        ' With the last T_FIELDEF column set to 2, Befund becomes a required field, as the header
        ' label shows.
        Sql("insert into T_FIELDEF values (@p0, 'Befund', 1, 0, 2)", "BERICHT_" & f_id)
        Dim msg As String = Nothing
        Using d As New DialogDriver(Sub(f As Form)
                                        msg = DialogDriver.MessageText(f)
                                        f.DialogResult = DialogResult.OK
                                    End Sub)
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            Assert.Equal("Befund   (Pflichtfeld)", Ctl(Of Label)(ed, "lbl_title").Text)
            ' Befund is left empty. Finishing is then refused with a message: the editor stays
            ' open and no report row is written.
            Fill(ed, New Dictionary(Of String, Object))
            Finish(ed)
            Assert.False(ed.IsDisposed)
            Assert.Equal("Bitte füllen Sie alle erforderlichen Felder aus.", msg)
            Assert.Equal(0L, CLng(Sql("select count(*) from T_CROSS")))
        End Using
    End Sub

    <Fact>
    Public Sub NewReportForAPatientPreselectsATemplateWithAPatient()
        ' Only the first template has HAS_PATIENT set. With a patient in context, a new editor
        ' preselects that template over "Anamnese", and still does so after both templates are
        ' made favorites.
        Sql("update T_FORMULAR set HAS_PATIENT = 1 where F_ID = @p0", f_id)
        NewTemplate("Anamnese")
        WSS.WSC.context_patient_id = pat_id
        Assert.Equal(f_id, CInt(Ctl(Of MyMultiColumnCombo)(OpenEditor(0), "cmb_formular").Value))
        Sql("update T_FORMULAR set FAVORITEN = 1")
        Assert.Equal(f_id, CInt(Ctl(Of MyMultiColumnCombo)(OpenEditor(0), "cmb_formular").Value))
    End Sub

    <Fact>
    Public Sub FailedSaveOnClosingKeepsTheReportOpen()
        ' The Befund field gets a T_FIELDEF row ending in 1 before the report is first saved with
        ' text.
        Sql("insert into T_FIELDEF values (@p0, 'Befund', 1, 0, 1)", "BERICHT_" & f_id)
        Dim cr_id As Integer = NewReport("Erster Befund")
        ' The first dialog on closing is answered Yes and the next one No. After those two dialogs
        ' the editor must still be open rather than disposed.
        Using d As New DialogDriver(DialogDriver.Answer(DialogResult.Yes), DialogDriver.Answer(DialogResult.No))
            Dim ed As B_Editor_2 = OpenEditor(cr_id)
            Ctl(Of Button)(ed, "cmd_next").PerformClick()
            ed.current_usercontrol.richtext.Text = ""
            ed.Close()
            Assert.Equal(2, d.Titles.Count)
            Assert.False(ed.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ReportWhosePatientAndDoctorAreGoneIsExportedLineByLine()
        Dim sbb As String = IO.Path.Combine(WSS.AppPath, "Bericht.sbb")
        Using d As New DialogDriver(DialogDriver.ChooseFile(sbb), DialogDriver.Answer(DialogResult.No),
                                    DialogDriver.ChooseFile(sbb), DialogDriver.Answer(DialogResult.Yes))
            Dim ed As B_Editor_2 = OpenEditor(0)
            Header(ed)
            Fill(ed, Vals("Befund ohne Stammdaten", True))
            ' The patient and doctor 0 are deleted after the header was filled. The export then
            ' runs without their master data, and the import still restores the subject without an
            ' "Importieren ..." dialog.
            Sql("delete from T_PATIENTS where ID = @p0", pat_id)
            Sql("delete from T_DOCTORS where ID = 0")
            Ctl(Of Button)(ed, "cmd_export").PerformClick()
            ed.Close()
            ed = OpenEditor(0)
            Ctl(Of Button)(ed, "cmd_import").PerformClick()
            Assert.Equal("Kontrolle", Ctl(Of System.Windows.Forms.TextBox)(ed, "txt_title").Text)
            Assert.DoesNotContain("Importieren ...", d.Titles)
        End Using
    End Sub

    <Fact>
    Public Sub TreeSpellCheckCorrectsEachNodeThroughWord()
        Using d As New DialogDriver(Sub(f As Form)
                                        f.Controls.Find("txt_change", True)(0).Text = "Patient"
                                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Ändern").PerformClick()
                                    End Sub)
            ' The RSP walker gets a spell checker and a single node. correct_treenode sends the
            ' node's text through the spelling dialog and writes the correction back into the
            ' node.
            Dim walker As New RSP With {.c = New spell_check, .node = New TreeNode("Der Patinet")}
            walker.correct_treenode()
            Assert.Equal("Der Patient", walker.node.Text)
            Assert.Equal(New String() {"Rechtschreibung und Grammatik"}, d.Titles.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DemoRefusesThe51stReport()
        ' With the counter at 49, the fiftieth report is still allowed and brings the counter to
        ' 50.
        Sql("update T_BCOUNTER set BERICHTE = 49")
        Dim msg As String = Nothing
        Using d As New DialogDriver()
            NewReport("Der fünfzigste")
        End Using
        Assert.Equal(50L, CLng(Sql("select BERICHTE from T_BCOUNTER")))
        Dim main As New FrmMain
        forms.Add(main)
        Using d As New DialogDriver(Sub(f As Form)
                                        msg = DialogDriver.MessageText(f)
                                        f.DialogResult = DialogResult.OK
                                    End Sub)
            ' At 50 reports the demo refuses a new one with a message. No "Neuer Bericht" window
            ' opens, and T_CROSS keeps its single row.
            main.neue_berichte()
            Assert.StartsWith("Diese Demoversion lässt nur 50 Berichte zu.", msg)
            Assert.DoesNotContain("Neuer Bericht", d.Titles)
        End Using
        Assert.Equal(1L, CLng(Sql("select count(*) from T_CROSS")))
    End Sub

End Class
