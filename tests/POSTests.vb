Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' POS bills from the main window's menu, with the program shown and logged in as a user starts
''' it. Items, batches and customers get names unique to the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class POSTests
    Private ReadOnly db As New clsdbConnect("")
    ''' <summary>
    ''' Five upper-case hex characters from a new GUID, added to every item, batch and customer code
    ''' this fixture creates, so one run's rows do not clash with earlier rows. For example, item A
    ''' becomes "A" &amp; Tag.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' Holds the global settings as they were before each test, in the order TearDown puts them
    ''' back.
    ''' </summary>
    Private Flags As Object()

    <OneTimeSetUp>
    Public Sub StartProgram()
        ' Shows the main window and hides the login form, then logs in directly. The pump below
        ' waits up to 20 seconds for dtLM to be set before any data is added.
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        Pump(Function() dtLM IsNot Nothing)
        ' The only customer shared by all tests, with ledger name "C" & Tag & "TN". Its state,
        ' Tamil nadu, is the one the interstate test expects to be charged IGST.
        Customer("TN", "Tamil nadu - 33")
        ' A is rate 100 at 18% GST and B is 50 at 5%. Z has rate 0 and no tax, so a bill of only Z
        ' has a zero amount.
        Item("A", 100, 18) : Item("B", 50, 5) : Item("Z", 0, 0)
        ' Each batch gets 10 opening stock. The third code keeps only three characters of Tag
        ' because a weight barcode carries the batch code followed by five weight digits.
        Batch("A", "P" & Tag) : Batch("B", "Q" & Tag) : Batch("B", "W" & Tag.Substring(0, 3))
    End Sub

    <SetUp>
    Public Sub KeepFlags()
        ' Tests change these globals freely because they are saved here and restored after each
        ' test. Round-off is turned off so totals keep their paise, such as 472.25.
        Flags = {BarCode, GCashDesk, GAllowZeroBill, GAutoRoundoff, GLimitCredit}
        GAutoRoundoff = False
    End Sub

    <TearDown>
    Public Sub CloseBills()
        ' Restores the flags in the order KeepFlags saved them. It then closes every open child
        ' window inside a MessageBoxes scope, the same wrapper Save uses to collect shown
        ' messages.
        BarCode = Flags(0) : GCashDesk = Flags(1) : GAllowZeroBill = Flags(2) : GAutoRoundoff = Flags(3) : GLimitCredit = Flags(4)
        Using New MessageBoxes
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
    End Sub

    <Test>
    Public Sub ScannedBatchesWithKeypadQuantitiesArePaidInCashSavedAndCancelled()
        BarCode = True : GCashDesk = True
        Dim f As frmPOS = Open()
        ' Batch P is item A, scanned with quantity 2 from the keypad. Batch Q is item B, where
        ' "13C3" types 1 and 3, clears, and then types 3, giving quantity 3.
        Scan(f, "P" & Tag) : Keypad(f, "2")
        Scan(f, "Q" & Tag) : Keypad(f, "13C3")
        ' A weight barcode for batch W (item B). The assertion below expects "01500" to be read as
        ' quantity 1.5.
        Scan(f, GWeightPrefix & "W" & Tag.Substring(0, 3) & "01500")
        ' A is 2 × 100 = 200 at 9% + 9%, and B is (3 + 1.5) × 50 = 225 at 2.5% + 2.5%. Taxable is
        ' 425. CGST is 18 + 5.625 = 23.625, shown as 23.63, and SGST is the same. The total is 425
        ' + 47.25 = 472.25.
        Assert.That({f.grd.Cell(3, frmPOS.Qty).Text, f.lblTaxableAmt.Text, f.lblCGSTAmt.Text, f.lblSGSTAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"1.5", "425.00", "23.63", "23.63", "472.25"}))
        Dim InvNo As String = f.txtInvNo.Text
        ' Paying 500 in cash at the cash desk must save without any message.
        Assert.That(Save(f, "500"), [Is].Empty)

        ' The newest InvId is taken to be the bill just saved.
        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        ' The stored balance is bill amount minus cash: 472.25 − 500 = −27.75. Fields turns
        ' decimals into doubles so they compare as "472.25" and "500".
        Assert.That(Fields("SELECT [InvNo],[VchType],[MOP],[BillAmt],[Cash],[Balance] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo({InvNo, "POS", "Cash", "472.25", "500", "-27.75"}))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSalesDetails] WHERE [InvId]=" & Id), [Is].EqualTo(3))
        ' The stock taken out is 2 + 3 + 1.5 = 6.5, one entry per line.
        Assert.That(db.GetAmount("SELECT SUM([QtyOut]) FROM [tblStockHistory] WHERE [VchType]='POS' AND [RefId]=" & Id), [Is].EqualTo(6.5))
        Assert.That(db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='POS' AND [VchId]=" & Id), [Is].EqualTo(472.25))

        ' Stepping back from the new blank bill must reload the saved bill with its number and
        ' total.
        f.btnPrev.PerformClick()
        Assert.That({f.txtInvNo.Text, f.lblTotal.Text}, [Is].EqualTo({InvNo, "472.25"}))
        Using New MessageBoxes
            f.CancelToolStripButton.PerformClick()
        End Using
        ' Cancelling keeps the sale row but flags it as cancelled, and it removes every stock
        ' movement of the bill.
        Assert.That(db.GetValue("SELECT [Cancelled] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo("True"))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [VchType]='POS' AND [RefId]=" & Id), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub TypedItemsForACustomerOfAnotherStateChargeIgstAndArePaidByUpi()
        BarCode = False
        Dim f As frmPOS = Open()
        ' Calls the private key-press handler as if "C" were typed in the party box, which opens
        ' the party search window.
        Handler(f, "txtParty_KeyPress", New KeyPressEventArgs("C"c))
        Dim s As frmPartySearch = Forms.frmPartySearch
        ' The search list fills over time, so the test waits for this run's customer code to
        ' appear before submitting its row.
        Pump(Function() s.dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells("PartyCode").Value.ToString = "C" & Tag & "TN"))
        s.Submit(Row(s.dgv, "PartyCode", "C" & Tag & "TN"))
        TypeItem(f, "A") : TypeItem(f, "B")
        ' Tax goes to IGST only: 100 × 18% + 50 × 5% = 20.50. The total is 150 + 20.50 = 170.50.
        Assert.That({f.lblSupply.Text, f.lblCGSTAmt.Text, f.lblIGSTAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"INTERSTATE", "0.00", "20.50", "170.50"}))
        f.cboMOP.Text = "Mixed"
        ' With Mixed payment, 100 is paid in cash and the rest of the bill, 70.50, goes on UPI.
        Assert.That(Save(f, "100", "UPI"), [Is].Empty)

        Dim Id As Integer = db.GetLastID("InvId", "tblSales")
        Assert.That(Fields("SELECT [Party],[IGSTAmt],[Cash],[UPIAmount],[PayMethod] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo({"C" & Tag & "TN", "20.5", "100", "70.5", "UPI"}))
        ' The debit to ledger 4 for this bill must equal the UPI part, 70.5.
        Assert.That(db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='POS' AND [DrLID]=4 AND [VchId]=" & Id), [Is].EqualTo(70.5))
    End Sub

    <Test>
    Public Sub SavedBillIsPrintedOnTheChosenPrinter()
        BarCode = False
        Dim f As frmPOS = Open()
        TypeItem(f, "B")
        ' Opening the form turns auto-print off, so it is turned back on here after Open.
        f.chkAutoPrint.Checked = True : f.cboCopy.Text = "1" : f.cboPrinter.Text = "PDF" : f.cboPrintScheme.Text = "Thermal Print"
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(Folder)
        ' Files already in the folder are remembered so that only PDFs written by this save are
        ' read.
        Dim Old As New HashSet(Of String)(Directory.GetFiles(Folder, "*.pdf"))
        Assert.That(Save(f), [Is].Empty)
        Dim Text As String = ""
        Dim Till As Date = Now.AddMinutes(1)
        ' Checks every half second for up to a minute, because the printer writes the file some
        ' time after Save returns.
        Do While Text = "" And Now < Till
            Threading.Thread.Sleep(500)
            For Each File As String In Directory.GetFiles(Folder, "*.pdf").Where(Function(x) Not Old.Contains(x))
                ' pdftotext with "-" writes the extracted text to standard output, which is read
                ' in full before waiting for the process to exit.
                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & File & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim Page As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                ' Only a PDF naming this run's item B counts, so stray PDFs from other jobs are
                ' ignored.
                If Page.Contains("Item B" & Tag) Then Text = Page
            Next
        Loop
        ' Item B at 50 plus 5% tax gives 52.50.
        Assert.That(Text, Does.Contain("POS").And.Contain("52.50"))
    End Sub

    <Test>
    Public Sub BillWithoutLinesIsRefusedAndAZeroBillOnlyWhenSettingsAllowIt()
        BarCode = False : GAllowZeroBill = False
        Dim f As frmPOS = Open()
        Dim Before As Integer = db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='POS'")
        ' With no lines, Save must refuse with exactly this one message.
        Assert.That(Save(f), [Is].EqualTo({"Please Enter Items to Save"}))
        TypeItem(f, "Z")
        ' Item Z brings the bill to zero, which is refused while zero bills are off. The count
        ' check below shows neither attempt stored a row.
        Assert.That(Save(f), [Is].EqualTo({"Zero Bill Amount is not allowed"}))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='POS'"), [Is].EqualTo(Before))
        GAllowZeroBill = True
        ' The same open bill is saved again once the setting allows zero bills, adding exactly one
        ' POS row.
        Assert.That(Save(f), [Is].Empty)
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='POS'"), [Is].EqualTo(Before + 1))
    End Sub

    <Test>
    Public Sub AdvanceFromTheCustomerLeavesRoomUnderTheCreditLimit()
        BarCode = False : GLimitCredit = True
        ' A second customer, with a credit limit of 1000, gets an advance of 5000 through a
        ' receipt voucher before billing.
        Customer("ADV", "Kerala - 32", 1000)
        PostVoucher(Forms.frmMain.RecieptToolStripMenuItem, "C" & Tag & "ADV", "5000")
        Dim f As frmPOS = Open()
        Handler(f, "txtParty_KeyPress", New KeyPressEventArgs("C"c))
        Dim s As frmPartySearch = Forms.frmPartySearch
        Pump(Function() s.dgv.Rows.Cast(Of DataGridViewRow).Any(Function(x) x.Cells("PartyCode").Value.ToString = "C" & Tag & "ADV"))
        s.Submit(Row(s.dgv, "PartyCode", "C" & Tag & "ADV"))
        TypeItem(f, "A")
        f.cboMOP.Text = "Credit"
        ' Item A (118 with tax) on credit must save with no message while credit limits are
        ' enforced.
        Assert.That(Save(f), [Is].Empty)
    End Sub

    <Test>
    Public Sub ScannedBatchOnABillWithoutTaxIsNotTaxable()
        BarCode = True
        Dim f As frmPOS = Open()
        ' With tax type <NONE>, scanning batch P must count its 100 as non-taxable with no tax
        ' added.
        f.cboTaxType.Text = "<NONE>"
        Try
            Scan(f, "P" & Tag)
            Assert.That({f.lblTaxableAmt.Text, f.lblNonTaxAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"0.00", "100.00", "100.00"}))
        Finally
            ' The window keeps its tax type for the next time it opens.
            f.cboTaxType.Text = "GST"
        End Try
    End Sub

#Region "Helpers"
    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        ' Runs the message loop in 10 ms steps for up to 20 seconds. The final assert calls Done
        ' again, so a wait that runs out fails the test with "timed out".
        Dim Until As Date = Now.AddSeconds(20)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.That(Done(), "timed out")
    End Sub

    Private Shared Sub Handler(ByVal f As Form, ByVal Name As String, ByVal e As EventArgs)
        ' Finds a private instance method by name and invokes it with the form as sender. A
        ' misspelt name gives Nothing, so Invoke throws.
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    Private Function Fields(ByVal Sql As String) As String()
        ' Reads the first row only, which throws if the query finds none. Decimals pass through
        ' Double so trailing zeros drop: 472.2500 becomes "472.25".
        Return db.GetDataTable(Sql, True).Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDbl(v), v).ToString).ToArray()
    End Function

    Private Shared Function Row(ByVal dgv As DataGridView, ByVal Col As String, ByVal Value As Object) As Integer
        ' Returns the index of the first row whose cell text matches. It throws if no row matches
        ' or a cell in that column is empty.
        Return dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(Col).Value.ToString = Value.ToString).Index
    End Function

    ''' <summary>
    ''' Opens the POS from its menu item, then waits for the salesman list the form loads in the
    ''' background.
    ''' </summary>
    Private Shared Function Open() As frmPOS
        Forms.frmMain.POSToolStripMenuItem.PerformClick()
        ' The last POS child in the list is taken as the window just opened.
        Dim f As frmPOS = Forms.frmMain.MdiChildren.OfType(Of frmPOS).Last()
        ' The form is ready once a salesman is selected.
        Pump(Function() f.cboSalesMan.SelectedItem IsNot Nothing)
        f.chkAutoPrint.Checked = False
        Return f
    End Function

    ''' <summary>
    ''' A scanner types the code into the batch box and ends it with Enter.
    ''' </summary>
    Private Shared Sub Scan(ByVal f As frmPOS, ByVal Code As String)
        f.txtBatchCode.Text = Code
        ' Raises the private KeyDown handler with Enter, just as the scanner's final key would.
        Handler(f, "txtBatchCode_KeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Touches the active line's quantity and presses the cell keypad's keys, C for its clear key.
    ''' </summary>
    Private Shared Sub Keypad(ByVal f As frmPOS, ByVal Keys As String)
        ' Clicking the grid must show the cell keypad. The assert stops the test before any key is
        ' pressed on a hidden pad.
        Handler(f, "grd_Click", EventArgs.Empty)
        Assert.That(f.plCellNumKb.Visible)
        For Each k As Char In Keys
            ' Digit buttons are named "b" plus the digit, and clear is "btnC". "13C3" therefore
            ' presses b1, b3, btnC and b3.
            CType(f.plCellNumKb.Controls(If(k = "C"c, "btnC", "b" & k)), Button).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Types the item code's first letter into the code box and picks the item in the search window
    ''' that opens.
    ''' </summary>
    Private Sub TypeItem(ByVal f As frmPOS, ByVal Code As String)
        ' Only the first letter is typed. The search window then gets the full code with Tag, so
        ' its first row should be this run's item.
        Handler(f, "txtItemCode_KeyPress", New KeyPressEventArgs(Code(0)))
        Dim s As frmItemSearch = Forms.frmItemSearch
        s.txtItem.Text = Code & Tag
        s.Submit(0)
    End Sub

    ''' <summary>
    ''' Presses Save and returns the messages shown. The first bill of a type asks its starting
    ''' number, which is left at 1; the cash desk takes Cash and puts the rest on the method given.
    ''' </summary>
    Private Shared Function Save(ByVal f As frmPOS, Optional ByVal Cash As String = "", Optional ByVal Method As String = "Card") As List(Of String)
        ' A 50 ms timer answers the dialogs that Save raises while its modal prompts run.
        ' Disposing it at End Using stops it before the next test.
        Using Boxes As New MessageBoxes, Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick,
                Sub()
                    ' Copies the open-forms list first, because pressing OK closes forms during
                    ' the loop.
                    For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If Not d.Visible Then Continue For
                        ' The window titled "Invoice" asks for the starting number. Its accept
                        ' button leaves that number at 1.
                        If d.Text = "Invoice" Then d.AcceptButton.PerformClick()
                        If TypeOf d Is frmCashDesk Then
                            With CType(d, frmCashDesk)
                                ' The payment method can only be set when the cash desk enables
                                ' that box, as it does for the Mixed mode of payment.
                                If .cboPaymentMethod.Enabled Then .cboPaymentMethod.Text = Method
                                .txtCash.Text = Cash
                                .btnOK.PerformClick()
                            End With
                        End If
                    Next
                End Sub
            Watch.Start()
            f.SaveToolStripButton.PerformClick()
            ' One extra message pass lets messages raised at the end of saving be collected before
            ' the texts are read.
            Application.DoEvents()
            Return Boxes.Texts
        End Using
    End Function

    Private Sub Customer(ByVal Name As String, ByVal State As String, Optional ByVal CreditLimit As Double = 0)
        ' The ledger code is "C" & Tag & Name, in group 10 CUSTOMER, with zero opening balance and
        ' no discount. The credit limit is written into the SQL as a plain number.
        db.Execute("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[State],[CreditLimit],[DiscountPer],[GSTIN],[Address],[MobileNo],[PriceListID],[PriceList],[CS],[Active]) VALUES (" &
                   db.GetMaxID("[LedgerID]", "[tblLedger]") & ",'C" & Tag & Name & "','Customer " & Name & "',10,'CUSTOMER','Dr',0,'" & State & "'," & CreditLimit & ",0,'','','',0,'<NONE>','False','True')", True)
    End Sub

    Private Sub Item(ByVal Code As String, ByVal Rate As Double, ByVal GST As Double)
        ' MRP and the sales rate are both Rate, and purchase and cost are 80% of it. GST splits
        ' equally into CGST and SGST: item A is 100 and 80, with 18 split as 9 and 9.
        db.Execute("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Category],[Description],[MRP],[SRate],[PRate],[CRate],[HSNCode],[IGST],[CGST],[SGST],[Cess],[CCess],[ROL],[SIncl],[PIncl],[ItemType],[Unit],[Expiry],[Slab],[Active]) VALUES (" &
                   db.GetMaxID("[ItemID]", "[tblItemMaster]") & ",'" & Code & Tag & "','Item " & Code & Tag & "','<NONE>',''," & Rate & "," & Rate & "," & Rate * 0.8 & "," & Rate * 0.8 & ",'<NONE>'," & GST & "," & GST / 2 & "," & GST / 2 & ",0,0,0,'False','False','STOCK ITEM','PCS','False','False','True')", True)
    End Sub

    ''' <summary>
    ''' A batch of the item at the item's rate, with 10 in stock.
    ''' </summary>
    Private Sub Batch(ByVal Code As String, ByVal BatchCode As String)
        ' Looks up the item created by Item, using the same code & Tag. Rows(0) throws if Item was
        ' not run first.
        Dim r As DataRow = db.GetDataTable("SELECT [ItemID],[SRate],[PRate] FROM [tblItemMaster] WHERE [ItemCode]='" & Code & Tag & "'", True).Rows(0)
        Dim BatchId As Integer = db.GetMaxID("[BatchId]", "[tblBatch]")
        ' The batch copies the item's rates, using the purchase rate for cost as well and the
        ' sales rate for MRP.
        db.Execute("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[ExpDate],[Active]) VALUES (" &
                   BatchId & ",'MNF',0,'" & BatchCode & "'," & r("ItemID").ToString & "," & r("PRate").ToString & "," & r("PRate").ToString & "," & r("SRate").ToString & "," & r("SRate").ToString & ",'','True')", True)
        ' An OpeningStock entry dated at the start of the financial year gives the batch 10 in
        ' stock, so POS lines can draw on it.
        db.Execute("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[ExpDate]) VALUES (" &
                   db.GetMaxID("[StockHisId]", "[tblStockHistory]") & ",'OpeningStock','" & FyStartDate & "',0," & r("ItemID").ToString & "," & BatchId & ",'MNF','" & BatchCode & "',10,0,0,0," & r("PRate").ToString & "," & r("SRate").ToString & "," & r("PRate").ToString & "," & r("SRate").ToString & ",'')", True)
    End Sub
#End Region
End Class
