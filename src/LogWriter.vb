''' <summary>
''' Appends lines to a log file in the DB folder under WSS.AppPath, opening and closing the file on
''' each writeLog call and showing failures in a message box.
''' </summary>
Public Class LogWriter

    Private logFile As String

    Public Sub New(ByVal fileName As String)

        logFile = WSS.AppPath & "\DB\" & fileName

    End Sub

    Public Function writeLog(ByVal s As String)

        Try
            Dim tw As IO.StreamWriter
            tw = IO.File.AppendText(logFile)
            tw.WriteLine(s)
            tw.Close()
        Catch ex As Exception
            MsgBox("Fehler in writeLog " & ex.StackTrace)
        End Try
    End Function
End Class
