Imports System.Drawing.Printing

''' <summary>
''' Plain-text printing: the text module editor's preview MyPrintPreview and Printing.PrintText, their
''' documents printed through a preview controller into page images.
''' </summary>
Public Class PrintingTests
    Inherits FormTest

    ''' <summary>
    ''' Page images taken from the preview controller after each print of a document made by
    ''' NewPrintText. They pile up over every print in a test, so pages.Single() checks that the
    ''' whole test printed exactly one page.
    ''' </summary>
    Private ReadOnly pages As New List(Of Image)
    ''' <summary>
    ''' One entry per PrintPage event, with the Landscape setting the page was printed with. Its
    ''' length counts pages printed, not print jobs.
    ''' </summary>
    Private ReadOnly landscape As New List(Of Boolean)
    ''' <summary>
    ''' Counts BeginPrint events, that is, the print jobs the document started.
    ''' </summary>
    Private prints As Integer

    ''' <summary>
    ''' Locks the whole bitmap as 32bpp ARGB and copies its raw bytes, stride padding included. Two
    ''' images of the same size and content then compare byte for byte. The assignment to Bitmap
    ''' works only when the page image is a Bitmap.
    ''' </summary>
    Private Shared Function Pixels(ByVal img As Image) As Byte()
        Dim b As Bitmap = img
        Dim d As Imaging.BitmapData = b.LockBits(New Rectangle(Point.Empty, b.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim px(d.Stride * d.Height - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(d.Scan0, px, 0, px.Length)
        b.UnlockBits(d)
        Return px
    End Function

    ''' <summary>
    ''' A white, opaque page has every byte at 255, so any channel byte below 128 counts as ink.
    ''' </summary>
    Private Shared Function HasInk(ByVal img As Image) As Boolean
        Return Pixels(img).Any(Function(v) v < 128)
    End Function

    ''' <summary>A PrintText whose document prints into page images; the constructor's message box (Mono's preview dialog has no toolbar at that index) is answered.</summary>
    Private Function NewPrintText(ByVal ParamArray text() As String) As EndUserDesigner.Printing.PrintText
        Dim pt As EndUserDesigner.Printing.PrintText
        Using New DialogDriver()
            pt = If(text.Length = 0, New EndUserDesigner.Printing.PrintText(), New EndUserDesigner.Printing.PrintText(text(0)))
        End Using
        ' The document is read from the private member PD through reflection.
        Dim pd As PrintDocument = Member(pt, "PD")
        Dim pc As New PreviewPrintController
        ' The preview controller is set at the start of every print of this document, so each
        ' print turns into page images instead of going to a printer.
        AddHandler pd.BeginPrint, Sub()
                                      prints += 1
                                      pd.PrintController = pc
                                  End Sub
        AddHandler pd.PrintPage, Sub(s As Object, e As PrintPageEventArgs) landscape.Add(e.PageSettings.Landscape)
        ' When a job ends, its pages are copied out of the shared controller pc.
        AddHandler pd.EndPrint, Sub() pages.AddRange(pc.GetPreviewPageInfo().Select(Function(p) p.Image))
        Return pt
    End Function

    <Fact>
    Public Sub PrintTextPrintsItsText()
        NewPrintText("Hallo Welt").Print()
        ' The short text fits on one page, and that page carries ink.
        Assert.True(HasInk(pages.Single()))
    End Sub

    <Fact>
    Public Sub PrintTextReportsAnErrorWhilePrinting()
        Using d As New DialogDriver()
            ' PrintText made without text fails while printing; the driver records the title of
            ' the error box that appears.
            NewPrintText().Print()
            Assert.Contains("Fehler: Drucken", d.Titles)
        End Using
    End Sub

    <Fact>
    Public Sub PrintTextPrintDialogPrintsOnce()
        Dim pt = NewPrintText("Hallo Welt")
        ' Answering OK confirms the print dialog.
        Using New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            pt.PrintDialog()
        End Using
        ' Confirming the dialog starts exactly one print job.
        Assert.Equal(1, prints)
        Assert.True(HasInk(pages.Single()))
    End Sub

    <Fact>
    Public Sub PrintTextKeepsLandscapeWhenThePrintDialogIsConfirmed()
        Dim pt = NewPrintText("Hallo Welt")
        pt.Landscape = True
        pt.Print()
        Using New DialogDriver(DialogDriver.Answer(DialogResult.OK))
            ' The second Print meets a dialog, answered OK. The page setting seen in PrintPage
            ' must still be landscape, as it was for the first, direct print.
            pt.Print()
        End Using
        Assert.Equal({True, True}, landscape.ToArray())
    End Sub

    ''' <summary>Drucken in the preview: Initialize, then PD1 prints (here into page images).</summary>
    Private Shared Function Print(ByVal f As MyPrintPreview) As Image()
        ' Initialize is private, so it is called through reflection, as the preview's own event
        ' would call it.
        Raise(f, "Initialize")
        Dim pc As New PreviewPrintController
        f.PD1.PrintController = pc
        f.PD1.Print()
        Return pc.GetPreviewPageInfo().Select(Function(p) p.Image).ToArray()
    End Function

    <Fact>
    Public Sub PreviewPrintsOnlyTheChosenPageRange()
        ' 3000 words "W1 W2 … W3000", enough text to fill at least three pages.
        Dim f As New MyPrintPreview(String.Join(" ", Enumerable.Range(1, 3000).Select(Function(i) "W" & i)))
        forms.Add(f)
        Dim all As Image() = Print(f)
        Assert.True(all.Length >= 3)
        ' Only page 2 is asked for. The single image that comes out must match the second page of
        ' the full print pixel for pixel, so the range picks the right page and not just the first
        ' one.
        f.PD1.PrinterSettings.PrintRange = PrintRange.SomePages
        f.PD1.PrinterSettings.FromPage = 2
        f.PD1.PrinterSettings.ToPage = 2
        Dim some As Image() = Print(f)
        Assert.Equal(1, some.Length)
        Assert.True(Pixels(all(1)).SequenceEqual(Pixels(some(0))))
    End Sub
End Class
