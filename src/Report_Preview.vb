Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toolbar
Imports DataDynamics.ActiveReports.Viewer
Imports System
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class Report_Preview

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as an empty report so Load has something to run; SetReport replaces it.
    ''' </summary>
    Private m_rpt As New DataDynamics.ActiveReports.ActiveReport
	Private retval As Integer
    ''' <summary>
    ''' Er soll den Printer-Button im Toolbar einblenden, falls die Programmversion dies zulässt.
    ''' </summary>
    ''' <remarks>Boolean</remarks>
    Public show_toolbar As Boolean = True

    ''' <summary>
    ''' Er soll die Wasserzeichen ausblenden, wenn wir aus dem Cockpit kommen.
    ''' </summary>
    ''' <remarks>Boolean</remarks>
    Public designer As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Public Sub SetReport(ByRef report As ActiveReport)
        Try
            m_rpt = report
        Catch e As Exception
            MsgBox("Error: " & e.Message & vbCrLf & "Stack:" & vbCrLf & e.StackTrace & vbCrLf & e.StackTrace, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Any exception only shows up in a message box, and the viewer is then left without this
    ''' document.
    ''' </summary>
    Private Sub showReport(ByRef rpt As ActiveReport)
        Try
            db_functions.set_extra_field(rpt)

            'der folgende Switch sollte eigentlich überflüssig sein, funktionierte aber bei einem Kunden nicht, wohl wegen einem Konfigurationsfehler an seinem Drucker
            rpt.Document.Printer.PrinterName = ""

            'Wir brauchen dies für den Fall, dass wir die Reports in Word anzeigen wollen.
            db_functions.patch_oledb(rpt)

            ' The report has to run before its document goes to the viewer, so the viewer receives
            ' the generated pages.
            rpt.Run(False)
            Me.Viewer1.Document = rpt.Document
        Catch e As Exception
            MsgBox("Error:" & vbCrLf & " " & e.Message & vbCrLf & "Stack:" & vbCrLf & e.StackTrace & vbCrLf & "Source:" & vbCrLf & e.StackTrace, MsgBoxStyle.Exclamation)
        End Try
    End Sub

	''' <summary>
	''' Tools are picked by fixed position in the viewer toolbar, so a changed toolbar layout would
	''' hide the wrong buttons.
	''' </summary>
	Public Sub handle_toolbar()

        'Wir entfernen den Butten page setup
        Dim tsi As Object = Me.Viewer1.Toolbar.Tools.Item(20)
        tsi.Visible = False

        ' TurnOff the Print button on the toolbar
        tsi = Me.Viewer1.Toolbar.Tools.Item(0)
        tsi.Visible = False

        ' TurnOff the Open button on the toolbar
        tsi = Me.Viewer1.Toolbar.Tools.Item(1)
        tsi.Visible = False

        ' TurnOff the Folder Settings button on toolbar
        tsi = Me.Viewer1.Toolbar.Tools.Item(21)
        tsi.Visible = False

        ' display the print button on the toolbar
        tsi = Me.Viewer1.Toolbar.Tools.Item(2)

        If show_toolbar Then
            tsi.Caption = "Drucken"
            tsi.ToolTip = "Dokument drucken"
            ' ToolClick recognises the print button only by this Id. Without show_toolbar the
            ' button stays hidden and printing cannot be reached from the toolbar.
            tsi.Id = 99
        Else
            tsi = Me.Viewer1.Toolbar.Tools.Item(2)
            tsi.Visible = False
        End If
    End Sub

    Public Sub myprint()

        ' In designer mode, or when WSS.WSC is Nothing, the confirmation is skipped and printing
        ' starts at once.
        If designer = False AndAlso Not WSS.WSC Is Nothing Then

            Select Case WSS.WSC.status
                Case 1, 2, 4

                    Dim new_form As New Drucken()
                    ' Reset first so a value left from an earlier call cannot let printing
                    ' through. Printing continues only if the dialog sets a non-zero value.
                    WSS.WSC.retval = 0
                    new_form.ShowDialog()
                    If WSS.WSC.retval = 0 Then
                        Exit Sub
                    End If
            End Select

        End If

        'von nun an ist alles egal
        CType(m_rpt.Document.Printer, System.Drawing.Printing.PrintDocument).PrinterSettings = WSS.stampante
        ' The settings from WSS.stampante applied just above replace the document's own printer
        ' before printing.
        m_rpt.Document.Print(True, True)

    End Sub

    Private Sub Report_Preview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If m_rpt Is Nothing Then
            MsgBox("Das Dokument ist leer !", MsgBoxStyle.Exclamation)
            Me.Close()
            Exit Sub
        End If

        showReport(m_rpt)
		handle_toolbar()

	End Sub

    Public Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick
        ' based on the id of the tool that cause the event
        ' determine which tool was clicked and print for us.
        If e.Tool.Id = 99 Then   'The print button was clicked - the id we assigned earlier.
            myprint()
        End If
    End Sub
End Class
