' Values written as XML attribute values.
Public Class DataConvert

    ' Nothing, DBNull and Date.MinValue give "", dates are written dd.MM.yyyy.
    Public Shared Function Quote(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return """"""
        If TypeOf value Is Boolean Then Return """" + WriteBoolean(CBool(value)) + """"
        If TypeOf value Is Date Then
            If CDate(value) = Date.MinValue Then Return """"""
            Return """" + CDate(value).ToString("dd.MM.yyyy") + """"
        End If
        If TypeOf value Is Guid Then Return QuoteGuid(CType(value, Guid))
        Return QuoteString(value.ToString)
    End Function

    ' Unquoted, as Quote puts it in quotes.
    Public Shared Function WriteBoolean(ByVal value As Boolean) As String
        Return IIf(value, "true", "false")
    End Function

    Public Shared Function QuoteGuid(ByVal value As Guid) As String
        Return """" + value.ToString("B") + """"
    End Function

    Public Shared Function QuoteString(ByVal value As String) As String
        Return """" + System.Security.SecurityElement.Escape(value) + """"
    End Function

End Class
