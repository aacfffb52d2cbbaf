''' <summary>
''' Einstellungen (administrators): shows where the database and the exported reports are kept.
''' </summary>
Public Class frm_Einstellungen
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()

    Public Sub New()
        MyBase.New()
        fields = layout_fields(Me, New String() {"txt_db|Datenbank", "txt_berichte|Berichte-Ordner"})
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length)
        ' Nothing here can be edited, so only OK is shown, and it closes without saving anything.
        cmd_cancel.Visible = False
        Me.Text = "Einstellungen"
    End Sub

    Private Sub frm_Einstellungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Values are read from WSS at each load, so the dialog shows the current settings.
        fields(0).Text = WSS.AccessDB
        fields(1).Text = WSS.berichte_path
        ' The cast holds because both fields are plain TextBoxes from layout_fields.
        For Each c As TextBox In fields
            c.ReadOnly = True
        Next
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        Me.Close()
    End Sub
End Class
