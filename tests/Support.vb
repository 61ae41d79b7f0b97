Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Starts the SQL Server stand-in once for the run, on a free port with a fresh data folder that
''' is also the current folder, creates the program's databases there from src/Database and points
''' the program at it. Demo Company's financial year is the one (April to March) that holds today.
''' </summary>
<SetUpFixture>
Public Class TestServer
    Public Shared Folder As String
    Public Shared ReadOnly FyStart As New Date(If(Today.Month < 4, Today.Year - 1, Today.Year), 4, 1)
    Private Shared Server As Process

    <OneTimeSetUp>
    Public Sub StartServer()
        Folder = Path.Combine(Path.GetTempPath(), "trader-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim Port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim Bin As String = TestContext.CurrentContext.TestDirectory
        Dim Scripts As String = Path.GetFullPath(Path.Combine(Bin, "..", "..", "..", "..", "src", "Database"))
        Dim Args As String = """" & Path.Combine(Bin, "SqlServer.exe") & """ " & Port & " data -v ""BAK=" & Path.Combine(Folder, "TSGTEMP.BAK") & """ FyStartDate=" & FyStart.ToString("yyyy-MM-dd") & " FyEndDate=" & FyStart.AddYears(1).AddDays(-1).ToString("yyyy-MM-dd")
        For Each f In {"TSGSETUP.sql", "Company.sql", "Demo.sql"}
            Args &= " -i """ & Path.Combine(Scripts, f) & """"
        Next
        Dim psi As New ProcessStartInfo("mono", Args) With {.WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim Ready As New Threading.ManualResetEvent(False)
        Server = New Process With {.StartInfo = psi}
        AddHandler Server.OutputDataReceived, Sub(s, e) If e.Data = "ready" Then Ready.Set()
        Server.Start()
        Server.BeginOutputReadLine()
        If Not Ready.WaitOne(60000) Then Throw New Exception("The SQL Server stand-in did not start")
        Environment.CurrentDirectory = Folder
        ' With no handler, Mono answers a window event's exception outside an interactive session
        ' with Application.Exit, which closes every window and every later message box at once.
        AddHandler Application.ThreadException, Sub(s, e) Console.WriteLine(e.Exception)
        DataSource = "127.0.0.1," & Port
        Trader.My.MySettings.Default.DataSource = DataSource
    End Sub

    <OneTimeTearDown>
    Public Sub StopServer()
        If cn IsNot Nothing Then cn.Close()
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
    End Sub
End Class

Public Module Session
    ''' <summary>
    ''' The program's own default instances (My.Forms).
    ''' </summary>
    Friend ReadOnly Property Forms As Trader.My.MyProject.MyForms
        Get
            Return Trader.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Runs Act as on a machine whose dates are written day first.
    ''' </summary>
    Public Sub DayFirst(ByVal Act As Action)
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Act()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    ''' <summary>
    ''' Logs in the way a user does: the login window's own Load, fields and Login button.
    ''' </summary>
    Public Sub Login(Optional ByVal User As String = "admin", Optional ByVal Pass As String = "admin", Optional ByVal Company As String = "DEMO")
        Dim f As New frmLogin
        f.Show()
        For Each Item As ValueDescriptionPair In f.cboCompany.Items
            If Item.Value.ToString = Company Then f.cboCompany.SelectedItem = Item
        Next
        f.txtUserName.Text = User
        f.txtPassword.Text = Pass
        f.btnLogin.PerformClick()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Pays or receives an amount for a party through the Payment or Receipt window, as a user does.
    ''' </summary>
    Public Sub PostVoucher(ByVal Menu As ToolStripMenuItem, ByVal Ledger As String, ByVal Amount As String)
        Menu.PerformClick()
        Dim f As frmAccounts = Forms.frmMain.MdiChildren.OfType(Of frmAccounts).Last()
        f.cboLedger.Text = Ledger
        f.txtAmount.Text = Amount
        f.SaveToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Writes the amounts and flags that a test's own voucher row left empty as the forms write
    ''' them, 0 and False, so the forms can open the row.
    ''' </summary>
    Public Sub AsSaved(ByVal Table As String, ByVal Id As Integer)
        Dim db As New clsdbConnect("")
        For Each c As DataColumn In db.GetDataTable("SELECT * FROM [" & Table & "] WHERE 1=0", True).Columns
            Dim Value As String = If(c.DataType Is GetType(Boolean), "'False'", If(c.DataType Is GetType(String) OrElse c.DataType Is GetType(Date), "", "0"))
            If Value <> "" Then db.Execute("UPDATE [" & Table & "] SET [" & c.ColumnName & "]=" & Value & " WHERE [" & c.ColumnName & "] IS NULL AND [" & If(Table = "tblSales", "InvId", "VchId") & "]=" & Id, False)
        Next
    End Sub
End Module

''' <summary>
''' After its fixture has run, the main window has no child window and is logged in to Demo
''' Company, whatever the fixture's tests did.
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class LeavesDemoLoggedInAttribute
    Inherits Attribute
    Implements ITestAction

    Public ReadOnly Property Targets As ActionTargets Implements ITestAction.Targets
        Get
            Return ActionTargets.Suite
        End Get
    End Property

    Public Sub BeforeTest(ByVal test As Interfaces.ITest) Implements ITestAction.BeforeTest
    End Sub

    Public Sub AfterTest(ByVal test As Interfaces.ITest) Implements ITestAction.AfterTest
        Using New MessageBoxes
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
            If DataBaseName = "BRARIMEXDEMO" AndAlso Forms.frmMain.mnuMain.Enabled Then Exit Sub
            dtLM = Nothing
            Forms.frmMain.LogToolStripMenuItem.PerformClick()
            Forms.frmLogin.Hide()
            Login()
            Dim Until As Date = Now.AddSeconds(20)
            While dtLM Is Nothing AndAlso Now < Until
                Application.DoEvents()
            End While
        End Using
    End Sub
End Class

''' <summary>
''' Closes every message box shown while it lives and keeps their texts, so a test can run code
''' that calls MsgBox and check what it said.
''' </summary>
Public Class MessageBoxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private WithEvents Watch As New Timer With {.Interval = 50}

    Public Sub New()
        Watch.Start()
    End Sub

    Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watch.Stop()
    End Sub
End Class
