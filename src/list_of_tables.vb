Option Strict Off
Imports System
Imports System.Data
Imports System.Data.OleDb

''' <summary>
''' Helper routines that run OLE DB queries and load the results into lists, tree nodes, list boxes
''' and grids; each routine opens the given connection when it is Closed or Broken and leaves it
''' open afterwards.
''' </summary>
Public Class list_of_tables

    ''' <summary>
    ''' Collects the names of the database's user tables into arrlist, appending them after any
    ''' entries already there.
    ''' </summary>
    Public Sub get_tables(ByVal DBconnection As OleDbConnection, ByRef arrlist As System.Collections.ArrayList)
        Dim schemaGuid As New OleDbSchemaGuid
        Dim dt As New DataTable
        If DBconnection.State = ConnectionState.Broken Or DBconnection.State = ConnectionState.Closed Then
            DBconnection.Open()
        End If
        ' The restriction array stands for catalog, schema, table name and table type; only the
        ' type is restricted, so views and system tables are left out, and column 2 of each schema
        ' row holds the table name.
        dt = DBconnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

        For Each dr As DataRow In dt.Rows
            arrlist.Add(dr(2))
        Next

        dt.Dispose()
    End Sub
    ''' <summary>
    ''' Column names come from the schema the adapter builds while running select * on the table, so
    ''' they follow the column order of that result and are appended to arrlist.
    ''' </summary>
    Public Sub get_table_fields(ByVal dbconnection As OleDbConnection, ByVal table As String, ByRef arrlist As System.Collections.ArrayList)
        If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
            dbconnection.Open()
        End If
        ' The table name is joined into the SQL text exactly as given, so a name with spaces or
        ' reserved words must already be quoted the way the provider needs.
        Dim tempdataadapter As New OleDbDataAdapter("select * from " & table, dbconnection)
        Dim tempdataset As New DataSet
        Dim dc As DataColumn
        tempdataadapter.Fill(tempdataset)
        For Each dc In tempdataset.Tables(0).Columns
            arrlist.Add(dc.ColumnName)
        Next

        tempdataset.Dispose()
        tempdataadapter.Dispose()
    End Sub
    ''' <summary>
    ''' Fills a WinForms DataGrid with the query result, stored under the table name "table", and
    ''' sizes the columns to share the grid width evenly with a floor of 100 pixels.
    ''' </summary>
    Public Sub DBGrid_Fill_Oledb(ByVal dbconnection As OleDbConnection, ByVal sql As String, ByRef grid As System.Windows.Forms.DataGrid)
        Try
            Dim spalten As Integer
            If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
                dbconnection.Open()
            End If
            Dim DBSet As New System.Data.DataSet
            Dim Dataadapter As New OleDb.OleDbDataAdapter(sql.ToString, dbconnection)
            Dim tablename As String = "table"
            DBSet.Clear()
            Dataadapter.Fill(DBSet, tablename)

            grid.PreferredColumnWidth = 100

            ' The column-count check keeps the division below from running with zero columns, in
            ' which case the width stays at 100.
            spalten = DBSet.Tables(tablename).Columns.Count
            If spalten > 0 Then
                ' Sixty pixels are held back before dividing; e.g. a 660-wide grid with 4 columns
                ' gives (660-60)/4 = 150, while 10 columns give 60, which the next line raises to
                ' 100.
                grid.PreferredColumnWidth = CInt((grid.Size.Width - 60) / DBSet.Tables(tablename).Columns.Count)
            End If

            If grid.PreferredColumnWidth < 100 Then grid.PreferredColumnWidth = 100
    
            grid.DataSource = DBSet.Tables(tablename)
            grid.Refresh()
            DBSet.Dispose()
            Dataadapter.Dispose()
        Catch ex As Exception
            ' Failures are shown with the SQL text, message and stack trace instead of being
            ' rethrown, so the caller sees no exception; the other fill routines handle errors the
            ' same way.
            MsgBox(sql.ToString & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Datagrid füllen")
        End Try
    End Sub
    ''' <summary>
    ''' Adds one child node per result row under node: column 0 becomes the node text, column 1, if
    ''' the query returns it, goes into Tag, and any further columns are ignored.
    ''' </summary>
    Public Sub Fill_Node_With_Sql(ByVal dbconnection As OleDbConnection, ByVal sql As String, ByRef node As System.Windows.Forms.TreeNode, Optional ByVal icon As Integer = -1)
        ' An icon of -1 means the new nodes take the parent's ImageIndex, for both the normal and
        ' the selected image.
        If icon = -1 Then
            icon = node.ImageIndex
        End If
        Try
            If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
                dbconnection.Open()
            End If
            Dim cmd As New OleDbCommand
            cmd.Connection = dbconnection
            cmd.CommandText = sql
            Dim odr As OleDbDataReader = cmd.ExecuteReader
            While odr.Read
                Dim newnode As New System.Windows.Forms.TreeNode
                newnode.Text = odr.GetValue(0).ToString
                newnode.SelectedImageIndex = icon
                newnode.ImageIndex = icon
                If odr.FieldCount > 1 Then
                    newnode.Tag = odr.GetValue(1)
                End If
                ' Nodes are appended, so existing children stay and repeating the call adds the
                ' same rows again.
                node.Nodes.Add(newnode)
            End While
            cmd.Dispose()
            odr.Close()

        Catch ex As Exception
            MsgBox(sql.ToString & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Knot füllen mit Sql Befehl")
        End Try
    End Sub

    ''' <summary>
    ''' Appends the raw value of the first column of each row to lbox.Items, keeping the items
    ''' already there.
    ''' </summary>
    Public Sub Fill_ListBox_With_Sql(ByVal dbconnection As OleDbConnection, ByVal sql As String, ByRef lbox As System.Windows.Forms.ListBox)

        Try
            If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
                dbconnection.Open()
            End If
            Dim cmd As New OleDbCommand
            cmd.Connection = dbconnection
            cmd.CommandText = sql
            Dim odr As OleDbDataReader = cmd.ExecuteReader
            While odr.Read
                lbox.Items.Add(odr.GetValue(0))
            End While
            cmd.Dispose()
            odr.Close()
        Catch ex As Exception
            MsgBox(sql.ToString & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: Listbox füllen mit sql befehl")
        End Try
    End Sub

    ''' <summary>
    ''' Binds a GridEX grid to the query result; when retrieve_structure is True the grid's
    ''' structure is retrieved from the new table and gridroot is set to False, otherwise both steps
    ''' are skipped.
    ''' </summary>
    Public Sub DBJanusGrid_Fill_Oledb(ByVal dbconnection As OleDbConnection, ByVal sql As String, ByRef grid As Janus.Windows.GridEX.GridEX, Optional ByVal retrieve_structure As Boolean = True)
        Try
            If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
                dbconnection.Open()
            End If
            Dim DBSet As New System.Data.DataSet
            Dim Dataadapter As New OleDb.OleDbDataAdapter(sql.ToString, dbconnection)
            Dim tablename As String = "table"
            DBSet.Clear()
            Dataadapter.Fill(DBSet, tablename)
            grid.DataSource = DBSet.Tables(tablename)
            If retrieve_structure Then
                grid.RetrieveStructure()
                gridroot = False
            End If
            DBSet.Dispose()
            Dataadapter.Dispose()
        Catch ex As Exception
            MsgBox(sql.ToString & ControlChars.Cr & ex.Message & ControlChars.Cr & ex.StackTrace, MsgBoxStyle.Exclamation, "Fehler: DBJanusGrid Oledb füllen")
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so it is called without an instance; it binds the combo to the whole DataSet and
    ''' selects the member "table", which must match the name passed to Fill.
    ''' </summary>
    Public Shared Sub JanusCombo_Fill_Oledb(ByVal dbconnection As OleDbConnection, ByVal sql As String, ByRef combo As Janus.Windows.GridEX.EditControls.MultiColumnCombo)
        Dim tabletitle As String = Nothing
        Try
            If dbconnection.State = ConnectionState.Broken Or dbconnection.State = ConnectionState.Closed Then
                dbconnection.Open()
            End If
            Dim DBSet As New System.Data.DataSet
            Dim Dataadapter As New OleDb.OleDbDataAdapter(sql.ToString, dbconnection)
            Dim tablename As String = "table"
            DBSet.Clear()
            Dataadapter.Fill(DBSet, tablename)
            combo.DataMember = "table"
            combo.DataSource = DBSet
            combo.Refresh()
        Catch ex As Exception
            ' Unlike the other routines, this message leaves out the stack trace.
            MsgBox(sql.ToString & ControlChars.Cr & ex.Message, MsgBoxStyle.Exclamation, "Fehler: JanusCombo Oledb füllen")
        End Try
    End Sub

End Class
