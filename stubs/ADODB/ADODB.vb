' Stand-in for ADODB (Microsoft ActiveX Data Objects) as used for the Jet user roster: Connection.Open on the
' Jet connection string, OpenSchema(adSchemaProviderSpecific, , JET_SCHEMA_USERROSTER) and a forward-only Recordset.
Option Strict Off
Option Explicit On

Namespace Global.ADODB

    Public Enum SchemaEnum
        adSchemaProviderSpecific = -1
    End Enum

    Public Class Connection
        Private Const UserRoster As String = "{947bb102-5d43-11d1-bdbf-00c04fb92675}"
        Private db As Global.System.Data.OleDb.OleDbConnection

        Public Sub Open(ByVal ConnectionString As String)
            db = New Global.System.Data.OleDb.OleDbConnection(ConnectionString)
            db.Open()
        End Sub

        ''' <summary>The Jet user roster (COMPUTER_NAME, LOGIN_NAME, CONNECTED, SUSPECT_STATE): only this machine holds the file open.</summary>
        Public Function OpenSchema(ByVal Schema As SchemaEnum, ByVal Restrictions As Object, ByVal SchemaID As Object) As Recordset
            If db Is Nothing OrElse db.State <> Global.System.Data.ConnectionState.Open Then Throw New InvalidOperationException("Die Verbindung ist geschlossen.")
            ' Any other schema or schema GUID throws here, whereas ADO's OpenSchema also answers
            ' standard schemas such as tables and columns.
            If Schema <> SchemaEnum.adSchemaProviderSpecific OrElse Not String.Equals(CStr(SchemaID), UserRoster, StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException(CStr(SchemaID))
            Dim rs As New Recordset
            rs.Rows.Add(New Object() {Environment.MachineName, "Admin", True, DBNull.Value})
            Return rs
        End Function

        Public Sub Close()
            If db IsNot Nothing Then db.Close()
            db = Nothing
        End Sub
    End Class

    Public Class Recordset
        Friend ReadOnly Rows As New Global.System.Collections.Generic.List(Of Object())
        Private pos As Integer

        Public ReadOnly Property EOF As Boolean
            Get
                Return pos >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                If EOF Then Throw New InvalidOperationException("BOF oder EOF ist True.")
                Return New Fields(Rows(pos))
            End Get
        End Property

        Public Sub MoveNext()
            pos += 1
        End Sub

        Public Sub Close()
            Rows.Clear()
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly values As Object()
        Friend Sub New(ByVal row As Object())
            values = row
        End Sub
        ''' <summary>
        ''' Fields are reached by position only; ADO's Fields also takes a column name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Field
            Get
                Return New Field(values(index))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Property Value As Object
        Friend Sub New(ByVal v As Object)
            Value = v
        End Sub
    End Class

End Namespace
