' Stand-in for Janus.Windows.ButtonBar (ButtonBar, ButtonBarGroup, ButtonBarItem): a bar of clickable items under group headers.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Namespace Global.Janus.Windows.ButtonBar

    Public Enum SelectionArea
        Groups
    End Enum

    Public Class ItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As ButtonBarItem

        Public Sub New(ByVal item As ButtonBarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class ButtonBarItem
        Friend Group As ButtonBarGroup
        Private _text As String
        Private _image As Image

        Public Property Key As String
        Public Property SmallImageIndex As Integer = -1
        Public Property Tag As Object

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Changed()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If Group IsNot Nothing Then Group.Changed()
        End Sub
    End Class

    Public Class ButtonBarItemCollection
        Implements IEnumerable
        Private ReadOnly owner As ButtonBarGroup
        Private ReadOnly list As New List(Of ButtonBarItem)

        Friend Sub New(ByVal owner As ButtonBarGroup)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ButtonBarItem
            Get
                Return list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Sub Add(ByVal item As ButtonBarItem)
            item.Group = owner
            list.Add(item)
            owner.Changed()
        End Sub

        Public Sub Remove(ByVal item As ButtonBarItem)
            list.Remove(item)
            item.Group = Nothing
            owner.Changed()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class ButtonBarGroup
        Friend Bar As ButtonBar
        Private _text As String

        Public Property Key As String
        Public ReadOnly Property Items As ButtonBarItemCollection

        Public Sub New()
            Items = New ButtonBarItemCollection(Me)
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If Bar IsNot Nothing Then Bar.Invalidate()
        End Sub
    End Class

    Public Class ButtonBarGroupCollection
        Implements IEnumerable
        Private ReadOnly owner As ButtonBar
        Private ReadOnly list As New List(Of ButtonBarGroup)

        Friend Sub New(ByVal owner As ButtonBar)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As ButtonBarGroup
            Get
                Return list.Find(Function(g) String.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Sub AddRange(ByVal groups() As ButtonBarGroup)
            For Each g As ButtonBarGroup In groups
                g.Bar = owner
                list.Add(g)
            Next
            owner.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    ''' <summary>Each group is a header with its items below it (image above text); a click on an item raises ItemClick.</summary>
    Public Class ButtonBar
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 24
        Private Const ItemHeight As Integer = 56
        Private hot As ButtonBarItem

        Public Event ItemClick(ByVal sender As Object, ByVal e As ItemEventArgs)

        Public ReadOnly Property Groups As ButtonBarGroupCollection
        Public Property KeepSelection As Boolean
        Public Property SelectionArea As SelectionArea
        Public Property ShadowOnHover As Boolean

        Public Sub New()
            Groups = New ButtonBarGroupCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.ControlDark
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Private Iterator Function Parts() As IEnumerable(Of KeyValuePair(Of Object, Rectangle))
            Dim y As Integer = 0
            For Each g As ButtonBarGroup In Groups
                Yield New KeyValuePair(Of Object, Rectangle)(g, New Rectangle(0, y, Width, HeaderHeight))
                y += HeaderHeight
                For Each item As ButtonBarItem In g.Items
                    Yield New KeyValuePair(Of Object, Rectangle)(item, New Rectangle(0, y, Width, ItemHeight))
                    y += ItemHeight
                Next
            Next
        End Function

        Private Function ItemAt(ByVal p As Point) As ButtonBarItem
            For Each part In Parts()
                If part.Value.Contains(p) Then Return TryCast(part.Key, ButtonBarItem)
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            For Each part In Parts()
                Dim r As Rectangle = part.Value
                If TypeOf part.Key Is ButtonBarGroup Then
                    e.Graphics.FillRectangle(SystemBrushes.Control, r)
                    ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.RaisedInner)
                    e.Graphics.DrawString(CType(part.Key, ButtonBarGroup).Text, Font, SystemBrushes.ControlText, r, center)
                Else
                    Dim item As ButtonBarItem = CType(part.Key, ButtonBarItem)
                    If item Is hot AndAlso ShadowOnHover Then e.Graphics.FillRectangle(SystemBrushes.ControlLight, Rectangle.Inflate(r, -4, -2))
                    If item.Image IsNot Nothing Then e.Graphics.DrawImage(item.Image, r.X + (r.Width - item.Image.Width) \ 2, r.Y + 4)
                    e.Graphics.DrawString(item.Text, Font, SystemBrushes.ControlLightLight, New Rectangle(r.X, r.Bottom - 20, r.Width, 18), center)
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim item As ButtonBarItem = ItemAt(e.Location)
            If item IsNot hot Then
                hot = item
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            hot = Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim item As ButtonBarItem = ItemAt(e.Location)
            If e.Button = MouseButtons.Left AndAlso item IsNot Nothing Then RaiseEvent ItemClick(Me, New ItemEventArgs(item))
        End Sub
    End Class

End Namespace
