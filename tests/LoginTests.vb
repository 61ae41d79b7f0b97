''' <summary>
''' Signs in through Login and checks the result. The admin account must land in the demo database
''' with no message shown, and the title, status bar and menu must reflect the session. A wrong
''' password must produce exactly one access-denied message.
''' </summary>
<TestFixture>
Public Class LoginTests
    <Test>
    Public Sub AdminLogsInToDemoCompany()
        Using Boxes As New MessageBoxes
            Login()
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        Assert.That(DataBaseName, [Is].EqualTo("BRARIMEXDEMO"))
        ' The year in the title runs from FyStart to one year later less a day, both written in
        ' dd-MMM-yyyy form.
        Assert.That(Forms.frmMain.Text, Does.EndWith("[Demo Company] From [" & TestServer.FyStart.ToString("dd-MMM-yyyy") & "] To [" & TestServer.FyStart.AddYears(1).AddDays(-1).ToString("dd-MMM-yyyy") & "]"))
        Assert.That(Forms.frmMain.ToolStripStatusUserName.Text, [Is].EqualTo("Administrator"))
        Assert.That(Forms.frmMain.ToolStripStatusServerName.Text, [Is].EqualTo(DataSource))
        Assert.That(Forms.frmMain.mnuMain.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub WrongPasswordIsRefused()
        Using Boxes As New MessageBoxes
            Login(Pass:="wrong")
            Assert.That(Boxes.Texts, [Is].EqualTo({"Access is denied your UserName or Password may be incorrect"}))
        End Using
    End Sub
End Class
