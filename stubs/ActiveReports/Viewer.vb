' Stand-in for DataDynamics.ActiveReports.Viewer and .Toolbar: the control that shows a report document's pages.
Imports DataDynamics.ActiveReports.Toolbar
Imports ARDoc = DataDynamics.ActiveReports.Document

Namespace Global.DataDynamics.ActiveReports.Toolbar

    Public Class Tool
        Friend ReadOnly Button As New ToolStripButton
        Public Property Id As Integer
        Public Property Caption As String
            Get
                Return Button.Text
            End Get
            Set(ByVal value As String)
                Button.Text = value
            End Set
        End Property
        Public Property ToolTip As String
            Get
                Return Button.ToolTipText
            End Get
            Set(ByVal value As String)
                Button.ToolTipText = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return Button.Available
            End Get
            Set(ByVal value As Boolean)
                Button.Available = value
            End Set
        End Property
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tool As Tool
        Public Sub New(ByVal tool As Tool)
            Me.Tool = tool
        End Sub
    End Class

    ''' <summary>The viewer's tool strip; each tool is one button.</summary>
    Public Class ViewerToolbar
        Inherits ToolStrip
        Public ReadOnly Property Tools As New System.Collections.ObjectModel.Collection(Of Tool)
        Friend Event ToolClicked(ByVal tool As Tool)

        Public Sub New()
            MyBase.New()
            LayoutStyle = ToolStripLayoutStyle.Flow
        End Sub

        Friend Sub AddTool(ByVal caption As String, ByVal toolTip As String)
            Dim t As New Tool With {.Id = Tools.Count, .Caption = caption, .ToolTip = toolTip}
            t.Button.DisplayStyle = ToolStripItemDisplayStyle.Text
            AddHandler t.Button.Click, Sub() RaiseEvent ToolClicked(t)
            Tools.Add(t)
            Items.Add(t.Button)
        End Sub
    End Class

End Namespace

Namespace Global.DataDynamics.ActiveReports.Viewer

    Public Enum DisplayUnits
        Metric
    End Enum

    Public Enum ViewType
        Normal
        Multipage
        Continuous
    End Enum

    Public Class TableOfContents
        Friend ReadOnly Tree As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .Visible = False}
        Public Property Text As String
        Public Property Width As Integer
            Get
                Return Tree.Width
            End Get
            Set(ByVal value As Integer)
                Tree.Width = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return Tree.Visible
            End Get
            Set(ByVal value As Boolean)
                Tree.Visible = value
            End Set
        End Property
    End Class

    ''' <summary>Which pages the viewer shows and how large.</summary>
    Public Class ReportViewer
        Private ReadOnly _v As Viewer
        Private _page As Integer = 1, _zoom As Single = 1, _type As ViewType
        Friend LastPage As Integer = 1
        Public Property DisplayUnits As DisplayUnits
        Public Property MultiplePageCols As Integer = 3
        Public Property MultiplePageRows As Integer = 2

        Friend Sub New(ByVal v As Viewer)
            _v = v
        End Sub

        ''' <summary>1-based number of the page shown.</summary>
        Public Property CurrentPage As Integer
            Get
                Return _page
            End Get
            Set(ByVal value As Integer)
                Dim n As Integer = If(_v.Document Is Nothing, 0, _v.Document.Pages.Count)
                value = Math.Max(Math.Min(value, n), If(n = 0, 0, 1))
                If value <> _page Then LastPage = _page
                _page = value
                _v.UpdatePages()
            End Set
        End Property

        Public Property Zoom As Single
            Get
                Return _zoom
            End Get
            Set(ByVal value As Single)
                _zoom = Math.Max(0.1F, Math.Min(value, 8))
                _v.UpdatePages()
            End Set
        End Property

        Public Property ViewType As ViewType
            Get
                Return _type
            End Get
            Set(ByVal value As ViewType)
                _type = value
                _v.UpdatePages()
            End Set
        End Property

        Public Sub MoveToBookmark(ByVal bookmark As ARDoc.Bookmark)
            CurrentPage = bookmark.PageNumber
        End Sub
    End Class

    ''' <summary>Shows a document's pages with a toolbar and a table of contents built from its bookmarks.</summary>
    Public Class Viewer
        Inherits UserControl
        Private Const Gap As Integer = 12
        Private _doc As ARDoc.Document
        Private ReadOnly _area As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.AppWorkspace}
        Private WithEvents _canvas As New PictureBox With {.BackColor = SystemColors.AppWorkspace}
        Private WithEvents _bar As New ViewerToolbar
        Private WithEvents _tree As TreeView
        Public ReadOnly Property ReportViewer As ReportViewer
        Public ReadOnly Property TableOfContents As New TableOfContents
        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs)

        Public Sub New()
            ReportViewer = New ReportViewer(Me)
            For Each c As String In {"Drucken", "Öffnen", "Kopieren", "Suchen", "Inhalt|Inhaltsverzeichnis", "1 Seite|Einzelseite", "Mehrseitig|Mehrere Seiten", _
                    "Fortlaufend", "+|Vergrößern", "-|Verkleinern", "100 %", "Breite|Seitenbreite", "Ganz|Ganze Seite", "|<|Erste Seite", "<|Vorherige Seite", _
                    ">|Nächste Seite", ">||Letzte Seite", "Gehe zu|Gehe zu Seite", "Zurück", "Speichern", "Seite einrichten", "Einstellungen"}
                Dim k As Integer = c.LastIndexOf("|"c)
                _bar.AddTool(If(k > 0, c.Substring(0, k), c), c.Substring(k + 1))
            Next
            _tree = TableOfContents.Tree
            _area.Controls.Add(_canvas)
            Controls.Add(_area)
            Controls.Add(_tree)
            Controls.Add(_bar)
        End Sub

        Public ReadOnly Property Toolbar As ViewerToolbar
            Get
                Return _bar
            End Get
        End Property

        Public Property Document As ARDoc.Document
            Get
                Return _doc
            End Get
            Set(ByVal value As ARDoc.Document)
                _doc = value
                ReportViewer.CurrentPage = 1
                FillContents()
                UpdatePages()
            End Set
        End Property

        Private Function Ppi() As Single
            Return 96 * ReportViewer.Zoom
        End Function

        ''' <summary>Indexes of the pages shown now (0-based).</summary>
        Private Function ShownPages() As List(Of Integer)
            Dim l As New List(Of Integer)
            If _doc Is Nothing OrElse _doc.Pages.Count = 0 Then Return l
            Dim first As Integer = ReportViewer.CurrentPage - 1, n As Integer = 1
            If ReportViewer.ViewType = ViewType.Continuous Then first = 0 : n = _doc.Pages.Count
            If ReportViewer.ViewType = ViewType.Multipage Then n = ReportViewer.MultiplePageCols * ReportViewer.MultiplePageRows
            For i As Integer = first To Math.Min(first + n, _doc.Pages.Count) - 1 : l.Add(i) : Next
            Return l
        End Function

        Private Function Cols() As Integer
            Return If(ReportViewer.ViewType = ViewType.Multipage, Math.Max(1, ReportViewer.MultiplePageCols), 1)
        End Function

        Private Function PageRect(ByVal k As Integer, ByVal p As ARDoc.Page) As Rectangle
            Dim w As Integer = CInt(p.Width * Ppi()), h As Integer = CInt(p.Height * Ppi())
            Return New Rectangle(Gap + (k Mod Cols()) * (w + Gap), Gap + (k \ Cols()) * (h + Gap), w, h)
        End Function

        Friend Sub UpdatePages()
            Dim l As List(Of Integer) = ShownPages()
            Dim sz As New Size(0, 0)
            For k As Integer = 0 To l.Count - 1
                Dim r As Rectangle = PageRect(k, _doc.Pages(l(k)))
                sz = New Size(Math.Max(sz.Width, r.Right + Gap), Math.Max(sz.Height, r.Bottom + Gap))
            Next
            _canvas.Size = sz
            _canvas.Invalidate()
        End Sub

        Private Sub _canvas_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles _canvas.Paint
            Dim l As List(Of Integer) = ShownPages()
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For k As Integer = 0 To l.Count - 1
                Dim p As ARDoc.Page = _doc.Pages(l(k))
                Dim r As Rectangle = PageRect(k, p)
                e.Graphics.FillRectangle(Brushes.DimGray, r.X + 3, r.Y + 3, r.Width, r.Height)
                e.Graphics.FillRectangle(Brushes.White, r)
                p.Draw(e.Graphics, r.X, r.Y, Ppi())
            Next
        End Sub

        Private Sub FillContents()
            _tree.Nodes.Clear()
            If _doc Is Nothing Then Exit Sub
            For Each b As ARDoc.Bookmark In _doc.Bookmarks
                _tree.Nodes.Add(New TreeNode(b.Label) With {.Tag = b})
            Next
        End Sub

        Private Sub _tree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles _tree.AfterSelect
            ReportViewer.MoveToBookmark(CType(e.Node.Tag, ARDoc.Bookmark))
        End Sub

        Private Sub FitZoom(ByVal whole As Boolean)
            If _doc Is Nothing OrElse _doc.Pages.Count = 0 Then Exit Sub
            Dim p As ARDoc.Page = _doc.Pages(Math.Max(ReportViewer.CurrentPage - 1, 0))
            Dim z As Single = (_area.ClientSize.Width - 3 * Gap) / (p.Width * 96)
            If whole Then z = Math.Min(z, (_area.ClientSize.Height - 3 * Gap) / (p.Height * 96))
            ReportViewer.Zoom = z
        End Sub

        Private Sub _bar_ToolClicked(ByVal tool As Tool) Handles _bar.ToolClicked
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
            Dim rv As ReportViewer = ReportViewer
            Select Case tool.Id
                Case 0 : If _doc IsNot Nothing Then _doc.Print(True, True)
                Case 2
                    If _doc IsNot Nothing AndAlso _doc.Pages.Count > 0 Then
                        Dim p As ARDoc.Page = _doc.Pages(rv.CurrentPage - 1)
                        Dim bmp As New Bitmap(CInt(p.Width * 96), CInt(p.Height * 96))
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            p.Draw(g, 0, 0, 96)
                        End Using
                        Clipboard.SetImage(bmp)
                    End If
                Case 3
                    Dim t As String = InputBox("Suchen nach:", "Suchen")
                    Dim i As Integer
                    If t <> "" AndAlso _doc IsNot Nothing AndAlso _doc.Find(t, i) Then rv.CurrentPage = i + 1
                Case 4
                    FillContents()
                    TableOfContents.Visible = Not TableOfContents.Visible
                Case 5 : rv.ViewType = ViewType.Normal
                Case 6 : rv.ViewType = ViewType.Multipage
                Case 7 : rv.ViewType = ViewType.Continuous
                Case 8 : rv.Zoom *= 1.25F
                Case 9 : rv.Zoom /= 1.25F
                Case 10 : rv.Zoom = 1
                Case 11 : FitZoom(False)
                Case 12 : FitZoom(True)
                Case 13 : rv.CurrentPage = 1
                Case 14 : rv.CurrentPage -= 1
                Case 15 : rv.CurrentPage += 1
                Case 16 : rv.CurrentPage = Integer.MaxValue
                Case 17
                    Dim t As String = InputBox("Seite:", "Gehe zu Seite", rv.CurrentPage.ToString)
                    If IsNumeric(t) Then rv.CurrentPage = CInt(t)
                Case 18 : rv.CurrentPage = rv.LastPage
                Case 20
                    If _doc IsNot Nothing Then
                        Using dlg As New PageSetupDialog With {.Document = _doc.Printer}
                            dlg.ShowDialog()
                        End Using
                    End If
            End Select
        End Sub
    End Class

End Namespace
