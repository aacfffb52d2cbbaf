<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm_update_question
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmd_new As System.Windows.Forms.Button
    Friend WithEvents lbl_message As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmd_old As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents check_all As System.Windows.Forms.CheckBox
    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmd_new = New System.Windows.Forms.Button
        Me.lbl_message = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmd_old = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.check_all = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmd_new
        '
        Me.cmd_new.Location = New System.Drawing.Point(256, 88)
        Me.cmd_new.Name = "cmd_new"
        Me.cmd_new.Size = New System.Drawing.Size(160, 32)
        Me.cmd_new.TabIndex = 0
        Me.cmd_new.Text = "Neue Version verwenden"
        '
        'lbl_message
        '
        Me.lbl_message.Location = New System.Drawing.Point(8, 8)
        Me.lbl_message.Name = "lbl_message"
        Me.lbl_message.Size = New System.Drawing.Size(416, 24)
        Me.lbl_message.TabIndex = 1
        Me.lbl_message.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Wie möchten Sie verfahren ?"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 48)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Die neue Version des Formulars verwenden (empfohlen). Eventuelle Anpassungen des a" & _
            "lten Formulars gehen verloren"
        '
        'cmd_old
        '
        Me.cmd_old.Location = New System.Drawing.Point(256, 136)
        Me.cmd_old.Name = "cmd_old"
        Me.cmd_old.Size = New System.Drawing.Size(160, 32)
        Me.cmd_old.TabIndex = 4
        Me.cmd_old.Text = "Bisherige Version verwenden"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Die alte Version beibehalten"
        '
        'check_all
        '
        Me.check_all.Location = New System.Drawing.Point(8, 176)
        Me.check_all.Name = "check_all"
        Me.check_all.Size = New System.Drawing.Size(240, 24)
        Me.check_all.TabIndex = 6
        Me.check_all.Text = "Alle Formulare auf diese Weise behandeln"
        '
        'frm_update_question
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 207)
        Me.ControlBox = False
        Me.Controls.Add(Me.check_all)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmd_old)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl_message)
        Me.Controls.Add(Me.cmd_new)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_update_question"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Starke Berichte 4 Update"
        Me.ResumeLayout(False)

    End Sub

End Class
