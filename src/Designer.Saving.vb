' Saves the layout edited in the ActiveReports designer into the formular tables, and handles the
' designer's menu commands for preview, page setup, saving and closing. A save either updates the
' current T_FORMULAR record in place or writes a new record with a higher version and deactivates
' the old one. The new-version path is taken when the names of unbound text and check boxes have
' changed and reports with status above zero already use the formular. After each save, field
' definitions are copied from the 'BERICHT_0' rows of T_FIELDEF to the formular's own rep_table,
' and the patient and doctor flags are recomputed. Most methods catch exceptions and show them in
' a message box instead of passing them on.
Imports dd = DataDynamics.ActiveReports
Imports System.Data.OleDb
Imports System.IO

Partial Public Class Designer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the names of the unbound text and check boxes, joined in order, as save_layout
    ''' compares them with get_current_sequence. create_new_formular empties it, so the next save
    ''' takes the comparison's else-branch unless the report has no unbound text or check boxes.
    ''' </summary>
    Private field_sequence As String
    ''' <summary>
    ''' Field_Definition_Click does nothing while this is Nothing. Otherwise it is passed with
    ''' current_prop to set_property, and current_prop is then shown in PropertyGrid1.
    ''' </summary>
    Private current_control As Object
    Private current_prop As Object
    Public rep_path As String
    Public rep_file As String

    Friend WithEvents Designer1 As DataDynamics.ActiveReports.Design.Designer
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid

    ''' <summary>
    ''' Fills Tag from the visible text for unbound text boxes and for all check boxes, but only
    ''' when Tag is empty, equals the control name or reads "textbox" in any letter case. A Tag the
    ''' user set to some other value is kept. For example, a text box named TextBox3 with Tag
    ''' "TextBox3" and Text "Name" ends with Tag "Name".
    ''' </summary>
    Private Sub set_default_tag()

        Dim section As Object
        Dim sections_ As DataDynamics.ActiveReports.SectionCollection
        Dim e As Object
        sections_ = Designer1.Report.Sections
        For Each section In sections_
            For Each e In section.controls
                Select Case get_datadynamics_type(e)
                    Case DataDynamicsType.textbox
                        If e.DataField = "" Then
                            If e.Tag = "" Or e.Tag = e.Name Or LCase(e.tag) = "textbox" Then
                                e.Tag = e.Text
                            End If
                        End If
                    Case DataDynamicsType.checkbox
                        If e.Tag = "" Or e.Tag = e.Name Or LCase(e.tag) = "textbox" Then
                            e.tag = e.text
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' With ask_title False no title is asked for and the title already held in WSS.WSF is used.
    ''' Either way the layout goes into a new record at version 1.
    ''' </summary>
    Private Sub save_layout_as(Optional ByVal ask_title As Object = True)

        Try
            Patch_Arzt_Empfänger()
            Dim id_to_update As String
            Dim msg As String
            Dim sql_stat As String
            Dim new_version As Integer = WSS.WSF.f_id

            If ask_title Then

                'Hier die Sachen speichern!!!
                msg = WSS.callMyInputBox("Bitte geben sie einen Titel fur das Formular ein", "Formular speichern", WSS.WSF.title)

                ' An empty title ends the save before anything is written.
                If msg = "" Then
                    Exit Sub
                Else
                    If Len(msg) > 100 Then
                        MsgBox("Die eingegeben Text ist länger als 100 Buchstaben", MsgBoxStyle.Exclamation, "Formular speichern")
                        Exit Sub
                    End If
                End If

                ' Quotes are doubled so the title stays inside the SQL literal. Only active
                ' records are matched, so a title held only by deactivated versions does not block
                ' the save.
                sql_stat = "select f_id from t_formular where aktiv = 1 and title = '" & Replace(msg, "'", "''") & "'"
                id_to_update = one_shot_query(sql_stat, False)

                ' The warning appears for any non-empty result, but the save stops only when that
                ' result is numeric.
                If id_to_update <> "" Then
                    MsgBox("Es ist bereits ein Formular mit diesem Namen vorhanden. Vergeben Sie bitte einen anderen Namen.")
                    If IsNumeric(id_to_update) Then
                        Exit Sub
                    End If
                End If

                WSS.WSF.title = msg
                Me.Text = "Formular " + WSS.WSF.title
            End If

            ' create_new_formular stores the new id in WSS.WSF.f_id, and copy_fieldef and
            ' update_formular_flags below then work on that id.
            If create_new_formular(1) Then
                MsgBox("Formular " + WSS.WSF.title + " gespeichert", MsgBoxStyle.Information)
                WSS.WSF.version = 1
                copy_fieldef(0, WSS.WSF.f_id)
                update_formular_flags(WSS.WSF.f_id)
            End If
        Catch ex As Exception
            MsgBox(rep_path & rep_file & "" & vbCr & ex.Message & "" & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Designer - Formular speicher unter")
        End Try
    End Sub

    ''' <summary>
    ''' Asks the report whether it uses patient and doctor fields and writes both answers to the
    ''' record with id fid. CStr turns each Boolean into the text True or False, which goes into the
    ''' statement without quotes.
    ''' </summary>
    Public Sub update_formular_flags(ByVal fid As String)

        Dim has_patient As Boolean
        Dim has_doctor As Boolean
        Dim sql_stat As String

        Try
            has_patient = rpt_has_patient(Designer1.Report)
            has_doctor = rpt_has_doctor(Designer1.Report)
            sql_stat = "Update T_FORMULAR set HAS_PATIENT = " & CStr(has_patient) & ", HAS_DOCTOR = " & CStr(has_doctor) & " WHERE F_ID = " & fid
            sql_cmd(sql_stat, False)
        Catch ex As Exception
            MsgBox(rep_path & rep_file & "" & vbCr & ex.Message & "" & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Designer - Formular update")
        End Try

    End Sub

    Private Sub save_layout()

        Dim temp As String

        Try

            Patch_Arzt_Empfänger()
            'Alte sychronisation schon da, nur ueberschreiben vom alten
            If field_sequence = get_current_sequence() Then
                ' The unbound fields are unchanged, so the record is overwritten. Its field
                ' definitions are deleted first so that copy_fieldef does not add a second set of
                ' rows.
                Update_Formular(WSS.WSF.f_id, Designer1.Report)
                'remove old def
                temp = "DELETE FROM T_FIELDEF WHERE rep_table = 'BERICHT_" & WSS.WSF.f_id & "'"
                sql_cmd(temp, False)
                copy_fieldef(0, WSS.WSF.f_id)
            Else
                'Werden die Feldinformation sich aendern
                temp = "select count (BID) from T_CROSS where status > 0 AND F_ID = " & CStr(WSS.WSF.f_id)
                ' Counts the T_CROSS rows with status above zero that refer to this formular.
                Dim bericht_da As Integer = CInt(one_shot_query(temp, False))


                If bericht_da > 0 Then
                    ' The old record is set to Aktiv = 0 only once the new version exists. If
                    ' create_new_formular returns False, the old record stays active and its id
                    ' and version are restored.
                    Dim old_id As Integer = WSS.WSF.f_id
                    WSS.WSF.version = WSS.WSF.version + 1
                    If create_new_formular(WSS.WSF.version) Then
                        temp = "update t_formular set Aktiv = 0 where f_id = " & old_id
                        sql_cmd(temp, False)
                        copy_fieldef(0, WSS.WSF.f_id)
                        MsgBox("Formular " + WSS.WSF.title + " gespeichert als Version " & WSS.WSF.version, MsgBoxStyle.Information)
                        Designer1.Report.IsDirty = False
                    Else
                        WSS.WSF.f_id = old_id
                        WSS.WSF.version = WSS.WSF.version - 1
                    End If
                Else
                    ' No report uses this formular yet, so the record is overwritten in place and
                    ' its bericht table is rebuilt for the changed fields.
                    Update_Formular(WSS.WSF.f_id, Designer1.Report)
                    create_bericht_table(WSS.WSF.f_id, Designer1.Report)
                    temp = "DELETE FROM T_FIELDEF WHERE rep_table = 'BERICHT_" & WSS.WSF.f_id & "'"
                    sql_cmd(temp, False)
                    copy_fieldef(0, WSS.WSF.f_id)
                    MsgBox("Formular " + WSS.WSF.title + " gespeichert", MsgBoxStyle.Information)
                End If
            End If
            ' Runs on every path. After a failed new version it works on the restored old id.
            update_formular_flags(WSS.WSF.f_id)
        Catch ex As Exception
            MsgBox(rep_path & rep_file & "" & vbCr & ex.Message & "" & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fheler 2: Designer - Formular speichern")
        End Try
    End Sub

    ''' <summary>
    ''' Re-inserts each T_FIELDEF row of rep_table 'BERICHT_' &amp; old_id under 'BERICHT_' &amp;
    ''' new_id. Column 0 is replaced, and columns 1 to the last are copied as quoted text, with a
    ''' null becoming an empty string. For old_id 0 only rows whose column 1 names a control on the
    ''' current report are inserted. For example, ('BERICHT_0','txtName',…) becomes
    ''' ('BERICHT_42','txtName',…) only while a control txtName exists.
    ''' </summary>
    Private Function copy_fieldef(ByVal old_id As Object, ByVal new_id As Object)

        Dim dr As OleDbDataReader
        Dim idx As Integer
        Dim n As String
        Dim insert_stm As System.Text.StringBuilder
        Dim temp As String

        Dim hash_table As Hashtable
        Dim report As dd.ActiveReport
        Dim section As dd.Section
        Dim control As dd.ARControl
        Dim i As Integer

        Try


            hash_table = New Hashtable

            ' The set of control names is built only when copying from 0. For other ids every row
            ' is copied.
            If old_id = 0 Then
                report = Designer1.Report
                For Each section In report.Sections
                    For Each control In section.Controls
                        hash_table.Add(control.Name, Nothing)
                    Next
                Next
            End If

            temp = "select * from t_fieldef where rep_table = 'BERICHT_" & old_id & "'"
            insert_stm = New System.Text.StringBuilder
            dr = sql_query(temp, dr)
            idx = dr.FieldCount - 1
            While dr.Read
                insert_stm.Length = 0
                'f_id einfügen
                insert_stm.Append("'BERICHT_" & new_id & "',")
                For i = 1 To idx
                    insert_stm.Append("'" & Replace(dr.GetValue(i) & "", "'", "''") & "',")
                    ' n ends up holding column 1 of the row, which is the value looked up in
                    ' hash_table.
                    n = (dr.GetValue(1))
                Next

                ' Drops the trailing comma left by the last appended value.
                insert_stm.Length = insert_stm.Length - 1
                temp = "insert into t_fieldef values (" & insert_stm.ToString & ")"
                If old_id = 0 Then
                    If hash_table.Contains(n) Then
                        sql_cmd(temp, False)
                    End If
                Else
                    sql_cmd(temp, False)
                End If
            End While
            dr.Close()
        Catch ex As Exception
            If Not dr Is Nothing Then dr.Close()
            MsgBox(rep_path & rep_file & "" & vbCr & ex.Message & "" & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Designer - Formular clone")
        End Try
    End Function

    ''' <summary>
    ''' Creates a T_FORMULAR record for the current title, author, group and the given version, and
    ''' then creates its bericht table. It returns True on success. It returns False when no id is
    ''' obtained or an exception occurs, since the Catch leaves the Boolean result at its default.
    ''' </summary>
    Public Function create_new_formular(ByVal version As Integer) As Boolean

        Dim Counter As Integer

        Try
            Designer1.Report.Document.Name = WSS.WSF.title
            Me.Text = "Formular " + WSS.WSF.title

            WSS.WSF.f_id = AddNew_Formular(Designer1.Report, WSS.WSF.author_id, WSS.WSF.title, version, WSS.WSF.group_id)

            ' An id of 0 triggers another attempt. With the first call this allows 22 calls,
            ' because the 21st retry raises Counter to 21 and ends the loop.
            While WSS.WSF.f_id = 0
                WSS.WSF.f_id = AddNew_Formular(Designer1.Report, WSS.WSF.author_id, WSS.WSF.title, version, WSS.WSF.group_id)
                Counter = Counter + 1
                If Counter > 20 Then
                    MsgBox("Fehler: neues Eintrag in Tabelle T_Formular (" & Counter & ")", MsgBoxStyle.Exclamation)
                    Return False
                End If
            End While

            ' Emptying the stored sequence makes the next save_layout see a change unless the
            ' report has no unbound text or check boxes.
            field_sequence = ""
            create_bericht_table(WSS.WSF.f_id, Designer1.Report)
            Return True
        Catch ex As Exception
            MsgBox(rep_path & rep_file & "" & vbCr & ex.Message & "" & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler 2: Designer - Neues Formular")
        End Try

    End Function

    ''' <summary>
    ''' Joins, in section order and then control order, the names of text and check boxes without a
    ''' DataField. For example, txtA and txtB give "txtAtxtB". Renaming, adding, removing or
    ''' reordering such controls changes the result. With none, the result is Nothing, which VB
    ''' compares as equal to "".
    ''' </summary>
    Private Function get_current_sequence() As String

        Dim section As Integer
        Dim current_sequence As String
        Dim control As Object

        For section = 0 To Designer1.Report.Sections.Count - 1
            For Each control In Designer1.Report.Sections.Item(section).Controls
                Select Case get_datadynamics_type(control)
                    Case DataDynamicsType.textbox, DataDynamicsType.checkbox
                        If control.datafield = "" Then
                            current_sequence = current_sequence & control.name
                        End If
                End Select
            Next
        Next

        Return current_sequence

    End Function

    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        Designer1.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.PageSetup)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub MnuView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_view.Click
        Try
            Dim r As dd.ActiveReport
            r = New dd.ActiveReport
            Dim m As New MemoryStream

            Dim dirty As Boolean
            Dim preview As Report_Preview

            ' The dirty flag is read before copying and written back after, so showing the preview
            ' leaves the unsaved state as it was.
            dirty = Designer1.IsDirty
            Designer1.Report.SaveLayout(m)
            ' The stream is rewound so LoadLayout reads the layout just written from its start.
            ' The preview then runs on a separate report object.
            m.Position = 0
            r.LoadLayout(m)
            m.Close()
            preview = New Report_Preview
            preview.designer = True
            preview.Icon = preview.icon_formular.Icon
            r.Document.Printer.PrinterName = ""
            r.Run()
            preview.SetReport(r)
            preview.Show()
            Designer1.IsDirty = dirty

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Preview")
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        ' A positive id means the formular already has a record. Otherwise it is saved as new
        ' under its current title without asking.
        If WSS.WSF.f_id > 0 Then
            save_layout()
        Else
            save_layout_as(False)
        End If

    End Sub

    Private Sub mnu_save_and_exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_save_and_exit.Click
        save_report()
    End Sub

    Public Sub save_report()

        Dim id_to_update As String
        Dim msg As String
        Dim sql_stat As String
        Dim section As DataDynamics.ActiveReports.Section

        ' Every section is set to grow and not to shrink before it is stored.
        For Each section In Designer1.Report.Sections
            section.CanShrink = False
            section.CanGrow = True
        Next

        ' save_layout clears the dirty flag only once the layout is stored, so after an error
        ' or a cancelled save-as the designer stays open with its changes.
        If WSS.WSF.f_id > 0 Then
            save_layout()
            If Not Designer1.Report.IsDirty Then Close()
        Else
            ' A formular without an id is checked against active records with the same title. Yes
            ' overwrites that record, No asks for a new title, and with no match the layout is
            ' saved under the current title.
            sql_stat = "select f_id from t_formular where aktiv = 1 and title = '" & Replace(WSS.WSF.title, "'", "''") & "'"
            id_to_update = one_shot_query(sql_stat, False)
            If id_to_update <> "" Then
                msg = "Es ist bereits ein Formular mit diesem Namen vorhanden, wollen Sie diesen überschreiben?"
                If MsgBox(msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' A non-numeric result saves nothing and leaves the window open.
                    If IsNumeric(id_to_update) Then
                        WSS.WSF.f_id = CInt(id_to_update)
                        save_layout()
                        If Not Designer1.Report.IsDirty Then Close()
                    End If
                Else
                    save_layout_as()
                End If
            Else
                save_layout_as(False)
            End If
            ' After a save-as the window closes only if the layout was stored.
            If Not Designer1.Report.IsDirty Then
                Close()
            End If
        End If
    End Sub

    Private Sub Field_Definition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Field_Definition.Click

        Try
            If current_control Is Nothing Then
                Exit Sub
            End If
            show_property_form()
            set_property(current_control, current_prop)
            PropertyGrid1.SelectedObject = current_prop
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Eigenschaften")
        End Try

    End Sub

    ''' <summary>
    ''' A report without a data source gets a new OLE DB source. One with a source has its
    ''' connection and query reset by patch_oledb.
    ''' </summary>
    Public Sub set_datasource()

        Dim datasource As DataDynamics.ActiveReports.DataSources.OleDBDataSource
        datasource = Designer1.Report.DataSource
        If datasource Is Nothing Then
            datasource = New DataDynamics.ActiveReports.DataSources.OleDBDataSource
            datasource.ConnectionString = WSS.access_connstring
            ' The query is limited to doctor 1, patient 1, T_CROSS id 0 and the logged-in user.
            datasource.SQL = "SELECT " & WSS.sel_doctor & "," & WSS.sel_patient & "," & WSS.sel_benutzer & "," & WSS.sel_datum & "," & WSS.sel_betreff & " FROM T_DOCTORS, T_PATIENTS, T_BENUTZER, T_CROSS  WHERE T_DOCTORS.ID IN (1) AND  T_PATIENTS.ID IN (1) AND  T_CROSS.ID IN (0) AND  T_BENUTZER.ID = " & WSS.BEN.ID
            Designer1.Report.DataSource = datasource
        Else
            Designer1.Report.DataSource = patch_oledb(Designer1.Report)
        End If

    End Sub

    ''' <summary>
    ''' Sets the report's data source, creating one if needed, to the current connection string and
    ''' the fixed query used by set_datasource. It returns that same object, which set_datasource
    ''' assigns to the report again.
    ''' </summary>
    Public Function patch_oledb(ByVal rpt As DataDynamics.ActiveReports.ActiveReport) As DataDynamics.ActiveReports.DataSources.OleDBDataSource

        Dim MyDataSource As DataDynamics.ActiveReports.DataSources.OleDBDataSource
        MyDataSource = rpt.DataSource
        If MyDataSource Is Nothing Then
            MyDataSource = New DataDynamics.ActiveReports.DataSources.OleDBDataSource
        End If

        If Not MyDataSource Is Nothing Then
            MyDataSource.ConnectionString = WSS.access_connstring
            rpt.DataSource = MyDataSource
            MyDataSource.SQL = "SELECT " & WSS.sel_doctor & "," & WSS.sel_patient & "," & WSS.sel_benutzer & "," & WSS.sel_datum & "," & WSS.sel_betreff & " FROM T_DOCTORS, T_PATIENTS, T_BENUTZER, T_CROSS  WHERE T_DOCTORS.ID IN (1) AND  T_PATIENTS.ID IN (1) AND  T_CROSS.ID IN (0) AND  T_BENUTZER.ID = " & WSS.BEN.ID
            Return MyDataSource
        End If

    End Function

    Private Sub mnu_new_formular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_new_formular.Click
        ' Clears the designer and retitles the window. The saving state in WSS.WSF is not reset
        ' here.
        clear_formular()
        Me.Text = "Neues Formular"
    End Sub


End Class
