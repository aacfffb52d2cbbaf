' Lays plain text out word by word into pages for preview and printing, wrapping at the usable
' width and breaking over-wide words character by character. PD1's PrintPage handler calls
' DrawPage once per page. DrawPage keeps its place in the word array across calls through AktWort,
' AktBuchstabe and FirstTime, and sets more_pages to say whether another page follows. Initialize
' resets the page counters and FirstTime, and runs on load and before printing. Toolbar buttons
' and shortcut keys route to zoom, page navigation, printer selection and printing; printing
' closes the form with OK, which Print reports as True.
Imports DotNetWidgets
Imports System.Drawing.Printing

Public Class MyPrintPreview

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        DialogResult = DialogResult.Cancel
        ' Without a text argument, the form's own caption becomes the text to lay out.
        _Text = Me.Text
        Preview = True
    End Sub

    Public Sub New(ByVal Text As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        DialogResult = DialogResult.Cancel
        ' The parameter hides Me.Text, so the passed string is used, not the caption.
        _Text = Text
        Preview = True
    End Sub

    Private m_ColumnWidth As Integer
    Private m_ContainerHeight As Integer
    Private m_ContainerWidth As Integer
    Private m_CurrentEndColumn As Integer
    Private m_CurrentEndHour As Integer
    Private m_CurrentPage As Integer
    Private m_CurrentStartColumn As Integer
    Private m_CurrentStartHour As Integer
    Private m_HeaderHeight As Integer
    Private m_HeaderLeft As Integer
    Private m_HeaderText1, m_HeaderText2 As String
    Private m_Header1Top, m_Header2Top As Integer
    Private m_LabelHeight As Integer
    Private m_Label1Top, m_Label2Top As Integer
    Private m_PageCount As Integer
    Private m_RowHeight As Integer
    Private m_SeparatorHeight As Integer
    ''' <summary>
    ''' FirstTime set means the next DrawPage call splits _Text afresh and starts at the first word.
    ''' </summary>
    Private FirstTime, Preview As Boolean
    Private more_pages As Boolean

    Private _Text As String
    ''' <summary>
    ''' Elements of _Text split on spaces, with each line break as an element of its own.
    ''' </summary>
    Private wörter As String() = Nothing
    ''' <summary>
    ''' Next element to place, and next character within a word being broken across lines or pages;
    ''' both survive between DrawPage calls.
    ''' </summary>
    Private AktWort, AktBuchstabe As Integer

    Private PS As New PageSetupDialog
    Private PrintD As New PrintDialog
    Private lands As Boolean


    Private FColor As Brush = Brushes.Black
    Private _Font As Font = New Font("Microsoft Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    Private FSize As Single = 10
    Private FStyle As FontStyle = FontStyle.Regular

    ''' <summary>
    ''' Must run before each layout pass so that page counting and word position restart from the
    ''' beginning.
    ''' </summary>
    Private Sub Initialize()
        m_CurrentPage = 1
        m_PageCount = 0
        cboPageLayout.Text = "1 x 1 Seiten"
        PPC1.AutoZoom = True
        FirstTime = True
    End Sub

    Private Sub DrawPage(ByVal g As Graphics)
        Try
            Dim linke_Grenze, rechte_Grenze, obere_Grenze As Decimal
            Dim untere_Grenze As Decimal
            Dim break_wide As Integer
            Dim break_top As Integer
            Dim to_small As Boolean
            Dim break_wide_pixel, break_top_pixel As Int32
            Dim pixelHeight, pixelWidth As Decimal
            Dim AktZeile As String
            Dim AktThree As Boolean
            Dim pageUnitWidth As Integer
            Dim pageUnitHeight As Integer
            Dim aktOffsetTop As Integer = 0
            Dim puffer As String
            Dim wort As String
            Dim SizeF As System.Drawing.SizeF

            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

            linke_Grenze = PD1.DefaultPageSettings.Margins.Left() / 2 'Orginal dividieren durch 2
            rechte_Grenze = PD1.DefaultPageSettings.Margins.Right()
            obere_Grenze = PD1.DefaultPageSettings.Margins.Top / 2
            untere_Grenze = PD1.DefaultPageSettings.Margins.Bottom()


            ' Left and top margins are halved while three right and four bottom margins are
            ' subtracted; with bounds 850 x 1100 and all margins 100 this gives a width of 850 -
            ' 50 - 300 = 500 and a height of 1100 - 50 - 400 = 650.
            pageUnitWidth = Convert.ToInt32(PD1.DefaultPageSettings.Bounds.Width() - linke_Grenze - (3 * rechte_Grenze))
            pageUnitHeight = Convert.ToInt32(PD1.DefaultPageSettings.Bounds.Height() - obere_Grenze - (4 * untere_Grenze))

            AktZeile = ""

            ' Counts pages laid out in this pass, including ones drawn under an empty clip;
            ' PrintPageDown and the page-range logic read it.
            m_PageCount = m_PageCount + 1

            If FirstTime Then
                ' Padding line breaks with spaces makes Split return them as separate elements,
                ' e.g. "ab" & vbCrLf & "cd" gives "ab", vbCrLf, "cd".
                wort = _Text.Replace(vbCrLf, " " & vbCrLf & " ")
                wörter = wort.Split(" ")
                AktZeile = ""
                puffer = ""
                AktWort = 0
                FirstTime = False
                more_pages = False
            End If

            If FirstTime = False Then
                Do
                    puffer = wörter(AktWort)
                    SizeF = g.MeasureString(puffer, _Font)
                    ' A word wider than the whole line is broken starting at AktBuchstabe, which
                    ' is nonzero when a previous page stopped inside this word.
                    If SizeF.Width > pageUnitWidth Then
                        wort = ""
                        Do
                            SizeF = g.MeasureString(AktZeile + puffer.Chars(AktBuchstabe), _Font)
                            If SizeF.Width < pageUnitWidth Then
                                AktZeile = AktZeile + puffer.Chars(AktBuchstabe)
                                AktBuchstabe = AktBuchstabe + 1
                            Else
                                ' The line is full, so it is drawn and the offset moves down by
                                ' its measured height.
                                g.DrawString(AktZeile, _Font, FColor, linke_Grenze, obere_Grenze + aktOffsetTop)
                                aktOffsetTop = aktOffsetTop + g.MeasureString(AktZeile, _Font).Height
                                ' No room is left for another line: AktWort still points at this
                                ' word and AktBuchstabe at its next character, so the next page
                                ' continues mid-word.
                                If aktOffsetTop > pageUnitHeight - g.MeasureString(AktZeile, _Font).Height Then
                                    aktOffsetTop = 0
                                    more_pages = True
                                    Return
                                End If
                                AktZeile = ""
                            End If
                        Loop Until AktBuchstabe >= puffer.Length
                        ' The rest of the broken word gets its own line, and the character index
                        ' is reset for the next long word.
                        g.DrawString(AktZeile, _Font, FColor, linke_Grenze, obere_Grenze + aktOffsetTop)
                        aktOffsetTop = aktOffsetTop + g.MeasureString(AktZeile, _Font).Height
                        AktZeile = ""
                        AktBuchstabe = 0
                        AktWort = AktWort + 1
                    ElseIf puffer = vbCrLf Then
                        g.DrawString(AktZeile, _Font, FColor, linke_Grenze, obere_Grenze + aktOffsetTop)
                        aktOffsetTop = aktOffsetTop + g.MeasureString(AktZeile, _Font).Height
                        AktZeile = ""
                        AktWort = AktWort + 1
                    Else
                        ' Fit is measured without the trailing space that is then appended; if the
                        ' word does not fit, AktWort stays put so the same word is tried again on
                        ' the emptied line.
                        SizeF = g.MeasureString(AktZeile + puffer, _Font)
                        If SizeF.Width < pageUnitWidth Then
                            AktZeile = AktZeile + puffer + " "
                            AktWort = AktWort + 1
                        Else
                            g.DrawString(AktZeile, _Font, FColor, linke_Grenze, obere_Grenze + aktOffsetTop)
                            aktOffsetTop = aktOffsetTop + g.MeasureString(AktZeile, _Font).Height
                            AktZeile = ""
                        End If
                    End If
                    ' After each step, the page is full once the pending line would no longer fit;
                    ' AktWort is stepped back one element and the next call resumes from there.
                    If aktOffsetTop > pageUnitHeight - g.MeasureString(AktZeile, _Font).Height Then
                        aktOffsetTop = 0
                        AktWort = AktWort - 1
                        more_pages = True
                        Exit Do
                    End If
                Loop Until (AktWort > wörter.Length - 1)
                ' Every element has been consumed, so the pending line is drawn and no further
                ' page is requested.
                If AktWort >= wörter.Length Then
                    g.DrawString(AktZeile, _Font, FColor, linke_Grenze, obere_Grenze + aktOffsetTop)
                    more_pages = False
                End If
            End If

        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True only when the dialog closes with OK, which PrintDocument sets after sending the
    ''' document to the printer.
    ''' </summary>
    Public Function Print() As Boolean
        Return (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
    End Function

    ''' <summary>
    ''' This dialog is not bound to PD1; on OK only the layout state is reset through PrintPreview.
    ''' </summary>
    Private Sub PrintConfig()
        Dim PrintC As New PrintDialog
        If PrintC.ShowDialog = DialogResult.OK Then
            PrintPreview()
        End If
    End Sub

    Private Sub PrintDocument()
        Dim PrintC As New PrintDialog
        ' Bound to PD1 with page ranges allowed; PrintPageHandler reads the chosen range from
        ' PD1.PrinterSettings.
        PrintC.Document = PD1
        PrintC.AllowSomePages = True
        PrintC.ShowNetwork = True
        If PrintC.ShowDialog = DialogResult.OK Then
            PPC1.Document.PrinterSettings = PrintC.PrinterSettings
            ' Resets state so that the printed pass starts again at the first word with a page
            ' count of zero.
            Initialize()
            ' StandardPrintController prints without the status dialog; the preview has put its own in its place.
            PPC1.Document.PrintController = New StandardPrintController
            PPC1.Document.Print()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub PrintPageDown()
        ' StartPage stops at m_PageCount, the number of pages laid out in the last pass.
        If PPC1.StartPage < m_PageCount Then
            PPC1.StartPage += 1
        End If
    End Sub

    Private Sub PrintPageUp()
        If PPC1.StartPage > 0 Then
            PPC1.StartPage -= 1
        End If
    End Sub

    Private Sub PrintPreview()
        Initialize()
    End Sub

    Private Sub PrintZoomIn()
        PPC1.Zoom = PPC1.Zoom + 0.05
    End Sub

    Private Sub PrintZoomOut()
        ' Zoom is lowered only while above 0.05, so it stays positive.
        If PPC1.Zoom > 0.05 Then
            PPC1.Zoom = PPC1.Zoom - 0.05
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Resets layout state before the preview first renders.
        PrintPreview()
    End Sub

    Private Sub CommandButtonClickHandler(ByVal sender As Object, ByVal e As DotNetToolbarItemClickEventArgs) Handles barCommand.ButtonClick
        Try
            ' Buttons are identified by ImageIndex (0 print, 1 zoom out, 2 zoom in, 3 page up, 4
            ' page down, 5 printer choice, 6 close); an item that is not a DotNetToolbarButtonItem
            ' fails the cast, and the exception is ignored.
            Select Case CType(e.Button, DotNetToolbarButtonItem).ImageIndex
                Case 0
                    PrintDocument()
                    ' PrintDocument closes the form only after printing; this also closes it when
                    ' the printer dialog is cancelled, leaving DialogResult as Cancel.
                    Me.Close()
                Case 1
                    PrintZoomOut()
                Case 2
                    PrintZoomIn()
                Case 3
                    PrintPageUp()
                Case 4
                    PrintPageDown()
                Case 5
                    PrintConfig()
                Case 6
                    Me.Close()
            End Select
        Catch e1 As InvalidCastException
        End Try
    End Sub

    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        ' Only Ctrl on its own; Ctrl+D prints and Ctrl+S closes, matching the & keys of
        ' "&Drucken" and "&Schließen". With Ctrl held the char codes are 4 and 19.
        If Control.ModifierKeys = Keys.Control Then
            Dim args As DotNetToolbarItemClickEventArgs
            Select Case charCode
                Case ChrW(4)
                    ' The synthetic click goes through the toolbar handler, so the button's
                    ' ImageIndex picks the action.
                    args = New DotNetToolbarItemClickEventArgs(btnPrint)
                    CommandButtonClickHandler(Me, args)
                    Return True
                Case ChrW(19)
                    args = New DotNetToolbarItemClickEventArgs(btnClose)
                    CommandButtonClickHandler(Me, args)
                    Return True
            End Select

        End If
        Return MyBase.ProcessDialogChar(charCode)
    End Function


    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            ' Enter prints and closes, then still passes the key on to base processing; Escape
            ' closes and consumes the key.
            Case Keys.Return
                PrintDocument()
                Me.Close()
            Case Keys.Escape
                Me.Close()
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD1.PrintPage
        ' Every coordinate DrawPage computes from PageSettings is treated as points.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Of a page range, the pages before it are laid out without drawing and the last ends printing.
        Dim ps As PrinterSettings = PD1.PrinterSettings
        If ps.PrintRange = PrintRange.SomePages Then
            ' An empty clip makes the DrawPage calls draw nothing while they still advance the
            ' word position and m_PageCount; with FromPage 3, pages 1 and 2 are laid out unseen
            ' and page 3 is drawn below.
            e.Graphics.SetClip(RectangleF.Empty)
            Do While m_PageCount < ps.FromPage - 1
                DrawPage(e.Graphics)
            Loop
            e.Graphics.ResetClip()
        End If
        DrawPage(e.Graphics)
        ' With a range ending at ToPage 4, printing stops once m_PageCount reaches 4, even if text
        ' remains.
        e.HasMorePages = more_pages AndAlso (ps.PrintRange <> PrintRange.SomePages OrElse m_PageCount < ps.ToPage)
    End Sub


    Private Sub PageSelectHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPageLayout.SelectedIndexChanged
        Try
            ' Expects "R x C ..." text, reading rows from character 0 and columns from character
            ' 4, so "2 x 3 Seiten" gives 2 rows and 3 columns; text that fails to parse leaves the
            ' layout unchanged.
            PPC1.Rows = Integer.Parse(cboPageLayout.Text.Substring(0, 1))
            PPC1.Columns = Integer.Parse(cboPageLayout.Text.Substring(4, 1))
            PPC1.AutoZoom = True
        Catch
        End Try
    End Sub

End Class
