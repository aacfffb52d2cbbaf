''' <summary>
''' Group and name of a new form: sets WSS.WSF.group_id and WSS.WSF.title; 0 and "" when
''' cancelled.
''' </summary>
Public Class group_choice
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()
    ''' <summary>
    ''' Group of the previous form, kept to preselect it before WSS.WSF.group_id is cleared.
    ''' </summary>
    Private old_group As Integer

    Public Sub New()
        MyBase.New()
        Dim grp As New ComboBox
        grp.Name = "GROUP_ID"
        grp.DropDownStyle = ComboBoxStyle.DropDownList
        fields = layout_fields(Me, New String() {"GROUP_ID|Formulargruppe", "TITLE|Formularname"}, grp)
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
        Me.Text = "Neues Formular"
    End Sub

    Private Sub group_choice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        old_group = WSS.WSF.group_id
        ' Cleared at load, so any close other than OK leaves these values.
        WSS.WSF.group_id = 0
        WSS.WSF.title = ""
        Try
            fill_ids(fields(0), "select ID, DESC_GROUP from T_DESCGROUP order by DESC_GROUP")
            ' Preselects the old group. If it is not found, -1 is raised to 0 and the first group
            ' is taken; an empty list gives Min(0, -1) = -1, so nothing is selected.
            CType(fields(0), ComboBox).SelectedIndex = Math.Min(Math.Max(CType(fields(0).Tag, ArrayList).IndexOf(old_group), 0), CType(fields(0), ComboBox).Items.Count - 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Formulargruppen laden")
        End Try
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        ' Both a group and a non-blank name are required, and the dialog stays open until they are
        ' given.
        If CType(fields(0), ComboBox).SelectedIndex < 0 Or Trim(fields(1).Text) = "" Then
            MsgBox("Bitte wählen Sie eine Formulargruppe und geben Sie einen Formularnamen ein.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' field_value returns the group's ID from the combo's Tag, not its text.
        WSS.WSF.group_id = field_value(fields(0))
        ' The name is trimmed; names of only spaces were refused above.
        WSS.WSF.title = Trim(fields(1).Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
