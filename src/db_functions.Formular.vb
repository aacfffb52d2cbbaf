Imports System.Data.OleDb
Imports System.IO
Imports DataDynamics.ActiveReports

' Form templates: the layout lives in T_FORMULAR.LAYOUT, the reports written on it in BERICHT_<F_ID>.
Partial Module db_functions

    ''' <summary>
    ''' SaveLayout writes into memory, and the bytes are decoded as UTF-8. load_formular_from_DB and
    ''' cls_update encode with UTF-8 before LoadLayout, so the text round-trips.
    ''' </summary>
    Private Function layout_text(ByVal rpt As ActiveReport) As String
        Dim m As New MemoryStream
        rpt.SaveLayout(m)
        Return System.Text.Encoding.UTF8.GetString(m.ToArray())
    End Function

    ''' <summary>Inserts an active T_FORMULAR row and returns its F_ID, 0 when the insert fails.</summary>
    Public Function AddNew_Formular(ByVal rpt As ActiveReport, ByVal author_id As Integer, ByVal title As String, ByVal version As Integer, ByVal group_id As Integer) As Integer
        Try
            ' get_new_id takes the current maximum plus one, but not below MinID: a maximum of 41
            ' gives 42.
            Dim f_id As Integer = get_new_id("select max(F_ID) from T_FORMULAR")
            ' AKTIV is always 1 here; older versions with the same title are deactivated by the
            ' caller.
            Dim cmd As New OleDbCommand("insert into T_FORMULAR (F_ID, TITLE, AUTHOR_ID, DATUM, VERSION, GROUP_ID, AKTIV, MOD_DATE, LAYOUT) values (?, ?, ?, ?, ?, ?, 1, ?, ?)", connection())
            cmd.Parameters.AddWithValue("@F_ID", f_id)
            cmd.Parameters.AddWithValue("@TITLE", title)
            cmd.Parameters.AddWithValue("@AUTHOR_ID", author_id)
            ' DATUM takes the date alone and MOD_DATE takes date and time.
            cmd.Parameters.AddWithValue("@DATUM", Today)
            cmd.Parameters.AddWithValue("@VERSION", version)
            cmd.Parameters.AddWithValue("@GROUP_ID", group_id)
            cmd.Parameters.AddWithValue("@MOD_DATE", Now)
            cmd.Parameters.AddWithValue("@LAYOUT", layout_text(rpt))
            cmd.ExecuteNonQuery()
            ' IsDirty is cleared only once the insert has succeeded.
            rpt.IsDirty = False
            Return f_id
        Catch ex As Exception
            ' Every exception, including failures of get_new_id or layout_text, ends as 0.
            ' cls_update treats 0 as failure.
            Return 0
        End Try
    End Function

    Public Sub Update_Formular(ByVal f_id As Integer, ByVal rpt As ActiveReport)
        ' No error handling here: exceptions reach the caller. BERICHT_<F_ID> is left as it is, so
        ' new fields get columns only through create_bericht_table.
        Dim cmd As New OleDbCommand("update T_FORMULAR set LAYOUT = ?, MOD_DATE = ? where F_ID = ?", connection())
        cmd.Parameters.AddWithValue("@LAYOUT", layout_text(rpt))
        cmd.Parameters.AddWithValue("@MOD_DATE", Now)
        ' OleDb binds ? parameters by position, not by name, so they are added in the order the
        ' placeholders appear.
        cmd.Parameters.AddWithValue("@F_ID", f_id)
        cmd.ExecuteNonQuery()
        rpt.IsDirty = False
    End Sub

    ''' <summary>
    ''' (Re)creates BERICHT_f_id: BID, UID, TITLE, then one column per check box and unbound text box
    ''' in section and control order, the order B_Editor_2.fill_arraylist writes the values in.
    ''' </summary>
    Public Sub create_bericht_table(ByVal f_id As Integer, ByVal rpt As ActiveReport)
        Dim table As String = "BERICHT_" & f_id
        Dim sql As New System.Text.StringBuilder("CREATE TABLE " & table & " (BID INTEGER PRIMARY KEY, UID INTEGER, TITLE TEXT(255)")
        For Each sect As Section In rpt.Sections
            For Each c As ARControl In sect.Controls
                Select Case get_datadynamics_type(c)
                    Case DataDynamicsType.checkbox
                        ' Control names become column names, in brackets so names with spaces or
                        ' reserved words still work.
                        sql.Append(", [" & c.Name & "] BIT")
                    Case DataDynamicsType.textbox
                        ' Text boxes bound to a DataField get their value from the report query
                        ' and are not stored; only unbound ones get a MEMO column. Labels and
                        ' pictures get no column at all.
                        If c.DataField = "" Then sql.Append(", [" & c.Name & "] MEMO")
                End Select
            Next
        Next
        Try
            ' Dropping the table also deletes every report value saved for this form, so
            ' recreating a table empties it.
            Dim drop As New OleDbCommand("DROP TABLE " & table, connection())
            drop.ExecuteNonQuery()
        Catch ex As OleDbException
            ' a form saved for the first time has no table yet
        End Try
        Dim cmd As New OleDbCommand(sql.ToString & ")", connection())
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub load_formular_from_DB(ByVal f_id As Integer, ByRef rpt As ActiveReport)
        Dim cmd As New OleDbCommand("select LAYOUT from T_FORMULAR where F_ID = ?", connection())
        cmd.Parameters.AddWithValue("@F_ID", f_id)
        ' Convert.ToString turns both a NULL layout and a missing row into "", and then rpt is
        ' left unchanged.
        Dim layout As String = Convert.ToString(cmd.ExecuteScalar())
        If layout <> "" Then rpt.LoadLayout(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(layout)))
    End Sub

    ''' <summary>Puts the values of report cr's row in table into the check boxes and unbound text boxes.</summary>
    Public Sub load_rpt_values_from_database(ByVal table As String, ByVal cr As CR_info, ByRef rpt As ActiveReport)
        Dim cmd As New OleDbCommand("select * from " & table & " where BID = ?", connection())
        cmd.Parameters.AddWithValue("@BID", cr.BID)
        Dim dr As OleDbDataReader = cmd.ExecuteReader()
        Try
            ' Exit Sub inside the Try still runs the Finally, so the reader is closed when no row
            ' matches BID.
            If Not dr.Read() Then Exit Sub
            For Each sect As Section In rpt.Sections
                ' c is declared As Object, so Checked and Text are resolved at run time for
                ' whatever control type it is.
                For Each c As Object In sect.Controls
                    Select Case get_datadynamics_type(c)
                        Case DataDynamicsType.checkbox
                            ' Each stored control needs a column of its own name, or dr(c.Name)
                            ' throws. NULL leaves the value from the layout in place.
                            If Not IsDBNull(dr(c.Name)) Then c.Checked = CBool(dr(c.Name))
                        Case DataDynamicsType.textbox
                            ' The DataField test matches create_bericht_table, so exactly the
                            ' columns created there are read back.
                            If c.DataField = "" AndAlso Not IsDBNull(dr(c.Name)) Then c.Text = CStr(dr(c.Name))
                    End Select
                Next
            Next
        Finally
            dr.Close()
        End Try
    End Sub

    ''' <summary>Points the report's data source at the patient, recipient, report and user of cr.</summary>
    Public Sub set_rpt_query(ByVal cr As CR_info, ByVal rpt As ActiveReport)
        Dim ds As DataSources.OleDBDataSource = rpt.DataSource
        ' An existing data source keeps its other settings; only the connection string and the SQL
        ' are replaced.
        If ds Is Nothing Then ds = New DataSources.OleDBDataSource
        ds.ConnectionString = access_connstring
        ' The four tables are joined only through these ID filters, so with one ID each (doctor 5,
        ' patient 7, report 12, user 3) the query returns a single row holding all their fields.
        ds.SQL = "SELECT " & sel_doctor & "," & sel_patient & "," & sel_benutzer & "," & sel_datum & "," & sel_betreff & " FROM T_DOCTORS, T_PATIENTS, T_BENUTZER, T_CROSS  WHERE T_DOCTORS.ID IN (" & cr.doctor_id & ") AND  T_PATIENTS.ID IN (" & cr.patient_id & ") AND  T_CROSS.ID IN (" & cr.CR_ID & ") AND  T_BENUTZER.ID = " & cr.benutzer_id
        rpt.DataSource = ds
    End Sub

End Module
