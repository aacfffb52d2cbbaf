''' <summary>
''' Picks the text module for a field in department zuo_fach (form group zuo_form): WSS.TXB.ID, 0 = none (Abbrechen).
''' </summary>
Public Class frm_txb_choice
    Inherits list_choice

    Public zuo_fach As String
    Public zuo_form As String

    Public Sub New()
        MyBase.New("NAME", 400, 320)
        btn_ok.Text = "&Übernehmen"
        Icon = WSS.txb_icon
    End Sub

    Private Sub frm_txb_choice_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim cmd As New OleDb.OleDbCommand("select TITLE from T_FACHBEREIT where ID = ?", WSS.access_connection)
        ' Val turns the string id into a number. A missing row gives an empty name in the caption,
        ' since Convert.ToString returns "" for it.
        cmd.Parameters.AddWithValue("@ID", Val(zuo_fach))
        Text = "Textbaustein für Fachbereich '" & Convert.ToString(cmd.ExecuteScalar()) & "'"
        cmd = New OleDb.OleDbCommand("select DESC_GROUP from T_DESCGROUP where ID = ?", WSS.access_connection)
        cmd.Parameters.AddWithValue("@ID", Val(zuo_form))
        Text &= " (Formulargruppe '" & Convert.ToString(cmd.ExecuteScalar()) & "')"
        Dim dt As New DataTable
        ' Lists every text module with STATUS_ID above 0, sorted by name; NAME is the shown
        ' column.
        Dim da As New OleDb.OleDbDataAdapter("select ID, NAME from T_TXB where STATUS_ID > 0 order by NAME", WSS.access_connection)
        da.Fill(dt)
        lst.DataSource = dt
        ' Reset on each load, so closing with Abbrechen leaves 0 and only OK, through chosen, sets
        ' an ID.
        WSS.TXB.ID = 0
    End Sub

    Protected Overrides Sub chosen(ByVal id As Integer)
        WSS.TXB.ID = id
    End Sub

End Class
