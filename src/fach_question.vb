''' <summary>
''' Asks which of the template's departments (the ids in userdata, "3;5;") the report is written for and
''' sets caller.fachbereit; Abbrechen leaves it 0.
''' </summary>
Public Class fach_question
    Inherits System.Windows.Forms.Form

    Public caller As Object
    Public userdata As String
    Friend WithEvents lst_fach As New ListBox
    Friend WithEvents btn_ok As New Button
    Friend WithEvents btn_cancel As New Button

    Public Sub New()
        MyBase.New()
        Text = "Fachbereich auswählen"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 240)
        lst_fach.SetBounds(12, 12, 276, 180)
        lst_fach.DisplayMember = "title"
        lst_fach.ValueMember = "ID"
        btn_ok.SetBounds(92, 202, 96, 28) : btn_ok.Text = "&OK"
        btn_cancel.SetBounds(192, 202, 96, 28) : btn_cancel.Text = "&Abbrechen"
        Controls.AddRange(New Control() {lst_fach, btn_ok, btn_cancel})
        AcceptButton = btn_ok
        CancelButton = btn_cancel
    End Sub

    Private Sub fach_question_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim da As New OleDb.OleDbDataAdapter("", WSS.access_connection)
        Dim marks As New List(Of String)
        For Each s As String In Split(userdata, ";")
            If IsNumeric(s) Then
                marks.Add("?")
                da.SelectCommand.Parameters.AddWithValue("@ID" & marks.Count, CInt(s))
            End If
        Next
        da.SelectCommand.CommandText = "select ID, title from T_FACHBEREIT where ID in (" & Join(marks.ToArray, ",") & ") order by title"
        Dim dt As New DataTable
        If marks.Count > 0 Then da.Fill(dt)
        lst_fach.DataSource = dt
    End Sub

    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click, lst_fach.DoubleClick
        If lst_fach.SelectedValue Is Nothing Then Exit Sub
        caller.fachbereit = CInt(lst_fach.SelectedValue)
        Close()
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_cancel.Click
        Close()
    End Sub

End Class
