' Stand-in for DataDynamics.ActiveReports.Document: the pages a report run produces, their bookmarks and printing.
Imports System.Drawing.Printing

Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Bookmark
        Public Property Label As String
        ''' <summary>1-based number of the page the bookmark points to.</summary>
        Public Property PageNumber As Integer
    End Class

    Public Class Page
        Friend Owner As Document
        Friend ReadOnly Items As New List(Of ARControl)
        Friend Watermark As Image
        ''' <summary>Paper size in inches.</summary>
        Friend Width, Height As Single

        Public Sub AddBookmark(ByVal label As String, ByVal y As Single)
            Owner.Bookmarks.Add(New Bookmark With {.Label = label, .PageNumber = Owner.Pages.IndexOf(Me) + 1})
        End Sub

        ''' <summary>Draws the page with its top left corner at (ox, oy) pixels and ppi pixels per inch.</summary>
        Friend Sub Draw(ByVal g As Graphics, ByVal ox As Single, ByVal oy As Single, ByVal ppi As Single)
            If Watermark IsNot Nothing Then
                Dim k As Single = Math.Min(Width * ppi / Watermark.Width, Height * ppi / Watermark.Height)
                g.DrawImage(Watermark, ox + (Width * ppi - Watermark.Width * k) / 2, oy + (Height * ppi - Watermark.Height * k) / 2, Watermark.Width * k, Watermark.Height * k)
            End If
            For Each c As ARControl In Items
                c.Draw(g, ox, oy, ppi)
            Next
        End Sub
    End Class

    ''' <summary>The report's printer: a PrintDocument that prints the document's pages.</summary>
    Public Class Printer
        Inherits PrintDocument
        Private ReadOnly _doc As Document
        Private _next As Integer

        Friend Sub New(ByVal doc As Document)
            _doc = doc
        End Sub

        ''' <summary>"" selects the default printer.</summary>
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                If value = "" Then PrinterSettings = New PrinterSettings Else PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            _next = If(PrinterSettings.PrintRange = PrintRange.SomePages, Math.Max(PrinterSettings.FromPage - 1, 0), 0)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim last As Integer = _doc.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then last = Math.Min(last, PrinterSettings.ToPage - 1)
            ' In points: Mono's print surface misplaces text drawn in the default unit.
            e.Graphics.PageUnit = GraphicsUnit.Point
            If _next <= last Then _doc.Pages(_next).Draw(e.Graphics, -e.PageSettings.HardMarginX * 0.72F, -e.PageSettings.HardMarginY * 0.72F, 72)
            _next += 1
            e.HasMorePages = _next <= last
        End Sub
    End Class

    Public Class Document
        Public Property Name As String = ""
        Public ReadOnly Property Pages As New System.Collections.ObjectModel.Collection(Of Page)
        Public ReadOnly Property Bookmarks As New System.Collections.ObjectModel.Collection(Of Bookmark)
        Public ReadOnly Property Printer As Printer
        Friend Landscape As Boolean

        Public Sub New()
            Printer = New Printer(Me)
        End Sub

        ''' <summary>Prints all pages, after the printer dialog if asked; showStatus shows the progress window.</summary>
        Public Sub Print(ByVal showPrintDialog As Boolean, ByVal showStatusDialog As Boolean)
            If showPrintDialog Then
                Using dlg As New PrintDialog With {.Document = Printer, .AllowSomePages = True}
                    dlg.PrinterSettings.MaximumPage = Pages.Count
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End If
            Printer.DocumentName = Name
            Printer.DefaultPageSettings.Landscape = Landscape
            Printer.PrintController = If(showStatusDialog, CType(New PrintControllerWithStatusDialog(New StandardPrintController), PrintController), New StandardPrintController)
            Printer.Print()
        End Sub

        ''' <summary>Finds the first page showing text, or holding a control of that name; pageIndex is 0-based.</summary>
        Public Function Find(ByVal text As String, ByRef pageIndex As Integer) As Boolean
            For i As Integer = 0 To Pages.Count - 1
                For Each c As ARControl In Pages(i).Items
                    Dim t As ARTextControl = TryCast(c, ARTextControl)
                    If c.Name = text OrElse (t IsNot Nothing AndAlso t.ShownText().Contains(text)) Then
                        pageIndex = i
                        Return True
                    End If
                Next
            Next
            Return False
        End Function

        ''' <summary>Lays the report's sections out on pages: header and footer on each page, the detail
        ''' sections flowing down the pages, grown text boxes pushing what lies below them.</summary>
        Friend Sub Build(ByVal rpt As ActiveReport)
            Pages.Clear()
            Bookmarks.Clear()
            Landscape = rpt.Landscape
            Dim pw As Single = rpt.PaperSize.Width / 100.0F, ph As Single = rpt.PaperSize.Height / 100.0F
            If Landscape Then
                Dim t As Single = pw : pw = ph : ph = t
            End If
            Dim ml As Single = rpt.Margins.Left / 100.0F, mt As Single = rpt.Margins.Top / 100.0F, mb As Single = rpt.Margins.Bottom / 100.0F
            Dim header As Section = Nothing, footer As Section = Nothing
            Dim stream As New List(Of ARControl)
            Dim y As Single = 0
            For Each s As Section In rpt.Sections
                If Not s.Visible Then Continue For
                If TypeOf s Is PageHeader Then
                    header = s
                ElseIf TypeOf s Is PageFooter Then
                    footer = s
                Else
                    Dim grown As New List(Of KeyValuePair(Of Single, Single))
                    For Each c As ARControl In s.Controls.OrderBy(Function(x) x.Top)
                        Dim cl As ARControl = c.Clone()
                        Dim top As Single = c.Top
                        cl.Top = y + c.Top + grown.Where(Function(kv) kv.Key <= top + 0.001F).Sum(Function(kv) kv.Value)
                        Dim tb As TextBox = TryCast(c, TextBox)
                        If tb IsNot Nothing AndAlso s.CanGrow Then
                            Dim h As Single = tb.TextHeight()
                            If h > c.Height Then
                                cl.Height = h
                                grown.Add(New KeyValuePair(Of Single, Single)(c.Top + c.Height, h - c.Height))
                            End If
                        End If
                        stream.Add(cl)
                    Next
                    y += s.Height + grown.Sum(Function(kv) kv.Value)
                End If
            Next
            Dim hh As Single = If(header Is Nothing, 0, header.Height), fh As Single = If(footer Is Nothing, 0, footer.Height)
            Dim avail As Single = ph - mt - mb - hh - fh
            Dim page As Page = NewPage(rpt, pw, ph, ml, mt, mb, header, footer)
            Dim pageStart As Single = 0, used As Boolean = False
            For Each c As ARControl In stream.OrderBy(Function(x) x.Top)
                Dim local As Single = Math.Max(0, c.Top - pageStart)
                If TypeOf c Is PageBreak OrElse (used AndAlso local + c.Height > avail) Then
                    page = NewPage(rpt, pw, ph, ml, mt, mb, header, footer)
                    pageStart = c.Top : local = 0 : used = False
                    If TypeOf c Is PageBreak Then Continue For
                End If
                Dim t As TextBox = TryCast(c, TextBox), bottom As Single = c.Top + c.Height
                ' A text box longer than the rest of the page goes on over the next pages.
                While t IsNot Nothing AndAlso local + t.Height > avail
                    Dim shown As String = t.ShownText()
                    Dim n As Integer = t.FitChars(avail - local)
                    If n <= 0 OrElse n >= shown.Length Then Exit While
                    Dim head As ARControl = t.Clone()
                    head.DataField = ""
                    CType(head, TextBox).Text = shown.Substring(0, n)
                    head.Height = avail - local
                    Place(page, head, ml, mt + hh + local)
                    t.DataField = ""
                    t.Text = shown.Substring(n).TrimStart()
                    t.Height = t.TextHeight()
                    pageStart = bottom - t.Height : local = 0
                    page = NewPage(rpt, pw, ph, ml, mt, mb, header, footer)
                End While
                Place(page, c, ml, mt + hh + local)
                used = True
            Next
        End Sub

        Private Sub Place(ByVal p As Page, ByVal c As ARControl, ByVal ml As Single, ByVal top As Single)
            c.Left += ml
            c.Top = top
            p.Items.Add(c)
        End Sub

        Private Function NewPage(ByVal rpt As ActiveReport, ByVal pw As Single, ByVal ph As Single, ByVal ml As Single, ByVal mt As Single, ByVal mb As Single, ByVal header As Section, ByVal footer As Section) As Page
            Dim p As New Page With {.Owner = Me, .Width = pw, .Height = ph, .Watermark = rpt.Watermark}
            For Each s As Section In {header, footer}
                If s Is Nothing Then Continue For
                Dim top As Single = If(s Is header, mt, ph - mb - s.Height)
                For Each c As ARControl In s.Controls
                    Dim cl As ARControl = c.Clone()
                    cl.Left += ml
                    cl.Top += top
                    p.Items.Add(cl)
                Next
            Next
            Pages.Add(p)
            Return p
        End Function
    End Class

End Namespace
