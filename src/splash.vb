''' <summary>
''' Start screen that closes itself after two seconds; with no_timer it is the Info box, closed
''' with OK.
''' </summary>
Public Class splash
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read once in splash_Load, so it must be set before the form is shown: True gives the Info
    ''' box with a title bar and OK button, False the borderless screen that closes itself.
    ''' </summary>
    Public no_timer As Boolean
    Friend WithEvents tmr As New System.Windows.Forms.Timer
    Friend WithEvents cmd_ok As New Button

    Public Sub New()
        MyBase.New()
        Dim title As New Label, version As New Label
        title.Text = "Starke Berichte 4"
        title.Font = New Font("Arial", 20, FontStyle.Bold)
        title.SetBounds(16, 24, 330, 40)
        version.Text = "Version " & Application.ProductVersion
        version.SetBounds(20, 72, 330, 20)
        cmd_ok.Text = "OK"
        cmd_ok.SetBounds(270, 118, 80, 24)
        Me.Controls.AddRange(New Control() {title, version, cmd_ok})
        Me.AcceptButton = cmd_ok
        Me.BackColor = Color.White
        Me.ClientSize = New Size(360, 150)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If no_timer Then
            Me.Text = "Info"
            ' The constructor leaves the form borderless, and only Info mode replaces that here
            ' with a dialog border, so only the Info box shows the "Info" caption.
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
        Else
            cmd_ok.Visible = False
            ' 2000 ms is the two seconds the start screen stays up.
            tmr.Interval = 2000
            tmr.Start()
        End If
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        ' Stopping first means only this one tick closes the form.
        tmr.Stop()
        Me.Close()
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        Me.Close()
    End Sub
End Class
