Namespace Printing
Public Class PrintText ' Klasse die die Drucken von nur Coletten erlaubt

#Region " Variablen "
	''' <summary>
	''' WithEvents is needed for PD_PrintPage and PD_BeginPrint to receive the document's events.
	''' </summary>
	Private WithEvents PD As New Drawing.Printing.PrintDocument
	Private FirstTime As Boolean
	Private Preview As Boolean
	Private CancelPrint As Boolean
	Private _Text As String				' String der zu Druckenden Coletten enthaelt
	Private wörter() As String = Nothing
	Private AktWort As Integer
	Private AktBuchstabe As Integer
	Private PS As New Windows.Forms.PageSetupDialog
	Private PrintD As New PrintDialog
	Private Prev As New PrintPreviewDialog
	Private PrintC As New Drawing.Printing.StandardPrintController 'kein Pagedialog
	Private lands As Boolean
	Private FColor As Brush = Brushes.Black
	Private _Font As New Drawing.Font("Microsoft Arial", 12, FontStyle.Regular, GraphicsUnit.Point)
	Private FSize As Single = 12
	Private FStyle As FontStyle = FontStyle.Regular
#End Region


#Region " Konstruktor "

	Public Sub New()
		Preview = True
	End Sub

	''' <summary>
	''' _Text and Prev.Document are set before the Try, so a failure there only leaves the
	''' dialog's own texts.
	''' </summary>
	Public Sub New(ByVal Text As String)        ' Konstruktor mit Text

		_Text = Text
		' Preview True makes the first BeginPrint skip the print dialog.
		Preview = True
		Prev.Document = PD
		Prev.Document.PrintController = PrintC
		Try
			' The toolbar and button are taken by position inside PrintPreviewDialog; a different
			' layout throws here.
			Dim Bu As Button = Prev.Controls(1).Controls(2) 'Button "Schließen" in den Print preview Dialog ändern
			Bu.Size = New Size(120, 20)
			Bu.Text = "Schließen"

			With Prev.Controls(1)           ' Tool bar vom Printpreviewdialog mit Button(Tips) füllen....
				Dim b As ToolBar = Prev.Controls(1)
				b.Buttons(0).ToolTipText = "Drucken"
				b.Buttons(1).ToolTipText = "Ansicht"

				b.Buttons(3).ToolTipText = "eine Seite"
				b.Buttons(4).ToolTipText = "zwei Seiten"
				b.Buttons(5).ToolTipText = "drei Seiten"
				b.Buttons(6).ToolTipText = "vier Seiten"
				b.Buttons(7).ToolTipText = "sechs Seiten"

				Dim l As Windows.Forms.Label = .Controls(0)
				l.Text = "Seite"
			End With
		Catch Excep As Exception
			MsgBox(Excep.Message & vbCr & Excep.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Preview laden")
		End Try
	End Sub

#End Region


#Region " Eigenschaften "

	Public Property ForeColor() As Brush
		Get
			Return Me.FColor
		End Get
		Set(ByVal Value As Brush)
			Me.FColor = Value
		End Set
	End Property

	Public Property Font(ByVal Schrift As Font) As Font
		Get
			Return Me._Font
		End Get
		Set(ByVal Value As Font)
			Me._Font = Value
		End Set
	End Property

	''' <summary>
	''' The setter also writes to PD, so the page bounds used in PrintPage follow it.
	''' </summary>
	Public Property Landscape() As Boolean
		Get
			Return Me.lands
		End Get
		Set(ByVal Value As Boolean)
			Me.lands = Value
			PD.DefaultPageSettings.Landscape = Value
		End Set
	End Property

#End Region


#Region " Methoden "

	Public Sub Print()
		PD.PrintController = PrintC
		PD.Print()
	End Sub

	Public Sub PrintPreviewDialog(ByVal Header As String)
		Prev.Text = "Vorschau für " & Header
		Prev.Location = New Point(10, 50)
		Prev.Size = New Size(700, 500)
		Prev.WindowState = FormWindowState.Maximized
		Prev.Scale(1)

		Prev.ShowDialog()
	End Sub

	Public Sub PageSetupDialog()
		PS.Document = PD
		PS.AllowOrientation = True
		PS.ShowDialog()
	End Sub

	''' <summary>
	''' PD.Print raises BeginPrint, which shows its own dialog once Preview is False.
	''' </summary>
	Public Sub PrintDialog()
		PrintD.Document = PD
		PrintD.Document.PrintController = PrintC
		PrintD.AllowSomePages = False
		PrintD.ShowNetwork = True
		If PrintD.ShowDialog() = DialogResult.OK Then
			PD.Print()
		End If
	End Sub

#End Region


#Region "Events"

	Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
		' Set by BeginPrint when its print dialog was cancelled.
		If CancelPrint = True Then
			e.Cancel = True
			Exit Sub
		End If
		' Any exception is reported and ends this page; HasMorePages keeps its current value.
		Try
			e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias ' hohe Rendergebnisse

			Dim LeftMargin, RightMargin, TopMargin, BottomMargin As Decimal
			LeftMargin = PD.DefaultPageSettings.Margins.Left
			RightMargin = PD.DefaultPageSettings.Margins.Right
			TopMargin = PD.DefaultPageSettings.Margins.Top
			BottomMargin = PD.DefaultPageSettings.Margins.Bottom
			' These are widths, not edge positions, in hundredths of an inch. Example: 850 wide
			' with margins of 100 each gives 650.
			Dim RightTextEdge As Integer = PD.DefaultPageSettings.Bounds.Width - LeftMargin - RightMargin
			Dim BottomTextEdge As Integer = PD.DefaultPageSettings.Bounds.Height - TopMargin - BottomMargin

			Dim ColLine As Integer						'in e.Graphics int Coord
			Dim ColText As String = ""          'breite text rechteck
			Dim ColNext As String
			Dim ColAllText As String

			If Not Me.FirstTime Then	' wenn der Print Aufruf beginnt Text in Zeilen Array
				' Spaces are put around CRLF so the split returns it as its own word. Example: "a"
				' CRLF "b" gives "a", CRLF, "b".
				ColAllText = _Text.Replace(vbCr & vbLf, " " & vbCr & vbLf & " ")
				Me.wörter = ColAllText.Split(" ")
				ColText = ""
				ColNext = ""
				AktWort = 0
				Me.FirstTime = True
			End If

			e.HasMorePages = False

			If Me.FirstTime Then		' nur wenn Print begonnen hat sonst kein durchgang(gibt strings keine fehler)
				Do			' solange bis end of worte Array

					ColNext = Me.wörter(Me.AktWort)                 ' spaces wieder dran(neu trennen in buchstaben ist langsam)
                                                '       gebe aktuelles (nächstes) wort in coll breite

					If e.Graphics.MeasureString(ColNext, Me._Font).Width > RightTextEdge Then      'kleiner als coll breite?
						Dim TempWord As String = ""

						' A word wider than the whole line is split by character. AktBuchstabe is
						' kept across pages, so the word resumes mid-word.
						Do      'nicht kleiner -> wort in buchstaben zerlegen

							If e.Graphics.MeasureString(ColText & ColNext.Chars(Me.AktBuchstabe), Me._Font).Width < RightTextEdge Then   ' ist wort breiter als spalte text mit 
								ColText &= ColNext.Chars(AktBuchstabe)								'Buchstaben fuellen bis breite(auseinander schreiben und neu mit spaces
								AktBuchstabe += 1                                ' trennen geht langsam oder if strcmp(") if strcmp("ß")?)												'und neu Worte in Array)
							Else            'wenn breiter als col breite , text druecken aktueles wort immer neu in String an 1 stelle => kein key verlust
								e.Graphics.DrawString(ColText, Me._Font, Me.FColor, CType(LeftMargin, Single), CType(TopMargin + ColLine, Single)) ' immer up to coll breite
								ColLine += e.Graphics.MeasureString(ColText, Me._Font).Height                 'breite zu dünner zeilen
								' The page is full: AktWort is unchanged, so the next page
								' continues the same word.
								If ColLine > (BottomTextEdge - e.Graphics.MeasureString(ColText, Me._Font).Height) Then		'MaxDruck Zeilen spaltenhöhe
									ColLine = 0
									e.HasMorePages = True
									Exit Sub '  Us und Exit sub hier wegen ausgabe unterseite aussengrenze
								End If
								ColText = ""            'zeilen zu dick => neue zeile
							End If
						Loop Until Me.AktBuchstabe >= ColNext.Length  ' raus wenn zeichenanf >= max zeichenzahl

						e.Graphics.DrawString(ColText, Me._Font, Me.FColor, CType(LeftMargin, Single), CType(TopMargin + ColLine, Single))
						ColLine += e.Graphics.MeasureString(ColText, Me._Font).Height
						ColText = ""
						Me.AktBuchstabe = 0
						Me.AktWort += 1

					ElseIf ColNext = vbCr & vbLf Then	' wenn vbcrvblf steht(sonst würden die nicht gedruckt werden)
						e.Graphics.DrawString(ColText, Me._Font, Me.FColor, CType(LeftMargin, Single), CType(TopMargin + ColLine, Single))
						ColLine += e.Graphics.MeasureString(ColText, Me._Font).Height
						ColText = ""
						Me.AktWort += 1

					Else		'nur 1 wort kleiner als spaltenbreite(dann weitermachen reihe bis ganze reihe voll

						' The word fits and is added with a trailing space. Otherwise the line is
						' drawn and AktWort is not advanced, so the word is tried again on a fresh
						' line.
						If e.Graphics.MeasureString(ColText & ColNext, Me._Font).Width < RightTextEdge Then
							ColText &= ColNext & " "  ' space wieder füllen am ende
							Me.AktWort += 1         ' 1 wort später
						Else                        ' wenn wort zu breit dann kein Space dran, rest weiter und nächste Zeile
							e.Graphics.DrawString(ColText, Me._Font, Me.FColor, CType(LeftMargin, Single), CType(TopMargin + ColLine, Single))
							ColLine += e.Graphics.MeasureString(ColText, Me._Font).Height     'Zeilenhöhe errechnen
							ColText = ""
						End If
					End If  ' obere happen aufgerissen das liest sich kacke deswegen
					' ColText is local, so its contents do not carry to the next page. Stepping
					' AktWort back means the next page starts one word earlier.
					If ColLine > (BottomTextEdge - e.Graphics.MeasureString(ColText, Me._Font).Height) Then    'maxhöhe drucken erreicht?
						ColLine = 0
						Me.AktWort -= 1	' wort nochmal drucken nächste seite 
						e.HasMorePages = True
						Exit Do                 ' nächste seite ausgeben
					End If

				Loop Until Me.AktWort > Me.wörter.Length - 1  ' Test or eo. Array
				' The last partial line is drawn only once every word has been used.
				If Me.AktWort >= Me.wörter.Length Then		' am Ende des Array prüfen ob was da ist
					e.Graphics.DrawString(ColText, Me._Font, Me.FColor, CType(LeftMargin, Single), CType(TopMargin + ColLine, Single))
				End If
			End If

		Catch Excep As Exception
			MsgBox(Excep.Message & vbCr & Excep.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Drucken")
		End Try
	End Sub


	Private Sub PD_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PD.BeginPrint
		' Runs once per print or preview run. Resetting FirstTime makes PrintPage split the text
		' again from word 0.
		Me.FirstTime = False			' nach printstart false pagination(kein scheiss nummer aus der kiste)

		' Only the first run after construction skips the dialog; every later run shows it.
		If Preview Then
			Preview = False
			sender.PrintController = PrintC     'kein dialog
		Else
			Me.PrintD.Document = PD                'dialog öffnen 
			Me.PrintD.AllowSomePages = False
			Me.PrintD.ShowNetwork = True
			If (Me.PrintD.ShowDialog() = DialogResult.OK) Then

				Me.Prev.Document.DefaultPageSettings.Landscape = Me.lands
				Me.Prev.Document.PrinterSettings = PrintD.PrinterSettings ' oder eigenes neues im dialoog festlegen
				Me.CancelPrint = False

			Else
				' PrintPage then cancels on its first page.
				Me.CancelPrint = True
			End If
		End If
	End Sub

#End Region

End Class
End Namespace
