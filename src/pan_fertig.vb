''' <summary>
''' Last step of the report editor: the status the report is saved with, and whether it is printed when finished.
''' </summary>
Public Class pan_fertig
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents opt_status1 As New RadioButton
    Friend WithEvents opt_status2 As New RadioButton
    Friend WithEvents opt_status3 As New RadioButton
    Friend WithEvents chk_drucken As New CheckBox
    Private lbl_fertig As New Label
    ''' <summary>
    ''' Only held for the editor; the status choice itself is read from WSS.WSC.
    ''' </summary>
    Private m_rpt As DataDynamics.ActiveReports.ActiveReport
    ''' <summary>
    ''' True once the user changed the status after rpt was set.
    ''' </summary>
    Public data_changed As Boolean

    Public Sub New()
        MyBase.New()
        lbl_fertig.Text = "Bitte wählen Sie den Status, mit dem der Bericht gespeichert wird, und klicken Sie auf 'Fertigstellen'."
        lbl_fertig.SetBounds(16, 16, 400, 40)
        opt_status1.Text = "In Bearbeitung" : opt_status1.SetBounds(32, 64, 250, 24)
        opt_status2.Text = "Fertig zur Korrektur" : opt_status2.SetBounds(32, 92, 250, 24)
        opt_status3.Text = "Freigegeben" : opt_status3.SetBounds(32, 120, 250, 24)
        chk_drucken.Text = "Bericht nach dem Fertigstellen drucken" : chk_drucken.SetBounds(16, 160, 300, 24)
        Controls.AddRange(New Control() {lbl_fertig, opt_status1, opt_status2, opt_status3, chk_drucken})
        Visible = False
    End Sub

    ''' <summary>Set once the editor has loaded the report; shows its current status.</summary>
    Public Property rpt() As DataDynamics.ActiveReports.ActiveReport
        Get
            Return m_rpt
        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.ActiveReport)
            m_rpt = Value
            ' Freigegeben can only be picked when WSS.BEN.BF is set, but a stored status 3 is
            ' still shown checked.
            opt_status3.Enabled = WSS.BEN.BF
            Select Case WSS.WSC.status
                ' Any status of 3 or more shows as Freigegeben; 0, 1 or any other value shows as
                ' In Bearbeitung.
                Case Is >= 3
                    opt_status3.Checked = True
                Case 2
                    opt_status2.Checked = True
                Case Else
                    opt_status1.Checked = True
            End Select
            ' Reset last, because checking an option above raises CheckedChanged, which sets it to
            ' True.
            data_changed = False
        End Set
    End Property

    Public ReadOnly Property temp_status() As Integer
        Get
            ' Maps the options back to 1, 2 or 3; with none checked it returns 1.
            If opt_status3.Checked Then Return 3
            If opt_status2.Checked Then Return 2
            Return 1
        End Get
    End Property

    Private Sub status_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles opt_status1.CheckedChanged, opt_status2.CheckedChanged, opt_status3.CheckedChanged
        data_changed = True
    End Sub

    ''' <summary>Runs after the report was saved: prints it if asked, through the Drucken dialog as FrmMain does.</summary>
    Public Sub fertigstellen()
        ' Nothing happens unless the print box is ticked.
        If Not chk_drucken.Checked Then Exit Sub
        ' A released report (status 3) prints directly. Any other status first goes through
        ' Drucken, and if retval is still 0 afterwards nothing is printed.
        If WSS.WSC.status <> 3 Then
            WSS.WSC.retval = 0
            Dim drucken As New Drucken
            drucken.ShowDialog()
            If WSS.WSC.retval = 0 Then Exit Sub
        End If
        Print_Report(True, True)
    End Sub

End Class
