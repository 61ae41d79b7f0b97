''' <summary>
''' The SQL Server rules the program's statements rest on, through its own data classes.
''' </summary>
<TestFixture>
Public Class DataTests
    ''' <summary>
    ''' Shared by every test here and built once, after Login, so each query runs in the logged-in
    ''' session; the tests write rows with IDs from 901 to 912.
    ''' </summary>
    Private obj As clsdbConnect

    <OneTimeSetUp>
    Public Sub StartSession()
        Login()
        obj = New clsdbConnect("")
    End Sub

    <Test>
    Public Sub LineBreakBatchAndCaseInsensitiveMatch()
        ' Two INSERT statements joined by a CR-LF go through one ExecuteQuery call; the lookup of
        ' 902 below passes only if the second statement ran as well.
        obj.ExecuteQuery("INSERT INTO [tblArea] ([AreaID],[Area],[Active]) VALUES (901,'North Zone','True')" & vbCrLf & "INSERT INTO [tblArea] ([AreaID],[Area],[Active]) VALUES (902,'South Zone','True')")
        ' The stored name is 'North Zone', so this upper-case match and the lower-case one below
        ' both need a case-insensitive comparison on the server.
        Assert.That(obj.isExist("SELECT [AreaID] FROM [tblArea] WHERE [Area]='NORTH ZONE'"), [Is].True)
        Assert.That(obj.GetID("SELECT [AreaID] FROM [tblArea] WHERE [Area]='south zone'"), [Is].EqualTo(902))
    End Sub

    <Test>
    Public Sub DatesInClientFormatAndTrueBits()
        ' Days of the year before the logged-in one, so no day of this year is closed.
        Dim Jun1 As Date = FyStartDate.AddMonths(-10)
        ' Joining a Date with & turns it into text in the current culture's format, so the server
        ' has to read that same format back.
        obj.ExecuteQuery("INSERT INTO [tblEOD] ([EID],[Day],[EOD]) VALUES (901,'" & Jun1.AddDays(14) & "','True')")
        obj.ExecuteQuery("INSERT INTO [tblEOD] ([EID],[Day],[EOD]) VALUES (902,'" & Jun1.AddMonths(1).AddDays(14) & "','True')")
        ' Worked range: from Jun1 to one month later less one second. Row 901 is 14 days in and
        ' row 902 is a month and 14 days in, outside the range, so exactly one row returns.
        Dim dt As DataTable = obj.GetDataTable("SELECT [EID],[Day],[EOD] FROM [tblEOD] WHERE [Day] BETWEEN '" & Jun1 & "' AND '" & Jun1.AddMonths(1).AddSeconds(-1) & "' AND [EOD]='True'", True)
        Assert.That(dt.Rows.Count, [Is].EqualTo(1))
        Assert.That(dt.Rows(0)("Day"), [Is].EqualTo(Jun1.AddDays(14)))
        Assert.That(dt.Rows(0)("EOD"), [Is].True)
    End Sub

    <Test>
    Public Sub BulkQueryRollsBackAFailingBatch()
        Dim Good As String = "INSERT INTO [tblArea] ([AreaID],[Area]) VALUES (911,'East Zone')" & vbCrLf & "INSERT INTO [tblArea] ([AreaID],[Area]) VALUES (912,'West Zone')"
        ' The last statement names a table that does not exist, so False is expected and both good
        ' inserts must be undone, which the next line checks.
        Assert.That(obj.SP_ExecBulkQuery(Good & vbCrLf & "INSERT INTO [tblNoSuchTable] ([A]) VALUES (1)"), [Is].False)
        Assert.That(obj.isExist("SELECT [AreaID] FROM [tblArea] WHERE [AreaID]=911"), [Is].False)
        Assert.That(obj.SP_ExecBulkQuery(Good), [Is].True)
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblArea] WHERE [AreaID] IN (911,912)"), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub ServerLevelThreePartNames()
        Dim srv As New clsServerConnect
        ' The three-part name reaches a second database through clsServerConnect.
        Dim dt As DataTable = srv.GetDataTable("SELECT [CompanyName] FROM [TSGSETUP].[dbo].[tblCompany] WHERE [CompanyCode]='DEMO'")
        Assert.That(dt.Rows(0)(0), [Is].EqualTo("Demo Company"))
        Assert.That(srv.GetMaxID("[UserID]", "[BRARIMEXDEMO].[dbo].[tblUser]"), [Is].GreaterThan(1))
        srv.CloseConnection()
    End Sub
End Class
