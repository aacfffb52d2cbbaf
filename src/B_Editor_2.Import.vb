' Imports a saved report from a line-based file into the B_Editor_2 form. Before any value is
' applied, the form, department, recipient and patient named in the file are each looked up in the
' database. The remaining header lines go into the shared SOLROTIX.WSC object and the form's
' controls. The file also declares small data holders, and a TextBox that draws its own frame over
' the native one after each WM_PAINT according to hover, focus and enabled state. It also holds
' two Word-automation spellcheckers; RSP passes every node of a TreeNode branch through
' spell_check once its node and c fields are set.
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports System
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports System.IO

Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles
Imports Janus.Windows.GridEX

Partial Public Class B_Editor_2
    Inherits System.Windows.Forms.Form

    Private Function Fill_From_CFG_File(ByVal cfgFile As String) As Boolean
        Dim doctor_id As String
        Dim f_id As String
        Dim patient As String
        Dim formular As String
        Dim fach As String
        Dim fach_id As String
        Dim doc_nachName As String
        Dim doc_vorName As String
        Dim doc_strasse As String
        Dim doc_PLZ As String
        Dim doc_ORT As String
        Dim pat_nachName As String
        Dim pat_vorName As String
        Dim pat_strasse As String
        Dim pat_PLZ As String
        Dim pat_ORT As String
        Dim pat_geb As String
        Dim textfile As System.IO.StreamReader
        Dim sql As String
        Dim zeile As String
        ' Counts lines from 1 and advances for every line read, empty ones included, so one
        ' missing line shifts the meaning of all later lines.
        Dim i As Integer = 1
        Dim bCreated As String
        Dim returnValue As Boolean = False
        textfile = New System.IO.StreamReader(cfgFile)
        Try
            If System.IO.File.Exists(cfgFile) Then
                ' Peek returns -1 only at end of stream, so the loop runs until the last line has
                ' been read.
                While textfile.Peek >= 0
                    zeile = textfile.ReadLine
                    Select Case i
                        Case 1
                            formular = zeile
                            ' Quotes are doubled so a title containing an apostrophe stays inside
                            ' the SQL literal: O'Neil becomes 'O''Neil'. Only forms with Aktiv
                            ' above zero are found.
                            sql = "select f_id from T_FORMULAR where Aktiv > 0 and Title = '" & Replace(formular, "'", "''") & "'"
                            f_id = db_functions.one_shot_query(sql, False)
                            ' A returned id that converts to zero or less counts as not found.
                            If CType(f_id, Double) <= 0 Then
                                MessageBox.Show("Das in dem importierten Bericht verwendete Formular '" & formular & "' ist in dieser Datenbank nicht vorhanden." & vbCrLf & vbCrLf _
                                                        & "Importieren Sie zuerst das genannte Formular.", _
                                                        "Importieren ...", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                                textfile.Close()
                                Exit Function
                            End If
                        Case 2
                            fach = zeile
                            sql = "select id from T_FACHBEREIT where Title = '" & Replace(fach, "'", "''") & "'"
                            fach_id = db_functions.one_shot_query(sql, False)
                            ' An empty department line skips the check, so a report without a
                            ' department still imports.
                            If CType(fach_id, Double) <= 0 And fach <> "" Then
                                MessageBox.Show("Der in dem importierten Bericht verwendete Fachbereich '" & fach & "' ist in dieser Datenbank nicht vorhanden." & vbCrLf & vbCrLf _
                                                        & "Legen Sie zuerst den genannten Fachbereich an.", _
                                                        "Importieren ...", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                                textfile.Close()
                                Exit Function
                            End If
                        Case 3
                            doc_vorName = zeile
                        Case 4
                            doc_nachName = zeile
                        Case 5
                            doc_strasse = zeile
                        Case 6
                            doc_PLZ = zeile
                        Case 7
                            doc_ORT = zeile
                            sql = "select id from T_DOCTORS where Name = '" & Replace(doc_nachName, "'", "''") & "' and Vorname = '" & Replace(doc_vorName, "'", "''") & "' and PLZ = '" & Replace(doc_PLZ, "'", "''") & "' and ort = '" & Replace(doc_ORT, "'", "''") & "'"
                            doctor_id = db_functions.one_shot_query(sql, False)
                            ' When both recipient names are empty the check is skipped, and
                            ' whatever the lookup returned is still used for doctor_id at the end.
                            If CType(doctor_id, Double) <= 0 And Not (doc_nachName = "" And doc_vorName = "") Then
                                MessageBox.Show("Der in dem importierten Bericht verwendete Empfänger '" & doc_nachName & ", " & doc_vorName & " aus " & doc_PLZ & " " & doc_ORT & "' ist in dieser Datenbank nicht vorhanden." & vbCrLf & vbCrLf _
                                                       & "Legen Sie zuerst den genannten Empfänger an.", _
                                                       "Importieren ...", _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Information)
                                textfile.Close()
                                Exit Function
                            End If
                        Case 8
                            pat_vorName = zeile
                        Case 9
                            pat_nachName = zeile
                        Case 10
                            pat_geb = zeile
                        Case 11
                            pat_strasse = zeile
                        Case 12
                            pat_PLZ = zeile
                        Case 13
                            pat_ORT = zeile
                            ' The birth date is read by position as dd.mm.yyyy (day 0-1, month
                            ' 3-4, year 6-9) and rebuilt as a #MM/DD/YYYY# literal, so
                            ' "07.03.1985" becomes #03/07/1985#. A value shorter than 10
                            ' characters or with non-digits there throws, ends the import
                            ' through the Catch block and returns False. Without a patient name
                            ' there is no lookup, as the exemption below allows.
                            If Not (pat_nachName = "" And pat_vorName = "") Then
                                sql = "select id from T_PATIENTS where Name = '" & Replace(pat_nachName, "'", "''") & "' and Vorname = '" & Replace(pat_vorName, "'", "''") & "' and PLZ = '" & Replace(pat_PLZ, "'", "''") & "' and ort = '" & Replace(pat_ORT, "'", "''") & "' and datum = " _
                                & "#" & CInt(pat_geb.Substring(3, 2)).ToString("00") & "/" & CInt(pat_geb.Substring(0, 2)).ToString("00") & "/" & CInt(pat_geb.Substring(6, 4)).ToString("0000") & "#"
                                patient = db_functions.one_shot_query(sql, False)
                            End If
                            If CType(patient, Double) <= 0 And Not (pat_nachName = "" And pat_vorName = "") Then
                                MessageBox.Show("Der in dem importierten Bericht verwendete Patient '" & pat_nachName & ", " & pat_vorName & " aus " & pat_PLZ & " " & pat_ORT & ", geb. am " & pat_geb & "' ist in dieser Datenbank nicht vorhanden." & vbCrLf & vbCrLf _
                                                    & "Legen Sie zuerst den genannten Patienten an.", _
                                                    "Importieren ...", _
                                                    MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Information)
                                textfile.Close()
                                Exit Function
                            End If
                        Case 14
                            SOLROTIX.WSC.betreff = zeile
                            Me.txt_title.Text = SOLROTIX.WSC.betreff
                        Case 15
                            SOLROTIX.WSC.datum = zeile
                            Me.cmb_date.Text = SOLROTIX.WSC.datum
                        Case 16
                            ' The free date is only stored; no control on this form receives it.
                            SOLROTIX.WSC.freidatum = zeile
                        Case 17
                            bCreated = zeile
                            ' Any text other than exactly True, including an empty line, stores
                            ' False.
                            If bCreated = "True" Then
                                SOLROTIX.WSC.created = True
                            Else
                                SOLROTIX.WSC.created = False
                            End If
                        Case 18
                            SOLROTIX.WSC.title = zeile
                            ' The report title becomes part of the window caption.
                            Me.Text = "Bericht bearbeiten - " & SOLROTIX.WSC.title
                    End Select
                    i += 1
                End While
                textfile.Close()
                ' Ids are applied only after every line has passed its check, so a rejected import
                ' never changes the form's current selection.
                SOLROTIX.WSC.f_id = CInt(f_id)
                Me.cmb_formular.Value = f_id
                ' Sets the combo's displayed text through its EditBase type, so it shows the form
                ' title next to the id in Value.
                DirectCast(Me.cmb_formular, Janus.Windows.GridEX.EditControls.EditBase).Text = formular
                SOLROTIX.WSC.patient_id = CInt(patient)
                ' move_to_patient and move_to_doctor run only for positive ids. A zero id is still
                ' written to SOLROTIX.WSC.
                If CType(patient, Double) > 0 Then
                    Me.move_to_patient(CInt(patient))
                End If
                SOLROTIX.WSC.doctor_id = CInt(doctor_id)
                If CType(doctor_id, Double) > 0 Then
                    Me.move_to_doctor(CInt(doctor_id))
                End If
                returnValue = True
            End If
        Catch ex As Exception
            textfile.Close()

            MsgBox(ex.StackTrace, MsgBoxStyle.Exclamation)
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Groups two untyped object references with a title, a TXB string and an integer BEH into one
    ''' value-type record.
    ''' </summary>
    Public Structure s_field
        Public s_usercontrol As Object
        Public s_repfield As Object
        Public s_TITLE As String
        Public s_TXB As String
        Public s_BEH As Integer
    End Structure

    ''' <summary>
    ''' Without explicit values, the members number 0 to 3 in declaration order.
    ''' </summary>
    Public Enum tree_icon
        icon_text
        icon_checkbox
        icon_date
        icon_checkbox_empty
    End Enum
End Class

''' <summary>
''' A TreeNode with two extra public fields. The shown code does not link them to the node's own
''' Text or image index.
''' </summary>
Public Class node_ex
    Inherits TreeNode
    Public node_text As String
    Public node_icon As Integer

End Class

''' <summary>
''' The log list is created with each instance, so a new UPD_info never has a Nothing log.
''' </summary>
Public Class UPD_info
    Public content_update As String
    Public content_db As String
    Public version_update As String
    Public version_db As String
    Public log As New ArrayList

End Class

''' <summary>
''' A plain record of public fields with no behaviour of its own.
''' </summary>
Public Class TXB_info
    Public ID As Integer
    Public name As String
    Public Author_ID As Integer
    Public description As String
    Public user_version As Integer
    Public owner_version As Integer
    Public Status_ID As Integer
    Public neue As Boolean
    Public created As Boolean
    Public datum As String
End Class


''' <summary>
''' A TextBox that lets the base control paint first, then redraws its border itself to show hover,
''' focus or disabled state.
''' </summary>
Public Class TextBoxEx
    Inherits TextBox


    Private Declare Function GetDC Lib "user32.dll" Alias "GetDC" (ByVal hWnd As IntPtr) As IntPtr

    Private Declare Function GetWindowDC Lib "user32.dll" Alias "GetWindowDC" (ByVal hWnd As IntPtr) As IntPtr

    Private Declare Function GetWindowRect Lib "user32.dll" Alias "GetWindowRect" (ByVal hWnd As IntPtr, ByRef rc As STRUCT_RECT) As Boolean

    Private Declare Function ReleaseDC Lib "user32.dll" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    Private Declare Function SetParent Lib "user32.dll" Alias "SetParent" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr

    Private Structure STRUCT_RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Private Enum DrawState
        [Normal]
        [Disable]
        [Hot]
        Pressed
    End Enum

    Private Const WM_PAINT As Integer = 15
    Private m_DrawState As DrawState = DrawState.Normal

    ''' <summary>
    ''' The base TextBox already defaults to Fixed3D. This assignment only passes through the
    ''' shadowing setter's check.
    ''' </summary>
    Public Sub New()
        Me.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)

            ' The setter accepts only Fixed3D; any other value throws, so the 3D border the custom
            ' painting draws over stays in place.
            If Value <> BorderStyle.Fixed3D Then
                Throw New Exception("Borderstyle muss Fixed3D sein.")
            End If

        End Set
    End Property

    ''' <summary>
    ''' GetWindowRect gives screen coordinates, so only the width and height are kept and the
    ''' rectangle starts at 0,0, the origin of the window DC. For a 100 by 20 window, the inner
    ''' rectangle at 1,1 with size 97 by 17 covers pixels 1 to 98 by 1 to 18 in the window colour.
    ''' The outer frame at 0,0 with size 99 by 19 covers the outermost pixel ring.
    ''' </summary>
    Private Sub DrawTextBoxState(ByVal state As DrawState)

        Dim dc As IntPtr
        Dim pg As Graphics
        Dim rc As STRUCT_RECT

        Call GetWindowRect(Me.Handle, rc)
        Dim area As New Rectangle(0, 0, rc.right - rc.left, rc.bottom - rc.top)

        ' The window DC covers the non-client border as well as the client area, which the frame
        ' drawing needs.
        dc = GetWindowDC(Me.Handle)

        pg = Graphics.FromHdc(dc)
        ' A pen in the window background colour. In the Normal state the outer frame therefore
        ' blends into the background.
        Dim p As New Pen(SystemBrushes.Window)

        pg.DrawRectangle(p, area.Left + 1, area.Top + 1, area.Width - 3, area.Height - 3)

        Select Case state
            Case DrawState.Disable

                ' Disabled: the whole window area is filled, then the text is redrawn in
                ' ControlDark, left-aligned and vertically centred. With height 20 and text height
                ' 13, y is CInt(3.5), which rounds to 4.
                pg.FillRectangle(SystemBrushes.Window, area)
                Dim textSize As SizeF

                Dim drawPoint As System.Drawing.PointF
                textSize = pg.MeasureString(Text, Font)
                drawPoint = New PointF(area.Left + 1, CInt(area.Top + (area.Height - textSize.Height) / 2))

                ' With a password character set, the same number of mask characters is drawn, so
                ' the disabled view does not show the text.
                If PasswordChar <> Chr(0) Then
                    Dim pwd As String
                    pwd = New String(PasswordChar, Text.Length)

                    pg.DrawString(pwd, Font, SystemBrushes.ControlDark, drawPoint)
                Else
                    pg.DrawString(Text, Font, SystemBrushes.ControlDark, drawPoint)

                End If
            Case DrawState.Hot

                ' Hot: a one-pixel highlight-coloured frame on the outermost pixel ring.
                pg.DrawRectangle(SystemPens.Highlight, area.Left, area.Top, area.Width - 1, area.Height - 1)

            Case DrawState.Normal

                pg.DrawRectangle(p, area.Left, area.Top, area.Width - 1, area.Height - 1)

        End Select

        ' Every GetWindowDC call is paired with ReleaseDC on the same handle.
        Call ReleaseDC(Me.Handle, dc)

    End Sub

    ''' <summary>
    ''' The call with two arguments resolves to the user32 declaration, not to this one-argument
    ''' method. It moves the native window under parentHandle.
    ''' </summary>
    Public Sub SetParent(ByVal parentHandle As IntPtr)
        SetParent(Me.Handle, parentHandle)

    End Sub

    ''' <summary>
    ''' Entering with the mouse marks the box Hot. Invalidate causes the WM_PAINT that WndProc uses
    ''' to redraw the frame.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        m_DrawState = DrawState.Hot
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' While the box still has focus, leaving with the mouse keeps it Hot. Only an unfocused
        ' box returns to Normal.
        If Me.ContainsFocus = False Then
            m_DrawState = DrawState.Normal
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Focus gives the same Hot frame as hovering; losing focus always restores Normal, even with
    ''' the mouse still over the box.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        m_DrawState = DrawState.Hot
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        m_DrawState = DrawState.Normal
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs after the base handler so the custom frame is drawn over the native paint. A disabled
    ''' box draws Disable without changing m_DrawState, so enabling it again restores the stored
    ''' state.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)

        If m.Msg = WM_PAINT Then
            Call DrawTextBoxState(IIf(Me.Enabled = True, m_DrawState, DrawState.Disable))
        End If

    End Sub

End Class

Public Class clsSpellMe

    '*************************************
    'Class Name: clsSpellMe
    'Description: Instantiation of a very easy to
    '             implement, full featured, spell/grammar
    '             checking utility class which utilizes
    '             automation with MSWord.
    '*************************************

    'user must reference a MS Word class
    'accessible by this class, like Office 9
    Friend moApp As Word.Application
    ''' <summary>
    ''' Set True when InitializeMe had to start Word itself rather than attach to a running
    ''' instance.
    ''' </summary>
    Private mbKillMe As Boolean

    ''' <summary>
    ''' Reading the property calls InitializeMe first, so a read can attach to or start Word.
    ''' </summary>
    Public Property KillMe() As Boolean
        Get
            InitializeMe()
            KillMe = mbKillMe
        End Get
        Set(ByVal Value As Boolean)
            mbKillMe = Value
        End Set
    End Property

    ''' <summary>
    ''' Hides and quits Word and drops the reference. The next InitializeMe will attach to or start
    ''' a new instance.
    ''' </summary>
    Public Sub abbrechen()
        If moApp Is Nothing Then Return
        moApp.Visible = False
        moApp.Quit()

        moApp = Nothing
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Sub InitializeMe()
        ' Requires Reference to Microsoft Word 9.0 Object Library
        ' This procedure configures the Word Application.
        If Not moApp Is Nothing Then Exit Sub
        Try
            ' GetObject with no path attaches to a running Word. When none is running it throws
            ' and moApp stays Nothing, which leads to the CreateObject branch.
            moApp = GetObject(, "Word.Application")
        Catch err As Exception
            ' TypeName returns "Nothing" for an unset reference. Word is then started here and
            ' flagged through mbKillMe.
            If TypeName(moApp) = "Nothing" Then
                moApp = CreateObject("Word.Application")
                mbKillMe = True
            Else
                MessageBox.Show(err.Message, _
                               "Rechtschreibprüfung Initialisation", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the corrected text after the user confirms the Word dialog, and the input unchanged
    ''' when no errors are counted or the dialog is cancelled. Paths that never assign SpellMe
    ''' return Nothing: empty input, a Word version below 8, an exception, or a dialog result above
    ''' zero.
    ''' </summary>
    Public Function SpellMe(ByVal msSpell As String) As String

        Dim loDoc As Word.Document
        Dim mlInt As Int32
        Dim mlGramCount As Int32
        Dim mlSpellCount As Int32
        Dim msCorrect As String
        Dim lnNum As Int32
        Dim mlThisVersion As Int32

        If msSpell = String.Empty Then
            GoTo out
        End If

        Try
            'initialize Word
            InitializeMe()

            'determine if Word 97 or newer
            'assumes Word 8 is min version
            lnNum = InStr(moApp.Version, ".")
            If lnNum > 0 Then
                ' The major version is the part before the first dot: "16.0" gives lnNum 3 and
                ' Mid(…, 1, 2) gives 16; a value without a dot converts as a whole.
                mlThisVersion = CInt(Mid(moApp.Version, 1, lnNum - 1))
            Else
                mlThisVersion = CInt(moApp.Version)
            End If

            'create a document
            Select Case mlThisVersion
                Case Is >= 8
                    loDoc = moApp.Documents.Add()
                Case Else
                    MessageBox.Show("Bitte überprufen Sie die MS Word-Installation", _
                                    "Rechtschreibprüfung", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                    GoTo lReturn
            End Select

            'add the text to the doc
            loDoc.Words.First.InsertBefore(msSpell)

            'check spelling and grammar
            mlSpellCount = loDoc.SpellingErrors.Count
            mlGramCount = loDoc.GrammaticalErrors.Count

            ' The dialog is shown only when Word counted at least one spelling or grammar error.
            If mlSpellCount > 0 Or mlGramCount > 0 Then

                'enumerate the list and do the corrections
                'spell the Document first
                moApp.Visible = False
                ' Both branches minimize, so Word ends up minimized whatever its previous window
                ' state.
                Select Case moApp.WindowState
                    Case Word.WdWindowState.wdWindowStateNormal, Word.WdWindowState.wdWindowStateMaximize
                        moApp.WindowState = Word.WdWindowState.wdWindowStateMinimize
                    Case Else
                        moApp.WindowState = Word.WdWindowState.wdWindowStateMinimize
                End Select
                ' The options are set on the Application behind the dialog, the same Word
                ' instance, so they stay in effect for later checks in it.
                With moApp.Dialogs.Item(Word.WdWordDialog.wdDialogToolsSpellingAndGrammar).Application
                    .Options.CheckGrammarWithSpelling = True
                    .Options.SuggestSpellingCorrections = True
                    .Options.IgnoreUppercase = True
                    .Options.IgnoreInternetAndFileAddresses = True
                    .Options.IgnoreMixedDigits = False
                    .Options.ShowReadabilityStatistics = False
                    moApp.Visible = True
                    moApp.Activate()
                End With
                With moApp
                    mlInt = .Dialogs.Item(Word.WdWordDialog.wdDialogToolsSpellingAndGrammar).Display()
                End With

                ' A negative result is taken as the user closing the dialog by confirming. Zero is
                ' treated as cancel, and any other value assigns no result.
                If mlInt < 0 Then
                    'user presses Return/Enter to quit spell check
                    'copy to clipboard
                    'move Word to foreground
                    moApp.Visible = True

                    'select and copy text to clipboard
                    loDoc.Select()
                    ' The document text reaches this program through the clipboard, replacing
                    ' whatever the clipboard held.
                    loDoc.Range.Copy()
                    msCorrect = DirectCast(Windows.Forms.Clipboard.GetDataObject().GetData("System.String", True), String)
                    ' Removes one trailing CRLF: "Hallo" plus vbCrLf has length 7, InStrRev
                    ' returns 6, which equals 7 - 1, so the first 5 characters are kept.
                    If InStrRev(msCorrect, vbCrLf) = (Len(msCorrect) - 1) Then
                        msCorrect = Mid(msCorrect, 1, Len(msCorrect) - 2)
                    End If
                    SpellMe = msCorrect
                ElseIf mlInt = 0 Then
                    MessageBox.Show("Rechtschreibprüfung abgebrochen !", _
                                    "Rechtschreibprüfung", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                    ' Both a cancel and any failure switch spellchecking off through
                    ' SOLROTIX.spellcheck.
                    SOLROTIX.spellcheck = False
                    SpellMe = msSpell
                End If
            Else
                SpellMe = msSpell
            End If


            ' The temporary document is closed without saving. Word is only hidden, and only when
            ' it was started here; abbrechen is what quits it.
            loDoc.Close(False)
            loDoc = Nothing
            If KillMe = True Then
                moApp.Visible = False
            End If

        Catch ex As Exception
            MessageBox.Show("Bitte überprufen Sie die MS Word-Installation", _
                            "Rechtschreibprüfung", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
            SOLROTIX.spellcheck = False
        End Try

lReturn:
out:
    End Function


End Class



''' <summary>
''' Each SpellOrGrammarCheck call starts its own Word instance, runs one dialog and quits it,
''' holding the instance and document in late-bound fields.
''' </summary>
Public Class spell_check
    Private objWord As Object
    Private objTempDoc As Object

    ''' <summary>
    ''' Works only while objWord holds a running Word with an open document, which lasts from
    ''' creation to Quit inside SpellOrGrammarCheck.
    ''' </summary>
    Public Function close_word()
        objWord.ActiveDocument.Close()
        objWord.Quit()
    End Function

    Public Function SpellOrGrammarCheck(ByVal blnSpellOnly As Boolean, ByVal testo As String) As String
        'Uses the Word object model to check spelling/grammar

        Dim strBuffer As String
        Dim ch As Char
        Try
            ' Empty text returns Nothing without starting Word.
            If testo = "" Then Exit Function

            objWord = New Word.ApplicationClass()

            objTempDoc = objWord.Documents.Add()

            objWord.Visible = False
            objWord.WindowState = Word.WdWindowState.wdWindowStateMaximize
            ' The window is moved to Top -3000, outside the visible screen area. This is repeated
            ' after each window-state change, since those can move the window again.
            objWord.Top = -3000

            System.Windows.Forms.Application.DoEvents()

            With objTempDoc
                ' Replaces the empty new document's content with the text to check.
                .content = testo
                System.Windows.Forms.Application.DoEvents()
            End With 'objTempDoc
            System.Windows.Forms.Application.DoEvents()

            objWord.visible = False
            objWord.WindowState = Word.WdWindowState.wdWindowStateNormal
            objWord.Top = -3000
            System.Windows.Forms.Application.DoEvents()

            If blnSpellOnly = True Then
                System.Windows.Forms.Application.DoEvents()
                objWord.WindowState = Word.WdWindowState.wdWindowStateMaximize
                objWord.visible = False
                System.Windows.Forms.Application.DoEvents()
                ' CheckSpelling checks only spelling; the other branch uses CheckGrammar, which
                ' covers grammar as well as spelling.
                objTempDoc.CheckSpelling()
            Else
                objTempDoc.CheckGrammar()
            End If


            strBuffer = objTempDoc.content.text

            ' Word separates paragraphs with a lone CR, which becomes CRLF here. The trailing LF
            ' and then CR are removed, so Word's final paragraph mark is dropped: "Text" returns
            ' as "Text" + CR, becomes "Text" + CRLF and ends as "Text".
            strBuffer = Replace(strBuffer, Chr(13), Chr(13) + Chr(10))

            ch = Chr(10)

            If Asc(Mid$(strBuffer, Len(strBuffer), 1)) = Asc(ch) Then
                strBuffer = Mid$(strBuffer, 1, Len(strBuffer) - 1)
            End If

            ch = Chr(13)
            If Asc(Mid$(strBuffer, Len(strBuffer), 1)) = Asc(ch) Then
                strBuffer = Mid$(strBuffer, 1, Len(strBuffer) - 1)
            End If

            objWord.visible = False
            objWord.WindowState = Word.WdWindowState.wdWindowStateMaximize
            ' Marking the document saved lets Close run without a save prompt.
            objTempDoc.Saved = True
            objTempDoc.Close()
            objWord.Top = -3000
            objWord.Visible = False
            objWord.WindowState = Word.WdWindowState.wdWindowStateMaximize
            objWord.Quit()
            System.Windows.Forms.Application.DoEvents()

            SpellOrGrammarCheck = strBuffer
        Catch exc As System.Runtime.InteropServices.COMException
            MsgBox("Bitte überprufen Sie die MS Word-Installation" & vbCr & exc.Message & vbCr & exc.Source, vbOKOnly + vbExclamation, "Fehler: Spell Checker")
            SpellOrGrammarCheck = testo
        Catch ex As Exception
            MsgBox(ex.Message & vbCr & ex.StackTrace, vbOKOnly + vbExclamation, "Fehler: Grammar check")
            SpellOrGrammarCheck = testo
        End Try


    End Function

End Class

''' <summary>
''' The caller sets node and c, then calls correct_treenode. Setting abbrechen to True stops before
''' the next node and suppresses the complete event.
''' </summary>
Public Class RSP
    Public Event complete(ByVal node As TreeNode)
    Public node As TreeNode
    Public c As spell_check

    Public abbrechen As Boolean
    ''' <summary>
    ''' complete passes the same node whose texts were changed in place, and only when the walk was
    ''' not stopped.
    ''' </summary>
    Public Sub correct_treenode()
        Try
            spellcheck_zweig(node, c)
            If Not abbrechen Then RaiseEvent complete(node)
        Catch err As Threading.ThreadAbortException
            MsgBox(err.Message & vbCr & err.StackTrace, vbOKOnly + vbExclamation, "Fehler: Knot Textkorrektur")
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first and pre-order: a node's text is corrected before its children's, and each node
    ''' opens and closes its own Word instance through SpellOrGrammarCheck.
    ''' </summary>
    Private Sub spellcheck_zweig(ByVal node As TreeNode, ByRef c As spell_check)

        If abbrechen Then Exit Sub
        node.Text = c.SpellOrGrammarCheck(True, node.Text)
        Dim blatt As TreeNode
        For Each blatt In node.Nodes
            spellcheck_zweig(blatt, c)
        Next


    End Sub

End Class
