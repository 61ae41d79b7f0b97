' Part of the SQL Server stand-in for this program: the databases (one SQLite file each, listed in
' a catalog), and a session that runs the program's T-SQL on them.
Imports System.Globalization
Imports System.Text.RegularExpressions

Friend Class SqlError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly [Class] As Byte

    Public Sub New(ByVal number As Integer, ByVal message As String, Optional ByVal cls As Byte = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Class = cls
    End Sub
End Class

Friend Class DbInfo
    Public Name As String
    Public DataFile As String
    Public LogFile As String
    Public Offline As Boolean
    ''' <summary>Paths set by MODIFY FILE, used from the next SET OFFLINE on.</summary>
    Public NextData As String = ""
    Public NextLog As String = ""
End Class

''' <summary>The databases: name, data and log file, state. Kept in catalog.txt of the data folder.</summary>
Friend Class Catalog
    Public Shared Folder As String
    Public Shared ReadOnly Dbs As New Dictionary(Of String, DbInfo)(StringComparer.OrdinalIgnoreCase)
    Public Shared ReadOnly Lock As New Object

    Public Shared Sub Load(ByVal folder As String)
        Catalog.Folder = Path.GetFullPath(folder)
        Directory.CreateDirectory(folder)
        Dim f = Path.Combine(folder, "catalog.txt")
        If File.Exists(f) Then
            For Each line In File.ReadAllLines(f)
                Dim p = line.Split(ControlChars.Tab)
                If p.Length >= 6 Then Dbs(p(0)) = New DbInfo With {.Name = p(0), .DataFile = p(1), .LogFile = p(2), .Offline = p(3) = "1", .NextData = p(4), .NextLog = p(5)}
            Next
        End If
        If Not Dbs.ContainsKey("master") Then Create("master", "master", "mastlog")
    End Sub

    Public Shared Sub Save()
        File.WriteAllLines(Path.Combine(Folder, "catalog.txt"),
            Dbs.Values.Select(Function(d) String.Join(vbTab, d.Name, d.DataFile, d.LogFile, If(d.Offline, "1", "0"), d.NextData, d.NextLog)))
    End Sub

    Public Shared Function Find(ByVal name As String, Optional ByVal online As Boolean = True) As DbInfo
        Dim d As DbInfo = Nothing
        If Not Dbs.TryGetValue(name, d) Then Throw New SqlError(911, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        If online AndAlso d.Offline Then Throw New SqlError(942, "Database '" & name & "' cannot be opened because it is offline.", 14)
        Return d
    End Function

    Public Shared Sub Create(ByVal name As String, ByVal logical As String, ByVal logLogical As String)
        Dim d As New DbInfo With {.Name = name, .DataFile = Path.Combine(Folder, name & ".mdf"), .LogFile = Path.Combine(Folder, name & "_log.ldf")}
        ' An existing data file with the same name is deleted and replaced here, unlike SQL
        ' Server, whose CREATE DATABASE fails when a file it would create already exists.
        If File.Exists(d.DataFile) Then File.Delete(d.DataFile)
        Using c = Open(d.DataFile)
            Meta(c)
            Run(c, "INSERT INTO __ts_files VALUES (@a,'D',@b),(@c,'L',@d)", "@a", logical, "@b", d.DataFile, "@c", logLogical, "@d", d.LogFile)
        End Using
        ' The log file is only created empty, while SQL Server keeps the database's transaction
        ' log in it.
        File.WriteAllBytes(d.LogFile, New Byte() {})
        Dbs(name) = d
        Save()
    End Sub

    Public Shared Function Open(ByVal file As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & file & ";Pooling=False;Default Timeout=15")
        c.Open()
        Return c
    End Function

    ''' <summary>The stand-in's own tables in every database: logical file names and procedures.</summary>
    Public Shared Sub Meta(ByVal c As SqliteConnection, Optional ByVal schema As String = "main")
        Run(c, "CREATE TABLE IF NOT EXISTS " & Q(schema) & ".__ts_files (LogicalName text, Type text, PhysicalName text)")
        Run(c, "CREATE TABLE IF NOT EXISTS " & Q(schema) & ".__ts_procs (Name text COLLATE NOCASE PRIMARY KEY, Definition text)")
    End Sub

    Public Shared Function Run(ByVal c As SqliteConnection, ByVal sql As String, ParamArray args As Object()) As Integer
        Using cmd = c.CreateCommand()
            cmd.CommandText = sql
            For k = 0 To args.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(args(k)), args(k + 1))
            Next
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function Rows(ByVal c As SqliteConnection, ByVal sql As String, ParamArray args As Object()) As List(Of Object())
        Dim r As New List(Of Object())
        Using cmd = c.CreateCommand()
            cmd.CommandText = sql
            For k = 0 To args.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(args(k)), args(k + 1))
            Next
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    Dim v(rd.FieldCount - 1) As Object
                    rd.GetValues(v)
                    r.Add(v)
                End While
            End Using
        End Using
        Return r
    End Function
End Class

Friend Class Column
    Public Name As String
    Public Type As String
    Public Max As Boolean
End Class

Friend Class ResultSet
    Public Columns As New List(Of Column)
    Public Rows As New List(Of Object())
End Class

Friend Class Var
    Public Type As String
    Public Value As Object = DBNull.Value
End Class

''' <summary>Variables of a batch or procedure call, and its RETURN.</summary>
Friend Class Scope
    Public Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Public Returned As Boolean
    Public ReturnValue As Integer
End Class

Friend Class Session
    Public Db As String = "master"
    Public LoginDb As String = "master"
    Public TranCount As Integer
    Public XactAbort As Boolean
    Public Out As Reply
    Private Conn As SqliteConnection
    Private ConnDb As String
    Private ReadOnly Attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private Shared TranIds As Long
    ''' <summary>True once the client has sent an attention: the request stops at the next statement.</summary>
    Public Attention As Func(Of Boolean) = Function() False

    ' ---- connection ----

    Private Function C() As SqliteConnection
        If Conn Is Nothing Then
            Dim d = Catalog.Find(Db)
            If Not File.Exists(d.DataFile) Then Throw New SqlError(5120, "Unable to open the physical file """ & d.DataFile & """.")
            Conn = Catalog.Open(d.DataFile)
            ConnDb = d.Name
            Attached.Clear()
        End If
        Return Conn
    End Function

    ''' <summary>Closes the SQLite connection between requests (kept while a transaction is open).</summary>
    Public Sub EndRequest()
        If TranCount = 0 AndAlso Conn IsNot Nothing Then
            Conn.Dispose()
            Conn = Nothing
        End If
    End Sub

    Public Sub Close()
        TranCount = 0
        If Conn IsNot Nothing Then Conn.Dispose() : Conn = Nothing
    End Sub

    Private Sub Release()
        If TranCount > 0 Then Throw New SqlError(226, "The statement is not allowed within a multi-statement transaction.")
        EndRequest()
    End Sub

    ''' <summary>The SQLite schema for a database name: main, or an attached file.</summary>
    Private Function SchemaOf(ByVal name As String) As String
        C()
        If name = "" OrElse String.Equals(name, ConnDb, StringComparison.OrdinalIgnoreCase) Then Return "main"
        If Not Attached.Contains(name) Then
            Dim d = Catalog.Find(name)
            ' Naming a database that is not yet attached while a transaction is open fails here
            ' with error 3930, while SQL Server lets one transaction touch several databases on
            ' the same server.
            If TranCount > 0 Then Throw New SqlError(3930, "Database '" & name & "' cannot be joined to the open transaction.")
            If Attached.Count >= 9 Then
                For Each a In Attached : Catalog.Run(Conn, "DETACH DATABASE " & Q(a)) : Next
                Attached.Clear()
            End If
            Catalog.Run(Conn, "ATTACH DATABASE @f AS " & Q(name), "@f", d.DataFile)
            Attached.Add(name)
        End If
        Return name
    End Function

    ''' <summary>Attaches the databases a request names, before any transaction it opens.</summary>
    Public Sub Prepare(ByVal texts As IEnumerable(Of String))
        If TranCount > 0 Then Return
        For Each s In texts
            If s Is Nothing OrElse Not s.Contains(".") Then Continue For
            Try
                For Each n In DatabasesNamed(Tokenize(s))
                    If Catalog.Dbs.ContainsKey(n) Then SchemaOf(n)
                Next
            Catch ex As SqlError
            End Try
        Next
    End Sub

    ' ---- batches ----

    Public Sub RunBatch(ByVal text As String, Optional ByVal sc As Scope = Nothing)
        Dim stmts = Parse(Tokenize(text))
        RunList(stmts, If(sc, New Scope))
    End Sub

    Private Sub RunList(ByVal stmts As List(Of Stmt), ByVal sc As Scope)
        For Each st In stmts
            If sc.Returned Then Exit For
            If Attention() Then Throw New SqlError(0, "Operation cancelled by user.")
            Select Case st.Kind
                Case "block" : RunList(st.Body, sc)
                Case "if"
                    If Truth(Eval(st.Toks, sc, "CASE WHEN ", " THEN 1 ELSE 0 END")) Then
                        RunList(st.Body, sc)
                    ElseIf st.Other IsNot Nothing Then
                        RunList(st.Other, sc)
                    End If
                Case "try"
                    Try
                        RunList(st.Body, sc)
                    Catch ex As Exception
                        RunList(st.Other, sc)
                    End Try
                Case Else : RunOne(st.Toks, sc)
            End Select
        Next
    End Sub

    Private Shared Function Truth(ByVal v As Object) As Boolean
        Return Not IsDBNull(v) AndAlso Convert.ToInt64(v) <> 0
    End Function

    Private Sub RunOne(ByVal t As List(Of Tok), ByVal sc As Scope)
        If t.Count = 0 Then Return
        Dim w0 = t(0).Text.ToUpperInvariant()
        Dim w1 = If(t.Count > 1, t(1).Text.ToUpperInvariant(), "")
        Select Case w0
            Case "SELECT", "INSERT", "UPDATE", "DELETE", "WITH" : Dml(t, sc)
            Case "BEGIN" : TxBegin() : Out.Done(-1, 0)
            Case "COMMIT" : TxCommit() : Out.Done(-1, 0)
            Case "ROLLBACK" : TxRollback() : Out.Done(-1, 0)
            ' Only SET @variable = and SET XACT_ABORT take effect. Every other SET option, such as
            ' NOCOUNT, is accepted and ignored, while SQL Server applies it. With NOCOUNT ON, for
            ' example, SQL Server stops sending row counts, but done messages still carry them
            ' here.
            Case "SET"
                If t.Count > 2 AndAlso t(1).Text.StartsWith("@") AndAlso t(2).IsOp("=") Then
                    Assign(sc, t(1).Text, Eval(t.GetRange(3, t.Count - 3), sc))
                ElseIf t.Count > 2 AndAlso t(1).IsWord("XACT_ABORT") Then
                    XactAbort = t(2).IsWord("ON")
                End If
            Case "DECLARE"
                For Each d In SplitCommas(t, 1, t.Count)
                    Dim v As New Var With {.Type = LogicalType(If(d.Count > 1, d(If(d(1).IsWord("AS"), 2, 1)).Text, ""))}
                    ' Declaring the same name twice silently replaces the first variable here,
                    ' while SQL Server rejects the batch with error 134.
                    sc.Vars(d(0).Text) = v
                    Dim eq = d.FindIndex(Function(x) x.IsOp("="))
                    If eq > 0 Then Assign(sc, d(0).Text, Eval(d.GetRange(eq + 1, d.Count - eq - 1), sc))
                Next
            Case "RETURN"
                sc.Returned = True
                If t.Count > 1 Then sc.ReturnValue = Convert.ToInt32(Eval(t.GetRange(1, t.Count - 1), sc))
            ' PRINT sends nothing to the client here, unlike SQL Server, which returns its text as
            ' an informational message. GO is skipped, though SQL Server itself gives a syntax
            ' error for it, since only client tools split batches on GO.
            Case "PRINT", "GO"
            Case "EXEC", "EXECUTE" : Exec(t, sc)
            Case "USE"
                Dim d = Catalog.Find(t(1).Text)
                If Not String.Equals(d.Name, Db, StringComparison.OrdinalIgnoreCase) Then
                    ' Release throws error 226 when a transaction is open, so USE fails inside a
                    ' transaction here, while SQL Server allows changing database within one.
                    Release()
                    Out.Env(1, d.Name, Db)
                    Db = d.Name
                End If
                Out.Done(-1, 0)
            Case "CREATE", "ALTER", "DROP"
                Select Case w1
                    Case "PROCEDURE", "PROC" : Procedure(t, w0)
                    Case "DATABASE" : Database(t, w0)
                    Case "TABLE" : Table(t, w0)
                    Case Else : Plain(Render(t, sc))
                End Select
            Case "TRUNCATE"
                Dml(New List(Of Tok) From {New Tok(TK.Word, "DELETE"), New Tok(TK.Word, "FROM")}.Concat(t.Skip(2)).ToList(), sc)
            Case "RESTORE" : Restore(t)
            Case "BACKUP" : Backup(t)
            ' Statements not handled above, such as MERGE or SAVE TRANSACTION, get error 102 here,
            ' though SQL Server runs them.
            Case Else : Throw New SqlError(102, "Incorrect syntax near '" & t(0).Text & "'.")
        End Select
    End Sub

    ' ---- SQLite statements ----

    ''' <summary>SQLite text of T-SQL tokens; records the variables it uses.</summary>
    Private Function Render(ByVal t As List(Of Tok), ByVal sc As Scope, Optional ByVal used As HashSet(Of String) = Nothing) As String
        Dim sb As New StringBuilder
        Dim i = 0
        While i < t.Count
            Dim k = t(i)
            Dim nxt = If(i + 1 < t.Count, t(i + 1), New Tok(TK.Op, ""))
            If sb.Length > 0 Then sb.Append(" ")
            If k.IsName AndAlso nxt.IsOp(".") Then
                Dim e = NameEnd(t, i)
                Dim p = NameParts(t, i, e)
                If p.Count >= 3 Then
                    sb.Append(Q(SchemaOf(p(0)))).Append(".").Append(String.Join(".", p.Skip(2).Select(AddressOf Q)))
                ElseIf p.Count = 2 AndAlso String.Equals(p(0), "dbo", StringComparison.OrdinalIgnoreCase) Then
                    sb.Append(Q(p(1)))
                Else
                    sb.Append(String.Join(".", p.Select(Function(x) If(x.Equals("rowid", StringComparison.OrdinalIgnoreCase), x, Q(x)))))
                End If
                i = e
                Continue While
            End If
            Select Case k.Kind
                Case TK.Quoted : sb.Append(Q(k.Text))
                Case TK.Str : sb.Append("'").Append(k.Text.Replace("'", "''")).Append("'")
                Case TK.Word
                    Dim u = k.Text.ToUpperInvariant()
                    If u.StartsWith("@@") Then
                        Select Case u
                            ' last_insert_rowid gives the rowid of the last row inserted into any
                            ' table, even one without an IDENTITY column. SQL Server's @@IDENTITY
                            ' gives NULL when the session has inserted no identity value.
                            Case "@@IDENTITY" : sb.Append("last_insert_rowid()")
                            ' changes() counts only rows changed by the last INSERT, UPDATE or
                            ' DELETE. In SQL Server, @@ROWCOUNT also counts rows a SELECT
                            ' returned, and most other statements reset it.
                            Case "@@ROWCOUNT" : sb.Append("changes()")
                            Case "@@TRANCOUNT" : sb.Append(TranCount)
                            ' Every other @@ global gives NULL here, while SQL Server returns
                            ' values for them, such as @@VERSION or @@ERROR.
                            Case Else : sb.Append("NULL")
                        End Select
                    ElseIf u.StartsWith("@") Then
                        If Not sc.Vars.ContainsKey(k.Text) Then Throw New SqlError(137, "Must declare the scalar variable """ & k.Text & """.")
                        If used IsNot Nothing Then used.Add(k.Text.ToLowerInvariant())
                        sb.Append(k.Text.ToLowerInvariant())
                    ElseIf nxt.IsOp("(") AndAlso u = "CONVERT" AndAlso i + 3 < t.Count Then
                        Dim e = i + 3
                        If t(e).IsOp("(") Then
                            While e < t.Count AndAlso Not t(e).IsOp(")") : e += 1 : End While
                            e += 1
                        End If
                        sb.Append("tsconvert('").Append(String.Join("", t.GetRange(i + 2, e - i - 2).Select(Function(x) x.Text))).Append("'")
                        i = e
                        Continue While
                    ElseIf nxt.IsOp("(") AndAlso u = "ISNULL" Then
                        sb.Append("ifnull")
                    ElseIf nxt.IsOp("(") AndAlso u = "LEN" Then
                        ' SQLite's length counts trailing spaces, which SQL Server's LEN leaves
                        ' out, so LEN('ab  ') gives 4 here and 2 in SQL Server.
                        sb.Append("length")
                    ElseIf nxt.IsOp("(") AndAlso u = "GETDATE" Then
                        sb.Append("tsnow")
                    ElseIf nxt.IsOp("(") AndAlso u = "SCOPE_IDENTITY" Then
                        ' SCOPE_IDENTITY becomes the same last_insert_rowid as @@IDENTITY, so it
                        ' is not limited to the current scope. In SQL Server the two differ when a
                        ' trigger inserts into another identity table.
                        sb.Append("last_insert_rowid")
                    Else
                        sb.Append(k.Text)
                    End If
                Case Else : sb.Append(k.Text)
            End Select
            i += 1
        End While
        Return sb.ToString()
    End Function

    Private Function Command(ByVal t As List(Of Tok), ByVal sc As Scope, Optional ByVal prefix As String = "", Optional ByVal suffix As String = "") As SqliteCommand
        Dim used As New HashSet(Of String)
        Dim text = prefix & Render(t, sc, used) & suffix
        Dim cmd = C().CreateCommand()
        cmd.CommandText = text
        For Each n In used
            cmd.Parameters.AddWithValue(n, ToSqlite(sc.Vars(n).Value))
        Next
        Return cmd
    End Function

    Private Shared Function ToSqlite(ByVal v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Boolean Then Return If(CBool(v), "True", "False")
        If TypeOf v Is DateTime Then Return Iso(CDate(v))
        If TypeOf v Is Decimal Then Return CDbl(v)
        Return v
    End Function

    Private Function Eval(ByVal t As List(Of Tok), ByVal sc As Scope, Optional ByVal prefix As String = "", Optional ByVal suffix As String = "") As Object
        If t.Count = 1 AndAlso t(0).Kind = TK.Word AndAlso t(0).Text.StartsWith("@") AndAlso Not t(0).Text.StartsWith("@@") AndAlso prefix = "" Then
            If Not sc.Vars.ContainsKey(t(0).Text) Then Throw New SqlError(137, "Must declare the scalar variable """ & t(0).Text & """.")
            Return sc.Vars(t(0).Text).Value
        End If
        Try
            Using cmd = Command(t, sc, "SELECT " & prefix, suffix)
                Return cmd.ExecuteScalar()
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
    End Function

    Private Sub Assign(ByVal sc As Scope, ByVal name As String, ByVal value As Object)
        Dim v As Var = Nothing
        If Not sc.Vars.TryGetValue(name, v) Then Throw New SqlError(137, "Must declare the scalar variable """ & name & """.")
        v.Value = Coerce(value, v.Type)
    End Sub

    Private Sub Dml(ByVal t As List(Of Tok), ByVal sc As Scope)
        Dim w0 = t(0).Text.ToUpperInvariant()
        Dim cmdCode = 0
        Dim target = -1
        Select Case w0
            Case "UPDATE" : t = RewriteUpdate(t) : cmdCode = &HC5 : target = 1
            Case "DELETE" : t = RewriteDelete(t) : cmdCode = &HC4
            Case "INSERT"
                If t.Count > 1 AndAlso Not t(1).IsWord("INTO") Then t.Insert(1, New Tok(TK.Word, "INTO"))
                cmdCode = &HC3 : target = 2
            Case Else : cmdCode = &HC1
        End Select
        Try
            Using cmd = Command(t, sc)
                If cmdCode = &HC1 Then
                    Using r = cmd.ExecuteReader()
                        Dim rs = Read(r)
                        Out.Rows(rs)
                        Out.Done(rs.Rows.Count, cmdCode)
                    End Using
                    Return
                End If
                Dim dates As List(Of String) = Nothing, tbl = ""
                Dim before As Long = Long.MinValue
                If target > 0 AndAlso target < t.Count AndAlso t(target).IsName Then
                    Dim e = NameEnd(t, target)
                    Dim p = NameParts(t, target, e)
                    tbl = Q(If(p.Count >= 3, SchemaOf(p(0)), "main")) & "." & Q(p.Last())
                    dates = Catalog.Rows(C(), "SELECT name FROM pragma_table_info(@t, @s) WHERE lower(type) LIKE 'date%' OR lower(type) LIKE 'smalldatetime%'",
                                         "@t", p.Last(), "@s", If(p.Count >= 3, SchemaOf(p(0)), "main")).Select(Function(x) CStr(x(0))).ToList()
                    If w0 = "UPDATE" Then dates = dates.Where(Function(d) t.Any(Function(x) x.IsName AndAlso String.Equals(x.Text, d, StringComparison.OrdinalIgnoreCase))).ToList()
                    If dates.Count > 0 AndAlso w0 = "INSERT" Then
                        Dim m = Catalog.Rows(C(), "SELECT max(rowid) FROM " & tbl)(0)(0)
                        before = If(IsDBNull(m), 0, Convert.ToInt64(m))
                    End If
                End If
                Dim n = cmd.ExecuteNonQuery()
                If dates IsNot Nothing AndAlso dates.Count > 0 Then
                    Catalog.Run(C(), "UPDATE " & tbl & " SET " & String.Join(",", dates.Select(Function(d) Q(d) & "=tsdate(" & Q(d) & ")")) &
                        " WHERE rowid > @b AND (" & String.Join(" OR ", dates.Select(Function(d) Q(d) & " NOT GLOB '[0-9][0-9][0-9][0-9]-[0-9][0-9]-[0-9][0-9] [0-9][0-9]:[0-9][0-9]:[0-9][0-9]*'")) & ")", "@b", before)
                End If
                Out.Done(n, cmdCode)
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
    End Sub

    Private Sub Plain(ByVal sql As String, Optional ByVal done As Boolean = True)
        Try
            Catalog.Run(C(), sql)
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
        If done Then Out.Done(-1, 0)
    End Sub

    Private Shared Function Translate(ByVal ex As SqliteException) As SqlError
        Dim m = ex.Message.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last().Trim()
        Dim g As Match = Regex.Match(m, "^no such table: (?:\w+\.)?(.+)$")
        If g.Success Then Return New SqlError(208, "Invalid object name '" & g.Groups(1).Value & "'.")
        g = Regex.Match(m, "^no such column: (.+)$")
        If g.Success Then Return New SqlError(207, "Invalid column name '" & g.Groups(1).Value & "'.")
        g = Regex.Match(m, "^table (.+) already exists$")
        If g.Success Then Return New SqlError(2714, "There is already an object named '" & g.Groups(1).Value.Trim(""""c) & "' in the database.")
        If m.Contains("syntax error") Then Return New SqlError(102, "Incorrect syntax: " & m)
        ' Any other SQLite error keeps SQLite's message under number 50000. For example, a
        ' duplicate key gives 50000 here, where SQL Server reports 2627 or 2601.
        Return New SqlError(50000, m)
    End Function

    ''' <summary>Reads a SQLite result into columns typed as SQL Server would type them.</summary>
    Private Shared Function Read(ByVal r As SqliteDataReader) As ResultSet
        Dim rs As New ResultSet
        For i = 0 To r.FieldCount - 1
            rs.Columns.Add(New Column With {.Name = r.GetName(i), .Type = LogicalType(If(r.GetDataTypeName(i), ""))})
        Next
        While r.Read()
            Dim row(r.FieldCount - 1) As Object
            For i = 0 To r.FieldCount - 1
                Try
                    row(i) = r.GetValue(i)
                Catch ex As Exception
                    row(i) = If(rs.Columns(i).Type = "nvarchar" OrElse rs.Columns(i).Type = "datetime", CObj(DBNull.Value), 0)
                End Try
            Next
            rs.Rows.Add(row)
        End While
        For i = 0 To rs.Columns.Count - 1
            Dim col = rs.Columns(i)
            Dim ci = i
            If col.Type = "" Then col.Type = Infer(rs.Rows.Select(Function(x) x(ci)))
            For Each row In rs.Rows
                row(i) = Coerce(row(i), col.Type)
                If col.Type = "int" AndAlso TypeOf row(i) Is Long Then col.Type = "bigint"
                If TypeOf row(i) Is String AndAlso CStr(row(i)).Length > 4000 Then col.Max = True
                If TypeOf row(i) Is Byte() AndAlso CType(row(i), Byte()).Length > 8000 Then col.Max = True
            Next
            If col.Type = "bigint" Then
                For Each row In rs.Rows
                    If Not IsDBNull(row(i)) Then row(i) = Convert.ToInt64(row(i))
                Next
            End If
        Next
        Return rs
    End Function

    Private Shared ReadOnly IsoPattern As New Regex("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d+)?$")

    ''' <summary>The type of a computed column, from its values.</summary>
    Private Shared Function Infer(ByVal values As IEnumerable(Of Object)) As String
        Dim kinds = values.Where(Function(v) Not IsDBNull(v)).ToList()
        If kinds.Count = 0 Then Return "nvarchar"
        If kinds.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Integer) Then
            Return If(kinds.All(Function(v) Convert.ToInt64(v) >= Integer.MinValue AndAlso Convert.ToInt64(v) <= Integer.MaxValue), "int", "bigint")
        End If
        If kinds.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Double) Then Return "float"
        If kinds.All(Function(v) TypeOf v Is Byte()) Then Return "varbinary"
        If kinds.All(Function(v) TypeOf v Is String AndAlso IsoPattern.IsMatch(CStr(v))) Then Return "datetime"
        Return "nvarchar"
    End Function

    ''' <summary>A stored or computed value as the CLR value of the given type.</summary>
    Public Shared Function Coerce(ByVal v As Object, ByVal type As String) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Dim inv = CultureInfo.InvariantCulture
        Dim s = If(TypeOf v Is String, CStr(v), Nothing)
        Dim d As Double
        Select Case type
            Case "int", "bigint"
                If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
                If s IsNot Nothing AndAlso BitOf(s) >= 0 AndAlso Not Double.TryParse(s, NumberStyles.Float, inv, d) Then Return BitOf(s)
                If s IsNot Nothing Then Double.TryParse(s, NumberStyles.Float, inv, d) Else d = Convert.ToDouble(v, inv)
                Dim l = CLng(Math.Truncate(d))
                If type = "int" AndAlso l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                Return l
            Case "float", "money"
                If TypeOf v Is Boolean Then
                    d = If(CBool(v), 1, 0)
                ElseIf s IsNot Nothing Then
                    Double.TryParse(s, NumberStyles.Float, inv, d)
                Else
                    d = Convert.ToDouble(v, inv)
                End If
                If type = "float" Then Return d
                Return Math.Round(CDec(d), 4)
            Case "bit"
                If TypeOf v Is Boolean Then Return v
                If s IsNot Nothing Then Return BitOf(s) = 1
                Return Convert.ToDouble(v, inv) <> 0
            Case "datetime"
                If TypeOf v Is DateTime Then Return v
                Dim dt As DateTime
                If ParseDate(Convert.ToString(v, inv), dt) Then Return dt
                Return DBNull.Value
            Case "varbinary"
                If TypeOf v Is Byte() Then Return v
                Return Encoding.UTF8.GetBytes(Convert.ToString(v, inv))
            Case Else
                If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
                If TypeOf v Is Double Then Return CDbl(v).ToString("R", inv)
                If TypeOf v Is DateTime Then Return Iso(CDate(v))
                Return Convert.ToString(v, inv)
        End Select
    End Function

    ' ---- transactions ----

    Public Sub TxBegin()
        If TranCount = 0 Then
            Catalog.Run(C(), "BEGIN")
            TranIds += 1
            Out.Env(8, BitConverter.GetBytes(TranIds), New Byte() {})
        End If
        TranCount += 1
    End Sub

    Public Sub TxCommit()
        If TranCount = 0 Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount -= 1
        If TranCount = 0 Then
            Catalog.Run(C(), "COMMIT")
            Out.Env(9, New Byte() {}, BitConverter.GetBytes(TranIds))
        End If
    End Sub

    ''' <summary>With SET XACT_ABORT ON, an error rolls back the transaction it leaves open.</summary>
    Public Sub AbortTransaction()
        If XactAbort AndAlso TranCount > 0 Then TxRollback()
    End Sub

    Public Sub TxRollback()
        If TranCount = 0 Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount = 0
        Catalog.Run(C(), "ROLLBACK")
        Out.Env(10, New Byte() {}, BitConverter.GetBytes(TranIds))
    End Sub

    ' ---- procedures ----

    Private Shared Function ProcName(ByVal t As List(Of Tok), ByVal i As Integer) As String
        Return NameParts(t, i, NameEnd(t, i)).Last()
    End Function

    Private Sub Procedure(ByVal t As List(Of Tok), ByVal verb As String)
        Dim name = ProcName(t, 2)
        Try
            Catalog.Meta(C())
            Dim exists = Catalog.Rows(C(), "SELECT 1 FROM __ts_procs WHERE Name=@n", "@n", name).Count > 0
            If verb = "CREATE" AndAlso exists Then Throw New SqlError(2714, "There is already an object named '" & name & "' in the database.")
            If verb <> "CREATE" AndAlso Not exists Then Throw New SqlError(3701, "Cannot find the procedure '" & name & "', because it does not exist or you do not have permission.")
            If verb = "DROP" Then
                Catalog.Run(C(), "DELETE FROM __ts_procs WHERE Name=@n", "@n", name)
            Else
                Catalog.Run(C(), "INSERT OR REPLACE INTO __ts_procs VALUES (@n, @d)", "@n", name, "@d", ToTSql(t.Skip(2)))
            End If
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
        Out.Done(-1, 0)
    End Sub

    ''' <summary>Runs a stored procedure; args are (name or "", value, is output). Returns the RETURN value.</summary>
    Public Function CallProc(ByVal name As String, ByVal args As List(Of Tuple(Of String, Object, Boolean)), ByVal outs As List(Of Tuple(Of String, String, Object))) As Integer
        Dim def As String = Nothing
        Try
            Catalog.Meta(C())
            Dim rows = Catalog.Rows(C(), "SELECT Definition FROM __ts_procs WHERE Name=@n", "@n", name)
            If rows.Count > 0 Then def = CStr(rows(0)(0))
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
        If def Is Nothing Then Throw New SqlError(2812, "Could not find stored procedure '" & name & "'.")
        Dim t = Tokenize(def)
        Dim k = NameEnd(t, 0)
        If k < t.Count AndAlso t(k).IsOp("(") Then k += 1
        Dim sc As New Scope
        Dim pos = 0
        While k < t.Count AndAlso t(k).Kind = TK.Word AndAlso t(k).Text.StartsWith("@")
            Dim p = t(k).Text
            Dim v As New Var With {.Type = LogicalType(t(k + 1).Text)}
            k += 2
            If k < t.Count AndAlso t(k).IsOp("(") Then
                While Not t(k).IsOp(")") : k += 1 : End While
                k += 1
            End If
            Dim hasDefault = False, isOut = False
            While k < t.Count AndAlso Not t(k).IsOp(",") AndAlso Not t(k).IsOp(")") AndAlso Not t(k).IsWord("AS", "WITH")
                If t(k).IsOp("=") Then
                    hasDefault = True
                    k += 1
                    v.Value = If(t(k).IsWord("NULL"), DBNull.Value, Coerce(If(t(k).Kind = TK.Num, CObj(Double.Parse(t(k).Text, CultureInfo.InvariantCulture)), t(k).Text), v.Type))
                ElseIf t(k).IsWord("OUTPUT", "OUT") Then
                    isOut = True
                End If
                k += 1
            End While
            ' Named arguments the procedure does not declare, and surplus positional arguments,
            ' are silently ignored here. SQL Server rejects them with errors 8145 and 8144.
            Dim arg = args.FirstOrDefault(Function(a) String.Equals(a.Item1, p, StringComparison.OrdinalIgnoreCase))
            If arg Is Nothing AndAlso pos < args.Count AndAlso args(pos).Item1 = "" Then arg = args(pos)
            If arg IsNot Nothing Then
                v.Value = Coerce(arg.Item2, v.Type)
                ' An argument marked OUTPUT is copied back even when the parameter is not declared
                ' OUTPUT, while SQL Server fails the call with error 8162.
                If arg.Item3 Then outs.Add(Tuple.Create(arg.Item1, v.Type, CObj(p)))
            ElseIf Not hasDefault Then
                Throw New SqlError(201, "Procedure or function '" & name & "' expects parameter '" & p & "', which was not supplied.")
            End If
            sc.Vars(p) = v
            pos += 1
            If k < t.Count AndAlso t(k).IsOp(",") Then k += 1
        End While
        If k < t.Count AndAlso t(k).IsOp(")") Then k += 1
        While k < t.Count AndAlso Not t(k).IsWord("AS") : k += 1 : End While
        RunList(Parse(t.GetRange(k + 1, t.Count - k - 1)), sc)
        For n = 0 To outs.Count - 1
            outs(n) = Tuple.Create(outs(n).Item1, outs(n).Item2, sc.Vars(CStr(outs(n).Item3)).Value)
        Next
        Return sc.ReturnValue
    End Function

    ''' <summary>EXEC (@sql) or EXEC proc args.</summary>
    Private Sub Exec(ByVal t As List(Of Tok), ByVal sc As Scope)
        If t.Count > 1 AndAlso t(1).IsOp("(") Then
            Dim text = Convert.ToString(Eval(t.GetRange(2, t.Count - 3), sc), CultureInfo.InvariantCulture)
            RunBatch(text)
            Return
        End If
        Dim e = NameEnd(t, 1)
        Dim args As New List(Of Tuple(Of String, Object, Boolean))
        Dim backTo As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each a In SplitCommas(t, e, t.Count)
            Dim pname = ""
            If a.Count > 2 AndAlso a(0).Text.StartsWith("@") AndAlso a(1).IsOp("=") Then pname = a(0).Text : a = a.Skip(2).ToList()
            Dim isOut = a.Count > 1 AndAlso a.Last().IsWord("OUTPUT", "OUT")
            If isOut Then a = a.Take(a.Count - 1).ToList()
            If isOut AndAlso pname <> "" Then backTo(pname) = a(0).Text
            args.Add(Tuple.Create(pname, Eval(a, sc), isOut))
        Next
        Dim outs As New List(Of Tuple(Of String, String, Object))
        Dim saved = Out.InProc
        Out.InProc = True
        Try
            CallProc(ProcName(t, 1), args, outs)
        Finally
            Out.InProc = saved
        End Try
        For Each o In outs
            If backTo.ContainsKey(o.Item1) Then Assign(sc, backTo(o.Item1), o.Item3)
        Next
    End Sub

    ' ---- tables ----

    Private Sub Table(ByVal t As List(Of Tok), ByVal verb As String)
        Dim e = NameEnd(t, 2)
        Dim p = NameParts(t, 2, e)
        Dim schema = If(p.Count >= 3, SchemaOf(p(0)), "main")
        Dim tbl = p.Last()
        Dim name = Q(schema) & "." & Q(tbl)
        Dim rnd As Func(Of List(Of Tok), String) = Function(x) Render(x, New Scope)
        Select Case verb
            Case "CREATE"
                Dim close = e
                Dim depth = 0
                For close = e To t.Count - 1
                    If t(close).IsOp("(") Then depth += 1
                    If t(close).IsOp(")") Then depth -= 1 : If depth = 0 Then Exit For
                Next
                Dim defs = SplitCommas(t, e + 1, close)
                Dim identity = defs.Any(Function(d) d.Any(Function(x) x.IsWord("IDENTITY")))
                Dim parts As New List(Of String)
                For Each d In defs
                    If d(0).IsWord("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                        If identity AndAlso d.Any(Function(x) x.IsWord("PRIMARY")) Then Continue For
                        Dim w = d.FindIndex(Function(x) x.IsWord("WITH"))
                        parts.Add(rnd(d.Take(If(w < 0, d.Count, w)).Where(Function(x) Not x.IsWord("CLUSTERED", "NONCLUSTERED")).ToList()))
                    Else
                        parts.Add(ColumnDef(d, rnd))
                    End If
                Next
                Plain("CREATE TABLE " & name & " (" & String.Join(", ", parts) & ")")
            Case "DROP"
                Plain("DROP TABLE " & name)
            Case Else
                Dim cols = Catalog.Rows(C(), "SELECT name FROM pragma_table_info(@t, @s)", "@t", tbl, "@s", schema).Select(Function(x) CStr(x(0))).ToList()
                If cols.Count = 0 Then Throw New SqlError(4902, "Cannot find the object """ & tbl & """ because it does not exist or you do not have permissions.")
                Dim verb2 = If(e < t.Count, t(e).Text.ToUpperInvariant(), "")
                If verb2 = "ADD" Then
                    Dim defs = SplitCommas(t, e + 1, t.Count)
                    For Each d In defs
                        If cols.Contains(d(0).Text, StringComparer.OrdinalIgnoreCase) Then
                            Throw New SqlError(2705, "Column names in each table must be unique. Column name '" & d(0).Text & "' in table '" & tbl & "' is specified more than once.")
                        End If
                    Next
                    For Each d In defs
                        Plain("ALTER TABLE " & name & " ADD COLUMN " & ColumnDef(d, rnd), False)
                    Next
                ElseIf verb2 = "ALTER" AndAlso e + 2 < t.Count Then
                    ' ALTER COLUMN only checks that the column exists and changes nothing, while
                    ' SQL Server changes the column's type or nullability.
                    If Not cols.Contains(t(e + 2).Text, StringComparer.OrdinalIgnoreCase) Then Throw New SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" & t(e + 2).Text & "' does not exist in table '" & tbl & "'.")
                ElseIf verb2 = "DROP" AndAlso e + 2 < t.Count Then
                    Plain("ALTER TABLE " & name & " DROP COLUMN " & Q(t(e + 2).Text), False)
                Else
                    Throw New SqlError(102, "Incorrect syntax near '" & verb2 & "'.")
                End If
                Out.Done(-1, 0)
        End Select
    End Sub

    ' ---- databases ----

    ''' <summary>The option values after WITH / in MODIFY FILE: NAME = x, MOVE 'a' TO 'b'.</summary>
    Private Shared Function Options(ByVal t As List(Of Tok), ByVal from As Integer) As List(Of KeyValuePair(Of String, String))
        Dim r As New List(Of KeyValuePair(Of String, String))
        For k = from To t.Count - 1
            If t(k).IsWord("MOVE") AndAlso k + 3 < t.Count Then
                r.Add(New KeyValuePair(Of String, String)("MOVE", t(k + 1).Text & vbTab & t(k + 3).Text))
                k += 3
            ElseIf t(k).IsName AndAlso k + 2 < t.Count AndAlso t(k + 1).IsOp("=") Then
                r.Add(New KeyValuePair(Of String, String)(t(k).Text.ToUpperInvariant(), t(k + 2).Text))
            ElseIf t(k).Kind = TK.Word Then
                r.Add(New KeyValuePair(Of String, String)(t(k).Text.ToUpperInvariant(), ""))
            End If
        Next
        Return r
    End Function

    Private Shared Function Files(ByVal file As String) As List(Of Object())
        If Not IO.File.Exists(file) Then Throw New SqlError(5120, "Unable to open the physical file """ & file & """.")
        Using c = Catalog.Open(file)
            Catalog.Meta(c)
            Return Catalog.Rows(c, "SELECT LogicalName, Type, PhysicalName FROM __ts_files")
        End Using
    End Function

    Private Sub Database(ByVal t As List(Of Tok), ByVal verb As String)
        Dim name = t(2).Text
        SyncLock Catalog.Lock
            Select Case verb
                Case "CREATE"
                    If Catalog.Dbs.ContainsKey(name) Then Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
                    ' Any ON or LOG ON file list in the statement is ignored, and the files always
                    ' go into the catalog folder as name.mdf and name_log.ldf. SQL Server places
                    ' them at the FILENAME given.
                    Catalog.Create(name, name, name & "_log")
                Case "DROP"
                    For Each n In SplitCommas(t, 2, t.Count)
                        Dim d = Catalog.Find(n(0).Text, False)
                        If String.Equals(d.Name, Db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3702, "Cannot drop database """ & d.Name & """ because it is currently in use.")
                        Release()
                        If File.Exists(d.DataFile) Then File.Delete(d.DataFile)
                        If File.Exists(d.LogFile) Then File.Delete(d.LogFile)
                        Catalog.Dbs.Remove(d.Name)
                    Next
                Case Else
                    Dim d = Catalog.Find(name, False)
                    Dim o = Options(t, 3)
                    Dim kind = If(o.Count > 0, o(0).Key, "")
                    If kind = "MODIFY" AndAlso o.Count > 1 AndAlso o(1).Key = "NAME" Then
                        If Catalog.Dbs.ContainsKey(o(1).Value) Then Throw New SqlError(5030, "The database could not be exclusively locked to perform the operation.")
                        Release()
                        Catalog.Dbs.Remove(d.Name)
                        If String.Equals(Db, d.Name, StringComparison.OrdinalIgnoreCase) Then Db = o(1).Value
                        d.Name = o(1).Value
                        Catalog.Dbs(d.Name) = d
                    ElseIf kind = "MODIFY" Then
                        Dim logical = o.FirstOrDefault(Function(x) x.Key = "NAME").Value
                        Dim f = Files(d.DataFile).FirstOrDefault(Function(x) String.Equals(CStr(x(0)), logical, StringComparison.OrdinalIgnoreCase))
                        If f Is Nothing Then Throw New SqlError(5041, "MODIFY FILE failed. File '" & logical & "' does not exist.")
                        For Each x In o
                            If x.Key = "FILENAME" AndAlso CStr(f(1)) = "D" Then d.NextData = x.Value
                            If x.Key = "FILENAME" AndAlso CStr(f(1)) = "L" Then d.NextLog = x.Value
                            If x.Key = "NEWNAME" Then
                                Release()
                                Using c = Catalog.Open(d.DataFile)
                                    Catalog.Run(c, "UPDATE __ts_files SET LogicalName=@n WHERE LogicalName=@o", "@n", x.Value, "@o", CStr(f(0)))
                                End Using
                            End If
                        Next
                    ElseIf kind = "SET" AndAlso o.Any(Function(x) x.Key = "OFFLINE") Then
                        Release()
                        d.Offline = True
                        If d.NextData <> "" Then d.DataFile = d.NextData
                        If d.NextLog <> "" Then d.LogFile = d.NextLog
                        d.NextData = "" : d.NextLog = ""
                    ElseIf kind = "SET" AndAlso o.Any(Function(x) x.Key = "ONLINE") Then
                        If Not File.Exists(d.DataFile) Then Throw New SqlError(5120, "Unable to open the physical file """ & d.DataFile & """. Operating system error 2: ""2(The system cannot find the file specified.)"".")
                        d.Offline = False
                    End If
            End Select
            Catalog.Save()
        End SyncLock
        Out.Done(-1, 0)
    End Sub

    Private Shared Function BackupFile(ByVal t As List(Of Tok)) As String
        Dim k = t.FindIndex(Function(x) x.IsWord("DISK"))
        If k < 0 OrElse k + 2 >= t.Count Then Throw New SqlError(102, "Incorrect syntax near 'DISK'.")
        Dim f = t(k + 2).Text
        If Not File.Exists(f) AndAlso Not t(0).IsWord("BACKUP") Then Throw New SqlError(3201, "Cannot open backup device '" & f & "'. Operating system error 2(The system cannot find the file specified.).")
        Return f
    End Function

    Private Sub Restore(ByVal t As List(Of Tok))
        Dim bak = BackupFile(t)
        Dim fl = Files(bak)
        If t(1).IsWord("FILELISTONLY") Then
            Dim rs As New ResultSet
            For Each n In {"LogicalName", "PhysicalName", "Type", "FileGroupName"}
                rs.Columns.Add(New Column With {.Name = n, .Type = "nvarchar"})
            Next
            ' FILELISTONLY returns only these five columns, while SQL Server's result set has many
            ' more, such as Size, MaxSize and FileGroupId.
            rs.Columns.Add(New Column With {.Name = "FileId", .Type = "bigint"})
            Dim id = 0L
            For Each f In fl.OrderBy(Function(x) CStr(x(1)))
                id += 1
                rs.Rows.Add(New Object() {f(0), f(2), f(1), If(CStr(f(1)) = "D", CObj("PRIMARY"), DBNull.Value), id})
            Next
            Out.Rows(rs)
            Out.Done(rs.Rows.Count, &HC1)
            Return
        End If
        Dim name = t(2).Text
        Dim o = Options(t, 3)
        SyncLock Catalog.Lock
            Dim d As DbInfo = Nothing
            If Catalog.Dbs.TryGetValue(name, d) Then
                If String.Equals(d.Name, Db, StringComparison.OrdinalIgnoreCase) Then Throw New SqlError(3101, "Exclusive access could not be obtained because the database is in use.")
                Release()
                If File.Exists(d.DataFile) Then File.Delete(d.DataFile)
            Else
                d = New DbInfo With {.Name = name, .DataFile = Path.Combine(Catalog.Folder, name & ".mdf"), .LogFile = Path.Combine(Catalog.Folder, name & "_log.ldf")}
            End If
            Release()
            For Each m In o.Where(Function(x) x.Key = "MOVE")
                Dim mv = m.Value.Split(ControlChars.Tab)
                Dim f = fl.FirstOrDefault(Function(x) String.Equals(CStr(x(0)), mv(0), StringComparison.OrdinalIgnoreCase))
                If f Is Nothing Then Throw New SqlError(3234, "Logical file '" & mv(0) & "' is not part of database '" & name & "'. Use RESTORE FILELISTONLY to list the logical file names.")
                If CStr(f(1)) = "D" Then d.DataFile = mv(1) Else d.LogFile = mv(1)
            Next
            Dim dir = Path.GetDirectoryName(d.DataFile)
            If dir <> "" Then Directory.CreateDirectory(dir)
            File.Copy(bak, d.DataFile, True)
            File.WriteAllBytes(d.LogFile, New Byte() {})
            d.Offline = False
            Catalog.Dbs(name) = d
            Catalog.Save()
        End SyncLock
        Out.Done(-1, 0)
    End Sub

    Private Sub Backup(ByVal t As List(Of Tok))
        Dim d = Catalog.Find(t(2).Text)
        Dim bak = BackupFile(t)
        If String.Equals(d.Name, ConnDb, StringComparison.OrdinalIgnoreCase) OrElse Attached.Contains(d.Name) Then Release()
        ' The backup file is overwritten on every BACKUP, and WITH options are not read. SQL
        ' Server by default (NOINIT) appends a new backup set to an existing media file.
        File.Copy(d.DataFile, bak, True)
        Using c = Catalog.Open(bak)
            Catalog.Meta(c)
            Catalog.Run(c, "UPDATE __ts_files SET PhysicalName=CASE Type WHEN 'D' THEN @d ELSE @l END", "@d", d.DataFile, "@l", d.LogFile)
        End Using
        Out.Done(-1, 0)
    End Sub
End Class
