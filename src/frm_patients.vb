Imports System.Data.OleDb
''' <summary>
''' Edits one patient of T_PATIENTS; neu = True creates one.
''' </summary>
Public Class frm_patients
    Inherits stammdaten_form

    Public Sub New()
        ' name_index 2 is NAME. DATUM starts unchecked, so a new patient without a birth date is
        ' saved with DATUM as NULL.
        MyBase.New("T_PATIENTS", "Patient", 2, True, New String() {"ANREDEKURZ|Anrede", "ANREDELANG|Anrede lang", "NAME|Name", "VORNAME|Vorname", _
            "ZUSATZ|Zusatz", "DATUM|Geburtsdatum", "STRASSE|Straße", "PLZ|Plz", "ORT|Ort", "LAND|Land", "TEL|Telefon", _
            "MOBIL|Mobil", "FAX|Fax", "EMAIL|E-Mail", "WEB|Web", "FIRMA|Firma", "MANDANT|Mandant"}, _
            New DateTimePicker With {.Name = "DATUM", .Format = DateTimePickerFormat.Short, .ShowCheckBox = True, .Checked = False})
    End Sub
End Class

''' <summary>
''' The master-data dialogs: edits row id of table, or creates one when neu. fields(name_index) must
''' not be empty; a new row gets WSS.Mandant in the field MANDANT.
''' </summary>
Public Class stammdaten_form
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Row ID to load; after a successful save it holds the ID that was written, a new one
    ''' included.
    ''' </summary>
    Public id As Integer
    ''' <summary>
    ''' Set by the caller before showing. It is cleared after the first save, so saving again
    ''' updates that row.
    ''' </summary>
    Public neu As Boolean
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()
    Private table, caption As String
    Private name_index As Integer
    ''' <summary>
    ''' Whether an insert also writes AKTIV = 1; frm_fachbereich passes False.
    ''' </summary>
    Private with_aktiv As Boolean

    Public Sub New(ByVal table As String, ByVal caption As String, ByVal name_index As Integer, ByVal with_aktiv As Boolean, ByVal defs As String(), ByVal ParamArray special As Control())
        MyBase.New()
        Me.table = table
        Me.caption = caption
        Me.name_index = name_index
        Me.with_aktiv = with_aktiv
        ' fields keep the order of defs, which is also the column order that read_record and
        ' save_record use.
        fields = layout_fields(Me, defs, special)
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
    End Sub

    Private Sub stammdaten_form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If neu Then
            Me.Text = "Neuer " & caption
            ' MANDANT is prefilled only when a single Mandant is active; with "Alle" the field is
            ' left as it is.
            If WSS.Mandant <> "Alle" And Controls.ContainsKey("MANDANT") Then Controls("MANDANT").Text = WSS.Mandant
        Else
            Me.Text = caption & " bearbeiten"
            read_record(table, id, fields)
        End If
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        ' Only the field at name_index is checked; every other field may be empty.
        If Trim(fields(name_index).Text) = "" Then
            MsgBox("Bitte geben Sie einen Namen ein.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Try
            ' id and neu change only after the save succeeded. On an error the dialog stays open
            ' with its input for another try.
            id = save_record(table, id, neu, fields, with_aktiv)
            neu = False
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: " & caption & " speichern")
        End Try
    End Sub
End Class

''' <summary>
''' Shared by the master-data dialogs: each field is a control named after its column.
''' </summary>
Module stammdaten_functions
    ''' <summary>
    ''' Adds a label and a box for each "COLUMN|Caption", two per row; a TextBox unless a control
    ''' of that name is given.
    ''' </summary>
    Function layout_fields(ByVal frm As Form, ByVal defs As String(), ByVal ParamArray special As Control()) As Control()
        Dim fields(defs.Length - 1) As Control
        For i As Integer = 0 To defs.Length - 1
            Dim part() As String = Split(defs(i), "|")
            ' A special control is used when its Name matches the column, else a new TextBox.
            ' Either way its Name becomes the column, which read_record and save_record use as the
            ' column name.
            Dim ctl As Control = New TextBox
            For Each s As Control In special
                If s.Name = part(0) Then ctl = s
            Next
            ctl.Name = part(0)
            ' Two columns 300 px apart, rows 28 px high: i = 5 gives x 410, y 66, the second
            ' column of the third row.
            ctl.SetBounds(110 + (i Mod 2) * 300, 10 + (i \ 2) * 28, 180, 20)
            Dim lbl As New Label
            lbl.Text = part(1)
            lbl.SetBounds(8 + (i Mod 2) * 300, 13 + (i \ 2) * 28, 100, 20)
            frm.Controls.Add(lbl)
            frm.Controls.Add(ctl)
            fields(i) = ctl
        Next
        Return fields
    End Function

    Sub place_buttons(ByVal frm As Form, ByVal ok As Button, ByVal cancel As Button, ByVal count As Integer, Optional ByVal width As Integer = 600)
        ' Buttons go below the last row: 20 fields make 10 rows and top 300; 17 fields make 9 rows
        ' and top 272.
        Dim top As Integer = 20 + ((count + 1) \ 2) * 28
        ok.Name = "cmd_ok"
        ok.Text = "OK"
        ok.SetBounds(width - 180, top, 80, 24)
        cancel.Name = "cmd_cancel"
        cancel.Text = "Abbrechen"
        cancel.SetBounds(width - 92, top, 80, 24)
        ' Cancel closes the form by its DialogResult alone; OK has none and relies on its Click
        ' handler.
        cancel.DialogResult = DialogResult.Cancel
        frm.Controls.Add(ok)
        frm.Controls.Add(cancel)
        frm.AcceptButton = ok
        frm.CancelButton = cancel
        frm.ClientSize = New Size(width, top + 34)
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.ShowInTaskbar = False
        frm.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' Lists column 1 of sql (and column 2 in brackets) in a ComboBox or ListBox; the IDs of
    ''' column 0 go into its Tag in the same order.
    ''' </summary>
    Sub fill_ids(ByVal box As Object, ByVal sql As String)
        Dim ids As New ArrayList
        Dim rdr As OleDbDataReader = New OleDbCommand(sql, WSS.access_connection).ExecuteReader()
        Do While rdr.Read()
            ' The IDs in Tag stay parallel to Items, so list index i maps to ids(i) in field_value
            ' and show_value.
            ids.Add(CInt(rdr.GetValue(0)))
            ' With a third column an entry reads like "Name (Detail)".
            If rdr.FieldCount > 2 Then
                box.Items.Add(rdr.GetValue(1).ToString & " (" & rdr.GetValue(2).ToString & ")")
            Else
                box.Items.Add(rdr.GetValue(1).ToString)
            End If
        Loop
        rdr.Close()
        box.Tag = ids
    End Sub

    Function field_value(ByVal c As Control) As Object
        If TypeOf c Is CheckBox Then Return CType(c, CheckBox).Checked
        If TypeOf c Is ComboBox Then
            If CType(c, ComboBox).SelectedIndex < 0 Then Return DBNull.Value
            ' A ComboBox yields the ID behind the selection, not the shown text; with no selection
            ' it yields NULL.
            Return c.Tag(CType(c, ComboBox).SelectedIndex)
        End If
        If TypeOf c Is DateTimePicker Then
            ' An unchecked date means NULL; otherwise only the date part is stored, with the time
            ' cut off.
            If Not CType(c, DateTimePicker).Checked Then Return DBNull.Value
            Return CType(c, DateTimePicker).Value.Date
        End If
        Return c.Text
    End Function

    Sub show_value(ByVal c As Control, ByVal v As Object)
        ' NULL leaves the control as it is, such as an unchecked DATUM or an empty box.
        If IsDBNull(v) Then Exit Sub
        If TypeOf c Is CheckBox Then
            CType(c, CheckBox).Checked = CBool(v)
        ElseIf TypeOf c Is ComboBox Then
            ' An ID that is not in the list gives IndexOf -1, which clears the selection.
            CType(c, ComboBox).SelectedIndex = CType(c.Tag, ArrayList).IndexOf(CInt(v))
        ElseIf TypeOf c Is DateTimePicker Then
            CType(c, DateTimePicker).Value = CDate(v)
            ' Checked is set after Value, so a loaded date counts as set and is written back by
            ' field_value.
            CType(c, DateTimePicker).Checked = True
        Else
            c.Text = v.ToString
        End If
    End Sub

    Function field_names(ByVal fields As Control()) As String()
        Dim names(fields.Length - 1) As String
        For i As Integer = 0 To fields.Length - 1
            names(i) = fields(i).Name
        Next
        Return names
    End Function

    Sub read_record(ByVal table As String, ByVal id As Integer, ByVal fields As Control())
        ' Columns are selected in field order, so GetValue(i) belongs to fields(i). If no row is
        ' found, all fields stay unchanged.
        Dim cmd As New OleDbCommand("select " & Join(field_names(fields), ", ") & " from " & table & " where ID = ?", WSS.access_connection)
        cmd.Parameters.AddWithValue("?", id)
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        If rdr.Read() Then
            For i As Integer = 0 To fields.Length - 1
                show_value(fields(i), rdr.GetValue(i))
            Next
        End If
        rdr.Close()
    End Sub

    ''' <summary>
    ''' Writes the fields to row id, or to a new row (with AKTIV = 1 where the table has it) when
    ''' neu; returns the row's ID.
    ''' </summary>
    Function save_record(ByVal table As String, ByVal id As Integer, ByVal neu As Boolean, ByVal fields As Control(), Optional ByVal with_aktiv As Boolean = True) As Integer
        Dim sql As String
        If neu Then
            ' The new ID comes from get_new_id on the table's Max(ID), before the insert.
            id = CInt(db_functions.get_new_id("SELECT Max(ID) FROM " & table))
            ' For TITLE and DESCRIPTION: insert into T (TITLE, DESCRIPTION, ID) values (?, ?, ?),
            ' with ", AKTIV" and ", 1" added when with_aktiv.
            sql = "insert into " & table & " (" & Join(field_names(fields), ", ") & ", ID" & IIf(with_aktiv, ", AKTIV", "") & _
                ") values (" & Replace(Space(fields.Length), " ", "?, ") & "?" & IIf(with_aktiv, ", 1", "") & ")"
        Else
            ' For example: update T set TITLE = ?, DESCRIPTION = ? where ID = ?.
            sql = "update " & table & " set " & Join(field_names(fields), " = ?, ") & " = ? where ID = ?"
        End If
        Dim cmd As New OleDbCommand(sql, WSS.access_connection)
        ' One positional parameter per field in field order, then id last. This order fits both
        ' statements: the ID column of the insert and the where of the update.
        For Each c As Control In fields
            cmd.Parameters.AddWithValue("?", field_value(c))
        Next
        cmd.Parameters.AddWithValue("?", id)
        cmd.ExecuteNonQuery()
        Return id
    End Function
End Module
