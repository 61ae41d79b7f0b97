Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Sales vouchers from the main window's menu, with the program shown and logged in as a user
''' starts it. Items, batches and customers get names unique to the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class SalesTests
    ''' <summary>
    ''' Database helper used both to seed the rows these tests need and to read back what each save
    ''' wrote.
    ''' </summary>
    Private ReadOnly db As New clsdbConnect("")
    ''' <summary>
    ''' Five upper-case hex characters from a new GUID, added to every item, batch and customer code
    ''' so this run's rows stand apart from earlier ones; item A, for example, becomes "A" followed
    ''' by the tag.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' Snapshot of the global switches, taken before each test and written back after it, so a test
    ''' that changes a switch does not carry that change into the next test.
    ''' </summary>
    Private Flags As Object()

    <OneTimeSetUp>
    Public Sub StartProgram()
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        ' Pumps the message loop until the login has filled dtLM, so the seeding below runs only
        ' after that.
        Pump(Function() dtLM IsNot Nothing)
        ' The two customers are in different states: the Kerala one is expected to get CGST plus
        ' SGST and the Tamil Nadu one IGST, as the first two tests check.
        Customer("IN", "Kerala - 32")
        Customer("TN", "Tamil nadu - 33")
        ' Item A sells at 100 with 18% GST and item B at 50 with 5%; S is the service item used by
        ' the Service voucher case.
        Item("A", 100, 120, 18, "STOCK ITEM")
        Item("B", 50, 60, 5, "STOCK ITEM")
        Item("S", 500, 500, 18, "SERVICE")
        ' A gets one batch row but two opening-stock entries, at MRP 120 rate 100 and at MRP 130
        ' rate 110, so it has two prices to choose from; B gets a single entry at MRP 60 rate 50.
        Stock("A", 120, 100) : Stock("A", 130, 110) : Stock("B", 60, 50)
    End Sub

    <SetUp>
    Public Sub KeepFlags()
        ' The order of this array must match the indexes read back in CloseVouchers.
        Flags = {AdvancedSearch, BarCode, MultiBatchRate, GAutoRoundoff, IsRegistered, GLimitCredit}
    End Sub

    <TearDown>
    Public Sub CloseVouchers()
        AdvancedSearch = Flags(0) : BarCode = Flags(1) : MultiBatchRate = Flags(2) : GAutoRoundoff = Flags(3) : IsRegistered = Flags(4) : GLimitCredit = Flags(5)
        ' Vouchers are closed while MessageBoxes is active, so any prompt that a half-filled
        ' voucher shows on closing is caught and does not block the run.
        Using New MessageBoxes
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
    End Sub

    <Test>
    Public Sub InvoiceOfTypedItemsShowsGstTotalsSavesAndReloads()
        ' With rounding on, the expected figures add up as follows: 2 × 100 + 3 × 50 = 350
        ' taxable; CGST and SGST are each 9% of 200 plus 2.5% of 150 = 21.75; 350 + 43.50 − 10
        ' discount = 383.50, rounded up by 0.50 to 384.00.
        AdvancedSearch = False : GAutoRoundoff = True
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        PickCustomer(f, "IN")
        TypeItem(f, "A", 2)
        TypeItem(f, "B", 3)
        f.txtDiscount.Text = "10"
        Assert.That({f.lblTaxableAmt.Text, f.lblCGSTAmt.Text, f.lblSGSTAmt.Text, f.lblIGSTAmt.Text, f.txtRoundOff.Text, f.lblTotal.Text},
                    [Is].EqualTo({"350.00", "21.75", "21.75", "0.00", "0.50", "384.00"}))
        ' Kept so it can be matched against the saved row and against the bill shown after
        ' stepping back.
        Dim InvNo As String = f.txtInvNo.Text
        Assert.That(Save(f), [Is].Empty)

        ' The highest InvId is taken as the bill just saved; Fields turns Decimal values into
        ' Double, which is why the amounts compare as "384" and "10".
        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        Assert.That(Fields("SELECT [InvNo],[Party],[BillAmt],[Discount] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo({InvNo, "C" & Tag & "IN", "384", "10"}))
        ' The checks expect two detail rows for the two lines, five units out of stock (2 + 3) and
        ' 384 debited in the accounts.
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSalesDetails] WHERE [InvId]=" & Id), [Is].EqualTo(2))
        Assert.That(db.GetAmount("SELECT SUM([QtyOut]) FROM [tblStockHistory] WHERE [VchType]='Sales' AND [RefId]=" & Id), [Is].EqualTo(5))
        Assert.That(db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='Sales' AND [VchId]=" & Id), [Is].EqualTo(384))

        ' Stepping back from the fresh bill must load the one just saved, with its items in column
        ' 4; stepping forward again must give an empty bill with two grid rows that is not in edit
        ' mode.
        f.btnPrev.PerformClick()
        Assert.That({f.txtInvNo.Text, f.grd.Cell(1, 4).Text, f.grd.Cell(2, 4).Text, f.lblTotal.Text}, [Is].EqualTo({InvNo, "A" & Tag, "B" & Tag, "384.00"}))
        f.btnNext.PerformClick()
        Assert.That({f.grd.Rows, f.EditMode}, [Is].EqualTo({2, False}))
    End Sub

    <Test>
    Public Sub InvoiceToAnotherStateBySearchChargesIgstAndTakesMixedPaymentAtTheCashDesk()
        ' Items are entered through the item search window instead of the code list.
        AdvancedSearch = True
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        PickCustomer(f, "TN")
        SearchItem(f, "A", 2)
        SearchItem(f, "B", 3)
        ' The other-state customer gets no CGST; IGST is 18% of 200 plus 5% of 150 = 43.50, and
        ' 350 + 43.50 = 393.50.
        Assert.That({f.lblTaxableAmt.Text, f.lblCGSTAmt.Text, f.lblIGSTAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"350.00", "0.00", "43.50", "393.50"}))
        ' With Mixed, Save puts 100 into the cash desk, so the remaining 293.50 is expected on
        ' card and debited to the ledger with id 4.
        f.cboMOP.Text = "Mixed"
        Assert.That(Save(f, "100"), [Is].Empty)

        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        Assert.That(Fields("SELECT [Supply],[IGSTAmt],[Cash],[CardAmount] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo({"INTERSTATE", "43.5", "100", "293.5"}))
        Assert.That(db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='Sales' AND [DrLID]=4 AND [VchId]=" & Id), [Is].EqualTo(293.5))
    End Sub

    <Test>
    Public Sub BatchesComeByCodeBySearchAndByChosenRate()
        ' Lets the batch column take a code directly, and makes a batch that has several prices
        ' open a rate window.
        BarCode = True : MultiBatchRate = True
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        ' Typing B's batch code into row 1 fills the row with B's rate of 50.
        f.grd.Cell(1, frmSales.BCo).SetFocus()
        f.grd.Cell(1, frmSales.BCo).Text = "B" & Tag
        f.grd.Cell(2, frmSales.BCo).SetFocus()
        ' A space key in row 2's batch column opens the batch search; picking A's batch opens the
        ' rate window, where MRP 130 is chosen, giving rate 110 and taxable 50 + 110 = 160.
        Handler(f, "grd_KeyPress", New KeyPressEventArgs(" "c))
        Dim Found As frmBatchSearch = Forms.frmBatchSearch
        Found.Submit(Row(Found.dgv, "BatchCode", "A" & Tag))
        Dim Rates As frmBatchRate = Forms.frmBatchRate
        Rates.Submit(Row(Rates.dgv, "MRP", 130))
        Assert.That({f.grd.Cell(1, frmSales.Rat).Text, f.grd.Cell(2, frmSales.MRP).Text, f.grd.Cell(2, frmSales.Rat).Text, f.lblTaxableAmt.Text}, [Is].EqualTo({"50", "130", "110", "160.00"}))
        Assert.That(Save(f), [Is].Empty)

        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        ' One stock line of the saved bill must carry A's batch at MRP 130, and the reloaded bill
        ' must show both batch codes in the order they were entered.
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [VchType]='Sales' AND [MRP]=130 AND [BatchCode]='A" & Tag & "' AND [RefId]=" & Id), [Is].EqualTo(1))
        f.btnPrev.PerformClick()
        Assert.That({f.grd.Cell(1, frmSales.BCo).Text, f.grd.Cell(2, frmSales.BCo).Text}, [Is].EqualTo({"B" & Tag, "A" & Tag}))
    End Sub

    <Test>
    Public Sub SaveIsRefusedWhileARequiredFieldIsEmpty()
        AdvancedSearch = False
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        Dim Before As Integer = db.GetCount("SELECT COUNT(*) FROM [tblSales]")
        ' Each refusal is checked by the one message it shows: first an empty bill, then a credit
        ' bill with no party, then a quantity of zero even with Cash chosen.
        Assert.That(Save(f), [Is].EqualTo({"Please Enter Items to Save"}))
        TypeItem(f, "A", 1)
        f.cboMOP.Text = "Credit"
        Assert.That(Save(f), [Is].EqualTo({"You must select a Party for Credit Sales"}))
        f.cboMOP.Text = "Cash"
        f.grd.Cell(1, frmSales.Qty).Text = "0"
        Assert.That(Save(f), [Is].EqualTo({"Qty should be greater than zero"}))
        ' A sales order is refused without a party. At the end the number of sales rows must not
        ' have changed.
        Dim o As frmSales = Open("SalesOrderToolStripMenuItem")
        TypeItem(o, "A", 1)
        Assert.That(Save(o), [Is].EqualTo({"You must select a Party for Sales Order"}))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSales]"), [Is].EqualTo(Before))
    End Sub

    ''' <summary>
    ''' Each case gives the voucher type, the item code, the expected number of stock history rows
    ''' and whether any account rows are expected; the account rows are compared through Math.Sign,
    ''' so 1 means one or more.
    ''' </summary>
    <TestCase("PettySales", "A", 1, 1)>
    <TestCase("Quotation", "A", 0, 0)>
    <TestCase("SalesOrder", "A", 0, 0)>
    <TestCase("DeliveryNote", "A", 1, 0)>
    <TestCase("Service", "S", 0, 1)>
    Public Sub OtherVoucherSavesWithItsPostingsAndReloads(ByVal VchType As String, ByVal Code As String, ByVal Stock As Integer, ByVal Accounts As Integer)
        AdvancedSearch = False
        Dim f As frmSales = Open(If(VchType = "Service", "ServiceToolStripMenuItem", VchType & "ToolStripMenuItem"))
        PickCustomer(f, "IN")
        TypeItem(f, Code, 1)
        ' Kept so the reloaded voucher can be compared with the total shown before saving.
        Dim Total As String = f.lblTotal.Text
        Assert.That(Save(f), [Is].Empty)

        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        ' The saved row must carry the voucher type, and its stock and account rows are looked up
        ' under that same type name.
        Assert.That(db.GetValue("SELECT [VchType] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo(VchType))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & Id), [Is].EqualTo(Stock))
        Assert.That(Math.Sign(db.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchId]=" & Id)), [Is].EqualTo(Accounts))
        f.btnPrev.PerformClick()
        Assert.That({f.grd.Cell(1, 4).Text, f.lblTotal.Text}, [Is].EqualTo({Code & Tag, Total}))
    End Sub

    <Test>
    Public Sub UnregisteredCopyRefusesTheHundredAndFirstBillOfAType()
        IsRegistered = False : AdvancedSearch = False
        ' The filler ids start 1000 above GetMaxID's value so they cannot clash with real bills;
        ' the Finally block removes them using that bound.
        Dim First As Integer = db.GetMaxID("InvId", "tblSales") + 1000
        Dim Have As Integer = db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='Quotation'")
        Try
            ' Inserts just enough quotations to bring the count to 100; if there are already 100
            ' or more, the loop runs zero times.
            For i As Integer = Have To 99
                db.Execute("INSERT INTO [tblSales] ([InvId],[InvNo],[AN],[VchType],[Cancelled]) VALUES (" & First + i & ",'Q" & First + i & "'," & First + i & ",'Quotation','False')", True)
            Next
            Dim f As frmSales = Open("QuotationToolStripMenuItem")
            TypeItem(f, "A", 1)
            ' With the copy unregistered, the 101st quotation must be refused and the count must
            ' stay at 100.
            Assert.That(Save(f), [Is].EqualTo({"Product expired"}))
            Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='Quotation'"), [Is].EqualTo(100))
        Finally
            db.Execute("DELETE FROM [tblSales] WHERE [InvId]>=" & First, True)
        End Try
    End Sub

    <Test>
    Public Sub QuickReceiptOnACreditBillIsPostedToCash()
        AdvancedSearch = False
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        PickCustomer(f, "IN")
        TypeItem(f, "A", 1)
        f.cboMOP.Text = "Credit"
        ' A quick receipt of 100 on a credit bill is expected to add a 'Quick Receipt' debit to
        ' the cash ledger, alongside the bill's usual Dr line.
        f.txtQuickReceipt.Text = "100"
        Assert.That(Save(f), [Is].Empty)

        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        Assert.That(db.GetID("SELECT [DrLID] FROM [tblAccounts] WHERE [TrType]='Sales' AND [Particulars]='Quick Receipt' AND [AmountD]>0 AND [VchId]=" & Id), [Is].EqualTo(CInt(LI.Cash)))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='Sales' AND [Particulars]='To Sales,GST Collected' AND [DrCr]='Dr' AND [AmountD]>0 AND [VchId]=" & Id), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub AdvanceFromTheCustomerLeavesRoomUnderTheCreditLimit()
        AdvancedSearch = False : GLimitCredit = True
        ' Creates a customer with a credit limit of 1000 and posts a 5000 receipt from them
        ' through the receipt voucher before the credit sale.
        Customer("ADV", "Kerala - 32", 1000)
        PostVoucher(Forms.frmMain.RecieptToolStripMenuItem, "C" & Tag & "ADV", "5000")
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        PickCustomer(f, "ADV")
        TypeItem(f, "A", 2)
        f.cboMOP.Text = "Credit"
        Assert.That(Save(f), [Is].Empty)
    End Sub

    <Test>
    Public Sub NextOnTheNewBillKeepsWhatIsTyped()
        AdvancedSearch = False
        Dim f As frmSales = Open("SalesToolStripMenuItem")
        TypeItem(f, "A", 1)
        Dim Rows As Integer = f.grd.Rows, Total As String = f.lblTotal.Text
        ' On a bill that has not been saved yet, Next must leave the rows and the total as they
        ' were.
        f.btnNext.PerformClick()
        Assert.That({f.grd.Rows, f.grd.Cell(1, 4).Text, f.lblTotal.Text}, [Is].EqualTo({Rows, "A" & Tag, Total}))
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' Runs the message loop every 10 ms until Done returns True or 20 seconds pass, then fails the
    ''' test with "timed out" if Done is still False; results loaded in the background can only be
    ''' read after this.
    ''' </summary>
    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(20)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.That(Done(), "timed out")
    End Sub

    Private Shared Sub Handler(ByVal f As Form, ByVal Name As String, ByVal e As EventArgs)
        ' Calls a private event handler of the form by name, with the form as sender, as if the
        ' event had fired.
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    Private Function Fields(ByVal Sql As String) As String()
        ' Returns the first row's columns as text, turning Decimal into Double first so trailing
        ' zeros drop out; for example, 43.50 compares as "43.5". It fails if the query returns no
        ' row.
        Return db.GetDataTable(Sql, True).Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDbl(v), v).ToString).ToArray()
    End Function

    Private Shared Function Row(ByVal dgv As DataGridView, ByVal Col As String, ByVal Value As Object) As Integer
        ' Returns the index of the first grid row whose cell in the named column has the same text
        ' as Value; First throws if no row matches.
        Return dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(Col).Value.ToString = Value.ToString).Index
    End Function

    ''' <summary>
    ''' Opens the voucher from its menu item, then waits for the salesman list the form loads in the
    ''' background.
    ''' </summary>
    Private Shared Function Open(ByVal MenuItem As String) As frmSales
        ' The menu items are non-public members of frmMain, so each one is fetched by name through
        ' reflection and then clicked.
        CType(GetType(frmMain).GetProperty(MenuItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Forms.frmMain), ToolStripItem).PerformClick()
        ' The voucher just opened is taken to be the last frmSales among the MDI children.
        Dim f As frmSales = Forms.frmMain.MdiChildren.OfType(Of frmSales).Last()
        Pump(Function() f.cboSalesMan.SelectedItem IsNot Nothing)
        ' Keeps a save from starting a print.
        f.chkAutoPrint.Checked = False
        Return f
    End Function

    ''' <summary>
    ''' Types the customer's first letter into the party box and picks the customer in the search
    ''' window that opens.
    ''' </summary>
    Private Sub PickCustomer(ByVal f As frmSales, ByVal Name As String)
        ' Every customer name begins with "C" and the tag, so typing "C" opens the party search;
        ' the wait lasts until this run's customer is listed.
        Handler(f, "txtParty_KeyPress", New KeyPressEventArgs("C"c))
        Dim s As frmPartySearch = Forms.frmPartySearch
        Pump(Function() s.dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells("PartyCode").Value.ToString = "C" & Tag & Name))
        s.Submit(Row(s.dgv, "PartyCode", "C" & Tag & Name))
    End Sub

    ''' <summary>
    ''' Picks the item from the item code list of the grid's last row, then types the quantity.
    ''' </summary>
    Private Sub TypeItem(ByVal f As frmSales, ByVal Code As String, ByVal Qty As Integer)
        ' The last grid row is the empty entry row that receives the next item.
        Dim r As Integer = f.grd.Rows - 1
        f.grd.Cell(r, 4).SetFocus()
        Dim Items As FlexCell.ComboBox = f.grd.ComboBox(4)
        For i As Integer = 0 To Items.Items.Count - 1
            ' Selects the matching entry in column 4's list, then sets the cell text and fires the
            ' combo click, so the form loads the item as if it had been chosen by hand.
            If Items.GetItemText(i) = Code & Tag Then Items.SelectedIndex = i
        Next
        f.grd.Cell(r, 4).Text = Code & Tag
        f.grd_ComboClick(f.grd, Nothing)
        EnterQty(f, r, Qty)
    End Sub

    Private Sub SearchItem(ByVal f As frmSales, ByVal Code As String, ByVal Qty As Integer)
        Dim r As Integer = f.grd.Rows - 1
        f.grd.Cell(r, 4).SetFocus()
        ' Typing the code's first letter into the item column opens the item search; the full code
        ' goes into its search box and the first result is submitted.
        Handler(f, "grd_KeyPress", New KeyPressEventArgs(Code(0)))
        Dim s As frmItemSearch = Forms.frmItemSearch
        s.txtItem.Text = Code & Tag
        s.Submit(0)
        EnterQty(f, r, Qty)
    End Sub

    Private Shared Sub EnterQty(ByVal f As frmSales, ByVal r As Integer, ByVal Qty As Integer)
        f.grd.Cell(r, frmSales.Qty).SetFocus()
        f.grd.Cell(r, frmSales.Qty).Text = Qty.ToString
        ' Enter in the quantity cell commits the value, so the line and totals are worked out
        ' again.
        Handler(f, "grd_KeyUp", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Presses Save and returns the messages shown. The first bill of a type asks its starting
    ''' number, which is left at 1; the cash desk takes Cash and puts the rest on card.
    ''' </summary>
    Private Shared Function Save(ByVal f As frmSales, Optional ByVal Cash As String = "") As List(Of String)
        ' The timer is a Windows Forms timer, so its ticks run on the UI thread while the save's
        ' modal dialogs are open; every 50 ms it accepts the dialog titled "Invoice" and fills and
        ' confirms the cash desk.
        Using Boxes As New MessageBoxes, Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick,
                Sub()
                    ' The open forms are copied to a list first, because pressing a button closes
                    ' forms and would change the collection during the loop.
                    For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If Not d.Visible Then Continue For
                        If d.Text = "Invoice" Then d.AcceptButton.PerformClick()
                        If TypeOf d Is frmCashDesk Then
                            CType(d, frmCashDesk).txtCash.Text = Cash
                            CType(d, frmCashDesk).btnOK.PerformClick()
                        End If
                    Next
                End Sub
            Watch.Start()
            f.SaveToolStripButton.PerformClick()
            ' Lets pending messages run before the captured texts are read; leaving the Using
            ' block disposes the timer.
            Application.DoEvents()
            Return Boxes.Texts
        End Using
    End Function

    Private Sub Customer(ByVal Name As String, ByVal State As String, Optional ByVal CreditLimit As Double = 0)
        ' The ledger id comes from GetMaxID, and the name is "C", the tag and the given name; the
        ' ledger goes into group 10 CUSTOMER with a Dr opening balance of 0.
        db.Execute("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[State],[CreditLimit],[DiscountPer],[GSTIN],[Address],[MobileNo],[PriceListID],[PriceList],[CS],[Active]) VALUES (" &
                   db.GetMaxID("[LedgerID]", "[tblLedger]") & ",'C" & Tag & Name & "','Customer " & Name & "',10,'CUSTOMER','Dr',0,'" & State & "'," & CreditLimit & ",0,'','','',0,'<NONE>','False','True')", True)
    End Sub

    Private Sub Item(ByVal Code As String, ByVal Rate As Double, ByVal MRP As Double, ByVal GST As Double, ByVal ItemType As String)
        ' The purchase and cost rates are 80% of the sale rate, and GST is split evenly; for
        ' example, rate 100 with 18% gives PRate 80, CGST 9 and SGST 9.
        db.Execute("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Category],[Description],[MRP],[SRate],[PRate],[CRate],[HSNCode],[IGST],[CGST],[SGST],[Cess],[CCess],[ROL],[SIncl],[PIncl],[ItemType],[Unit],[Expiry],[Slab],[Active]) VALUES (" &
                   db.GetMaxID("[ItemID]", "[tblItemMaster]") & ",'" & Code & Tag & "','Item " & Code & "','<NONE>',''," & MRP & "," & Rate & "," & Rate * 0.8 & "," & Rate * 0.8 & ",'<NONE>'," & GST & "," & GST / 2 & "," & GST / 2 & ",0,0,0,'False','False','" & ItemType & "','PCS','False','False','True')", True)
    End Sub

    ''' <summary>
    ''' A batch with the item's code, and 10 in stock at this MRP and rate.
    ''' </summary>
    Private Sub Stock(ByVal Code As String, ByVal MRP As Double, ByVal Rate As Double)
        Dim ItemID As Integer = db.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Code & Tag & "'")
        ' The batch row is created only on the first call for a code and keeps that call's MRP and
        ' rate; every call then adds an opening-stock entry of 10 at its own MRP and rate, dated
        ' FyStartDate.
        If Not db.isExist("SELECT [BatchId] FROM [tblBatch] WHERE [BatchCode]='" & Code & Tag & "'") Then
            db.Execute("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[ExpDate],[Active]) VALUES (" &
                       db.GetMaxID("[BatchId]", "[tblBatch]") & ",'MNF',0,'" & Code & Tag & "'," & ItemID & "," & Rate * 0.8 & "," & Rate * 0.8 & "," & Rate & "," & MRP & ",'','True')", True)
        End If
        db.Execute("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[ExpDate]) VALUES (" &
                   db.GetMaxID("[StockHisId]", "[tblStockHistory]") & ",'OpeningStock','" & FyStartDate & "',0," & ItemID & ",0,'MNF','" & Code & Tag & "',10,0,0,0," & Rate * 0.8 & "," & Rate & "," & Rate * 0.8 & "," & MRP & ",'')", True)
    End Sub
#End Region
End Class
