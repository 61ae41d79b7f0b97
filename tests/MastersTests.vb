Imports System.Reflection
Imports System.Windows.Forms

<TestFixture, LeavesDemoLoggedIn>
Public Class MastersTests
    ''' <summary>
    ''' Shared by the helpers and tests for direct checks of what the forms saved.
    ''' </summary>
    Private Shared db As New clsdbConnect("")

    <OneTimeSetUp>
    Public Sub Start()
        ' The main window's Load opens its own login window.
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        ' Messages are pumped until the global dtIM is set; Pump gives up after 20 seconds.
        Pump(Function() dtIM IsNot Nothing)
    End Sub

    <OneTimeTearDown>
    Public Sub CloseWindows()
        ' Closes every window the tests left open, once all tests have run.
        Forms.frmMain.CloseAllFormsToolStripMenuItem.PerformClick()
    End Sub

    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        ' Pump returns on timeout without failing; a condition that never comes true shows up in
        ' the caller's next assertion.
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Done() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Sub Press(ByVal c As Control, ByVal Key As Keys)
        ' Calls the control's protected OnKeyDown through reflection, so the key reaches the
        ' control's handlers without the control needing focus or a real keystroke.
        c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(Key)})
    End Sub

    ''' <summary>Types Text into Box and presses the form's Save; the messages it showed.</summary>
    Private Shared Function Save(ByVal Box As TextBox, ByVal Text As String) As List(Of String)
        Using Boxes As New MessageBoxes
            Box.Text = Text
            ' Controls.Find with True also searches nested containers, and the first control named
            ' btnSave is clicked.
            CType(Box.FindForm().Controls.Find("btnSave", True)(0), Button).PerformClick()
            Return Boxes.Texts
        End Using
    End Function

    ''' <summary>Lists a master in the Analysis Window and makes the row showing Text in its first
    ''' column active; the row's id, or 0.</summary>
    Private Shared Function Find(ByVal Node As String, ByVal Text As String) As Integer
        Dim w = Forms.frmEditWindow
        Forms.frmMain.EditWindowToolStripMenuItem.PerformClick()
        ' Clearing the selection first makes selecting the same node again a real change, so the
        ' grid reloads with fresh rows.
        w.trvMain.SelectedNode = Nothing
        w.trvMain.SelectedNode = w.trvMain.Nodes("Masters").Nodes(Node)
        ' The loop compares column 2 and returns column 1 as the ID. Unlike Listed in the other
        ' fixture, it also reads the last row.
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
        ' Polls every 50 ms, because ShowWindow may open the form modally and block. Once the form
        ' is visible the timer stops and runs Act; Pump then waits until it has stopped.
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
        ' Once deleted, the row no longer appears, so Find returns 0.
        Assert.That(Find(Node, Text), [Is].EqualTo(0))
    End Sub

    ''' <summary>A master saved from its menu item, refused again and without a name, then found,
    ''' renamed and deleted through the Analysis Window.</summary>
    Private Shared Sub Master(ByVal Menu As ToolStripMenuItem, ByVal Box As Func(Of TextBox), ByVal Node As String, ByVal Name As String, ByVal Duplicate As String, ByVal Empty As String)
        Menu.PerformClick()
        ' A first save succeeds silently, the same name again gives the duplicate message, and an
        ' empty name gives the empty message.
        Assert.That(Save(Box(), Name), [Is].Empty)
        Assert.That(Save(Box(), Name), [Is].EqualTo({Duplicate}))
        Assert.That(Save(Box(), ""), [Is].EqualTo({Empty}))
        ' The entry form is closed so that Open can show it again for the row it finds.
        Box().FindForm().Close()
        ' The found row is renamed by adding "2", and that new name is the one deleted.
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
        ' A credit opening balance of 500 must show up as debits minus credits of -500 in its
        ' OpeningBalance rows.
        Forms.frmLedger.txtOpBalance.Text = "500"
        Forms.frmLedger.rdoCr.Checked = True
        Save(Forms.frmLedger.txtLedgerName, "BANK LOAN")
        Forms.frmLedger.Close()
        Dim Id As Integer = Find("Ledger", "BANK LOAN")
        Assert.That(db.GetAmount("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [DrLID]=" & Id), [Is].EqualTo(-500))
        ' After saving, the global dtLM must also hold the new ledger under its ID.
        Assert.That(dtLM.Select("[LedgerID]=" & Id & " AND [LedgerName]='BANK LOAN'"), [Is].Not.Empty)
    End Sub

    <Test>
    Public Sub AreaFromTheCustomerF3KeyFoundAndDeleted()
        Forms.frmMain.CustomerToolStripMenuItem.PerformClick()
        ' F3 on the area combo opens frmArea as an MDI child; after a save, the combo shows the
        ' new area.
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
        Open("Area", "NORTH", Function() Forms.frmArea, Sub() Save(Forms.frmArea.txtArea, "NORTH EAST"))
        Delete("Area", "NORTH EAST")
    End Sub
    <Test>
    Public Sub EnterGoesToTheNextBoxAndShiftEnterBack()
        ' This frmArea is a new instance, not the shared one under Forms, so it can be shown with
        ' ShowDialog.
        Dim a As New frmArea
        a.LoadWindow(False, 0, False, Nothing)
        Dim Seen As New List(Of String)
        ' Each step runs from the window's own message loop, which moves the focus on the keys
        ' that SendKeys types. A window manager gives the window the X input focus they go to.
        Dim Steps As New Queue(Of Action)({
            Sub()
                ' These are the X11 backend types inside the Windows Forms assembly.
                ' Hwnd.ObjectFromHandle gives the native window behind the form, and
                ' XSetInputFocus gives it focus with RevertTo 2, which is RevertToParent, and time
                ' zero, which is CurrentTime.
                Dim Hwnd As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd").GetMethod("ObjectFromHandle").Invoke(Nothing, {a.Handle})
                XSetInputFocus(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("DisplayHandle", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hwnd.WholeWindow, 2, IntPtr.Zero)
                a.txtArea.Focus()
                ' Enter in the area box must move the focus to txtDescription, and Shift+Enter in
                ' the description must move it back.
                Press(a.txtArea, Keys.Enter)
            End Sub,
            Sub()
                Seen.Add(a.ActiveControl.Name)
                Press(a.txtDescription, Keys.Enter Or Keys.Shift)
            End Sub,
            Sub()
                Seen.Add(a.ActiveControl.Name)
                a.Close()
            End Sub})
        Using t As New Timer With {.Interval = 200}
            ' Each tick runs the next queued step; once the queue is empty, later ticks do
            ' nothing.
            AddHandler t.Tick, Sub() If Steps.Count > 0 Then Steps.Dequeue()()
            t.Start()
            ' ShowDialog blocks until the third step closes the form; the timer keeps firing from
            ' the dialog's message loop.
            a.ShowDialog()
        End Using
        Assert.That(Seen, [Is].EqualTo({"txtDescription", "txtArea"}))
    End Sub

    <Runtime.InteropServices.DllImport("libX11")>
    Private Shared Function XSetInputFocus(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal RevertTo As Integer, ByVal Time As IntPtr) As Integer
    End Function

    <Test>
    Public Sub ItemWithManufacturerAndHSNFromItsF3Keys()
        Forms.frmMain.ItemMasterToolStripMenuItem.PerformClick()
        Dim f = Forms.frmItem
        Press(f.cboMnf, Keys.F3)
        Save(Forms.frmMain.MdiChildren.OfType(Of frmManufacturer).Single().txtMnf, "BRITANNIA")
        Press(f.cboHSN, Keys.F3)
        Dim h = Forms.frmMain.MdiChildren.OfType(Of frmHSN).Single()
        ' A GST of 18 is expected to be saved as IGST 18 with CGST and SGST of 9 each.
        h.txtGST.Text = "18"
        Save(h.txtHSNCode, "190590")
        ' The category is typed rather than picked, and the assertion below expects that text to
        ' be saved as given.
        f.cboCategory.Text = "BISCUITS"
        f.txtItemName.Text = "MARIE GOLD"
        f.txtPRate.Text = "20" : f.txtSRate.Text = "25" : f.txtMRP.Text = "30"
        Assert.That(Save(f.txtItemCode, "MG01"), [Is].Empty)
        Dim Row As DataRow = db.GetDataTable("SELECT [Category],[Mnf],[HSNCode],[IGST],[CGST],[SGST],[PRate],[SRate],[MRP] FROM [tblItemMaster] WHERE [ItemCode]='MG01'").Rows(0)
        Assert.That(Row.ItemArray, [Is].EqualTo({"BISCUITS", "BRITANNIA", "190590", 18, 9, 9, 20, 25, 30}))
        f.txtItemName.Text = "MARIE"
        ' The same code with a different name is still refused.
        Assert.That(Save(f.txtItemCode, "MG01"), [Is].EqualTo({"ItemCode already Exist"}))
        f.txtItemName.Text = ""
        Assert.That(Save(f.txtItemCode, "MG09"), [Is].EqualTo({"Please Enter Item Name"}))
        f.Close()
        Open("Item", "MG01", Function() Forms.frmItem, Sub() Save(Forms.frmItem.txtItemCode, "MG02"))
        ' The shared dtIM must follow the rename here and the delete below.
        Assert.That(dtIM.Select("[ItemCode]='MG02'"), [Is].Not.Empty)
        Delete("Item", "MG02")
        Assert.That(dtIM.Select("[ItemCode]='MG02'"), [Is].Empty)
    End Sub

    <TestCase("Customer")>
    <TestCase("Supplier")>
    Public Sub Party(ByVal Party As String)
        ' For example, "Customer" gives the code "CUSTOMER 1", and the menu item is looked up by
        ' the name "CustomerToolStripMenuItem".
        Dim Code As String = Party.ToUpper & " 1"
        Forms.frmMain.MastersToolStripMenuItem.DropDownItems(Party & "ToolStripMenuItem").PerformClick()
        Dim f = Forms.frmParty
        f.txtName.Text = Party & " One"
        Assert.That(Save(f.txtCode, Code), [Is].Empty)
        ' The code is saved as LedgerName, with the party type in upper case as its AccountGroup.
        Assert.That(db.GetValue("SELECT [AccountGroup] FROM [tblLedger] WHERE [LedgerName]='" & Code & "'"), [Is].EqualTo(Party.ToUpper))
        f.txtName.Text = "Another"
        Assert.That(Save(f.txtCode, Code), [Is].EqualTo({"Party already Exist"}))
        f.txtName.Text = ""
        Assert.That(Save(f.txtCode, "X"), [Is].EqualTo({"You Must Enter Name"}))
        f.Close()
        Open(Party, Code, Function() Forms.frmParty, Sub() Save(Forms.frmParty.txtCode, Code & "A"))
        Delete(Party, Code & "A")
    End Sub

    <Test>
    Public Sub OpeningBalanceAndStockAreDatedTheFirstDayOfTheYear()
        Forms.frmMain.CustomerToolStripMenuItem.PerformClick()
        Forms.frmParty.txtName.Text = "Opening Customer"
        Forms.frmParty.txtOpBalance.Text = "100"
        DayFirst(Sub() Assert.That(Save(Forms.frmParty.txtCode, "OPENING CUSTOMER"), [Is].Empty))
        Forms.frmParty.Close()
        ' Whatever day DayFirst runs the save on, the opening balance's accounts rows must all
        ' carry the year's first date.
        Assert.That(db.GetDataTable("SELECT DISTINCT [TrDate] FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [VchId]=(SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='OPENING CUSTOMER')", True).Rows.Cast(Of DataRow).Select(Function(r) r(0)), [Is].EqualTo({FyStartDate.Date}))
        Forms.frmMain.ItemMasterToolStripMenuItem.PerformClick()
        Forms.frmItem.txtItemName.Text = "OPENING ITEM"
        Forms.frmItem.txtOpStock.Text = "4"
        DayFirst(Sub() Assert.That(Save(Forms.frmItem.txtItemCode, "OP01"), [Is].Empty))
        Forms.frmItem.Close()
        ' The opening stock row must be dated the year's first day and carry a QtyIN of 4.
        Assert.That(db.GetDataTable("SELECT [VchDate],[QtyIN] FROM [tblStockHistory] WHERE [VchType]='Opening' AND [ItemID]=(SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='OP01')", True).Rows(0).ItemArray, [Is].EqualTo({FyStartDate.Date, 4}))
    End Sub

    <Test>
    Public Sub PriceListGivesAnItemItsRate()
        Forms.frmMain.ItemMasterToolStripMenuItem.PerformClick()
        Forms.frmItem.txtItemName.Text = "PRICED ITEM"
        Save(Forms.frmItem.txtItemCode, "PL01")
        Forms.frmItem.Close()
        Forms.frmMain.PriceListToolStripMenuItem.PerformClick()
        Dim f = Forms.frmPriceList
        f.txtPriceList.Text = "WHOLESALE"
        f.rdoFix.Checked = True
        f.btnAdd.PerformClick()
        f.cboPriceList.Text = "WHOLESALE"
        f.btnShow.PerformClick()
        ' Single throws unless exactly one grid row shows PL01 in the ICo column.
        Dim r As Integer = Enumerable.Range(1, f.grd.Rows - 1).Single(Function(i) f.grd.Cell(i, frmPriceList.ICo).Text = "PL01")
        f.grd.Cell(r, frmPriceList.Rat).Text = "18.5"
        Using Boxes As New MessageBoxes
            f.btnSave.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Price Updated"}))
        End Using
        f.Close()
        ' The Rat cell typed as 18.5 must be stored as that item's rate under WHOLESALE.
        Assert.That(db.GetAmount("SELECT [Rate] FROM [tblPriceListDetail],[tblPriceList] WHERE [tblPriceListDetail].[PriceListId]=[tblPriceList].[PriceListId] AND [PriceList]='WHOLESALE' AND [ItemCode]='PL01'"), [Is].EqualTo(18.5))
    End Sub

    <Test>
    Public Sub NewUserLogsIn()
        Forms.frmMain.UserToolStripMenuItem.PerformClick()
        Dim f = Forms.frmUser
        f.txtDisplayName.Text = "Cashier"
        f.txtPassword.Text = "pw1"
        f.txtConPassword.Text = "pw2"
        ' A password and confirmation that differ must give one message and save nothing.
        Assert.That(Save(f.txtUserName, "cashier"), [Is].EqualTo({"Check your Password"}))
        f.txtConPassword.Text = "pw1"
        Assert.That(Save(f.txtUserName, "cashier"), [Is].Empty)
        f.Close()
        Try
            Using Boxes As New MessageBoxes
                Login("cashier", "pw1")
                Assert.That(Boxes.Texts, [Is].Empty)
            End Using
            Assert.That(Forms.frmMain.ToolStripStatusUserName.Text, [Is].EqualTo("Cashier"))
            ' The new user is expected in the ADMIN group.
            Assert.That(UserGroup, [Is].EqualTo("ADMIN"))
        Finally
            ' Finally logs back in with Login's defaults, so the tests that follow run as before.
            Login()
        End Try
    End Sub

    ''' <summary>
    ''' Passed to the search as the receiver of its pick; LedgerLoad stores the ID and name joined
    ''' by a space.
    ''' </summary>
    Public Class Picker
        Public Picked As String
        Public Sub LedgerLoad(ByVal LID As Integer, ByVal LName As String)
            Picked = LID & " " & LName
        End Sub
    End Class

    <Test>
    Public Sub PartySearchListsAndPicksACustomer()
        Forms.frmMain.CustomerToolStripMenuItem.PerformClick()
        Forms.frmParty.txtName.Text = "Zeta"
        Save(Forms.frmParty.txtCode, "ZETA TRADERS")
        Forms.frmParty.Close()
        ' Any search window left open is closed before the menu item opens it again.
        Forms.frmPartySearch.Close()
        Forms.frmMain.CustomerSearchToolStripMenuItem.PerformClick()
        Dim f = Forms.frmPartySearch
        Dim p As New Picker
        f.Search("Z"c, p)
        ' The test waits, pumping messages, until the search has filled the grid.
        Pump(Function() f.dgv.Rows.Count > 0)
        Assert.That(f.dgv.Rows(0).Cells("PartyName").Value, [Is].EqualTo("Zeta"))
        ' Enter on the search form must pass the customer's ledger ID and code to Picker and close
        ' the form, leaving it disposed.
        Press(f, Keys.Enter)
        Assert.That(p.Picked, [Is].EqualTo(Find("Customer", "ZETA TRADERS") & " ZETA TRADERS"))
        Assert.That(f.IsDisposed, [Is].True)
    End Sub
End Class
