''' <summary>
''' Imports patients and recipients from the practice software through XmlClass, which reports
''' on this form's label and progress bar. It starts when the form is shown.
''' </summary>
Public Class SP_Schnittstelle
    Inherits System.Windows.Forms.Form
    Friend WithEvents lbl_status As New Label
    Friend WithEvents pbar As New ProgressBar
    Friend WithEvents cmd_close As New Button

    Public Sub New()
        MyBase.New()
        lbl_status.SetBounds(8, 12, 380, 20)
        pbar.SetBounds(8, 40, 380, 20)
        cmd_close.Text = "Abbrechen"
        cmd_close.SetBounds(308, 72, 80, 24)
        Me.Controls.AddRange(New Control() {lbl_status, pbar, cmd_close})
        Me.ClientSize = New Size(396, 104)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Daten aus Dortebex Praxis importieren"
    End Sub

    ''' <summary>
    ''' The imports run inside Shown on the UI thread, so the dialog is already visible when they
    ''' start.
    ''' </summary>
    Private Sub SP_Schnittstelle_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' XmlClass reports through these controls, so they are handed over before either import
        ' runs.
        XmlClass.form_label = lbl_status
        XmlClass.form_pbar = pbar
        ' The shared flags are reset on every run, so a cancel from an earlier run does not carry
        ' over.
        XmlClass.canceled = False
        XmlClass.AutoPatImport = False
        XmlClass.AutoEmpfImport = False
        ' While started is True, cmd_close_Click sets canceled instead of closing the form.
        XmlClass.started = True
        lbl_status.Text = "Patienten werden importiert ..."
        ' Refresh paints the new text at once, because the import that follows holds the UI
        ' thread.
        lbl_status.Refresh()
        XmlClass.PatientImport()
        lbl_status.Text = "Empfänger werden importiert ..."
        lbl_status.Refresh()
        ' ArztImport is called whatever canceled holds after PatientImport.
        XmlClass.ArztImport()
        XmlClass.started = False
        lbl_status.Text = IIf(XmlClass.canceled, "Import abgebrochen.", "Import beendet.")
        ' started is False again, so the same button now closes the form.
        cmd_close.Text = "Schließen"
    End Sub

    Private Sub cmd_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_close.Click
        If XmlClass.started Then
            XmlClass.canceled = True
        Else
            Me.Close()
        End If
    End Sub
End Class
