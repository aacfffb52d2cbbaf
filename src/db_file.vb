' Moves text modules between files and the t_txb table. Write_TXB_To_DB and update_txb_to_DB read
' a file as UTF-16 and store the text in the bin column, along with the name, description, author,
' version and status held in TXB. They then move the T_ZUORDNUNG rows with ID 0 to that module.
' read_txb_from_DB writes a stored row back to a file. The first two need TXB filled before the
' call, and update_txb_to_DB also needs TXB.ID to name an existing row.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text

Public Class db_file
    Public table As String
    Public field As String
    ''' <summary>
    ''' Inserts the file as a new t_txb row and then hands the pending T_ZUORDNUNG rows to it.
    ''' Returns True on success; errors are shown in a message box and are not rethrown.
    ''' </summary>
    Public Shared Function Write_TXB_To_DB(ByVal fileout As String)
        Dim sqlstring As String


        Try
            Dim thefile As New FileStream(fileout, FileMode.Open, FileAccess.Read)
            ' Length - 1 is the upper bound, so the array has exactly Length elements. An empty
            ' file gives a zero-length array and an empty string.
            Dim mydata(thefile.Length - 1) As Byte
            Dim newid As Long


            thefile.Read(mydata, 0, thefile.Length)
            thefile.Close()

            Dim UNIcode As New System.Text.UnicodeEncoding()

            Dim theString As String
            ' UnicodeEncoding with no arguments is little-endian UTF-16, the same encoding
            ' read_txb_from_DB uses to turn the stored text back into bytes.
            theString = UniCode.GetString(mydata)
            sqlstring = "SELECT Max(ID) FROM t_txb"
            newid = get_new_id(sqlstring)
            Dim sqlstringB As New StringBuilder

            ' The list is positional: ID, name, description, author, user version, owner version
            ' 0, status, file text, and the date as dd-MM-yyyy.
            Dim params As New ArrayList
            params.Add(newid)
            params.Add(TXB.name)
            params.Add(TXB.description)
            params.Add(TXB.Author_ID)
            params.Add(TXB.user_version)
            params.Add(0) 'owner version
            params.Add(TXB.Status_ID)
            params.Add(theString)
            params.Add(Format(Now, "dd-MM-yyyy"))
            AddNew_Generic_Record("T_TXB", params, False)
            ' TXB.ID changes only after the insert, so a failed insert leaves it as it was.
            TXB.ID = newid
            ' ID 0 marks assignments not yet tied to a module. After this update they belong to
            ' the new one.
            sqlstring = "update T_ZUORDNUNG set ID = " & newid & " where ID = 0"
            sql_cmd(sqlstring, False)
            Return True

        Catch ex As Exception
            ' If the file read fails, sqlstring is still Nothing, and VB concatenates it as an
            ' empty string.
            MsgBox(sqlstring & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler: Datenbank textbaustein speichern")
        End Try

    End Function
    ''' <summary>
    ''' Overwrites the t_txb row with ID TXB.ID and returns True. If no such row exists, Rows(0)
    ''' throws and the message box is shown.
    ''' </summary>
    Public Shared Function update_txb_to_DB(ByVal fileout As String)
        Dim sqlstring As String
        Try
            Dim thefile As New FileStream(fileout, FileMode.Open, FileAccess.Read)
            Dim mydata(thefile.Length - 1) As Byte

            thefile.Read(mydata, 0, thefile.Length)
            thefile.Close()

            Dim UNIcode As New System.Text.UnicodeEncoding()

            Dim theString As String
            theString = UniCode.GetString(mydata)

            sqlstring = "SELECT * FROM t_txb where ID = " & TXB.ID

            Dim datenbankdata As New OleDbDataAdapter(sqlstring, access_connstring)
            ' The command builder derives an UPDATE from the SELECT, and datenbankdata.Update uses
            ' it to write the edited row back.
            Dim commands As New OleDbCommandBuilder(datenbankdata)
            Dim DS As New DataSet
            Dim ADTAB As New DataTable
            datenbankdata.Fill(DS, "txb")
            ADTAB = DS.Tables("txb")
            Dim ADROW As DataRow
            ' Only the first returned row is edited.
            ADROW = ADTAB.Rows(0)
            ADROW("bin") = theString
            ADROW("name") = TXB.name
            ADROW("description") = TXB.description
            ADROW("user_version") = TXB.user_version
            ADROW("owner_version") = 0
            ADROW("autor_id") = TXB.Author_ID
            ADROW("status_id") = TXB.Status_ID
            ' The date is stored as text in dd-MM-yyyy form, the same as in Write_TXB_To_DB.
            ADROW("datum") = Format(Now, "dd-MM-yyyy")

            datenbankdata.Update(DS, "txb")
            datenbankdata.Dispose()

            ' Pending ID 0 assignments go to the updated module.
            sqlstring = "update T_ZUORDNUNG set ID = " & TXB.ID & " where ID = 0"
            sql_cmd(sqlstring, False)
            Return True

        Catch ex As Exception
            MsgBox(sqlstring & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler: Datenbank textbaustein speichern")
        End Try
    End Function
    Public Shared Function read_txb_from_DB(ByVal fileout As String, ByVal txb_id As String)
        Dim sqlstring As String

        Try
            ' OleDb binds the ? placeholder by position, so the name "@ID" only labels the value.
            ' Rows with status_id 0 or below are not read.
            sqlstring = "SELECT * FROM t_txb where status_id > 0 AND ID = ?"

            Dim datenbankdata As New OleDbDataAdapter(sqlstring, access_connstring)
            ' CInt throws on a non-numeric txb_id, which lands in the catch and shows the message
            ' box.
            datenbankdata.SelectCommand.Parameters.AddWithValue("@ID", CInt(txb_id))
            Dim commands As New OleDbCommandBuilder(datenbankdata)
            Dim DS As New DataSet
            Dim ADTAB As New DataTable

            Dim SPECIALCHAR As String = Chr(253)
            Dim Separator_Char As String = Chr(254)

            Dim ADROW As DataRow
            Dim BIN As Byte()
            Dim theString As String

            Dim commands2 As New OleDbCommandBuilder(datenbankdata)
            datenbankdata.Fill(DS, "txb")
            ADTAB = DS.Tables("txb")
            ' With no matching row the function exits with Nothing and leaves any existing file at
            ' fileout untouched.
            If ADTAB.Rows.Count = 0 Then Exit Function
            ADROW = ADTAB.Rows(0)
            theString = ADROW("bin")
            ' Both marker characters are removed from the text before encoding, so they never
            ' reach the file.
            theString = theString.Replace(SPECIALCHAR, "")
            theString = theString.Replace(Separator_Char, "")
            Dim UNIcode = New System.Text.UnicodeEncoding()
            BIN = UNIcode.GetBytes(theString)
            ' FileMode.Create truncates an existing fileout, so its old content is replaced
            ' entirely.
            Dim thefile As New FileStream(fileout, FileMode.Create, FileAccess.Write)
            thefile.Write(BIN, 0, BIN.Length)
            thefile.Close()
            Return True

        Catch ex As Exception

            MsgBox(sqlstring.ToString & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler: Datenbank textbaustein lesen")
        End Try
    End Function

End Class
