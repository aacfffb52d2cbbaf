Imports System.IO
Imports System.Collections
Imports DotNetWidgets
Imports DotNetWidgets.Normal

Module WSS

    Public Enum rep_field
        textbox = 1
        checkbox = 2
        label = 3
    End Enum

    Public Const ProductName As String = "StarkeBerichte4"
    Public MinID = 3000
    Public intern_use As Boolean = False
    Public demo_version As Boolean = True

    Public Const max_berichte = 50
    Public WSF As New F_info
    Public WSC As New CR_info
    Public TXB As New TXB_info
    Public BEN As New BEN_info
    Public UPD As New UPD_info
    Public STA As New stammdaten_Info
    Public THIS_BENUTZER_ID As Integer = 16
    Public THIS_AUTHOR_ID As Integer = 1
    Public stampante As New System.Drawing.Printing.PrinterSettings

    Public Img_Watermark As System.Drawing.Bitmap
    Public Img_Watermark_Unfertig As System.Drawing.Bitmap

    Public Const msg0 As String = "Der Bearbeitungsstatus wird auf dem Ausdruck vermerkt. Sie können den Status automatisch mit dem Ausdruck ändern."
    Public Const msg1 As String = "Dieser Bericht ist noch in Bearbeitung." _
                                                        & ControlChars.Cr _
                                                        & msg0
    Public Const msg2 As String = "Dieser Bericht ist noch nicht freigegeben." _
                                                        & ControlChars.Cr _
                                                        & msg0

    Public Const msg4 As String = "Wollen Sie diesen bereits archivierten Bericht wirklich erneut drucken?"

    Public Const nfb_msg As String = "Nicht freigegebene Berichte können nicht gedruckt werden."
    Public Const ben_freigeben_msg As String = "Sie verfügen nicht über die Berechtigung Berichte freizugeben."

    Public Updating_File_Stream As FileStream
    Public Updating_File_Name As String
    Public Update_OK As Boolean
    Public QuitLicense As Boolean
    Public Current_License_Code As String
    Public Mandant As String
    Public OldAppPath As String = _
      System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) _
      & "\Starke Berichte"
    Public AppPath As String = _
           System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) _
           & "\Starke Berichte 4"
    Public OldAccessDB As String = OldAppPath & "\DB\DATABASE.MDB"
    Public AccessDB As String = AppPath & "\DB\DATABASE.MDB"
    Public UpdateDB As String = AppPath & "\DB\UPDATE.MDB"
    Public TemplateDB As String = AppPath & "\DB\DATABASE.SBD"

    Public Update_Possible As Boolean = False

    Public access_connstring As String
    Public update_connstring As String
    Public connstring As String = access_connstring
    Public access_connection As New OleDb.OleDbConnection

    Public Function New_Connection(Optional ByVal Force_Return As Boolean = False) As Boolean
        Try
            If access_connection.State = ConnectionState.Open Then
                access_connection.Close()
            End If

            access_connstring = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AccessDB & _
            ";Jet OLEDB:Database Password=<DB_PASSWORD>;"
            update_connstring = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & UpdateDB & _
            ";Jet OLEDB:Database Password=<DB_PASSWORD>;"

            connstring = access_connstring
            access_connection.ConnectionString = access_connstring

            access_connection.Open()
            New_Connection = True
        Catch ex As Exception
            If Force_Return Then
                New_Connection = False
            Else
                MsgBox(ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Critical, Nothing)
            End If
        End Try
    End Function

    Public Sub set_connstring()
        connstring = "Provider=SQLOLEDB.1;" & _
        "Persist Security Info=False;" & _
        "User ID=sa;" & _
        "data source=sqlhost.example;" & _
        "Initial Catalog=pubs;"
    End Sub

    Public source_table As String

    Public sel_patient As String _
        = "T_PATIENTS.anredekurz as [Anredekurz Patient], " _
        & "T_PATIENTS.anredelang as [Anredelang Patient], " _
        & "T_PATIENTS.name as [Name Patient], " _
        & "T_PATIENTS.vorname as [Vorname Patient], " _
        & "T_PATIENTS.zusatz as [Zusatz Patient], " _
        & "Format(T_PATIENTS.datum,'dd.mm.yyyy') as [Geburtsdatum Patient]," _
        & "T_PATIENTS.strasse as [Straße Patient], " _
        & "T_PATIENTS.ort as [Ort Patient], " _
        & "T_PATIENTS.plz as [Plz Patient], " _
        & "T_PATIENTS.land as [Land Patient]," _
        & "T_PATIENTS.tel as [Telefon Patient], " _
        & "T_PATIENTS.firma as [Firma Patient], " _
        & "T_PATIENTS.mobil as [Mobil Patient], " _
        & "T_PATIENTS.fax as [Fax Patient], " _
        & "T_PATIENTS.email as [E-Mail Patient], " _
        & "T_PATIENTS.web as [Web Patient] " _
        & ",T_PATIENTS.name + ', ' + T_PATIENTS.vorname as [Name Patient, Vorname Patient] " _
        & ",T_PATIENTS.vorname + ' ' + T_PATIENTS.name as [Vorname Patient Name Patient] " _
        & ",T_PATIENTS.anredekurz + ' ' + T_PATIENTS.vorname + ' ' + T_PATIENTS.name as [Anrede Patient Vorname Patient Name Patient] " _
        & ",T_PATIENTS.plz + ' ' + T_PATIENTS.ort as [Plz Patient Ort Patient]"

    Public sel_doctor_old As String _
        = "T_DOCTORS.anredekurz as [Anredekurz Arzt], " _
        & "T_DOCTORS.anredelang as [Anredelang Arzt], " _
        & "T_DOCTORS.name as [Name Arzt], " _
        & "T_DOCTORS.vorname as [Vorname Arzt], " _
        & "T_DOCTORS.zusatz as [Zusatz Arzt]," _
        & "T_DOCTORS.strasse as [Straße Arzt], " _
        & "T_DOCTORS.ort as [Ort Arzt], " _
        & "T_DOCTORS.plz as [Plz Arzt], " _
        & "T_DOCTORS.land as [Land Arzt]," _
        & "T_DOCTORS.tel as [Telefon Arzt], " _
        & "T_DOCTORS.firma as [Firma Arzt], " _
        & "T_DOCTORS.mobil as [Mobil Arzt], " _
        & "T_DOCTORS.fax as [Fax Arzt], " _
        & "T_DOCTORS.email as [E-Mail Arzt], " _
        & "T_DOCTORS.web as [Web Arzt] " _
        & " ,T_DOCTORS.titel as [Titel Arzt] " _
        & ", T_DOCTORS.fachrichtung as [Fachrichtung Arzt] " _
        & ",T_DOCTORS.name + ', ' + T_DOCTORS.vorname as [Name Arzt, Vorname Arzt] " _
        & ",T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Vorname Arzt Name Arzt] " _
        & ",T_DOCTORS.anredekurz + ' ' + T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Anrede Arzt Vorname Arzt Name Arzt] " _
        & ",T_DOCTORS.plz + ' ' + T_DOCTORS.ort as [Plz Arzt Ort Arzt]"

    Public sel_doctor As String _
        = "T_DOCTORS.anredekurz as [Anredekurz Empfänger], " _
        & "T_DOCTORS.anredelang as [Anredelang Empfänger], " _
        & "T_DOCTORS.name as [Name Empfänger], " _
        & "T_DOCTORS.vorname as [Vorname Empfänger], " _
        & "T_DOCTORS.zusatz as [Zusatz Empfänger]," _
        & "T_DOCTORS.strasse as [Straße Empfänger], " _
        & "T_DOCTORS.ort as [Ort Empfänger], " _
        & "T_DOCTORS.plz as [Plz Empfänger], " _
        & "T_DOCTORS.land as [Land Empfänger]," _
        & "T_DOCTORS.tel as [Telefon Empfänger], " _
        & "T_DOCTORS.firma as [Firma Empfänger], " _
        & "T_DOCTORS.mobil as [Mobil Empfänger], " _
        & "T_DOCTORS.fax as [Fax Empfänger], " _
        & "T_DOCTORS.email as [E-Mail Empfänger], " _
        & "T_DOCTORS.web as [Web Empfänger] " _
        & " ,T_DOCTORS.titel as [Titel Empfänger] " _
        & ", T_DOCTORS.fachrichtung as [Fachrichtung Empfänger] " _
        & ",T_DOCTORS.name + ', ' + T_DOCTORS.vorname as [Name Empfänger, Vorname Empfänger] " _
        & ",T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Vorname Empfänger Name Empfänger] " _
        & ",T_DOCTORS.titel + ' ' + T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Titel Empfänger Vorname Empfänger Name Empfänger] " _
        & ",T_DOCTORS.anredekurz + ' ' + T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Anrede Empfänger Vorname Empfänger Name Empfänger] " _
        & ",T_DOCTORS.anredekurz + ' ' + T_DOCTORS.titel + ' ' + T_DOCTORS.vorname + ' ' + T_DOCTORS.name as [Anrede Titel Vorname Name Empfänger] " _
        & ",T_DOCTORS.plz + ' ' + T_DOCTORS.ort as [Plz Empfänger Ort Empfänger]"

    Public sel_benutzer As String _
        = "T_BENUTZER.NAME AS [Benutzername]"
    Public sel_betreff As String _
        = "T_CROSS.BETREFF AS [Betreff]"
    Public sel_datum As String _
        = "Format(T_CROSS.datum,'dd.mm.yyyy') AS [Berichtdatum]"

    Public report_path = AppPath & "\Reports\"
    Public berichte_path = AppPath & "\Berichte\"
    Public table_changed As Boolean
    Public gridroot As Boolean = True
    Public sp1_splitposition As Integer = 469
    Public sp2_splitposition As Integer = 629
    Public g_modified As Boolean
    Public g_saved As Boolean
    Public rep_table As String
    Public spellcheck As Boolean
    Public pat_icon As System.Drawing.Icon
    Public doc_icon As System.Drawing.Icon
    Public txb_icon As System.Drawing.Icon
    Public node_status() As Integer = {Color.Black.ToArgb, Color.Green.ToArgb, Color.Blue.ToArgb}
    Public memoPath As String
    Public saveAs As String
    Public MyInputBoxRetstring As String

    Public copy_ar As New ArrayList

    Public Sub save_grid_layout(ByRef grid As Janus.Windows.GridEX.GridEX, ByVal datei As String)
        Dim cmd As String
        Try
            If datei Is Nothing Then Exit Sub
            Dim gelayout As Janus.Windows.GridEX.GridEXLayout = grid.GetLayout()
            Dim xmls As String = gelayout.GetXmlString
            cmd = "SELECT GRIDNAME FROM T_GRIDLAYOUTS WHERE USER_ID = " _
            & BEN.ID.ToString & " AND GRIDNAME = '" & datei.Replace("'", "''") & "'"
            Dim l As String = db_functions.one_shot_query(cmd, True)

            If l Is Nothing Then
                cmd = "INSERT INTO T_GRIDLAYOUTS VALUES (" _
                & BEN.ID.ToString & ", '" & datei.Replace("'", "''") _
                & "','" & xmls.Replace("'", "''") & "')"
            Else
                cmd = "UPDATE T_GRIDLAYOUTS SET GRIDLAYOUT = '" _
                & xmls.Replace("'", "''") & "' WHERE USER_ID = " _
                & BEN.ID.ToString & " AND GRIDNAME = '" & datei.Replace("'", "''") & "'"
            End If

            db_functions.sql_cmd(cmd, False)

        Catch ex As Exception
            MsgBox(datei & vbCr & ex.Message & vbCr & ex.StackTrace,
                 MsgBoxStyle.Exclamation, "Fehler: Grid Layout speichern" & vbCr & cmd.ToString)
        End Try
    End Sub

    Public Sub load_grid_layout(ByRef grid As Janus.Windows.GridEX.GridEX, ByVal datei As String)
        Try

            Dim q As String = "SELECT GRIDLAYOUT FROM T_GRIDLAYOUTS WHERE USER_ID = " _
            & BEN.ID.ToString & " AND GRIDNAME = '" & datei.Replace("'", "''") & "'"
            Dim xmls As String = db_functions.one_shot_query(q, True)

            If Not xmls Is Nothing Then
                Dim glayout As Janus.Windows.GridEX.GridEXLayout
                glayout = Janus.Windows.GridEX.GridEXLayout.FromXMLString(xmls)
                grid.LoadLayout(glayout)
                grid.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
                grid.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
                grid.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.RecordNavigator) = "Datensatz:| von"
                grid.RecordNavigator = True

                If datei = "formular" Then
                    grid.EditMode = Janus.Windows.GridEX.EditMode.EditOn
                    grid.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.Default
                End If
            Else
                datei = AppPath & "\config\" & datei & ".txt"
                If Dir(datei) = "" Then Exit Sub

                Dim fs As New System.IO.FileStream(datei, System.IO.FileMode.Open)

                grid.LoadLayoutFile(fs)
                grid.FilterMode = Janus.Windows.GridEX.FilterMode.Automatic
                grid.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
                grid.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.RecordNavigator) = "Datensatz:| von"
                grid.RecordNavigator = True

                fs.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Public Function IsRunningInstance() As Boolean
        Dim procCount As Integer
        Dim rv As Boolean = False
        procCount = Diagnostics.Process.GetProcessesByName("starke berichte 4").Length
        If procCount > 1 Then rv = True
        Return rv
    End Function

    Public Function File_Can_Be_Locked(ByVal The_File As String) As Boolean
        Dim fs As FileStream
        Try
            fs = New FileStream(The_File, IO.FileMode.Open)
            fs.Lock(0, 100)
            fs.Unlock(0, 100)
            fs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Lock_Updating_File() As Boolean
        Try
            Updating_File_Stream = New FileStream(Updating_File_Name, System.IO.FileMode.Create)
            Updating_File_Stream.Lock(0, 100)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Unlock_Updating_File() As Boolean
        Try
            Updating_File_Stream.Unlock(0, 100)
            Updating_File_Stream.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Is_Database_Updating() As Boolean
        Try
            If Dir(Updating_File_Name) = "" Then
                Return False
            Else
                Kill(Updating_File_Name)
                Return False
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function


    Public Function rpt_has_patient(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        If search_field(rpt, sel_patient) Then Return True
    End Function

    Public Function rpt_has_doctor(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)
        If search_field(rpt, sel_doctor & " , " & sel_doctor_old) Then Return True
    End Function

    Public Function search_field(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, ByVal sql As String)
        Dim c As DataDynamics.ActiveReports.ARControl
        Dim s As DataDynamics.ActiveReports.Section
        For Each s In rpt.Sections
            For Each c In s.Controls
                If TypeOf c Is DataDynamics.ActiveReports.TextBox Then
                    If c.DataField Is Nothing Then Continue For
                    If InStr(sql, c.DataField) Then
                        search_field = True
                        Exit For
                    End If
                End If
            Next
        Next
    End Function

    Public Function callMyInputBox(ByVal msg As String, ByVal title As String, ByVal name As String) As String
        MyInputBoxRetstring = ""
        Dim ibox As New MyInputBox
        ibox.lblMessage.Text = msg
        ibox.Text = title
        ibox.txtInput.Text = name
        ibox.ShowDialog()
        ibox.Dispose()
        Return Trim(MyInputBoxRetstring)
    End Function

End Module
