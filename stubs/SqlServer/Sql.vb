' Part of the SQL Server stand-in for this program: reads the T-SQL the program sends (tokens,
' statements split by keyword, IF/BEGIN/TRY blocks) and writes the SQLite text for one statement.
Imports System.Globalization

Friend Enum TK
    Word
    Quoted
    Str
    Num
    Op
End Enum

Friend Class Tok
    Public Kind As TK
    Public Text As String

    Public Sub New(ByVal k As TK, ByVal t As String)
        Kind = k
        Text = t
    End Sub

    Public Function IsWord(ByVal ParamArray words As String()) As Boolean
        If Kind <> TK.Word Then Return False
        For Each w In words
            If String.Equals(w, Text, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public ReadOnly Property IsName As Boolean
        Get
            Return Kind = TK.Word OrElse Kind = TK.Quoted
        End Get
    End Property

    Public Function IsOp(ByVal s As String) As Boolean
        Return Kind = TK.Op AndAlso Text = s
    End Function

    ''' <summary>The token written back as T-SQL.</summary>
    Public Function TSql() As String
        Select Case Kind
            Case TK.Quoted : Return "[" & Text.Replace("]", "]]") & "]"
            Case TK.Str : Return "N'" & Text.Replace("'", "''") & "'"
            Case Else : Return Text
        End Select
    End Function
End Class

''' <summary>A parsed statement: a plain one (Toks), a BEGIN...END block, IF or TRY...CATCH.</summary>
Friend Class Stmt
    Public Kind As String = "sql"
    Public Toks As List(Of Tok)
    Public Body As List(Of Stmt)
    Public Other As List(Of Stmt)
End Class

''' <summary>One FROM item: table name tokens, alias and the ON condition that joined it.</summary>
Friend Class FromItem
    Public Name As List(Of Tok)
    Public [Alias] As Tok
    Public [On] As List(Of Tok)
End Class

Friend Module TSqlText
    Private ReadOnly StartWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "EXEC", "EXECUTE", "USE", "RESTORE", "BACKUP",
        "BEGIN", "COMMIT", "ROLLBACK", "DECLARE", "IF", "SET", "TRUNCATE", "PRINT", "RETURN", "WHILE", "GO", "ELSE", "END"}
    Private ReadOnly JoinWords As String() = {"INNER", "LEFT", "RIGHT", "FULL", "OUTER", "CROSS", "JOIN"}

    Public Function Tokenize(ByVal s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(s(i))
                    i += 1
                End While
                If i >= n Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                i += 1
                r.Add(New Tok(TK.Str, sb.ToString()))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If s(i) = close Then
                        If i + 1 < n AndAlso s(i + 1) = close Then sb.Append(close) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(s(i))
                    i += 1
                End While
                ' An identifier in brackets or double quotes that is never closed takes the rest
                ' of the text here without an error. SQL Server rejects such a batch.
                i += 1
                r.Add(New Tok(TK.Quoted, sb.ToString()))
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (s(i + 1) = "x"c OrElse s(i + 1) = "X"c) Then
                Dim j = i + 2
                While j < n AndAlso Uri.IsHexDigit(s(j)) : j += 1 : End While
                Dim hex = s.Substring(i + 2, j - i - 2)
                r.Add(New Tok(TK.Num, "X'" & If(hex.Length Mod 2 = 1, "0", "") & hex & "'"))
                i = j
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim j = i
                While j < n AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c) : j += 1 : End While
                If j < n AndAlso (s(j) = "e"c OrElse s(j) = "E"c) AndAlso j + 1 < n AndAlso (Char.IsDigit(s(j + 1)) OrElse ((s(j + 1) = "-"c OrElse s(j + 1) = "+"c) AndAlso j + 2 < n AndAlso Char.IsDigit(s(j + 2)))) Then
                    j += 2
                    While j < n AndAlso Char.IsDigit(s(j)) : j += 1 : End While
                End If
                r.Add(New Tok(TK.Num, s.Substring(i, j - i)))
                i = j
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                Dim j = i + 1
                While j < n AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "@"c OrElse s(j) = "#"c OrElse s(j) = "$"c) : j += 1 : End While
                r.Add(New Tok(TK.Word, s.Substring(i, j - i)))
                i = j
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If two = "<>" OrElse two = "!=" OrElse two = ">=" OrElse two = "<=" OrElse two = "!<" OrElse two = "!>" OrElse two = "||" Then
                    r.Add(New Tok(TK.Op, two))
                    i += 2
                Else
                    r.Add(New Tok(TK.Op, c.ToString()))
                    i += 1
                End If
            End If
        End While
        Return r
    End Function

    Public Function ToTSql(ByVal t As IEnumerable(Of Tok)) As String
        Return String.Join(" ", t.Select(Function(x) x.TSql()))
    End Function

    ' ---- statements ----

    Public Function Parse(ByVal t As List(Of Tok)) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        Dim i = 0
        While i < t.Count
            ' GO is skipped as a separator here, while SQL Server itself does not accept GO as a
            ' statement; only client tools split batches on it.
            If t(i).IsOp(";") OrElse t(i).IsWord("GO") Then
                i += 1
            ElseIf t(i).IsWord("END", "ELSE") Then
                Throw New SqlError(156, "Incorrect syntax near the keyword '" & t(i).Text & "'.")
            Else
                r.Add(ParseOne(t, i))
            End If
        End While
        Return r
    End Function

    Private Function ParseOne(ByVal t As List(Of Tok), ByRef i As Integer) As Stmt
        Dim w = t(i)
        Dim nxt = If(i + 1 < t.Count, t(i + 1), New Tok(TK.Op, ""))
        If w.IsWord("BEGIN") AndAlso nxt.IsWord("TRY") Then
            i += 2
            Dim tryBody = ParseBlock(t, i)
            If Not (i + 1 < t.Count AndAlso t(i).IsWord("BEGIN") AndAlso t(i + 1).IsWord("CATCH")) Then Throw New SqlError(102, "Incorrect syntax near 'END TRY'.")
            i += 2
            Return New Stmt With {.Kind = "try", .Body = tryBody, .Other = ParseBlock(t, i)}
        ElseIf w.IsWord("BEGIN") AndAlso Not nxt.IsWord("TRAN", "TRANSACTION", "DISTRIBUTED") Then
            i += 1
            Return New Stmt With {.Kind = "block", .Body = ParseBlock(t, i)}
        ElseIf w.IsWord("IF") Then
            i += 1
            Dim cond As New List(Of Tok)
            Dim depth = 0
            While i < t.Count AndAlso Not (depth = 0 AndAlso t(i).Kind = TK.Word AndAlso StartWords.Contains(t(i).Text))
                If t(i).IsOp("(") Then depth += 1
                If t(i).IsOp(")") Then depth -= 1
                cond.Add(t(i))
                i += 1
            End While
            If i >= t.Count Then Throw New SqlError(102, "Incorrect syntax near the end of the IF statement.")
            Dim st As New Stmt With {.Kind = "if", .Toks = cond, .Body = New List(Of Stmt) From {ParseOne(t, i)}}
            While i < t.Count AndAlso t(i).IsOp(";") : i += 1 : End While
            If i < t.Count AndAlso t(i).IsWord("ELSE") Then
                i += 1
                st.Other = New List(Of Stmt) From {ParseOne(t, i)}
            End If
            Return st
        ElseIf w.IsWord("CREATE", "ALTER") AndAlso nxt.IsWord("PROCEDURE", "PROC") Then
            Dim all = t.GetRange(i, t.Count - i)
            i = t.Count
            Return New Stmt With {.Toks = all}
        End If
        Return New Stmt With {.Toks = ReadSimple(t, i)}
    End Function

    Private Function ParseBlock(ByVal t As List(Of Tok), ByRef i As Integer) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While i < t.Count AndAlso Not t(i).IsWord("END")
            If t(i).IsOp(";") Then i += 1 Else r.Add(ParseOne(t, i))
        End While
        If i >= t.Count Then Throw New SqlError(102, "Incorrect syntax: missing END.")
        i += 1
        If i < t.Count AndAlso t(i).IsWord("TRY", "CATCH") Then i += 1
        Return r
    End Function

    ''' <summary>One statement: its tokens up to the keyword that starts the next one.</summary>
    Private Function ReadSimple(ByVal t As List(Of Tok), ByRef i As Integer) As List(Of Tok)
        Dim start = i
        Dim first = t(i).Text.ToUpperInvariant()
        Dim depth = 0, caseDepth = 0
        Dim sawSet = False, sawRows = False
        i += 1
        While i < t.Count
            Dim k = t(i)
            If k.Kind = TK.Op Then
                If k.Text = "(" Then depth += 1
                If k.Text = ")" Then depth -= 1
                If k.Text = ";" AndAlso depth = 0 Then Exit While
            ElseIf k.Kind = TK.Word AndAlso depth = 0 Then
                Dim u = k.Text.ToUpperInvariant()
                Dim prev = t(i - 1)
                Dim nxt = If(i + 1 < t.Count, t(i + 1), New Tok(TK.Op, ""))
                If u = "CASE" Then
                    caseDepth += 1
                ElseIf u = "END" AndAlso caseDepth > 0 Then
                    caseDepth -= 1
                ElseIf caseDepth = 0 AndAlso StartWords.Contains(u) Then
                    Dim goesOn = False
                    Select Case u
                        Case "SELECT"
                            goesOn = ((first = "INSERT" OrElse first = "WITH") AndAlso Not sawRows) OrElse prev.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT")
                            sawRows = True
                        Case "SET"
                            goesOn = (first = "UPDATE" AndAlso Not sawSet) OrElse first = "ALTER"
                            sawSet = True
                        Case "ALTER", "DROP" : goesOn = nxt.IsWord("COLUMN", "CONSTRAINT")
                        Case "ROLLBACK" : goesOn = prev.IsWord("WITH")
                        Case "DELETE", "UPDATE" : goesOn = prev.IsWord("ON")
                    End Select
                    If Not goesOn Then Exit While
                ElseIf u = "VALUES" Then
                    sawRows = True
                End If
            End If
            i += 1
        End While
        Dim r = t.GetRange(start, i - start)
        If i < t.Count AndAlso t(i).IsOp(";") Then i += 1
        Return r
    End Function

    ' ---- names ----

    ''' <summary>Index just past the dotted name that starts at i (a, a.b, a.b.c, a..c).</summary>
    Public Function NameEnd(ByVal t As List(Of Tok), ByVal i As Integer) As Integer
        If i >= t.Count OrElse Not t(i).IsName Then Return i
        i += 1
        While i + 1 < t.Count AndAlso t(i).IsOp(".") AndAlso (t(i + 1).IsName OrElse t(i + 1).IsOp("."))
            i += If(t(i + 1).IsOp("."), 1, 2)
        End While
        Return i
    End Function

    ''' <summary>The parts of a dotted name, an empty part for a..c.</summary>
    Public Function NameParts(ByVal t As List(Of Tok), ByVal i As Integer, ByVal e As Integer) As List(Of String)
        Dim r As New List(Of String) From {t(i).Text}
        Dim j = i + 1
        While j < e
            If t(j).IsOp(".") AndAlso j + 1 < e AndAlso t(j + 1).IsName Then
                r.Add(t(j + 1).Text) : j += 2
            Else
                r.Add("") : j += 1
            End If
        End While
        Return r
    End Function

    Public Function Q(ByVal name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    ''' <summary>Database names of every three-part name in the text.</summary>
    Public Function DatabasesNamed(ByVal t As List(Of Tok)) As List(Of String)
        Dim r As New List(Of String)
        For i = 0 To t.Count - 1
            If t(i).IsName AndAlso (i = 0 OrElse Not t(i - 1).IsOp(".")) Then
                Dim p = NameParts(t, i, NameEnd(t, i))
                If p.Count >= 3 Then r.Add(p(0))
            End If
        Next
        Return r
    End Function

    ' ---- FROM lists, UPDATE ... FROM and DELETE alias FROM ----

    Public Function IndexOfWord(ByVal t As List(Of Tok), ByVal word As String, ByVal from As Integer) As Integer
        Dim depth = 0
        For i = from To t.Count - 1
            If t(i).IsOp("(") Then depth += 1
            If t(i).IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t(i).IsWord(word) Then Return i
        Next
        Return -1
    End Function

    Public Function FromItems(ByVal t As List(Of Tok), ByVal a As Integer, ByVal b As Integer) As List(Of FromItem)
        Dim r As New List(Of FromItem)
        Dim k = a
        While k < b
            Dim e = NameEnd(t, k)
            If e = k Then Exit While
            Dim it As New FromItem With {.Name = t.GetRange(k, e - k), .On = New List(Of Tok)}
            k = e
            If k < b AndAlso t(k).IsWord("AS") Then k += 1
            If k < b AndAlso (t(k).Kind = TK.Quoted OrElse (t(k).Kind = TK.Word AndAlso Not t(k).IsWord(JoinWords) AndAlso Not t(k).IsWord("ON", "WHERE", "WITH"))) Then
                it.Alias = t(k) : k += 1
            End If
            If k < b AndAlso t(k).IsWord("ON") Then
                k += 1
                Dim depth = 0
                While k < b AndAlso Not (depth = 0 AndAlso (t(k).IsWord(JoinWords) OrElse t(k).IsOp(",")))
                    If t(k).IsOp("(") Then depth += 1
                    If t(k).IsOp(")") Then depth -= 1
                    it.On.Add(t(k)) : k += 1
                End While
            End If
            r.Add(it)
            While k < b AndAlso (t(k).IsWord(JoinWords) OrElse t(k).IsOp(",")) : k += 1 : End While
        End While
        Return r
    End Function

    Private Function Match(ByVal items As List(Of FromItem), ByVal name As String) As FromItem
        For Each it In items
            If it.Alias IsNot Nothing AndAlso String.Equals(it.Alias.Text, name, StringComparison.OrdinalIgnoreCase) Then Return it
        Next
        For Each it In items
            If String.Equals(it.Name.Last().Text, name, StringComparison.OrdinalIgnoreCase) Then Return it
        Next
        Return Nothing
    End Function

    Private Function W(ByVal s As String) As Tok
        Return New Tok(TK.Word, s)
    End Function

    ''' <summary>UPDATE a SET a.c=... FROM t a JOIN u b ON ... becomes SQLite's UPDATE t AS a SET c=... FROM u b WHERE ...</summary>
    Public Function RewriteUpdate(ByVal t As List(Of Tok)) As List(Of Tok)
        Dim tgtEnd = NameEnd(t, 1)
        If tgtEnd >= t.Count OrElse Not t(tgtEnd).IsWord("SET") Then Return t
        Dim fromAt = IndexOfWord(t, "FROM", tgtEnd)
        Dim whereAt = IndexOfWord(t, "WHERE", If(fromAt < 0, tgtEnd, fromAt))
        Dim setEnd = If(fromAt >= 0, fromAt, If(whereAt >= 0, whereAt, t.Count))
        Dim sets As New List(Of Tok)
        Dim depth = 0, itemStart = True
        For k = tgtEnd + 1 To setEnd - 1
            If t(k).IsOp("(") Then depth += 1
            If t(k).IsOp(")") Then depth -= 1
            If itemStart AndAlso k + 3 < setEnd AndAlso t(k).IsName AndAlso t(k + 1).IsOp(".") AndAlso t(k + 2).IsName AndAlso t(k + 3).IsOp("=") Then
                k += 1 : itemStart = False : Continue For
            End If
            itemStart = depth = 0 AndAlso t(k).IsOp(",")
            sets.Add(t(k))
        Next
        Dim r As New List(Of Tok) From {t(0)}
        Dim conds As New List(Of List(Of Tok))
        Dim others As New List(Of FromItem)
        If fromAt < 0 Then
            r.AddRange(t.GetRange(1, tgtEnd - 1))
        Else
            Dim items = FromItems(t, fromAt + 1, If(whereAt >= 0, whereAt, t.Count))
            Dim tgt = Match(items, t(tgtEnd - 1).Text)
            If tgt Is Nothing Then Return t
            r.AddRange(tgt.Name)
            If tgt.Alias IsNot Nothing Then r.Add(W("AS")) : r.Add(tgt.Alias)
            For Each it In items
                If it.On.Count > 0 Then conds.Add(it.On)
                If it IsNot tgt Then others.Add(it)
            Next
        End If
        r.Add(W("SET"))
        r.AddRange(sets)
        For n = 0 To others.Count - 1
            r.Add(If(n = 0, W("FROM"), New Tok(TK.Op, ",")))
            r.AddRange(others(n).Name)
            If others(n).Alias IsNot Nothing Then r.Add(others(n).Alias)
        Next
        If whereAt >= 0 Then conds.Add(t.GetRange(whereAt + 1, t.Count - whereAt - 1))
        For n = 0 To conds.Count - 1
            r.Add(If(n = 0, W("WHERE"), W("AND")))
            r.Add(New Tok(TK.Op, "("))
            r.AddRange(conds(n))
            r.Add(New Tok(TK.Op, ")"))
        Next
        Return r
    End Function

    ''' <summary>DELETE a FROM t a JOIN ... becomes DELETE FROM t WHERE rowid IN (SELECT a.rowid FROM ...).</summary>
    Public Function RewriteDelete(ByVal t As List(Of Tok)) As List(Of Tok)
        If t.Count < 2 OrElse t(1).IsWord("FROM") Then Return t
        Dim e = NameEnd(t, 1)
        Dim r As New List(Of Tok) From {t(0), W("FROM")}
        If e < t.Count AndAlso t(e).IsWord("FROM") Then
            Dim whereAt = IndexOfWord(t, "WHERE", e)
            Dim tgt = Match(FromItems(t, e + 1, If(whereAt >= 0, whereAt, t.Count)), t(e - 1).Text)
            If tgt Is Nothing Then Return t
            r.AddRange(tgt.Name)
            r.AddRange({W("WHERE"), W("rowid"), W("IN"), New Tok(TK.Op, "("), W("SELECT")})
            If tgt.Alias IsNot Nothing Then r.Add(tgt.Alias) Else r.AddRange(tgt.Name)
            r.AddRange({New Tok(TK.Op, "."), W("rowid")})
            r.AddRange(t.GetRange(e, t.Count - e))
            r.Add(New Tok(TK.Op, ")"))
            Return r
        End If
        r.AddRange(t.GetRange(1, t.Count - 1))
        Return r
    End Function

    ' ---- types ----

    ''' <summary>The type the stand-in returns for a SQL Server type name.</summary>
    Public Function LogicalType(ByVal decl As String) As String
        Dim d = decl.Trim().ToLowerInvariant()
        If d.StartsWith("bigint") Then Return "bigint"
        If d.StartsWith("int") OrElse d.StartsWith("smallint") OrElse d.StartsWith("tinyint") Then Return "int"
        If d.StartsWith("float") OrElse d.StartsWith("real") OrElse d.StartsWith("double") Then Return "float"
        ' decimal and numeric become money here and are declared with REAL affinity, so they lose
        ' the exact precision and scale that SQL Server keeps. smallint and tinyint likewise
        ' become int, unlike their own sizes in SQL Server.
        If d.StartsWith("money") OrElse d.StartsWith("smallmoney") OrElse d.StartsWith("decimal") OrElse d.StartsWith("numeric") Then Return "money"
        If d.StartsWith("bit") Then Return "bit"
        ' Every type name starting with date, which takes in date, datetime2 and datetimeoffset,
        ' is treated as datetime here. In SQL Server these are distinct types with their own range
        ' and precision.
        If d.StartsWith("date") OrElse d.StartsWith("smalldatetime") Then Return "datetime"
        If d.StartsWith("varbinary") OrElse d.StartsWith("binary") OrElse d.StartsWith("image") OrElse d.StartsWith("blob") Then Return "varbinary"
        ' char, varchar, text and uniqueidentifier all become nvarchar here. SQL Server keeps
        ' non-Unicode strings and uniqueidentifier as their own types.
        If d.Contains("char") OrElse d.Contains("text") OrElse d = "sysname" OrElse d.StartsWith("uniqueidentifier") Then Return "nvarchar"
        Return ""
    End Function

    ''' <summary>The SQLite declaration for a SQL Server type: affinity and collation as SQL Server compares.</summary>
    Public Function SqliteType(ByVal type As String) As String
        Dim d = type.ToLowerInvariant()
        Select Case LogicalType(d)
            Case "int" : Return "int"
            Case "bigint" : Return "bigint"
            Case "float" : Return "float"
            Case "money" : Return d & " real"
            Case "bit" : Return "bit text COLLATE BIT"
            Case "datetime" : Return d & " text COLLATE DT"
            Case "varbinary" : Return "varbinary blob"
            Case "nvarchar" : Return If(d.Contains("char") OrElse d.Contains("text"), d, d & " text") & " COLLATE CI"
        End Select
        Return d
    End Function

    ''' <summary>A column definition of CREATE TABLE / ALTER TABLE ADD in SQLite form.</summary>
    Public Function ColumnDef(ByVal t As List(Of Tok), ByVal render As Func(Of List(Of Tok), String)) As String
        Dim sb As New StringBuilder(Q(t(0).Text))
        Dim k = 1
        Dim type = If(k < t.Count AndAlso t(k).IsName, t(k).Text, "")
        If type <> "" Then k += 1
        If k < t.Count AndAlso t(k).IsOp("(") Then
            While k < t.Count AndAlso Not t(k).IsOp(")") : k += 1 : End While
            k += 1
        End If
        Dim rest As New List(Of Tok)
        Dim identity = False
        While k < t.Count
            If t(k).IsWord("IDENTITY") Then
                identity = True
                ' The seed and increment in IDENTITY(seed, increment) are skipped, and the column
                ' becomes SQLite's AUTOINCREMENT key, which ignores them. SQL Server honours the
                ' given seed and increment.
                If k + 1 < t.Count AndAlso t(k + 1).IsOp("(") Then
                    While Not t(k).IsOp(")") : k += 1 : End While
                End If
            ElseIf t(k).IsWord("COLLATE") Then
                k += 1
            ElseIf Not t(k).IsWord("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "ASC") Then
                rest.Add(t(k))
            End If
            k += 1
        End While
        If identity Then
            ' IDENTITY also makes the column the primary key here and removes any PRIMARY KEY
            ' written on it. In SQL Server an identity column is not a key by itself.
            sb.Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
            For n = rest.Count - 2 To 0 Step -1
                If rest(n).IsWord("PRIMARY") AndAlso rest(n + 1).IsWord("KEY") Then rest.RemoveRange(n, 2)
            Next
        ElseIf type <> "" Then
            sb.Append(" ").Append(SqliteType(type))
        End If
        If rest.Count > 0 Then sb.Append(" ").Append(render(rest))
        Return sb.ToString()
    End Function

    ''' <summary>Splits tokens a..b-1 at top-level commas.</summary>
    Public Function SplitCommas(ByVal t As List(Of Tok), ByVal a As Integer, ByVal b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For k = a To b - 1
            If t(k).IsOp("(") Then depth += 1
            If t(k).IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t(k).IsOp(",") Then
                r.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t(k))
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function
End Module
