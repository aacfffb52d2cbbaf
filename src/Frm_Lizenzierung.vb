' Runs the license activation dialog and stores its result in the database. On load, it reads the
' newest row of t_license and fills the fields, or leaves them open when no license code is
' stored. While name and IK are both filled in, each change rebuilds the product code from the
' computer ID, DBKey, practice name and IK. On OK, the entered license code must equal the one
' computed from the customer number and product code; only then is the row saved, all packages are
' activated, Lizenzierung.VerifyLicense runs and QuitLicense is cleared.
Imports System.Text

Public Class Frm_Lizenzierung
    ''' <summary>
    ''' Filled only by set_checked. It is never cleared, so repeated calls add the same indices
    ''' again.
    ''' </summary>
    Dim Listbox_Checked_Items As New Collection

    Private Sub Frm_Lizenzierung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strComID As String
        Dim tString As String
        ' Stays True when the dialog closes by Cancel or the window button; only a successful OK
        ' resets it to False.
        WSS.QuitLicense = True

        tString = db_functions.one_shot_query("select max(ID) as LastLicense from t_license", False)
        ' An empty table gives no max, so LizenzID becomes 0 and the later lookups by ID find no
        ' row.
        If tString Is Nothing Or tString = "" Then
            Lizenzierung.LizenzID = 0
        Else
            ' CShort throws if the value is not numeric or lies outside -32768..32767.
            Lizenzierung.LizenzID = CShort(tString)
        End If

        tString = db_functions.one_shot_query("select DBKey from t_license where ID = " & Lizenzierung.LizenzID, False)
        ' This operand order makes the first branch run when the query returned a value.
        If tString Is Nothing = Nothing Then
            Lizenzierung.DBKey = tString.ToString
        Else
            ' With no stored key, a fresh GUID is used, which changes the product code for this
            ' installation.
            Lizenzierung.DBKey = Guid.NewGuid.ToString
        End If

        tString = db_functions.one_shot_query("select ik from t_license where ID = " & Lizenzierung.LizenzID, False)
        If tString Is Nothing = Nothing Then
            txt_IK.Text = tString.ToString
            Lizenzierung.PraxisIK = tString.ToString
        Else
            Lizenzierung.PraxisIK = ""
        End If

        tString = db_functions.one_shot_query("select Praxisname from t_license where ID = " & Lizenzierung.LizenzID, False)
        If tString Is Nothing = Nothing Then
            txt_name.Text = tString.ToString
            Lizenzierung.PraxisName = tString.ToString
        Else
            Lizenzierung.PraxisName = ""
        End If

        tString = db_functions.one_shot_query("select kundenr from t_license where ID = " & Lizenzierung.LizenzID, False)
        If tString Is Nothing = Nothing Then
            txt_kundennr.Text = tString.ToString
        End If

        tString = db_functions.one_shot_query("select lizenzcode from t_license where ID = " & Lizenzierung.LizenzID, False)
        If tString Is Nothing = Nothing Then
            ' The box shows WSS.Current_License_Code, not the stored column value, and the
            ' identity fields are locked so the product code stays fixed.
            txt_lizenzcode.Text = WSS.Current_License_Code
            txt_name.Enabled = False
            txt_kundennr.Enabled = False
            txt_IK.Enabled = False
        Else
            txt_lizenzcode.Text = ""
            txt_name.Enabled = True
            txt_kundennr.Enabled = True
            txt_IK.Enabled = True
        End If

        strComID = Lizenzierung.GetComputerID()
        If txt_IK.Text <> "" And txt_name.Text <> "" Then
            ' Both name and IK must be present; otherwise the product code stays empty and no
            ' valid license can match it.
            txt_produktcode.Text = Lizenzierung.GetProductcode("StarkeBerichte4", strComID, Lizenzierung.DBKey, Lizenzierung.PraxisName, Lizenzierung.PraxisIK)
        Else
            txt_produktcode.Text = ""
        End If

    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        Dim LICStr As String, Lic As String, tMsg As String

        LICStr = get_licensecode_from_checked()  'Hier wird die Lizenz nochmal überprüft
        Lic = txt_lizenzcode.Text

        ' Exact string comparison, so case or extra spaces in the entered code make it fail.
        If LICStr <> Lic Then
            tMsg = "Der eingegebene Lizenzcode ist ungültig!"
            MsgBox(tMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, Me.Text)
        Else
            ' Saving happens before VerifyLicense, so verification sees the new row.
            save_license_info()
            enable_packets()
            Lizenzierung.VerifyLicense()
            tMsg = "Lizenzierung erfolgreich !"
            MsgBox(tMsg, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, Me.Text)
            WSS.QuitLicense = False
            Me.Close()
        End If

    End Sub

    Private Sub cmd_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_cancel.Click
        Me.Close()
    End Sub


    Private Sub txt_IK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_IK.TextChanged
        Dim ComID As String

        ComID = Lizenzierung.GetComputerID()
        If txt_IK.Text <> "" And txt_name.Text <> "" Then
            ' Values are trimmed before use, but the emptiness test above uses the untrimmed text.
            Lizenzierung.PraxisName = Trim(txt_name.Text)
            Lizenzierung.PraxisIK = Trim(txt_IK.Text)
            txt_produktcode.Text = Lizenzierung.GetProductcode("StarkeBerichte4", ComID, Lizenzierung.DBKey, Lizenzierung.PraxisName, Lizenzierung.PraxisIK)
        Else
            txt_produktcode.Text = ""
        End If

    End Sub

    Private Sub txt_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_name.TextChanged
        Dim ComID As String

        ComID = Lizenzierung.GetComputerID()
        If txt_IK.Text <> "" And txt_name.Text <> "" Then
            Lizenzierung.PraxisName = Trim(txt_name.Text)
            Lizenzierung.PraxisIK = Trim(txt_IK.Text)
            txt_produktcode.Text = Lizenzierung.GetProductcode("StarkeBerichte4", ComID, Lizenzierung.DBKey, Lizenzierung.PraxisName, Lizenzierung.PraxisIK)
        Else
            txt_produktcode.Text = ""
        End If
    End Sub

    Private Sub txt_lizenzcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_lizenzcode.TextChanged
        ' Entering any license code locks name, customer number and IK, so the product code cannot
        ' change under it.
        If txt_lizenzcode.Text = "" Then
            txt_name.Enabled = True
            txt_kundennr.Enabled = True
            txt_IK.Enabled = True
        Else
            txt_name.Enabled = False
            txt_kundennr.Enabled = False
            txt_IK.Enabled = False
        End If
    End Sub

    Function save_license_info()
        Dim Q As String, Param_List As ArrayList

        ' Quotes are doubled to keep the literal intact. Any older row with the same product code
        ' is removed first, so re-activation does not duplicate it.
        Q = "delete from T_LICENSE where Produktcode = '" & Replace(txt_produktcode.Text, "'", "''") & "'"
        Call db_functions.sql_cmd(Q, False)
        Param_List = New ArrayList
        Param_List.Add("StarkeBerichte4".ToString)
        Param_List.Add(txt_produktcode.Text)
        Param_List.Add(txt_kundennr.Text)
        Param_List.Add(txt_lizenzcode.Text)
        Param_List.Add(txt_name.Text)
        Param_List.Add(txt_IK.Text)
        Param_List.Add(Lizenzierung.DBKey)
        ' The new ID is one past the maximum read on load. For example, a max of 3 gives 4, and an
        ' empty table gives 1.
        Param_List.Add(Lizenzierung.LizenzID + 1)
        Call db_functions.AddNew_Generic_Record("T_LICENSE", Param_List, False)
    End Function

    Function enable_packets()
        Dim Q As String

        ' No WHERE clause, so every package row is set active.
        Q = "Update T_TXB_PAKETE set aktiv = 1"
        Call db_functions.sql_cmd(Q, False)
    End Function

    Private Function set_checked(ByVal lbox As CheckedListBox)
        Dim i As Integer

        For i = 0 To lbox.Items.Count - 1
            lbox.SetItemChecked(i, True)
            Listbox_Checked_Items.Add(i)
        Next
    End Function

    Private Function get_licensecode_from_checked() As String
        Dim strToHash As StringBuilder

        strToHash = New StringBuilder()
        ' Customer number and product code are joined with no separator. For example, "123" and
        ' "ABC" give "123ABC", the same as "12" and "3ABC".
        strToHash.Append(txt_kundennr.Text)
        strToHash.Append(txt_produktcode.Text)
        Return Lizenzierung.GetLicensecode(strToHash.ToString)
    End Function


End Class
