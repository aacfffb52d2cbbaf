' Properties of a text module (WSS.TXB): name and description. OK sets TXB.created.
Public Class txb_choice
    Inherits System.Windows.Forms.Form

    Friend WithEvents txt_name As New TextBox
    Friend WithEvents txt_description As New TextBox
    Friend WithEvents btn_ok As New Button
    Friend WithEvents btn_cancel As New Button

    Public Sub New()
        Dim lbl_name As New Label, lbl_description As New Label
        lbl_name.Text = "Name" : lbl_name.SetBounds(16, 24, 96, 20)
        lbl_description.Text = "Beschreibung" : lbl_description.SetBounds(16, 56, 96, 20)
        txt_name.MaxLength = 100 : txt_name.SetBounds(128, 24, 360, 20)
        txt_description.Multiline = True : txt_description.SetBounds(128, 56, 360, 60)
        btn_ok.Text = "OK" : btn_ok.SetBounds(304, 132, 88, 24)
        btn_cancel.Text = "Abbrechen" : btn_cancel.SetBounds(400, 132, 88, 24)
        ' Only Cancel closes the form by itself. OK has no DialogResult, so the form stays open
        ' until btn_ok_Click passes its name check and calls Close.
        btn_cancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lbl_name, lbl_description, txt_name, txt_description, btn_ok, btn_cancel})
        AcceptButton = btn_ok
        CancelButton = btn_cancel
        ClientSize = New Size(504, 168)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Icon = txb_icon
        Text = "Textbaustein Eigenschaften"
    End Sub

    Private Sub txb_choice_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' This is cleared on every load, so Cancel, Escape or the close box leave created False.
        ' Only a successful OK sets it to True.
        TXB.created = False
        txt_name.Text = TXB.name
        ' A new module that has no name yet starts with an empty description, dropping any
        ' description TXB still holds.
        If TXB.neue AndAlso TXB.name = "" Then TXB.description = ""
        txt_description.Text = TXB.description
    End Sub

    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click
        ' The trimmed text is written back into the box. A name of only spaces therefore counts as
        ' empty, and the stored name has no outer blanks.
        txt_name.Text = Trim(txt_name.Text)
        If txt_name.Text = "" Then
            MsgBox("Bitte geben Sie einen Namen für den Textbaustein ein", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        TXB.name = txt_name.Text
        TXB.description = txt_description.Text
        If TXB.neue Then
            ' A new module is saved for the current user with status 1 (active).
            TXB.Author_ID = BEN.ID
            TXB.Status_ID = 1
        End If
        ' This is set only after the name, the description and, for a new module, the author and
        ' status are copied into TXB.
        TXB.created = True
        Close()
    End Sub

End Class
