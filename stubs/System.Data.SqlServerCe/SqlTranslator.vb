' Part of the System.Data.SqlServerCe stand-in: turns the SQL CE / T-SQL text the program and the stand-in servers send
' into SQLite statements with the same meaning, and works out the .NET types of result columns.
' Handled: batches without ';', INFORMATION_SCHEMA.TABLES/COLUMNS, DELETE without FROM, CONVERT/CAST to datetime,
' TOP n / TOP (n) / TOP 100 PERCENT, '+' on text, ISNULL, LEN, GETDATE/NEWID (SQL functions), @@IDENTITY,
' SCOPE_IDENTITY(), dbo. prefixes, N'..', numbers running into keywords, SET options, and CREATE TABLE with SQL Server
' types (text columns get COLLATE NOCASE, IDENTITY becomes INTEGER PRIMARY KEY AUTOINCREMENT, datetime columns get
' triggers that keep them in the canonical text form).

Namespace System.Data.SqlServerCe

    Friend Module SqlTranslator

        Friend Enum K
            Word
            Quoted
            Str
            Num
            Param
            Sym
            Raw
        End Enum

        Friend Class Tok
            Public Kind As K
            Public Text As String
            Public Space As Boolean
            Public Sub New(kind As K, text As String, Optional space As Boolean = True)
                Me.Kind = kind
                Me.Text = text
                Me.Space = space
            End Sub
            Public Function IsW(ParamArray words As String()) As Boolean
                If Kind <> K.Word Then Return False
                For Each w In words
                    If String.Equals(Text, w, StringComparison.OrdinalIgnoreCase) Then Return True
                Next
                Return False
            End Function
            Public Function IsS(s As String) As Boolean
                Return Kind = K.Sym AndAlso Text = s
            End Function
            ''' <summary>An identifier without its [ ] or " ".</summary>
            Public ReadOnly Property Name As String
                Get
                    If Kind = K.Quoted Then Return Text.Substring(1, Text.Length - 2).Replace(If(Text(0) = "["c, "]]", """"""), If(Text(0) = "["c, "]", """"))
                    Return Text
                End Get
            End Property
            Public ReadOnly Property IsName As Boolean
                Get
                    Return Kind = K.Quoted OrElse (Kind = K.Word AndAlso Not IsKeyword(Me))
                End Get
            End Property
        End Class

        Private ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "THEN", "ELSE", "WHEN", "CASE", "END", "ON", "SET", "BY", "VALUES",
            "IN", "IS", "LIKE", "AS", "HAVING", "BETWEEN", "DISTINCT", "TOP", "LIMIT", "RETURN", "NULL", "EXISTS", "INTO",
            "UNION", "ALL", "ORDER", "GROUP", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "INSERT", "UPDATE", "DELETE"}

        Private Function IsKeyword(t As Tok) As Boolean
            Return t.Kind = K.Word AndAlso Keywords.Contains(t.Text)
        End Function

        ' ---------------------------------------------------------------- tokens

        Private Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse c = "#"c
        End Function

        Friend Function Tokenize(sql As String) As List(Of Tok)
            Dim toks As New List(Of Tok)
            Dim i = 0, n = sql.Length, sp = False
            While i < n
                Dim c = sql(i)
                If Char.IsWhiteSpace(c) Then
                    sp = True : i += 1 : Continue While
                End If
                If c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                    While i < n AndAlso sql(i) <> vbLf(0) : i += 1 : End While
                    sp = True : Continue While
                End If
                If c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                    Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                    i = If(e < 0, n, e + 2)
                    sp = True : Continue While
                End If
                If (c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c Then i += 1 : c = "'"c
                Dim start = i
                Dim kind As K
                If c = "'"c OrElse c = "["c OrElse c = """"c Then
                    Dim close = If(c = "["c, "]"c, c)
                    i += 1
                    Do
                        If i >= n Then Throw New SqlCeException("Unclosed quotation mark in the SQL statement: " & sql)
                        If sql(i) = close Then
                            If i + 1 < n AndAlso sql(i + 1) = close Then
                                i += 2
                                Continue Do
                            End If
                            Exit Do
                        End If
                        i += 1
                    Loop
                    i += 1
                    kind = If(c = "'"c, K.Str, K.Quoted)
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                    While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                    If i + 1 < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso (Char.IsDigit(sql(i + 1)) OrElse
                        ((sql(i + 1) = "+"c OrElse sql(i + 1) = "-"c) AndAlso i + 2 < n AndAlso Char.IsDigit(sql(i + 2)))) Then
                        i += 2
                        While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                    End If
                    kind = K.Num
                ElseIf c = "@"c Then
                    i += 1
                    If i < n AndAlso sql(i) = "@"c Then i += 1
                    While i < n AndAlso IsWordChar(sql(i)) : i += 1 : End While
                    kind = K.Param
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                    While i < n AndAlso IsWordChar(sql(i)) : i += 1 : End While
                    kind = K.Word
                Else
                    Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                    i += If(two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "!<" OrElse two = "!>" OrElse two = "||", 2, 1)
                    kind = K.Sym
                End If
                toks.Add(New Tok(kind, sql.Substring(start, i - start), sp))
                sp = False
            End While
            Return toks
        End Function

        Private Function WordLike(t As Tok) As Boolean
            Return t.Kind <> K.Sym
        End Function

        Friend Function Join(toks As IList(Of Tok)) As String
            Dim sb As New Text.StringBuilder()
            For i = 0 To toks.Count - 1
                If i > 0 AndAlso (toks(i).Space OrElse (WordLike(toks(i - 1)) AndAlso WordLike(toks(i)))) Then sb.Append(" "c)
                sb.Append(toks(i).Text)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Index of the ")" that closes the "(" at open (or the last index).</summary>
        Private Function Match(t As IList(Of Tok), open As Integer) As Integer
            Dim depth = 0
            For i = open To t.Count - 1
                If t(i).IsS("(") Then depth += 1
                If t(i).IsS(")") Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Throw New SqlCeException("There was an error parsing the query: unbalanced parentheses.")
        End Function

        Private Function MatchBack(t As IList(Of Tok), close As Integer) As Integer
            Dim depth = 0
            For i = close To 0 Step -1
                If t(i).IsS(")") Then depth += 1
                If t(i).IsS("(") Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>The comma-separated parts between the "(" at open and its ")" at close.</summary>
        Private Function SplitArgs(t As List(Of Tok), open As Integer, close As Integer) As List(Of List(Of Tok))
            Dim parts As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth = 0
            For i = open + 1 To close - 1
                If t(i).IsS("(") Then depth += 1
                If t(i).IsS(")") Then depth -= 1
                If depth = 0 AndAlso t(i).IsS(",") Then
                    parts.Add(cur)
                    cur = New List(Of Tok)
                Else
                    cur.Add(t(i))
                End If
            Next
            parts.Add(cur)
            Return parts
        End Function

        ' ---------------------------------------------------------------- statements

        ''' <summary>Splits a batch at ';' and at statement keywords outside quotes and parentheses.</summary>
        Private Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
            Dim stmts As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth = 0, hasValues = False
            For Each t In toks
                If depth = 0 Then
                    Dim split = False
                    If t.IsS(";") Then
                        If cur.Count > 0 Then stmts.Add(cur)
                        cur = New List(Of Tok)
                        hasValues = False
                        Continue For
                    End If
                    If cur.Count > 0 Then
                        If t.IsW("INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "TRUNCATE") Then
                            split = True
                        ElseIf t.IsW("SELECT") Then
                            Dim prev = cur(cur.Count - 1)
                            split = Not (prev.IsW("UNION", "ALL", "EXCEPT", "INTERSECT", "AS") OrElse
                                         (cur(0).IsW("INSERT") AndAlso Not hasValues) OrElse cur(0).IsW("WITH"))
                        ElseIf t.IsW("SET") Then
                            split = Not cur(0).IsW("UPDATE")
                        End If
                    End If
                    If split Then
                        stmts.Add(cur)
                        cur = New List(Of Tok)
                        hasValues = False
                    End If
                    If t.IsW("VALUES") Then hasValues = True
                End If
                If t.IsS("(") Then depth += 1
                If t.IsS(")") Then depth -= 1
                cur.Add(t)
            Next
            If cur.Count > 0 Then stmts.Add(cur)
            Return stmts
        End Function

        ''' <summary>The SQLite statements for a SQL CE / T-SQL command text.</summary>
        Friend Function Translate(sql As String, schema As Func(Of Dictionary(Of String, Dictionary(Of String, String))),
                                  paramIsText As Func(Of String, Boolean)) As List(Of String)
            Dim result As New List(Of String)
            ' Each statement that begins with SET is skipped without error. That includes SET
            ' IDENTITY_INSERT, which SQL Server Compact carries out, so here it has no effect at
            ' all.
            For Each st In SplitStatements(Tokenize(If(sql, "")))
                ' SET NOCOUNT/ANSI_* and the like are session options with no SQLite counterpart.
                If st(0).IsW("SET") Then Continue For
                RemoveSchemaPrefixes(st)
                ReplaceNames(st)
                ReplaceConversions(st)
                MoveTop(st)
                If st(0).IsW("DELETE") AndAlso st.Count > 1 AndAlso Not st(1).IsW("FROM") Then st.Insert(1, New Tok(K.Word, "FROM"))
                If st(0).IsW("CREATE") Then
                    st.RemoveAll(Function(x) x.IsW("CLUSTERED", "NONCLUSTERED"))
                    If st.Count > 1 AndAlso st(1).IsW("TABLE") Then
                        result.AddRange(CreateTable(st))
                        Continue For
                    End If
                End If
                Dim c As New Concat With {.Stmt = st, .Schema = schema, .ParamIsText = paramIsText}
                c.Fix()
                result.Add(Join(st))
            Next
            Return result
        End Function

        ''' <summary>Drops dbo. and catalog.dbo. in front of names.</summary>
        Private Sub RemoveSchemaPrefixes(t As List(Of Tok))
            Dim i = 0
            While i < t.Count - 1
                If (t(i).Kind = K.Word OrElse t(i).Kind = K.Quoted) AndAlso String.Equals(t(i).Name, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso t(i + 1).IsS(".") Then
                    Dim first = i
                    If i >= 2 AndAlso t(i - 1).IsS(".") AndAlso (t(i - 2).Kind = K.Word OrElse t(i - 2).Kind = K.Quoted) Then first = i - 2
                    Dim sp = t(first).Space
                    t.RemoveRange(first, i + 2 - first)
                    If first < t.Count Then t(first).Space = sp
                    i = first
                Else
                    i += 1
                End If
            End While
        End Sub

        Private Const TablesView As String = "(SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, " &
            "'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!')"
        Private Const ColumnsView As String = "(SELECT m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, " &
            "p.cid + 1 AS ORDINAL_POSITION, p.type AS DATA_TYPE, CASE p.""notnull"" WHEN 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE " &
            "FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table')"

        ''' <summary>INFORMATION_SCHEMA views, ISNULL, LEN, @@IDENTITY, SCOPE_IDENTITY(), @@ROWCOUNT.</summary>
        Private Sub ReplaceNames(t As List(Of Tok))
            Dim i = 0
            While i < t.Count
                Dim x = t(i)
                Dim nextOpen = i + 1 < t.Count AndAlso t(i + 1).IsS("(")
                If x.IsW("INFORMATION_SCHEMA") AndAlso i + 2 < t.Count AndAlso t(i + 1).IsS(".") AndAlso (t(i + 2).IsW("TABLES") OrElse t(i + 2).IsW("COLUMNS")) Then
                    Dim view = If(t(i + 2).IsW("TABLES"), TablesView, ColumnsView)
                    t.RemoveRange(i + 1, 2)
                    t(i) = New Tok(K.Raw, view, x.Space)
                ElseIf x.IsW("ISNULL") AndAlso nextOpen Then
                    x.Text = "IFNULL"
                ElseIf x.IsW("LEN") AndAlso nextOpen Then
                    ' SQL Server Compact's LEN leaves out trailing blanks, but SQLite's length
                    ' counts them. So LEN('ab  ') gives 4 here rather than 2.
                    x.Text = "LENGTH"
                ElseIf x.Kind = K.Param AndAlso x.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then
                    ' last_insert_rowid() gives the rowid of the last row inserted into any table.
                    ' SQL Server's @@IDENTITY and SCOPE_IDENTITY() follow only inserts into tables
                    ' that have an IDENTITY column. After an insert into a table without one, the
                    ' values here therefore differ.
                    t(i) = New Tok(K.Raw, "last_insert_rowid()", x.Space)
                ElseIf x.Kind = K.Param AndAlso x.Text.Equals("@@ROWCOUNT", StringComparison.OrdinalIgnoreCase) Then
                    t(i) = New Tok(K.Raw, "changes()", x.Space)
                ElseIf x.IsW("SCOPE_IDENTITY") AndAlso nextOpen AndAlso i + 2 < t.Count AndAlso t(i + 2).IsS(")") Then
                    t.RemoveRange(i + 1, 2)
                    t(i) = New Tok(K.Raw, "last_insert_rowid()", x.Space)
                End If
                i += 1
            End While
        End Sub

        Private Function IsDateType(typeToks As List(Of Tok)) As Boolean
            Return typeToks.Count > 0 AndAlso typeToks(0).Kind <> K.Str AndAlso
                   {"datetime", "smalldatetime", "date", "datetime2"}.Contains(typeToks(0).Name.ToLowerInvariant())
        End Function

        ''' <summary>CONVERT(type, x[, style]) becomes CAST(x AS type); to datetime both become SQLCE_DT(x).</summary>
        Private Sub ReplaceConversions(t As List(Of Tok))
            Dim i = 0
            While i < t.Count - 1
                If t(i).IsW("CONVERT", "CAST") AndAlso t(i + 1).IsS("(") Then
                    Dim close = Match(t, i + 1)
                    Dim typeToks As List(Of Tok), expr As List(Of Tok)
                    If t(i).IsW("CONVERT") Then
                        ' Only the first two CONVERT arguments are used, and any style argument is
                        ' dropped. CONVERT(nvarchar, d, 103) becomes CAST(d AS nvarchar), not the
                        ' styled text SQL Server Compact would produce.
                        Dim args = SplitArgs(t, i + 1, close)
                        If args.Count < 2 Then Throw New SqlCeException("CONVERT needs a type and a value.")
                        typeToks = args(0) : expr = args(1)
                    Else
                        Dim inner = t.GetRange(i + 2, close - i - 2)
                        Dim asAt = -1, depth = 0
                        For j = 0 To inner.Count - 1
                            If inner(j).IsS("(") Then depth += 1
                            If inner(j).IsS(")") Then depth -= 1
                            If depth = 0 AndAlso inner(j).IsW("AS") Then asAt = j
                        Next
                        If asAt < 0 Then Throw New SqlCeException("CAST needs AS type.")
                        expr = inner.GetRange(0, asAt) : typeToks = inner.GetRange(asAt + 1, inner.Count - asAt - 1)
                    End If
                    Dim repl As New List(Of Tok)
                    If IsDateType(typeToks) AndAlso typeToks(0).Name.Equals("date", StringComparison.OrdinalIgnoreCase) Then
                        ' date: the day of the canonical text, at midnight
                        repl.AddRange(Tokenize("SQLCE_DT(substr(SQLCE_DT("))
                        repl.AddRange(expr)
                        repl.AddRange(Tokenize("), 1, 10)"))
                        repl(0).Space = t(i).Space
                    ElseIf IsDateType(typeToks) Then
                        repl.Add(New Tok(K.Word, "SQLCE_DT", t(i).Space))
                        repl.Add(New Tok(K.Sym, "(", False))
                        repl.AddRange(expr)
                    Else
                        repl.Add(New Tok(K.Word, "CAST", t(i).Space))
                        repl.Add(New Tok(K.Sym, "(", False))
                        repl.AddRange(expr)
                        repl.Add(New Tok(K.Word, "AS"))
                        repl.AddRange(typeToks)
                    End If
                    repl.Add(New Tok(K.Sym, ")", False))
                    t.RemoveRange(i, close - i + 1)
                    t.InsertRange(i, repl)
                End If
                i += 1
            End While
        End Sub

        ''' <summary>SELECT [DISTINCT] TOP n / TOP (n) ... becomes SELECT ... LIMIT n; TOP 100 PERCENT is dropped.</summary>
        Private Sub MoveTop(t As List(Of Tok))
            Dim i = 0
            While i < t.Count
                If t(i).IsW("SELECT") Then
                    Dim j = i + 1
                    If j < t.Count AndAlso t(j).IsW("DISTINCT", "ALL") Then j += 1
                    If j + 1 < t.Count AndAlso t(j).IsW("TOP") Then
                        Dim last As Integer, count As List(Of Tok)
                        If t(j + 1).IsS("(") Then
                            last = Match(t, j + 1)
                            count = t.GetRange(j + 1, last - j)
                        Else
                            last = j + 1
                            count = New List(Of Tok) From {t(j + 1)}
                        End If
                        Dim percent = last + 1 < t.Count AndAlso t(last + 1).IsW("PERCENT")
                        If percent Then last += 1
                        If last + 2 < t.Count AndAlso t(last + 1).IsW("WITH") AndAlso t(last + 2).IsW("TIES") Then
                            Throw New SqlCeException("TOP ... WITH TIES is not supported.")
                        End If
                        t.RemoveRange(j, last - j + 1)
                        If percent Then
                            Dim v As Decimal
                            If Not (count.Count = 1 AndAlso Decimal.TryParse(count(0).Text, NumberStyles.Float, CultureInfo.InvariantCulture, v) AndAlso v >= 100D) Then
                                Throw New SqlCeException("TOP n PERCENT is only supported for n = 100.")
                            End If
                        Else
                            Dim e = t.Count, depth = 0
                            For m = i + 1 To t.Count - 1
                                If t(m).IsS("(") Then depth += 1
                                If t(m).IsS(")") Then
                                    If depth = 0 Then e = m : Exit For
                                    depth -= 1
                                End If
                            Next
                            count.Insert(0, New Tok(K.Word, "LIMIT"))
                            t.InsertRange(e, count)
                        End If
                    End If
                End If
                i += 1
            End While
        End Sub

        ' ---------------------------------------------------------------- CREATE TABLE

        Private ReadOnly ConstraintWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "NOT", "NULL", "PRIMARY", "UNIQUE", "DEFAULT", "CONSTRAINT", "IDENTITY", "ROWGUIDCOL", "COLLATE", "CHECK",
            "REFERENCES", "FOREIGN", "AS", "SPARSE"}

        Private Function CreateTable(t As List(Of Tok)) As List(Of String)
            Dim open = t.FindIndex(Function(x) x.IsS("("))
            If open < 3 Then Return New List(Of String) From {Join(t)}
            Dim close = Match(t, open)
            Dim table = t(open - 1).Name
            Dim defs = SplitArgs(t, open, close)
            Dim outDefs As New List(Of String)
            Dim dateCols As New List(Of String)
            Dim identity As String = Nothing
            Dim constraints As New List(Of List(Of Tok))
            For Each d In defs
                If d.Count = 0 Then Continue For
                If d(0).IsW("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                    constraints.Add(d)
                    Continue For
                End If
                Dim ti = 1
                While ti < d.Count AndAlso (d(ti).Kind = K.Word OrElse d(ti).Kind = K.Quoted) AndAlso Not ConstraintWords.Contains(d(ti).Text)
                    ti += 1
                    If ti < d.Count AndAlso d(ti).IsS("(") Then ti = Match(d, ti) + 1
                End While
                Dim typeToks = d.GetRange(1, ti - 1).ConvertAll(Function(x) If(x.Kind = K.Quoted, New Tok(K.Word, x.Name, x.Space), x))
                Dim rest = d.GetRange(ti, d.Count - ti)
                rest.RemoveAll(Function(x) x.IsW("ROWGUIDCOL"))
                If typeToks.Count = 1 AndAlso typeToks(0).IsW("INTEGER") Then typeToks(0) = New Tok(K.Word, "int")
                Dim idAt = rest.FindIndex(Function(x) x.IsW("IDENTITY"))
                If idAt >= 0 Then
                    Dim idEnd = If(idAt + 1 < rest.Count AndAlso rest(idAt + 1).IsS("("), Match(rest, idAt + 1), idAt)
                    ' The seed and increment in IDENTITY(seed, increment) are removed along with
                    ' the keyword. SQLite AUTOINCREMENT on a new table starts at 1 and steps by 1,
                    ' so IDENTITY(100, 10) numbers rows 1, 2, 3 here, not 100, 110, 120 as SQL
                    ' Server Compact would.
                    rest.RemoveRange(idAt, idEnd - idAt + 1)
                    Dim pk = rest.FindIndex(Function(x) x.IsW("PRIMARY"))
                    If pk >= 0 Then
                        Dim pkEnd = pk + 1
                        While pkEnd + 1 < rest.Count AndAlso rest(pkEnd + 1).IsW("ASC", "DESC") : pkEnd += 1 : End While
                        rest.RemoveRange(pk, pkEnd - pk + 1)
                    End If
                    ' SQLite autoincrements only a column typed INTEGER; "integer" typed by hand becomes int above.
                    typeToks = New List(Of Tok) From {New Tok(K.Word, "INTEGER")}
                    rest.InsertRange(0, {New Tok(K.Word, "PRIMARY"), New Tok(K.Word, "KEY"), New Tok(K.Word, "AUTOINCREMENT")})
                    identity = d(0).Name
                End If
                Dim decl = Join(typeToks)
                If (IsTextDecl(decl) OrElse BaseType(decl) = "uniqueidentifier") AndAlso Not rest.Exists(Function(x) x.IsW("COLLATE")) Then
                    ' SQLite's NOCASE folds only the ASCII letters A to Z. Unlike SQL Server
                    ' Compact's case-insensitive collation, 'Ä' and 'ä' still compare as different
                    ' values here.
                    rest.InsertRange(0, {New Tok(K.Word, "COLLATE"), New Tok(K.Word, "NOCASE")})
                End If
                If MapDeclType(decl) Is GetType(DateTime) Then dateCols.Add(d(0).Name)
                ' DEFAULT getdate() needs parentheses in SQLite: DEFAULT (getdate()).
                Dim df = rest.FindIndex(Function(x) x.IsW("DEFAULT"))
                If df >= 0 AndAlso df + 2 < rest.Count AndAlso rest(df + 1).Kind = K.Word AndAlso rest(df + 2).IsS("(") Then
                    rest.Insert(Match(rest, df + 2) + 1, New Tok(K.Sym, ")", False))
                    rest.Insert(df + 1, New Tok(K.Sym, "("))
                End If
                Dim all As New List(Of Tok) From {d(0)}
                all.AddRange(typeToks)
                all.AddRange(rest)
                outDefs.Add(Join(all))
            Next
            For Each c In constraints
                ' WITH (index options) and ON [filegroup] mean nothing to SQLite.
                Dim w = c.FindIndex(Function(x) x.IsW("WITH"))
                If w >= 0 AndAlso w + 1 < c.Count AndAlso c(w + 1).IsS("(") Then c.RemoveRange(w, Match(c, w + 1) - w + 1)
                Dim o = c.FindLastIndex(Function(x) x.IsW("ON"))
                If o >= 0 AndAlso o = c.Count - 2 AndAlso Not c.Exists(Function(x) x.IsW("REFERENCES")) Then c.RemoveRange(o, 2)
                Dim pk = c.FindIndex(Function(x) x.IsW("PRIMARY"))
                If identity IsNot Nothing AndAlso pk >= 0 AndAlso pk + 2 < c.Count AndAlso c(pk + 2).IsS("(") Then
                    Dim cols = SplitArgs(c, pk + 2, Match(c, pk + 2))
                    If cols.Count = 1 AndAlso cols(0).Count > 0 AndAlso String.Equals(cols(0)(0).Name, identity, StringComparison.OrdinalIgnoreCase) Then Continue For
                End If
                outDefs.Add(Join(c))
            Next
            Dim q = "[" & table.Replace("]", "]]") & "]"
            Dim result As New List(Of String) From {Join(t.GetRange(0, open)) & " (" & String.Join(", ", outDefs) & ")"}
            If dateCols.Count > 0 Then
                Dim sets = String.Join(", ", dateCols.ConvertAll(Function(c) "[" & c & "] = SQLCE_DT([" & c & "])"))
                Dim body = " BEGIN UPDATE " & q & " SET " & sets & " WHERE rowid = NEW.rowid; END"
                Dim trig = "[sqlce_dt_" & table.Replace("]", "]]")
                result.Add("CREATE TRIGGER " & trig & "_i] AFTER INSERT ON " & q & body)
                result.Add("CREATE TRIGGER " & trig & "_u] AFTER UPDATE OF " & String.Join(", ", dateCols.ConvertAll(Function(c) "[" & c & "]")) & " ON " & q & body)
            End If
            Return result
        End Function

        ' ---------------------------------------------------------------- types

        Private Function BaseType(decl As String) As String
            Dim s = If(decl, "").Replace("[", "").Replace("]", "").Replace("""", "").Trim().ToLowerInvariant()
            Dim e = s.IndexOfAny({"("c, " "c})
            Return If(e < 0, s, s.Substring(0, e))
        End Function

        Friend Function IsTextDecl(decl As String) As Boolean
            Select Case BaseType(decl)
                Case "nvarchar", "nchar", "ntext", "varchar", "char", "text", "sysname", "character"
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>The .NET type SQL CE gives for a declared column type; Nothing if unknown.</summary>
        Friend Function MapDeclType(decl As String) As Type
            Select Case BaseType(decl)
                Case "uniqueidentifier" : Return GetType(Guid)
                Case "datetime", "smalldatetime", "date", "datetime2" : Return GetType(DateTime)
                Case "bit" : Return GetType(Boolean)
                Case "money", "smallmoney", "numeric", "decimal" : Return GetType(Decimal)
                Case "int" : Return GetType(Integer)
                ' In SQL Server Compact, integer is a synonym of int and reads back as Integer.
                ' Here it maps to Long, so every IDENTITY column made by CreateTable comes back as
                ' Long.
                Case "integer" : Return GetType(Long) ' only IDENTITY columns are declared INTEGER (see CreateTable)
                Case "smallint" : Return GetType(Short)
                Case "bigint" : Return GetType(Long)
                Case "tinyint" : Return GetType(Byte)
                Case "real" : Return GetType(Single)
                Case "float", "double" : Return GetType(Double)
                Case "nvarchar", "nchar", "ntext", "varchar", "char", "text", "sysname", "xml", "character" : Return GetType(String)
                Case "image", "varbinary", "binary", "blob", "rowversion", "timestamp" : Return GetType(Byte())
            End Select
            Return Nothing
        End Function

        ''' <summary>Declared type of a column named in a statement: the qualifying table, then tables the statement
        ''' names, then any table.</summary>
        Private Function ColumnDecl(stmt As List(Of Tok), schema As Dictionary(Of String, Dictionary(Of String, String)),
                                    qual As String, name As String) As String
            Dim decl As String = Nothing
            If qual IsNot Nothing AndAlso schema.ContainsKey(qual) Then
                schema(qual).TryGetValue(name, decl)
                Return decl
            End If
            For Each x In stmt
                If (x.Kind = K.Word OrElse x.Kind = K.Quoted) AndAlso schema.ContainsKey(x.Name) AndAlso schema(x.Name).TryGetValue(name, decl) Then Return decl
            Next
            For Each cols In schema.Values
                If cols.TryGetValue(name, decl) Then Return decl
            Next
            Return Nothing
        End Function

        ''' <summary>Result column types worked out from the select list, for columns SQLite gives no declared type.</summary>
        Friend Function InferSelectTypes(sql As String, schema As Func(Of Dictionary(Of String, Dictionary(Of String, String))), n As Integer) As Type()
            Dim res(n - 1) As Type
            Dim t = Tokenize(sql)
            If t.Count = 0 OrElse Not t(0).IsW("SELECT") Then Return res
            Dim j = 1
            If j < t.Count AndAlso t(j).IsW("DISTINCT", "ALL") Then j += 1
            Dim items As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth = 0
            For i = j To t.Count - 1
                If t(i).IsS("(") Then depth += 1
                If t(i).IsS(")") Then depth -= 1
                If depth = 0 AndAlso t(i).IsW("FROM", "WHERE", "GROUP", "ORDER", "LIMIT", "UNION", "HAVING") Then Exit For
                If depth = 0 AndAlso t(i).IsS(",") Then
                    items.Add(cur) : cur = New List(Of Tok)
                Else
                    cur.Add(t(i))
                End If
            Next
            items.Add(cur)
            If items.Count <> n Then Return res
            Dim s = schema()
            For i = 0 To n - 1
                res(i) = ExprType(StripAlias(items(i)), t, s)
            Next
            Return res
        End Function

        Private Function StripAlias(e As List(Of Tok)) As List(Of Tok)
            Dim depth = 0
            For i = 0 To e.Count - 1
                If e(i).IsS("(") Then depth += 1
                If e(i).IsS(")") Then depth -= 1
                If depth = 0 AndAlso e(i).IsW("AS") Then Return e.GetRange(0, i)
            Next
            If e.Count >= 2 AndAlso (e(e.Count - 1).Kind = K.Quoted OrElse e(e.Count - 1).Kind = K.Word) AndAlso Not e(e.Count - 1).IsW("END") Then
                Dim p = e(e.Count - 2)
                If p.IsS(")") OrElse (p.Kind <> K.Sym AndAlso Not IsKeyword(p)) Then Return e.GetRange(0, e.Count - 1)
            End If
            Return e
        End Function

        Private Function ExprType(e As List(Of Tok), stmt As List(Of Tok), schema As Dictionary(Of String, Dictionary(Of String, String))) As Type
            If e.Count = 0 Then Return Nothing
            Dim depth = 0
            For Each x In e
                If x.IsS("(") Then depth += 1
                If x.IsS(")") Then depth -= 1
                If depth = 0 AndAlso (x.IsS("||") OrElse x.Kind = K.Str) Then Return GetType(String)
            Next
            Dim f = e(0)
            Select Case f.Kind
                Case K.Num
                    If f.Text.IndexOfAny({"."c, "e"c, "E"c}) >= 0 Then Return GetType(Decimal)
                    Dim v As Long
                    Return If(Long.TryParse(f.Text, v) AndAlso (v > Integer.MaxValue), GetType(Long), GetType(Integer))
                Case K.Sym
                    If f.IsS("(") Then Return ExprType(e.GetRange(1, Match(e, 0) - 1), stmt, schema)
                    If f.IsS("-") OrElse f.IsS("+") Then Return ExprType(e.GetRange(1, e.Count - 1), stmt, schema)
                Case K.Word, K.Quoted
                    If f.Kind = K.Word AndAlso e.Count > 1 AndAlso e(1).IsS("(") Then
                        Dim args = SplitArgs(e, 1, Match(e, 1))
                        Select Case f.Text.ToLowerInvariant()
                            Case "count" : Return GetType(Integer)
                            Case "count_big" : Return GetType(Long)
                            Case "max", "min", "avg", "abs", "round", "ifnull", "coalesce", "floor", "ceiling"
                                Return ExprType(args(0), stmt, schema)
                            Case "sum"
                                Dim st = ExprType(args(0), stmt, schema)
                                Return If(st Is GetType(Short) OrElse st Is GetType(Byte), GetType(Integer), st)
                            Case "getdate", "sqlce_dt" : Return GetType(DateTime)
                            Case "newid" : Return GetType(Guid)
                            Case "last_insert_rowid" : Return GetType(Decimal)
                            Case "changes" : Return GetType(Integer)
                            Case "length", "charindex", "instr" : Return GetType(Integer)
                            Case "upper", "lower", "rtrim", "ltrim", "trim", "substring", "substr", "replace" : Return GetType(String)
                            Case "cast"
                                Dim a = args(0).FindLastIndex(Function(x) x.IsW("AS"))
                                If a >= 0 Then Return MapDeclType(Join(args(0).GetRange(a + 1, args(0).Count - a - 1)))
                        End Select
                        Return Nothing
                    End If
                    If IsKeyword(f) Then Return Nothing
                    Dim decl = If(e.Count >= 3 AndAlso e(1).IsS("."), ColumnDecl(stmt, schema, f.Name, e(2).Name), ColumnDecl(stmt, schema, Nothing, f.Name))
                    Return MapDeclType(decl)
            End Select
            Return Nothing
        End Function

        ' ---------------------------------------------------------------- '+' on text

        ''' <summary>Turns '+' into '||' where an operand is text: a string literal, a text column, a text parameter or a
        ''' text function; numeric '+' stays addition.</summary>
        Private Class Concat
            Public Stmt As List(Of Tok)
            Public Schema As Func(Of Dictionary(Of String, Dictionary(Of String, String)))
            Public ParamIsText As Func(Of String, Boolean)

            Public Sub Fix()
                For i = 1 To Stmt.Count - 1
                    If Not Stmt(i).IsS("+") Then Continue For
                    Dim p = Stmt(i - 1)
                    If (p.Kind = K.Sym AndAlso Not p.IsS(")")) OrElse IsKeyword(p) Then Continue For ' unary plus
                    ' In SQL Server Compact a string and a number joined by '+' are added as
                    ' numbers, so '1' + 2 gives 3. Here, one operand judged to be text turns the
                    ' operator into '||', and the same expression gives '12'.
                    If LeftIsText(Stmt, i - 1) OrElse RightIsText(Stmt, i + 1) Then Stmt(i).Text = "||"
                Next
            End Sub

            Private Function LeftIsText(t As List(Of Tok), j As Integer) As Boolean
                Dim x = t(j)
                Select Case x.Kind
                    Case K.Str : Return True
                    Case K.Param : Return ParamIsText(x.Text)
                    Case K.Word, K.Quoted
                        If Not x.IsName Then Return False
                        Return ColumnIsText(If(j >= 2 AndAlso t(j - 1).IsS("."), t(j - 2).Name, Nothing), x.Name)
                    Case K.Sym
                        If Not x.IsS(")") Then Return False
                        Dim o = MatchBack(t, j)
                        If o < 0 Then Return False
                        Dim inner = t.GetRange(o + 1, j - o - 1)
                        If o > 0 AndAlso t(o - 1).Kind = K.Word AndAlso Not IsKeyword(t(o - 1)) Then Return FuncIsText(t(o - 1).Text, inner)
                        Return GroupIsText(inner)
                End Select
                Return False
            End Function

            Private Function RightIsText(t As List(Of Tok), j As Integer) As Boolean
                If j >= t.Count Then Return False
                Dim x = t(j)
                Select Case x.Kind
                    Case K.Str : Return True
                    Case K.Param : Return ParamIsText(x.Text)
                    Case K.Word, K.Quoted
                        If j + 1 < t.Count AndAlso t(j + 1).IsS("(") AndAlso x.Kind = K.Word Then
                            Return FuncIsText(x.Text, t.GetRange(j + 2, Match(t, j + 1) - j - 2))
                        End If
                        If Not x.IsName Then Return False
                        If j + 2 < t.Count AndAlso t(j + 1).IsS(".") Then Return ColumnIsText(x.Name, t(j + 2).Name)
                        Return ColumnIsText(Nothing, x.Name)
                    Case K.Sym
                        If x.IsS("(") Then Return GroupIsText(t.GetRange(j + 1, Match(t, j) - j - 1))
                End Select
                Return False
            End Function

            Private Function GroupIsText(g As List(Of Tok)) As Boolean
                Dim depth = 0
                For Each x In g
                    If x.IsS("(") Then depth += 1
                    If x.IsS(")") Then depth -= 1
                    If depth = 0 AndAlso (x.Kind = K.Str OrElse x.IsS("||")) Then Return True
                Next
                Return RightIsText(g, 0)
            End Function

            Private Function FuncIsText(name As String, args As List(Of Tok)) As Boolean
                Select Case name.ToLowerInvariant()
                    Case "rtrim", "ltrim", "trim", "upper", "lower", "substring", "substr", "replace", "char", "nchar", "space", "replicate"
                        Return True
                    Case "cast"
                        Dim a = args.FindLastIndex(Function(x) x.IsW("AS"))
                        Return a >= 0 AndAlso IsTextDecl(Join(args.GetRange(a + 1, args.Count - a - 1)))
                    Case "ifnull", "coalesce"
                        Dim depth = 0
                        Dim first As New List(Of Tok)
                        For Each x In args
                            If x.IsS("(") Then depth += 1
                            If x.IsS(")") Then depth -= 1
                            If depth = 0 AndAlso x.IsS(",") Then Exit For
                            first.Add(x)
                        Next
                        Return GroupIsText(first)
                End Select
                Return False
            End Function

            Private Function ColumnIsText(qual As String, name As String) As Boolean
                Return IsTextDecl(ColumnDecl(Stmt, Schema(), qual, name))
            End Function
        End Class

        ' ---------------------------------------------------------------- helpers for the command

        ''' <summary>The distinct @name markers in a SQLite statement.</summary>
        Friend Function ParamMarkers(sql As String) As List(Of String)
            Dim res As New List(Of String)
            For Each x In Tokenize(sql)
                If x.Kind = K.Param AndAlso Not x.Text.StartsWith("@@", StringComparison.Ordinal) AndAlso Not res.Contains(x.Text) Then res.Add(x.Text)
            Next
            Return res
        End Function

        Friend Function ChangesSchema(sql As String) As Boolean
            Dim s = sql.TrimStart()
            Return s.StartsWith("CREATE", StringComparison.OrdinalIgnoreCase) OrElse s.StartsWith("DROP", StringComparison.OrdinalIgnoreCase) OrElse
                   s.StartsWith("ALTER", StringComparison.OrdinalIgnoreCase)
        End Function

    End Module

End Namespace
