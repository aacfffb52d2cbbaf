' Handles the main form's database and support actions: switching to a network database, which
' ends the application, showing the current database path, finding other machines that have the
' database open before a backup, toggling a form's favourite flag from the grid, and starting a
' helper executable or a web page. ReturnDatabaseUsers feeds Test_Multiple_Users, which turns the
' list of names into a warning and a True result. Most errors are shown in message boxes with the
' stack trace; the grid click swallows them instead.
Option Strict Off
Option Explicit On
Imports System.Text
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'decides what to do on doubleclick or when new is pushed
    Public Enum mode
        do_new = 1
        do_edit = 2
    End Enum

    ''' <summary>
    ''' Values held in status; refreshTree reacts only to doctor and patient.
    ''' </summary>
    Public Enum stat
        formular = 1
        fachbereich = 2
        bericht = 3
        mitarbeiter = 4
        doctor = 5
        patient = 6
        textbaustein = 7
    End Enum


    ''' <summary>
    ''' Acts only when DB_Connection.Choose_Database returns True; then, whether or not the
    ''' connection test sets Quit, the form is disposed and End stops the whole application, so the
    ''' chosen database takes effect only on the next start.
    ''' </summary>
    Private Sub Get_Network_Database()
        Try
            If DB_Connection.Choose_Database() Then
                DB_Connection.Test_Connection()
                If DB_Connection.Quit = False Then
                    Dim txt As String = "Die neue Datenbank ist" & vbCrLf & vbCrLf & AccessDB & vbCrLf & vbCrLf
                    txt &= "Bitte starten Sie die Anwendung neu."
                    MsgBox(txt, MsgBoxStyle.Information, "Neue Datenbank")
                End If
                Me.Dispose()
                End
            End If
        Catch e As Exception
            MsgBox(e.Message & vbCr & e.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Netzwerk Datenbank wählen")
        End Try

    End Sub

    Private Sub mnu_db_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_db_info.Click
        Dim txt As String = "Die aktuelle Datenbank ist" & vbCrLf & vbCrLf & AccessDB & "."
        MsgBox(txt, MsgBoxStyle.Information, "Datenbank Info")
    End Sub

    ''' <summary>
    ''' Collects the first field of each provider-specific schema row, skipping this machine's
    ''' COMPUTERNAME and duplicates, so the Hashtable keys are the other machines and every value
    ''' stays Nothing; on any exception it shows a message and returns Nothing.
    ''' </summary>
    Public Function ReturnDatabaseUsers() As Hashtable
        'neu Ticket #1238 (Timeout)
        Dim db_users As New Hashtable
        'ermittle den Computernamen
        Dim CompName As String
        CompName = System.Environment.GetEnvironmentVariable("COMPUTERNAME")
        Try
            Dim objConnection As New ADODB.Connection 'objekt der klasse Adodb.Connection erzeugen
            Dim objRecordset As ADODB.Recordset 'variable vom typ Adodb.Recordset erzeugen
            Dim Value As String

            Const GUID_ADOJetOLEDB_SCHEMA = "{947bb102-5d43-11d1-bdbf-00c04fb92675}"
            'zeigt die info uber die benutzer an

            objConnection.Open(access_connstring)

            objRecordset = objConnection.OpenSchema(ADODB.SchemaEnum.adSchemaProviderSpecific, System.Reflection.Missing.Value, GUID_ADOJetOLEDB_SCHEMA)

            While Not objRecordset.EOF

                ' Jet ends the name with a null character, which is dropped before the comparison
                ' and the key.
                Value = Trim(Replace(CStr(objRecordset.Fields(0).Value), vbNullChar, ""))
                ' StrComp with 1 compares as text, ignoring case; the empty branches skip this
                ' computer and names already seen, e.g. rows A, A, B read on machine B give the
                ' single key A.
                If StrComp(Value.ToString, CompName, 1) = 0 Then

                ElseIf db_users.ContainsKey(Value.ToString) Then
                Else
                    db_users.Add(Value.ToString, Nothing)
                End If
                objRecordset.MoveNext()
            End While
            objRecordset.Close()
            objConnection.Close()
            objRecordset = Nothing
            objConnection = Nothing
            'neu Ticket #1238 (Timeout)
            Return db_users

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Datenbank schon verwendet")
        End Try

    End Function
    ''' <summary>
    ''' Returns True after listing the other machines in a warning when at least one exists; returns
    ''' False when none are found or when the lookup failed and gave Nothing.
    ''' </summary>
    Public Function Test_Multiple_Users() As Boolean
        Dim db_users As New Hashtable
        'neu Ticket #1238 (Timeout)
        db_users = ReturnDatabaseUsers()
        If db_users IsNot Nothing AndAlso db_users.Count > 0 Then

            Dim msg As New System.Text.StringBuilder
            msg.Append("Die Datenbank wird von einem oder mehreren anderen Benutzern verwendet: " & vbCr & vbCr)

            For Each key As String In db_users.Keys
                msg.Append(key.ToString & vbCr)
            Next

            msg.Append(vbCr & "Die Datenbank kann deshalb nicht gesichert werden. " & vbCr & vbCr)
            msg.Append("Bitte schließen Sie Starke Berichte bei den angegebenen Benutzern " & vbCr)
            msg.Append("und starten Sie die Sicherung erneut." & vbCr)

            MsgBox(msg.ToString, MsgBoxStyle.Exclamation)
            Return True
        End If
        Return False
    End Function
    'the tree hasn't the focus and you want refresh
    Public Sub refreshTree()

        ' Other views are left alone; for these two the grid is reloaded and given the focus.
        If status = stat.doctor Or status = stat.patient Then
            grid_refresh()
            datagrid.Select()
        End If


    End Sub

    'saves the current Index of a node in the treeview
    Public Sub saveGridPosition()
        ' Removing the key first lets Add store only the latest position for the current status
        ' name; SelectedItems(0) needs at least one selected grid row.
        treeLastIndex.Remove(get_status_name)
        treeLastIndex.Add(get_status_name, datagrid.SelectedItems(0).Position)
    End Sub


    Private Sub mnu_PC_VISIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_PC_VISIT.Click
        'Calls pcvisit support - use a special copy of PCVISIT to provide one customer
        ' per copy
        Dim path_pcvisit As String = WSS.AppPath & "\pcvisit_Support_12_Gast.exe"
        Try
            ' The executable must sit in the application folder; if it is missing the user gets a
            ' message and nothing starts.
            If File.Exists(path_pcvisit) Then
                Dim myProcess As New Process()
                Dim myProcessStartInfo As New ProcessStartInfo(path_pcvisit)
                myProcess.StartInfo = myProcessStartInfo
                myProcess.Start()
            Else
                MsgBox("Die Anwendung " & vbCr & path_pcvisit & vbCr & " konnte nicht ausgeführt werden", vbInformation)

            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Fernwartung starten")
        End Try

    End Sub

    'innerhalb des gridex Formular anstatt Tagname Caption verwenden (datagrid_Click),
    Private Sub datagrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles datagrid.Click

        Dim formular_ID As String
        Dim sql_command As String

        Try
            ' sender is late bound under Option Strict Off; a row is toggled only when the clicked
            ' column's caption is Favoriten.
            For Each Row As Object In sender.SelectedItems
                'die Selektierte Zeile haben wir gefunden
                If sender.CurrentColumn.Caption = "Favoriten" Then
                    'den Wert des Anzeigefeldes setzen (true kommt als ja bzw -1 zurück)
                    Row.GetRow.Cells(6).Value = Not Row.GetRow.Cells(6).Value

                    formular_ID = CStr(Row.GetRow.Cells(0).Text)


                    ' Both the grid cell and the database column are negated rather than set, so
                    ' they stay in step only if they matched before; Val then CLng turns the ID
                    ' text into a whole number, e.g. "42" gives 42 and non-numeric text gives 0.
                    sql_command = "update t_formular set favoriten = not favoriten where F_ID = " & CStr(CLng(Val(formular_ID)))
                    sql_cmd(sql_command, False)

                    sender.Col = 1
                End If
            Next
        Catch ex As Exception
            'do nothing but good error handling 
        End Try


    End Sub

    Private Sub mnu_OnlineSupporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_OnlineSupporter.Click
        ' Process.Start with a web address lets the shell open it in the default browser.
        Dim link_supporter As String = "http://support.vendor.example"

        Try
            Dim myProcess As New Process()
            Dim myProcessStartInfo As New ProcessStartInfo(link_supporter)
            myProcess.StartInfo = myProcessStartInfo
            myProcess.Start()

        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Aufruf Internet-Browser")
        End Try

    End Sub

End Class
