Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Purchase vouchers through frmPurchase, opened from the main window's menu and button. Items
''' come into the grid the way the item search hands them back (ThirdParty with the item code).
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class PurchaseTests
    ''' <summary>
    ''' Connection used both to seed suppliers and items and to read back what the form saved; it is
    ''' created only after the login has run.
    ''' </summary>
    Private obj As clsdbConnect
    ''' <summary>
    ''' Eight upper-case hex characters, new for each test and appended to every item code, supplier
    ''' name and invoice number, so no test meets rows written by another test or an earlier run.
    ''' </summary>
    Private Key As String

    <OneTimeSetUp>
    Public Sub Start()
        ' The main window's Load opens its own login window.
        Forms.frmMain.Show()
        ' The login window the main window opened is hidden before Login signs in.
        Forms.frmLogin.Hide()
        Login()
        ' Opened after the login.
        obj = New clsdbConnect("")
        ' The BarCode setting stays on for every test in this fixture and is turned off again in
        ' Finish.
        BarCode = True
    End Sub

    <OneTimeTearDown>
    Public Sub Finish()
        BarCode = False
        ' Closing every window inside MessageBoxes means any box raised on close is collected by
        ' it.
        Using Boxes As New MessageBoxes
            Forms.frmMain.CloseAllFormsToolStripMenuItem.PerformClick()
        End Using
    End Sub

    <SetUp>
    Public Sub NewKey()
        ' The "N" format gives 32 hex digits with no dashes; only the first eight are kept and
        ' upper-cased.
        Key = Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
    End Sub

    <Test>
    Public Sub PurchaseOfBatchItemsSavesRaisesStockAndReloads()
        Dim Supplier As String = "Zenith Supplies " & Key
        Dim SupplierID As Integer = NewSupplier(Supplier)
        ' A is a Normal item with 12% added on top of a rate of 100; B is an MNF item whose rate
        ' of 59 already includes 18%.
        Dim A As String = NewItem("A", "Normal", 12, False, 100)
        Dim B As String = NewItem("B", "MNF", 18, True, 59)
        Dim f As frmPurchase = Open(Forms.frmMain.btnPurchase)

        ' Typing in the supplier box opens the supplier search; picking the row loads the supplier.
        Press(f.txtParty, "OnKeyPress", New KeyPressEventArgs("Z"c))
        Dim Search As frmPartySearch = Forms.frmPartySearch
        ' The search grid fills after the keypress, so the test waits up to ten seconds for the
        ' supplier's row.
        WaitFor(Function() Search.dgv.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("PartyCode").Value) = Supplier))
        ' Submitting the row's index picks it as a double-click or Enter would, and that loads the
        ' supplier into the voucher.
        Search.Submit(Search.dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("PartyCode").Value) = Supplier).Index)
        Assert.That(f.txtParty.Text, [Is].EqualTo(Supplier))

        f.cboMOP.Text = "Credit"
        f.txtInvNo.Text = "P" & Key
        AddItem(f, A, "10")
        ' Gross 1236 is the line amounts as entered, 1000 + 236. Net 1356 adds only A's 120, since
        ' B's 36 is already inside its 236.
        AddItem(f, B, "4")
        ' 10 x 100 plus 12% and 4 x 59 with 18% inside: taxes 120 and 36, split into CGST and SGST.
        Assert.That({f.lblGrossAmt.Text, f.lblCGSTAmt.Text, f.lblSGSTAmt.Text, f.lblTaxAmt.Text, f.lblNetAmt.Text, f.lblTotal.Text},
                    [Is].EqualTo({"1236.00", "78.00", "78.00", "156.00", "1356.00", "1356.00"}))
        ' Row 1's batch column is read before saving. It gives the code under which A's stock is
        ' looked up on the sales form.
        Dim BatchA As String = f.grd.Cell(1, frmPurchase.BCo).Text

        Using Boxes As New MessageBoxes
            f.SaveToolStripButton.PerformClick()
            ' An empty list means the save raised no message at all.
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        Dim VchID As Integer = obj.GetID("SELECT [VchID] FROM [tblPurchase] WHERE [VchNo]='P" & Key & "'")
        ' The header is found by invoice number. It must carry the net 1356 and the new supplier
        ' as its ledger.
        Assert.That(obj.GetAmount("SELECT [BillAmount] FROM [tblPurchase] WHERE [VchID]=" & VchID & " AND [LedgerID]=" & SupplierID), [Is].EqualTo(1356))
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblPurchaseDetails] WHERE [VchID]=" & VchID), [Is].EqualTo(2))
        ' Joining on BatchCode checks that each of the two detail lines has a batch row behind it.
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblBatch],[tblPurchaseDetails] WHERE [tblBatch].[BatchCode]=[tblPurchaseDetails].[BatchCode] AND [VchID]=" & VchID), [Is].EqualTo(2))
        ' Stock in is the sum of both lines, 10 + 4 = 14.
        Assert.That(obj.GetAmount("SELECT SUM([QtyIN]) FROM [tblStockHistory] WHERE [VchType]='Purchase' AND [RefId]=" & VchID), [Is].EqualTo(14))
        Assert.That(obj.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='Purchase' AND [VchId]=" & VchID), [Is].EqualTo(1356))
        ' The debit total of 1356 on the voucher is matched by the same amount credited to the
        ' supplier.
        Assert.That(obj.GetAmount("SELECT SUM([AmountC]) FROM [tblAccounts] WHERE [TrType]='Purchase' AND [DrLID]=" & SupplierID), [Is].EqualTo(1356))

        ' The new batch's stock shows on the sales form.
        Forms.frmMain.btnSales.PerformClick()
        ' The sales window just opened is the last frmSales among the MDI children.
        Dim s As frmSales = Forms.frmMain.MdiChildren.OfType(Of frmSales).Last()
        s.grd.Cell(s.grd.Rows - 1, 2).SetFocus()
        ' Typing the batch code into column 2 of the last row makes the sales form show that
        ' batch's stock. 10 is A's quantity alone, without B's 4.
        s.grd.Cell(s.grd.Rows - 1, 2).Text = BatchA
        Assert.That(s.lblSOH.Text, [Is].EqualTo("10.00"))

        ' Going back one voucher reloads the one just saved. Its fields, row 2's item and the
        ' totals must come back as entered.
        f.btnPrev.PerformClick()
        Assert.That({f.txtInvNo.Text, f.txtParty.Text, f.grd.Cell(2, frmPurchase.ICo).Text, f.lblTaxAmt.Text, f.lblTotal.Text},
                    [Is].EqualTo({"P" & Key, Supplier, B, "156.00", "1356.00"}))
    End Sub

    <Test>
    Public Sub SerialNumbersComeFromTheSerialWindow()
        ' Serial numbers are switched on for this test only. The Finally block turns them off even
        ' if an assertion fails.
        GSerialNo = True
        Try
            ' C is a Normal item at 5% on top of a rate of 10.
            Dim C As String = NewItem("C", "Normal", 5, False, 10)
            Dim f As frmPurchase = Open(Forms.frmMain.btnPurchase)
            f.txtInvNo.Text = "S" & Key
            ' The last grid row is the empty one where a new line is entered.
            Dim r As Integer = f.grd.Rows - 1
            f.grd.Cell(r, frmPurchase.ICo).SetFocus()
            f.ThirdParty(C)
            ' A key typed in the serial number column opens the serial number window.
            Press(f.grd, "OnKeyPress", New KeyPressEventArgs("X"c))
            ' Two lines in the serial box, each a distinct serial.
            Forms.frmSerialNo.txtSerialNo.Text = "X" & Key & "1" & vbCrLf & "X" & Key & "2"
            Forms.frmSerialNo.btnOK.PerformClick()
            ' The quantity comes from the number of serial lines, 2. The total is 2 x 10 = 20 plus
            ' 5%, which gives 21.00.
            Assert.That({f.grd.Cell(r, frmPurchase.Qty).Text, f.lblTotal.Text}, [Is].EqualTo({"2", "21.00"}))

            Using Boxes As New MessageBoxes
                f.SaveToolStripButton.PerformClick()
                Assert.That(Boxes.Texts, [Is].Empty)
            End Using
            Dim VchID As Integer = obj.GetID("SELECT [VchID] FROM [tblPurchase] WHERE [VchNo]='S" & Key & "'")
            Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblSerialNo] WHERE [VchID]=" & VchID), [Is].EqualTo(2))
            ' Each serial is stored as its own row, and each one adds its own stock row with a
            ' quantity in of 1.
            Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [QtyIN]=1 AND [VchType]='Purchase' AND [RefId]=" & VchID), [Is].EqualTo(2))
        Finally
            GSerialNo = False
        End Try
    End Sub

    ''' <summary>
    ''' Stock is the expected total quantity in and Postings the expected number of accounts rows. A
    ''' local purchase moves stock and posts, a purchase order does neither, and a receipt note only
    ''' moves stock.
    ''' </summary>
    <TestCase("LocalPurchase", 3, 2)>
    <TestCase("PurchaseOrder", 0, 0)>
    <TestCase("ReceiptNote", 3, 0)>
    Public Sub OtherVouchersSaveAndReload(ByVal VchType As String, ByVal Stock As Integer, ByVal Postings As Integer)
        Dim Supplier As String = "Orbit Traders " & Key
        Dim SupplierID As Integer = NewSupplier(Supplier)
        ' D carries no tax, so 3 x 20 reloads as a total of 60.00.
        Dim D As String = NewItem("D", "Normal", 0, False, 20)
        Dim Menu As New Dictionary(Of String, ToolStripMenuItem) From {{"LocalPurchase", Forms.frmMain.LocalPurchaseMenuItem},
            {"PurchaseOrder", Forms.frmMain.PurchaseOrderToolStripMenuItem}, {"ReceiptNote", Forms.frmMain.ReceiptNoteToolStripMenuItem}}
        Dim f As frmPurchase = Open(Menu(VchType))
        ' The window opened from each menu item carries the case's name as its VchType.
        Assert.That(f.VchType, [Is].EqualTo(VchType))
        ' The supplier is loaded directly, without the search window.
        f.LedgerLoad(SupplierID, Supplier)
        f.txtInvNo.Text = "O" & Key
        AddItem(f, D, "3")
        Using Boxes As New MessageBoxes
            f.SaveToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        ' The header is filtered by type as well as by number.
        Dim VchID As Integer = obj.GetID("SELECT [VchID] FROM [tblPurchase] WHERE [VchType]='" & VchType & "' AND [VchNo]='O" & Key & "'")
        Assert.That(obj.GetAmount("SELECT SUM([QtyIN]) FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & VchID), [Is].EqualTo(Stock))
        Assert.That(obj.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchId]=" & VchID), [Is].EqualTo(Postings))

        f.btnPrev.PerformClick()
        Assert.That({f.txtInvNo.Text, f.txtParty.Text, f.grd.Cell(1, frmPurchase.ICo).Text, f.lblTotal.Text}, [Is].EqualTo({"O" & Key, Supplier, D, "60.00"}))
    End Sub

    <Test>
    Public Sub SaveIsRefusedWithoutSupplierLinesOrCredit()
        Dim E As String = NewItem("E", "Normal", 12, False, 10)
        Dim Supplier As String = "Lean Supplies " & Key
        ' The credit limit of 5 is below the single line's value, so the limit check must trip.
        Dim SupplierID As Integer = NewSupplier(Supplier, 5)
        Dim f As frmPurchase = Open(Forms.frmMain.btnPurchase)
        ' A purchase window and a purchase order window are open side by side. Both save under the
        ' same invoice number.
        Dim o As frmPurchase = Open(Forms.frmMain.PurchaseOrderToolStripMenuItem)
        GLimitCredit = True
        Using Boxes As New MessageBoxes
            f.cboMOP.Text = "Credit"
            f.txtInvNo.Text = "R" & Key
            AddItem(f, E, "1")
            ' On credit with no party loaded, this save gives the first message.
            f.SaveToolStripButton.PerformClick()
            f.LedgerLoad(SupplierID, Supplier)
            ' With the supplier loaded, 1 x 10 plus 12% is 11.20, above the limit of 5, which
            ' gives the second message.
            f.SaveToolStripButton.PerformClick()
            ' New clears the grid. Saving with the same number but no lines gives the third
            ' message.
            f.NewToolStripButton.PerformClick()
            f.txtInvNo.Text = "R" & Key
            f.SaveToolStripButton.PerformClick()
            o.txtInvNo.Text = "R" & Key
            AddItem(o, E, "1")
            ' The order is refused for want of a party even though no credit mode is set. That is
            ' the fourth message.
            o.SaveToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"You must select a Party for Credit Purchase", "Credit Limit Exceeded !!!", "Please enter items to save", "You must select a Party for Purchase Order"}))
        End Using
        GLimitCredit = False
        ' None of the four refused saves wrote a header.
        Assert.That(obj.isExist("SELECT [VchID] FROM [tblPurchase] WHERE [VchNo]='R" & Key & "'"), [Is].False)
    End Sub

    <Test>
    Public Sub KnownBatchIsUpdatedAndOtherItemsBatchRefused()
        Dim G As String = NewItem("G", "MNF", 12, False, 40)
        Dim H As String = NewItem("H", "MNF", 12, False, 40)
        Dim GID As Integer = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & G & "'")
        ' Seeds batch M plus G's code, owned by G with a rate of 1.
        obj.ExecuteQuery("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[Active]) VALUES (" & obj.GetMaxID("[BatchId]", "[tblBatch]") & ",'MNF',1,'M" & G & "'," & GID & ",1,1,1,1,'True')")
        ' H's item master now names G's batch code, so H's line carries a batch that belongs to
        ' another item.
        obj.ExecuteQuery("UPDATE [tblItemMaster] SET [BatchCode]='M" & G & "' WHERE [ItemCode]='" & H & "'")
        Dim f As frmPurchase = Open(Forms.frmMain.btnPurchase)
        f.txtInvNo.Text = "K" & Key
        AddItem(f, G, "1")
        AddItem(f, H, "1")
        Using Boxes As New MessageBoxes
            f.SaveToolStripButton.PerformClick()
            ' F8 deletes the line of the other item.
            f.grd.Cell(2, frmPurchase.Qty).SetFocus()
            ' F8 on row 2 removes H's line, and the second save raises no further message.
            Press(f.grd, "OnKeyDown", New KeyEventArgs(Keys.F8))
            f.SaveToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"This Batch Code (M" & G & ") assigned for another Item(SlNo:02)"}))
        End Using
        ' A sum of 40 shows the seeded batch row was updated to the purchase rate. Had a second
        ' row been added, the sum would be 41.
        Assert.That(obj.GetAmount("SELECT SUM([PRate]) FROM [tblBatch] WHERE [BatchCode]='M" & G & "'"), [Is].EqualTo(40))
    End Sub

    <Test>
    Public Sub AdvancePaidToTheSupplierLeavesRoomUnderTheCreditLimit()
        Dim Supplier As String = "Advance Traders " & Key
        ' Credit limit 1000.
        Dim SupplierID As Integer = NewSupplier(Supplier, 1000)
        Dim J As String = NewItem("J", "Normal", 12, False, 100)
        ' A payment of 5000 to the supplier is posted before the purchase.
        PostVoucher(Forms.frmMain.PaymentToolStripMenuItem, Supplier, "5000")
        Dim f As frmPurchase = Open(Forms.frmMain.btnPurchase)
        f.LedgerLoad(SupplierID, Supplier)
        f.cboMOP.Text = "Credit"
        f.txtInvNo.Text = "V" & Key
        ' One unit at 100 plus 12% makes 112 on credit.
        AddItem(f, J, "1")
        ' The credit limit check is on only around this save. The Finally block turns it off
        ' again.
        GLimitCredit = True
        Try
            Using Boxes As New MessageBoxes
                f.SaveToolStripButton.PerformClick()
                Assert.That(Boxes.Texts, [Is].Empty)
            End Using
        Finally
            GLimitCredit = False
        End Try
    End Sub

    ''' <summary>Clicks the menu item or button the way a user does and returns the new window.</summary>
    Private Function Open(ByVal Item As Object) As frmPurchase
        ' Item is late-bound, so a Button and a ToolStripMenuItem are both accepted.
        Item.PerformClick()
        ' The new window is taken as the last frmPurchase among the MDI children.
        Dim f As frmPurchase = Forms.frmMain.MdiChildren.OfType(Of frmPurchase).Last()
        ' A selected salesman marks the window as loaded. The wait gives up after ten seconds.
        WaitFor(Function() f.cboSalesMan.SelectedIndex >= 0)
        Return f
    End Function

    Private Sub AddItem(ByVal f As frmPurchase, ByVal Code As String, ByVal Qty As String)
        Dim r As Integer = f.grd.Rows - 1
        f.grd.Cell(r, frmPurchase.ICo).SetFocus()
        ' The item code is handed over as the item search hands it back, into the focused row.
        f.ThirdParty(Code)
        f.grd.Cell(r, frmPurchase.Qty).SetFocus()
        f.grd.Cell(r, frmPurchase.Qty).Text = Qty
        ' A key-up on the grid runs the form's key handling as if a digit had been typed, and that
        ' recalculates the line and totals.
        Press(f.grd, "OnKeyUp", New KeyEventArgs(Keys.D0))
    End Sub

    ''' <summary>Raises a key event on a control as the keyboard does.</summary>
    Private Shared Sub Press(ByVal c As Control, ByVal Method As String, ByVal e As EventArgs)
        ' Reflection reaches the protected On... methods of Control. Method must name a non-public
        ' instance method of Control taking one argument.
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Shared Sub WaitFor(ByVal Done As Func(Of Boolean))
        ' Polls every 10 ms while pumping messages. On timeout it returns quietly, so the
        ' assertion that follows reports the failure.
        Dim Until As Date = Now.AddSeconds(10)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Function NewSupplier(ByVal Name As String, Optional ByVal CreditLimit As Double = 0) As Integer
        ' The value from GetMaxID is used as the new ledger's ID. The supplier is stored under the
        ' same name and alias.
        Dim ID As Integer = obj.GetMaxID("[LedgerID]", "[tblLedger]")
        obj.ExecuteQuery("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[State],[GSTIN],[CreditLimit],[Active]) VALUES (" & ID & ",'" & Name & "','" & Name & "',11,'SUPPLIER','Cr','Kerala - 32',''," & CreditLimit & ",'True')")
        Return ID
    End Function

    ''' <summary>A stock item with GST split evenly into CGST and SGST; returns its code.</summary>
    Private Function NewItem(ByVal Name As String, ByVal BarCodeType As String, ByVal GST As Double, ByVal Inclusive As Boolean, ByVal PRate As Double) As String
        ' The value from GetMaxID is used as the new item's ID.
        Dim ID As Integer = obj.GetMaxID("[ItemID]", "[tblItemMaster]")
        Dim Code As String = Name & Key
        ' Prices derive from PRate. For example, 100 gives an MRP of 200 and a sales rate of 150,
        ' and a GST of 12 splits into 6 CGST and 6 SGST. The batch code is M followed by the item
        ' code.
        obj.ExecuteQuery("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[HSNCode],[MRP],[PRate],[CRate],[SRate],[IGST],[CGST],[SGST],[Cess],[CCess],[BarCodeType],[BatchCode],[PIncl],[SIncl],[Expiry],[Slab],[ItemType],[Active]) VALUES (" &
                         ID & ",'" & Code & "','Item " & Code & "','1001'," & PRate * 2 & "," & PRate & "," & PRate & "," & PRate * 1.5 & "," & GST & "," & GST / 2 & "," & GST / 2 & ",0,0,'" & BarCodeType & "','M" & Code & "','" & Inclusive & "','False','False','False','STOCK ITEM','True')")
        Return Code
    End Function
End Class
