' Loads, edits, previews and saves one report in an ActiveReports editor form backed by OleDb
' tables. do_save checks the field rules with check_empty_fields, writes the report's own row in
' rpt_table using the positional values from fill_arraylist, and then writes the linked T_CROSS
' row that carries the BID it got. update_vorschau renders rpt into Pan_preview and jumps to the
' page that holds the current control. B_Editor_Load fills the combos, decides between a new
' report and an existing one, and ends with restore_masklayout. B_Editor_Closing may ask to save
' and always writes the window layout back to T_MASKPOS.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Data.OleDb
Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True after both rows are written. Returns False when the user declines the
    ''' optional-field warning or a required field is empty. After a caught exception it also
    ''' returns False, because the function ends without a Return. NEU True inserts rows in both
    ''' tables; NEU False updates them, except that a BID of 0 still inserts the report row.
    ''' </summary>
    Public Function do_save(ByVal NEU As Boolean) As Boolean

        Try
            Me.set_wsc()
            Dim as_changes As New ArrayList

            ' saveAlert is a form field rather than a local, so B_Editor_Closing can read a value
            ' of 2 after ask_save and keep the form open.
            saveAlert = check_empty_fields()
            Select Case saveAlert
                Case 1
                    If MsgBox("Eins oder mehrere optionale Felder sind leer." & Chr(13) & "Möchten Sie trotzdem speichern ?", vbExclamation + vbYesNo, "Achtung") = vbNo Then
                        Return False

                    End If
                Case 2
                    MsgBox("Bitte füllen Sie alle erforderlichen Felder aus.", vbExclamation + vbOKOnly, "Inhalt speichern")
                    Return False
                Case Else

            End Select
            ' Imported reports skip update_report_fields here, and update_vorschau skips it for
            ' the same marker.
            If rpt.UserData <> "imported" Then
                update_report_fields()
            End If


            ' The same list is reused for the rpt_table row and then for the T_CROSS row, so it is
            ' cleared before each use.
            as_changes.Clear()
            ' For a new record, passing True makes fill_arraylist put a freshly computed BID
            ' first. After the insert, the BID is read back as the highest BID belonging to this
            ' user, and that value is used as the link stored in T_CROSS below.
            If NEU = True Then
                fill_arraylist(as_changes, True) 'false = updaten der bestehenden ID 
                db_functions.AddNew_Generic_Record(rpt_table, as_changes, False)
                WSS.WSC.BID = CType(db_functions.one_shot_query("select max(BID) from " + rpt_table + " where UID = " & WSS.WSC.benutzer_id, False), Integer)
            Else
                ' A BID of 0 means no report row exists yet, even when NEU is False, so the row is
                ' inserted instead of updated.
                If WSS.WSC.BID = 0 Then
                    fill_arraylist(as_changes, True) 'true = es wird  eine neue ID in die Tabelle eingefügt
                    db_functions.AddNew_Generic_Record(rpt_table, as_changes, False)
                    WSS.WSC.BID = CType(db_functions.one_shot_query("select max(BID) from " + rpt_table + " where UID = " & WSS.WSC.benutzer_id, False), Integer)
                Else
                    ' Passing False leaves out the leading ID, because Update_Berichte receives
                    ' the existing BID separately.
                    fill_arraylist(as_changes, False) 'true = es wird  eine neue ID in die Tabelle eingefügt
                    db_functions.Update_Berichte(rpt_table, as_changes, WSS.WSC.BID)
                End If

            End If

            ' The T_CROSS values are positional. Insert and update use the same order and differ
            ' only in the leading ID, which is added only for a new row.
            as_changes.Clear()
            If NEU = True Then
                Dim temp_id As Long
                temp_id = db_functions.get_new_id("select MAX(ID) from T_CROSS")
                as_changes.Add(temp_id)
            End If
            as_changes.Add(WSS.WSC.title)
            ' An empty datum is stored as DBNull rather than as an empty string.
            If WSS.WSC.datum <> "" Then
                as_changes.Add(WSS.WSC.datum)
            Else
                as_changes.Add(DBNull.Value)
            End If
            as_changes.Add(WSS.WSC.status)
            as_changes.Add(WSS.WSC.author_id)
            as_changes.Add(WSS.WSC.fach_id)
            as_changes.Add(WSS.WSC.patient_id)
            as_changes.Add(WSS.WSC.doctor_id)
            as_changes.Add(WSS.WSC.f_id)
            as_changes.Add(WSS.WSC.freidatum)
            ' This BID links the T_CROSS row to the rpt_table row written above, so that block has
            ' to run first.
            as_changes.Add(WSS.WSC.BID)
            as_changes.Add(WSS.WSC.benutzer_id)
            as_changes.Add(WSS.WSC.betreff)

            ' After the insert, CR_ID is read back as the highest T_CROSS ID for this author;
            ' later saves with NEU False update that row.
            If NEU = True Then
                db_functions.AddNew_Generic_Record("T_CROSS", as_changes, False)
                update_bericht_counter()
                WSS.WSC.created = True
                WSS.WSC.CR_ID = CType(db_functions.one_shot_query("select max(ID) from T_CROSS where author_id = " & WSS.WSC.author_id, False), Integer)
            Else
                db_functions.Update_Report("T_CROSS", as_changes, WSS.WSC.CR_ID)
            End If

            ' neue_bericht is also set to True when B_Editor_Load opens a report as a template, so
            ' such a save marks the report as created even on the update path.
            If neue_bericht = True Then
                WSS.WSC.created = True
            End If


            ' These resets happen only on the success path; a cancelled or failed save leaves
            ' neue_bericht and rpt.IsDirty unchanged.
            neue_bericht = False
            rpt.IsDirty = False
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, vbExclamation, "Fehler: Bericht speichern")
        End Try
    End Function
    ''' <summary>
    ''' Returns 2 as soon as it finds an empty field whose s_BEH is 2. Returns 1 if only fields with
    ''' s_BEH 1 are empty. Returns 0 (the Integer default) otherwise. For example, an empty field
    ''' with BEH 1 followed by an empty field with BEH 2 gives 2; the 1 is overwritten by the early
    ''' Return.
    ''' </summary>
    Public Function check_empty_fields() As Integer
        ' 1 = es fehlen optionale Felder
        ' 2 = es fehlt ein pflichtfeld
        Dim s_field As s_field
        Dim uc As UserControl1
        ' Each entry is accessed late-bound through .value, which holds the s_field; its editing
        ' control is the UserControl1 in s_usercontrol.
        For Each field As Object In rpt_fields
            s_field = CType(field.value, s_field)
            uc = CType(s_field.s_usercontrol, UserControl1)
            ' Only an exactly empty text counts as empty; a field holding just spaces passes.
            If uc.richtext.Text = "" Then
                If s_field.s_BEH = 2 Then
                    Return 2
                End If
                If s_field.s_BEH = 1 Then
                    check_empty_fields = 1
                End If
            End If


        Next
    End Function
    ''' <summary>
    ''' Appends to the list the caller passes in: an optional new BID, then benutzer_id, then title,
    ''' then one value per qualifying report control. Controls are taken in rpt.Sections order and
    ''' control order inside each section, so the report layout decides the value order. A checkbox
    ''' adds its checked state. A textbox adds a value only when it has no datafield. Any other
    ''' control adds nothing.
    ''' </summary>
    Public Sub fill_arraylist(ByVal arr As ArrayList, Optional ByVal new_record As Boolean = False)
        Dim cell As Object
        Dim s_field As s_field
        Dim ts As DataDynamicsType
        Dim temp_string As String
        Dim temp_id As Long
        Dim sqlstring As String
        If new_record = True Then
            sqlstring = "SELECT Max(BID) FROM " & rpt_table
            temp_string = db_functions.one_shot_query(sqlstring, False)
            ' The new BID comes from get_new_id, which is given the max-BID query for rpt_table.
            temp_id = db_functions.get_new_id(sqlstring)
            arr.Add(temp_id)
        End If
        arr.Add(WSS.WSC.benutzer_id)
        arr.Add(WSS.WSC.title)

        For Each sect As Object In rpt.Sections
            For Each cell In sect.controls
                ts = db_functions.get_datadynamics_type(cell)
                Select Case ts
                    Case DataDynamicsType.checkbox
                        ' rpt_fields is keyed by control name, and the value is read from the
                        ' s_field's s_repfield rather than from the layout control itself.
                        s_field = CType(rpt_fields.Item(cell.name), s_field)
                        Dim box As Object = s_field.s_repfield
                        arr.Add(box.checked)
                    Case DataDynamicsType.textbox
                        If cell.datafield = "" Then
                            ' A tag that starts with "_" adds DBNull, so the control keeps its
                            ' position in the list without storing any text.
                            If Mid(cell.tag, 1, 1) = "_" Then
                                arr.Add(DBNull.Value)
                            Else
                                s_field = CType(rpt_fields.Item(cell.name), s_field)
                                Dim texts As Object = s_field.s_repfield
                                arr.Add(texts.text)
                            End If
                        End If

                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Spell-checks the text of the field selected in tv_fields; the node text is the key into
    ''' rpt_fields. The checked text replaces the original only when SpellMe returns a non-empty
    ''' string.
    ''' </summary>
    Public Sub text_korrektur()
        Dim s_field As s_field
        Dim uc As UserControl1
        Dim SpellMe As clsSpellMe
        Dim myString As String
        Try
            s_field = CType(rpt_fields.Item(tv_fields.SelectedNode.Text), s_field)
            uc = CType(s_field.s_usercontrol, UserControl1)

            SpellMe = New clsSpellMe
            SpellMe.InitializeMe()

            ' WSS.spellcheck is set to True before the check, and the completion message appears
            ' only if it is still True afterwards.
            WSS.spellcheck = True
            myString = SpellMe.SpellMe(uc.richtext.Text)
            If myString <> "" Then
                uc.richtext.Text = myString
            End If

            If WSS.spellcheck = True Then
                MsgBox("Korrektur beendet", vbInformation)
            End If

            SpellMe.abbrechen()

        Catch ex As Exception
            ' Any failure, including one while starting the checker, is shown with a hint to check
            ' the MS Word installation.
            MessageBox.Show(ex.Message & Chr(13) & ex.StackTrace & Chr(13) & "Bitte überprüfen Sie die MS Word Installation.", "Rechtschreibprüfung (Text Korrektur)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Sets fachbereit from WSS.WSC.fach_id when that is positive. Otherwise it reads rpt.UserData,
    ''' unless that is empty or "imported". "5" or "5;X" (UBound 0 or 1) gives fachbereit 5. "5;X;Y"
    ''' (UBound 2) opens fach_question instead. A nonzero result is copied back to WSS.WSC.fach_id
    ''' and its title is loaded into rpt_fach_desc.
    ''' </summary>
    Public Sub select_fachbereit()
        Dim uds As Object
        Dim f_q As fach_question
        Dim sql As String
        If WSS.WSC.fach_id > 0 Then
            fachbereit = WSS.WSC.fach_id
        End If

        If (fachbereit = 0 AndAlso (rpt.UserData <> "" And rpt.UserData <> "imported")) Then
            uds = Split(CType(rpt.UserData, String), ";")
            ' fach_id ; Fachbereich ; Autor ; Patientenid ; Datum
            If UBound(uds) > 1 Then
                f_q = New fach_question
                f_q.caller = Me
                f_q.userdata = CType(rpt.UserData, String)
                ' The dialog gets this form as caller. fachbereit is checked again after the modal
                ' call, and if it is still 0 the editor closes.
                f_q.ShowDialog()
                If fachbereit = 0 Then
                    Me.Close()
                    Exit Sub
                End If
            Else
                ' With at most two parts, the first part is taken as the id; a non-numeric value
                ' makes CType throw.
                fachbereit = CType(uds(0), Integer)
            End If
        End If

        If fachbereit <> 0 Then
            WSS.WSC.fach_id = fachbereit
            sql = "select title from t_fachbereit where id = " & fachbereit
            rpt_fach_desc = db_functions.one_shot_query(sql, False)
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the preview inside SuspendLayout/ResumeLayout. It refreshes the report fields
    ''' unless the report is imported, renders rpt in Pan_preview, adds one bookmark per page, and
    ''' moves the viewer to the page where current_arcontrol's name is found.
    ''' </summary>
    Public Sub update_vorschau()
        Dim IDX As Integer
        Dim idx2 As Integer
        Try

            Me.Pan_preview.SuspendLayout()
            Me.Pan_preview.Viewer1.SuspendLayout()

            If rpt.UserData = "imported" Then
            Else
                update_report_fields()
            End If

            ' The rectangle is drawn before rendering and removed afterwards, so it exists only
            ' while the preview is being built.
            Me.Pan_preview.draw_rect(current_arcontrol)

            Pan_preview.rpt = rpt
            Pan_preview.show_berichte_from_editor()

            'Lesezeichen erstellen

            For IDX = 0 To Pan_preview.Viewer1.Document.Pages.Count - 1
                ' Bookmarks are added in page order, so bookmark n points to page index n when the
                ' document had none before. For example, pages 0 to 2 get "Pagina1", "Pagina2" and
                ' "Pagina3".
                Pan_preview.Viewer1.Document.Pages(IDX).AddBookmark("Pagina" & (IDX + 1).ToString, 8)
            Next

            'Seite anzeigen auf welcher das Feld steht
            If Not current_arcontrol Is Nothing Then
                If Pan_preview.Viewer1.Document.Find(current_arcontrol.Name, idx2) Then
                    ' If Find reports page index 2, that is page 3. The viewer jumps to bookmark 2
                    ' only when the current page is not already 3.
                    If idx2 + 1 <> Pan_preview.Viewer1.ReportViewer.CurrentPage Then
                        Pan_preview.Viewer1.ReportViewer.MoveToBookmark(Pan_preview.Viewer1.Document.Bookmarks(idx2))
                    End If
                End If
            End If

            Me.Pan_preview.remove_rect(current_arcontrol)

            Me.Pan_preview.Viewer1.ResumeLayout()
            Me.Pan_preview.ResumeLayout()
            Application.DoEvents()

        Catch ex As Exception
            ' The error path also removes the rectangle and resumes both layouts, so they are not
            ' left suspended.
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, vbExclamation, "Fehler: Update Vorschau")
            Me.Pan_preview.remove_rect(current_arcontrol)
            Me.Pan_preview.Viewer1.ResumeLayout()
            Me.Pan_preview.ResumeLayout()
        End Try

    End Sub
    Private Sub test()
        Dim sect As DataDynamics.ActiveReports.Section
        sect = CType(current_arcontrol.Parent, DataDynamics.ActiveReports.Section)

        Dim docu As DataDynamics.ActiveReports.Document.Document = Me.Pan_preview.Viewer1.Document
        Dim seite As Integer = 0
        docu.Find("aaa", seite)

    End Sub

    ''' <summary>
    ''' Opens the selection form modally on T_PATIENTS or T_DOCTORS, then refreshes the preview to
    ''' show the result.
    ''' </summary>
    Public Sub stammdaten_select(ByVal patient As Boolean)
        Dim ns As frm_select
        ns = New frm_select
        If patient Then
            ns.table = "T_PATIENTS"
        Else
            ns.table = "T_DOCTORS"
        End If
        ns.ShowDialog()
        Me.update_vorschau()
    End Sub
    ''' <summary>
    ''' saveAlert is reset first so that a value left from an earlier save cannot cancel the close.
    ''' Unless force_close is set, a change in the form or in pan_fertig triggers ask_save. The
    ''' close is cancelled when ask_save returns False or when required fields were missing.
    ''' </summary>
    Public Sub B_Editor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            saveAlert = 0
            If Not force_close Then
                If data_changed Or Me.pan_fertig.data_changed Then
                    If Not ask_save() Then
                        e.Cancel = True
                    End If
                    If saveAlert = 2 Then
                        e.Cancel = True
                    End If
                End If
            End If
            Dim sqlstring As String
            ' The layout row is replaced by a delete followed by an insert for this user, and this
            ' runs even when the close was cancelled above.
            sqlstring = db_functions.one_shot_query("delete * from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID, False)

            Dim xpos As Integer
            Dim ypos As Integer
            Dim hoehe As Integer
            Dim breite As Integer
            Dim _split As Integer
            Dim maximized As Integer
            Dim zoom As Decimal

            xpos = Me.Location.X
            ypos = Me.Location.Y
            hoehe = Me.Size.Height
            breite = Me.Size.Width
            ' When Splitter1 reports a position of 0 or less, the remembered SplitterPosition
            ' field is stored instead.
            If Splitter1.SplitPosition > 0 Then _split = Splitter1.SplitPosition Else _split = SplitterPosition

            ' WindowState is stored as its integer value; restore_masklayout converts it back with
            ' CType.
            maximized = CType(Me.WindowState, Integer)
            zoom = CType(Me.Pan_preview.Viewer1.ReportViewer.Zoom, Decimal)

            sqlstring = db_functions.one_shot_query("insert into T_MASKPOS (USER_ID, MASKNAME, XPOS, YPOS, HOEHE, BREITE, SPLIT, MAXIMIZED, ZOOM) values (" _
                                                    & WSS.BEN.ID & ", " _
                                                    & "'B_Editor', " _
                                                    & xpos & ", " _
                                                    & ypos & ", " _
                                                    & hoehe & ", " _
                                                    & breite & ", " _
                                                    & _split & ", " _
                                                    & maximized & ", " _
                                                    & zoom.ToString.Replace(",", ".") & ")", False)

        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & ex.StackTrace, vbExclamation, "Fehler: Editorlayout speichern")
        End Try
    End Sub
    ''' <summary>
    ''' Switches between full page view and design view. The three panels are toggled with Not
    ''' rather than set, so they must stay in step with the full flag. SplitterPosition is captured
    ''' first and written back at the end, so moving Splitter1 here leaves the remembered position
    ''' as it was on entry.
    ''' </summary>
    Public Sub full_screen()
        Dim split_position As Integer

        split_position = SplitterPosition

        If full Then
            full = False
            Splitter1.Visible = Not Splitter1.Visible
            pan_left.Visible = Not pan_left.Visible
            pan_left_top.Visible = Not pan_left_top.Visible
            btn_fullscreen.Text = "&Designansicht"
            Splitter1.SplitPosition = Me.Width
        Else
            full = True
            Splitter1.Visible = Not Splitter1.Visible
            pan_left.Visible = Not pan_left.Visible
            pan_left_top.Visible = Not pan_left_top.Visible
            btn_fullscreen.Text = "&Seitenansicht"
            Splitter1.SplitPosition = SplitterPosition
        End If
        SplitterPosition = split_position
    End Sub
    ''' <summary>
    ''' Initialises the editor: enables the favourites filter, fills the combos, sets defaults for a
    ''' new report or loads the values of an existing one, shows the new-forms hint, and finally
    ''' restores the saved layout.
    ''' </summary>
    Private Sub B_Editor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sqlstring As String = ""
        Dim autor_aktiv As Integer

        Dim anzahl As Integer
        Dim st As String
        Dim hinweis As String
        Dim autor_name As String

        Try
            ' The query result is cast to an integer, and any positive value enables the
            ' favourites checkbox.
            anzahl = CType(db_functions.one_shot_query("select F_ID from t_formular  where Aktiv > 0 and favoriten = true", False), Integer)
            If anzahl > 0 Then
                check_favoriten.Enabled = True
            Else
                check_favoriten.Enabled = False
            End If
            MyPanel1.Dock = DockStyle.Fill
            MyPanel2.Dock = DockStyle.Fill

            shift_panels(0)
            Application.DoEvents()
            ' A form id of 0 marks the report as new.
            If WSS.WSF.f_id = 0 Then neue_bericht = True

            If neue_bericht Then
                Me.Text = "Neuer Bericht"
                If WSS.WSF.context_id > 0 Then
                    Me.check_favoriten.Checked = False
                Else
                    check_favoriten.Checked = True
                End If
            Else
                Me.Text = "Bericht bearbeiten - " & WSS.WSC.title
                check_favoriten.Checked = False
                check_favoriten.Enabled = False
            End If

            fill_formular_combo()
            fill_patient_combo(False)
            fill_doctor_combo(False)

            sqlstring = "select ID, name, name as DisplayMember from t_benutzer where (aktiv = 1 AND ID > 0 AND ART = 1) order by name"
            list_of_tables.JanusCombo_Fill_Oledb(WSS.access_connection, sqlstring, cmb_autor)

            If neue_bericht Then
                WSS.WSF.f_id = 0
                WSS.WSC.fach_id = 0
                WSS.WSC.doctor_id = 0
                WSS.WSC.patient_id = 0
                WSS.WSC.title = ""
                WSS.WSC.betreff = ""

                cmb_date.Value = Now()
                ' If the current user has Art 1, that user is the author. Otherwise the first
                ' active Art 1 user by name is chosen.
                If WSS.BEN.Art = 1 Then
                    cmb_autor.Value = WSS.BEN.ID
                Else
                    anzahl = CType(db_functions.one_shot_query("select ID from t_benutzer where aktiv = 1 AND art = 1 order by name", False), Integer)
                    cmb_autor.Value = anzahl
                End If
            Else
                ' A report opened as a template is treated as new and gets status 1, while the
                ' form and subject-area combos stay locked.
                If als_vorlage Then
                    neue_bericht = True
                    Me.Text = WSS.WSC.title & " (Als Vorlage)"
                    WSS.WSC.status = 1
                End If
                If WSS.WSC.fach_id > 0 Then cmb_fachbereich.Value = WSS.WSC.fach_id
                txt_title.Text = WSS.WSC.betreff

                If WSS.WSC.patient_id > 0 Then Me.move_to_patient(WSS.WSC.patient_id)
                If WSS.WSC.doctor_id > 0 Then Me.move_to_doctor(WSS.WSC.doctor_id)
                If WSS.WSC.author_id > 0 Then cmb_autor.Value = WSS.WSC.author_id


                ' A deleted author (aktiv 0) is reported by short name and name, and the user is
                ' asked to choose a new one.
                If WSS.WSC.author_id > 0 Then
                    autor_aktiv = CType(db_functions.one_shot_query("select aktiv from t_benutzer where id = " & WSS.WSC.author_id, False), Integer)
                    If autor_aktiv <> 0 Then
                        cmb_autor.Value = WSS.WSC.author_id
                    Else
                        autor_name = db_functions.one_shot_query("select (kurzname + ', ' + name) as benu from t_benutzer where id = " & WSS.WSC.author_id, False)
                        st = "Der Autor: " & autor_name & " ist gelöscht. " & Chr(13) & "Bitte wählen Sie einen neuen Autor aus."
                        MsgBox(st, vbExclamation)
                    End If
                End If
                cmb_date.Text = WSS.WSC.datum

                cmb_formular.Enabled = False
                cmb_fachbereich.Enabled = False
            End If
            ' Reset after all controls are filled, so the Closing handler does not treat the
            ' loaded values as user edits.
            data_changed = False

            If neue_bericht Then

                If WSS.WSC.context_patient_id > 0 Then
                    move_to_patient(WSS.WSC.context_patient_id)
                End If
                If WSS.WSC.context_doctor_id > 0 Then
                    move_to_doctor(WSS.WSC.context_doctor_id)
                Else
                    ' Without a context doctor, the doctor of this patient's newest T_CROSS row
                    ' with status above 0 is preselected.
                    If cmb_patient.Value > 0 Then
                        anzahl = CType(db_functions.one_shot_query("select top 1 doctor_id from t_cross where status > 0 and patient_id = " & cmb_patient.Value & " order by ID desc", False), Integer)
                        If anzahl > 0 Then
                            move_to_doctor(anzahl)
                        End If
                    End If
                End If
            End If

            'Message bei neue_formular
            If check_favoriten.Checked Then
                Dim ben_new_formular As Boolean
                ben_new_formular = CType(db_functions.one_shot_query("select neu_formular from t_benutzer where ID = " & WSS.WSC.benutzer_id, False), Boolean)
                If ben_new_formular Then
                    hinweis = "Es sind neue Formulare verfügbar." & Chr(10) & Chr(13) & "Checken Sie 'Nur Favoriten' aus, um die neuen Formulare auswählen zu können"
                    Me.lbl_msg.Text = hinweis
                    Me.lbl_msg.Visible = True
                End If
            End If
            ' The new-forms flag is cleared on every load, so the hint appears at most once per
            ' flag being set.
            sqlstring = "update t_benutzer set neu_formular = false where id = " & WSS.WSC.benutzer_id
            db_functions.sql_cmd(sqlstring, False)
            restore_masklayout()
        Catch ex As Exception
            MsgBox(sqlstring & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, vbExclamation, "Fehler: Berichtassistant laden")
        End Try
    End Sub
    ''' <summary>
    ''' Reads each T_MASKPOS column for this user and the 'B_Editor' mask with a separate query. A
    ''' positive height and width restore the saved layout. Otherwise defaults apply: a maximized
    ''' 790x590 window, zoom 0.8, and a splitter at a third of the parent width; for example, a
    ''' width of 1000 gives CInt(333.33) = 333.
    ''' </summary>
    Public Sub restore_masklayout()
        Dim sqlstring As String = ""
        Try
            Dim xpos As Integer
            Dim ypos As Integer
            Dim hoehe As Integer
            Dim breite As Integer
            Dim _split As Integer = 0
            Dim maximized As Integer
            Dim zoom As Decimal

            sqlstring = "select top 1 XPOS from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            xpos = CType(db_functions.one_shot_query(sqlstring, False), Integer)

            sqlstring = "select top 1 YPOS from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            ypos = CType(db_functions.one_shot_query(sqlstring, False), Integer)
            sqlstring = "select top 1 HOEHE from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            hoehe = CType(db_functions.one_shot_query(sqlstring, False), Integer)
            sqlstring = "select top 1 BREITE from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            breite = CType(db_functions.one_shot_query(sqlstring, False), Integer)
            sqlstring = "select top 1 SPLIT from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            _split = CType(db_functions.one_shot_query(sqlstring, False), Integer)

            sqlstring = "select top 1 MAXIMIZED from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            maximized = CType(db_functions.one_shot_query(sqlstring, False), Integer)

            sqlstring = "select top 1 ZOOM from T_MASKPOS where MASKNAME = 'B_Editor' and USER_ID = " & WSS.BEN.ID
            zoom = CType(db_functions.one_shot_query(sqlstring, False), Decimal)

            If hoehe > 0 And breite > 0 Then
                Me.Location = New Point(xpos, ypos)
                Me.Size = New Size(breite, hoehe)
                Splitter1.SplitPosition = _split
                Me.SplitterPosition = _split
                Me.WindowState = CType(maximized, FormWindowState)
                ' The viewer takes the zoom as Single, while ZoomFactor keeps the Decimal value.
                Me.Pan_preview.Viewer1.ReportViewer.Zoom = Convert.ToSingle(zoom)
                Me.ZoomFactor = zoom
            Else

                Me.Location = New Point(0, 0)
                Me.Size = New Size(790, 590)
                Me.WindowState = FormWindowState.Maximized
                Splitter1.SplitPosition = CInt(Splitter1.Parent.Width / 3)
                Me.SplitterPosition = CInt(Splitter1.Parent.Width / 3)
                Me.Pan_preview.Viewer1.ReportViewer.Zoom = 0.8
                Me.ZoomFactor = 0.8
            End If
        Catch ex As Exception
            MsgBox(sqlstring & Chr(13) & ex.Message & Chr(13) & ex.StackTrace, vbExclamation, "Fehler: Editorlayout speichern")
        End Try
    End Sub
End Class
