''' <summary>
''' Shows the progress while DB_Backup_Restore saves the database into a zip file (isBackup) or
''' restores it from one; mainForm is told when a restore has replaced the database.
''' </summary>
Public Class backupstatus
    Inherits System.Windows.Forms.Form

    Public isBackup As Boolean
    Public mainForm As FrmMain
    Friend WithEvents tmr_progress As New Timer
    Friend pbar As New ProgressBar
    Private lbl As New Label
    Private db As New DB_Backup_Restore

    Public Sub New()
        Me.Text = "Datenbank"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(320, 80)
        lbl.SetBounds(10, 10, 300, 20)
        pbar.SetBounds(10, 40, 300, 20)
        Me.Controls.AddRange(New Control() {lbl, pbar})
        tmr_progress.Interval = 100
    End Sub

    Private Sub backupstatus_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Dim started As Object
        If isBackup Then
            lbl.Text = "Die Datenbank wird gesichert..."
            started = db.DB_Backup(Me)
        Else
            lbl.Text = "Die Datenbank wird wiederhergestellt..."
            started = db.DB_Restore(Me)
        End If
        If Not started Is Nothing AndAlso CBool(started) Then Return
        Me.Close()
    End Sub

    Private Sub tmr_progress_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr_progress.Tick
        pbar.Value = (pbar.Value + 5) Mod (pbar.Maximum + 1)
    End Sub
End Class
