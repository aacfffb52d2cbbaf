' Backs up the Access database named by AccessDB into a zip and restores it from one, doing the
' slow file work on a background thread while a backupstatus form shows progress. DB_Backup and
' DB_Restore run on the UI thread. Each stores the form in backupform, asks for a file through a
' dialog kept in fd or fo, enables the form's progress timer and starts backupThread or
' restoreThread. The workers read those same fields, so the form and dialog must be set before the
' thread starts. A backup holds one entry named database.mdb, and restore writes only the first
' entry back over AccessDB.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Backup- und Restore-Klasse zum Sichern und Wiederherstellen
''' der Access Datenbank in eine Zip-Datei.
''' </summary>
Public Class DB_Backup_Restore

    ''' <summary>
    ''' Used both as the dialog's default extension and inside the filter, which becomes
    ''' "Sicherungsdatei|*.zip|Alle Dateien(*.*)|*.*".
    ''' </summary>
    Private Const BackupExtension As String = "zip"
    Private Const BackupName As String = "Sicherungsdatei"


    Public bs As backupstatus

    ''' <summary>
    ''' fd stays set after DB_Backup returns because backupThread takes the target zip path from
    ''' fd.FileName.
    ''' </summary>
    Public fd As SaveFileDialog
    ''' <summary>
    ''' fo likewise keeps the chosen zip for restoreThread, which opens fo.FileName.
    ''' </summary>
    Private fo As OpenFileDialog

    ''' <summary>
    ''' Holds the most recently started worker; each new backup or restore replaces it.
    ''' </summary>
    Private trd As System.Threading.Thread
    ''' <summary>
    ''' Set by DB_Backup or DB_Restore before any thread starts, and used by both workers to reach
    ''' the status form.
    ''' </summary>
    Private backupform As backupstatus
    Private Sub ThreadProgressbar()


        Do While True
            System.Threading.Thread.Sleep(100)
        Loop


    End Sub


    ''' <summary>
    ''' Speichert die Datenbank in einer Zip-Datei.
    ''' </summary>
    Public Function DB_Backup(ByRef MyForm As backupstatus)
        Dim z As New ICSharpCode.SharpZipLib.Zip.FastZip
        Dim exists As Boolean
        backupform = MyForm
        Try
            fd = New SaveFileDialog
            ' The overwrite prompt and the existence check are turned off because the loop below
            ' deals with an existing file itself.
            fd.OverwritePrompt = False
            fd.CheckFileExists = False
            fd.CheckPathExists = True
            fd.DefaultExt = BackupExtension
            fd.Filter = BackupName & "|*." & BackupExtension & "|Alle Dateien(*.*)|*.*"
            fd.InitialDirectory = AppPath & "\db\"
            fd.Title = "Sicherungsdatei auswählen..."

            ' exists is set to True at the start of each pass. The loop repeats only when the user
            ' picked the live database; any other file, or Cancel, ends it.
            Do While (exists = False)
                exists = True
                If fd.ShowDialog = DialogResult.OK Then
                    If File.Exists(fd.FileName) Then
                        ' The paths are compared without regard to case. For example, picking
                        ' "C:\DB\Daten.mdb" when AccessDB is "c:\db\daten.mdb" is refused and the
                        ' dialog opens again, so the database is never deleted on the line below.
                        If LCase(fd.FileName) = LCase(AccessDB) Then
                            exists = False
                            System.Windows.Forms.MessageBox.Show("Bitte Sicherungsdatei auswählen", "Sichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            ' An existing file with the chosen name is removed before the worker
                            ' writes the new zip to that path.
                            File.Delete(fd.FileName)
                        End If
                    End If
                Else
                    ' Cancel leaves without starting a thread or touching the form, and the return
                    ' value stays Nothing.
                    Exit Function
                End If
            Loop


            ' The timer is started here on the UI thread. The worker only ever turns it off, and
            ' does so through Invoke.
            backupform.tmr_progress.Enabled = True
            Application.DoEvents()


            trd = New System.Threading.Thread(AddressOf backupThread)
            trd.Name = "backupThread"
            ' A background thread does not keep the process running if the application exits
            ' first.
            trd.IsBackground = True
            trd.Priority = System.Threading.ThreadPriority.Lowest
            trd.Start()
            ' True only means the worker was started. The outcome of the backup is reported later
            ' by backupThread's message boxes.
            Return True


        Catch ex As Exception
            ' Errors while choosing the file are shown and not rethrown, which leaves the return
            ' value Nothing.
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank sichern")
        Finally
            Application.DoEvents()


        End Try
    End Function

    ''' <summary>
    '''  Thread zum Sichern der Datenbank in einer Zip-datei. The forms belong to the UI thread, so
    ''' this thread and restoreThread change the status form and show messages only through Invoke.
    ''' </summary>
    Sub backupThread()

        System.Threading.Thread.Sleep(1000)
        Dim z As New ICSharpCode.SharpZipLib.Zip.FastZip
        Try
            backupform.Invoke(New MethodInvoker(Sub() backupform.Visible = True))
            backupform.Invoke(New MethodInvoker(Sub() backupform.Cursor = Cursors.WaitCursor))
            Application.DoEvents()

            ' File.Copy without overwrite throws when the target exists, so a copy left over from
            ' an earlier run is deleted first.
            If File.Exists(AppPath & "\database.mdb") Then File.Delete(AppPath & "\database.mdb")
            ' The zip is made from a copy under the fixed name database.mdb, so the archive entry
            ' has that name whatever AccessDB is called.
            File.Copy(AccessDB, AppPath & "\database.mdb")

            ' With recurse False and the filter "database.mdb", CreateZip packs matching files
            ' from the top level of AppPath into fd.FileName. The result is the single entry that
            ' restoreThread reads first.
            z.CreateZip(fd.FileName, AppPath, False, "database.mdb")
            ' The temporary copy is removed only on success. If zipping throws, the copy stays
            ' until the next backup deletes it.
            File.Delete(AppPath & "\database.mdb")
            ' The bar is set to its maximum before the timer stops, so it shows complete when the
            ' success message appears.
            backupform.Invoke(New MethodInvoker(Sub() backupform.pbar.Value = backupform.pbar.Maximum))

            backupform.Invoke(New MethodInvoker(Sub() backupform.tmr_progress.Enabled = False))
            Application.DoEvents()
            backupform.Invoke(New MethodInvoker(Sub() backupform.tmr_progress.Enabled = False))
            backupform.Invoke(New MethodInvoker(Sub() System.Windows.Forms.MessageBox.Show("Die Sicherung wurde erfolgreich durchgeführt.", "Sichern", MessageBoxButtons.OK, MessageBoxIcon.Information)))
            ' Exit Sub still runs the Finally block, which resets the cursor, stops the timer and
            ' closes the form.
            Exit Sub


        Catch ex As Exception
            ' The exception is shown on the UI thread and not rethrown, so the thread ends
            ' normally.
            backupform.Invoke(New MethodInvoker(Sub() MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Backup Datenbank sichern")))
        Finally
            backupform.Invoke(New MethodInvoker(Sub() backupform.Cursor = Cursors.Default))
            Application.DoEvents()

            backupform.Invoke(New MethodInvoker(Sub() backupform.tmr_progress.Enabled = False))
            backupform.Invoke(New MethodInvoker(Sub() backupform.Close()))
        End Try
    End Sub
    ''' <summary>
    ''' Thread zum Entpacken der Datenbank aus einer Zip-Datei und Wiederherstellen der
    ''' ursprünglichen Datei.
    ''' </summary>
    Sub restoreThread()
        Try

            backupform.Invoke(New MethodInvoker(Sub() backupform.Visible = True))
            ' The shared connection is closed before AccessDB is overwritten below.
            access_connection.Close()
            System.Threading.Thread.Sleep(1000)
            Dim outfile As FileStream
            ' Only the first entry is used. For a zip made by backupThread, that entry is
            ' database.mdb.
            Dim ze As New ICSharpCode.SharpZipLib.Zip.ZipInputStream(File.OpenRead(fo.FileName))
            Dim entry As ICSharpCode.SharpZipLib.Zip.ZipEntry
            entry = ze.GetNextEntry()
            ' If the archive has no entry, AccessDB is not touched, and the existence check after
            ' this block decides which message appears.
            If entry Is Nothing = False Then
                ' FileMode.Create truncates AccessDB, so the unpacked data replaces the old file
                ' completely.
                outfile = New FileStream(AccessDB, FileMode.Create)
                Dim w As Integer
                Dim buf(2047) As Byte
                Do While (True)
                    ' Read returns up to 2048 bytes of the current entry and 0 at its end. For
                    ' example, a 5000-byte entry is copied as 2048, 2048 and 904 bytes, and then
                    ' the loop stops.
                    w = ze.Read(buf, 0, buf.Length)
                    If w <= 0 Then
                        Exit Do
                    Else
                        outfile.Write(buf, 0, w)
                    End If
                Loop
                outfile.Close()
            End If
            ze.Close()

            backupform.Invoke(New MethodInvoker(Sub() backupform.tmr_progress.Enabled = False))
            ' This only confirms that a file exists at AccessDB. After an empty archive, the old
            ' file still passes the check.
            If Not File.Exists(AccessDB) Then
                backupform.Invoke(New MethodInvoker(Sub() System.Windows.Forms.MessageBox.Show("Die entpackte Datei " & AccessDB & " konnte nicht gefunden werden.", "Wiederherstellen", MessageBoxButtons.OK, MessageBoxIcon.Information)))
                Exit Sub
            End If

            backupform.Invoke(New MethodInvoker(Sub() System.Windows.Forms.MessageBox.Show("Die Wiederherstellung wurde erfolgreich durchgeführt. Die Anwendung wird jetzt beendet.", "Wiederherstellen", MessageBoxButtons.OK, MessageBoxIcon.Information)))
            ' The flag on backupform.mainForm is set only on this success path, after the user has
            ' closed the message. It is assigned directly rather than through Invoke.
            backupform.mainForm.dbIsRestored = True
            Exit Sub


        Catch ex As Exception
            backupform.Invoke(New MethodInvoker(Sub() MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank Wiederherstellen")))
        Finally
            backupform.Invoke(New MethodInvoker(Sub() backupform.Cursor = Cursors.Default))
            Application.DoEvents()
            ' As in backupThread, the form is closed in Finally on every path, including the early
            ' Exit Sub.
            backupform.Invoke(New MethodInvoker(Sub() backupform.Close()))
        End Try

    End Sub

    ''' <summary>
    ''' Auswahl der Zip-Datei zum Restorieren der Datenbank.
    ''' </summary>
    Public Function DB_Restore(ByVal MyForm As backupstatus)
        backupform = MyForm
        Try
            fo = New OpenFileDialog
            ' With CheckFileExists off, the dialog accepts a typed name that does not exist. The
            ' File.Exists test below turns that case into a message and False.
            fo.CheckFileExists = False
            fo.CheckPathExists = True
            fo.DefaultExt = BackupExtension
            fo.Filter = BackupName & "|*." & BackupExtension & "|Alle Dateien(*.*)|*.*"
            fo.InitialDirectory = AppPath & "\db\"
            fo.Multiselect = False
            fo.Title = "Sicherungsdatei auswählen..."
            If fo.ShowDialog = DialogResult.OK Then
                If File.Exists(fo.FileName) = False Then
                    System.Windows.Forms.MessageBox.Show("Die Sicherungsdatei ist nicht vorhanden.", "Wiederherstellen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                Dim pos As Int32
                Dim outdir As String
                outdir = fo.FileName
                pos = outdir.LastIndexOf("\")
                If pos >= 0 Then
                    outdir = outdir.Substring(0, pos + 1)
                Else
                    outdir = "\"
                End If

                MyForm.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                ' The timer is enabled on the UI thread before the worker starts. restoreThread
                ' turns it off once unpacking is done.
                backupform.tmr_progress.Enabled = True
                System.Windows.Forms.Application.DoEvents()

                trd = New System.Threading.Thread(AddressOf restoreThread)
                trd.Name = "restoreThread"
                trd.IsBackground = True
                trd.Priority = System.Threading.ThreadPriority.Lowest
                trd.Start()


                ' True only means the restore thread was started. Cancel falls past this and
                ' returns Nothing.
                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Datenbank wiederherstellen")
        End Try
    End Function

End Class
