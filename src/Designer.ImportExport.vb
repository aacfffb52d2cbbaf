' Imports and exports report layouts for the designer form, either as plain .rpx files or as a
' zipped template that bundles the layout with a text file of field-to-text-block assignments.
' Export writes the layout and the assignment lines to files beside the chosen archive, zips them
' and deletes them again. Import extracts the first two archive entries into the archive's folder,
' loads the layout into the designer and replays each assignment line into T_FIELDEF under
' BERICHT_0. Plain layout import passes the file through patch_oledb and a memory stream before
' the designer loads it. The closing handler ties saving into form shutdown, and the explorer
' helpers hide parts of the report explorer.
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports DataDynamics.ActiveReports
Imports ADODB
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class Designer
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The numbers 0 to 3 are set explicitly, so any stored or compared numeric value keeps its
    ''' meaning if the members are reordered.
    ''' </summary>
    Protected Enum toolbarModes
        singleControl = 0
        twoControls = 1
        multiControls = 2
        noControls = 3
    End Enum
    Friend WithEvents pan_property_grid As System.Windows.Forms.Panel
    Friend WithEvents ReportExplorer1 As DataDynamics.ActiveReports.Design.ReportExplorer
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
#End Region
    ''' <summary>
    ''' Loads a zipped template over the current form: extracts its entries, replaces the layout,
    ''' re-creates the field assignments and marks the report dirty so that closing asks to save.
    ''' </summary>
    Private Sub import_template()
        'kommt aktuell nicht zum Einsatz. Gedacht um Fachbereiche und Textbausteine 
        'mit einem Vorlagenformular zu verteilen
        Try
            ' An unsaved form has id 0; the import needs an existing id, which is kept in f_id and
            ' written back after loading.
            If WSS.WSF.f_id = 0 Then
                MessageBox.Show("Bitte speichern Sie das leere Formular, bevor Sie eine Formulardefinition importieren.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim rpx_File, pfad_datei, txb_file, einfügen_template, rep_table, field_name, fach_name, txb_name, sql, fach_id, txb_id As String
            Dim f_id As Integer
            Dim parts As Object
            Dim zip_file As ZipEntry
            Dim zip_stream_in As ZipInputStream
            Dim bytes_read As Integer
            Dim buffer(2047) As Byte
            Dim thisSection As Section
            f_id = WSS.WSF.f_id
            OFD.InitialDirectory = WSS.AppPath & "\Formulare\"
            If OFD.ShowDialog() = DialogResult.OK Then
                If MsgBox("Durch den Import eines Formulars wird der bestehende Inhalt überschrieben." & vbCrLf & vbCrLf & _
                    "Soll der Import forgesetzt werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Formular überschreiben?") = MsgBoxResult.No Then
                    Exit Sub
                End If
                If Not File.Exists(OFD.FileName) Then
                    MessageBox.Show("Die Sicherungsdatei ist nicht vorhanden.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' Swaps the last three characters of the chosen name for "rpx", e.g. "Brief.zip"
                ' gives "Brief.rpx" and the companion "Brief.rpxtxb"; these match the extracted
                ' files only when the archive keeps the base name export_template used.
                rpx_File = OFD.FileName.Substring(0, OFD.FileName.Length - 3) & "rpx"
                txb_file = rpx_File & "txb"

                pfad_datei = OFD.FileName
                ' Entries are written into the archive's own folder under their stored names,
                ' resolved through zip_entry_path.
                zip_stream_in = New ZipInputStream(File.OpenRead(OFD.FileName))

                ' Only the first two entries are read; each is written under its own name, so
                ' their order only decides which two are taken.
                zip_file = zip_stream_in.GetNextEntry
                If Not zip_file Is Nothing Then
                    Dim template_stream As New FileStream(zip_entry_path(Path.GetDirectoryName(pfad_datei), zip_file.Name), FileMode.Create)
                    ' Copies in 2048-byte chunks until Read returns 0, which marks the end of the
                    ' current entry.
                    While True
                        bytes_read = zip_stream_in.Read(buffer, 0, buffer.Length)
                        If bytes_read > 0 Then
                            template_stream.Write(buffer, 0, bytes_read)
                        Else
                            Exit While
                        End If
                    End While
                    template_stream.Close()
                End If

                zip_file = zip_stream_in.GetNextEntry
                If Not zip_file Is Nothing Then
                    Dim txb_stream As New FileStream(zip_entry_path(Path.GetDirectoryName(pfad_datei), zip_file.Name), FileMode.Create)
                    While True
                        bytes_read = zip_stream_in.Read(buffer, 0, buffer.Length)
                        If bytes_read > 0 Then
                            txb_stream.Write(buffer, 0, bytes_read)
                        Else
                            Exit While
                        End If
                    End While
                    txb_stream.Close()
                End If

                zip_stream_in.Close()

                ' If no extracted entry carries the expected layout name, the method stops before
                ' the existing controls are touched.
                If Not File.Exists(rpx_File) Then
                    MessageBox.Show("Die Sicherungsdatei enthält keine Formularbeschreibung.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                With Me.Designer1.Report
                    For Each thisSection In .Sections
                        thisSection.Controls.Clear()
                    Next
                End With
                Me.Designer1.Report.LoadLayout(rpx_File)

                If File.Exists(txb_file) Then 'kommt aktuell nicht zur Ausführung, da es keine Textbausteintabelle gibt
                    Dim fs As StreamReader
                    fs = New StreamReader(txb_file)
                    einfügen_template = fs.ReadLine
                    ' Each line reads rep_table##field_name##text block name##department title;
                    ' ReadLine gives Nothing at the end, and because a String compared with
                    ' Nothing equals "", an empty line also ends the loop.
                    While einfügen_template <> Nothing
                        ' A line with fewer than four parts raises an index error, caught by the
                        ' outer handler.
                        parts = Split(einfügen_template, "##")
                        rep_table = parts(0)
                        field_name = parts(1)
                        txb_name = parts(2)
                        fach_name = parts(3)
                        ' The imported definition replaces the field's entry among the designer's
                        ' definitions (BERICHT_0); the form's own are rebuilt from these on saving.
                        sql = "delete from T_FIELDEF where rep_table = 'BERICHT_0' AND field_name = '" & Replace(field_name, "'", "''") & "'"
                        db_functions.sql_cmd(sql, False)
                        ' The department and text block are looked up by name; if either is
                        ' missing a message is shown and no new row is inserted, although the old
                        ' definition was already deleted above.
                        sql = "select id from T_FACHBEREIT where Title = '" & Replace(fach_name, "'", "''") & "'"
                        fach_id = db_functions.one_shot_query(sql, False)
                        If fach_id > 0 Then
                            ' Only text blocks with status_id above 0 are matched.
                            sql = "select id from T_TXB where status_id > 0 and name = '" & Replace(txb_name, "'", "''") & "'"
                            txb_id = db_functions.one_shot_query(sql, False)
                            If txb_id > 0 Then
                                sql = "insert into T_FIELDEF (rep_table, field_name, fach_id, txb_id, beh) values ('BERICHT_0', '" & Replace(field_name, "'", "''") & "', " & fach_id & ", " & txb_id & ", 2)"
                                db_functions.sql_cmd(sql, False)
                            Else
                                MessageBox.Show("Der Textbaustein '" & txb_name & "' ist nicht vorhanden." & vbCrLf & vbCrLf & _
                                     "Bitte legen Sie zuerst den Textbaustein an und importieren Sie dann erneut.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Else
                            MessageBox.Show("Der Fachbereich '" & fach_name & "' ist nicht vorhanden." & vbCrLf & vbCrLf & _
                            "Bitte legen Sie zuerst den Fachbereich an und importieren Sie dann erneut.", "Importieren ...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        einfügen_template = fs.ReadLine
                    End While
                    fs.Close()
                End If

                ' The extracted files are removed after loading; the archive itself stays.
                If File.Exists(rpx_File) Then File.Delete(rpx_File)
                If File.Exists(txb_file) Then File.Delete(txb_file)
                WSS.WSF.f_id = f_id
                ' Setting IsDirty makes Designer_Closing offer to save the imported content.
                Me.Designer1.Report.IsDirty = True
                set_default_tag()

            End If

        Catch ex As Exception
            ' Any exception during extraction, loading or database work ends the import with this
            ' message.
            MsgBox(OFD.FileName & vbCr & ex.Message & vbCr & ex.StackTrace & vbCr & "Diese Datei hat ein ungültiges Format", _
            MsgBoxStyle.Exclamation, "Designer - Import Formular")
        End Try
    End Sub
    ''' <summary>
    ''' Resolves an archive entry name against base_dir and refuses any result outside it. base_full
    ''' ends in exactly one separator, so "C:\F" does not also accept "C:\FX\a". Example: base
    ''' "C:\F" and entry "a.rpx" give "C:\F\a.rpx"; entry "..\b.rpx" gives "C:\b.rpx", fails the
    ''' prefix test and throws an IOException that import_template's handler reports. The comparison
    ''' ignores case, like Windows paths.
    ''' </summary>
    Private Shared Function zip_entry_path(ByVal base_dir As String, ByVal entry_name As String) As String
        Dim base_full As String = Path.GetFullPath(base_dir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim target As String = Path.GetFullPath(Path.Combine(base_full, entry_name))
        If Not target.StartsWith(base_full, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Ungültiger Dateiname im Archiv: " & entry_name)
        End If
        Return target
    End Function
    ''' <summary>
    ''' Writes the current layout and its field assignments into a zip archive in the format
    ''' import_template reads.
    ''' </summary>
    Private Sub export_template()
        'soll eine Formularvorlage definieren
        'unterbleibt momentan, weil Vorlagen nur über Programmupdate aktualisiert werden können
        Try
            ' The renaming runs first so the saved layout already carries the new field names.
            Patch_Arzt_Empfänger()
            SFD.FileName = WSS.WSF.title
            SFD.InitialDirectory = WSS.AppPath & "\Formulare\"
            If SFD.ShowDialog() = DialogResult.OK Then
                Dim rpx_File, txb_file, pfad_zip, sql As String
                Dim rep_table, field_name, txb_name, fach_name, einfügen_template As String
                Dim rs As OleDbDataReader
                Dim fs As StreamWriter
                Dim zip As FastZip
                rpx_File = SFD.FileName.Substring(0, SFD.FileName.Length - 3) & "rpx"
                txb_file = rpx_File & "txb"
                pfad_zip = SFD.FileName

                Designer1.SaveReport(rpx_File)


                ' Joins the field definitions to text block and department names so the archive
                ' stores names rather than ids; import_template maps them back to ids. Only rows
                ' of BERICHT_ plus the current form id are taken.
                sql = "SELECT T_FIELDEF.rep_table, T_FIELDEF.field_name, T_TXB.name, T_FACHBEREIT.title FROM T_TXB INNER JOIN (T_FACHBEREIT INNER JOIN T_FIELDEF ON T_FACHBEREIT.ID = T_FIELDEF.fach_id) ON T_TXB.ID = T_FIELDEF.txb_id " & _
                "where rep_table = 'BERICHT_" & WSS.WSF.f_id & "'"
                rs = db_functions.sql_query(sql, rs)
                fs = New StreamWriter(txb_file)
                While rs.Read
                    rep_table = rs.GetValue(0)
                    field_name = rs.GetValue(1)
                    txb_name = rs.GetValue(2)
                    fach_name = rs.GetValue(3)
                    ' Fields are joined with "##", so a name that itself contains "##" would split
                    ' into extra parts on import.
                    einfügen_template = rep_table & "##" & field_name & "##" & txb_name & "##" & fach_name & vbCrLf
                    fs.Write(einfügen_template)
                End While
                rs.Close()
                fs.Close()

                zip = New FastZip
                ' The archive is built from the chosen file's folder without subfolders, filtered
                ' by the layout's base name, after which both written files are deleted.
                zip.CreateZip(pfad_zip, Path.GetDirectoryName(pfad_zip), False, Path.GetFileNameWithoutExtension(rpx_File) & ".rpx*")
                File.Delete(rpx_File)
                File.Delete(txb_file)
            End If

        Catch ex As Exception
            MsgBox(SFD.FileName & vbCr & ex.Message & vbCr & ex.StackTrace & vbCr & _
            ex.Message, MsgBoxStyle.Exclamation, "Designer - Export template")
        End Try

    End Sub
    ''' <summary>
    ''' Moves every control of temp into the designer report's section of the same name and adds
    ''' each to the selection, which was cleared first.
    ''' </summary>
    Private Sub get_template_controls(ByVal temp As ActiveReport)
        Dim thisSection As Section
        Dim thisControl As ARControl
        Designer1.Selection.Clear()
        For Each thisSection In temp.Sections
            For Each thisControl In thisSection.Controls
                With Me.Designer1.Report
                    .Sections.Item(thisSection.Name).Controls.Add(thisControl)
                    Designer1.Selection.Select(thisControl, True)
                End With
            Next
        Next

    End Sub
    ''' <summary>
    ''' Replaces the designer content with an .rpx file; clear_formular runs before the dialog, so
    ''' cancelling it still leaves an empty form with id 0.
    ''' </summary>
    Private Sub import_formular()

        Try
            clear_formular()
            OFD.InitialDirectory = WSS.AppPath & "\Formulare\"
            If OFD.ShowDialog = DialogResult.OK Then
                Dim report As New ActiveReport
                Dim memStream As System.IO.MemoryStream

                report.LoadLayout(OFD.FileName)
                ' patch_oledb works on a separate report, and its result reaches the designer
                ' through a memory stream.
                patch_oledb(report)
                memStream = New System.IO.MemoryStream

                report.SaveLayout(memStream)
                ' Rewinding is needed because SaveLayout leaves the position at the end, and
                ' LoadReport reads from the current position.
                memStream.Position = 0

                Designer1.LoadReport(memStream)

                memStream.Close()
                ' Marks the imported content as unsaved so closing offers to store it.
                Designer1.Report.IsDirty = True
                set_default_tag()

            End If

        Catch ex As Exception
            MsgBox(OFD.FileName & vbCr & ex.Message & vbCr & ex.StackTrace & vbCr & _
            "Diese Datei hat ein ungültiges Format", _
            MsgBoxStyle.Exclamation, "Designer - Import Formular")
        End Try
    End Sub
    ''' <summary>
    ''' Resets the designer to a new unsaved form: id 0, no report file, default document name and
    ''' empty UserData; sections stay, only their controls are removed.
    ''' </summary>
    Private Sub clear_formular()
        Dim thisSection As Section
        WSS.WSF.f_id = 0
        rep_file = ""
        Designer1.Report.Document.Name = "Jalretec Document"
        Designer1.Report.UserData = ""
        With Designer1.Report
            For Each thisSection In .Sections
                thisSection.Controls.Clear()
            Next
        End With
    End Sub
    ''' <summary>
    ''' A dirty report triggers a prompt: Yes saves, No discards and Cancel keeps the form open.
    ''' </summary>
    Private Sub Designer_Closing(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Designer1.Report.IsDirty Then
            Select Case MsgBox("Möchten Sie die Änderungen im Formular " & WSS.WSF.title & " speichern ?", _
            MsgBoxStyle.YesNoCancel, "Formular Designer")
                Case MsgBoxResult.Yes
                    save_report()
                    ' A save that failed or was cancelled keeps the form open, as Cancel does.
                    If Designer1.Report.IsDirty Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If

        ' Reached only when closing goes ahead; each cancelling branch exits before it.
        Designer1.Dispose()

    End Sub
    Private Sub mnu_export_formular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_export_formular.Click
        export_formular()
    End Sub
    ''' <summary>
    ''' Only a dirty report counts as something to export, so an unchanged loaded form gets the "no
    ''' form selected" message.
    ''' </summary>
    Private Sub export_formular()
        Try
            If Designer1.Report.IsDirty Then
                SFD.InitialDirectory = WSS.AppPath & "\Formulare\"
                If SFD.ShowDialog() = DialogResult.OK Then
                    ' A blank file name is skipped without a message.
                    If Not SFD.FileName = "" Then
                        Designer1.SaveReport(SFD.FileName)
                        MsgBox("Formular erfolgreich exportiert", MsgBoxStyle.Information)
                    End If
                End If
            Else
                MsgBox("Es ist kein Formular für den Export ausgewählt !", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Designer - Export Formular")
        End Try
    End Sub
    ''' <summary>
    ''' For each control bound to a field, replaces every "Arzt" with "Empfänger" in DataField,
    ''' case-sensitively, and sets the displayed text to the new field name, e.g. "Arzt_Name"
    ''' becomes "Empfänger_Name" in both.
    ''' </summary>
    Private Sub Patch_Arzt_Empfänger()
        Dim thisSection As Section
        Dim thisControl As ARControl
        Dim thisTextBox As DataDynamics.ActiveReports.TextBox
        Try
            For Each thisSection In Designer1.Report.Sections
                For Each thisControl In thisSection.Controls
                    If thisControl.DataField <> "" Then
                        thisControl.DataField = Replace(thisControl.DataField, "Arzt", "Empfänger", 1, -1, CompareMethod.Binary)
                        ' Each bound control is treated as a TextBox; a bound control of another
                        ' type raises a cast error, which ends the loop and shows the message
                        ' below.
                        thisTextBox = thisControl
                        thisTextBox.Text = Replace(thisTextBox.DataField, "Arzt", "Empfänger", 1, -1, CompareMethod.Binary)
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Designer - Arzt -> Empfänger Änderung")
        End Try
    End Sub
    Private Sub mnu_sql_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_sql.Click
        Dim dlg As New test()
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Toggles the property grid and the section at index 1, then hides explorer parts; a second
    ''' click shows grid and section again, but the explorer parts stay hidden because
    ''' hide_explorer_parts only hides.
    ''' </summary>
    Private Sub mnu_test_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_test.Click
        Dim c As System.Windows.Forms.Control
        pan_property_grid.Visible = Not pan_property_grid.Visible
        Me.Designer1.Report.Sections.Item(1).Visible = Not Me.Designer1.Report.Sections.Item(1).Visible

        For Each c In Me.ReportExplorer1.Controls
            hide_explorer_parts(c)
        Next
    End Sub
    ''' <summary>
    ''' Walks all descendants of c depth-first, comparing names and captions in lower case: listed
    ''' names and the "report contents" caption are hidden, and "fields" is relabelled "Felder". The
    ''' walk also descends into controls it has just hidden.
    ''' </summary>
    Public Sub hide_explorer_parts(ByVal c As System.Windows.Forms.Control)
        Dim thisControl As System.Windows.Forms.Control
        Dim ControlName, Caption As String
        For Each thisControl In c.Controls
            ControlName = LCase(thisControl.Name)
            If ControlName = "objecttree" OrElse _
                    ControlName = "label2" OrElse _
                    ControlName = "xmltree" OrElse _
                    ControlName = "fieldlistbox" OrElse _
                    ControlName = "label1" OrElse _
                    ControlName = "panel2" Then
                thisControl.Visible = False
            End If
            Caption = LCase(thisControl.Text)
            If Caption = "fields" Then
                thisControl.Text = "Felder"
            ElseIf Caption = "report contents" Then
                thisControl.Visible = False
            End If
            hide_explorer_parts(thisControl)
        Next
    End Sub
End Class
