Imports System.Data.OleDb
''' <summary>
''' Edits one user of T_BENUTZER (TEMP_BEN.ID) or creates one (neue). With WSS.BEN.OwnUserOnly a
''' user without the BV right edits the own row and may not change type, rights or automatic logon.
''' </summary>
Public Class Frm_Benutzer
    Inherits System.Windows.Forms.Form
    Public neue As Boolean
    Public TEMP_BEN As New BEN_info
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    ''' <summary>
    ''' Set through neu before the form loads. Load reads the stored row only when it is False, and
    ''' cmd_ok clears it after a successful save, so a later OK passes False together with the ID
    ''' returned by save_record.
    ''' </summary>
    Friend fields As Control()

    Public Sub New()
        MyBase.New()
        Dim art As New ComboBox, ba As New ComboBox
        art.Name = "ART"
        ba.Name = "BA"
        art.DropDownStyle = ComboBoxStyle.DropDownList
        ba.DropDownStyle = ComboBoxStyle.DropDownList
        Dim rights As New ArrayList
        ' The custom controls follow the spec entries from ART onward, in the same order: two
        ' lists, then six checkboxes whose names match the keys before the bar.
        rights.AddRange(New Control() {art, ba})
        For Each r As String In New String() {"BS", "BF", "FB", "TB", "BV", "STAN_BEN"}
            Dim box As New CheckBox
            box.Name = r
            rights.Add(box)
        Next
        fields = layout_fields(Me, New String() {"KURZNAME|Kurzname", "NAME|Name", "ART|Art", "BA|Berichte anzeigen", _
            "BS|Berichte schreiben", "BF|Berichte freigeben", "FB|Formulare bearbeiten", "TB|Textbausteine bearbeiten", _
            "BV|Benutzer verwalten", "STAN_BEN|Automatisch anmelden"}, CType(rights.ToArray(GetType(Control)), Control()))
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
    End Sub

    ''' <summary>
    ''' frm_select opens every master-data dialog with neu and id.
    ''' </summary>
    Public Property neu() As Boolean
        Get
            Return neue
        End Get
        Set(ByVal value As Boolean)
            neue = value
        End Set
    End Property

    Public Property id() As Integer
        Get
            Return TEMP_BEN.ID
        End Get
        Set(ByVal value As Integer)
            TEMP_BEN.ID = value
        End Set
    End Property

    Private Sub Frm_Benutzer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both lists are filled whether the user is new or existing.
        fill_ids(fields(2), "select ID, DESCRIPTION from T_ART order by ID")
        fill_ids(fields(3), "select ID, DESCRIPTION from T_BA order by ID")
        If neue Then
            Me.Text = "Neuer Benutzer"
        Else
            Me.Text = "Benutzer bearbeiten"
            read_record("T_BENUTZER", TEMP_BEN.ID, fields)
        End If
        ' Indices 2 to 9 cover Art through Automatisch anmelden, so Kurzname and Name always stay
        ' editable.
        For i As Integer = 2 To 9
            fields(i).Enabled = Not WSS.BEN.OwnUserOnly
        Next
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        ' Trim makes blank-only names count as empty, and a SelectedIndex of -1 means no entry was
        ' chosen in that list.
        If Trim(fields(0).Text) = "" Or Trim(fields(1).Text) = "" Or CType(fields(2), ComboBox).SelectedIndex < 0 Or CType(fields(3), ComboBox).SelectedIndex < 0 Then
            MsgBox("Bitte geben Sie Kurzname, Name, Art und Berichte anzeigen an.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Try
            ' The returned ID is kept so that the STAN_BEN update below and any later save use the
            ' saved row.
            TEMP_BEN.ID = save_record("T_BENUTZER", TEMP_BEN.ID, neue, fields)
            neue = False
            ' Only one user can be logged on automatically at start.
            If CType(fields(9), CheckBox).Checked Then
                ' OleDb binds ? by position, so the name given to AddWithValue does not matter.
                ' The saved row keeps its flag and every other row loses it.
                Dim cmd As New OleDbCommand("update T_BENUTZER set STAN_BEN = false where ID <> ?", WSS.access_connection)
                cmd.Parameters.AddWithValue("?", TEMP_BEN.ID)
                cmd.ExecuteNonQuery()
            End If
            ' OK is set only after every step succeeds; after an error the form stays open with
            ' its input.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Benutzer speichern")
        End Try
    End Sub
End Class
