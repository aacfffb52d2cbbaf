<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Connection
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbl_message As System.Windows.Forms.Label
    Friend WithEvents cmd_choose As System.Windows.Forms.Button
    Friend WithEvents cmd_quit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_message = New System.Windows.Forms.Label
        Me.cmd_choose = New System.Windows.Forms.Button
        Me.cmd_quit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_message
        '
        Me.lbl_message.Location = New System.Drawing.Point(16, 16)
        Me.lbl_message.Name = "lbl_message"
        Me.lbl_message.Size = New System.Drawing.Size(408, 72)
        Me.lbl_message.TabIndex = 0
        '
        'cmd_choose
        '
        Me.cmd_choose.Location = New System.Drawing.Point(168, 104)
        Me.cmd_choose.Name = "cmd_choose"
        Me.cmd_choose.Size = New System.Drawing.Size(160, 24)
        Me.cmd_choose.TabIndex = 1
        Me.cmd_choose.Text = "Datenbank auswählen..."
        '
        'cmd_quit
        '
        Me.cmd_quit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_quit.Location = New System.Drawing.Point(336, 104)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(88, 24)
        Me.cmd_quit.TabIndex = 2
        Me.cmd_quit.Text = "Beenden"
        '
        'frm_Connection
        '
        Me.AcceptButton = Me.cmd_choose
        Me.CancelButton = Me.cmd_quit
        Me.ClientSize = New System.Drawing.Size(440, 144)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_message, Me.cmd_choose, Me.cmd_quit})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Connection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datenbankverbindung"
        Me.ResumeLayout(False)

    End Sub

End Class
