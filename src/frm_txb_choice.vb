''' <summary>
''' Picks the text module for a field in department zuo_fach (form group zuo_form): WSS.TXB.ID, 0 = none (Abbrechen).
''' </summary>
Public Class frm_txb_choice
    Inherits System.Windows.Forms.Form

    Public zuo_fach As String
    Public zuo_form As String
    Friend WithEvents lst_txb As New ListBox
    Friend WithEvents btn_ok As New Button
    Friend WithEvents btn_cancel As New Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 320)
        lst_txb.SetBounds(12, 12, 376, 260)
        lst_txb.DisplayMember = "NAME"
        lst_txb.ValueMember = "ID"
        btn_ok.SetBounds(192, 282, 96, 28) : btn_ok.Text = "&Übernehmen"
        btn_cancel.SetBounds(292, 282, 96, 28) : btn_cancel.Text = "&Abbrechen"
        Controls.AddRange(New Control() {lst_txb, btn_ok, btn_cancel})
        AcceptButton = btn_ok
        CancelButton = btn_cancel
        Icon = WSS.txb_icon
    End Sub

    Private Sub frm_txb_choice_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim cmd As New OleDb.OleDbCommand("select TITLE from T_FACHBEREIT where ID = ?", WSS.access_connection)
        cmd.Parameters.AddWithValue("@ID", Val(zuo_fach))
        Text = "Textbaustein für Fachbereich '" & Convert.ToString(cmd.ExecuteScalar()) & "'"
        cmd = New OleDb.OleDbCommand("select DESC_GROUP from T_DESCGROUP where ID = ?", WSS.access_connection)
        cmd.Parameters.AddWithValue("@ID", Val(zuo_form))
        Text &= " (Formulargruppe '" & Convert.ToString(cmd.ExecuteScalar()) & "')"
        Dim dt As New DataTable
        Dim da As New OleDb.OleDbDataAdapter("select ID, NAME from T_TXB where STATUS_ID > 0 order by NAME", WSS.access_connection)
        da.Fill(dt)
        lst_txb.DataSource = dt
        WSS.TXB.ID = 0
    End Sub

    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click, lst_txb.DoubleClick
        If lst_txb.SelectedValue Is Nothing Then Exit Sub
        WSS.TXB.ID = CInt(lst_txb.SelectedValue)
        Close()
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_cancel.Click
        WSS.TXB.ID = 0
        Close()
    End Sub

End Class
