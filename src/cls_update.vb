''' <summary>
''' Brings in the form templates that UPDATE.MDB beside the database holds in a newer version,
''' asking for each with frm_update_question; once its box is ticked, the answer given holds for the rest.
''' </summary>
Public Class cls_update
    Public Shared formular_name As String
    Public Shared install_formular As Boolean
    ''' <summary>
    ''' formular_name is set before each question. install_formular is reset to False before each
    ''' dialog, so a dialog closed without an answer counts as no. While alle_formular_flag is True
    ''' the dialog is skipped, and the last install_formular value is reused for every remaining
    ''' form.
    ''' </summary>
    Public Shared alle_formular_flag As Boolean

    ''' <summary>1: nothing to update; 2: forms were brought in; 0 or less: the program ends.</summary>
    Public Shared Function check_update() As Integer
        ' Dir returns "" when UpdateDB does not exist; that case and a disallowed update both
        ' count as nothing to update.
        If Not Update_Possible OrElse Dir(UpdateDB) = "" Then Return 1
        ' If the lock cannot be taken, the update is skipped and the program carries on as if
        ' there were none.
        If Not Lock_Updating_File() Then Return 1
        Dim installed As Integer = 0
        Dim upd As New OleDb.OleDbConnection(update_connstring)
        Try
            upd.Open()
            Dim forms As New DataTable
            Dim da As New OleDb.OleDbDataAdapter("select TITLE, VERSION, GROUP_ID, AUTHOR_ID, LAYOUT from T_FORMULAR where AKTIV = 1", upd)
            da.Fill(forms)
            alle_formular_flag = False
            For Each row As DataRow In forms.Rows
                Dim cmd As New OleDb.OleDbCommand("select max(VERSION) from T_FORMULAR where AKTIV = 1 and TITLE = ?", access_connection)
                cmd.Parameters.AddWithValue("@TITLE", row("TITLE"))
                Dim own As Object = cmd.ExecuteScalar()
                ' The form is offered only if its version is newer than the highest active version
                ' of the same title here. Own version 3 against update version 4 is offered; 4
                ' against 4 is skipped. A title with no active row here gives NULL and is always
                ' offered.
                If Not IsDBNull(own) AndAlso Not own Is Nothing AndAlso CInt(own) >= CInt(row("VERSION")) Then Continue For
                formular_name = row("TITLE")
                If Not alle_formular_flag Then
                    install_formular = False
                    Dim frm As New frm_update_question
                    frm.ShowDialog()
                End If
                If Not install_formular Then Continue For

                Dim rpt As New DataDynamics.ActiveReports.ActiveReport
                ' The layout is stored as UTF-8 text, the same encoding layout_text writes.
                rpt.LoadLayout(New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(row("LAYOUT").ToString)))
                Dim f_id As Integer = AddNew_Formular(rpt, CInt(row("AUTHOR_ID")), formular_name, CInt(row("VERSION")), CInt(row("GROUP_ID")))
                ' AddNew_Formular returns 0 on any failure. The throw lands in the Catch, and
                ' check_update returns 0.
                If f_id = 0 Then Throw New Exception("Das Formular " & formular_name & " konnte nicht gespeichert werden.")
                create_bericht_table(f_id, rpt)
                ' After the insert, every other row with this title is set inactive, so only the
                ' new version stays active. The next run's max(VERSION) check then sees it.
                cmd = New OleDb.OleDbCommand("update T_FORMULAR set AKTIV = 0 where TITLE = ? and F_ID <> ?", access_connection)
                cmd.Parameters.AddWithValue("@TITLE", formular_name)
                cmd.Parameters.AddWithValue("@F_ID", f_id)
                cmd.ExecuteNonQuery()
                installed += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Fehler: Update")
            ' The Finally still closes UPDATE.MDB and releases the lock after this Return.
            Return 0
        Finally
            upd.Close()
            Unlock_Updating_File()
        End Try
        ' 2 only if at least one form was inserted; declining every form gives 1.
        Return If(installed > 0, 2, 1)
    End Function
End Class
