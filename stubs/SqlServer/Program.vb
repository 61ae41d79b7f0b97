' A stand-in for SQL Server, for this program only (not a general server), written from the
' program's SqlClient calls and the T-SQL it sends. It answers Mono's SqlClient over TDS 7.4 on
' 127.0.0.1 and runs that T-SQL on SQLite, one file per database, keeping the SQL Server rules the
' program relies on.
'   mono SqlServer.exe <port> <dataFolder> [-v NAME=value ...] [-i script.sql ...]
' The -i scripts run, like sqlcmd, only while the data folder holds no database yet.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program
    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServer.exe <port> <dataFolder> [-v NAME=value ...] [-i script.sql ...]")
            Return 2
        End If
        Dim vars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim scripts As New List(Of String)
        Dim mode = ""
        For Each a In args.Skip(2)
            If a = "-v" OrElse a = "-i" Then
                mode = a
            ElseIf mode = "-v" AndAlso a.Contains("=") Then
                vars(a.Substring(0, a.IndexOf("="c))) = a.Substring(a.IndexOf("="c) + 1)
            ElseIf mode = "-i" Then
                scripts.Add(a)
            End If
        Next
        For Each f In {GetType(CollateText), GetType(CollateDate), GetType(CollateBit), GetType(LikeFunction),
                       GetType(DateFunction), GetType(NowFunction), GetType(ConvertFunction)}
            SqliteFunction.RegisterFunction(f)
        Next
        Catalog.Load(args(1))
        If Catalog.Dbs.Count = 1 Then
            Dim s As New Session
            For Each f In scripts
                Dim text = Regex.Replace(File.ReadAllText(f), "\$\((\w+)\)", Function(m) If(vars.ContainsKey(m.Groups(1).Value), vars(m.Groups(1).Value), m.Value))
                For Each batch In Regex.Split(text, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    s.Out = New Reply
                    Try
                        s.RunBatch(batch)
                    Catch ex As Exception
                        s.Out.Error(0, ex.Message)
                    End Try
                    s.EndRequest()
                    For Each e In s.Out.Errors
                        Console.Error.WriteLine(f & ": " & e)
                    Next
                Next
            Next
            s.Close()
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("ready")
        Do
            Dim c = listener.AcceptTcpClient()
            c.NoDelay = True
            Dim t As New Thread(AddressOf New TdsConnection(c).Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Function
End Module
