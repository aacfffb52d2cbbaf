''' <summary>
''' Shown by DB_Connection.Test_Connection when the database cannot be opened: choose another
''' database and retry, or quit (DB_Connection.Quit).
''' </summary>
Public Class frm_Connection

    ''' <summary>
    ''' Set only after a new database was chosen. Every other way of closing, the window's X
    ''' included, then sets DB_Connection.Quit.
    ''' </summary>
    Private retry As Boolean

    Private Sub frm_Connection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_message.Text = "Die Datenbank" & vbCrLf & AccessDB & vbCrLf & "kann nicht geöffnet werden." & vbCrLf & vbCrLf _
            & "Wählen Sie eine andere Datenbank aus oder beenden Sie das Programm."
    End Sub

    Private Sub cmd_choose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_choose.Click
        ' If no database is chosen, the dialog stays open for another attempt.
        If DB_Connection.Choose_Database() Then
            retry = True
            Close()
        End If
    End Sub

    Private Sub cmd_quit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_quit.Click
        Close()
    End Sub

    Private Sub frm_Connection_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not retry Then DB_Connection.Quit = True
    End Sub

End Class
