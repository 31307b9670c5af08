' Stands in for SQL Server's T-SQL front end: splits a batch into statements and rewrites only what
' PostgreSQL's grammar cannot take. Functions and the string + operator live in db/tsql.sql.
'   datediff(day, a, b) / dateadd(d, n, x)  ->  the unit word quoted: datediff('day', a, b)
'   DECLARE / SET @v = / SELECT @v =        ->  run by the session; later @v  ->  CAST('value' AS type)
'   @name of an sp_executesql parameter     ->  $n, or a quoted literal for strings (see ParamBinder.Ref)
'   offset used as a column name        ->  "offset"
'   3group (number glued to a word)         ->  3 group   (PostgreSQL 15 calls it trailing junk)
'   [name] -> name or "name",  #temp -> pg_temp.temp
'   statements without ';' between them are split where a new DECLARE/SET/SELECT/INSERT/UPDATE/DELETE starts

''' <summary>A T-SQL variable of the current batch: PostgreSQL type and value as text (Nothing = NULL).</summary>
Friend Class TSqlVariable
    Public PgType As String
    Public Value As String
End Class

''' <summary>The sp_executesql parameters of a request, by name with @.</summary>
Friend Class ParamBinder
    Public ReadOnly All As New Dictionary(Of String, Npgsql.NpgsqlParameter)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Used As New List(Of String)

    ''' <summary>$n for a typed parameter. An untyped one (string, bit, NULL) goes in as a quoted literal,
    ''' which PostgreSQL types at each place it is used, as SQL Server converts implicitly.</summary>
    Public Function Ref(name As String) As String
        Dim p = All(name)
        If p.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown Then
            Return If(p.Value Is DBNull.Value, "NULL", "'" & CStr(p.Value).Replace("'", "''") & "'")
        End If
        If Not Used.Contains(name, StringComparer.OrdinalIgnoreCase) Then Used.Add(name)
        Return "$" & (Used.FindIndex(Function(u) String.Equals(u, name, StringComparison.OrdinalIgnoreCase)) + 1)
    End Function

    Public Sub AddTo(cmd As Npgsql.NpgsqlCommand)
        For Each n In Used
            Dim p = All(n)
            cmd.Parameters.Add(New Npgsql.NpgsqlParameter With {.NpgsqlDbType = p.NpgsqlDbType, .Value = p.Value})
        Next
        Used.Clear()
    End Sub
End Class

Friend Module TSql
    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
    End Function

    Public Function IsTrivia(t As String) As Boolean
        Return Char.IsWhiteSpace(t(0)) OrElse t.StartsWith("--") OrElse t.StartsWith("/*")
    End Function

    Private Function IsWord(t As String) As Boolean
        Return Char.IsLetter(t(0)) OrElse t(0) = "_"c OrElse t(0) = "@"c OrElse t(0) = "#"c
    End Function

    ''' <summary>Tokens: blanks, comments, 'strings', "names", [names], words, numbers, single characters.</summary>
    Public Function Lex(s As String) As List(Of String)
        Dim toks As New List(Of String)
        Dim i = 0
        While i < s.Length
            Dim c = s(i), j = i + 1
            Dim nx = If(j < s.Length, s(j), ChrW(0))
            If Char.IsWhiteSpace(c) Then
                While j < s.Length AndAlso Char.IsWhiteSpace(s(j)) : j += 1 : End While
            ElseIf c = "-"c AndAlso nx = "-"c Then
                While j < s.Length AndAlso s(j) <> ChrW(10) : j += 1 : End While
            ElseIf c = "/"c AndAlso nx = "*"c Then
                j = s.IndexOf("*/", j + 1, StringComparison.Ordinal)
                j = If(j < 0, s.Length, j + 2)
            ElseIf c = "'"c OrElse c = """"c OrElse c = "["c Then
                Dim close = If(c = "["c, "]"c, c)
                Do
                    While j < s.Length AndAlso s(j) <> close : j += 1 : End While
                    j += 1
                    If j < s.Length AndAlso s(j) = close Then j += 1 Else Exit Do
                Loop
                j = Math.Min(j, s.Length)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(nx)) Then
                While j < s.Length AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c) : j += 1 : End While
                If j + 1 < s.Length AndAlso (s(j) = "e"c OrElse s(j) = "E"c) AndAlso
                   (Char.IsDigit(s(j + 1)) OrElse ((s(j + 1) = "+"c OrElse s(j + 1) = "-"c) AndAlso j + 2 < s.Length AndAlso Char.IsDigit(s(j + 2)))) Then
                    j += 2
                    While j < s.Length AndAlso Char.IsDigit(s(j)) : j += 1 : End While
                End If
            ElseIf IsWordChar(c) Then
                While j < s.Length AndAlso IsWordChar(s(j)) : j += 1 : End While
            End If
            toks.Add(s.Substring(i, j - i))
            i = j
        End While
        Return toks
    End Function

    ''' <summary>Splits a batch into statements (token lists) at ';' and where a new statement begins.</summary>
    Public Function Split(batch As String) As List(Of List(Of String))
        Dim result As New List(Of List(Of String))
        Dim cur As New List(Of String)
        Dim depth = 0, first = "", prev = "", hasValues = False, mainSeen = False
        Dim noSplitAfter = {"UNION", "ALL", "EXCEPT", "INTERSECT", "AS", "OR", "FOR", "OF", "AFTER", "BEFORE", "INSTEAD", "("}
        Dim flush = Sub()
                        If cur.Any(Function(t) Not IsTrivia(t)) Then result.Add(cur)
                        cur = New List(Of String) : first = "" : prev = "" : hasValues = False : mainSeen = False
                    End Sub
        For Each t In Lex(batch)
            If IsTrivia(t) Then cur.Add(t) : Continue For
            Dim u = t.ToUpperInvariant()
            If u = "(" Then depth += 1
            If u = ")" Then depth -= 1
            If depth = 0 AndAlso u = ";" Then flush() : Continue For
            ' ON DELETE / ON UPDATE of a foreign key in CREATE or ALTER TABLE
            Dim ddlOn = prev = "ON" AndAlso (first = "CREATE" OrElse first = "ALTER")
            If depth = 0 AndAlso first <> "" AndAlso Not noSplitAfter.Contains(prev) AndAlso Not ddlOn Then
                Dim starts = False
                Select Case u
                    Case "DECLARE" : starts = True
                    Case "SET" : starts = first <> "UPDATE" AndAlso first <> "ALTER" AndAlso first <> "CREATE"
                    Case "SELECT", "INSERT", "UPDATE", "DELETE"
                        ' the first SELECT of INSERT ... SELECT, and the verb after WITH ..., belong to the statement
                        If (first = "WITH" OrElse (first = "INSERT" AndAlso u = "SELECT" AndAlso Not hasValues)) AndAlso Not mainSeen Then
                            mainSeen = True
                        Else
                            starts = True
                        End If
                End Select
                If starts Then flush()
            End If
            If first = "" Then first = u
            If depth = 0 AndAlso u = "VALUES" Then hasValues = True
            cur.Add(t)
            prev = u
        Next
        flush()
        Return result
    End Function

    Private Function Sig(toks As List(Of String)) As List(Of String)
        Return toks.Where(Function(t) Not IsTrivia(t)).ToList()
    End Function

    ''' <summary>declare, setvar, option (SET NOCOUNT ON and the like), selectvar or sql.</summary>
    Public Function Kind(toks As List(Of String)) As String
        Dim s = Sig(toks)
        Dim w0 = s(0).ToUpperInvariant(), w1 = If(s.Count > 1, s(1), "")
        If w0 = "DECLARE" Then Return "declare"
        If w0 = "SET" Then Return If(w1.StartsWith("@"), "setvar", "option")
        If w0 = "SELECT" AndAlso w1.StartsWith("@") AndAlso Not w1.StartsWith("@@") AndAlso s.Count > 2 AndAlso s(2) = "=" Then Return "selectvar"
        Return "sql"
    End Function

    ''' <summary>Cuts toks at top-level commas (from index start, up to a top-level word in stopWords).</summary>
    Private Function Items(toks As List(Of String), start As Integer, stopWords As String(), ByRef rest As Integer) As List(Of List(Of String))
        Dim list As New List(Of List(Of String)) From {New List(Of String)}
        Dim depth = 0, k = start
        While k < toks.Count
            Dim u = toks(k).ToUpperInvariant()
            If depth = 0 AndAlso stopWords.Contains(u) Then Exit While
            If u = "(" Then depth += 1
            If u = ")" Then depth -= 1
            If depth = 0 AndAlso u = "," Then list.Add(New List(Of String)) Else list.Last().Add(toks(k))
            k += 1
        End While
        rest = k
        Return list
    End Function

    ''' <summary>DECLARE @a type [= expr], ... : name, PostgreSQL type and expression (Nothing if none).</summary>
    Public Function ParseDeclare(toks As List(Of String)) As List(Of Tuple(Of String, String, List(Of String)))
        Dim r As New List(Of Tuple(Of String, String, List(Of String)))
        Dim rest = 0
        For Each item In Items(toks, toks.FindIndex(Function(t) Not IsTrivia(t)) + 1, New String() {}, rest)
            Dim s = Sig(item)
            Dim eq = s.IndexOf("=")
            Dim typeWords = s.Skip(1).Take(If(eq < 0, s.Count, eq) - 1).Where(Function(w) Not w.Equals("AS", StringComparison.OrdinalIgnoreCase))
            Dim expr As List(Of String) = Nothing
            If eq >= 0 Then expr = item.Skip(item.IndexOf("=") + 1).ToList()
            r.Add(Tuple.Create(s(0).ToLowerInvariant(), PgType(String.Join(" ", typeWords)), expr))
        Next
        Return r
    End Function

    ''' <summary>SET @a = expr : name and expression.</summary>
    Public Function ParseSet(toks As List(Of String)) As Tuple(Of String, List(Of String))
        Dim name = Sig(toks)(1).ToLowerInvariant()
        Return Tuple.Create(name, toks.Skip(toks.IndexOf("=") + 1).ToList())
    End Function

    ''' <summary>SELECT @a = e1, @b = e2 FROM ... : the names, the expressions and the tokens after them.</summary>
    Public Function ParseSelectVars(toks As List(Of String), ByRef rest As List(Of String)) As List(Of Tuple(Of String, List(Of String)))
        Dim r As New List(Of Tuple(Of String, List(Of String)))
        Dim k = 0
        For Each item In Items(toks, toks.FindIndex(Function(t) Not IsTrivia(t)) + 1, {"FROM", "WHERE", "GROUP", "HAVING", "ORDER", "UNION"}, k)
            Dim s = Sig(item)
            r.Add(Tuple.Create(s(0).ToLowerInvariant(), item.Skip(item.IndexOf("=") + 1).ToList()))
        Next
        rest = toks.Skip(k).ToList()
        Return r
    End Function

    ''' <summary>The PostgreSQL type for a T-SQL type name.</summary>
    Public Function PgType(t As String) As String
        Dim name = t.Split("("c)(0).Trim().ToLowerInvariant()
        Select Case name
            Case "int", "integer" : Return "integer"
            Case "bigint" : Return "bigint"
            Case "smallint", "tinyint" : Return "smallint"
            Case "bit" : Return "boolean"
            Case "money", "smallmoney" : Return "numeric(19,4)"
            Case "decimal", "numeric", "dec" : Return "numeric" & t.Substring(t.Split("("c)(0).Length)
            Case "float" : Return "double precision"
            Case "real" : Return "real"
            Case "datetime", "datetime2", "smalldatetime" : Return "timestamp"
            Case "datetimeoffset" : Return "timestamptz"
            Case "date", "time" : Return name
            Case "uniqueidentifier" : Return "uuid"
            Case "binary", "varbinary", "image" : Return "bytea"
            Case Else : Return "text"
        End Select
    End Function

    Public Function Literal(v As TSqlVariable) As String
        Return "CAST(" & If(v.Value Is Nothing, "NULL", "'" & v.Value.Replace("'", "''") & "'") & " AS " & v.PgType & ")"
    End Function

    ''' <summary>The PostgreSQL text for T-SQL tokens (see the list at the top of this file).</summary>
    Public Function Rewrite(toks As List(Of String), vars As Dictionary(Of String, TSqlVariable), prms As ParamBinder) As String
        Dim sb As New StringBuilder
        Dim sigIdx = Enumerable.Range(0, toks.Count).Where(Function(k) Not IsTrivia(toks(k))).ToList()
        Dim quote As New HashSet(Of Integer)
        For n = 0 To sigIdx.Count - 3
            Dim w = toks(sigIdx(n)).ToLowerInvariant()
            If (w = "datediff" OrElse w = "dateadd") AndAlso toks(sigIdx(n + 1)) = "(" AndAlso IsWord(toks(sigIdx(n + 2))) Then quote.Add(sigIdx(n + 2))
        Next
        ' offset is a plain column name in T-SQL but reserved in PostgreSQL: quoted unless it starts an OFFSET n clause.
        For n = 0 To sigIdx.Count - 1
            If toks(sigIdx(n)).ToLowerInvariant() = "offset" AndAlso (n + 1 = sigIdx.Count OrElse Not (Char.IsDigit(toks(sigIdx(n + 1))(0)) OrElse toks(sigIdx(n + 1))(0) = "@"c)) Then quote.Add(-sigIdx(n) - 1)
        Next
        For k = 0 To toks.Count - 1
            Dim t = toks(k)
            If quote.Contains(k) Then
                sb.Append("'").Append(t).Append("'")
            ElseIf quote.Contains(-k - 1) Then
                sb.Append("""").Append(t.ToLowerInvariant()).Append("""")
            ElseIf t(0) = "@"c AndAlso Not t.StartsWith("@@") AndAlso vars.ContainsKey(t.ToLowerInvariant()) Then
                sb.Append(Literal(vars(t.ToLowerInvariant())))
            ElseIf t(0) = "@"c AndAlso prms IsNot Nothing AndAlso prms.All.ContainsKey(t) Then
                sb.Append(prms.Ref(t))
            ElseIf t(0) = "#"c AndAlso t.Length > 1 Then
                sb.Append("pg_temp.").Append(t.TrimStart("#"c))
            ElseIf t(0) = "["c AndAlso t.EndsWith("]") Then
                Dim inner = t.Substring(1, t.Length - 2).Replace("]]", "]")
                sb.Append(If(inner.Length > 0 AndAlso inner.All(Function(ch) Char.IsLetterOrDigit(ch) OrElse ch = "_"c), inner, """" & inner.Replace("""", """""") & """"))
            ElseIf Char.IsDigit(t(0)) AndAlso k + 1 < toks.Count AndAlso IsWord(toks(k + 1)) Then
                sb.Append(t).Append(" "c)
            Else
                sb.Append(t)
            End If
        Next
        Return sb.ToString()
    End Function
End Module
