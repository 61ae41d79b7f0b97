Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Stock journal vouchers from the main window's menu: sales and purchase returns, opening stock
''' and physical stock. Items and parties get names unique to the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class StockJournalTests
    ''' <summary>
    ''' Database helper used to seed parties, items and batches and to read back what each save
    ''' posted.
    ''' </summary>
    Private ReadOnly db As New clsdbConnect("")
    ''' <summary>
    ''' Five upper-case hex characters from a new GUID; party and item codes are a letter followed
    ''' by this tag, so this run's rows stand apart.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' Snapshot of the three global switches, written back after each test.
    ''' </summary>
    Private Flags As Object()

    <OneTimeSetUp>
    Public Sub StartProgram()
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        Pump(Function() dtLM IsNot Nothing)
        ' Customer C goes into group 10 with type Dr and supplier S into group 11 with type Cr;
        ' both are in Kerala, so their returns carry CGST plus SGST.
        Party("C", 10, "CUSTOMER", "Dr")
        Party("S", 11, "SUPPLIER", "Cr")
        ' Four items at MRP 120, sale rate 100, purchase rate 80 and 18% GST split 9 and 9; V is a
        ' service item and the others are stock items.
        For Each Code In {"R", "O", "P", "V"}
            db.Execute("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Category],[Description],[MRP],[SRate],[PRate],[CRate],[HSNCode],[IGST],[CGST],[SGST],[Cess],[CCess],[ROL],[SIncl],[PIncl],[ItemType],[Unit],[Expiry],[Slab],[Active]) VALUES (" &
                       db.GetMaxID("[ItemID]", "[tblItemMaster]") & ",'" & Code & Tag & "','Item " & Code & "','<NONE>','',120,100,80,80,'<NONE>',18,9,9,0,0,0,'False','False','" & If(Code = "V", "SERVICE", "STOCK ITEM") & "','PCS','False','False','True')", True)
        Next
        ' Only P gets stock in advance, 10 units in, so the physical count has a stock on hand to
        ' compare with.
        db.Execute("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[ExpDate]) VALUES (" &
                   db.GetMaxID("[StockHisId]", "[tblStockHistory]") & ",'Purchase','" & FyStartDate & "',0," & ItemID("P") & ",0,'MNF','',10,0,0,0,80,100,80,120,'')", True)
    End Sub

    <SetUp>
    Public Sub KeepFlags()
        Flags = {AdvancedSearch, BarCode, GAutoRoundoff}
        ' Every test starts with plain code-list entry, with barcode and rounding off; a test that
        ' needs a switch turns it on itself.
        AdvancedSearch = False : BarCode = False : GAutoRoundoff = False
    End Sub

    <TearDown>
    Public Sub CloseVouchers()
        AdvancedSearch = Flags(0) : BarCode = Flags(1) : GAutoRoundoff = Flags(2)
        ' Prompts shown while vouchers close are caught by MessageBoxes and do not block the run.
        Using New MessageBoxes
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
    End Sub

    <Test>
    Public Sub SalesReturnOnCreditTakesStockBackAndCreditsTheCustomer()
        Dim f As frmStockJournal = Open("SalesReturnToolStripMenuItem")
        PickParty(f, "C")
        f.cboMOP.Text = "Credit"
        TypeItem(f, "R", 2)
        ' Two R at sale rate 100 give a gross of 200, with 9% CGST and 9% SGST of 18 each, for a
        ' total of 236.
        Assert.That({f.lblGrossAmt.Text, f.lblCGSTAmt.Text, f.lblSGSTAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"200.00", "18.00", "18.00", "236.00"}))
        ' Stock is read just before saving, so only the change made by the save is measured.
        Dim Before As Double = Stock("R")
        Dim Id As Integer = Save(f)

        Dim Customer As Integer = db.GetID("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='C" & Tag & "'")
        Assert.That(db.GetAmount("SELECT [BillAmount] FROM [tblStockJournal] WHERE [VchType]='SalesReturn' AND [VchId]=" & Id), [Is].EqualTo(236))
        Assert.That(Stock("R"), [Is].EqualTo(Before + 2))
        ' The customer is credited the full 236, while ledger 7 is debited the 200 and ledger 22
        ' the 36 of tax.
        Assert.That({Posted(Id, "AmountC", Customer), Posted(Id, "AmountD", 7), Posted(Id, "AmountD", 22)}, [Is].EqualTo({236, 200, 36}))
        Reloads(f, Id, "R", frmStockJournal.QtyIn, "236.00")
    End Sub

    <Test>
    Public Sub PurchaseReturnOnCreditSendsStockOutAndDebitsTheSupplier()
        Dim f As frmStockJournal = Open("PurchaseReturnToolStripMenuItem")
        PickParty(f, "S")
        f.cboMOP.Text = "Credit"
        TypeItem(f, "R", 1)
        ' A purchase return is priced at the purchase rate: one R at 80 plus 18% tax of 14.40
        ' gives 94.40.
        Assert.That({f.lblGrossAmt.Text, f.lblTaxAmt.Text, f.lblTotal.Text}, [Is].EqualTo({"80.00", "14.40", "94.40"}))
        Dim Before As Double = Stock("R")
        Dim Id As Integer = Save(f)

        Dim Supplier As Integer = db.GetID("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='S" & Tag & "'")
        Assert.That(db.GetAmount("SELECT [BillAmount] FROM [tblStockJournal] WHERE [VchType]='PurchaseReturn' AND [VchId]=" & Id), [Is].EqualTo(94.4))
        Assert.That(Stock("R"), [Is].EqualTo(Before - 1))
        ' This is the reverse of the sales return: the supplier is debited 94.40, and ledgers 8
        ' and 23 are credited 80 and 14.40.
        Assert.That({Posted(Id, "AmountD", Supplier), Posted(Id, "AmountC", 8), Posted(Id, "AmountC", 23)}, [Is].EqualTo({94.4, 80, 14.4}))
        Reloads(f, Id, "R", frmStockJournal.QtyOut, "94.40")
    End Sub

    <Test>
    Public Sub OpeningStockSetsTheItemsStockWithoutPostingAccounts()
        Dim f As frmStockJournal = Open("OpeningStockToolStripMenuItem")
        TypeItem(f, "O", 25)
        ' Opening stock is valued at the purchase rate: 25 × 80 = 2000.
        Assert.That(f.lblAmount.Text, [Is].EqualTo("2000.00"))
        Dim Id As Integer = Save(f)

        ' O has no other stock rows, so its stock after saving is exactly the 25 entered.
        Assert.That(Stock("O"), [Is].EqualTo(25))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='OpeningStock' AND [VchId]=" & Id), [Is].EqualTo(0))
        Reloads(f, Id, "O", frmStockJournal.QtyIn, "2000.00")
    End Sub

    <Test>
    Public Sub PhysicalCountPostsTheDifferenceFromStockOnHand()
        Dim f As frmStockJournal = Open("PhysicalStockRegisterToolStripMenuItem")
        ' Quantity 0 is typed because the count goes into the AQt column; the stock on hand column
        ' must show P's 10.
        TypeItem(f, "P", 0)
        Assert.That(Val(f.grd.Cell(1, frmStockJournal.SOH).Text), [Is].EqualTo(10))
        f.grd.Cell(1, frmStockJournal.AQt).SetFocus()
        f.grd.Cell(1, frmStockJournal.AQt).Text = "7"
        ' A count of 7 against 10 on hand is saved as 3 going out, which leaves stock at 7; the
        ' reloaded line shows both the 7 and the 3.
        Handler(f, "grd_KeyUp", New KeyEventArgs(Keys.Enter))
        Dim Id As Integer = Save(f)

        Assert.That(Stock("P"), [Is].EqualTo(7))
        Assert.That(db.GetAmount("SELECT SUM([QtyOut]) FROM [tblStockHistory] WHERE [VchType]='PhysicalStock' AND [RefId]=" & Id), [Is].EqualTo(3))
        f.btnPrev.PerformClick()
        Assert.That({f.grd.Cell(1, 4).Text, Val(f.grd.Cell(1, frmStockJournal.AQt).Text), Val(f.grd.Cell(1, frmStockJournal.QtyOut).Text)}, [Is].EqualTo({"P" & Tag, 7, 3}))
    End Sub

    <Test>
    Public Sub LinesEnteredByBatchCodeAreAllInTheTotal()
        ' Two batches of R with sale rates 90 and 140; each code is R, then the tag, then the
        ' rate.
        For Each SRate In {90, 140}
            db.Execute("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[ExpDate],[Active]) VALUES (" &
                       db.GetMaxID("[BatchId]", "[tblBatch]") & ",'Normal',0,'R" & Tag & SRate & "'," & ItemID("R") & ",80,80," & SRate & ",150,'','True')", True)
        Next
        Dim f As frmStockJournal = Open("SalesReturnToolStripMenuItem")
        PickParty(f, "C")
        For Each SRate In {90, 140}
            ' Each code is typed into the batch column of the current last row, which is expected
            ' to load the batch and add a new entry row.
            f.grd.Cell(f.grd.Rows - 1, frmStockJournal.BCo).SetFocus()
            f.grd.Cell(f.grd.Rows - 1, frmStockJournal.BCo).Text = "R" & Tag & SRate
        Next
        ' Two lines on top of the 2 rows of an empty voucher make 4 rows, and the gross is 90 +
        ' 140 = 230.
        Assert.That({f.grd.Rows, f.lblGrossAmt.Text}, [Is].EqualTo({4, "230.00"}))
    End Sub

    <Test>
    Public Sub WeighedLabelScannedIntoTheBatchColumnLoadsTheBatchWithItsWeight()
        ' Only three characters of the tag are used for this code, and the batch is given type WS.
        Dim Code As String = "W" & Tag.Substring(0, 3)
        db.Execute("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[ExpDate],[Active]) VALUES (" &
                   db.GetMaxID("[BatchId]", "[tblBatch]") & ",'WS',0,'" & Code & "'," & ItemID("R") & ",80,80,100,120,'','True')", True)
        BarCode = True
        Dim f As frmStockJournal = Open("SalesReturnToolStripMenuItem")
        f.grd.Cell(1, frmStockJournal.BCo).SetFocus()
        ' The scanned text puts "222" before the batch code and "01500" after it; the batch cell
        ' must end up holding just the code, with quantity 1.5 and gross 1.5 × 100 = 150.
        f.grd.Cell(1, frmStockJournal.BCo).Text = "222" & Code & "01500"
        Assert.That({f.grd.Rows, f.grd.Cell(1, frmStockJournal.BCo).Text, Val(f.grd.Cell(1, f.Qty).Text), f.lblGrossAmt.Text}, [Is].EqualTo({3, Code, 1.5, "150.00"}))
        Dim Id As Integer = Save(f)

        ' The saved return's stock history must record 1.5 in for this batch.
        Assert.That(db.GetAmount("SELECT SUM([QtyIN]) FROM [tblStockHistory] WHERE [VchType]='SalesReturn' AND [BatchCode]='" & Code & "' AND [RefId]=" & Id), [Is].EqualTo(1.5))
    End Sub

    <Test>
    Public Sub EditedReturnOfServiceItemsIsSaved()
        Dim f As frmStockJournal = Open("SalesReturnToolStripMenuItem")
        ' The voucher is saved, reloaded with Prev, changed to quantity 2 and saved again.
        TypeItem(f, "V", 1)
        Dim Id As Integer = Save(f)
        f.btnPrev.PerformClick()
        f.grd.Cell(1, f.Qty).SetFocus()
        f.grd.Cell(1, f.Qty).Text = "2"
        Handler(f, "grd_KeyUp", New KeyEventArgs(Keys.Enter))
        Save(f)

        ' The same VchId must now hold the edited amount: 2 × 100 plus 18% = 236.
        Assert.That(db.GetAmount("SELECT [BillAmount] FROM [tblStockJournal] WHERE [VchType]='SalesReturn' AND [VchId]=" & Id), [Is].EqualTo(236))
    End Sub

    <Test>
    Public Sub EntryWithoutLinesOrQuantityIsRefused()
        Dim f As frmStockJournal = Open("SalesReturnToolStripMenuItem")
        Dim Before As Integer = db.GetCount("SELECT COUNT(*) FROM [tblStockJournal]")
        ' An empty voucher is refused first, then a line with quantity 0; neither save may add a
        ' journal row.
        Assert.That(SaveTexts(f), [Is].EqualTo({"Please enter items to save"}))
        TypeItem(f, "R", 0)
        Assert.That(SaveTexts(f), [Is].EqualTo({"Qty should be greater than zero"}))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblStockJournal]"), [Is].EqualTo(Before))
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' Pumps the message loop every 10 ms for up to 20 seconds until Done holds, and fails the test
    ''' with "timed out" if it never does.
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
        ' Calls a private handler of the form by name, with the form as sender, as if the key or
        ' click event had fired.
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    ''' <summary>
    ''' Opens the voucher from its menu item, waits for the salesman list the form loads in the
    ''' background and turns printing off.
    ''' </summary>
    Private Shared Function Open(ByVal MenuItem As String) As frmStockJournal
        ' The menu items are non-public on frmMain, so each one is found by name through
        ' reflection and clicked; the last frmStockJournal child is the voucher just opened.
        CType(GetType(frmMain).GetProperty(MenuItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Forms.frmMain), ToolStripItem).PerformClick()
        Dim f As frmStockJournal = Forms.frmMain.MdiChildren.OfType(Of frmStockJournal).Last()
        Pump(Function() f.cboSalesMan.SelectedItem IsNot Nothing)
        f.chkAutoPrint.Checked = False : f.chkPrintPreview.Checked = False
        Return f
    End Function

    Private Sub PickParty(ByVal f As frmStockJournal, ByVal Name As String)
        ' Each party code starts with its letter, so typing that letter opens the party search;
        ' the wait lasts until this run's party is listed, and then its row is submitted.
        Handler(f, "txtParty_KeyPress", New KeyPressEventArgs(Name(0)))
        Dim s As frmPartySearch = Forms.frmPartySearch
        Pump(Function() s.dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells("PartyCode").Value.ToString = Name & Tag))
        s.Submit(s.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("PartyCode").Value.ToString = Name & Tag).Index)
    End Sub

    ''' <summary>
    ''' Picks the item from the item code list of the grid's last row, then types the quantity into
    ''' the voucher type's quantity column.
    ''' </summary>
    Private Sub TypeItem(ByVal f As frmStockJournal, ByVal Code As String, ByVal Qty As Integer)
        Dim r As Integer = f.grd.Rows - 1
        f.grd.Cell(r, 4).SetFocus()
        Dim Items As FlexCell.ComboBox = f.grd.ComboBox(4)
        For i As Integer = 0 To Items.Items.Count - 1
            If Items.GetItemText(i) = Code & Tag Then Items.SelectedIndex = i
        Next
        f.grd.Cell(r, 4).Text = Code & Tag
        ' After the code is selected in column 4's list, the combo click handler loads the item;
        ' the quantity then goes into f.Qty and Enter commits it.
        Handler(f, "grd_ComboClick", Nothing)
        f.grd.Cell(r, f.Qty).SetFocus()
        f.grd.Cell(r, f.Qty).Text = Qty.ToString
        Handler(f, "grd_KeyUp", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function SaveTexts(ByVal f As frmStockJournal) As List(Of String)
        ' Captures the messages a save shows; nothing here answers dialogs, so a save that opens
        ' one would wait on it.
        Using Boxes As New MessageBoxes
            f.SaveToolStripButton.PerformClick()
            Application.DoEvents()
            Return Boxes.Texts
        End Using
    End Function

    ''' <summary>
    ''' Saves without a message and returns the new voucher's id.
    ''' </summary>
    Private Function Save(ByVal f As frmStockJournal) As Integer
        Assert.That(SaveTexts(f), [Is].Empty)
        ' After a successful save the voucher is cleared back to its two empty rows; the newest
        ' VchId is then taken as the voucher just saved.
        Assert.That(f.grd.Rows, [Is].EqualTo(2))
        Return db.GetLastID("VchId", "tblStockJournal")
    End Function

    ''' <summary>
    ''' Steps back to the saved voucher and finds its line and total on screen.
    ''' </summary>
    Private Sub Reloads(ByVal f As frmStockJournal, ByVal Id As Integer, ByVal Code As String, ByVal QtyCol As Integer, ByVal Total As String)
        f.btnPrev.PerformClick()
        ' For the quantity column only a positive value is checked, not its exact amount; the
        ' voucher number is compared with the saved VchNo.
        Assert.That({f.txtInvNo.Text, f.grd.Cell(1, 4).Text, Val(f.grd.Cell(1, QtyCol).Text) > 0, f.lblTotal.Text},
                    [Is].EqualTo({db.GetValue("SELECT [VchNo] FROM [tblStockJournal] WHERE [VchId]=" & Id), Code & Tag, True, Total}))
    End Sub

    Private Function ItemID(ByVal Code As String) As Integer
        Return db.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Code & Tag & "'")
    End Function

    Private Function Stock(ByVal Code As String) As Double
        ' Net stock across every history row of the item: quantity in minus quantity out, with the
        ' free quantities counted the same way.
        Return db.GetAmount("SELECT SUM([QtyIN]-[QtyOut]+[FreeQtyIn]-[FreeQtyOut]) FROM [tblStockHistory] WHERE [ItemID]=" & ItemID(Code))
    End Function

    Private Function Posted(ByVal Id As Integer, ByVal Side As String, ByVal LedgerID As Integer) As Double
        ' Sums one amount column of a voucher's return postings, selecting rows by DrLID on both
        ' sides; for example, the customer's 236 credit is found where DrLID is the customer's id.
        Return db.GetAmount("SELECT SUM([" & Side & "]) FROM [tblAccounts] WHERE [VchId]=" & Id & " AND [TrType] LIKE '%Return' AND [DrLID]=" & LedgerID)
    End Function

    Private Sub Party(ByVal Name As String, ByVal GroupID As Integer, ByVal Group As String, ByVal Type As String)
        ' The party's name is its letter and the tag, its alias is the group name and the letter,
        ' and its state is Kerala.
        db.Execute("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[State],[CreditLimit],[DiscountPer],[GSTIN],[Address],[MobileNo],[PriceListID],[PriceList],[CS],[Active]) VALUES (" &
                   db.GetMaxID("[LedgerID]", "[tblLedger]") & ",'" & Name & Tag & "','" & Group & " " & Name & "'," & GroupID & ",'" & Group & "','" & Type & "',0,'Kerala - 32',0,0,'','','',0,'<NONE>','False','True')", True)
    End Sub
#End Region
End Class
