''' <summary>"SQL" in the Designer's (hidden) menu: runs a select on the program's database and shows the rows.</summary>
Public Class test
    Inherits System.Windows.Forms.Form

    Friend txt_sql As New TextBox
    Friend WithEvents btn_run As New Button
    Friend grid As New DataGrid

    Public Sub New()
        MyBase.New()
        Me.Text = "SQL"
        Me.ClientSize = New Size(600, 400)
        txt_sql.Dock = DockStyle.Top
        btn_run.Text = "Ausführen"
        btn_run.Dock = DockStyle.Top
        grid.Dock = DockStyle.Fill
        ' Docked controls are laid out from the last added to the first, so txt_sql lands at the
        ' very top, the button under it, and the grid fills the rest.
        Me.Controls.AddRange(New Control() {grid, btn_run, txt_sql})
    End Sub

    Private Sub btn_run_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_run.Click
        Dim ds As New DataSet
        Try
            db_functions.get_dataset(txt_sql.Text, ds)
            ' Only the first result table is shown; if no table was filled, Tables(0) throws and
            ' the Catch shows the message.
            grid.DataSource = ds.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "SQL")
        End Try
    End Sub
End Class
