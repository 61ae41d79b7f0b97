' Part of the SQL Server stand-in for this program: the SQLite collations and functions that give
' SQLite the comparison rules of SQL Server that the program relies on (case-insensitive text,
' dates compared as dates, bit values written as 'True'/'False' or 1/0, T-SQL LIKE and CONVERT).
Imports System.Globalization
Imports System.Text.RegularExpressions

Module Dates
    Private ReadOnly Formats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss",
        "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd HH:mm:ss", "yyyyMMdd", "yyyyMMdd HH:mm:ss.FFF", "M/d/yyyy h:mm:ss tt", "M/d/yyyy",
        "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm tt", "M/d/yyyy H:mm", "MM/dd/yyyy HH:mm:ss", "d-MMM-yyyy", "d-MMM-yyyy HH:mm:ss",
        "d-MMM-yyyy h:mm:ss tt", "d MMM yyyy", "MMM d yyyy h:mmtt", "MMM d yyyy"}
    Private ReadOnly Cache As New Concurrent.ConcurrentDictionary(Of String, Object)

    ''' <summary>Reads a date as SQL Server does for this program's texts (us_english, mdy).</summary>
    Public Function ParseDate(ByVal s As String, ByRef d As DateTime) As Boolean
        If s Is Nothing Then Return False
        Dim o As Object = Nothing
        If Not Cache.TryGetValue(s, o) Then
            Dim t = s.Trim()
            Dim r As DateTime
            If t = "" Then
                o = New DateTime(1900, 1, 1)
            ElseIf DateTime.TryParseExact(t, Formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, r) OrElse
                   (Char.IsDigit(t(0)) AndAlso t.Length > 5 AndAlso DateTime.TryParse(t, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, r)) Then
                o = r
            Else
                o = False
            End If
            If Cache.Count > 100000 Then Cache.Clear()
            Cache(s) = o
        End If
        If TypeOf o Is DateTime Then d = CDate(o) : Return True
        Return False
    End Function

    Public Function Iso(ByVal d As DateTime) As String
        If d.Millisecond <> 0 Then Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>0 or 1 for the texts a bit column takes, -1 for anything else.</summary>
    Public Function BitOf(ByVal s As String) As Integer
        Select Case s.Trim().ToLowerInvariant()
            Case "true", "1" : Return 1
            Case "false", "0" : Return 0
        End Select
        Dim v As Double
        If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then Return If(v <> 0, 1, 0)
        Return -1
    End Function

    Public Function CompareText(ByVal a As String, ByVal b As String) As Integer
        Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), StringComparison.OrdinalIgnoreCase)
    End Function
End Module

<SqliteFunction(Name:="CI", FuncType:=FunctionType.Collation)>
Public Class CollateText
    Inherits SqliteFunction
    Public Overrides Function Compare(ByVal a As String, ByVal b As String) As Integer
        Return CompareText(a, b)
    End Function
End Class

<SqliteFunction(Name:="DT", FuncType:=FunctionType.Collation)>
Public Class CollateDate
    Inherits SqliteFunction
    Public Overrides Function Compare(ByVal a As String, ByVal b As String) As Integer
        Dim x, y As DateTime
        Dim okA = ParseDate(a, x), okB = ParseDate(b, y)
        If okA AndAlso okB Then Return x.CompareTo(y)
        If okA <> okB Then Return If(okA, 1, -1)
        Return String.CompareOrdinal(a, b)
    End Function
End Class

<SqliteFunction(Name:="BIT", FuncType:=FunctionType.Collation)>
Public Class CollateBit
    Inherits SqliteFunction
    Public Overrides Function Compare(ByVal a As String, ByVal b As String) As Integer
        Dim x = BitOf(a), y = BitOf(b)
        If x >= 0 AndAlso y >= 0 Then Return x.CompareTo(y)
        Return CompareText(a, b)
    End Function
End Class

''' <summary>T-SQL LIKE: % _ [set] [^set], case-insensitive, trailing spaces of the value ignored.</summary>
<SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class LikeFunction
    Inherits SqliteFunction
    Private Shared ReadOnly Patterns As New Concurrent.ConcurrentDictionary(Of String, Regex)

    Public Overrides Function Invoke(ByVal args As Object()) As Object
        If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
        Dim re = Patterns.GetOrAdd(Convert.ToString(args(0), CultureInfo.InvariantCulture), AddressOf Build)
        Return If(re.IsMatch(Convert.ToString(args(1), CultureInfo.InvariantCulture).TrimEnd(" "c)), 1, 0)
    End Function

    Private Shared Function Build(ByVal p As String) As Regex
        Dim sb As New StringBuilder("^")
        Dim i = 0
        While i < p.Length
            Dim c = p(i)
            If c = "%"c Then
                sb.Append(".*")
            ElseIf c = "_"c Then
                sb.Append(".")
            ElseIf c = "["c AndAlso p.IndexOf("]"c, i + 1) > i + 1 Then
                Dim e = p.IndexOf("]"c, i + 1)
                Dim body = p.Substring(i + 1, e - i - 1)
                Dim neg = body.StartsWith("^")
                If neg Then body = body.Substring(1)
                sb.Append(If(neg, "[^", "["))
                For Each ch In body
                    sb.Append(If(ch = "-"c, "-", Regex.Escape(ch.ToString()).Replace("]", "\]")))
                Next
                sb.Append("]")
                i = e
            Else
                sb.Append(Regex.Escape(c.ToString()))
            End If
            i += 1
        End While
        Return New Regex(sb.Append("$").ToString(), RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
    End Function
End Class

''' <summary>A datetime text in the stored form yyyy-MM-dd HH:mm:ss; other text unchanged.</summary>
<SqliteFunction(Name:="tsdate", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class DateFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args As Object()) As Object
        Dim d As DateTime
        If TypeOf args(0) Is String AndAlso ParseDate(CStr(args(0)), d) Then Return Iso(d)
        Return args(0)
    End Function
End Class

<SqliteFunction(Name:="tsnow", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class NowFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args As Object()) As Object
        Return Iso(DateTime.Now)
    End Function
End Class

''' <summary>CONVERT(type, value[, style]) for the styles the program uses (101, 103, 105, 108, 112).</summary>
<SqliteFunction(Name:="tsconvert", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class ConvertFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args As Object()) As Object
        Dim type = CStr(args(0)).ToLowerInvariant()
        Dim v = args(1)
        Dim style = If(args.Length > 2 AndAlso Not IsDBNull(args(2)), Convert.ToInt32(args(2)), 0)
        If IsDBNull(v) Then Return v
        Dim d As DateTime
        Dim isDate = TypeOf v Is String AndAlso ParseDate(CStr(v), d)
        If type.StartsWith("date") OrElse type.StartsWith("smalldatetime") Then
            If Not isDate Then Throw New InvalidCastException("Conversion failed when converting date and/or time from character string.")
            ' Only a type of exactly date drops the time, and the text still carries a 00:00:00
            ' time part, whereas SQL Server's date type shows only yyyy-MM-dd.
            Return Iso(If(type = "date", d.Date, d))
        ElseIf type.Contains("char") Then
            Dim s As String
            If isDate AndAlso style <> 0 Then
                Select Case style
                    Case 101 : s = d.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture)
                    Case 103 : s = d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                    Case 105 : s = d.ToString("dd-MM-yyyy", CultureInfo.InvariantCulture)
                    Case 108 : s = d.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
                    Case 112 : s = d.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                    ' Any other style, such as 104, gives yyyy-MM-dd HH:mm:ss here, whereas SQL
                    ' Server has its own format for each style (104 is dd.mm.yyyy).
                    Case Else : s = Iso(d)
                End Select
            Else
                s = Convert.ToString(v, CultureInfo.InvariantCulture)
            End If
            Dim m = Regex.Match(type, "\((\d+)\)")
            ' A length only cuts longer text here, and shorter text is not padded, whereas SQL
            ' Server pads char(n) results with spaces to n characters.
            If m.Success AndAlso s.Length > CInt(m.Groups(1).Value) Then s = s.Substring(0, CInt(m.Groups(1).Value))
            Return s
        ElseIf type.Contains("int") Then
            ' Text such as 1.9 is truncated here to 1, whereas SQL Server raises a conversion
            ' error when text with a decimal point is cast to int.
            Return CLng(Math.Truncate(Convert.ToDouble(v, CultureInfo.InvariantCulture)))
        ElseIf type.StartsWith("float") OrElse type.StartsWith("real") OrElse type.StartsWith("money") OrElse type.StartsWith("decimal") OrElse type.StartsWith("numeric") Then
            ' These come back as a Double here, whereas SQL Server keeps decimal, numeric and
            ' money values exact.
            Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
        End If
        Return v
    End Function
End Class
