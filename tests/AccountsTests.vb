Imports System.Windows.Forms

<TestFixture, LeavesDemoLoggedIn>
Public Class AccountsTests
    ''' <summary>
    ''' One database helper is shared by every test. It seeds ledgers, sales and items and reads the
    ''' tables directly, so results are checked apart from what the windows display.
    ''' </summary>
    Private ReadOnly obj As New clsdbConnect("")

    <OneTimeSetUp>
    Public Sub Start()
        ' Login runs inside a MessageBoxes scope, so any message it raises is collected there, as
        ' Save relies on. frmMain is shown afterwards because Open works by clicking its menu
        ' items.
        Using New MessageBoxes
            Login()
        End Using
        Forms.frmMain.Show()
    End Sub

    ''' <summary>
    ''' Creates an active ledger with the next free ID from GetMaxID, using the name as both ledger
    ''' and alias name, and returns that ID for Balance. The tests pass group 10 for ledgers they
    ''' later search as customers and 11 for suppliers.
    ''' </summary>
    Private Function NewLedger(ByVal Name As String, ByVal Group As Integer) As Integer
        Dim ID As Integer = obj.GetMaxID("[LedgerID]", "[tblLedger]")
        obj.ExecuteQuery("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[Active]) VALUES (" & ID & ",'" & Name & "','" & Name & "'," & Group & ",'True')")
        Return ID
    End Function

    ''' <summary>Opens a voucher the way the main window's menu does.</summary>
    Private Function Open(Of T As Form)(ByVal Item As ToolStripMenuItem) As T
        ' Last throws if no window of type T is open after the click.
        Item.PerformClick()
        Return Forms.frmMain.MdiChildren.OfType(Of T)().Last()
    End Function

    ''' <summary>Saves with F2 and returns the messages it showed.</summary>
    Private Function Save(ByVal f As Form) As List(Of String)
        Using b As New MessageBoxes
            ' The form's non-public Save handler is invoked by reflection with the form as sender.
            ' An exception thrown inside it arrives wrapped in a TargetInvocationException. An
            ' empty returned list means the voucher saved without showing any message.
            f.GetType().GetMethod("Save", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
            Return b.Texts
        End Using
    End Function

    ''' <summary>A ledger's balance as the ledger report sums it.</summary>
    Private Function Balance(ByVal LedgerID As Integer) As Double
        ' Debits minus credits of the rows whose DrLID is the ledger, so a net debit is positive:
        ' the journal test's debit ledger reads 300 and its credit ledger -300.
        Return obj.GetAmount("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [DrLID]=" & LedgerID)
    End Function

    ''' <summary>
    ''' Grid columns 2, 3 and 4 hold ledger name, debit and credit. An empty string leaves that side
    ''' blank, as the one-sided line in the refusal test does.
    ''' </summary>
    Private Sub Line(ByVal grd As FlexCell.Grid, ByVal Row As Integer, ByVal Ledger As String, ByVal Debit As String, ByVal Credit As String)
        grd.Cell(Row, 2).Text = Ledger
        grd.Cell(Row, 3).Text = Debit
        grd.Cell(Row, 4).Text = Credit
    End Sub

    ''' <summary>The balance the party search lists for a customer or supplier.</summary>
    Private Function PartyBalance(ByVal Party As String, ByVal Name As String) As Double
        ' Only row 0 is read, so the name must match just the ledger the test created; each test
        ' uses a ledger name of its own.
        Dim s As frmPartySearch = Forms.frmPartySearch
        s.LoadWindow(Party)
        s.chkBalance.Checked = True
        s.txtItem.Text = Name
        s.btnSearch.PerformClick()
        ' The search's background worker is started directly. DoEvents then lets its completion
        ' and the grid update run on this thread, and the wait ends only once the worker is idle
        ' and the grid has a row.
        s.bw.RunWorkerAsync()
        While s.bw.IsBusy OrElse s.dgv.Rows.Count = 0
            Application.DoEvents()
        End While
        Return CDbl(s.dgv.Rows(0).Cells("Balance").Value)
    End Function

    <Test>
    Public Sub ReceiptFromCustomerLowersItsBalanceAndReloads()
        NewLedger("RECEIPT CUSTOMER", 10)
        ' Only the ledger is set by text; cboAccount is left alone, so the CASH checked after
        ' reloading is the account the receipt window fills in by itself.
        Dim f As frmAccounts = Open(Of frmAccounts)(Forms.frmMain.RecieptToolStripMenuItem)
        f.cboLedger.Text = "RECEIPT CUSTOMER"
        f.txtAmount.Text = "500"
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        ' A receipt credits the customer, so a new customer with no other entries ends at -500.
        Assert.That(PartyBalance("Customer", "RECEIPT CUSTOMER"), [Is].EqualTo(-500))
        Dim g As New frmAccounts
        ' The highest Receipt VchId is taken as the voucher just saved. Reopening it with True
        ' must bring back the saved ledger, account and amount.
        g.LoadWindow("Receipt", True, obj.GetID("SELECT MAX([VchId]) FROM [tblAccountsVoucher] WHERE [VchType]='Receipt'"))
        g.Show()
        Assert.That({g.cboLedger.Text, g.cboAccount.Text, g.txtAmount.Text}, [Is].EqualTo({"RECEIPT CUSTOMER", "CASH", "500"}))
        g.Close()
    End Sub

    <Test>
    Public Sub JournalBetweenTwoLedgersBalancesAndReloads()
        ' Both ledgers are new, so their balances start at zero and the expected values are the
        ' journal amounts themselves.
        Dim A As Integer = NewLedger("JOURNAL DEBIT", 6), B As Integer = NewLedger("JOURNAL CREDIT", 5)
        Dim f As frmJournal = Open(Of frmJournal)(Forms.frmMain.JournalToolStripMenuItem)
        Line(f.grd, 1, "JOURNAL DEBIT", "300", "")
        Line(f.grd, 2, "JOURNAL CREDIT", "", "300")
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        Dim ID As Integer = obj.GetID("SELECT MAX([VchId]) FROM [tblJournal] WHERE [VchType]='Journal'")
        Assert.That({Balance(A), Balance(B)}, [Is].EqualTo({300, -300}))
        ' The rows this voucher wrote under TrType Journal must net to zero: 300 debit against 300
        ' credit.
        Assert.That(obj.GetAmount("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [TrType]='Journal' AND [VchId]=" & ID), [Is].EqualTo(0))
        Dim g As New frmJournal
        g.LoadWindow("Journal", True, ID)
        g.Show()
        ' Reloading fills the grid from the saved voucher, and the total labels show two decimals,
        ' so 300 becomes 300.00.
        Assert.That({g.grd.Cell(1, 2).Text, g.grd.Cell(2, 2).Text, g.lblDebit.Text, g.lblCredit.Text}, [Is].EqualTo({"JOURNAL DEBIT", "JOURNAL CREDIT", "300.00", "300.00"}))
        g.Close()
    End Sub

    <Test>
    Public Sub ContraMovesCashToBank()
        ' These ledgers carry entries from other tests, so balances are read first and only the
        ' change is checked.
        Dim Cash As Double = Balance(LI.Cash), Bank As Double = Balance(LI.Bank)
        Dim f As frmJournal = Open(Of frmJournal)(Forms.frmMain.ContraToolStripMenuItem)
        Line(f.grd, 1, "BANK", "200", "")
        Line(f.grd, 2, "CASH", "", "200")
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        ' Bank is debited 200 and Cash credited 200, so Bank rises by 200 and Cash falls by 200.
        Assert.That({Balance(LI.Cash) - Cash, Balance(LI.Bank) - Bank}, [Is].EqualTo({-200, 200}))
    End Sub

    <Test>
    Public Sub PaymentToSupplierLowersWhatIsOwed()
        NewLedger("PAYMENT SUPPLIER", 11)
        Dim f As frmAccounts = Open(Of frmAccounts)(Forms.frmMain.PaymentToolStripMenuItem)
        f.cboLedger.Text = "PAYMENT SUPPLIER"
        ' The account is set explicitly here, so the payment comes from BANK rather than the
        ' account the window picks by itself.
        f.cboAccount.Text = "BANK"
        f.txtAmount.Text = "400"
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        Assert.That(PartyBalance("Supplier", "PAYMENT SUPPLIER"), [Is].EqualTo(-400))
    End Sub

    <Test>
    Public Sub BillWiseReceiptSettlesPartOfACreditBill()
        Dim Cust As Integer = NewLedger("BILLWISE CUSTOMER", 10)
        Dim Inv As Integer = obj.GetMaxID("[InvId]", "[tblSales]")
        ' A credit sale of 1000 is written straight into tblSales on the login date, giving the
        ' new customer one open bill.
        obj.ExecuteQuery("INSERT INTO [tblSales] ([InvId],[InvNo],[InvDate],[VchType],[MOP],[LedgerId],[Party],[BillAmt],[Cancelled]) VALUES (" & Inv & ",'BW" & Inv & "','" & LoginDate & "','Sales','Credit'," & Cust & ",'BILLWISE CUSTOMER',1000,'False')")
        AsSaved("tblSales", Inv)
        ' BillWise makes the receipt window show the party's bills in its grid. The Finally sets
        ' it back to False so later tests get the plain window even when an assertion fails.
        BillWise = True
        Try
            Dim f As frmAccounts = Open(Of frmAccounts)(Forms.frmMain.RecieptToolStripMenuItem)
            f.cboLedger.Text = "BILLWISE CUSTOMER"
            ' Two grid rows mean row 0 plus the one bill. Column 5 holds what is still due on it:
            ' the full 1000.
            Assert.That({f.grd.Rows, Val(f.grd.Cell(1, 5).Text)}, [Is].EqualTo({2, 1000}))
            ' Entering 250 against the bill in column 6 must set the voucher amount to 250.
            f.grd.Cell(1, 6).Text = "250"
            Assert.That(f.txtAmount.Text, [Is].EqualTo("250"))
            Assert.That(Save(f), [Is].Empty)
            Dim d As DataTable = obj.GetDataTable("SELECT [InvId],[InvNo],[BillAmt],[Amount] FROM [tblAccountsVoucherDetails] WHERE [InvId]=" & Inv)
            ' InvNo is BW plus the InvId, so stripping BW lets every column compare as a number:
            ' with InvId 42 the row reads 42, 42, 1000, 250.
            Assert.That(d.Rows(0).ItemArray.Select(Function(v) Val(v.ToString.Replace("BW", ""))), [Is].EqualTo({Inv, Inv, 1000, 250}))
            ' Choosing the ledger again reloads the bills, and the bill must now show 1000 less
            ' the 250 received.
            f.cboLedger.Text = "BILLWISE CUSTOMER"
            Assert.That(Val(f.grd.Cell(1, 5).Text), [Is].EqualTo(750))
            f.Close()
        Finally
            BillWise = False
        End Try
    End Sub

    <Test>
    Public Sub ProductionTurnsRawItemsIntoFinishedStockAndReloads()
        Dim Items As New List(Of Integer)
        ' Three new stock items at purchase rate 10: two are consumed and one is produced.
        For Each Code As String In {"PROD RAW A", "PROD RAW B", "PROD FINISHED"}
            Dim ID As Integer = obj.GetMaxID("[ItemID]", "[tblItemMaster]")
            obj.ExecuteQuery("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[PRate],[SRate],[MRP],[CRate],[ItemType],[Active]) VALUES (" & ID & ",'" & Code & "','" & Code & "',10,15,20,10,'STOCK ITEM','True')")
            Items.Add(ID)
        Next
        Dim f As frmProduction = Open(Of frmProduction)(Forms.frmMain.ProductionToolStripMenuItem)
        f.grdRaw.Cell(1, 2).Text = "PROD RAW A"
        f.grdRaw.Cell(1, 4).Text = "2"
        f.grdRaw.Cell(2, 2).Text = "PROD RAW B"
        f.grdRaw.Cell(2, 4).Text = "3"
        f.grdFinished.Cell(1, 2).Text = "PROD FINISHED"
        f.grdFinished.Cell(1, 4).Text = "1"
        f.grdFinished.Cell(1, 5).Text = "50"
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        ' Quantity in minus quantity out over all stock history per item. Since the items are new,
        ' this gives raw A -2, raw B -3 and the finished item +1.
        Dim Stock = Items.Select(Function(i) obj.GetAmount("SELECT SUM([QtyIN])-SUM([QtyOut]) FROM [tblStockHistory] WHERE [ItemID]=" & i))
        Assert.That(Stock, [Is].EqualTo({-2, -3, 1}))
        Dim g As New frmProduction
        g.LoadWindow("Production", True, obj.GetID("SELECT MAX([VchId]) FROM [tblProduction]"))
        g.Show()
        ' lblQtyOut sums the raw quantities, 2 + 3 = 5, and lblAmount shows the finished line's 50
        ' with two decimals.
        Assert.That({g.grdRaw.Cell(2, 2).Text, g.grdFinished.Cell(1, 2).Text, g.lblQtyOut.Text, g.lblAmount.Text}, [Is].EqualTo({"PROD RAW B", "PROD FINISHED", "5", "50.00"}))
        g.Close()
    End Sub

    <Test>
    Public Sub VoucherWithoutLedgerOrAmountIsRefused()
        ' Comparing the row count before and after shows that none of the refused saves wrote
        ' anything to tblAccounts.
        Dim Rows As Integer = obj.GetCount("SELECT COUNT(*) FROM [tblAccounts]")
        Dim f As frmAccounts = Open(Of frmAccounts)(Forms.frmMain.PaymentToolStripMenuItem)
        f.txtAmount.Text = "100"
        ' Each refused save must show exactly one message. The first attempt has an amount but no
        ' ledger, so the ledger is checked on its own before the amount.
        Assert.That(Save(f), [Is].EqualTo({"Select the Ledger from the list"}))
        f.cboLedger.Text = "<GENERAL SUPPLIER>"
        f.txtAmount.Text = ""
        Assert.That(Save(f), [Is].EqualTo({"Amount should be greater than zero"}))
        f.Close()
        Dim j As frmJournal = Open(Of frmJournal)(Forms.frmMain.JournalToolStripMenuItem)
        ' A ledger name not in the list is refused before totals are compared. Writing CASH into
        ' the same row then leaves 100 debit against no credit.
        Line(j.grd, 1, "NO SUCH LEDGER", "100", "")
        Assert.That(Save(j), [Is].EqualTo({"Select the Ledger from the list"}))
        Line(j.grd, 1, "CASH", "100", "")
        Assert.That(Save(j), [Is].EqualTo({"Debit and Credit totals should be equal"}))
        j.Close()
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblAccounts]"), [Is].EqualTo(Rows))
    End Sub

    <Test>
    Public Sub DeletingAVoucherRemovesAllItWrote()
        NewLedger("DELETED CUSTOMER", 10)
        Dim f As frmAccounts = Open(Of frmAccounts)(Forms.frmMain.RecieptToolStripMenuItem)
        f.cboLedger.Text = "DELETED CUSTOMER"
        f.txtAmount.Text = "75"
        Assert.That(Save(f), [Is].Empty)
        f.Close()
        Dim ID As Integer = obj.GetID("SELECT MAX([VchId]) FROM [tblAccountsVoucher]")
        ' SP_TransDelete must report success, and then the header, the details and the Receipt
        ' postings for that VchId are each checked to be gone.
        Assert.That(obj.SP_TransDelete(4, ID, "Receipt"), [Is].True)
        Assert.That({"tblAccountsVoucher", "tblAccountsVoucherDetails"}.Select(Function(t) obj.GetCount("SELECT COUNT(*) FROM [" & t & "] WHERE [VchId]=" & ID)), [Is].EqualTo({0, 0}))
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='Receipt' AND [VchId]=" & ID), [Is].EqualTo(0))
    End Sub
End Class
