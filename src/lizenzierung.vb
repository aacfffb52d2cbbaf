Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Reflection
Imports System.Management
Imports System.Data.OleDb
Module Lizenzierung
    'Grundlagen des Lizenz-Codes: ProductName, ProductVersion; DBKey, Praxisname, IK
    Public license_ok As Boolean
    ''' <summary>
    ''' Set to True by VerifyLicense when T_TXB_PAKETE has an active package; nothing in this module
    ''' sets it back to False, so a True from an earlier call remains.
    ''' </summary>
    Public licensed As Boolean
    ''' <summary>
    ''' DBKey, PraxisName and PraxisIK hold the values of the last T_LICENSE row read by
    ''' VerifyLicense, and ProgramHeader receives the title text that VerifyLicense builds.
    ''' </summary>
    Public DBKey As String
    Public PraxisName As String
    Public PraxisIK As String
    Public ProgramHeader As String
    Public LizenzID As Int16
    ''' <summary>
    ''' Builds an 8-character code. The UTF-16 bytes of ProductName, the running assembly's file
    ''' major version, DBKey, PraxisName and IK are hashed with MD5, and the Base64 text of the hash
    ''' is reduced to letters and digits. Any exception returns Nothing.
    ''' </summary>
    Public Function GetProductcode(ByVal ProductName As String, ByVal ComputerID As String, ByVal DBKey As String, _
                                   ByVal PraxisName As String, ByVal IK As String) As String
        Dim strHash() As Byte
        Dim strHashChars As String
        Dim iPos As Integer

        Dim strReturnValue As String

        Try
            Dim MyProductVersion As Int16
            Dim VersionInfo As FileVersionInfo
            VersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
            ' Only the major part enters the hash, so a new major version yields different codes
            ' while minor releases keep the same ones.
            MyProductVersion = VersionInfo.FileMajorPart
            Dim MyUnicodeEncoding As New Text.UnicodeEncoding()

            With MyUnicodeEncoding
                ' The parts are joined without a separator, so DBKey "AB" with name "C" hashes the
                ' same as DBKey "A" with name "BC".
                strHash = .GetBytes(ProductName & MyProductVersion & DBKey & PraxisName & IK)
            End With

            Dim MyMD5CryptoServiceProvider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
            strHash = MyMD5CryptoServiceProvider.ComputeHash(strHash)

            Dim MyStringBuilder As StringBuilder = New StringBuilder()
            MyStringBuilder.Append(Convert.ToBase64String(strHash))

            Dim lCount As Integer = 0

            ' The first pass takes upper-case letters and digits in order and writes digit 0 as
            ' letter O, stopping at 8; e.g. a Base64 text starting "aB0cD" contributes "BOD".
            For iPos = 0 To MyStringBuilder.Length - 1
                If Char.IsUpper(MyStringBuilder.Chars(iPos)) OrElse Char.IsDigit(MyStringBuilder.Chars(iPos)) Then
                    If MyStringBuilder.Chars(iPos) = "0"c Then
                        strReturnValue = strReturnValue & "O"
                    Else
                        strReturnValue = strReturnValue & MyStringBuilder.Chars(iPos)
                    End If
                    lCount = lCount + 1
                    If lCount = 8 Then Exit For
                End If
            Next

            If lCount < 8 Then
                ' The second pass starts again at position 0 and adds lower-case letters in upper
                ' case, so letters that appear earlier in the text can land after the first-pass
                ' picks; '+', '/' and '=' are never taken.
                For iPos = 0 To MyStringBuilder.Length - 1
                    If Char.IsLower(MyStringBuilder.Chars(iPos)) Then
                        strReturnValue = strReturnValue & Char.ToUpper(MyStringBuilder.Chars(iPos))
                        lCount = lCount + 1
                        If lCount = 8 Then Exit For
                    End If
                Next
            End If

            ' Padding repeats the first character; if both passes found nothing, the string is
            ' still Nothing, Length throws, and the Catch returns Nothing.
            Do While strReturnValue.Length < 8
                strReturnValue = strReturnValue & strReturnValue.Substring(0, 1)
            Loop

            Return strReturnValue

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the same hash-and-filter steps as GetProductcode to LicenseText alone, without the
    ''' version; VerifyLicense passes the customer number followed by the product code and compares
    ''' the result with the stored code.
    ''' </summary>
    Public Function GetLicensecode(ByVal LicenseText As String) As String
        Dim strHash() As Byte
        Dim strHashChars As String
        Dim iPos As Integer

        Dim strReturnValue As String

        Try
            Dim MyUnicodeEncoding As New Text.UnicodeEncoding()
            strHash = MyUnicodeEncoding.GetBytes(LicenseText)
            Dim MyMD5CryptoServiceProvider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
            strHash = MyMD5CryptoServiceProvider.ComputeHash(strHash)
            Dim MyStringBuilder As StringBuilder = New StringBuilder()
            MyStringBuilder.Append(Convert.ToBase64String(strHash))

            Dim lCount As Integer = 0

            For iPos = 0 To MyStringBuilder.Length - 1
                If Char.IsUpper(MyStringBuilder.Chars(iPos)) OrElse Char.IsDigit(MyStringBuilder.Chars(iPos)) Then
                    If MyStringBuilder.Chars(iPos) = "0"c Then
                        strReturnValue = strReturnValue & "O"
                    Else
                        strReturnValue = strReturnValue & MyStringBuilder.Chars(iPos)
                    End If
                    lCount = lCount + 1
                    If lCount = 8 Then Exit For
                End If
            Next

            If lCount < 8 Then
                For iPos = 0 To MyStringBuilder.Length - 1
                    If Char.IsLower(MyStringBuilder.Chars(iPos)) Then
                        strReturnValue = strReturnValue & Char.ToUpper(MyStringBuilder.Chars(iPos))
                        lCount = lCount + 1
                        If lCount = 8 Then Exit For
                    End If
                Next
            End If

            Do While strReturnValue.Length < 8
                strReturnValue = strReturnValue & strReturnValue.Substring(0, 1)
            Loop

            Return strReturnValue

        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Joins the name, serial number, manufacturer, computer name and Windows directory of each
    ''' Win32_OperatingSystem instance reported by WMI into one string.
    ''' </summary>
    Public Function GetComputerID() As String
        Dim MyManagementObjectSearcher As ManagementObjectSearcher
        Dim MyManagementObject As ManagementObject
        Dim MyManagementObjectCollection As ManagementObjectCollection
        Dim MyManagementObjectEnumerator As ManagementObjectCollection.ManagementObjectEnumerator
        Dim MyManagementBaseObject As ManagementBaseObject
        Dim MyStringBuilder As StringBuilder
        Dim strComputerID() As Byte
        Dim strComputerIDChars As String
        Dim iPos As Integer

        MyManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")

        MyStringBuilder = New StringBuilder()

        ' Without WMI (not Windows) the ID stays empty; no code is made from it.
        Try
        With MyStringBuilder
            ' Only NotImplementedException is caught here; any other exception from the query or
            ' from reading a property propagates to the caller.
            For Each MyManagementObject In MyManagementObjectSearcher.Get()
                .Append("Name: " & MyManagementObject.Item("name").ToString())
                .Append("Serial Number: " & MyManagementObject.Item("SerialNumber").ToString())
                .Append("Manufacturer: " & MyManagementObject.Item("manufacturer").ToString())
                .Append("Computer name: " & MyManagementObject.Item("csname").ToString())
                .Append("Windows Directory: ")
                .Append(MyManagementObject.Item("windowsdirectory").ToString())
            Next MyManagementObject
        End With
        Catch ex As NotImplementedException
        End Try

        Return MyStringBuilder.ToString()

    End Function

    ''' <summary>
    ''' Checks every T_LICENSE row against a freshly computed code, then switches package and report
    ''' states and sets demo_version and ProgramHeader. Returns True when it completes and False
    ''' after an error shown in a message box.
    ''' </summary>
    Public Function VerifyLicense() As Boolean
        Dim strSQL As String
        Dim MyString As StringBuilder
        Dim LizenzAbruf As OleDb.OleDbDataReader
        Dim LizAbruf2 As OleDb.OleDbDataReader
        Dim ProduktCode As String
        Dim LizenzCode As String
        Dim Lizenzierter As String
        Dim DatenbankNr As String
        Dim ComputerID As String
        
        Try
            ' End stops the whole application when no connection can be made, so the caller gets
            ' no return value in that case.
            If New_Connection(False) = False Then End
            license_ok = False
            strSQL = "select kundenr,lizenzcode, DBKey, PraxisName, IK from T_LICENSE"
            LizenzAbruf = sql_query(strSQL, LizenzAbruf)

            While LizenzAbruf.Read
                'Creating ComputerID, adding Licensee and DatabaseKey to productcode
                Lizenzierter = LizenzAbruf.Item(0).ToString

                DBKey = LizenzAbruf.Item(2).ToString
                PraxisName = LizenzAbruf.Item(3).ToString
                PraxisIK = LizenzAbruf.Item(4).ToString

                LizenzCode = LizenzAbruf.Item(1).ToString
                ComputerID = GetComputerID()
                ProduktCode = GetProductcode("StarkeBerichte4", ComputerID, DBKey, PraxisName, PraxisIK)

                MyString = New StringBuilder
                MyString.Append(Lizenzierter)
                MyString.Append(ProduktCode)
                ' This query is the same for every license row, so licensed only reflects whether
                ' any active package exists; the reader is closed before the next sql_query call.
                LizAbruf2 = sql_query("select PAKET_GUID from T_TXB_PAKETE where aktiv = true order by ID", LizAbruf2)
                If LizAbruf2.HasRows Then
                    licensed = True
                End If
                LizAbruf2.Close()
                'Checking generated productcode
                DatenbankNr = GetLicensecode(MyString.ToString())
                ' Plain string equality, which is case-sensitive under the default binary compare;
                ' with several rows one match is enough, and Current_License_Code keeps the code
                ' of the last matching row.
                If LizenzCode = DatenbankNr Then
                    license_ok = True
                    Current_License_Code = LizenzCode
                End If
            End While
            LizenzAbruf.Close()
            ' With a valid license all packages are activated. Without one, packages are
            ' deactivated only when none was active, so active packages stay active in demo mode.
            ' Both paths reset status_id to 1 where owner_version is above 0.
            If license_ok = True Then
                strSQL = "update T_TXB_PAKETE set aktiv = true"
                sql_cmd(strSQL, False)
                strSQL = "update t_txb set status_id = 1 where owner_version > 0"
                sql_cmd(strSQL, False)
                ProgramHeader = "Starke Berichte 4   -   Lizenziert für '" & PraxisName & "' (IK: " & PraxisIK & ")"
            Else
                If Not licensed Then
                    strSQL = "update T_TXB_PAKETE set aktiv = false"
                    sql_cmd(strSQL, False)
                    strSQL = "update t_txb set status_id = 1 where owner_version > 0"
                    sql_cmd(strSQL, False)
                End If
                demo_version = True
                ProgramHeader = "Starke Berichte 4   -   Demoversion"
            End If
            VerifyLicense = True
        Catch ex As Exception
            MsgBox(strSQL.ToString & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Lizenz Überprüfung")
        End Try
    End Function

    ''' <summary>
    ''' Demo mode is off for internal use or when at least one active package exists, and a count of
    ''' 0 turns it on; no return value is assigned.
    ''' </summary>
    Public Function check_demo()
        Dim strSQL As String
        If intern_use Then
            demo_version = False
        Else
            Dim pakete As Integer
            strSQL = "select count(*) from T_TXB_PAKETE where aktiv = true"
            pakete = CType(one_shot_query(strSQL, False), Integer)
            If pakete > 0 Then
                demo_version = False
            Else
                demo_version = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The UPDATE has no WHERE clause, so every row of T_BCOUNTER is incremented by one.
    ''' </summary>
    Public Function update_bericht_counter()
        Dim strSQL As String
        strSQL = "UPDATE T_BCOUNTER SET BERICHTE = (BERICHTE + 1)"
        sql_cmd(strSQL, False)
    End Function
End Module
