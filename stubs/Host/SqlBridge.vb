' Stand-in part of the host's data source (TORTERIO.XMLStructure): the T-SQL bridge. Every statement
' the data source runs passes through ToPostgres, which rewrites only what PostgreSQL cannot parse;
' the rest of the dialect is absorbed by the objects in stubs/db/00-compat.sql.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports NpgsqlTypes

Namespace TORTERIO.XMLStructure

    Friend Module SqlBridge

        Private Const Mark As Char = ChrW(1)
        Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        Private ReadOnly Token As String = Mark & "(\d+)" & Mark

        ''' <summary>The statement in PostgreSQL's dialect.</summary>
        Public Function ToPostgres(sql As String) As String
            If String.IsNullOrWhiteSpace(sql) Then Return sql
            Dim kept As New List(Of String)
            Dim s = Protect(sql, kept)
            s = Regex.Replace(s, "\[dbo\]\s*\.\s*|\bdbo\s*\.\s*", "", Opt)
            ' (select x + ',' as [text()] from … for xml path('')) concatenates the rows.
            s = Regex.Replace(s, "\(\s*select\s+(distinct\s+)?((?:(?!\bselect\b).)+?)\s+as\s+\[text\(\)\]\s+from\s+(.+?)\s+for\s+xml\s+path\s*\(\s*" & Token & "\s*\)",
                              "(select string_agg(x, '') from (select $1($2)::text as x from $3) xmlpath", Opt)
            s = Regex.Replace(s, "(\bAS\s+)\[([^\]]+)\]", "$1""$2""", Opt)
            s = Regex.Replace(s, "\[([^\]]+)\]", Function(m) """" & m.Groups(1).Value.ToLowerInvariant() & """")
            s = Regex.Replace(s, "\bAS\s+" & Token, Function(m) "AS """ & Unquote(kept(CInt(m.Groups(1).Value))) & """", Opt)
            s = Calls(s, "convert", AddressOf Convert)
            s = Calls(s, "try_cast", Function(a) "try_date(" & Regex.Replace(a(0), "\s+AS\s+date\s*$", "", Opt) & ")")
            s = Regex.Replace(s, "\b(dateadd|datepart)\s*\(\s*(\w+)\s*,", "$1('$2',", Opt)
            s = Top(s)
            ' CASE … THEN '' ELSE round(…): SQL Server turns the '' into the number 0.
            s = Regex.Replace(s, "\bTHEN\s+" & Token & "(\s+ELSE\s+round\s*\()", Function(m) If(kept(CInt(m.Groups(1).Value)) = "''", "THEN 0" & m.Groups(2).Value, m.Value), Opt)
            ' wetterabhaengig='' (a bit column compared with an empty value): SQL Server turns the '' into 0.
            s = Regex.Replace(s, "(\bwetterabhaengig\s*=\s*)" & Token, Function(m) If(kept(CInt(m.Groups(2).Value)) = "''", m.Groups(1).Value & "false", m.Value), Opt)
            ' AS Wirtschaftseinheit: the alias keeps its case, as on SQL Server (report headers), where the
            ' statement names it nowhere else.
            Dim names = Regex.Replace(s, """[^""]*""", "")
            s = Regex.Replace(s, "\bAS\s+([^\W\d]\w*)\b(?!\s*\()", Function(m) If(m.Groups(1).Value = m.Groups(1).Value.ToLowerInvariant() OrElse
                                  Regex.Matches(names, "(?<!\w)" & m.Groups(1).Value & "(?!\w)", RegexOptions.IgnoreCase).Count > 1, m.Value, "AS """ & m.Groups(1).Value & """"), Opt)
            ' SEEHÖHE: PostgreSQL folds only ASCII letters of unquoted names.
            s = Regex.Replace(s, """[^""]*""|\w*[^\x00-\x7F]\w*", Function(m) If(m.Value.StartsWith(""""), m.Value, m.Value.ToLowerInvariant()))
            ' "where gruppe=10order by": a number directly followed by a word.
            s = Regex.Replace(s, "(?<![\w.@" & Mark & "])(\d+(?:\.\d+)?)(?=[A-Za-z_])", "$1 ")
            Return Restore(s, kept)
        End Function

        ''' <summary>Replaces string literals, quoted names and comments by numbered marks.</summary>
        Private Function Protect(sql As String, kept As List(Of String)) As String
            Dim sb As New StringBuilder()
            Dim i = 0
            While i < sql.Length
                Dim c = sql(i)
                Dim e = -1
                If c = "'"c OrElse c = """"c Then
                    e = i + 1
                    While e < sql.Length
                        If sql(e) = c Then
                            If e + 1 < sql.Length AndAlso sql(e + 1) = c Then e += 2 : Continue While
                            Exit While
                        End If
                        e += 1
                    End While
                ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                    e = sql.IndexOf(ControlChars.Lf, i)
                    If e < 0 Then e = sql.Length - 1 Else e -= 1
                End If
                If e < 0 Then
                    sb.Append(c) : i += 1
                Else
                    e = Math.Min(e, sql.Length - 1)
                    sb.Append(Mark).Append(kept.Count).Append(Mark)
                    kept.Add(sql.Substring(i, e - i + 1))
                    i = e + 1
                End If
            End While
            Return sb.ToString()
        End Function

        Private Function Restore(s As String, kept As List(Of String)) As String
            Return Regex.Replace(s, Token, Function(m) kept(CInt(m.Groups(1).Value)))
        End Function

        Private Function Unquote(literal As String) As String
            Return literal.Substring(1, literal.Length - 2).Replace("''", "'").Replace("""", "")
        End Function

        ''' <summary>Rewrites each call name(args…) through the handler, innermost last-first.</summary>
        Private Function Calls(s As String, name As String, handler As Func(Of List(Of String), String)) As String
            Dim found = Regex.Matches(s, "\b" & name & "\s*\(", RegexOptions.IgnoreCase)
            For k = found.Count - 1 To 0 Step -1
                Dim m = found(k)
                Dim args As New List(Of String)
                Dim depth = 0, start = m.Index + m.Length, i = start
                While i < s.Length
                    Dim c = s(i)
                    If c = "("c Then
                        depth += 1
                    ElseIf c = ")"c AndAlso depth = 0 Then
                        args.Add(s.Substring(start, i - start).Trim())
                        Exit While
                    ElseIf c = ")"c Then
                        depth -= 1
                    ElseIf c = ","c AndAlso depth = 0 Then
                        args.Add(s.Substring(start, i - start).Trim())
                        start = i + 1
                    End If
                    i += 1
                End While
                If i < s.Length Then s = s.Substring(0, m.Index) & handler(args) & s.Substring(i + 1)
            Next
            Return s
        End Function

        ''' <summary>convert(type, x[, style]) as a PostgreSQL cast; style 104 is dd.mm.yyyy.</summary>
        Private Function Convert(a As List(Of String)) As String
            Dim type = Regex.Replace(a(0), "\s*\(.*\)$", "").ToLowerInvariant()
            Dim style = If(a.Count > 2, a(2), "")
            Select Case type
                Case "nvarchar", "varchar", "nchar", "char", "ntext", "text"
                    If style <> "" Then Return "to_char(" & a(1) & ", 'DD.MM.YYYY')"
                    Return "CAST(" & a(1) & " AS text)"
                Case "float", "real"
                    Return "CAST(" & a(1) & " AS double precision)"
                Case "date", "datetime", "smalldatetime", "datetime2"
                    If style <> "" Then Return "to_date(" & a(1) & ", 'DD.MM.YYYY')"
                    Return "CAST(" & a(1) & " AS " & If(type = "date", "date", "timestamp") & ")"
                Case "int", "integer", "bigint", "smallint"
                    Return "CAST(" & a(1) & " AS integer)"
                Case Else
                    Return "CAST(" & a(1) & " AS " & type & ")"
            End Select
        End Function

        ''' <summary>select top n … becomes select … LIMIT n at the end of that select.</summary>
        Private Function Top(s As String) As String
            Dim rx As New Regex("\bselect\s+(distinct\s+)?top\s*\(?\s*(\d+)\s*\)?\s+", Opt)
            Dim m = rx.Match(s)
            While m.Success
                Dim head = s.Substring(0, m.Index) & "select " & m.Groups(1).Value
                Dim rest = s.Substring(m.Index + m.Length)
                Dim depth = 0, i = 0
                While i < rest.Length
                    If rest(i) = "("c Then depth += 1
                    If rest(i) = ")"c Then depth -= 1
                    If depth < 0 OrElse (rest(i) = ";"c AndAlso depth = 0) Then Exit While
                    i += 1
                End While
                s = head & rest.Substring(0, i) & " LIMIT " & m.Groups(2).Value & rest.Substring(i)
                m = rx.Match(s)
            End While
            Return s
        End Function

        ''' <summary>Bridges the statement into the command and binds the parameters by name (with or
        ''' without @, any case, any provider). Each use of a name gets its own untyped parameter, so
        ''' PostgreSQL reads the value the way the place it stands in needs it, as SQL Server did.</summary>
        Public Sub Prepare(cmd As NpgsqlCommand, sql As String, parameters As IEnumerable(Of DbParameter))
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            If parameters IsNot Nothing Then
                For Each p In parameters
                    values(p.ParameterName.TrimStart("@"c)) = p.Value
                Next
            End If
            cmd.Parameters.Clear()
            Dim kept As New List(Of String)
            Dim s = Protect(ToPostgres(sql), kept)
            s = Regex.Replace(s, "@(\w+)", Function(m)
                                               Dim value As Object = Nothing
                                               If Not values.TryGetValue(m.Groups(1).Value, value) Then Return m.Value
                                               Dim p = cmd.Parameters.Add(New NpgsqlParameter("p" & cmd.Parameters.Count, NpgsqlDbType.Unknown))
                                               p.Value = AsText(value)
                                               Return "@" & p.ParameterName
                                           End Function)
            cmd.CommandText = Restore(s, kept)
        End Sub

        Private Function AsText(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
            If TypeOf value Is Double Then Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
            If TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Return value.ToString()
        End Function

    End Module

End Namespace
