' Stand-in for DataDynamics.ActiveReports.DataSources: the OleDb data source of a report.
Namespace Global.DataDynamics.ActiveReports.DataSources

    Public Class OleDBDataSource
        Public Property ConnectionString As String = ""
        Public Property SQL As String = ""

        ''' <summary>Runs SQL on ConnectionString through OleDb.</summary>
        Friend Function Table() As DataTable
            Dim dt As New DataTable
            If SQL <> "" Then
                Dim da As New System.Data.OleDb.OleDbDataAdapter(SQL, ConnectionString)
                da.Fill(dt)
            End If
            Return dt
        End Function

        ''' <summary>The first row of SQL's result, Nothing when there is none.</summary>
        Friend Function FirstRow() As DataRow
            Dim dt As DataTable = Table()
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Function
    End Class

End Namespace
