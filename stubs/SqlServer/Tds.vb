' Part of the SQL Server stand-in for this program: the TDS 7.4 protocol as SqlClient speaks it
' (no TLS: PRELOGIN answers that encryption is not supported).
Imports System.Net.Sockets

''' <summary>The tokens of one response, packed into packets when the request is done.</summary>
Friend Class Reply
    Public ReadOnly Buf As New MemoryStream
    Public ReadOnly W As New BinaryWriter(Buf, Encoding.Unicode)
    Public InProc As Boolean
    Public ReadOnly Errors As New List(Of String)
    Private ReadOnly DonePos As New List(Of Long)
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private Sub BVarChar(ByVal s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        W.Write(CByte(s.Length))
        W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub UsVarChar(ByVal s As String)
        W.Write(CUShort(s.Length))
        W.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(ByVal count As Long, ByVal curCmd As Integer, Optional ByVal status As Integer = 0, Optional ByVal token As Byte = 0)
        If token = 0 Then token = If(InProc, CByte(&HFF), CByte(&HFD))
        W.Write(token)
        DonePos.Add(Buf.Position)
        W.Write(CUShort(status Or If(count >= 0, &H10, 0)))
        W.Write(CUShort(curCmd))
        W.Write(Math.Max(count, 0L))
    End Sub

    Public Sub [Error](ByVal number As Integer, ByVal message As String, Optional ByVal cls As Byte = 16)
        Errors.Add(message)
        W.Write(CByte(&HAA))
        W.Write(CUShort(0))
        Dim start = Buf.Position
        ' The state is always 1, the server name is fixed, the procedure name is empty and the
        ' line number is 1. SQL Server reports the real values.
        W.Write(number)
        W.Write(CByte(1))
        W.Write(cls)
        UsVarChar(message)
        BVarChar("127.0.0.1")
        BVarChar("")
        W.Write(1)
        Dim e = Buf.Position
        Buf.Position = start - 2
        W.Write(CUShort(e - start))
        Buf.Position = e
        Done(-1, 0, 2)
    End Sub

    Public Sub Env(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Dim n = Encoding.Unicode.GetBytes(newValue), o = Encoding.Unicode.GetBytes(oldValue)
        W.Write(CByte(&HE3))
        W.Write(CUShort(3 + n.Length + o.Length))
        W.Write(type)
        W.Write(CByte(newValue.Length)) : W.Write(n)
        W.Write(CByte(oldValue.Length)) : W.Write(o)
    End Sub

    Public Sub Env(ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
        W.Write(CByte(&HE3))
        W.Write(CUShort(3 + newValue.Length + oldValue.Length))
        W.Write(type)
        W.Write(CByte(newValue.Length)) : W.Write(newValue)
        W.Write(CByte(oldValue.Length)) : W.Write(oldValue)
    End Sub

    Public Sub LoginAck()
        ' The program name and version sent in the login acknowledgement are fixed, instead of the
        ' server's own.
        Dim name = "SQL stand-in"
        W.Write(CByte(&HAD))
        W.Write(CUShort(1 + 4 + 1 + name.Length * 2 + 4))
        W.Write(CByte(1))
        W.Write(New Byte() {&H74, 0, 0, 4})
        BVarChar(name)
        W.Write(New Byte() {15, 0, 0, 1})
    End Sub

    Public Sub Collate()
        Env(7, Collation, New Byte() {})
    End Sub

    Private Sub TypeInfo(ByVal c As Column)
        Select Case c.Type
            Case "int" : W.Write(New Byte() {&H26, 4})
            Case "bigint" : W.Write(New Byte() {&H26, 8})
            Case "float" : W.Write(New Byte() {&H6D, 8})
            Case "money" : W.Write(New Byte() {&H6E, 8})
            Case "bit" : W.Write(New Byte() {&H68, 1})
            Case "datetime" : W.Write(New Byte() {&H6F, 8})
            Case "varbinary"
                W.Write(CByte(&HA5)) : W.Write(If(c.Max, &HFFFFUS, 8000US))
            Case Else
                W.Write(CByte(&HE7)) : W.Write(If(c.Max, &HFFFFUS, 8000US)) : W.Write(Collation)
        End Select
    End Sub

    Private Sub Value(ByVal c As Column, ByVal v As Object)
        Dim isNull = v Is Nothing OrElse IsDBNull(v)
        Select Case c.Type
            Case "int", "bigint", "float", "money", "bit", "datetime"
                If isNull Then W.Write(CByte(0)) : Return
                Select Case c.Type
                    Case "int" : W.Write(CByte(4)) : W.Write(Convert.ToInt32(v))
                    Case "bigint" : W.Write(CByte(8)) : W.Write(Convert.ToInt64(v))
                    Case "float" : W.Write(CByte(8)) : W.Write(Convert.ToDouble(v))
                    Case "money"
                        Dim m = CLng(Decimal.Round(Convert.ToDecimal(v) * 10000D))
                        W.Write(CByte(8)) : W.Write(CInt(m >> 32)) : W.Write(CUInt(m And &HFFFFFFFFL))
                    Case "bit" : W.Write(CByte(1)) : W.Write(CByte(If(CBool(v), 1, 0)))
                    Case "datetime"
                        Dim d = CDate(v)
                        Dim days = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                        If ticks >= 25920000 Then days += 1 : ticks = 0
                        W.Write(CByte(8)) : W.Write(days) : W.Write(CUInt(ticks))
                End Select
            Case Else
                Dim b As Byte() = Nothing
                If Not isNull Then b = If(c.Type = "varbinary", CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v)))
                If c.Max Then
                    If isNull Then W.Write(ULong.MaxValue) : Return
                    W.Write(CULng(b.Length))
                    If b.Length > 0 Then W.Write(b.Length) : W.Write(b)
                    W.Write(0)
                Else
                    If isNull Then W.Write(&HFFFFUS) : Return
                    W.Write(CUShort(b.Length)) : W.Write(b)
                End If
        End Select
    End Sub

    Public Sub Rows(ByVal rs As ResultSet)
        W.Write(CByte(&H81))
        W.Write(CUShort(rs.Columns.Count))
        For Each c In rs.Columns
            W.Write(0)
            W.Write(CUShort(1))
            TypeInfo(c)
            BVarChar(c.Name)
        Next
        For Each r In rs.Rows
            W.Write(CByte(&HD1))
            For i = 0 To rs.Columns.Count - 1
                Value(rs.Columns(i), r(i))
            Next
        Next
    End Sub

    Public Sub ReturnStatus(ByVal v As Integer)
        W.Write(CByte(&H79))
        W.Write(v)
    End Sub

    Public Sub ReturnValue(ByVal ordinal As Integer, ByVal name As String, ByVal type As String, ByVal v As Object)
        Dim c As New Column With {.Type = If(type = "", "nvarchar", type)}
        If TypeOf v Is String AndAlso CStr(v).Length > 4000 Then c.Max = True
        If c.Type = "varbinary" AndAlso TypeOf v Is Byte() AndAlso CType(v, Byte()).Length > 8000 Then c.Max = True
        W.Write(CByte(&HAC))
        W.Write(CUShort(ordinal))
        BVarChar(name)
        W.Write(CByte(1))
        W.Write(0)
        W.Write(CUShort(1))
        TypeInfo(c)
        Value(c, v)
    End Sub

    ''' <summary>The token stream, with DONE_MORE on every DONE but the last.</summary>
    Public Function Finish() As Byte()
        If DonePos.Count = 0 Then Done(-1, 0)
        Dim b = Buf.ToArray()
        For n = 0 To DonePos.Count - 2
            b(CInt(DonePos(n))) = b(CInt(DonePos(n))) Or CByte(1)
        Next
        Return b
    End Function
End Class

''' <summary>One client connection.</summary>
Friend Class TdsConnection
    Private ReadOnly Client As TcpClient
    Private ReadOnly S As NetworkStream
    Private PacketSize As Integer = 4096
    Private PacketId As Byte
    Private ReadOnly Sess As New Session

    Private Attention As Boolean

    Public Sub New(ByVal c As TcpClient)
        Client = c
        S = c.GetStream()
        Sess.Attention = AddressOf Attended
    End Sub

    ''' <summary>Whether the client has sent an attention during the current request.</summary>
    Private Function Attended() As Boolean
        If Not Attention AndAlso Client.Available >= 8 Then
            Dim t As Byte, st As Byte
            Attention = ReadMessage(t, st) Is Nothing OrElse t = 6
        End If
        Return Attention
    End Function

    Private Function ReadFull(ByVal n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = S.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ''' <summary>Reads one message (all its packets); Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim first = True
        Do
            Dim h = ReadFull(8)
            If h Is Nothing Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim len = h(2) * 256 + h(3)
            Dim body = ReadFull(len - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) = 1 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Send(ByVal data As Byte(), Optional ByVal type As Byte = 4)
        Dim max = PacketSize - 8
        Dim pos = 0
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            PacketId = CByte((PacketId + 1) Mod 256)
            Dim h As Byte() = {type, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 51, PacketId, 0}
            S.Write(h, 0, 8)
            S.Write(data, pos, n)
            pos += n
            If last Then Exit Do
        Loop
        S.Flush()
    End Sub

    Public Sub Run()
        Try
            Dim type As Byte, status As Byte
            Do
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Prelogin()
                    Case &H10 : If Not Login(msg) Then Exit Do
                    Case &H6
                        Dim r As New Reply
                        r.Done(-1, 0, &H20)
                        Send(r.Finish())
                    Case &H1, &H3, &HE
                        Dim r As New Reply
                        If (status And &H8) <> 0 Then
                            If Sess.TranCount > 0 Then Sess.Out = r : Sess.TxRollback()
                            Sess.EndRequest()
                            Sess.Db = Sess.LoginDb
                            Sess.XactAbort = False
                            r.Env(18, New Byte() {}, New Byte() {})
                        End If
                        Sess.Out = r
                        Attention = False
                        Try
                            If type = &H1 Then
                                Dim text = Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg))
                                Sess.Prepare({text})
                                Sess.RunBatch(text)
                            ElseIf type = &H3 Then
                                Rpc(msg, r)
                            Else
                                Transaction(msg)
                            End If
                        Catch ex As SqlError
                            r.Error(ex.Number, ex.Message, ex.Class)
                            If type = &H3 Then r.Done(-1, &HE0, 2, &HFE)
                            Sess.AbortTransaction()
                        Catch ex As Exception
                            r.Error(50000, ex.Message)
                            If type = &H3 Then r.Done(-1, &HE0, 2, &HFE)
                            Sess.AbortTransaction()
                        Finally
                            Sess.EndRequest()
                        End Try
                        If Attention Then r.Done(-1, 0, &H20)
                        Send(r.Finish())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Finally
            Sess.Close()
            Client.Close()
        End Try
    End Sub

    Private Sub Prelogin()
        Dim b As Byte() = {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                           15, 0, 7, &HD0, 0, 0, 2, 0, 0}
        Send(b)
    End Sub

    Private Shared Function Str(ByVal m As Byte(), ByVal at As Integer) As String
        Dim off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2)
        Return Encoding.Unicode.GetString(m, off, len * 2)
    End Function

    Private Function Login(ByVal m As Byte()) As Boolean
        PacketSize = CInt(Math.Min(Math.Max(BitConverter.ToUInt32(m, 8), 512UI), 32767UI))
        ' Only the packet size and the database are read from the login record. The user name and
        ' password are never checked, so the login succeeds whenever the database is found, unlike
        ' SQL Server.
        Dim db = Str(m, 68)
        If db = "" Then db = "master"
        Dim r As New Reply
        Try
            db = Catalog.Find(db).Name
        Catch ex As SqlError
            r.Error(4060, "Cannot open database """ & db & """ requested by the login. The login failed.", 11)
            Send(r.Finish())
            Return False
        End Try
        Sess.Db = db
        Sess.LoginDb = db
        r.Env(1, db, "master")
        r.Collate()
        r.Env(2, "us_english", "")
        r.LoginAck()
        r.Env(4, PacketSize.ToString(), "4096")
        r.Done(-1, 0)
        Send(r.Finish())
        Return True
    End Function

    Private Shared Function SkipHeaders(ByVal m As Byte()) As Integer
        Return CInt(BitConverter.ToUInt32(m, 0))
    End Function

    Private Sub Transaction(ByVal m As Byte())
        Dim p = SkipHeaders(m)
        ' Only begin, commit and rollback requests have an effect here. Other request types, such
        ' as save, just get a DONE, and any isolation level or transaction name in the request is
        ' not read, unlike SQL Server.
        Select Case BitConverter.ToUInt16(m, p)
            Case 5 : Sess.TxBegin()
            Case 7 : Sess.TxCommit()
            Case 8 : Sess.TxRollback()
        End Select
        Sess.Out.Done(-1, 0)
    End Sub

    ' ---- RPC ----

    Private Class Param
        Public Name As String
        Public Output As Boolean
        Public Value As Object
        Public Type As String
    End Class

    Private Sub Rpc(ByVal m As Byte(), ByVal r As Reply)
        Dim rd As New BinaryReader(New MemoryStream(m))
        rd.BaseStream.Position = SkipHeaders(m)
        Dim nameLen = rd.ReadUInt16()
        Dim name As String
        If nameLen = &HFFFF Then
            Dim id = rd.ReadUInt16()
            ' Only procedure id 10 (sp_executesql) is accepted by number. SQL Server also runs its
            ' other well-known ids, such as sp_prepare and sp_execute.
            If id <> 10 Then Throw New SqlError(2812, "Could not find stored procedure id " & id & ".")
            name = "sp_executesql"
        Else
            name = Encoding.Unicode.GetString(rd.ReadBytes(nameLen * 2))
        End If
        rd.ReadUInt16()
        Dim ps As New List(Of Param)
        While rd.BaseStream.Position < m.Length
            Dim b = rd.ReadByte()
            If b = &H80 OrElse b = &HFF OrElse b = &HFE Then Exit While
            Dim p As New Param With {.Name = Encoding.Unicode.GetString(rd.ReadBytes(b * 2))}
            p.Output = (rd.ReadByte() And 1) = 1
            p.Value = ReadValue(rd, p.Type)
            ps.Add(p)
        End While
        Sess.Prepare(ps.Select(Function(x) TryCast(x.Value, String)))
        r.InProc = True
        Dim ret = 0
        If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Dim sc As New Scope
            For Each p In ps.Skip(2)
                sc.Vars(p.Name) = New Var With {.Type = p.Type, .Value = p.Value}
            Next
            If ps.Count > 1 AndAlso TypeOf ps(1).Value Is String Then
                For Each d In SplitCommas(Tokenize(CStr(ps(1).Value)), 0, Tokenize(CStr(ps(1).Value)).Count)
                    If d.Count > 1 AndAlso sc.Vars.ContainsKey(d(0).Text) Then sc.Vars(d(0).Text).Type = LogicalType(d(1).Text)
                Next
            End If
            Sess.RunBatch(CStr(ps(0).Value), sc)
            r.ReturnStatus(0)
            For n = 2 To ps.Count - 1
                If ps(n).Output Then r.ReturnValue(n, ps(n).Name, sc.Vars(ps(n).Name).Type, sc.Vars(ps(n).Name).Value)
            Next
        Else
            Dim args = ps.Select(Function(p) Tuple.Create(p.Name, p.Value, p.Output)).ToList()
            Dim outs As New List(Of Tuple(Of String, String, Object))
            Dim procName = NameParts(Tokenize(name), 0, NameEnd(Tokenize(name), 0)).Last()
            ret = Sess.CallProc(procName, args, outs)
            r.ReturnStatus(ret)
            For Each o In outs
                r.ReturnValue(ps.FindIndex(Function(p) p.Name = o.Item1), o.Item1, o.Item2, o.Item3)
            Next
        End If
        r.Done(-1, &HE0, 0, &HFE)
    End Sub

    Private Shared Function Plp(ByVal rd As BinaryReader) As Byte()
        Dim total = rd.ReadUInt64()
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = rd.ReadUInt32()
            If n = 0 Then Exit Do
            ms.Write(rd.ReadBytes(CInt(n)), 0, CInt(n))
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>TYPE_INFO and value of an RPC parameter, as a CLR value and the stand-in's type name.</summary>
    Private Shared Function ReadValue(ByVal rd As BinaryReader, ByRef type As String) As Object
        Dim t = rd.ReadByte()
        Dim fixedLen = -1
        Select Case t
            Case &H30, &H32 : fixedLen = 1
            Case &H34 : fixedLen = 2
            Case &H38, &H3A, &H3B, &H7A : fixedLen = 4
            Case &H3C, &H3D, &H3E, &H7F : fixedLen = 8
            Case &H1F : type = "nvarchar" : Return DBNull.Value
        End Select
        Dim len As Integer
        Dim scale As Byte
        Select Case t
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                rd.ReadByte()
            Case &H6A, &H6C
                rd.ReadByte() : rd.ReadByte() : scale = rd.ReadByte()
            Case &H29, &H2A, &H2B
                scale = rd.ReadByte()
            Case &H28
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                Dim maxLen = rd.ReadUInt16()
                If t <> &HA5 AndAlso t <> &HAD Then rd.ReadBytes(5)
                Dim b As Byte()
                If maxLen = &HFFFF Then
                    b = Plp(rd)
                Else
                    Dim n = rd.ReadUInt16()
                    b = If(n = &HFFFF, Nothing, rd.ReadBytes(n))
                End If
                type = If(t = &HA5 OrElse t = &HAD, "varbinary", "nvarchar")
                If b Is Nothing Then Return DBNull.Value
                If type = "varbinary" Then Return b
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case Else
                If fixedLen < 0 Then Throw New SqlError(8016, "The incoming parameter type " & t & " is not supported.")
        End Select
        len = If(fixedLen >= 0, fixedLen, rd.ReadByte())
        Select Case t
            Case &H30, &H34, &H38, &H7F, &H26 : type = If(len = 8, "bigint", "int")
            Case &H32, &H68 : type = "bit"
            Case &H3B, &H3E, &H6D : type = "float"
            Case &H3C, &H7A, &H6E, &H6A, &H6C : type = "money"
            Case &H3A, &H3D, &H6F, &H28, &H2A, &H2B : type = "datetime"
            Case Else : type = "nvarchar"
        End Select
        If len = 0 Then Return DBNull.Value
        Select Case t
            Case &H30 : Return CInt(rd.ReadByte())
            Case &H34 : Return CInt(rd.ReadInt16())
            Case &H38 : Return rd.ReadInt32()
            Case &H7F : Return rd.ReadInt64()
            Case &H26
                Select Case len
                    Case 1 : Return CInt(rd.ReadByte())
                    Case 2 : Return CInt(rd.ReadInt16())
                    Case 4 : Return rd.ReadInt32()
                    Case Else : Return rd.ReadInt64()
                End Select
            Case &H32, &H68 : Return rd.ReadByte() <> 0
            Case &H3B : Return CDbl(rd.ReadSingle())
            Case &H3E : Return rd.ReadDouble()
            Case &H6D : Return If(len = 4, CDbl(rd.ReadSingle()), rd.ReadDouble())
            Case &H7A : Return rd.ReadInt32() / 10000D
            Case &H3C, &H6E
                If len = 4 Then Return rd.ReadInt32() / 10000D
                Dim hi = CLng(rd.ReadInt32()), lo = CLng(rd.ReadUInt32())
                Return ((hi << 32) Or lo) / 10000D
            Case &H3A : Return New DateTime(1900, 1, 1).AddDays(rd.ReadUInt16()).AddMinutes(rd.ReadUInt16())
            Case &H3D, &H6F
                If len = 4 Then Return New DateTime(1900, 1, 1).AddDays(rd.ReadUInt16()).AddMinutes(rd.ReadUInt16())
                Dim days = rd.ReadInt32(), ticks = rd.ReadUInt32()
                Return New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3))
            Case &H6A, &H6C
                Dim sign = rd.ReadByte()
                Dim mag = rd.ReadBytes(len - 1)
                Dim v As Decimal = 0
                For n = mag.Length - 1 To 0 Step -1
                    v = v * 256D + mag(n)
                Next
                v /= CDec(Math.Pow(10, scale))
                Return If(sign = 1, v, -v)
            Case &H28, &H2A, &H2B
                Dim tb = If(t = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim tm As Long = 0
                For n = 0 To tb - 1
                    tm = tm Or (CLng(rd.ReadByte()) << (8 * n))
                Next
                Dim db = rd.ReadBytes(3)
                If t = &H2B Then rd.ReadInt16()
                Return New DateTime(1, 1, 1).AddDays(db(0) Or (db(1) << 8) Or (db(2) << 16)).AddTicks(tm * CLng(Math.Pow(10, 7 - scale)))
            Case Else
                Return New Guid(rd.ReadBytes(len)).ToString()
        End Select
    End Function
End Class
