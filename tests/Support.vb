Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Starts the SQL Server stand-in once for the run, on a free port with a fresh data folder that
''' is also the current folder, creates the program's databases there from src/Database and points
''' the program at it.
''' </summary>
<SetUpFixture>
Public Class TestServer
    Public Shared Folder As String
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
        Dim Args As String = """" & Path.Combine(Bin, "SqlServer.exe") & """ " & Port & " data -v ""BAK=" & Path.Combine(Folder, "TSGTEMP.BAK") & """"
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
End Module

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
