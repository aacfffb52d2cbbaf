' Stand-in for DotNetWidgets (DotNetToolbar with its button, label and combo box items, DotNetMenuProvider), over a ToolStrip.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Global.DotNetWidgets

    ''' <summary>The menus are drawn as plain menus, so no item is drawn specially.</summary>
    Public Class DotNetMenuProvider
        Inherits Component

        Public Property OwnerForm As Form

        Public Sub SetDrawSpecial(ByVal item As MenuItem, ByVal value As Boolean)
        End Sub
    End Class

    Public Class DotNetToolbarItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As DotNetToolbarItem

        Public Sub New(ByVal button As DotNetToolbarItem)
            Me.Button = button
        End Sub
    End Class

    ''' <summary>An item of the toolbar; a separator before it shows when BeginGroup is set.</summary>
    Public MustInherit Class DotNetToolbarItem
        Friend ReadOnly ToolItem As ToolStripItem
        Friend ReadOnly Separator As New ToolStripSeparator With {.Available = False}
        Private _beginGroup As Boolean

        Protected Sub New(ByVal toolItem As ToolStripItem)
            Me.ToolItem = toolItem
        End Sub

        Public Overridable Property Text As String
            Get
                Return ToolItem.Text
            End Get
            Set(ByVal value As String)
                ToolItem.Text = value
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return ToolItem.ToolTipText
            End Get
            Set(ByVal value As String)
                ToolItem.ToolTipText = value
            End Set
        End Property

        Public WriteOnly Property Enabled As Boolean
            Set(ByVal value As Boolean)
                ToolItem.Enabled = value
            End Set
        End Property

        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
                ToolItem.Available = value
                Separator.Available = value AndAlso _beginGroup
            End Set
        End Property

        Public WriteOnly Property BeginGroup As Boolean
            Set(ByVal value As Boolean)
                _beginGroup = value
                Separator.Available = value AndAlso ToolItem.Available
            End Set
        End Property
    End Class

    Public Class DotNetToolbarButtonItem
        Inherits DotNetToolbarItem

        Private _imageIndex As Integer = -1

        Public Property MenuInvoke As MenuItem

        Public Sub New()
            MyBase.New(New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText, .TextImageRelation = TextImageRelation.ImageBeforeText})
        End Sub

        ''' <summary>Kept as set, whatever the size of the toolbar's image list.</summary>
        Public Property ImageIndex As Integer
            Get
                Return _imageIndex
            End Get
            Set(ByVal value As Integer)
                _imageIndex = value
                ToolItem.ImageIndex = value
            End Set
        End Property

        Public WriteOnly Property Pushed As Boolean
            Set(ByVal value As Boolean)
                CType(ToolItem, ToolStripButton).Checked = value
            End Set
        End Property
    End Class

    Public Class DotNetToolbarLabelItem
        Inherits DotNetToolbarItem

        Public Sub New()
            MyBase.New(New ToolStripLabel)
        End Sub
    End Class

    Public Class DotNetToolbarComboBoxItem
        Inherits DotNetToolbarItem

        Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New(New ToolStripComboBox)
            AddHandler Combo.SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(Me, e)
        End Sub

        Private ReadOnly Property Combo As ToolStripComboBox
            Get
                Return CType(ToolItem, ToolStripComboBox)
            End Get
        End Property

        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return Combo.Items
            End Get
        End Property

        Public WriteOnly Property ControlWidth As Integer
            Set(ByVal value As Integer)
                Combo.Width = value
            End Set
        End Property

        Public WriteOnly Property DropDownStyle As ComboBoxStyle
            Set(ByVal value As ComboBoxStyle)
                Combo.DropDownStyle = value
            End Set
        End Property

        ''' <summary>In a drop-down list, setting the text selects the entry with that text.</summary>
        Public Overrides Property Text As String
            Get
                Return Combo.Text
            End Get
            Set(ByVal value As String)
                If Combo.DropDownStyle = ComboBoxStyle.DropDownList Then
                    Combo.SelectedIndex = Combo.Items.IndexOf(value)
                Else
                    Combo.Text = value
                End If
            End Set
        End Property
    End Class

    Public Class DotNetToolbarItemCollection
        Private ReadOnly owner As DotNetToolbar

        Friend Sub New(ByVal owner As DotNetToolbar)
            Me.owner = owner
        End Sub

        Public Sub Add(ByVal item As DotNetToolbarItem)
            If owner.Strip.Items.Count > 0 Then owner.Strip.Items.Add(item.Separator)
            owner.Strip.Items.Add(item.ToolItem)
            AddHandler item.ToolItem.Click, Sub(s, e) owner.ItemClicked(item)
        End Sub
    End Class

    ''' <summary>The toolbar (docked at the top); a button click raises ButtonClick and performs the button's MenuInvoke item.</summary>
    Public Class DotNetToolbar
        Inherits System.Windows.Forms.Control

        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden}
        Public ReadOnly Property Buttons As DotNetToolbarItemCollection
        Public Property MenuProvider As DotNetMenuProvider

        Public Event ButtonClick(ByVal sender As Object, ByVal e As DotNetToolbarItemClickEventArgs)

        Public Sub New()
            Buttons = New DotNetToolbarItemCollection(Me)
            Controls.Add(Strip)
            Dock = DockStyle.Top
        End Sub

        Public WriteOnly Property ImageList As ImageList
            Set(ByVal value As ImageList)
                Strip.ImageList = value
            End Set
        End Property

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Strip.Font = Font
        End Sub

        Protected Overrides Sub OnContextMenuChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuChanged(e)
            Strip.ContextMenu = ContextMenu
        End Sub

        Friend Sub ItemClicked(ByVal item As DotNetToolbarItem)
            If TypeOf item Is DotNetToolbarComboBoxItem Then Exit Sub
            RaiseEvent ButtonClick(Me, New DotNetToolbarItemClickEventArgs(item))
            Dim button As DotNetToolbarButtonItem = TryCast(item, DotNetToolbarButtonItem)
            If button IsNot Nothing AndAlso button.MenuInvoke IsNot Nothing Then button.MenuInvoke.PerformClick()
        End Sub
    End Class

End Namespace

Namespace Global.DotNetWidgets.Normal
End Namespace
