''' <summary>
''' Asks whether to install the newer version of the form named in cls_update.formular_name, records
''' the answer in cls_update.install_formular and closes, while the checkbox sets
''' cls_update.alle_formular_flag; the caller reads these shared fields after the dialog closes.
''' </summary>
Public Class frm_update_question

    Private Sub frm_update_question_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_message.Text = "Von Formular " & cls_update.formular_name & " ist eine neue Version verfügbar." & vbLf & vbCr
    End Sub

    Private Sub cmd_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_new.Click
        cls_update.install_formular = True
        Me.Close()
    End Sub

    Private Sub cmd_old_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_old.Click
        cls_update.install_formular = False
        Me.Close()
    End Sub

    Private Sub check_all_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles check_all.CheckedChanged
        If Me.check_all.Checked = True Then
            cls_update.alle_formular_flag = True
        Else
            cls_update.alle_formular_flag = False
        End If
    End Sub
End Class
