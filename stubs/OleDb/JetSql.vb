' Stand-in for the Jet engine's SQL dialect and value types (part of the System.Data.OleDb stand-in): rewrites the
' Access SQL the program sends into SQLite SQL, and converts values between the two.
Option Strict Off
Option Explicit On
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql
        Private Const IC As RegexOptions = RegexOptions.IgnoreCase
        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Private Shared Function Hold(ByVal held As Global.System.Collections.Generic.List(Of String), ByVal text As String) As String
            held.Add(text)
            Return ChrW(1) & (held.Count - 1) & ChrW(1)
        End Function

        Private Shared Function Held(ByVal list As Global.System.Collections.Generic.List(Of String), ByVal m As Match, ByVal group As Integer) As String
            Return list(CInt(m.Groups(group).Value))
        End Function

        Friend Shared Function Translate(ByVal sql As String) As String
            Dim lits As New Global.System.Collections.Generic.List(Of String)
            ' string literals and [names] are left alone; German dates in literals become ISO dates
            Dim s As String = Regex.Replace(sql, "'(?:[^']|'')*'|\[[^\]]*\]", Function(m) Hold(lits, GermanDate(m.Value)))
            ' Jet reads a #...# date literal month first, and the invariant culture used here does
            ' the same, so #3/4/2020# is 4 March in both.
            s = Regex.Replace(s, "#([^#]+)#", Function(m) Hold(lits, "'" & ToDb(Date.Parse(m.Groups(1).Value, Inv)) & "'"))
            s = Regex.Replace(s, "\bdelete\s+\*\s+from\b", "DELETE FROM", IC)
            s = Regex.Replace(s, "\btrue\b", "1", IC)
            s = Regex.Replace(s, "\bfalse\b", "0", IC)
            s = Regex.Replace(s, "\bisnull\s*\(([^()]*)\)", "($1 IS NULL)", IC)
            ' Only a + beside a held literal or [bracketed name] becomes SQLite's ||; a + between
            ' two plain column names stays numeric addition here, where Jet would join two text
            ' values.
            s = Regex.Replace(s, "\s*\+\s*(?=\x01)|(?<=\x01)\s*\+\s*", " || ")
            Dim top As New Regex("\bselect\s+(distinct\s+)?top\s+(\d+)\s+", IC)
            Dim t As Match = top.Match(s)
            While t.Success
                ' LIMIT goes where this select ends: at its closing parenthesis or at the end
                Dim rest As String = s.Substring(t.Index + t.Length)
                Dim depth As Integer = 0, k As Integer = 0
                While k < rest.Length AndAlso Not (rest(k) = ")"c AndAlso depth = 0)
                    If rest(k) = "("c Then depth += 1
                    If rest(k) = ")"c Then depth -= 1
                    k += 1
                End While
                s = s.Substring(0, t.Index) & "SELECT " & t.Groups(1).Value & rest.Substring(0, k) & " LIMIT " & t.Groups(2).Value & rest.Substring(k)
                t = top.Match(s)
            End While
            Dim p As Integer = 0
            s = Regex.Replace(s, "\?", Function(m)
                                          p += 1
                                          Return "@p" & p
                                      End Function)
            s = Regex.Replace(s, "\bformat\s*\(([^(),]+),\s*\x01(\d+)\x01\s*\)", Function(m) "strftime('" & StrfTime(Held(lits, m, 2)) & "', " & m.Groups(1).Value & ")", IC)
            s = Regex.Replace(s, "\bleft\s*\(([^(),]+),", "substr(coalesce(strftime('%d.%m.%Y %H:%M:%S', $1), $1), 1,", IC)
            Return Regex.Replace(s, "\x01(\d+)\x01", Function(m) Held(lits, m, 1))
        End Function

        ''' <summary>'dd.mm.yyyy' as Jet reads it into a date: an ISO date literal.</summary>
        Private Shared Function GermanDate(ByVal literal As String) As String
            Dim d As Date
            If Regex.IsMatch(literal, "^'\d{1,2}\.\d{1,2}\.\d{4}'$") AndAlso Date.TryParseExact(literal.Trim("'"c), "d.M.yyyy", Inv, DateTimeStyles.None, d) Then Return "'" & ToDb(d) & "'"
            Return literal
        End Function

        ''' <summary>Access Format codes (yyyy, dd, hh; mm after hh = minutes, else month) to strftime.</summary>
        Private Shared Function StrfTime(ByVal literal As String) As String
            Dim afterHour As Boolean = False
            ' Only yyyy, dd, hh and mm are turned into strftime codes; any other Access Format
            ' code, such as ss or nn, passes into strftime unchanged, where Jet's Format would
            ' read it.
            Return Regex.Replace(literal.Trim("'"c), "yyyy|dd|hh|mm", Function(m)
                                                                  Dim code As String = m.Value.ToLowerInvariant(), minutes As Boolean = afterHour
                                                                  afterHour = code = "hh"
                                                                  Return If(code = "yyyy", "%Y", If(code = "dd", "%d", If(code = "hh", "%H", If(minutes, "%M", "%m"))))
                                                              End Function, IC)
        End Function

        ''' <summary>A .NET value as SQLite stores it: Yes/No as 1/0, dates as ISO text.</summary>
        Friend Shared Function ToDb(ByVal v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is Date Then
                Dim d As Date = CDate(v)
                Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), Inv)
            End If
            ' Decimal and Single reach SQLite as Double, so digits beyond Double's precision are
            ' lost, where Jet's Currency and Decimal types keep them exact.
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
            Return v
        End Function

        ''' <summary>The .NET type of a column's declared (Access) type, Nothing for an expression.</summary>
        Friend Shared Function DeclaredType(ByVal r As SqliteDataReader, ByVal i As Integer) As Type
            Dim decl As String = ""
            Try
                decl = r.GetDataTypeName(i).ToUpperInvariant()
            Catch ex As Exception
            End Try
            If decl = "" Then Return Nothing
            If Regex.IsMatch(decl, "BIT|BOOL|YESNO|LOGICAL") Then Return GetType(Boolean)
            If decl.Contains("DATE") OrElse decl.Contains("TIME") Then Return GetType(Date)
            If decl.Contains("INT") OrElse decl = "COUNTER" OrElse decl = "LONG" Then Return GetType(Integer)
            If Regex.IsMatch(decl, "REAL|DOUB|FLOA|NUM|DEC|CURR|MONEY") Then Return GetType(Double)
            Return GetType(String)
        End Function

        ''' <summary>The value of column i as Jet returns it: Yes/No as Boolean, dates as Date, Long as Integer.</summary>
        Friend Shared Function FromDb(ByVal r As SqliteDataReader, ByVal i As Integer, ByVal decl As Type) As Object
            If r.IsDBNull(i) Then Return DBNull.Value
            Dim v As Object
            Try
                v = r.GetValue(i)
            Catch ex As Exception
                v = r.GetString(i)
            End Try
            If decl Is GetType(Date) AndAlso TypeOf v Is String Then
                Dim d As Date
                If Date.TryParse(CStr(v), Inv, DateTimeStyles.None, d) OrElse Date.TryParse(CStr(v), d) Then Return d
            ElseIf decl Is GetType(Boolean) AndAlso Not TypeOf v Is Boolean AndAlso IsNumeric(v) Then
                Return CDbl(v) <> 0
            ElseIf decl Is GetType(Double) AndAlso IsNumeric(v) Then
                Return CDbl(v)
            ElseIf TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then
                Return CInt(v)
            End If
            Return v
        End Function
    End Class

End Namespace
