' Stand-in for Janus.Windows.GridEX.EditControls (EditBase, MultiColumnCombo), over a ComboBox whose list shows several columns.
Imports System.Windows.Forms
Imports System.Drawing

Namespace Global.Janus.Windows.GridEX.EditControls

    ''' <summary>
    ''' Wraps a WinForms ComboBox that fills a UserControl, raises ValueChanged when its selected
    ''' index changes and passes on its clicks and key presses. Setting DataSource takes a
    ''' DataTable, or from a DataSet the DataMember table (the first when DataMember is empty). It
    ''' fills DropDownList with that table's DefaultView rows and with the layout's columns, or
    ''' every column if no layout was set. It then adds one entry per row, showing the DisplayMember
    ''' column or the first column. DesignTimeLayout must therefore come before DataSource to shape
    ''' the list. Value matches ValueMember as text, and the owner-drawn list splits each item's
    ''' width equally among the columns.
    ''' </summary>
    Public Class EditBase
        Inherits UserControl
    End Class

    ''' <summary>The rows of the combo's list and its columns.</summary>
    Public Class MultiColumnComboList
        Friend ReadOnly Rows As New List(Of DataRowView)
        Public ReadOnly Property Columns As GridEXColumnCollection = New GridEXTable().Columns

        Friend Sub Fill(ByVal table As DataTable, ByVal names As IEnumerable(Of String))
            Rows.Clear()
            Columns.Clear()
            If table Is Nothing Then Exit Sub
            For Each n As String In names
                If table.Columns.Contains(n) Then Columns.Add(n).DataMember = n
            Next
            For Each drv As DataRowView In table.DefaultView
                Rows.Add(drv)
            Next
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property
    End Class

    Public Class MultiColumnCombo
        Inherits EditBase

        Private ReadOnly box As New ComboBox
        Private layoutColumns As New List(Of String)

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public ReadOnly Property DropDownList As New MultiColumnComboList
        Public ReadOnly Property ControlStyle As New GridEXControlStyle
        Public Property DataMember As String
        Public Property ValueMember As String
        Public Property DisplayMember As String
        Public Property SelectInDataSource As Boolean
        Public Property TextAlignment As TextAlignment

        Public Sub New()
            box.Dock = DockStyle.Fill
            box.DrawMode = DrawMode.OwnerDrawFixed
            box.DropDownWidth = 300
            Controls.Add(box)
            Height = box.Height
            AddHandler box.SelectedIndexChanged, Sub(s, e) RaiseEvent ValueChanged(Me, e)
            AddHandler box.Click, Sub(s, e) OnClick(e)
            AddHandler box.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler box.DrawItem, AddressOf DrawListItem
        End Sub

        ''' <summary>A DataSet (its DataMember table) or a DataTable; the list shows the layout's columns, else all.</summary>
        Public WriteOnly Property DataSource As Object
            Set(ByVal value As Object)
                Dim table As DataTable = TryCast(value, DataTable)
                If TypeOf value Is DataSet Then
                    Dim ds As DataSet = CType(value, DataSet)
                    table = If(String.IsNullOrEmpty(DataMember), ds.Tables(0), ds.Tables(DataMember))
                End If
                box.Items.Clear()
                Dim names As New List(Of String)(layoutColumns)
                If names.Count = 0 AndAlso table IsNot Nothing Then
                    For Each c As DataColumn In table.Columns
                        names.Add(c.ColumnName)
                    Next
                End If
                DropDownList.Fill(table, names)
                For Each drv As DataRowView In DropDownList.Rows
                    box.Items.Add(New ListEntry(drv, DisplayText(drv)))
                Next
            End Set
        End Property

        Private Function DisplayText(ByVal drv As DataRowView) As String
            If Not String.IsNullOrEmpty(DisplayMember) AndAlso drv.Row.Table.Columns.Contains(DisplayMember) Then Return Convert.ToString(drv(DisplayMember))
            Return Convert.ToString(drv(0))
        End Function

        ''' <summary>The ValueMember of the selected row; setting it selects the row with that value.</summary>
        Public Property Value As Object
            Get
                ' Text that names an entry selects it, as when typed.
                Dim i As Integer = If(box.SelectedIndex < 0, box.FindStringExact(box.Text), box.SelectedIndex)
                If i < 0 OrElse String.IsNullOrEmpty(ValueMember) Then Return Nothing
                Return CType(box.Items(i), ListEntry).Row(ValueMember)
            End Get
            Set(ByVal value As Object)
                Dim index As Integer = -1
                If value IsNot Nothing AndAlso Not String.IsNullOrEmpty(ValueMember) Then
                    index = DropDownList.Rows.FindIndex(Function(r) Convert.ToString(r(ValueMember)) = Convert.ToString(value))
                End If
                box.SelectedIndex = index
            End Set
        End Property

        Public WriteOnly Property SelectedItem As Object
            Set(ByVal value As Object)
                box.SelectedIndex = DropDownList.Rows.IndexOf(TryCast(value, DataRowView))
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return box.Text
            End Get
            Set(ByVal value As String)
                box.Text = value
            End Set
        End Property

        Public ReadOnly Property ComboStyle As ComboStyle
            Get
                Return If(box.DropDownStyle = ComboBoxStyle.DropDownList, ComboStyle.DropDownList, ComboStyle.DropDown)
            End Get
        End Property

        Public Property DroppedDown As Boolean
            Get
                Return box.DroppedDown
            End Get
            Set(ByVal value As Boolean)
                box.DroppedDown = value
            End Set
        End Property

        ''' <summary>Only the columns of the layout (DataMember) are shown in the list.</summary>
        Public WriteOnly Property DesignTimeLayout As GridEXLayout
            Set(ByVal value As GridEXLayout)
                Dim t As New GridEXTable
                value.Read(t, New GridEXFormatStyleCollection)
                layoutColumns = New List(Of String)
                For Each c As GridEXColumn In t.Columns
                    layoutColumns.Add(c.DataMember)
                Next
            End Set
        End Property

        Public Sub Clear()
            box.SelectedIndex = -1
            box.Text = ""
        End Sub

        Private Sub DrawListItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim entry As ListEntry = CType(box.Items(e.Index), ListEntry)
                Dim brush As Brush = If((e.State And DrawItemState.Selected) <> 0, SystemBrushes.HighlightText, SystemBrushes.ControlText)
                If (e.State And DrawItemState.ComboBoxEdit) <> 0 OrElse DropDownList.Columns.Count = 0 Then
                    e.Graphics.DrawString(entry.Text, e.Font, brush, e.Bounds.X, e.Bounds.Y)
                Else
                    Dim w As Integer = e.Bounds.Width \ DropDownList.Columns.Count
                    Dim x As Integer = e.Bounds.X
                    For Each c As GridEXColumn In DropDownList.Columns
                        e.Graphics.DrawString(Convert.ToString(entry.Row(c.DataMember)), e.Font, brush, New RectangleF(x, e.Bounds.Y, w - 4, e.Bounds.Height))
                        x += w
                    Next
                End If
            End If
            e.DrawFocusRectangle()
        End Sub

        Private Class ListEntry
            Public ReadOnly Row As DataRowView
            Public ReadOnly Text As String

            Public Sub New(ByVal row As DataRowView, ByVal text As String)
                Me.Row = row
                Me.Text = text
            End Sub

            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class
    End Class

End Namespace
