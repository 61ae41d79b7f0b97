Imports System.Reflection
Imports System.Windows.Forms

<TestFixture>
Public Class MastersTests
    Private Shared db As New clsdbConnect("")

    <OneTimeSetUp>
    Public Sub Start()
        ' The main window's Load reads the server from the settings and opens its own login window.
        Trader.My.MySettings.Default.DataSource = DataSource
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        Pump(Function() dtIM IsNot Nothing)
    End Sub

    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Done() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Sub Press(ByVal c As Control, ByVal Key As Keys)
        c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(Key)})
    End Sub

    ''' <summary>Types Text into Box and presses the form's Save; the messages it showed.</summary>
    Private Shared Function Save(ByVal Box As TextBox, ByVal Text As String) As List(Of String)
        Using Boxes As New MessageBoxes
            Box.Text = Text
            CType(Box.FindForm().Controls.Find("btnSave", True)(0), Button).PerformClick()
            Return Boxes.Texts
        End Using
    End Function

    ''' <summary>Lists a master in the Analysis Window and makes the row showing Text in its first
    ''' column active; the row's id, or 0.</summary>
    Private Shared Function Find(ByVal Node As String, ByVal Text As String) As Integer
        Dim w = Forms.frmEditWindow
        Forms.frmMain.EditWindowToolStripMenuItem.PerformClick()
        w.trvMain.SelectedNode = Nothing
        w.trvMain.SelectedNode = w.trvMain.Nodes("Masters").Nodes(Node)
        For r As Integer = 1 To w.grd.Rows - 1
            If w.grd.Cell(r, 2).Text = Text Then
                w.grd.Cell(r, 2).SetFocus()
                Return CInt(w.grd.Cell(r, 1).Text)
            End If
        Next
        Return 0
    End Function

    ''' <summary>Opens the found row in its own form, as a double click does, and runs Act on that
    ''' form once it shows (some open modal).</summary>
    Private Shared Sub Open(ByVal Node As String, ByVal Text As String, ByVal Form As Func(Of Form), ByVal Act As Action)
        Assert.That(Find(Node, Text), [Is].Not.EqualTo(0))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Form().Visible Then t.Stop() : Act()
                           End Sub
        t.Start()
        Forms.frmEditWindow.ShowWindow()
        Pump(Function() Not t.Enabled)
    End Sub

    Private Shared Sub Delete(ByVal Node As String, ByVal Text As String)
        Find(Node, Text)
        Using Boxes As New MessageBoxes
            Forms.frmEditWindow.DeleteToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Are you sure want to delete"}))
        End Using
        Assert.That(Find(Node, Text), [Is].EqualTo(0))
    End Sub

    ''' <summary>A master saved from its menu item, refused again and without a name, then found,
    ''' renamed and deleted through the Analysis Window.</summary>
    Private Shared Sub Master(ByVal Menu As ToolStripMenuItem, ByVal Box As Func(Of TextBox), ByVal Node As String, ByVal Name As String, ByVal Duplicate As String, ByVal Empty As String)
        Menu.PerformClick()
        Assert.That(Save(Box(), Name), [Is].Empty)
        Assert.That(Save(Box(), Name), [Is].EqualTo({Duplicate}))
        Assert.That(Save(Box(), ""), [Is].EqualTo({Empty}))
        Box().FindForm().Close()
        Open(Node, Name, Function() Box().FindForm(), Sub() Save(Box(), Name & "2"))
        Delete(Node, Name & "2")
    End Sub

    <Test>
    Public Sub Category()
        Master(Forms.frmMain.CategoryToolStripMenuItem, Function() Forms.frmCategory.txtCategory, "Category", "SNACKS", "Category already Exist", "You please enter Category")
    End Sub

    <Test>
    Public Sub Manufacturer()
        Master(Forms.frmMain.ManufacturerToolStripMenuItem, Function() Forms.frmManufacturer.txtMnf, "Manufacturer", "ACME", "Manufacturer already Exist", "You please enter Manufacturer")
    End Sub

    <Test>
    Public Sub Salesman()
        Master(Forms.frmMain.SalesmanToolStripMenuItem, Function() Forms.frmEmployee.txtCode, "Salesman", "RAVI", "SalesMan Code already Exist", "You please enter SalesMan Code")
    End Sub

    <Test>
    Public Sub AccountGroup()
        Master(Forms.frmMain.AccountGroupToolStripMenuItem, Function() Forms.frmAccountGroup.txtAccountGroup, "AccountGroup", "LOANS", "Account Group already Exist", "You please enter Account Group")
    End Sub

    <Test>
    Public Sub HSNCode()
        Master(Forms.frmMain.HSNCodeToolStripMenuItem, Function() Forms.frmHSN.txtHSNCode, "HSNCODE", "1905", "HSN Code already Exist", "You please enter HSN Code")
    End Sub

    <Test>
    Public Sub LedgerWithOpeningBalanceJoinsTheLedgerList()
        Master(Forms.frmMain.LedgerToolStripMenuItem, Function() Forms.frmLedger.txtLedgerName, "Ledger", "RENT", "Ledger already Exist", "You Must Enter Ledger Name")
        Forms.frmMain.LedgerToolStripMenuItem.PerformClick()
        Forms.frmLedger.txtOpBalance.Text = "500"
        Forms.frmLedger.rdoCr.Checked = True
        Save(Forms.frmLedger.txtLedgerName, "BANK LOAN")
        Forms.frmLedger.Close()
        Dim Id As Integer = Find("Ledger", "BANK LOAN")
        Assert.That(db.GetAmount("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [DrLID]=" & Id), [Is].EqualTo(-500))
        Assert.That(dtLM.Select("[LedgerID]=" & Id & " AND [LedgerName]='BANK LOAN'"), [Is].Not.Empty)
    End Sub

    <Test>
    Public Sub AreaFromTheCustomerF3Key()
        Forms.frmMain.CustomerToolStripMenuItem.PerformClick()
        Press(Forms.frmParty.cboArea, Keys.F3)
        Dim a As frmArea = Forms.frmMain.MdiChildren.OfType(Of frmArea).Single()
        Assert.That(Save(a.txtArea, "NORTH"), [Is].Empty)
        Assert.That(Forms.frmParty.cboArea.Text, [Is].EqualTo("NORTH"))
        Press(Forms.frmParty.cboArea, Keys.F3)
        a = Forms.frmMain.MdiChildren.OfType(Of frmArea).Single()
        Assert.That(Save(a.txtArea, "NORTH"), [Is].EqualTo({"Area already Exist"}))
        Assert.That(Save(a.txtArea, ""), [Is].EqualTo({"You please enter Area"}))
        a.Close()
        Forms.frmParty.Close()
        a = Forms.frmArea
        a.LoadWindow(True, db.GetID("SELECT [AreaID] FROM [tblArea] WHERE [Area]='NORTH'"), False, Nothing)
        a.Show()
        Assert.That(Save(a.txtArea, "NORTH EAST"), [Is].Empty)
        Assert.That(a.IsDisposed, [Is].True)
        Assert.That(db.isExist("SELECT [AreaID] FROM [tblArea] WHERE [Area]='NORTH EAST'"), [Is].True)
    End Sub
End Class
