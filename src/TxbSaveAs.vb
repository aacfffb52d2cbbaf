''' <summary>
''' Dialog that asks for a name for a text block and returns the trimmed name in WSS.saveAs, which
''' stays empty if the user cancels.
''' </summary>
Public Class TxbSaveAs

    Private Sub TxbSaveAs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared on load so a name left from an earlier use of the dialog is not taken as a new
        ' choice.
        WSS.saveAs = ""
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' Trimming first makes input of only spaces count as empty.
        txt_name.Text = Trim(txt_name.Text)
        If (txt_name.Text = "") Then
            MsgBox("Bitte geben Sie einen Namen für den Textbaustein ein", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            WSS.saveAs = txt_name.Text
            Me.Close()
        End If
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub
End Class
