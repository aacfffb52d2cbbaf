''' <summary>
''' Schnittstellen: the ini file of the practice-software interface (spxml.dll), which FrmMain
''' otherwise takes from the command line (spini=).
''' </summary>
Public Class connection_manager
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmd_browse As New Button
    Friend WithEvents cmd_ok As New Button
    Friend WithEvents cmd_cancel As New Button
    Friend fields As Control()

    Public Sub New()
        MyBase.New()
        ' fields(0) is the control created for txt_ini; the other handlers use it as the ini path
        ' box.
        fields = layout_fields(Me, New String() {"txt_ini|INI-Datei"})
        cmd_browse.Text = "..."
        cmd_browse.SetBounds(292, 9, 24, 22)
        Me.Controls.Add(cmd_browse)
        ' The row count is passed so the buttons go below the field rows.
        place_buttons(Me, cmd_ok, cmd_cancel, fields.Length, 330)
        Me.Text = "Schnittstellen"
    End Sub

    Private Sub cmd_browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_browse.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "INI-Dateien (*.ini)|*.ini|Alle Dateien (*.*)|*.*"
        ' The box changes only when the dialog is confirmed; Cancel leaves the typed path as it
        ' was.
        If dlg.ShowDialog() = DialogResult.OK Then fields(0).Text = dlg.FileName
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        Try
            ' An empty box closes the form without calling SetIniFile.
            If fields(0).Text <> "" Then XmlClass.SetIniFile(fields(0).Text)
            Me.Close()
        Catch ex As DllNotFoundException
            MsgBox("Datei SPXML.DLL nicht gefunden!" & vbCr & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Schnittstelle")
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Schnittstelle")
        End Try
    End Sub
End Class
