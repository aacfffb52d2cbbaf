' Imports patient and doctor records from the native spxml.dll into the T_PATIENTS and T_DOCTORS
' tables, one mandant at a time, using the list returned by FillMandant. For each mandant, FillXml
' writes the records to a temporary XML file, and each record node is handled in one of two ways.
' It is either synchronised into an existing row (ReadXml, then Get_Data, then an immediate SQL
' UPDATE) or added as a new row to an in-memory DataSet that is built from an empty select. That
' DataSet is written through an OleDbCommandBuilder only after the loop, and only if canceled is
' still False. The shared STA fields hold one record at a time, passed between Get_Data, the
' duplicate checks, the UPDATE builders and build_array_*, so these must run in that order for the
' same record. form_label and form_pbar show progress and must be assigned before an import
' starts.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports ADODB
Imports System.Text
Imports System.Runtime.InteropServices

Public Class XmlClass
    ' --- start public variables and functions
    Public Const MaxKeyLen As Integer = 1000
    ''' <summary>
    ''' Capacity of the StringBuilder buffers handed to ReadXml; that same capacity is passed as the
    ''' len argument.
    ''' </summary>
    Public Const MaxDataLen As Integer = 100000
    ''' <summary>
    ''' Each key document passed to ReadXml starts with this header, then vbCrLf, then the element
    ''' built by FormatPatKey or FormatArztKey.
    ''' </summary>
    Public Const XmlHeader As String = "<?xml version=""1.0"" encoding=""iso8859-1""?>"

    Public Structure MyPatient
        Public nachname As String
        Public vorname As String
        Public datum As String
    End Structure

    Public Structure MyArzt
        Public nummer As String
    End Structure

    ''' <summary>
    ''' Native spxml.dll entry points, bound by their exported names through Alias; Declare without
    ''' Ansi/Unicode marshals these String arguments as ANSI.
    ''' </summary>
    Public Overloads Declare Function DeleteXml Lib "spxml.dll" _
    Alias "DELETEXML" (ByVal key As String) As Integer

    ''' <summary>
    ''' Callers load xmlFile as an XML document and walk its root's child elements as records; they
    ''' read it only when the result is above zero.
    ''' </summary>
    Public Overloads Declare Function FillXml Lib "spxml.dll" _
    Alias "FILLXML" (ByVal query As String, ByVal xmlFile As String) As Integer

    Public Overloads Declare Function InsertXml Lib "spxml.dll" _
    Alias "INSERTXML" (ByVal key As String, ByVal data As String, ByVal newKey As StringBuilder, ByVal len As Integer) As Integer

    Public Overloads Declare Function MaxXml Lib "spxml.dll" _
    Alias "MAXXML" (ByVal key As String) As Integer

    ''' <summary>
    ''' The DLL fills data with the record that matches the key document; callers here pass
    ''' data.Capacity as len and treat a result above zero as a hit.
    ''' </summary>
    Public Overloads Declare Function ReadXml Lib "spxml.dll" _
    Alias "READXML" (ByVal key As String, ByVal data As StringBuilder, ByVal len As Integer) As Integer

    Public Overloads Declare Function UpdateXml Lib "spxml.dll" _
    Alias "UPDATEXML" (ByVal key As String, ByVal data As String, ByVal newKey As StringBuilder, ByVal len As Integer) As Integer

    Public Overloads Declare Function SetIniFile Lib "spxml.dll" _
    Alias "SETINIFILE" (ByVal filename As String) As Integer


    ''' <summary>
    ''' Set by the hosting form before an import; the import loops write progress and the current
    ''' name to these controls.
    ''' </summary>
    Public Shared form_label As Label
    Public Shared form_pbar As ProgressBar
    ''' <summary>
    ''' Checked before each record node; when True, the loop stops and the queued new rows are not
    ''' written.
    ''' </summary>
    Public Shared canceled As Boolean
    Public Shared started As Boolean
    ''' <summary>
    ''' Once True, patients that match an existing row are overwritten without asking; only
    ''' insertPatient sets it, and nothing here resets it to False.
    ''' </summary>
    Public Shared AutoPatImport As Boolean
    ''' <summary>
    ''' Same role as AutoPatImport, but for doctors in insertDoctor.
    ''' </summary>
    Public Shared AutoEmpfImport As Boolean


    ''' <summary>
    ''' Builds a self-closing patient element whose attribute values are formatted by
    ''' DataConvert.Quote; syncPatDataSP_SB and insertPatient use it as the ReadXml key.
    ''' </summary>
    Public Shared Function FormatPatKey(ByVal mandant As String, ByVal nachname As String, ByVal vorname As String, ByVal geburtsdatum As Date, ByVal nummer As String) As String
        Const pre = "<patient mandant="
        Const post = " />"
        ' The string is converted to a Date for this comparison; a birth date of 01.01.1900
        ' becomes Nothing (Date.MinValue), so it is quoted the same way as an unset date.
        If geburtsdatum.Date = "01.01.1900" Then geburtsdatum = Nothing
        Return pre + DataConvert.Quote(mandant) + " nummer=" + DataConvert.Quote(nummer) + " nachname=" + DataConvert.Quote(nachname) + _
            " vorname=" + DataConvert.Quote(vorname) + " geburtsdatum=" + DataConvert.Quote(geburtsdatum) + post

    End Function
    ''' <summary>
    ''' Builds the doctor key element; the callers put lanr into the nummer attribute whenever lanr
    ''' is not empty.
    ''' </summary>
    Public Shared Function FormatArztKey(ByVal mandant As String, ByVal nummer As String) As String
        Const pre = "<arzt mandant="
        Const post = " />"
        Return pre + DataConvert.Quote(mandant) + " nummer=" + DataConvert.Quote(nummer) + post

    End Function


    ''' <summary>
    ''' Formats a value as a double-quoted XML attribute value, choosing the format by runtime type;
    ''' Boolean, Guid and String are delegated to DataConvert.
    ''' </summary>
    Public Shared Function Quote(ByVal value As Object) As String
        ' Nothing and DBNull both give an empty quoted value, i.e. just two quote characters.
        If value Is Nothing OrElse value Is DBNull.Value Then Return """"""

        Dim type As Type = value.GetType
        If type Is GetType(Boolean) Then
            Return """" + DataConvert.WriteBoolean(CType(value, Boolean)) + """"
        ElseIf type Is GetType(Date) Then
            ' Date.MinValue counts as no date and gives an empty quoted value, matching the
            ' Nothing case above; any other date becomes, e.g., "24.12.1980".
            If CType(value, Date) = Date.MinValue Then
                Return """"""
            Else
                Return """" + CType(value, Date).ToString("dd.MM.yyyy") + """" 'siehe Datenbank
            End If
        ElseIf type Is GetType(System.Guid) Then
            Return DataConvert.QuoteGuid(CType(value, Guid))
        ElseIf type Is GetType(String) Then
            Return DataConvert.QuoteString(CStr(value))
        Else
            ' Other types fall back to ToString, so the integer 42 becomes "42".
            Return """" + value.ToString + """"
        End If
    End Function

    ' --- end public variables and functions


    ' --- start generic import functions

    Public Shared Function FillMandant() As ArrayList
        ' Collects the ik attribute of each mandant element written by FillXml. It returns an
        ' empty list when FillXml returns zero or less, and Nothing when anything throws, such as
        ' spxml.dll failing to load or a mandant element without ik.
        Try
            Dim mandanten As New ArrayList
            Dim FileName As String = System.IO.Path.GetTempFileName
            Dim Query As String = "<mandant />"
            Dim rc As Integer
            rc = FillXml(Query, FileName)
            If rc > 0 Then
                Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
                ' Clearing the resolver keeps the load from fetching external DTDs or entities
                ' named in the temp file.
                doc.XmlResolver = Nothing
                doc.Load(FileName)
                Dim myNode As System.Xml.XmlNode
                Dim ik As String
                For Each myNode In doc.DocumentElement.ChildNodes
                    If myNode.Name = "mandant" Then
                        ik = myNode.Attributes.Item("ik").Value
                        mandanten.Add(ik)
                    End If
                Next

                System.IO.File.Delete(FileName)
            End If
            Return mandanten
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Sub PatientImport()
        ' Runs the import once for each mandant; an empty list runs no import at all.
        Dim mandanten As ArrayList = FillMandant()

        If Not mandanten Is Nothing Then
            Dim Mandant As String
            For Each Mandant In mandanten
                PatientImportMandant(Mandant)
            Next
        Else
            ' Nothing means FillMandant failed, so the import runs once with an empty mandant.
            PatientImportMandant("")
        End If
    End Sub

    ''' <summary>
    ''' Imports the patients of one mandant. Each node whose nummer already exists for this mandant
    ''' is updated in place; every other node goes through insertPatient, which may ask the user,
    ''' overwrite a matching row or queue a new row in ds. The queued rows are inserted in one
    ''' Update after the loop.
    ''' </summary>
    Public Shared Sub PatientImportMandant(ByVal ik As String)
        Dim daPatient As OleDbDataAdapter
        Dim Zaehler As Long
        Dim Tabelle As String = "T_PATIENTS"
        Dim patients_sql As String
        Dim dt_PatNummerImportKey As New DataTable
        Dim ds_PatNummerImportKey As New Data.DataSet
        Dim ds As DataSet = New DataSet
        ' Counts nodes starting at 1 for the header, so the first record shows as (2) in
        ' form_label.
        Zaehler = 1 ' Überschrift

        ' Datentabelle zur Prüfung der Patientennummern
        patients_sql = "select distinct iif(isnull(nummer), '', nummer) as ImportKey, iif(isnull(nummer), '', nummer) from T_PATIENTS WHERE nummer <> '' AND mandant = '" + adjustQuotes(ik) + "'"

        ' The id < 0 filter returns no rows, so ds gets the column layout of T_PATIENTS with an
        ' empty table; add_record_to_dataset fills it by column position.
        Dim sql As String = "select * from " + Tabelle + " where id < 0"

        Try
            db_functions.get_data_adapter(sql, daPatient)
            daPatient.Fill(ds)

            ' Holds the distinct non-empty nummer values of this mandant; the primary key on
            ' ImportKey lets Rows.Contains(nummer) look one up by key.
            db_functions.get_dataset(patients_sql, ds_PatNummerImportKey)
            dt_PatNummerImportKey = ds_PatNummerImportKey.Tables(0)
            dt_PatNummerImportKey.PrimaryKey = New DataColumn() _
                       {dt_PatNummerImportKey.Columns(0)}

            Dim FileName As String
            FileName = System.IO.Path.GetTempFileName
            ' Seed for new row ids. insertPatient advances it through its ByRef String parameter,
            ' and VB converts the value back into this Long after each call.
            Dim lID As Long = db_functions.get_new_id("SELECT Max(ID) FROM T_PATIENTS")

            ' The query element selects the patients of this mandant; an empty ik is used when
            ' FillMandant failed.
            Dim Query As String = "<patient mandant=""" + ik + """ />"
            Dim rc As Integer
            rc = FillXml(Query, FileName)
            If rc > 0 Then
                Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
                doc.XmlResolver = Nothing
                doc.Load(FileName)
                form_pbar.Minimum = 0
                ' The maximum counts every child node, including non-patient ones, because the bar
                ' advances once per node below.
                form_pbar.Maximum = doc.DocumentElement.ChildNodes.Count
                form_pbar.Value = 0
                Dim myNode As System.Xml.XmlNode
                Dim Geburtsdatum As DateTime
                Dim Nachname, Vorname, newid, nummer, nodename, indexstring As String
                For Each myNode In doc.DocumentElement.ChildNodes
                    If canceled Then Exit For
                    Zaehler = Zaehler + 1
                    If myNode.Name = "patient" Then
                        nodename = myNode.Attributes.Item("name").Value
                        Nachname = myNode.Attributes.Item("nachname").Value
                        Vorname = myNode.Attributes.Item("vorname").Value
                        nummer = myNode.Attributes.Item("nummer").Value
                        ' Stays MinValue when the attribute is empty or does not parse, so
                        ' FormatPatKey then gets an unset date.
                        Geburtsdatum = DateTime.MinValue
                        If myNode.Attributes.Item("geburtsdatum").Value > "" Then
                            Try
                                Geburtsdatum = DateTime.Parse(myNode.Attributes.Item("geburtsdatum").Value)
                            Catch
                            End Try
                        End If

                        indexstring = nummer
                        nodename = Nachname + "," + Vorname + ","

                        If Geburtsdatum <> DateTime.MinValue Then
                            nodename = nodename + Geburtsdatum.ToString("dd.MM.yyyy")
                        End If

                        nodename = nodename + nummer + ik
                        ' Routing example: nummer "123" already in the table is synchronised;
                        ' nummer "124" or an empty nummer goes to insertPatient with AskInsert
                        ' True, which runs the name checks before adding a row.
                        If nummer > "" Then 'patientensuche über die Nummer
                            If dt_PatNummerImportKey.Rows.Contains(nummer) Then
                                syncPatDataSP_SB(ik, Nachname, Vorname, Geburtsdatum, nummer)
                            Else
                                insertPatient(ik, lID, ds, Zaehler, Nachname, Vorname, Geburtsdatum, nummer, True)
                            End If
                        Else
                            insertPatient(ik, lID, ds, Zaehler, Nachname, Vorname, Geburtsdatum, "", True)
                        End If
                    End If
                    form_pbar.Value = form_pbar.Value + 1

                Next

                System.IO.File.Delete(FileName)
            End If
            'hier nichts mehr importieren und mit dem Abbruch des Imports auch den Patientenimport beenden
            If Not canceled Then
                ' The command builder derives the INSERT from the adapter's select, so Update
                ' writes the rows added by insertPatient. Rows changed by syncPatDataSP_SB were
                ' already written through sql_cmd and stay changed even after a cancel.
                Dim bcb As OleDbCommandBuilder = New OleDbCommandBuilder(daPatient)
                daPatient.Update(ds.Tables(0))
            End If
            daPatient.Dispose()

        Catch ex As DllNotFoundException
            ' Raised on the first call into spxml.dll when the library cannot be loaded; only this
            ' mandant's import stops, and the caller's loop goes on with the next mandant.
            MsgBox("Datei SPXML.DLL nicht gefunden!" & vbCrLf & ex.StackTrace & vbCr & ex.Message, _
                      MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Patient importieren")
        Catch ex As Exception
            MsgBox(ex.StackTrace & vbCrLf & ex.Message, _
                     MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Patient importieren")
        End Try

    End Sub
    ''' <summary>
    ''' Writes the current STA record into T_PATIENTS with one UPDATE, escaping every value through
    ''' adjustQuotes. It also sets aktiv to 1 and clears extra. ID selects the target row directly
    ''' when above zero; otherwise the row is found by key fields.
    ''' </summary>
    Public Shared Sub updatePatRecords(ByVal ID As Integer)
        Dim comm As String = "update T_PATIENTS set "
        comm += "name = '" + adjustQuotes(STA.name) + "',"
        comm += "vorname = '" + adjustQuotes(STA.vorname) + "',"
        comm += "anredekurz = '" + adjustQuotes(STA.anredekurz) + "',"
        comm += "anredelang = '" + adjustQuotes(STA.anredelang) + "',"
        comm += "land = '" + adjustQuotes(STA.land) + "',"
        comm += "nummer = '" + adjustQuotes(STA.nummer) + "',"
        comm += "ort = '" + adjustQuotes(STA.ort) + "',"
        comm += "plz = '" + adjustQuotes(STA.plz) + "',"
        comm += "strasse = '" + adjustQuotes(STA.strasse) + "',"
        comm += "tel = '" + adjustQuotes(STA.telefon) + "',"
        comm += "fax = '" + adjustQuotes(STA.fax) + "',"
        comm += "email = '" + adjustQuotes(STA.email) + "',"
        comm += "zusatz = '" + adjustQuotes(STA.zusatz) + "', "
        comm += "extra = '', "
        comm += "mandant = '" + adjustQuotes(STA.mandant) + "'"
        ' When no birth date is known, datum is left out, so the stored date stays as it was.
        If STA.geburtsdatum > "" Then
            Try
                comm += ", datum = '" + adjustQuotes(STA.geburtsdatum) + "'"
            Catch
            End Try
        End If
        ' ID comes from insertPatient's duplicate checks; the nummer-based sync passes the default
        ' 0.
        If ID > 0 Then
            comm += ", aktiv = 1" + " WHERE id = " + ID.ToString
        Else
            ' Without an id, the highest id among this mandant's rows with the same nummer is
            ' updated; for example, rows 10 and 25 both with nummer "123" means only row 25
            ' changes.
            If STA.nummer <> "" Then
                comm += ", aktiv = 1" + " WHERE id = (select max(id) from T_PATIENTS "
                comm += "WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND "
                comm += "nummer = '" + adjustQuotes(STA.nummer) + "')"
            Else
                ' With no nummer, the row is matched on name and vorname, plus datum when a birth
                ' date is known.
                comm += ", aktiv = 1" + " WHERE id = (select max(id) from T_PATIENTS "
                comm += "WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND "
                comm += "name = '" + adjustQuotes(STA.name) + "' "
                comm += "AND vorname = '" + adjustQuotes(STA.vorname) + "' "
                If STA.geburtsdatum <> "" Then
                    comm += "AND datum = '" + adjustQuotes(STA.geburtsdatum) + "'"
                End If

                comm += ")"

            End If

        End If

        db_functions.sql_cmd(comm, False)
    End Sub

    ''' <summary>
    ''' Doubles single quotes for SQL string literals, so O'Brien becomes O''Brien inside '...'.
    ''' </summary>
    Public Shared Function adjustQuotes(ByVal s As String)

        Return Replace(s, "'", "''")

    End Function
    ''' <summary>
    ''' Re-reads one patient from spxml.dll by key and, if found, copies it into STA and updates the
    ''' table. id picks the row; when id is 0, updatePatRecords finds the row by mandant and nummer,
    ''' or by name.
    ''' </summary>
    Public Shared Sub syncPatDataSP_SB(ByVal ik As String, ByVal Nachname As String, ByVal Vorname As String, ByVal Geburtsdatum As DateTime, ByVal nummer As String, Optional ByVal id As Integer = 0)
        ' --- start patient data synchronization (handle error of deleted arzt)
        Dim data As New StringBuilder(MaxDataLen)
        Dim key As String
        key = XmlHeader + vbCrLf + FormatPatKey(ik, Nachname, Vorname, Geburtsdatum, nummer)
        ' A result of zero or less means the DLL has no record for the key, and the table is left
        ' unchanged.
        If ReadXml(key, data, data.Capacity) > 0 Then

            Get_Data(data.ToString, ik, nummer)

            updatePatRecords(id)

        End If
        ' --- end patient data synchronization
    End Sub
    ''' <summary>
    ''' Reads one patient from spxml.dll into STA. With AskInsert, it first looks for a matching row
    ''' without a mandant, then for one in this mandant, and either overwrites that row or queues a
    ''' new row in ds2 with id newId. newId advances only when a row is queued, so skipped or
    ''' synchronised patients use no id.
    ''' </summary>
    Public Shared Sub insertPatient(ByVal ik As String, ByRef newId As String, ByRef ds2 As DataSet, ByVal conta As Long, ByVal Nachname As String, ByVal Vorname As String, ByVal Geburtsdatum As DateTime, ByVal nummer As String, Optional ByVal AskInsert As Boolean = False)
        Dim data As New StringBuilder(MaxDataLen)
        Dim key As String
        Dim query As String
        Dim dbanswer As String
        Try
            key = XmlHeader + vbCrLf + FormatPatKey(ik, Nachname, Vorname, Geburtsdatum, nummer)

            ' When ReadXml finds nothing, no row is added and newId is unchanged.
            If ReadXml(key, data, data.Capacity) > 0 Then

                Get_Data(data.ToString, ik, nummer)
                If STA.name = "Mustermann" Then
                    STA.name = STA.name
                End If
                If AskInsert Then
                    'Patientennamecheck
                    If STA.geburtsdatum = "" Then
                        ' First check: same name and vorname with no birth date and an empty or
                        ' null mandant, i.e. a row not yet tied to a mandant; top 1 with ID desc
                        ' picks the newest.
                        query = "select top 1 id from T_PATIENTS where name = '" & adjustQuotes(STA.name) & "' and vorname = '" & adjustQuotes(STA.vorname) & _
                           "' and  datum is null and (mandant = '' or mandant is null) order by ID desc "

                    Else
                        ' The parsed birth date is written as an Access date literal
                        ' #month/day/year#, so 24 Dec 1980 becomes #12/24/1980#.
                        query = "select top 1 id from T_PATIENTS where name = '" & adjustQuotes(STA.name) & "' and vorname = '" & adjustQuotes(STA.vorname) & _
                            "' and datum = #" & DateTime.Parse(STA.geburtsdatum).Month & "/" & DateTime.Parse(STA.geburtsdatum).Day & "/" & DateTime.Parse(STA.geburtsdatum).Year & "# and (mandant = '' or mandant is null) order by ID desc "
                    End If

                    ' A non-empty answer is taken as the id of the matching row and is converted
                    ' to Integer for syncPatDataSP_SB.
                    dbanswer = db_functions.one_shot_query(query, False)
                    If dbanswer > "" Then
                        If AutoPatImport Then
                            syncPatDataSP_SB(ik, Nachname, Vorname, Geburtsdatum, nummer, CType(dbanswer, Integer))
                            Exit Sub
                        End If
                        ' If the user answers No, the code goes on to the mandant check below and
                        ' may still queue a new row.
                        If MsgBox("Es gibt bereits einen nicht importierten Patienten mit Namen '" & STA.name & ", " & STA.vorname & "', geb. am " & STA.geburtsdatum & "." & _
                        vbCrLf & vbCrLf & "Soll dieser Patient mit dem Import aus Mandant '" & STA.mandant & "' überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                            syncPatDataSP_SB(ik, Nachname, Vorname, Geburtsdatum, nummer, CType(dbanswer, Integer))
                            If MsgBox("Sollen alle weiteren nicht importierten Patienten mit dem Import überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                                AutoPatImport = True
                            End If

                            Exit Sub
                        End If
                    End If
                    'Patientennamecheck Ende

                    'Patientenmanadntcheck
                    If STA.geburtsdatum = "" Then
                        ' Second check: the same name and date match, but limited to rows of this
                        ' mandant.
                        query = "select top 1 id from T_PATIENTS where name = '" & adjustQuotes(STA.name) & "' and vorname = '" & adjustQuotes(STA.vorname) & _
                           "' and datum is null and mandant = '" & adjustQuotes(ik) & "' order by ID desc "
                    Else
                        query = "select top 1 id from T_PATIENTS where name = '" & adjustQuotes(STA.name) & "' and vorname = '" & adjustQuotes(STA.vorname) & _
                            "' and  datum = #" & (DateTime.Parse(STA.geburtsdatum)).Month & "/" & DateTime.Parse(STA.geburtsdatum).Day & "/" & (DateTime.Parse(STA.geburtsdatum)).Year & "# and mandant = '" & adjustQuotes(ik) & "' order by ID desc "
                    End If
                    dbanswer = db_functions.one_shot_query(query, False)
                    If dbanswer > "" Then
                        If AutoPatImport Then
                            syncPatDataSP_SB(ik, Nachname, Vorname, Geburtsdatum, nummer, CType(dbanswer, Integer))
                            Exit Sub
                        End If
                        If MsgBox("Es gibt bereits einen Patienten aus diesem Mandanten mit Namen '" & STA.name & ", " & STA.vorname & "', geb. am " & STA.geburtsdatum & "." & _
                        vbCrLf & vbCrLf & "Soll dieser Patient mit dem Import aus Mandant '" & STA.mandant & "' überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                            syncPatDataSP_SB(ik, Nachname, Vorname, Geburtsdatum, nummer, CType(dbanswer, Integer))
                            If MsgBox("Sollen alle weiteren nicht importierten Patienten mit dem Import überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                                AutoPatImport = True
                            End If
                            Exit Sub
                        End If
                    End If
                    'Patientenmanadntcheck Ende
                End If
                ' The new row's values come from STA in column order and are stored under the
                ' current newId.
                Dim arr As ArrayList = New ArrayList
                build_array_patient(arr, CType(newId, Long))
                add_record_to_dataset(ds2, arr)

                form_label.Text = "(" & conta & ") " & STA.name & ", " & STA.vorname
                ' Increments through Double, so "1001" becomes "1002"; the ByRef copy-back then
                ' carries the new value to the caller's counter.
                newId = (CType(newId, Double) + 1).ToString

            End If

        Catch ex As DllNotFoundException
            ' When spxml.dll cannot be loaded, the message is shown and this patient is skipped;
            ' the caller continues with the next node.
            MsgBox("Datei SPXML.DLL nicht gefunden!" & vbCrLf & ex.StackTrace & vbCr & ex.Message, _
                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Patient importieren")
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.StackTrace & vbCr & ex.Message, _
                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Patient importieren")
            Exit Sub
        End Try
    End Sub


    ' --- end generic import functions

    ' --- start specific import functions

    Public Shared Sub ArztImport()
        ' Runs ArztImportMandant once for each mandant; if FillMandant failed, it runs once with
        ' an empty mandant.
        Dim mandanten As ArrayList = FillMandant()
        If Not mandanten Is Nothing Then
            Dim Mandant As String

            For Each Mandant In mandanten
                ArztImportMandant(Mandant)
            Next
        Else
            ArztImportMandant("")
        End If
    End Sub


    ''' <summary>
    ''' Imports the doctors of one mandant. Nodes are matched against the existing lanr values
    ''' first, then against the nummer values. Matches are updated in place, and the remaining nodes
    ''' go through insertDoctor, whose new rows are inserted in one Update after the loop.
    ''' </summary>
    Public Shared Sub ArztImportMandant(ByVal ik As String)
        Dim daDoctor As OleDbDataAdapter
        Dim Zaehler As Long
        Dim Tabelle As String = "T_DOCTORS"
        Dim doctors_sql As String
        Dim lanr_doctors_sql As String
        Dim dt_ArztNummer As New DataTable
        Dim dt_ArztLANr As New DataTable
        Dim ds_ArztNummer As New Data.DataSet
        Dim ds_ArztLANr As New Data.DataSet
        Dim ds As DataSet = New DataSet
        Zaehler = 1 ' Überschrift

        ' Datentabelle zur Prüfung der Doktornummern

        doctors_sql = "select distinct nummer as ImportKey, nummer from " & Tabelle & " WHERE nummer <> '' AND mandant = '" & adjustQuotes(ik) & "'"

        ' The lanr lookup table is built the same way as the nummer table, but over lanr, so each
        ' value can be found by key.
        lanr_doctors_sql = "select distinct lanr as ImportKey, lanr from " & Tabelle & " WHERE lanr <> '' AND mandant = '" & adjustQuotes(ik) & "'"

        ' The id < 0 filter yields an empty table with the column layout of T_DOCTORS, which
        ' build_array_doctor fills by position.
        Dim sql As String = "select * from " + Tabelle + " where id < 0"

        Try
            db_functions.get_data_adapter(sql, daDoctor)
            daDoctor.Fill(ds)

            db_functions.get_dataset(doctors_sql, ds_ArztNummer)
            dt_ArztNummer = ds_ArztNummer.Tables(0)
            dt_ArztNummer.PrimaryKey = New DataColumn() _
                       {dt_ArztNummer.Columns(0)}

            db_functions.get_dataset(lanr_doctors_sql, ds_ArztLANr)
            dt_ArztLANr = ds_ArztLANr.Tables(0)
            dt_ArztLANr.PrimaryKey = New DataColumn() _
                       {dt_ArztLANr.Columns(0)}

            Dim FileName As String
            FileName = System.IO.Path.GetTempFileName
            ' Seed for new doctor ids; insertDoctor advances it through its ByRef String
            ' parameter.
            Dim lID As Long = db_functions.get_new_id("SELECT Max(ID) FROM " + Tabelle)


            Dim NodeName As String
            Dim Query As String = "<arzt mandant=""" + ik + """ />"
            Dim rc As Integer
            rc = FillXml(Query, FileName)
            If rc > 0 Then

                Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
                doc.XmlResolver = Nothing
                doc.Load(FileName)
                form_pbar.Minimum = 0
                ' The bar advances for every child node, including skipped and non-arzt nodes.
                form_pbar.Maximum = doc.DocumentElement.ChildNodes.Count
                form_pbar.Value = 0
                Dim myNode As System.Xml.XmlNode
                Dim Nachname, newid, lanr, nummer As String
                For Each myNode In doc.DocumentElement.ChildNodes
                    If canceled Then Exit For
                    Zaehler = Zaehler + 1
                    If myNode.Name = "arzt" Then
                        lanr = myNode.Attributes.Item("lanr").Value
                        nummer = myNode.Attributes.Item("nummer").Value

                        If lanr <> "999999900" Then 'Ärzte mit dieser lanr nicht importieren
                            ' Routing example: lanr "111" already stored goes to a sync by lanr
                            ' alone. A new lanr with a stored nummer "45" goes to a sync by lanr
                            ' and nummer. Any other case is inserted with only the lanr.
                            If lanr > "" Then 'suche nach der lanr
                                If dt_ArztLANr.Rows.Contains(lanr) Then
                                    syncDocDataSP_SB(ik, "", lanr)
                                ElseIf nummer > "" Then
                                    If dt_ArztNummer.Rows.Contains(nummer) Then
                                        syncDocDataSP_SB(ik, nummer, lanr)
                                    Else
                                        insertDoctor(ik, lID, ds, Zaehler, "", lanr, True)
                                    End If
                                Else
                                    insertDoctor(ik, lID, ds, Zaehler, "", lanr, True)
                                End If
                            Else
                                ' Without lanr, only nummer counts. An empty nummer is not in the
                                ' table, which holds only non-empty values, so that node is
                                ' inserted.
                                If dt_ArztNummer.Rows.Contains(nummer) Then

                                    syncDocDataSP_SB(ik, nummer, "")
                                Else
                                    insertDoctor(ik, lID, ds, Zaehler, nummer, "", True)
                                End If
                            End If
                        End If
                    End If

                    form_pbar.Value = form_pbar.Value + 1
                Next

                System.IO.File.Delete(FileName)
            End If
            'hier nichts importieren und mit dem Abbruch des Imports auch dem Empfängerimport beenden
            If Not canceled Then
                ' Update writes only the rows added by insertDoctor; updates from syncDocDataSP_SB
                ' were already applied through sql_cmd and stay applied after a cancel.
                Dim bcb As OleDbCommandBuilder = New OleDbCommandBuilder(daDoctor)
                daDoctor.Update(ds.Tables(0))
            End If
            daDoctor.Dispose()

        Catch ex As DllNotFoundException
            MsgBox("Datei SPXML.DLL nicht gefunden!" & vbCr & ex.StackTrace & vbCr & ex.Message, _
                      MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Arzt importieren")
        Catch ex As Exception
            MsgBox(ex.StackTrace & vbCr & ex.Message, _
                     MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Arzt importieren")
        End Try

    End Sub

    ''' <summary>
    ''' Re-reads one doctor from spxml.dll and, if found, copies it into STA and updates T_DOCTORS.
    ''' lanr takes precedence over nummer as the key, and id picks the row directly when above zero.
    ''' </summary>
    Public Shared Sub syncDocDataSP_SB(ByVal ik As String, ByVal nummer As String, ByVal lanr As String, Optional ByVal id As Integer = 0)
        ' --- start doctor data synchronization (handle error of deleted arzt)
        Dim data As New StringBuilder(MaxDataLen)
        Dim key As String
        If lanr = "" Then
            key = XmlHeader + vbCrLf + FormatArztKey(ik, nummer)
        Else
            key = XmlHeader + vbCrLf + FormatArztKey(ik, lanr)
        End If
        If ReadXml(key, data, data.Capacity) > 0 Then 'Der Arzt wurde in Dortebex AIS bzw. SB gefunden

            ' Get_Data stores lanr as given, and stores nummer unless it is empty, in which case
            ' the XML value is used.
            Get_Data(data.ToString, ik, nummer, lanr)

            updateDocRecords(id)

        End If
        ' --- end doctor data synchronization

    End Sub
    ''' <summary>
    ''' Writes the current STA doctor into T_DOCTORS with one UPDATE, including fachrichtung and
    ''' lanr, and sets aktiv to 1. The target is the row id when above zero; otherwise it is the
    ''' highest id found by lanr, nummer or name within the mandant.
    ''' </summary>
    Public Shared Sub updateDocRecords(Optional ByVal id As Integer = 0)

        Dim comm As String = "update T_DOCTORS set "
        comm += "name = '" + adjustQuotes(STA.name) + "',"
        comm += "vorname = '" + adjustQuotes(STA.vorname) + "',"
        comm += "anredekurz = '" + adjustQuotes(STA.anredekurz) + "',"
        comm += "anredelang = '" + adjustQuotes(STA.anredelang) + "',"
        comm += "land = '" + adjustQuotes(STA.land) + "',"
        comm += "nummer = '" + adjustQuotes(STA.nummer) + "',"
        comm += "ort = '" + adjustQuotes(STA.ort) + "',"
        comm += "plz = '" + adjustQuotes(STA.plz) + "',"
        comm += "strasse = '" + adjustQuotes(STA.strasse) + "',"
        comm += "tel = '" + adjustQuotes(STA.telefon) + "',"
        comm += "fax = '" + adjustQuotes(STA.fax) + "',"
        comm += "email = '" + adjustQuotes(STA.email) + "',"
        comm += "fachrichtung = '" + adjustQuotes(STA.fachrichtung) + "',"
        comm += "zusatz = '" + adjustQuotes(STA.zusatz) + "',"
        comm += "mandant = '" + adjustQuotes(STA.mandant) + "',"
        comm += "lanr = '" + adjustQuotes(STA.lanr) + "' "

        ' An explicit id comes from insertDoctor's name checks and overwrites that row directly.
        If id > 0 Then
            comm += ", aktiv = 1" + " WHERE id = " + id.ToString
            db_functions.sql_cmd(comm, False)
        Else
            If STA.lanr <> "" Then
                ' A lanr that no row of the mandant holds yet goes to the row with the same nummer.
                comm += ", aktiv = 1" + " WHERE id = (select max(id) from T_DOCTORS "
                comm += "WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND "
                ' AND binds tighter than OR here. For mandant A with lanr 111 and nummer 45, the
                ' target is the newest row with lanr 111, or the newest row with nummer 45 if no
                ' row of A has lanr 111.
                comm += "(lanr = '" + adjustQuotes(STA.lanr) + "' OR nummer = '" + adjustQuotes(STA.nummer) + "' AND NOT EXISTS "
                comm += "(select id from T_DOCTORS WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND lanr = '" + adjustQuotes(STA.lanr) + "')))"
            Else
                ' Without lanr, the newest row of the mandant with the same nummer is updated.
                If STA.nummer <> "" Then
                    comm += ", aktiv = 1" + " WHERE id = (select max(id) from T_DOCTORS "
                    comm += "WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND "
                    comm += "nummer = '" + adjustQuotes(STA.nummer) + "')"
                Else
                    ' With neither lanr nor nummer, the match falls back to name and vorname only.
                    comm += ", aktiv = 1" + " WHERE id = (select max(id) from T_DOCTORS "
                    comm += "WHERE mandant = '" + adjustQuotes(STA.mandant) + "' AND "
                    comm += "name = '" + adjustQuotes(STA.name) + "' "
                    comm += "AND vorname = '" + adjustQuotes(STA.vorname) + "')"


                End If
            End If

            db_functions.sql_cmd(comm, False)
        End If
    End Sub
    'insert doctor insert doctor insert doctor ---------------------------------
    Public Shared Sub insertDoctor(ByVal ik As String, ByRef newId As String, ByRef ds2 As DataSet, ByVal conta As Long, ByVal nummer As String, ByVal lanr As String, Optional ByVal AskInsert As Boolean = False)
        ' Reads one doctor from spxml.dll into STA and decides what to do with it. With AskInsert,
        ' it may overwrite a row by name, or stop with a notice when a matching row would collide,
        ' before it queues a new row in ds2 with id newId. newId advances only when a row is
        ' queued.
        Dim data As New StringBuilder(MaxDataLen)
        Dim key As String
        Dim dr_doctor() As DataRow
        Dim query As String
        Dim dbanswer As String

        Try
            ' The key uses lanr when one is given, otherwise nummer, so the same record is found
            ' as in syncDocDataSP_SB.
            If lanr = "" Then
                key = XmlHeader + vbCrLf + FormatArztKey(ik, nummer)
            Else
                key = XmlHeader + vbCrLf + FormatArztKey(ik, lanr)
            End If

            ' When ReadXml finds nothing, the doctor is skipped and newId is unchanged.
            If ReadXml(key, data, data.Capacity) > 0 Then
                Get_Data(data.ToString, ik, nummer, lanr)

                If AskInsert Then
                    'Empfängernamencheck
                    query = "select top 1 id from T_DOCTORS where name = '" + adjustQuotes(STA.name) + "' and vorname = '" + adjustQuotes(STA.vorname) + _
                        "' and (mandant = '' or mandant is null) order by ID desc"
                    ' First check: same name and vorname with an empty or null mandant; a hit
                    ' leads to an overwrite, automatic or confirmed by the user.
                    dbanswer = db_functions.one_shot_query(query, False)
                    If dbanswer > "" Then
                        If AutoEmpfImport Then
                            syncDocDataSP_SB(ik, nummer, lanr, CType(dbanswer, Integer))
                            Exit Sub
                        End If
                        'Doctorenname In Dortebex SB gefunden
                        If MsgBox("Es gibt bereits einen nicht importierten Empfänger mit Namen '" & STA.name & ", " & STA.vorname & "'." & _
                        vbCrLf & vbCrLf & "Soll dieser Empfänger mit dem Import aus Mandant '" & STA.mandant & "' überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                            syncDocDataSP_SB(ik, nummer, lanr, CType(dbanswer, Integer))
                            If MsgBox("Sollen alle weiteren nicht importierten Empfänger mit dem Import überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                                AutoEmpfImport = True
                            End If
                            Exit Sub
                        End If
                    End If
                    'Empfängermandantcheck
                    query = "select top 1 id from T_DOCTORS where name = '" + adjustQuotes(STA.name) + "' and vorname = '" + adjustQuotes(STA.vorname) + _
                       "' and mandant = '" + adjustQuotes(ik) + "' and not (lanr = '" + adjustQuotes(nummer) + "' or nummer = '" + adjustQuotes(lanr) + "') order by ID desc"
                    ' Second check: same name in this mandant. It excludes rows whose lanr column
                    ' equals the nummer argument or whose nummer column equals the lanr argument,
                    ' since those fall to the check below.
                    dbanswer = db_functions.one_shot_query(query, False)
                    If dbanswer > "" Then
                        If AutoEmpfImport Then
                            syncDocDataSP_SB(ik, nummer, lanr, CType(dbanswer, Integer))
                            Exit Sub
                        End If
                        'Doctorenname In Dortebex SB gefunden
                        If MsgBox("Es gibt bereits einen Empfänger aus diesem Mandanten mit Namen '" & STA.name & ", " & STA.vorname & "'." & _
                        vbCrLf & vbCrLf & "Soll dieser Empfänger mit dem Import aus Mandant '" & STA.mandant & "' überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                            syncDocDataSP_SB(ik, nummer, lanr, CType(dbanswer, Integer))
                            If MsgBox("Sollen alle weiteren nicht importierten Empfänger mit dem Import überschieben werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Import") = MsgBoxResult.Yes Then
                                AutoEmpfImport = True
                            End If
                            Exit Sub
                        End If
                    End If
                    'Empfängermandantcheck Ende

                    'Empfänger mit lanr und nummer check
                    query = "select top 1 id from T_DOCTORS where name = '" + adjustQuotes(STA.name) + "' and vorname = '" + adjustQuotes(STA.vorname) + _
                        "' and typ_id = 1 and mandant = '" + adjustQuotes(ik) + "' and (lanr = '" + adjustQuotes(nummer) + "' or nummer = '" + adjustQuotes(lanr) + "') order by ID desc"
                    ' Third check: for typ_id 1 rows of this mandant with the same name, a cross
                    ' match of lanr and nummer stops the import of this doctor with a notice
                    ' instead of adding a row.
                    dbanswer = db_functions.one_shot_query(query, False)
                    If dbanswer > "" Then
                        ' The notice names lanr when one is given, otherwise nummer.
                        If lanr <> "" Then
                            MsgBox("Alte Arztnummer und neue lebenslange Arztnummer wurden in Dortebex Praxis mit den gleichen Werten vergeben." & _
                                vbCrLf & vbCrLf & "Überprüfen Sie die Empfänger mit der Nummer '" & lanr & "' und legen Sie den fehlenden Empfänger in Dortebex Berichte an oder korrigieren Sie die Arztnummern in Dortebex Praxis und starten Sie den Import erneut.", _
                                MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Import")
                        Else
                            MsgBox("Alte Arztnummer und neue lebenslange Arztnummer wurden in Dortebex Praxis mit den gleichen Werten vergeben." & _
                                vbCrLf & vbCrLf & "Überprüfen Sie die Empfänger mit der Nummer '" & nummer & "' und legen Sie den fehlenden Empfänger in Dortebex Berichte an oder korrigieren Sie die Arztnummern in Dortebex Praxis und starten Sie den Import erneut.", _
                               MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Import")
                        End If
                        Exit Sub
                    End If
                    'Empfänger mit lanr und nummer check Ende
                    'Empfänger in AP-Programm vorhanden?
                    query = "name = '" + adjustQuotes(STA.name) + "' and vorname = '" + adjustQuotes(STA.vorname) + _
                        "' and typ_id = 1 and mandant = '" + adjustQuotes(ik) + "' and (lanr = '" + adjustQuotes(nummer) + "' or nummer = '" + adjustQuotes(lanr) + "')"
                    ' Applies the same cross match to rows already queued in ds2 during this run,
                    ' because they are not yet in the database.
                    dr_doctor = ds2.Tables(0).Select(query, "ID desc")
                    If dr_doctor.Length > 0 Then
                        If lanr <> "" Then
                            MsgBox("Alte Arztnummer und neue lebenslange Arztnummer wurden in Dortebex Praxis mit den gleichen Werten vergeben." & _
                                vbCrLf & vbCrLf & "Überprüfen Sie die Empfänger mit der Nummer '" & lanr & "' und legen Sie den fehlenden Empfänger in Dortebex Berichte an oder korrigieren Sie die Arztnummern in Dortebex Praxis und starten Sie den Import erneut.", _
                                MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Import")
                        Else
                            MsgBox("Alte Arztnummer und neue lebenslange Arztnummer wurden in Dortebex Praxis mit den gleichen Werten vergeben." & _
                                vbCrLf & vbCrLf & "Überprüfen Sie die Empfänger mit der Nummer '" & nummer & "' und legen Sie den fehlenden Empfänger in Dortebex Berichte an oder korrigieren Sie die Arztnummern in Dortebex Praxis und starten Sie den Import erneut.", _
                               MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Import")

                        End If
                        Exit Sub
                    End If

                End If
                'Hole die Records aus der XML-Datei

                Dim arr As ArrayList = New ArrayList
                ' The new row is filled from STA in column order under the current newId; the
                ' label then shows the node counter and name.
                build_array_doctor(arr, CType(newId, Long))
                add_record_to_dataset(ds2, arr)


                form_label.Text = "(" & conta & ") " & STA.name & ", " & STA.vorname
                ' Increments through Double; the ByRef copy-back carries the new id to the
                ' caller's Long counter.
                newId = (CType(newId, Double) + 1).ToString

            End If

        Catch ex As DllNotFoundException
            MsgBox("Datei SPXML.DLL nicht gefunden!" & vbCrLf & ex.StackTrace & vbCr & ex.Message, _
                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Empfänger importieren")
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.StackTrace & vbCr & ex.Message, _
                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Fehler: Empfänger importieren")
            Exit Sub
        End Try
    End Sub
    ' --- end specific import functions

    ' --- start SQL functions

    Public Shared Sub add_record_to_dataset(ByVal ds As DataSet, ByVal arr As ArrayList)
        ' Copies arr into a new row by position, so arr's order must match the column order of the
        ' table read by select *, and arr must not hold more items than the table has columns.
        Dim dr As DataRow
        dr = ds.Tables(0).NewRow

        For i = 0 To arr.Count - 1
            dr.Item(i) = arr.Item(i)
        Next i
        ds.Tables(0).Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Builds the 21 values of a patient row from STA in the column order add_record_to_dataset
    ''' expects; Id goes first.
    ''' </summary>
    Public Shared Sub build_array_patient(ByVal arr As ArrayList, ByVal Id As Long)
        arr.Add(Id)
        arr.Add(STA.anredekurz)
        arr.Add(STA.anredelang)
        arr.Add(STA.name)
        arr.Add(STA.vorname)
        arr.Add(STA.zusatz)
        ' An empty or unparsable birth date is stored as DBNull, so the datum column stays null.
        If STA.geburtsdatum > "" Then
            Try
                arr.Add(DateTime.Parse(STA.geburtsdatum))
            Catch
                arr.Add(System.Convert.DBNull)
            End Try
        Else
            arr.Add(System.Convert.DBNull)
        End If

        arr.Add(STA.strasse)
        arr.Add(STA.ort)
        arr.Add(STA.plz)
        arr.Add(STA.land)
        arr.Add(STA.telefon)
        arr.Add(STA.firma)
        arr.Add(STA.mobil)
        arr.Add(STA.fax)
        arr.Add(STA.email)
        arr.Add(STA.web)
        arr.Add(1)
        arr.Add(STA.nummer)
        arr.Add("")
        arr.Add(STA.mandant)
    End Sub
    ''' <summary>
    ''' Builds the 24 values of a doctor row from STA, in the column order of T_DOCTORS; the
    ''' constants keep their positions.
    ''' </summary>
    Public Shared Sub build_array_doctor(ByVal arr As ArrayList, ByVal Id As Long)
        arr.Add(Id)
        arr.Add(STA.anredekurz)
        arr.Add(STA.anredelang)
        arr.Add(STA.name)
        arr.Add(STA.vorname)
        arr.Add(STA.zusatz)
        arr.Add(STA.strasse)
        arr.Add(STA.ort)
        arr.Add(STA.plz)
        arr.Add(STA.land)
        arr.Add(STA.telefon)
        arr.Add(STA.firma)
        arr.Add(STA.mobil)
        arr.Add(STA.fax)
        arr.Add(STA.email)
        arr.Add(STA.web)
        arr.Add(STA.titel)
        arr.Add(STA.fachrichtung)
        arr.Add(1)
        arr.Add(STA.nummer)
        arr.Add("")
        arr.Add(1)
        arr.Add(STA.mandant)
        arr.Add(STA.lanr)
    End Sub
    ' --- end SQL functions

    ' --- start local helper functions
    Private Shared Sub Get_Data(ByVal data As String, ByVal mandant As String, Optional ByVal nummer As String = "", Optional ByVal lanr As String = "")

        ' Parses the record string returned by ReadXml as an element fragment and copies its
        ' attributes into the shared STA fields.
        Dim reader As System.Xml.XmlTextReader = _
        New System.Xml.XmlTextReader(data, System.Xml.XmlNodeType.Element, Nothing)
        ' No resolver, so entity or DTD references in the record are not resolved from outside.
        reader.XmlResolver = Nothing
        Dim Name As String
        ' lanr and mandant always come from the arguments; the other STA fields are set only from
        ' attributes present in the record, so a missing attribute keeps the value left by the
        ' previous record.
        STA.lanr = lanr

        STA.mandant = mandant
        ' Moves to the first element, whose attributes hold the record's fields.
        reader.MoveToContent()
        For i As Integer = 0 To reader.AttributeCount - 1
            reader.MoveToAttribute(i)
            Name = reader.Name
            If Name = "nachname" Then
                STA.name = reader.Value
            ElseIf Name = "vorname" Then
                STA.vorname = reader.Value
            ElseIf Name = "geburtsdatum" Then
                ' An empty geburtsdatum attribute is stored as the empty string, which later
                ' routes the name checks to the datum is null queries.
                If reader.Value > "" Then
                    STA.geburtsdatum = reader.Value
                Else
                    STA.geburtsdatum = ""
                End If
            ElseIf Name = "anredekurz" Then
                STA.anredekurz = reader.Value
            ElseIf Name = "anredelang" Then
                STA.anredelang = reader.Value
            ElseIf Name = "zusatz" Then
                STA.zusatz = reader.Value

            ElseIf Name = "strasse" Then
                STA.strasse = reader.Value
            ElseIf Name = "land" Then
                STA.land = reader.Value
            ElseIf Name = "plz" Then
                STA.plz = reader.Value
            ElseIf Name = "ort" Then
                STA.ort = reader.Value
            ElseIf Name = "telefon" Then
                STA.telefon = reader.Value
            ElseIf Name = "fax" Then
                STA.fax = reader.Value
            ElseIf Name = "email" Then
                STA.email = reader.Value

            ElseIf Name = "titel" Then
                STA.titel = reader.Value
            ElseIf Name = "fachrichtung" Then
                STA.fachrichtung = reader.Value
            ElseIf Name = "nummer" Then
                ' A nummer passed by the caller takes precedence over the XML value; the patient
                ' and doctor sync paths rely on this to keep the number they matched on.
                If nummer <> "" Then
                    STA.nummer = nummer
                Else
                    STA.nummer = reader.Value
                End If
            ElseIf Name = "geschlecht" Then
            ElseIf Name = "titel" Then
            ElseIf Name = "namenszusatz" Then
            ElseIf Name = "text" Then
            End If
        Next
        ' The reader is closed after the attribute loop; attributes other than those listed above
        ' are skipped.
        reader.Close()
    End Sub
    ' --- end local helper functions

End Class
