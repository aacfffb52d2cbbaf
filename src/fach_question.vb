''' <summary>
''' Asks which of the template's departments (the ids in userdata, "3;5;") the report is written for and
''' sets caller.fachbereit; Abbrechen leaves it 0.
''' </summary>
Public Class fach_question
    Inherits list_choice

    ''' <summary>
    ''' Late-bound: any object with a settable fachbereit member works, and chosen writes the picked
    ''' ID to it.
    ''' </summary>
    Public caller As Object
    Public userdata As String

    Public Sub New()
        MyBase.New("title", 300, 240)
        Text = "Fachbereich auswählen"
    End Sub

    Private Sub fach_question_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim da As New OleDb.OleDbDataAdapter("", WSS.access_connection)
        Dim marks As New List(Of String)
        For Each s As String In Split(userdata, ";")
            ' Only numeric pieces count, so the empty piece after the last ";" and any other text
            ' are skipped.
            If IsNumeric(s) Then
                marks.Add("?")
                ' One ? per numeric id, and OleDb binds parameters by position, so the @ID names
                ' only need to differ. For "3;5;" the query reads "... where ID in (?,?)" with 3
                ' and 5.
                da.SelectCommand.Parameters.AddWithValue("@ID" & marks.Count, CInt(s))
            End If
        Next
        da.SelectCommand.CommandText = "select ID, title from T_FACHBEREIT where ID in (" & Join(marks.ToArray, ",") & ") order by title"
        Dim dt As New DataTable
        ' With no ids the IN list would be empty, so the query is not run and the list stays
        ' empty.
        If marks.Count > 0 Then da.Fill(dt)
        lst.DataSource = dt
    End Sub

    Protected Overrides Sub chosen(ByVal id As Integer)
        caller.fachbereit = id
    End Sub

End Class

''' <summary>A list of rows (ID and the column display) to pick one from; OK hands its ID to chosen.</summary>
Public MustInherit Class list_choice
    Inherits System.Windows.Forms.Form

    Friend WithEvents lst As New ListBox
    Friend WithEvents btn_ok As New Button
    Friend WithEvents btn_cancel As New Button

    ''' <summary>
    ''' display names the shown column; ValueMember ID makes SelectedValue the row's ID.
    ''' </summary>
    Public Sub New(ByVal display As String, ByVal width As Integer, ByVal height As Integer)
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(width, height)
        lst.SetBounds(12, 12, width - 24, height - 60)
        lst.DisplayMember = display
        lst.ValueMember = "ID"
        btn_ok.SetBounds(width - 208, height - 38, 96, 28) : btn_ok.Text = "&OK"
        btn_cancel.SetBounds(width - 108, height - 38, 96, 28) : btn_cancel.Text = "&Abbrechen"
        btn_cancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lst, btn_ok, btn_cancel})
        AcceptButton = btn_ok
        CancelButton = btn_cancel
    End Sub

    Protected MustOverride Sub chosen(ByVal id As Integer)

    ''' <summary>
    ''' Cancel never reaches chosen: it closes through its DialogResult, so the caller's value stays
    ''' as it was.
    ''' </summary>
    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click, lst.DoubleClick
        ' With nothing selected, for example in an empty list, the click is ignored and the dialog
        ' stays open.
        If lst.SelectedValue Is Nothing Then Exit Sub
        chosen(CInt(lst.SelectedValue))
        Close()
    End Sub

End Class
