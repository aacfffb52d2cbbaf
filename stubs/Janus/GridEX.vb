' Stand-in for Janus.Windows.GridEX (the GridEX grid, its layouts and styles), drawn by a DataGridView.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml

Namespace Global.Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum GridEXBuiltInText
        GroupByBoxInfo
        RecordNavigator
    End Enum
    Public Enum FilterMode
        Automatic
    End Enum
    Public Enum SelectionMode
        MultipleSelection
    End Enum
    Public Enum ButtonAppearance
        Regular
    End Enum
    Public Enum EditMode
        EditOn
    End Enum
    Public Enum RowType
        Record
    End Enum
    Public Enum ConditionOperator
        Equal
    End Enum
    Public Enum EditType
        [Default]
        NoEdit
        CheckBox
        Combo
    End Enum
    Public Enum ColumnType
        Text
        CheckBox
    End Enum
    Public Enum CellButtonDisplayMode
        ShowAlways
    End Enum
    Public Enum ButtonStyle
        NoButton
        ButtonBox
    End Enum
    Public Enum TextAlignment
        Near
        Center
    End Enum
    Public Enum ComboStyle
        DropDown
        DropDownList
    End Enum

    Public Class GridEXControlStyle
        Public Property ButtonAppearance As ButtonAppearance
    End Class

    Public Class GridEXFormatStyle
        Public Property Key As String
        Public Property BackColor As Color
        Public Property BackColorGradient As Color
    End Class

    Public Class GridEXFormatStyleCollection
        Inherits List(Of GridEXFormatStyle)

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As GridEXFormatStyle
            Get
                Return Find(Function(s) String.Equals(s.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class GridEXValueListItem
        Public Property Text As String
        Public Property Value As Object
    End Class

    Public Class GridEXColumn
        Friend Table As GridEXTable
        Private _caption, _dataMember As String
        Private _visible As Boolean = True
        Private _width As Integer = 100
        Private _editType As EditType
        Private _columnType As ColumnType

        Public Property Key As String
        Public Property Position As Integer = -1
        Public ReadOnly Property CellStyle As New GridEXFormatStyle
        Public ReadOnly Property ValueList As New List(Of GridEXValueListItem)
        Public Property HasValueList As Boolean
        ''' <summary>
        ''' EditButtonDisplayMode, ButtonDisplayMode, HeaderAlignment and TextAlignment are only
        ''' stored, and SyncColumns never reads them, so in this stub they neither align text nor
        ''' show cell buttons as they do in the library.
        ''' </summary>
        Public Property EditButtonDisplayMode As CellButtonDisplayMode
        Public Property ButtonStyle As ButtonStyle
        Public Property ButtonDisplayMode As CellButtonDisplayMode
        Public Property HeaderAlignment As TextAlignment
        Public Property TextAlignment As TextAlignment

        Public Property Caption As String
            Get
                Return If(_caption, Key)
            End Get
            Set(ByVal value As String)
                _caption = value
                Changed()
            End Set
        End Property

        Public Property DataMember As String
            Get
                If String.IsNullOrEmpty(_dataMember) Then Return Key
                Return _dataMember
            End Get
            Set(ByVal value As String)
                _dataMember = value
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                Changed()
            End Set
        End Property

        Public Property EditType As EditType
            Get
                Return _editType
            End Get
            Set(ByVal value As EditType)
                _editType = value
                Changed()
            End Set
        End Property

        Public Property ColumnType As ColumnType
            Get
                Return _columnType
            End Get
            Set(ByVal value As ColumnType)
                _columnType = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                If Table Is Nothing Then Return -1
                Return Table.Columns.IndexOf(Me)
            End Get
        End Property

        Private Sub Changed()
            If Table IsNot Nothing Then Table.Changed()
        End Sub
    End Class

    Public Class GridEXColumnCollection
        Implements IEnumerable
        Private ReadOnly owner As GridEXTable
        Private ReadOnly list As New List(Of GridEXColumn)

        Friend Sub New(ByVal owner As GridEXTable)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                Return list.Find(Function(c) String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Friend Function IndexOf(ByVal column As GridEXColumn) As Integer
            Return list.IndexOf(column)
        End Function

        Public Function Add(ByVal key As String) As GridEXColumn
            Dim col As New GridEXColumn With {.Key = key}
            Insert(list.Count, col)
            Return col
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal column As GridEXColumn)
            column.Table = owner
            list.Insert(index, column)
            owner.Changed()
        End Sub

        Friend Sub Clear()
            list.Clear()
            owner.Changed()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class GridEXColumnSet
    End Class

    Public Class GridEXColumnSetCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridEXColumnSet)

        Public Overloads Sub Add()
            MyBase.Add(New GridEXColumnSet)
        End Sub
    End Class

    Public Class GridEXTable
        Friend Grid As GridEX
        Public ReadOnly Property ColumnSets As New GridEXColumnSetCollection
        Public ReadOnly Property Columns As GridEXColumnCollection

        Public Sub New()
            Columns = New GridEXColumnCollection(Me)
        End Sub

        Friend Sub Changed()
            If Grid IsNot Nothing Then Grid.SyncColumns()
        End Sub
    End Class

    Public Class GridEXCell
        Private ReadOnly row As GridEXRow
        Private ReadOnly col As GridEXColumn

        Friend Sub New(ByVal row As GridEXRow, ByVal column As GridEXColumn)
            Me.row = row
            Me.col = column
        End Sub

        Public Property Value As Object
            Get
                Dim drv As DataRowView = row.DataRow
                If drv IsNot Nothing AndAlso drv.Row.Table.Columns.Contains(col.DataMember) Then Return drv(col.DataMember)
                Dim dgvCol As DataGridViewColumn = row.Grid.ViewColumn(col)
                If dgvCol Is Nothing Then Return Nothing
                Return row.Grid.View.Rows(row.Position).Cells(dgvCol.Index).Value
            End Get
            Set(ByVal value As Object)
                Dim drv As DataRowView = row.DataRow
                If drv IsNot Nothing AndAlso drv.Row.Table.Columns.Contains(col.DataMember) Then
                    drv(col.DataMember) = If(value Is Nothing, DBNull.Value, value)
                    drv.EndEdit()
                Else
                    Dim dgvCol As DataGridViewColumn = row.Grid.ViewColumn(col)
                    If dgvCol IsNot Nothing Then row.Grid.View.Rows(row.Position).Cells(dgvCol.Index).Value = value
                End If
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Dim v As Object = Value
                If v Is Nothing OrElse v Is DBNull.Value Then Return ""
                If col.HasValueList Then
                    Dim item As GridEXValueListItem = col.ValueList.Find(Function(i) Convert.ToString(i.Value) = Convert.ToString(v))
                    If item IsNot Nothing Then Return item.Text
                End If
                Return Convert.ToString(v)
            End Get
        End Property
    End Class

    Public Class GridEXRow
        Friend ReadOnly Grid As GridEX
        Public ReadOnly Property Position As Integer

        Friend Sub New(ByVal grid As GridEX, ByVal position As Integer)
            Me.Grid = grid
            Me.Position = position
        End Sub

        Public ReadOnly Property RowType As RowType
            Get
                ' In this stub every row is a Record, because there is no grouping or new-record
                ' row. In the library, RowType also reports group, new-record and other non-record
                ' rows.
                Return RowType.Record
            End Get
        End Property

        Friend ReadOnly Property DataRow As DataRowView
            Get
                Return TryCast(Grid.View.Rows(Position).DataBoundItem, DataRowView)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal index As Integer) As GridEXCell
            Get
                Return New GridEXCell(Me, Grid.RootTable.Columns(index))
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal key As String) As GridEXCell
            Get
                Dim col As GridEXColumn = Grid.RootTable.Columns(key)
                If col Is Nothing Then Throw New ArgumentException("Spalte nicht gefunden: " & key)
                Return New GridEXCell(Me, col)
            End Get
        End Property

        Public WriteOnly Property RowStyle As GridEXFormatStyle
            Set(ByVal value As GridEXFormatStyle)
                Grid.View.Rows(Position).DefaultCellStyle.BackColor = If(value Is Nothing, Color.Empty, value.BackColor)
            End Set
        End Property
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly grid As GridEX
        Public ReadOnly Property Position As Integer

        Friend Sub New(ByVal grid As GridEX, ByVal position As Integer)
            Me.grid = grid
            Me.Position = position
        End Sub

        Public Function GetRow() As GridEXRow
            Return grid.GetRow(Position)
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Implements IEnumerable
        Private ReadOnly list As New List(Of GridEXSelectedItem)

        Friend Sub New(ByVal grid As GridEX)
            Dim positions As New List(Of Integer)
            For Each r As DataGridViewRow In grid.View.SelectedRows
                positions.Add(r.Index)
            Next
            If positions.Count = 0 AndAlso grid.View.CurrentRow IsNot Nothing Then positions.Add(grid.View.CurrentRow.Index)
            positions.Sort()
            For Each p As Integer In positions
                list.Add(New GridEXSelectedItem(grid, p))
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                If index < 0 OrElse index >= list.Count Then Return Nothing
                Return list(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class GridEXFilterCondition
        Friend ReadOnly Column As GridEXColumn
        Friend ReadOnly Value As Object

        ''' <summary>
        ''' In this stub the operator argument is ignored: FindAll only compares the string forms of
        ''' the cell value and Value for equality. The library class applies the operator it is
        ''' given.
        ''' </summary>
        Public Sub New(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value As Object)
            Me.Column = column
            Me.Value = value
        End Sub
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As GridEXRow

        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub
    End Class

    Public Class ColumnActionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Column As GridEXColumn

        Public Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub
    End Class

    ''' <summary>A grid layout as XML: columns (order, width, visibility, caption, type, cell colour) and format styles.</summary>
    Public Class GridEXLayout
        Public Property LayoutString As String

        Public Function GetXmlString() As String
            Return LayoutString
        End Function

        Public Shared Function FromXMLString(ByVal xml As String) As GridEXLayout
            Return New GridEXLayout With {.LayoutString = xml}
        End Function

        Friend Shared Function Write(ByVal table As GridEXTable) As GridEXLayout
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.AppendChild(doc.CreateElement("GridEXLayoutData"))
            Dim cols As XmlElement = root.AppendChild(doc.CreateElement("RootTable")).AppendChild(doc.CreateElement("Columns"))
            For i As Integer = 0 To table.Columns.Count - 1
                Dim c As GridEXColumn = table.Columns(i)
                Dim e As XmlElement = cols.AppendChild(doc.CreateElement("Column" & i))
                AddValue(e, "Caption", c.Caption)
                AddValue(e, "DataMember", c.DataMember)
                AddValue(e, "Key", c.Key)
                AddValue(e, "Position", If(c.Position < 0, i, c.Position).ToString)
                AddValue(e, "Width", c.Width.ToString)
                AddValue(e, "Visible", c.Visible.ToString)
                AddValue(e, "ColumnType", c.ColumnType.ToString)
                If Not c.CellStyle.BackColor.IsEmpty Then AddValue(e.AppendChild(doc.CreateElement("CellStyle")), "BackColor", New ColorConverter().ConvertToInvariantString(c.CellStyle.BackColor))
            Next
            Return New GridEXLayout With {.LayoutString = doc.OuterXml}
        End Function

        Friend Sub Read(ByVal table As GridEXTable, ByVal styles As GridEXFormatStyleCollection)
            Dim doc As New XmlDocument
            doc.LoadXml(LayoutString)
            Dim cols As XmlNode = doc.SelectSingleNode("/GridEXLayoutData/RootTable/Columns")
            If cols IsNot Nothing Then
                Dim list As New List(Of GridEXColumn)
                For Each e As XmlNode In cols.ChildNodes
                    Dim c As New GridEXColumn
                    c.Key = Value(e, "Key", If(e.Attributes("ID") Is Nothing, Nothing, e.Attributes("ID").Value))
                    c.DataMember = Value(e, "DataMember", Nothing)
                    If Value(e, "Caption", Nothing) IsNot Nothing Then c.Caption = Value(e, "Caption", Nothing)
                    c.Position = CInt(Value(e, "Position", list.Count.ToString))
                    c.Width = CInt(Value(e, "Width", "100"))
                    c.Visible = CBool(Value(e, "Visible", "True"))
                    c.ColumnType = CType([Enum].Parse(GetType(ColumnType), Value(e, "ColumnType", "Text")), ColumnType)
                    Dim back As String = Value(e, "CellStyle/BackColor", Nothing)
                    If back IsNot Nothing Then c.CellStyle.BackColor = ParseColor(back)
                    list.Add(c)
                Next
                table.Columns.Clear()
                For Each c As GridEXColumn In list
                    table.Columns.Insert(table.Columns.Count, c)
                Next
            End If
            Dim st As XmlNode = doc.SelectSingleNode("/GridEXLayoutData/FormatStyles")
            If st IsNot Nothing Then
                styles.Clear()
                For Each e As XmlNode In st.ChildNodes
                    Dim s As New GridEXFormatStyle With {.Key = Value(e, "Key", e.Attributes("ID").Value)}
                    If Value(e, "BackColor", Nothing) IsNot Nothing Then s.BackColor = ParseColor(Value(e, "BackColor", Nothing))
                    styles.Add(s)
                Next
            End If
        End Sub

        Private Shared Sub AddValue(ByVal parent As XmlNode, ByVal name As String, ByVal text As String)
            If text Is Nothing Then Exit Sub
            parent.AppendChild(parent.OwnerDocument.CreateElement(name)).InnerText = text
        End Sub

        Private Shared Function Value(ByVal e As XmlNode, ByVal path As String, ByVal fallback As String) As String
            Dim n As XmlNode = e.SelectSingleNode(path)
            If n Is Nothing Then Return fallback
            Return n.InnerText
        End Function

        Private Shared Function ParseColor(ByVal text As String) As Color
            Return CType(New ColorConverter().ConvertFromInvariantString(text), Color)
        End Function
    End Class

    ''' <summary>A value-list cell: holds its item's Value and shows the item's Text (Mono's combo cell would keep the text).</summary>
    Friend Class ValueListCell
        Inherits DataGridViewComboBoxCell

        Private Function ValueList() As List(Of GridEXValueListItem)
            Return CType(OwningColumn.Tag, GridEXColumn).ValueList
        End Function

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            Dim item As GridEXValueListItem = ValueList().Find(Function(i) Convert.ToString(i.Value) = Convert.ToString(value))
            If item IsNot Nothing Then Return item.Text
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            Dim item As GridEXValueListItem = ValueList().Find(Function(i) i.Text = Convert.ToString(formattedValue))
            If item IsNot Nothing Then Return item.Value
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function
    End Class

    ''' <summary>The grid: a DataGridView whose columns follow RootTable.</summary>
    Public Class GridEX
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Friend ReadOnly View As New DataGridView
        Private ReadOnly navigator As New Label With {.Dock = DockStyle.Bottom, .Height = 18, .Visible = False}
        Private _rootTable As GridEXTable
        Private _dataSource As Object
        Private _allowEdit As InheritableBoolean
        Private syncing As Boolean
        Private ReadOnly texts As New Dictionary(Of GridEXBuiltInText, String)

        Public Event FormattingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs)
        Public Event SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CellValueChanged(ByVal sender As Object, ByVal e As ColumnActionEventArgs)
        Public Event ColumnButtonClick(ByVal sender As Object, ByVal e As ColumnActionEventArgs)

        Public ReadOnly Property FormatStyles As New GridEXFormatStyleCollection
        ''' <summary>
        ''' In this stub, RowFormatStyle and EditorsControlStyle are kept but never applied to the
        ''' view, while in the library they format the rows and the cell editors.
        ''' </summary>
        Public ReadOnly Property RowFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property EditorsControlStyle As New GridEXControlStyle
        Public WriteOnly Property BuiltInTextsData As String
            Set(ByVal value As String)
                ' Only the RecordNavigator entry is taken from the data. Any other built-in texts
                ' it holds are ignored in this stub, unlike the library, which applies them.
                Dim m = Global.System.Text.RegularExpressions.Regex.Match(value, "<RecordNavigator>(.*?)</RecordNavigator>")
                If m.Success Then BuiltInTexts(GridEXBuiltInText.RecordNavigator) = m.Groups(1).Value
            End Set
        End Property
        ''' <summary>
        ''' This property and the ones below it down to EditMode only store their values, and
        ''' nothing in this stub reads them. So, unlike the library, GroupByBoxVisible shows no
        ''' group-by box, and FilterMode and DynamicFiltering add no filter row.
        ''' </summary>
        Public Property ContinuousScroll As Boolean
        Public Property DynamicFiltering As Boolean
        Public Property FilterMode As FilterMode
        Public Property FlatBorderColor As Color
        Public Property GridLineColor As Color
        Public Property TreeLineColor As Color
        Public Property GroupByBoxVisible As Boolean
        Public Property EditMode As EditMode

        Public Sub New()
            View.Dock = DockStyle.Fill
            View.AutoGenerateColumns = False
            View.AllowUserToAddRows = False
            View.AllowUserToDeleteRows = False
            View.AllowUserToOrderColumns = True
            View.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            View.MultiSelect = False
            View.BackgroundColor = SystemColors.Window
            Controls.Add(View)
            Controls.Add(navigator)
            RootTable = New GridEXTable
            AddHandler View.Click, Sub(s, e) OnClick(e)
            AddHandler View.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler View.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler View.SelectionChanged, Sub(s, e)
                                                  ShowNavigator()
                                                  RaiseEvent SelectionChanged(Me, e)
                                              End Sub
            AddHandler View.DataBindingComplete, Sub(s, e)
                                                     FormatRows()
                                                     ShowNavigator()
                                                 End Sub
            AddHandler View.CurrentCellDirtyStateChanged, Sub(s, e) If TypeOf View.CurrentCell Is DataGridViewCheckBoxCell Then View.CommitEdit(DataGridViewDataErrorContexts.Commit)
            AddHandler View.CellValueChanged, AddressOf View_CellValueChanged
            AddHandler View.CellDoubleClick, AddressOf View_CellDoubleClick
            AddHandler View.DataError, Sub(s, e) e.ThrowException = False
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Protected Overrides Sub OnContextMenuChanged(ByVal e As EventArgs)
            View.ContextMenu = ContextMenu
            MyBase.OnContextMenuChanged(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            View.Focus()
        End Sub

        Public Property RootTable As GridEXTable
            Get
                Return _rootTable
            End Get
            Set(ByVal value As GridEXTable)
                If _rootTable IsNot Nothing Then _rootTable.Grid = Nothing
                _rootTable = value
                _rootTable.Grid = Me
                SyncColumns()
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                View.DataSource = value
                MoveTo(0)
            End Set
        End Property

        Public WriteOnly Property AllowEdit As InheritableBoolean
            Set(ByVal value As InheritableBoolean)
                _allowEdit = value
                SyncColumns()
            End Set
        End Property

        Public WriteOnly Property RowHeaders As InheritableBoolean
            Set(ByVal value As InheritableBoolean)
                View.RowHeadersVisible = value <> InheritableBoolean.False
            End Set
        End Property

        Public WriteOnly Property SelectionMode As SelectionMode
            Set(ByVal value As SelectionMode)
                View.MultiSelect = value = Global.Janus.Windows.GridEX.SelectionMode.MultipleSelection
            End Set
        End Property

        Public WriteOnly Property ColumnAutoResize As Boolean
            Set(ByVal value As Boolean)
                View.AutoSizeColumnsMode = If(value, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            End Set
        End Property

        Public WriteOnly Property BuiltInTexts(ByVal key As GridEXBuiltInText) As String
            Set(ByVal value As String)
                texts(key) = value
                ShowNavigator()
            End Set
        End Property

        ''' <summary>A line below the grid: "Datensatz: 3 von 8" from the RecordNavigator text "Datensatz:| von".</summary>
        Public WriteOnly Property RecordNavigator As Boolean
            Set(ByVal value As Boolean)
                navigator.Visible = value
                ShowNavigator()
            End Set
        End Property

        Private Sub ShowNavigator()
            Dim t As String = Nothing
            If Not texts.TryGetValue(GridEXBuiltInText.RecordNavigator, t) Then t = "Record:| of"
            Dim parts() As String = t.Split("|"c)
            Dim current As Integer = If(View.CurrentRow Is Nothing, 0, View.CurrentRow.Index + 1)
            navigator.Text = parts(0) & " " & current & If(parts.Length > 1, parts(1), " /") & " " & RecordCount
        End Sub

        Public WriteOnly Property DesignTimeLayout As GridEXLayout
            Set(ByVal value As GridEXLayout)
                LoadLayout(value)
            End Set
        End Property

        ''' <summary>Builds the columns from the data source, keyed and captioned by its column names.</summary>
        Public Sub RetrieveStructure()
            Dim t As New GridEXTable
            Dim table As DataTable = TryCast(_dataSource, DataTable)
            If table IsNot Nothing Then
                For Each dc As DataColumn In table.Columns
                    t.Columns.Add(dc.ColumnName).ColumnType = If(dc.DataType Is GetType(Boolean), ColumnType.CheckBox, ColumnType.Text)
                Next
            End If
            RootTable = t
        End Sub

        Public Sub ClearStructure()
            DataSource = Nothing
            RootTable = New GridEXTable
        End Sub

        Public Sub LoadLayout(ByVal layout As GridEXLayout)
            If layout Is Nothing OrElse String.IsNullOrEmpty(layout.LayoutString) Then Exit Sub
            Dim t As New GridEXTable
            layout.Read(t, FormatStyles)
            If t.Columns.Count > 0 Then RootTable = t
        End Sub

        Public Sub LoadLayoutFile(ByVal stream As System.IO.Stream)
            LoadLayout(GridEXLayout.FromXMLString(New System.IO.StreamReader(stream).ReadToEnd()))
        End Sub

        ''' <summary>Takes the user's widths and order from the view into RootTable, without rebuilding the view.</summary>
        Public Function GetLayout() As GridEXLayout
            syncing = True
            For Each c As GridEXColumn In _rootTable.Columns
                Dim vc As DataGridViewColumn = ViewColumn(c)
                If vc IsNot Nothing Then
                    c.Position = vc.DisplayIndex
                    If vc.Visible Then c.Width = vc.Width
                End If
            Next
            syncing = False
            Return GridEXLayout.Write(_rootTable)
        End Function

        Public ReadOnly Property RowCount As Integer
            Get
                Return View.Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                ' In this stub, RecordCount is always equal to RowCount. In the library, RowCount
                ' also counts group rows and other rows that are not records.
                Return View.Rows.Count
            End Get
        End Property

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Return New GridEXSelectedItemCollection(Me)
            End Get
        End Property

        Public Function GetRow() As GridEXRow
            If View.CurrentRow IsNot Nothing Then Return New GridEXRow(Me, View.CurrentRow.Index)
            If SelectedItems.Count > 0 Then Return SelectedItems(0).GetRow()
            Return Nothing
        End Function

        Public Function GetRow(ByVal position As Integer) As GridEXRow
            Return New GridEXRow(Me, position)
        End Function

        Public Function GetRows() As GridEXRow()
            Dim rows(View.Rows.Count - 1) As GridEXRow
            For i As Integer = 0 To rows.Length - 1
                rows(i) = New GridEXRow(Me, i)
            Next
            Return rows
        End Function

        Public Function GetValue(ByVal columnIndex As Integer) As Object
            Return GetRow().Cells(columnIndex).Value
        End Function

        Public ReadOnly Property CurrentColumn As GridEXColumn
            Get
                If View.CurrentCell Is Nothing Then Return Nothing
                Return TryCast(View.Columns(View.CurrentCell.ColumnIndex).Tag, GridEXColumn)
            End Get
        End Property

        Public WriteOnly Property Col As Integer
            Set(ByVal value As Integer)
                Dim vc As DataGridViewColumn = ViewColumn(_rootTable.Columns(value))
                If vc IsNot Nothing AndAlso vc.Visible AndAlso View.CurrentRow IsNot Nothing Then View.CurrentCell = View.CurrentRow.Cells(vc.Index)
            End Set
        End Property

        ''' <summary>Makes the row the current and only selected one; the current cell is in its leftmost visible column.</summary>
        Public Sub MoveTo(ByVal position As Object)
            Dim p As Integer = CInt(position)
            If p < 0 OrElse p >= View.Rows.Count Then Exit Sub
            Dim first As DataGridViewColumn = Nothing
            For Each vc As DataGridViewColumn In View.Columns
                If vc.Visible AndAlso (first Is Nothing OrElse vc.DisplayIndex < first.DisplayIndex) Then first = vc
            Next
            If first IsNot Nothing Then View.CurrentCell = View.Rows(p).Cells(first.Index)
            View.ClearSelection()
            View.Rows(p).Selected = True
        End Sub

        Public Sub MoveToRowIndex(ByVal position As Integer)
            MoveTo(position)
        End Sub

        Public Sub MoveLast()
            MoveTo(View.Rows.Count - 1)
        End Sub

        ''' <summary>The grid has no new-record row (rows are added through the program's forms), so the current row stays.</summary>
        Public Sub MoveToNewRecord()
        End Sub

        ''' <summary>Selects every row that meets the condition and moves to the first of them.</summary>
        Public Function FindAll(ByVal condition As GridEXFilterCondition) As Integer
            Dim found As New List(Of Integer)
            For Each r As GridEXRow In GetRows()
                If Convert.ToString(r.Cells(condition.Column.Index).Value) = Convert.ToString(condition.Value) Then found.Add(r.Position)
            Next
            If found.Count > 0 Then
                MoveTo(found(0))
                For Each p As Integer In found
                    View.Rows(p).Selected = True
                Next
            End If
            Return found.Count
        End Function

        Friend Function ViewColumn(ByVal column As GridEXColumn) As DataGridViewColumn
            For Each vc As DataGridViewColumn In View.Columns
                If vc.Tag Is column Then Return vc
            Next
            Return Nothing
        End Function

        ''' <summary>Rebuilds the DataGridView columns from RootTable.</summary>
        Friend Sub SyncColumns()
            If syncing OrElse _rootTable Is Nothing Then Exit Sub
            syncing = True
            Dim current As Integer = If(View.CurrentRow Is Nothing, 0, View.CurrentRow.Index)
            Try
                View.Columns.Clear()
                Dim ordered As New List(Of DataGridViewColumn)
                For Each c As GridEXColumn In _rootTable.Columns
                    Dim vc As DataGridViewColumn
                    If c.HasValueList OrElse c.EditType = EditType.Combo Then
                        Dim cc As New DataGridViewComboBoxColumn With {.CellTemplate = New ValueListCell}
                        cc.DataSource = c.ValueList
                        cc.DisplayMember = "Text"
                        cc.ValueMember = "Value"
                        vc = cc
                    ElseIf c.ColumnType = ColumnType.CheckBox OrElse c.EditType = EditType.CheckBox Then
                        vc = New DataGridViewCheckBoxColumn
                    Else
                        vc = New DataGridViewTextBoxColumn
                    End If
                    vc.Tag = c
                    vc.DataPropertyName = c.DataMember
                    vc.HeaderText = c.Caption
                    vc.Visible = c.Visible
                    vc.Width = Math.Max(c.Width, 5)
                    vc.ReadOnly = c.EditType = EditType.NoEdit OrElse (_allowEdit = InheritableBoolean.False AndAlso c.EditType = EditType.Default)
                    If Not c.CellStyle.BackColor.IsEmpty Then vc.DefaultCellStyle.BackColor = c.CellStyle.BackColor
                    View.Columns.Add(vc)
                    ordered.Add(vc)
                Next
                ordered.Sort(Function(a, b) DisplayOrder(a).CompareTo(DisplayOrder(b)))
                For i As Integer = 0 To ordered.Count - 1
                    ordered(i).DisplayIndex = i
                Next
            Finally
                syncing = False
            End Try
            MoveTo(current)
            FormatRows()
        End Sub

        Private Function DisplayOrder(ByVal vc As DataGridViewColumn) As Long
            Dim c As GridEXColumn = CType(vc.Tag, GridEXColumn)
            Return If(c.Position < 0, c.Index, c.Position) * 10000L + c.Index
        End Function

        Private Sub FormatRows()
            If syncing Then Exit Sub
            For i As Integer = 0 To View.Rows.Count - 1
                RaiseEvent FormattingRow(Me, New RowLoadEventArgs(New GridEXRow(Me, i)))
            Next
        End Sub

        Private Sub View_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse syncing Then Exit Sub
            RaiseEvent CellValueChanged(Me, New ColumnActionEventArgs(CType(View.Columns(e.ColumnIndex).Tag, GridEXColumn)))
        End Sub

        ''' <summary>
        ''' In this stub, ColumnButtonClick is raised by a double-click anywhere in a ButtonBox
        ''' cell, because no cell button is drawn. In the library, it is raised by a click on the
        ''' button shown in the cell.
        ''' </summary>
        Private Sub View_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim c As GridEXColumn = CType(View.Columns(e.ColumnIndex).Tag, GridEXColumn)
            If c.ButtonStyle = ButtonStyle.ButtonBox Then RaiseEvent ColumnButtonClick(Me, New ColumnActionEventArgs(c))
        End Sub
    End Class

End Namespace
