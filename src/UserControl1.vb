' Lets the user pick text blocks from a tree loaded from an XML file and insert them into a rich
' text box at the caret, with a check box and a date picker as further inputs for the same field.
' Setting XMLfile fills TreeView1 through db_functions.XML_To_Tree. Double-click, the copy
' buttons, the menu or Ctrl/Shift+Enter then call copy_text or copy_all_text. Those take the
' selected node's text from get_text_from_tree and replace each ##name## placeholder through
' ParsePlaceholder with values queried for the patient or doctor ids in WSS.WSC. The result is
' spliced over the current selection. Edits to the text or check box raise data_changed, and
' moving the splitter raises splitter_moved, so the host can track changes and layout.
Imports System.ComponentModel
Public Class UserControl1
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Raised with Splitter1.SplitPosition each time the user finishes moving the splitter, so a
    ''' host can store or mirror the size given to the area above it.
    ''' </summary>
    Public Event splitter_moved(ByVal position As Integer)
    ''' <summary>
    ''' Raised on every change of the rich text or of the check box, including changes made by code
    ''' such as inserting a text block or picking a date, so a host can mark its record as edited.
    ''' </summary>
    Public Event data_changed()
    ''' <summary>
    ''' False while InitializeComponent runs; the date picker's ValueChanged and TodayButtonClick
    ''' handlers ignore events until the constructor sets it, so designer setup can't overwrite the
    ''' text.
    ''' </summary>
    Private ctrl_started As Boolean
    ''' <summary>
    ''' Modifier state kept by TreeView1_KeyDown and TreeView1_KeyUp; at most one of key_ctrl and
    ''' key_shift is True, because pressing one key clears the other flag.
    ''' </summary>
    Private key_ctrl As Boolean
    Private key_shift As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ctrl_started = True
    End Sub

#End Region

    ''' <summary>
    ''' Reads and writes the rich text box directly; the getter also copies the current text into
    ''' ptextbox, so that field only ever holds what the box held at the last read.
    ''' </summary>
    Property textbox() As String
        Get
            ptextbox = richtext.Text
            Return ptextbox
        End Get
        Set(ByVal Value As String)
            richtext.Text = Value
        End Set
    End Property

    Private ptextbox As String
    Private plines As Integer
    ''' <summary>
    ''' Set by scan_node at the first match so the rest of the recursive walk returns at once;
    ''' search_tag resets it before each search.
    ''' </summary>
    Private end_search As Boolean

    ''' <summary>
    ''' Holds the document returned by db_functions.XML_To_Tree when XMLfile is set; it stays an
    ''' empty document until a file is loaded.
    ''' </summary>
    Private xmldoc As New Xml.XmlDocument
    Private pXMLfile As String

    ''' <summary>
    ''' An empty value is ignored and leaves the current file and tree in place. A path that doesn't
    ''' exist is still stored and reported in a message box, but TreeView1 and xmldoc keep their
    ''' previous contents; only an existing file reloads them.
    ''' </summary>
    <Category("User"), DefaultValue("FullPath"), Description("Full Path of a valid XML Textbaustein file")> _
    Public Property XMLfile() As String
        Get
            Return pXMLfile
        End Get
        Set(ByVal Value As String)
            If Value <> "" Then
                pXMLfile = Value
                ' Dir returns an empty string when no file matches the path, which is taken as the
                ' file being missing.
                If Dir(pXMLfile) = "" Then
                    MsgBox("Textbaustein nicht gefunden " & vbCr & pXMLfile, MsgBoxStyle.Exclamation)
                Else
                    'lo carica
                    xmldoc = db_functions.XML_To_Tree(TreeView1, pXMLfile, Nothing)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Sets the docking so the check box, text box and splitter stack at the top, a margin panel
    ''' takes the left edge and the tree panel fills the space left, with the splitter resizing the
    ''' text area. The order passed to AddRange matters, because WinForms lays out docked controls
    ''' according to their z-order.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CheckBox1.Dock = DockStyle.Top
        richtext.Dock = DockStyle.Top
        Splitter1.Dock = DockStyle.Top
        Me.pan_treeview.Dock = DockStyle.Fill
        Me.pan_left_margin.Dock = DockStyle.Left
        Controls.AddRange(New Control() {pan_treeview, Splitter1, richtext, CheckBox1, cmb_input_date, pan_left_margin})
        'make it bold
        TreeView1.Font = New Font("Arial", TreeView1.Font.Size, FontStyle.Bold)
    End Sub

    Private Sub Menu_copy_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_copy_all.Click
        copy_all_text()
    End Sub

    Private Sub menu_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menu_copy.Click
        copy_text()
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Inserts the selected node's text, fetched with False as the second argument, in place of the
    ''' current selection, or at the caret when nothing is selected. Does nothing when the tree is
    ''' hidden, when no text comes back, or when ParsePlaceholder returns Nothing after an error, so
    ''' the box is left untouched in each of those cases.
    ''' </summary>
    Public Sub copy_text()
        If Not TreeView1.Visible Then Exit Sub
        Dim theText As String = get_text_from_tree(TreeView1.SelectedNode, False)
        If theText Is Nothing Then Exit Sub
        ' Splits the box around the selection. Example: text abcdef with SelectionStart 2 and
        ' SelectionLength 2 gives txt1 ab and txt2 = Substring(4, 6 - 2 - 2) = ef.
        Dim txt1 As String = richtext.Text.Substring(0, richtext.SelectionStart)
        Dim txt2 As String = richtext.Text.Substring(richtext.SelectionStart + richtext.SelectionLength, richtext.TextLength - richtext.SelectionLength - richtext.SelectionStart)
        theText = ParsePlaceholder(theText)
        If theText Is Nothing Then Exit Sub
        ' Assigning Text resets the caret, so it is moved explicitly to just after the inserted
        ' text: inserting XY into the example above gives abXYef with the caret at 2 + 2 = 4. The
        ' assignment also raises TextChanged and thus data_changed.
        Dim n As Integer = txt1.Length + theText.length
        richtext.Text = txt1 + theText + txt2
        richtext.SelectionStart = n
    End Sub
    ''' <summary>
    ''' Same splice, early exits and caret handling as copy_text; only the second argument passed to
    ''' get_text_from_tree differs (True here).
    ''' </summary>
    Public Sub copy_all_text()
        If Not TreeView1.Visible Then Exit Sub
        Dim theText As String = get_text_from_tree(TreeView1.SelectedNode, True)
        If theText Is Nothing Then Exit Sub
        Dim txt1 As String = richtext.Text.Substring(0, richtext.SelectionStart)
        Dim txt2 As String = richtext.Text.Substring(richtext.SelectionStart + richtext.SelectionLength, richtext.TextLength - richtext.SelectionLength - richtext.SelectionStart)
        theText = ParsePlaceholder(theText)
        If theText Is Nothing Then Exit Sub
        Dim n As Integer = txt1.Length + theText.length
        richtext.Text = txt1 + theText + txt2
        richtext.SelectionStart = n
    End Sub

    ''' <summary>
    ''' Replaces each ##name## in InText with a value for the current patient or doctor and returns
    ''' the result; text outside the markers passes through unchanged. A placeholder with an unknown
    ''' name, no matching id, or no Pat_ or Emp_ in its name is removed without output. An opening
    ''' ## with no closing marker is dropped, while the text after it is kept.
    ''' </summary>
    Private Function ParsePlaceholder(ByVal InText As String) As String
        Dim theQuery As String 'this creates the SQL query to get the result
        Try
            ' Parsing runs only when patient_id Or doctor_id evaluates to True; for numeric ids
            ' that means at least one of them is nonzero.
            If WSS.WSC.patient_id Or WSS.WSC.doctor_id Then

                Dim res As String = ""

                ' Each pass consumes the text up to and including one placeholder. Example: Hallo
                ' ##Pat_Vorname## da gives pos 7, since InStr is 1-based, adds Hallo and a space
                ' to res, and leaves Pat_Vorname## da. The second search finds pos 12, so
                ' placeholder_name is Pat_Vorname and InText becomes a space followed by da.
                While InStr(InText, "##", CompareMethod.Text) > 0
                    Dim pos As Integer = InStr(InText, "##", CompareMethod.Text)
                    res = res & InText.Substring(0, pos - 1)
                    ' Because pos is 1-based, the 0-based index pos + 1 is the first character
                    ' after the two # signs.
                    InText = InText.Substring(pos + 1, InText.Length - pos - 1)

                    'found a placeholder
                    Dim theResult As String = "" 'this gets the result
                    theQuery = ""
                    Dim placeholder_name As String
                    ' Without a closing marker nothing is appended, and the loop ends because
                    ' InText then contains no further ##.
                    If InStr(InText, "##", CompareMethod.Text) > 0 Then
                        pos = InStr(InText, "##", CompareMethod.Text)
                        ' placeholder_name is the name between the two markers; InText continues after the
                        ' closing marker.
                        placeholder_name = InText.Substring(0, pos - 1)
                        InText = InText.Substring(pos + 1, InText.Length - pos - 1)

                        ' True means theQuery still has to be run to get the value; the
                        ' gender-word cases set it to False because they fill theResult directly.
                        Dim query_pending As Boolean = True

                        If WSS.WSC.patient_id Then
                            ' The prefix is matched anywhere in placeholder_name and without regard to case, but
                            ' the Select below compares whole names. Some names differ only in
                            ' capitalization, such as Pat_er_sie and Pat_Er_Sie, so that Select
                            ' must stay case-sensitive.
                            If InStr(placeholder_name, "Pat_", CompareMethod.Text) > 0 Then
                                ' Anredekurz is read for every Pat_ name, even names that then run
                                ' their own query, because the gender words below depend on it.
                                theQuery = "select top 1 Anredekurz from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                theResult = db_functions.one_shot_query(theQuery, False)
                                Dim len3 As Integer
                                ' Only the first three characters, lower-cased, decide the gender.
                                ' A value starting with Herr gives M and one starting with Frau
                                ' gives W. Anything else, including a value shorter than three
                                ' characters, leaves iSex as Nothing, so the neutral slash forms
                                ' are used.
                                If theResult.Length < 3 Then len3 = theResult.Length Else len3 = 3
                                Dim iSex As Char
                                Select Case theResult.Substring(0, len3).ToLower
                                    Case "her"
                                        iSex = "M"
                                    Case "fra"
                                        iSex = "W"
                                    Case Else
                                        iSex = Nothing
                                End Select
                                ' Names backed by a column only set theQuery here, and the query
                                ' runs after both branches. Any other Pat_ name clears theQuery,
                                ' so that placeholder produces nothing.
                                Select Case placeholder_name
                                    Case "Pat_Vorname_Name"
                                        theQuery = "select top 1 Vorname + ' ' + Name as PatName from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Vorname"
                                        theQuery = "select top 1 Vorname from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Nachname"
                                        theQuery = "select top 1 Name from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Geburtsdatum"
                                        ' left(Datum, 10) keeps the first ten characters of the
                                        ' stored date as text.
                                        theQuery = "select top 1 left(Datum, 10) as Datum from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Anschrift"
                                        theQuery = "select top 1 Strasse from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_PLZOrt"
                                        ' Land and a hyphen are put in front only when Land is not
                                        ' empty, giving either PLZ Ort or Land-PLZ Ort.
                                        theQuery = "select top 1 iif(Land = '',PLZ + ' ' + Ort,Land + '-' + PLZ + ' ' + Ort) as PLZOrt from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Telefon"
                                        theQuery = "select top 1 tel from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    Case "Pat_Mail"
                                        theQuery = "select top 1 email from T_PATIENTS where ID = " & CStr(WSS.WSC.patient_id)
                                    ' Each case from here picks a fixed word by iSex, with a
                                    ' neutral form as fallback. theQuery still holds the
                                    ' Anredekurz query, but it isn't run again because
                                    ' query_pending is False.
                                    Case "Pat_Herr_Frau"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Herr"
                                            Case "W"
                                                theResult = "Frau"
                                            Case Else
                                                theResult = "Herr/Frau"
                                        End Select
                                    Case "Pat_er_sie"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "er"
                                            Case "W"
                                                theResult = "sie"
                                            Case Else
                                                theResult = "er/sie"
                                        End Select
                                    Case "Pat_Er_Sie"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Er"
                                            Case "W"
                                                theResult = "Sie"
                                            Case Else
                                                theResult = "Er/Sie"
                                        End Select
                                    Case "Pat_ihm_ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "ihm"
                                            Case "W"
                                                theResult = "ihr"
                                            Case Else
                                                theResult = "ihm/ihr"
                                        End Select
                                    Case "Pat_sein_ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "sein"
                                            Case "W"
                                                theResult = "ihr"
                                            Case Else
                                                theResult = "sein/ihr"
                                        End Select
                                    Case "Pat_Sein_Ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Sein"
                                            Case "W"
                                                theResult = "Ihr"
                                            Case Else
                                                theResult = "Sein/Ihr"
                                        End Select
                                    Case "Pat_seine_ihre"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "seine"
                                            Case "W"
                                                theResult = "ihre"
                                            Case Else
                                                theResult = "seine/ihre"
                                        End Select
                                    Case "Pat_Seine_Ihre"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Seine"
                                            Case "W"
                                                theResult = "Ihre"
                                            Case Else
                                                theResult = "Seine/Ihre"
                                        End Select
                                    Case "Pat_der_die"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "der"
                                            Case "W"
                                                theResult = "die"
                                            Case Else
                                                theResult = "der/die"
                                        End Select
                                    Case "Pat_Der_Die"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Der"
                                            Case "W"
                                                theResult = "Die"
                                            Case Else
                                                theResult = "Der/Die"
                                        End Select
                                    Case "Pat_Patient_Patientin"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Patient"
                                            Case "W"
                                                theResult = "Patientin"
                                            Case Else
                                                theResult = "Patient(in)"
                                        End Select

                                    Case Else
                                        theQuery = ""
                                End Select
                            End If
                        End If

                        ' Runs independently of the patient branch. A name containing Emp_ is
                        ' resolved against T_DOCTORS using the same Anredekurz-based gender rule.
                        If WSS.WSC.doctor_id Then
                            If InStr(placeholder_name, "Emp_", CompareMethod.Text) > 0 Then
                                theQuery = "select top 1 Anredekurz from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                theResult = db_functions.one_shot_query(theQuery, False)
                                Dim len3 As Integer
                                If theResult.Length < 3 Then len3 = theResult.Length Else len3 = 3
                                Dim iSex As Char
                                Select Case theResult.Substring(0, len3).ToLower
                                    Case "her"
                                        iSex = "M"
                                    Case "fra"
                                        iSex = "W"
                                    Case Else
                                        iSex = Nothing
                                End Select
                                Select Case placeholder_name
                                    Case "Emp_Titel"
                                        theQuery = "select top 1 titel from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Vorname_Name"
                                        theQuery = "select top 1 Vorname + ' ' + Name as PatName from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Vorname"
                                        theQuery = "select top 1 Vorname from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Nachname"
                                        theQuery = "select top 1 Name from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Anschrift"
                                        theQuery = "select top 1 Strasse from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_PLZOrt"
                                        theQuery = "select top 1 iif(Land = '',PLZ + ' ' + Ort,Land + '-' + PLZ + ' ' + Ort) as PLZOrt from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Telefon"
                                        theQuery = "select top 1 tel from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Fax"
                                        theQuery = "select top 1 fax from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Mail"
                                        theQuery = "select top 1 email from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    Case "Emp_Fachrichtung"
                                        theQuery = "select top 1 fachrichtung from T_DOCTORS where ID = " & CStr(WSS.WSC.doctor_id)
                                    ' Emp_Anrede yields only the opening words of the salutation,
                                    ' with the ending chosen by gender.
                                    Case "Emp_Anrede"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Sehr geehrter"
                                            Case "W"
                                                theResult = "Sehr geehrte"
                                            Case Else
                                                theResult = "Sehr geehrte(r)"
                                        End Select
                                    Case "Emp_Arzt_Ärztin"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Arzt"
                                            Case "W"
                                                theResult = "Ärztin"
                                            Case Else
                                                theResult = "Arzt/Ärztin"
                                        End Select
                                    Case "Emp_Herr_Frau"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Herr"
                                            Case "W"
                                                theResult = "Frau"
                                            Case Else
                                                theResult = "Herr/Frau"
                                        End Select
                                    Case "Emp_er_sie"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "er"
                                            Case "W"
                                                theResult = "sie"
                                            Case Else
                                                theResult = "er/sie"
                                        End Select
                                    Case "Emp_Er_Sie"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Er"
                                            Case "W"
                                                theResult = "Sie"
                                            Case Else
                                                theResult = "Er/Sie"
                                        End Select
                                    Case "Emp_ihm_ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "ihm"
                                            Case "W"
                                                theResult = "ihr"
                                            Case Else
                                                theResult = "ihm/ihr"
                                        End Select
                                    Case "Emp_sein_ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "sein"
                                            Case "W"
                                                theResult = "ihr"
                                            Case Else
                                                theResult = "sein/ihr"
                                        End Select
                                    Case "Emp_Sein_Ihr"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Sein"
                                            Case "W"
                                                theResult = "Ihr"
                                            Case Else
                                                theResult = "Sein/Ihr"
                                        End Select
                                    Case "Emp_seine_ihre"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "seine"
                                            Case "W"
                                                theResult = "ihre"
                                            Case Else
                                                theResult = "seine/ihre"
                                        End Select
                                    Case "Emp_Seine_Ihre"
                                        query_pending = False
                                        Select Case iSex
                                            Case "M"
                                                theResult = "Seine"
                                            Case "W"
                                                theResult = "Ihre"
                                            Case Else
                                                theResult = "Seine/Ihre"
                                        End Select
                                    Case Else
                                        theQuery = ""
                                End Select
                            End If
                        End If
                        ' Appends when there is a query to run or a fixed word was chosen;
                        ' otherwise the placeholder disappears from the output. A query result is
                        ' appended exactly as one_shot_query returns it.
                        If theQuery <> "" Or Not query_pending Then
                            If query_pending Then theResult = db_functions.one_shot_query(theQuery, False)
                            res = res & theResult
                        End If
                    End If

                End While

                'add what is left of the intext to it
                ParsePlaceholder = res & InText
            Else
                ' When no id is set, placeholders stay in the text with their markers.
                ParsePlaceholder = InText

            End If

        Catch ex As Exception
            ' Shows the last query built, together with the error. The function then returns
            ' Nothing, and the callers leave the field unchanged.
            MsgBox(theQuery.ToString & vbCr & ex.Message & vbCr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Platzhalter einfügen")
        End Try
    End Function

    ''' <summary>
    ''' Right-clicking moves the selection to the node under the pointer, so menu commands act on
    ''' that node. MousePosition is in screen coordinates and is converted to the tree's client
    ''' coordinates first. A click on empty space sets SelectedNode to Nothing.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button = MouseButtons.Right Then
            TreeView1.SelectedNode = TreeView1.GetNodeAt(TreeView1.PointToClient(New Point(MousePosition.X, MousePosition.Y)))
        End If
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        RaiseEvent splitter_moved(Splitter1.SplitPosition)
    End Sub

    Private Sub richtext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles richtext.TextChanged
        RaiseEvent data_changed()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        RaiseEvent data_changed()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    End Sub

    ''' <summary>
    ''' The buttons go through übernehmen and zweig_übernehmen so that focus returns to the tree
    ''' after inserting.
    ''' </summary>
    Private Sub cmd_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_copy.Click
        übernehmen()
    End Sub

    Private Sub cmd_copy_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_copy_all.Click
        zweig_übernehmen()
    End Sub
    ''' <summary>
    ''' Inserting doesn't move focus by itself; selecting the tree afterwards lets the user keep
    ''' navigating and insert again from the keyboard.
    ''' </summary>
    Private Sub übernehmen()
        copy_text()
        TreeView1.Select()
    End Sub
    Private Sub zweig_übernehmen()
        copy_all_text()
        TreeView1.Select()
    End Sub
    ''' <summary>
    ''' Selects and expands the first node whose Tag equals codice regardless of case, searching
    ''' depth-first from the top-level nodes. The selection stays unchanged when no node matches.
    ''' </summary>
    Private Function search_tag(ByVal codice As String)
        end_search = False
        For Each child As TreeNode In Me.TreeView1.Nodes
            scan_node(child, LCase(codice))
        Next
    End Function
    ''' <summary>
    ''' Checks a node before its children, so a parent wins over its descendants. Once end_search is
    ''' set, every remaining call returns without checking.
    ''' </summary>
    Private Function scan_node(ByVal mynode As TreeNode, ByVal codice As String)
        If end_search = False Then
            Dim testnode As TreeNode

            ' The Tag is lower-cased and compared against codice, which search_tag has already
            ' lower-cased.
            If LCase(mynode.Tag) = codice Then
                mynode.Expand()
                TreeView1.SelectedNode = mynode
                TreeView1.Select()
                end_search = True
            End If

            For Each testnode In mynode.Nodes
                scan_node(testnode, codice)
            Next
        End If
    End Function

    Private Sub btn_code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_code.Click
        search_tag(txt_code.Text)
    End Sub

    ''' <summary>
    ''' Writes the chosen day into the text box as two-digit day, two-digit month and four-digit
    ''' year separated by dots. The event is ignored before construction finishes and while the
    ''' picker is hidden.
    ''' </summary>
    Private Sub cmb_input_date_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_input_date.ValueChanged
        If ctrl_started = False Then Exit Sub
        If cmb_input_date.Visible Then richtext.Text = Format(cmb_input_date.Value, "dd.MM.yyyy")
    End Sub

    Private Sub cmb_input_date_TodayButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_input_date.TodayButtonClick
        If ctrl_started = False Then Exit Sub
        If cmb_input_date.Visible Then richtext.Text = Format(cmb_input_date.Value, "dd.MM.yyyy")
    End Sub

    ''' <summary>
    ''' Clears the text only while the picker is visible; unlike the other two picker handlers, this
    ''' one doesn't check ctrl_started.
    ''' </summary>
    Private Sub cmb_input_date_NoneButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_input_date.NoneButtonClick
        If cmb_input_date.Visible Then richtext.Text = ""
    End Sub

    ''' <summary>
    ''' Enter inserts only while a modifier flag is set: Ctrl+Enter calls zweig_übernehmen and
    ''' Shift+Enter calls übernehmen, while plain Enter does nothing here. Pressing one modifier
    ''' clears the other flag, so the one pressed last decides.
    ''' </summary>
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        Select Case e.KeyCode
            Case Keys.ControlKey
                key_ctrl = True
                key_shift = False
            Case Keys.ShiftKey
                key_shift = True
                key_ctrl = False
            Case Keys.Enter
                If key_ctrl Then zweig_übernehmen()
                If key_shift Then übernehmen()
        End Select
    End Sub

    ''' <summary>
    ''' Clears a flag when its key is released. The left and right key codes are listed too, though
    ''' KeyDown only sets the flags for the generic codes.
    ''' </summary>
    Private Sub TreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        Select Case e.KeyCode
            Case Keys.ControlKey, Keys.LControlKey, Keys.RControlKey
                key_ctrl = False
            Case Keys.ShiftKey, Keys.LShiftKey, Keys.RShiftKey
                key_shift = False
        End Select
    End Sub

    ''' <summary>
    ''' A double-click inserts the node's text through übernehmen, the same path as Shift+Enter.
    ''' </summary>
    Private Sub TreeView1_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        übernehmen()
    End Sub

    ''' <summary>
    ''' Passes focus on to the first visible input, checking text box, then date picker, then check
    ''' box. When the host focuses this control, the user lands directly in the field.
    ''' </summary>
    Private Sub UserControl1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        If richtext.Visible Then
            richtext.Focus()
        ElseIf cmb_input_date.Visible Then
            cmb_input_date.Focus()
        ElseIf CheckBox1.Visible Then
            CheckBox1.Focus()
        End If
    End Sub

    Private Sub mnu_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Cut.Click
        ' When the Cut menu item is selected, 
        ' you need to copy the selected text to the clipboard
        Clipboard.SetDataObject(richtext.SelectedText.ToString)
        ' then delete the text from the control.
        richtext.SelectedText = ""

    End Sub

    Private Sub mnu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        ' When the Copy menu item is clicked,
        ' copy the selected text to the clipboard
        Clipboard.SetDataObject(richtext.SelectedText.ToString)
    End Sub

    Private Sub mnu_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Paste.Click
        ' When the Paste menu item is selected, 
        ' paste the text from the clipboard into the RichTextBox.
        richtext.Paste()
    End Sub

    Private Sub CopyPaste_menu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyPaste_menu.Popup
        ' Before the ContextMenu is displayed enable 
        ' or disable menu items based on the state  of the RichTextBox.

        ' Enable or disable the Paste menu item if there is no text on the clipboard.
        Dim it As String = CType(Clipboard.GetDataObject.GetData(DataFormats.Text), String)
        If it = "" Then
            mnu_Paste.Enabled = False
        Else
            mnu_Paste.Enabled = True
        End If
        ' Enable or disable the Cut and Copy menu item if there is no text is selected.
        If (richtext.SelectedText.ToString = "") Then
            mnu_Cut.Enabled = False
            mnu_Copy.Enabled = False
        Else
            mnu_Cut.Enabled = True
            mnu_Copy.Enabled = True
        End If

    End Sub

End Class
