''' <summary>
''' Logon: one of the active users is chosen and becomes WSS.BEN.ID; a cancel leaves it as it was.
''' </summary>
Public Class Login
    Inherits System.Windows.Forms.Form
    Friend WithEvents lst_benutzer As New ListBox
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button

    Public Sub New()
        MyBase.New()
        Dim lbl As New Label
        lbl.Text = "Bitte wählen Sie Ihren Benutzer aus:"
        lbl.SetBounds(8, 8, 300, 20)
        lst_benutzer.Name = "lst_benutzer"
        lst_benutzer.SetBounds(8, 30, 300, 160)
        Me.Controls.Add(lbl)
        Me.Controls.Add(lst_benutzer)
        place_buttons(Me, cmd_ok, cmd_cancel, 13, 320)
        cmd_ok.Text = "Anmelden"
        Me.Text = "Anmelden"
    End Sub

    Private Sub Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            fill_ids(lst_benutzer, "select ID, KURZNAME, NAME from T_BENUTZER where aktiv = 1 order by KURZNAME")
            ' The list's Tag is read as an ArrayList whose entry at each index is the ID of the
            ' list item at the same index, the same pairing cmd_ok_Click relies on. IndexOf gives
            ' -1 when WSS.BEN.ID is not among the active users, and Math.Max turns that into 0, so
            ' the first user is preselected; if the current ID sits at position 2, item 2 is
            ' selected. With an empty list nothing is selected.
            If lst_benutzer.Items.Count > 0 Then lst_benutzer.SelectedIndex = Math.Max(CType(lst_benutzer.Tag, ArrayList).IndexOf(WSS.BEN.ID), 0)
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Benutzer laden")
        End Try
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        ' Without a selection the click does nothing: the form stays open and WSS.BEN.ID keeps its
        ' value.
        If lst_benutzer.SelectedIndex < 0 Then Exit Sub
        WSS.BEN.ID = CType(lst_benutzer.Tag, ArrayList)(lst_benutzer.SelectedIndex)
        ' OK tells the caller that a user was chosen.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lst_benutzer_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_benutzer.DoubleClick
        ' A double-click takes the same path as the button, including the empty-selection check.
        cmd_ok.PerformClick()
    End Sub
End Class
