' Stand-in for DataDynamics.ActiveReports.Design: the end-user report designer and its report explorer.
Imports System.IO
Imports System.Drawing.Printing

Namespace Global.DataDynamics.ActiveReports.Design

    ''' <summary>
    ''' Only Centimeters is defined here; the library's enum also has Inches.
    ''' </summary>
    Public Enum MeasurementUnits
        Centimeters
    End Enum

    Public Enum DesignerAction
        PageSetup
        AligntoGrid
        AlignLefts
        AlignCenters
        AlignRights
        AlignTops
        AlignMiddles
        AlignBottoms
        MakeSameWidth
        SizeToGrid
        MakeSameHeight
        MakeSameSize
        MakeHorizSpaceEqual
        IncreaseHorizSpace
        DecreaseHorizSpace
        RemoveHorizSpace
        MakeVertSpaceEqual
        IncreaseVertSpace
        DecreaseVertSpace
        RemoveVertSpace
        CenterHoriz
        CenterVert
        BringToFront
        SendToBack
        Undo
        Redo
        ViewGrid
        Bold
        Italic
        Underline
        AlignLeft
        Center
        AlignRight
        Justify
    End Enum

    ''' <summary>The selected report controls; the first one is the reference for alignment.</summary>
    Public Class Selection
        Private ReadOnly _owner As Designer
        Private ReadOnly _list As New List(Of ARControl)

        Friend Sub New(ByVal owner As Designer)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return _list(index)
            End Get
        End Property

        Public Function Contains(ByVal component As Object) As Boolean
            Return _list.Contains(TryCast(component, ARControl))
        End Function

        Public Sub Clear()
            If _list.Count = 0 Then Exit Sub
            _list.Clear()
            _owner.OnSelectionChanged()
        End Sub

        ''' <summary>Selects component; with add the current selection is kept.</summary>
        Public Sub [Select](ByVal component As Object, ByVal add As Boolean)
            If Not add Then _list.Clear()
            Dim c As ARControl = TryCast(component, ARControl)
            If c IsNot Nothing AndAlso Not _list.Contains(c) Then _list.Add(c)
            _owner.OnSelectionChanged()
        End Sub

        Friend Sub Remove(ByVal c As ARControl)
            _list.Remove(c)
            _owner.OnSelectionChanged()
        End Sub

        Friend ReadOnly Property Items As List(Of ARControl)
            Get
                Return _list
            End Get
        End Property
    End Class

    ''' <summary>The drawing surface of one section.</summary>
    Friend Class SectionSurface
        Inherits Panel
        Friend ReadOnly Section As Section
        Private ReadOnly _d As Designer
        Private _drag As ARControl, _mode As Char, _start As PointF, _orig As New List(Of RectangleF), _snapped As Boolean

        Friend Sub New(ByVal d As Designer, ByVal s As Section)
            _d = d
            Section = s
            DoubleBuffered = True
            BackColor = Color.White
            AllowDrop = True
            SetStyle(ControlStyles.Selectable, True)
            AddHandler s.Controls.Changed, Sub() Invalidate()
        End Sub

        Private Function Inch(ByVal p As Point) As PointF
            Return New PointF(p.X / Designer.Ppi, p.Y / Designer.Ppi)
        End Function

        Private Function HitTest(ByVal pt As PointF, ByRef mode As Char) As ARControl
            Dim e As Single = 4 / Designer.Ppi
            For i As Integer = Section.Controls.Count - 1 To 0 Step -1
                Dim c As ARControl = Section.Controls(i)
                Dim r As New RectangleF(c.Left, c.Top, c.Width, c.Height)
                r.Inflate(e, e)
                If r.Contains(pt) Then
                    Dim right As Boolean = Math.Abs(pt.X - (c.Left + c.Width)) <= e, bottom As Boolean = Math.Abs(pt.Y - (c.Top + c.Height)) <= e
                    mode = If(right AndAlso bottom, "B"c, If(right, "R"c, If(bottom, "D"c, "M"c)))
                    Return c
                End If
            Next
            mode = If(Math.Abs(pt.Y - Section.Height) <= e, "S"c, " "c)
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            If _d.DrawGrid Then
                Dim st As Single = _d.GridStep * Designer.Ppi
                For x As Single = 0 To Width Step st
                    For y As Single = 0 To Height Step st
                        g.FillRectangle(Brushes.LightGray, x, y, 1, 1)
                    Next
                Next
            End If
            Using dotted As New Pen(Color.Silver) With {.DashStyle = Drawing2D.DashStyle.Dot}
                For Each c As ARControl In Section.Controls
                    c.Draw(g, 0, 0, Designer.Ppi)
                    Dim r As RectangleF = c.Bounds(0, 0, Designer.Ppi)
                    If TypeOf c Is ARTextControl OrElse TypeOf c Is Picture Then g.DrawRectangle(dotted, r.X, r.Y, r.Width, r.Height)
                    If TypeOf c Is PageBreak Then g.DrawLine(dotted, 0, r.Y, Width, r.Y)
                    If _d.Selection.Contains(c) Then
                        g.DrawRectangle(If(_d.Selection(0) Is c, Pens.Blue, Pens.CornflowerBlue), r.X - 1, r.Y - 1, r.Width + 2, r.Height + 2)
                        g.FillRectangle(Brushes.Blue, r.Right - 2, r.Bottom - 2, 5, 5)
                    End If
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim pt As PointF = Inch(e.Location)
            If _d.ToolBoxItem IsNot Nothing AndAlso CStr(_d.ToolBoxItem) <> "Pointer" Then
                _d.AddControl(Section, CStr(_d.ToolBoxItem), pt, Nothing)
                _d.ToolBoxItem = Nothing
                Exit Sub
            End If
            Dim mode As Char
            Dim c As ARControl = HitTest(pt, mode)
            If c Is Nothing Then
                _d.Selection.Clear()
            ElseIf (ModifierKeys And Keys.Control) <> 0 Then
                If _d.Selection.Contains(c) Then _d.Selection.Remove(c) Else _d.Selection.Select(c, True)
                Exit Sub
            ElseIf Not _d.Selection.Contains(c) Then
                _d.Selection.Select(c, False)
            End If
            If _d.LockControls AndAlso mode <> "S"c Then Exit Sub
            _drag = c
            _mode = mode
            _start = pt
            _snapped = False
            _orig = _d.Selection.Items.Select(Function(x) New RectangleF(x.Left, x.Top, x.Width, x.Height)).ToList()
            If mode = "S"c Then _orig = New List(Of RectangleF) From {New RectangleF(0, 0, 0, Section.Height)}
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim pt As PointF = Inch(e.Location)
            If e.Button <> MouseButtons.Left OrElse _mode = Nothing OrElse _mode = " "c Then
                Dim m As Char
                HitTest(pt, m)
                Cursor = If(m = "M"c, Cursors.SizeAll, If(m = "R"c, Cursors.SizeWE, If(m = "D"c OrElse m = "S"c, Cursors.SizeNS, If(m = "B"c, Cursors.SizeNWSE, Cursors.Default))))
                Exit Sub
            End If
            Dim dx As Single = _d.Snap(pt.X - _start.X), dy As Single = _d.Snap(pt.Y - _start.Y)
            If dx = 0 AndAlso dy = 0 AndAlso Not _snapped Then Exit Sub
            If Not _snapped Then _d.Snapshot() : _snapped = True
            If _mode = "S"c Then
                Section.Height = Math.Max(0, _orig(0).Height + dy)
                _d.Arrange()
            ElseIf _mode = "M"c Then
                For i As Integer = 0 To _orig.Count - 1
                    _d.Selection.Items(i).Left = Math.Max(0, _orig(i).X + dx)
                    _d.Selection.Items(i).Top = Math.Max(0, _orig(i).Y + dy)
                Next
            Else
                Dim k As Integer = _d.Selection.Items.IndexOf(_drag)
                If _mode <> "D"c Then _drag.Width = Math.Max(0.05F, _orig(k).Width + dx)
                If _mode <> "R"c Then _drag.Height = Math.Max(0.05F, _orig(k).Height + dy)
            End If
            _d.Report.IsDirty = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _snapped Then _d.OnLayoutChanged()
            _mode = Nothing
            _drag = Nothing
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return (keyData And Keys.KeyCode) >= Keys.Left AndAlso (keyData And Keys.KeyCode) <= Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If _d.Selection.Count = 0 OrElse _d.LockControls Then Exit Sub
            Dim st As Single = _d.GridStep, dx As Single = 0, dy As Single = 0
            Select Case e.KeyCode
                Case Keys.Delete : _d.DeleteSelection() : Exit Sub
                Case Keys.Left : dx = -st
                Case Keys.Right : dx = st
                Case Keys.Up : dy = -st
                Case Keys.Down : dy = st
                Case Else : Exit Sub
            End Select
            _d.Snapshot()
            For Each c As ARControl In _d.Selection.Items
                c.Left = Math.Max(0, c.Left + dx)
                c.Top = Math.Max(0, c.Top + dy)
            Next
            _d.Changed()
        End Sub

        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            MyBase.OnDragEnter(e)
            If e.Data.GetDataPresent(DataFormats.Text) Then e.Effect = DragDropEffects.Copy
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim field As String = CStr(e.Data.GetData(DataFormats.Text))
            _d.AddControl(Section, "TextBox", Inch(PointToClient(New Point(e.X, e.Y))), field)
        End Sub
    End Class

    ''' <summary>Shows the report's sections and controls; selects, adds, moves, sizes and deletes controls.</summary>
    Public Class Designer
        Inherits UserControl
        Friend Const Ppi As Single = 96
        Private ReadOnly _area As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.AppWorkspace}
        Private ReadOnly _undo As New Stack(Of String), _redo As New Stack(Of String)
        Private _drawGrid As Boolean = True
        Public ReadOnly Property Report As New ActiveReport
        Public ReadOnly Property Selection As Selection
        ''' <summary>
        ''' This is stored but never read. The grid step is always a fraction of a centimetre (see
        ''' GridStep) and no rulers are drawn, while the library's designer switches its units
        ''' between inches and centimetres through this property.
        ''' </summary>
        Public Property DesignUnits As MeasurementUnits
        Public Property GridX As Integer = 5
        ''' <summary>
        ''' This is never read in this stub: both axes use the step from GridX, whereas the
        ''' library's designer takes GridY for the vertical grid.
        ''' </summary>
        Public Property GridY As Integer = 5
        Public Property SnapGrid As Boolean = True
        Public Property LockControls As Boolean
        ''' <summary>
        ''' This and ShowDataSourceIcon are only stored. The stub shows no report tabs and no data
        ''' source icon, which the library's designer shows or hides through them.
        ''' </summary>
        Public Property ReportTabsVisible As Boolean
        Public Property ShowDataSourceIcon As Boolean
        ''' <summary>Kind of control ("Label", "TextBox", "CheckBox", "Picture", "Shape", "Line", "PageBreak") the next
        ''' click on a section adds; Nothing or "Pointer" selects.</summary>
        Public Property ToolBoxItem As Object
        Public Event SelectionChanged As EventHandler
        Public Event LayoutChanged As EventHandler

        Public Sub New()
            Selection = New Selection(Me)
            Controls.Add(_area)
            Arrange()
            AddHandler Report.LayoutLoaded, Sub()
                                                Selection.Items.Clear()
                                                Arrange()
                                                OnLayoutChanged()
                                            End Sub
        End Sub

        Public Property DrawGrid As Boolean
            Get
                Return _drawGrid
            End Get
            Set(ByVal value As Boolean)
                _drawGrid = value
                _area.Invalidate(True)
            End Set
        End Property

        Public Property IsDirty As Boolean
            Get
                Return Report.IsDirty
            End Get
            Set(ByVal value As Boolean)
                Report.IsDirty = value
            End Set
        End Property

        Friend ReadOnly Property GridStep As Single
            Get
                ' The step is per centimetre regardless of DesignUnits. For example, GridX 5 gives
                ' 1 / 2.54 / 5 ≈ 0.079 inch per step, and a GridX below 1 counts as 1.
                Return 1 / 2.54F / Math.Max(1, GridX)
            End Get
        End Property

        Friend Function Snap(ByVal v As Single) As Single
            Return If(SnapGrid, CSng(Math.Round(v / GridStep) * GridStep), v)
        End Function

        Friend Sub OnSelectionChanged()
            _area.Invalidate(True)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnLayoutChanged()
            RaiseEvent LayoutChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Marks the report changed and redraws.</summary>
        Friend Sub Changed()
            Report.IsDirty = True
            Arrange()
            OnLayoutChanged()
        End Sub

        ''' <summary>Lays out one band (caption and surface) per section.</summary>
        Friend Sub Arrange()
            _area.SuspendLayout()
            Dim y As Integer = -_area.VerticalScroll.Value
            Dim i As Integer = 0
            For Each s As Section In Report.Sections
                Dim cap As System.Windows.Forms.Label, surf As SectionSurface
                If i + 1 < _area.Controls.Count AndAlso CType(_area.Controls(i + 1), SectionSurface).Section Is s Then
                    cap = CType(_area.Controls(i), System.Windows.Forms.Label)
                    surf = CType(_area.Controls(i + 1), SectionSurface)
                Else
                    While _area.Controls.Count > i : _area.Controls(i).Dispose() : End While
                    cap = New System.Windows.Forms.Label With {.BackColor = SystemColors.ControlDark, .ForeColor = Color.White}
                    surf = New SectionSurface(Me, s)
                    _area.Controls.Add(cap)
                    _area.Controls.Add(surf)
                End If
                cap.Text = s.Name
                cap.SetBounds(0, y, CInt(Report.PrintWidth * Ppi), 18)
                surf.SetBounds(0, y + 18, CInt(Report.PrintWidth * Ppi), CInt(s.Height * Ppi) + 1)
                surf.Invalidate()
                y += 18 + surf.Height
                i += 2
            Next
            While _area.Controls.Count > i : _area.Controls(i).Dispose() : End While
            _area.ResumeLayout()
        End Sub

        Friend Sub Snapshot()
            _undo.Push(LayoutText())
            _redo.Clear()
        End Sub

        Private Function LayoutText() As String
            Using m As New MemoryStream
                Report.SaveLayout(m)
                Return System.Text.Encoding.UTF8.GetString(m.ToArray())
            End Using
        End Function

        Private Sub Restore(ByVal layout As String)
            Report.LoadLayout(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(layout)))
            Report.IsDirty = True
            OnSelectionChanged()
        End Sub

        Friend Sub AddControl(ByVal s As Section, ByVal kind As String, ByVal at As PointF, ByVal field As String)
            Snapshot()
            Dim c As ARControl = ARControl.Create(kind)
            Dim n As Integer = 1
            While Report.Sections.Any(Function(x) x.Controls.Any(Function(y) String.Equals(y.Name, kind & n, StringComparison.OrdinalIgnoreCase)))
                n += 1
            End While
            c.Name = kind & n
            c.Left = Snap(at.X)
            c.Top = Snap(at.Y)
            If TypeOf c Is PageBreak Then c.Left = 0 : c.Width = Report.PrintWidth
            Dim t As ARTextControl = TryCast(c, ARTextControl)
            If t IsNot Nothing Then t.Text = If(field = "", c.Name, field)
            c.DataField = field
            s.Controls.Add(c)
            Selection.Select(c, False)
            Changed()
        End Sub

        Friend Sub DeleteSelection()
            Snapshot()
            For Each c As ARControl In Selection.Items
                c.Parent.Controls.Remove(c)
            Next
            Selection.Items.Clear()
            Changed()
            OnSelectionChanged()
        End Sub

        Public Sub SaveReport(ByVal fileName As String)
            Report.SaveLayout(fileName)
        End Sub

        Public Sub LoadReport(ByVal stream As Stream)
            Report.LoadLayout(stream)
            _undo.Clear()
            _redo.Clear()
            Report.IsDirty = False
            OnSelectionChanged()
        End Sub

        Public Sub ExecuteAction(ByVal action As DesignerAction)
            Dim sel As List(Of ARControl) = Selection.Items
            Select Case action
                Case DesignerAction.PageSetup : PageSetup() : Exit Sub
                Case DesignerAction.ViewGrid : DrawGrid = Not DrawGrid : Exit Sub
                Case DesignerAction.Undo, DesignerAction.Redo
                    Dim src As Stack(Of String) = If(action = DesignerAction.Undo, _undo, _redo)
                    If src.Count = 0 Then Exit Sub
                    If action = DesignerAction.Undo Then _redo.Push(LayoutText()) Else _undo.Push(LayoutText())
                    Restore(src.Pop())
                    Exit Sub
            End Select
            If sel.Count = 0 Then Exit Sub
            Dim rf As ARControl = sel(0), st As Single = GridStep
            Dim byX As List(Of ARControl) = sel.OrderBy(Function(c) c.Left).ToList(), byY As List(Of ARControl) = sel.OrderBy(Function(c) c.Top).ToList()
            Snapshot()
            For i As Integer = 0 To sel.Count - 1
                Dim c As ARControl = sel(i), t As ARTextControl = TryCast(sel(i), ARTextControl)
                Dim ix As Integer = byX.IndexOf(c), iy As Integer = byY.IndexOf(c)
                Select Case action
                    Case DesignerAction.AligntoGrid : c.Left = Snap(c.Left) : c.Top = Snap(c.Top)
                    Case DesignerAction.SizeToGrid : c.Left = Snap(c.Left) : c.Top = Snap(c.Top) : c.Width = Snap(c.Width) : c.Height = Snap(c.Height)
                    Case DesignerAction.AlignLefts : c.Left = rf.Left
                    Case DesignerAction.AlignCenters : c.Left = rf.Left + (rf.Width - c.Width) / 2
                    Case DesignerAction.AlignRights : c.Left = rf.Left + rf.Width - c.Width
                    Case DesignerAction.AlignTops : c.Top = rf.Top
                    Case DesignerAction.AlignMiddles : c.Top = rf.Top + (rf.Height - c.Height) / 2
                    Case DesignerAction.AlignBottoms : c.Top = rf.Top + rf.Height - c.Height
                    Case DesignerAction.MakeSameWidth : c.Width = rf.Width
                    Case DesignerAction.MakeSameHeight : c.Height = rf.Height
                    Case DesignerAction.MakeSameSize : c.Width = rf.Width : c.Height = rf.Height
                    Case DesignerAction.IncreaseHorizSpace : c.Left += ix * st
                    Case DesignerAction.DecreaseHorizSpace : c.Left = Math.Max(0, c.Left - ix * st)
                    Case DesignerAction.IncreaseVertSpace : c.Top += iy * st
                    Case DesignerAction.DecreaseVertSpace : c.Top = Math.Max(0, c.Top - iy * st)
                    Case DesignerAction.Bold, DesignerAction.Italic, DesignerAction.Underline
                        If t IsNot Nothing Then t.Font = New Font(t.Font, t.Font.Style Xor If(action = DesignerAction.Bold, FontStyle.Bold, If(action = DesignerAction.Italic, FontStyle.Italic, FontStyle.Underline)))
                    Case DesignerAction.AlignLeft : If t IsNot Nothing Then t.Alignment = TextAlignment.Left
                    Case DesignerAction.Center : If t IsNot Nothing Then t.Alignment = TextAlignment.Center
                    Case DesignerAction.AlignRight : If t IsNot Nothing Then t.Alignment = TextAlignment.Right
                    Case DesignerAction.Justify : If t IsNot Nothing Then t.Alignment = TextAlignment.Justify
                    Case DesignerAction.BringToFront, DesignerAction.SendToBack
                        Dim cc As Global.DataDynamics.ActiveReports.ControlCollection = c.Parent.Controls
                        cc.Remove(c)
                        If action = DesignerAction.BringToFront Then cc.Add(c) Else cc.Insert(0, c)
                End Select
            Next
            Select Case action
                Case DesignerAction.MakeHorizSpaceEqual, DesignerAction.RemoveHorizSpace
                    Dim gap As Single = 0
                    If action = DesignerAction.MakeHorizSpaceEqual AndAlso byX.Count > 1 Then gap = (byX.Last.Left + byX.Last.Width - byX(0).Left - byX.Sum(Function(c) c.Width)) / (byX.Count - 1)
                    For i As Integer = 1 To byX.Count - 1 : byX(i).Left = byX(i - 1).Left + byX(i - 1).Width + gap : Next
                Case DesignerAction.MakeVertSpaceEqual, DesignerAction.RemoveVertSpace
                    Dim gap As Single = 0
                    If action = DesignerAction.MakeVertSpaceEqual AndAlso byY.Count > 1 Then gap = (byY.Last.Top + byY.Last.Height - byY(0).Top - byY.Sum(Function(c) c.Height)) / (byY.Count - 1)
                    For i As Integer = 1 To byY.Count - 1 : byY(i).Top = byY(i - 1).Top + byY(i - 1).Height + gap : Next
                Case DesignerAction.CenterHoriz
                    Dim dx As Single = (Report.PrintWidth - (byX.Max(Function(c) c.Left + c.Width) - byX(0).Left)) / 2 - byX(0).Left
                    sel.ForEach(Sub(c) c.Left += dx)
                Case DesignerAction.CenterVert
                    Dim dy As Single = (rf.Parent.Height - (byY.Max(Function(c) c.Top + c.Height) - byY(0).Top)) / 2 - byY(0).Top
                    sel.ForEach(Sub(c) c.Top += dy)
            End Select
            Changed()
        End Sub

        Private Sub PageSetup()
            Dim ps As New PageSettings With {.Margins = Report.Margins, .Landscape = Report.Landscape, .PaperSize = Report.PaperSize}
            Using dlg As New PageSetupDialog With {.PageSettings = ps, .EnableMetric = True}
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using
            Snapshot()
            Report.Margins = ps.Margins
            Report.Landscape = ps.Landscape
            ' Mono's dialog hands back its printer's 0x0 "Custom" paper for a size it has no name for: the report keeps its own.
            If ps.PaperSize.Width > 0 Then Report.PaperSize = ps.PaperSize
            Dim pw As Single = If(ps.Landscape, Report.PaperSize.Height, Report.PaperSize.Width) / 100.0F
            Report.PrintWidth = pw - (ps.Margins.Left + ps.Margins.Right) / 100.0F
            Changed()
        End Sub
    End Class

    ''' <summary>A tree of the designer report's sections, their controls and the data source's fields.</summary>
    Public Class ReportExplorer
        Inherits UserControl
        Private WithEvents _tree As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
        Private WithEvents _designer As Designer
        Private _fieldsSql As String, _fields As New List(Of String)

        Public Sub New()
            Controls.Add(_tree)
        End Sub

        Public Property ReportDesigner As Designer
            Get
                Return _designer
            End Get
            Set(ByVal value As Designer)
                _designer = value
                FillTree()
            End Set
        End Property

        Private Sub FillTree() Handles _designer.LayoutChanged
            _tree.BeginUpdate()
            _tree.Nodes.Clear()
            If _designer IsNot Nothing Then
                For Each s As Section In _designer.Report.Sections
                    Dim n As TreeNode = _tree.Nodes.Add(s.Name)
                    For Each c As ARControl In s.Controls
                        n.Nodes.Add(New TreeNode(c.Name) With {.Tag = c})
                    Next
                Next
                Dim f As TreeNode = _tree.Nodes.Add("Felder")
                For Each name As String In Fields()
                    f.Nodes.Add(New TreeNode(name) With {.Tag = name})
                Next
                _tree.ExpandAll()
            End If
            _tree.EndUpdate()
        End Sub

        ''' <summary>The columns of the report's data source, read again only when its SQL changes.</summary>
        Private Function Fields() As List(Of String)
            Dim ds As DataSources.OleDBDataSource = TryCast(_designer.Report.DataSource, DataSources.OleDBDataSource)
            Dim sql As String = If(ds Is Nothing, "", ds.ConnectionString & ds.SQL)
            If sql <> _fieldsSql Then
                _fieldsSql = sql
                _fields.Clear()
                Try
                    If ds IsNot Nothing Then _fields = ds.Table().Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToList()
                Catch ex As Exception
                    Trace.WriteLine(ex.Message)
                End Try
            End If
            Return _fields
        End Function

        Private Sub _tree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles _tree.AfterSelect
            If TypeOf e.Node.Tag Is ARControl Then _designer.Selection.Select(e.Node.Tag, False)
        End Sub

        Private Sub _tree_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles _tree.ItemDrag
            Dim n As TreeNode = CType(e.Item, TreeNode)
            If TypeOf n.Tag Is String Then _tree.DoDragDrop(CStr(n.Tag), DragDropEffects.Copy)
        End Sub

        ''' <summary>A double-clicked field becomes a bound text box at the top left of the detail section.</summary>
        Private Sub _tree_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles _tree.NodeMouseDoubleClick
            Dim s As Section = _designer.Report.Sections.FirstOrDefault(Function(x) TypeOf x Is Detail)
            If TypeOf e.Node.Tag Is String AndAlso s IsNot Nothing Then _designer.AddControl(s, "TextBox", PointF.Empty, CStr(e.Node.Tag))
        End Sub
    End Class

End Namespace
