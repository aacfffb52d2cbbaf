''' <summary>
''' Asked before a report in status 1, 2 or 4 is printed. WSS.WSC.retval: 0 = cancel, 1 = print,
''' 3 = freigeben (status 3, needs the BF right) and print.
''' </summary>
Public Class Drucken
    Inherits System.Windows.Forms.Form

    Friend WithEvents btn_drucken As New Button
    Friend WithEvents btn_freigeben As New Button
    Friend WithEvents btn_abbrechen As New Button
    Private lbl_msg As New Label

    Public Sub New()
        MyBase.New()
        Text = "Bericht drucken"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 150)
        lbl_msg.SetBounds(12, 12, 416, 80)
        btn_drucken.SetBounds(12, 108, 130, 30) : btn_drucken.Text = "&Drucken"
        btn_freigeben.SetBounds(152, 108, 150, 30) : btn_freigeben.Text = "&Freigeben und drucken"
        btn_abbrechen.SetBounds(312, 108, 116, 30) : btn_abbrechen.Text = "&Abbrechen"
        Controls.AddRange(New Control() {lbl_msg, btn_drucken, btn_freigeben, btn_abbrechen})
        ' Escape clicks this button, so it also sets retval to 0; closing with the title bar
        ' button leaves retval as it was.
        CancelButton = btn_abbrechen
        ' WSS.WSC.status is read once, during construction, so it must be set before New. Every
        ' status except 1 and 2 shows msg4 and hides the release button.
        Select Case WSS.WSC.status
            Case 1
                lbl_msg.Text = WSS.msg1
            Case 2
                lbl_msg.Text = WSS.msg2
            Case Else
                lbl_msg.Text = WSS.msg4
                btn_freigeben.Visible = False
        End Select
    End Sub

    Private Sub btn_drucken_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_drucken.Click
        WSS.WSC.retval = 1
        Close()
    End Sub

    Private Sub btn_freigeben_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_freigeben.Click
        ' Without the BF right the dialog stays open and retval is not changed.
        If Not WSS.BEN.BF Then
            MsgBox(WSS.ben_freigeben_msg, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The database row is updated before the in-memory state. If ExecuteNonQuery throws,
        ' status and retval keep their old values and the dialog stays open.
        Dim cmd As New OleDb.OleDbCommand("update T_CROSS set STATUS = ? where ID = ?", WSS.access_connection)
        cmd.Parameters.AddWithValue("@STATUS", 3)
        cmd.Parameters.AddWithValue("@ID", WSS.WSC.CR_ID)
        cmd.ExecuteNonQuery()
        ' The in-memory status is set to match the database, so later checks see the report as
        ' released.
        WSS.WSC.status = 3
        WSS.WSC.retval = 3
        Close()
    End Sub

    Private Sub btn_abbrechen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_abbrechen.Click
        WSS.WSC.retval = 0
        Close()
    End Sub

End Class
