' Stand-in for Microsoft.Office.Interop.Word (the host program Word, reached by CreateObject("Word.Application")):
' a document holds plain text; spelling errors are the words missing from the word lists
' (/usr/share/dict/ngerman and the user's CUSTOM.DIC); the spelling dialog lets the user change each of them.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Global.Microsoft.Office.Interop.Word

    Public Enum WdWindowState
        wdWindowStateNormal = 0
        wdWindowStateMaximize = 1
        wdWindowStateMinimize = 2
    End Enum

    Public Enum WdWordDialog
        wdDialogToolsSpellingAndGrammar = 828
    End Enum

    <ProgId("Word.Application")>
    Public Class Application
        Public Visible As Boolean
        Public WindowState As WdWindowState
        Public Top As Integer
        Public ReadOnly Documents As New Documents(Me)
        Public ReadOnly Options As New Options
        Friend ReadOnly Dictionaries As New HashSet(Of String)(StringComparer.Ordinal)
        Friend ReadOnly CustomDictionary As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "UProof", "CUSTOM.DIC")
        Public ActiveDocument As Document

        Public Sub New()
            For Each f As String In New String() {"/usr/share/dict/ngerman", CustomDictionary}
                If IO.File.Exists(f) Then Dictionaries.UnionWith(IO.File.ReadAllLines(f))
            Next
        End Sub

        ''' <summary>
        ''' A fixed version string; real Word reports the version installed.
        ''' </summary>
        Public ReadOnly Version As String = "12.0"

        Public Function Dialogs() As Dialogs
            Return New Dialogs(Me)
        End Function

        Public Sub Activate()
            Visible = True
        End Sub

        ''' <summary>
        ''' Quit takes no SaveChanges here and just drops the documents, while Word's Quit can save
        ''' or prompt for unsaved ones.
        ''' </summary>
        Public Sub Quit()
            Documents.Clear()
            Visible = False
        End Sub

        Friend Function IsKnown(ByVal word As String) As Boolean
            Return Dictionaries.Contains(word) OrElse Dictionaries.Contains(word.ToLower) OrElse (Options.IgnoreUppercase AndAlso word = word.ToUpper)
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Options
        Public CheckGrammarWithSpelling, SuggestSpellingCorrections, IgnoreUppercase, IgnoreInternetAndFileAddresses, IgnoreMixedDigits, ShowReadabilityStatistics As Boolean
    End Class

    Public Class Documents
        Inherits List(Of Document)
        Private ReadOnly app As Application
        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub
        Public Overloads Function Add() As Document
            Dim d As New Document(app)
            MyBase.Add(d)
            app.ActiveDocument = d
            Return d
        End Function
    End Class

    Public Class Document
        Friend ReadOnly app As Application
        Friend Text As String = ""
        Public Saved As Boolean
        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub
        Public Property Content As Object
            Get
                Return New Range(Me)
            End Get
            Set(ByVal value As Object)
                Text = CStr(value)
            End Set
        End Property
        Public Function Words() As Words
            Return New Words(Me)
        End Function
        Public Function SpellingErrors() As List(Of Match)
            Dim l As New List(Of Match)
            For Each m As Match In Regex.Matches(Text, "\p{L}+")
                If Not app.IsKnown(m.Value) Then l.Add(m)
            Next
            Return l
        End Function
        ' Word's grammar check flags a word written twice in a row.
        Public Function GrammaticalErrors() As List(Of Match)
            Return Regex.Matches(Text, "\b(\w+)\s+\1\b", RegexOptions.IgnoreCase).Cast(Of Match).ToList()
        End Function
        Public Sub [Select]()
            app.ActiveDocument = Me
        End Sub
        ' Word's spelling dialog over this document.
        Public Sub CheckSpelling()
            app.ActiveDocument = Me
            app.Dialogs.Item(WdWordDialog.wdDialogToolsSpellingAndGrammar).Display()
        End Sub
        Public Function Range() As Range
            Return New Range(Me)
        End Function
        ''' <summary>
        ''' SaveChanges is ignored and nothing is written; in Word it decides whether changes are
        ''' saved.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            app.Documents.Remove(Me)
        End Sub
    End Class

    Public Class Words
        Private ReadOnly doc As Document
        Friend Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub
        ''' <summary>
        ''' First gives a range over the whole text here, whereas Word's Words.First is only the
        ''' first word.
        ''' </summary>
        Public Function First() As Range
            Return New Range(doc)
        End Function
    End Class

    Public Class Range
        Private ReadOnly doc As Document
        Friend Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub
        Public ReadOnly Property Text As String
            Get
                Return doc.Text
            End Get
        End Property
        Public Sub InsertBefore(ByVal Text As String)
            doc.Text = Text & doc.Text
        End Sub
        ' The copy ends with the paragraph mark, as Word's does.
        Public Sub Copy()
            Clipboard.SetDataObject(doc.Text & vbCrLf, True)
        End Sub
    End Class

    Public Class Dialogs
        Private ReadOnly app As Application
        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub
        ''' <summary>
        ''' The index is ignored and every value gives the spelling dialog; Word returns the dialog
        ''' the index names.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As WdWordDialog) As Dialog
            Get
                Return New Dialog(app)
            End Get
        End Property
    End Class

    ' The spelling and grammar dialog: walks the errors of the active document; Display returns -1 when done, 0 when cancelled.
    Public Class Dialog
        Public ReadOnly Application As Application
        Friend Sub New(ByVal app As Application)
            Application = app
        End Sub

        Public Function Display() As Integer
            Dim doc As Document = Application.ActiveDocument
            Dim ignored As New List(Of String)
            Dim start As Integer = 0
            Do
                Dim found As Match = Nothing
                For Each m As Match In doc.SpellingErrors()
                    If m.Index >= start AndAlso Not ignored.Contains(m.Value) Then found = m : Exit For
                Next
                If found Is Nothing Then Exit Do
                Using f As New Form, lbl As New System.Windows.Forms.Label, txt As New System.Windows.Forms.TextBox, b_change As New Button, b_ignore As New Button, b_add As New Button, b_cancel As New Button
                    f.Text = "Rechtschreibung und Grammatik" : f.FormBorderStyle = FormBorderStyle.FixedDialog : f.ClientSize = New Drawing.Size(420, 110)
                    lbl.SetBounds(8, 8, 404, 20) : lbl.Text = "Nicht im Wörterbuch: " & found.Value
                    txt.SetBounds(8, 32, 404, 20) : txt.Text = found.Value : txt.Name = "txt_change"
                    b_change.SetBounds(8, 72, 96, 28) : b_change.Text = "Ändern" : b_change.DialogResult = DialogResult.OK
                    b_ignore.SetBounds(112, 72, 96, 28) : b_ignore.Text = "Ignorieren" : b_ignore.DialogResult = DialogResult.Ignore
                    b_add.SetBounds(216, 72, 96, 28) : b_add.Text = "Hinzufügen" : b_add.DialogResult = DialogResult.Yes
                    b_cancel.SetBounds(320, 72, 92, 28) : b_cancel.Text = "Abbrechen" : b_cancel.DialogResult = DialogResult.Cancel
                    f.Controls.AddRange(New System.Windows.Forms.Control() {lbl, txt, b_change, b_ignore, b_add, b_cancel})
                    f.AcceptButton = b_change : f.CancelButton = b_cancel
                    Select Case f.ShowDialog()
                        Case DialogResult.OK
                            doc.Text = doc.Text.Substring(0, found.Index) & txt.Text & doc.Text.Substring(found.Index + found.Length)
                            start = found.Index + txt.Text.Length
                        Case DialogResult.Ignore
                            ignored.Add(found.Value)
                        Case DialogResult.Yes
                            Application.Dictionaries.Add(found.Value)
                            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Application.CustomDictionary))
                            IO.File.AppendAllText(Application.CustomDictionary, found.Value & vbLf)
                        Case Else
                            Return 0
                    End Select
                End Using
            Loop
            Return -1
        End Function
    End Class
End Namespace
