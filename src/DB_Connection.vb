' Locates and opens the Access database at startup. First_Connection loads the path saved in
' config\datenbank.txt into AccessDB, sets the update-lock state and then calls Test_Connection.
' Test_Connection keeps showing frm_Connection until New_Connection succeeds or Quit is set.
' CheckForNewInstallation provides an AccessDB file on the first start, and Choose_Database lets
' the user pick another file and saves the choice for later starts.
Option Strict Off
Option Explicit On

Public Class DB_Connection

    ''' <summary>
    ''' Each entry point resets this to False. Test_Connection reads it after frm_Connection closes
    ''' to tell giving up apart from retrying.
    ''' </summary>
    Public Shared Quit As Boolean
    Public Shared Function Test_Connection() As Boolean
        Try
            Quit = False
            If New_Connection(True) Then
                Return True
            Else
                Dim myform As New frm_Connection
                myform.ShowDialog()
                If Quit = True Then
                    Return False
                End If
                ' Each failed attempt calls the function again, so the user can retry any number
                ' of times. It ends only on a successful connection or on Quit.
                Return Test_Connection()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbankverbindung Überprüfung")

        End Try
    End Function
    Public Shared Function First_Connection() As Boolean
        Try
            Quit = False
            Dim FileName As String = AppPath & "\config\datenbank.txt"
            ' Dir returns "" for a missing file, in which case AccessDB keeps its current value.
            ' Only the first line of the file is read.
            If Dir(FileName) <> "" Then
                Dim SR As New IO.StreamReader(FileName)
                AccessDB = SR.ReadLine
                SR.Close()
            End If

            ' For example, AccessDB "C:\daten\db.mdb" gives "C:\daten\db.mdb_updating_lock".
            Updating_File_Name = AccessDB & "_updating_lock"
            If File_Can_Be_Locked(AccessDB) Then
                Update_Possible = True
            Else
                Update_Possible = False
            End If
            Return Test_Connection()
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank erste Verbindung")
        End Try
    End Function
    Public Shared Function CheckForNewInstallation() As Boolean
        Dim FileName As String

        Try
            FileName = AppPath & "\config\upgrade.txt"

            ' The marker file is written before any copying, so these steps run only on the first
            ' start. Later starts return True straight away.
            If Not IO.File.Exists(FileName) Then
                Dim fs As Integer = 1
                FileOpen(fs, AppPath & "\config\upgrade.txt", OpenMode.Output)
                PrintLine(fs, "FirstStartDone=TRUE")
                FileClose(fs)
                If IO.File.Exists(AccessDB) Then
                    Return True
                ElseIf IO.File.Exists(OldAccessDB) Then
                    Dim msg As String = "Auf diesem Rechner wurde eine Starke Berichte Datenbank einer älteren Version gefunden." & vbCrLf & vbCrLf & "Möchten Sie diese Daten übernehmen?"
                    If MsgBox(msg, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Daten übernehmen?") = MsgBoxResult.Yes Then
                        System.IO.File.Copy(OldAccessDB, AccessDB)
                        Return True
                    End If
                End If
                ' Reached when there was no old database or the user declined it. If TemplateDB is
                ' also missing, nothing is copied and the function still returns True.
                If IO.File.Exists(TemplateDB) Then
                    System.IO.File.Copy(TemplateDB, AccessDB)

                End If

            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank erster Start")
        End Try

    End Function

    Public Shared Function Choose_Database() As Boolean
        Try
            Quit = False
            Dim OpenFileDialog As New OpenFileDialog
            OpenFileDialog.Title = "Datenbank auswählen"
            OpenFileDialog.Filter = "Access Datenbanken (*.mdb)|*.mdb;*.MDB"
            OpenFileDialog.FileName = AccessDB
            OpenFileDialog.RestoreDirectory = True
            Dim R As DialogResult = OpenFileDialog.ShowDialog()
            ' Cancel returns without changing AccessDB or the config file, and the result stays
            ' Nothing.
            If R = DialogResult.OK Then
                AccessDB = OpenFileDialog.FileName
                Dim FileName As String = AppPath & "\config\datenbank.txt"
                Dim fs As Integer = 1
                ' Overwrites datenbank.txt with the new path, which First_Connection reads on its
                ' next call.
                FileOpen(fs, FileName, OpenMode.Output)
                PrintLine(fs, OpenFileDialog.FileName)
                FileClose(fs)
                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank wählen")
        End Try
    End Function

End Class
