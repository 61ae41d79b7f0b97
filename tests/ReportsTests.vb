Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The report windows over a purchase, two sales, a cancelled sale, a sales return and a receipt
''' written as the voucher forms write them, on days no other fixture uses.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class ReportsTests
    ''' <summary>
    ''' D1 holds the purchase and the cancelled cash sale. D2 holds the other two sales, the return
    ''' and every accounts row.
    ''' </summary>
    Shared D1, D2 As Date
    ''' <summary>
    ''' IDs of the seeded customer, supplier and item, shared by every test.
    ''' </summary>
    Shared Cust, Supp, Item As Integer
    Shared db As clsdbConnect

    ''' <summary>
    ''' The program's start: the main window shows the login window, where admin logs in to DEMO,
    ''' and loads the item list after login. Then the vouchers.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub StartAndVouchers()
        Forms.frmMain.Show()
        With Forms.frmLogin
            ' DEMO is chosen by value among the combo's pairs. First throws if it is not listed.
            .cboCompany.SelectedItem = .cboCompany.Items.OfType(Of ValueDescriptionPair).First(Function(v) v.Value.ToString = "DEMO")
            .txtUserName.Text = "admin"
            .txtPassword.Text = "admin"
            .btnLogin.PerformClick()
        End With
        ' Spins until the item table exists after login, with no time limit.
        While dtIM Is Nothing
            Application.DoEvents()
        End While
        ' Days of the year away from today, the day of the other fixtures' vouchers.
        D1 = If(LoginDate < FyStartDate.AddMonths(6), New Date(FyEndDate.Year, 2, 10), FyStartDate.AddDays(100))
        D2 = D1.AddDays(1)
        db = New clsdbConnect("")
        Cust = db.GetMaxID("[LedgerID]", "[tblLedger]")
        ' The supplier takes the ID after the customer's.
        Supp = Cust + 1
        ' Every ID is taken before anything is written, because all inserts go to the database in
        ' one batch.
        Item = db.GetMaxID("[ItemID]", "[tblItemMaster]")
        Dim Cat As Integer = db.GetMaxID("[CategoryID]", "[tblCategories]")
        Dim P As Integer = db.GetMaxID("[VchID]", "[tblPurchase]")
        Dim S As Integer = db.GetMaxID("[InvId]", "[tblSales]")
        Dim R As Integer = db.GetMaxID("[VchID]", "[tblStockJournal]")
        Dim sql As String = ""
        ' Each array holds ID, name (also used as alias), group name and group ID.
        For Each l In {New Object() {Cust, "RPT13 CUSTOMER", "CUSTOMER", 10}, New Object() {Supp, "RPT13 SUPPLIER", "SUPPLIER", 11}}
            sql &= "INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroup],[AccountGroupID],[GSTIN],[State],[Active]) VALUES (" &
                l(0) & ",'" & l(1) & "','" & l(1) & "','" & l(2) & "'," & l(3) & ",'32ABCDE1234F1Z5','Kerala - 32','True')" & vbCrLf
        Next
        sql &= "INSERT INTO [tblCategories] ([CategoryID],[Category],[Description],[Active]) VALUES (" & Cat & ",'RPT13 CAT','','True')" & vbCrLf
        ' Purchase rate 100, sales rate 200, MRP 250 and HSN 998877, which the reports are checked
        ' against.
        sql &= "INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[CategoryID],[Category],[MnfID],[Mnf],[HSNCode],[Unit],[PRate],[SRate],[MRP],[Active]) VALUES (" & Item & ",'RPT13','RPT13 ITEM'," & Cat & ",'RPT13 CAT',1,'<NONE>','998877','NOS',100,200,250,'True')" & vbCrLf
        ' 10 x 100 = 1000 with 90 CGST and 90 SGST gives a bill of 1180, dated D1.
        sql &= "INSERT INTO [tblPurchase] ([VchID],[VchNo],[VchType],[VchDate],[LedgerID],[Party],[BillType],[TaxType],[Qty],[GrossAmt],[TaxableAmt],[NonTaxableAmt],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[TaxAmt],[OtherExp],[Discount],[RoundOff],[BillAmount],[Cancelled]) VALUES (" & P & ",'RP13','Purchase','" & D1 & "'," & Supp & ",'RPT13 SUPPLIER','GSTR1 B2B','GST',10,1000,1000,0,90,90,0,0,180,0,0,0,1180,'False')" & vbCrLf
        sql &= "INSERT INTO [tblPurchaseDetails] ([VchID],[SlNo],[ItemID],[ItemCode],[ItemName],[HSNCode],[Qty],[PRate],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessAmt],[TaxPer],[TaxAmount],[GrossAmt],[TaxableAmt],[NonTaxableAmt],[NetAmt]) VALUES (" & P & ",1," & Item & ",'RPT13','RPT13 ITEM','998877',10,100,9,90,9,90,0,0,0,0,0,18,180,1000,1000,0,1180)" & vbCrLf
        ' Ten units in on D1.
        sql &= Stock("Purchase", D1, P, 10, 0)
        ' Sale A is a B2B invoice of 2 at 200, sale B a B2CS invoice of 1, both at 18% on credit. Sale
        ' C, a cash bill of 1 on the day of the purchase, was cancelled, which deletes its stock and
        ' account rows.
        For Each v In {New Object() {S, "RS13A", "GSTR1 B2B", 2, D2, "Credit", False}, New Object() {S + 1, "RS13B", "GSTR1 B2CS", 1, D2, "Credit", False},
                       New Object() {S + 2, "RS13C", "GSTR1 B2CS", 1, D1, "Cash", True}}
            ' Tax is 36 a unit, 18% of 200. Sale A gives 400 and 72, B and C each 200 and 36.
            Dim Taxable As Double = 200 * v(3), Tax As Double = 36 * v(3)
            sql &= "INSERT INTO [tblSales] ([InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType],[BillType],[State],[LedgerId],[Party],[PartyGSTIN],[Qty],[Free],[GrossAmt],[ItemDiscount],[TaxableAmt],[NonTaxableAmt],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[TaxAmt],[NetAmt],[Discount],[OtherExpense],[RoundOff],[BillAmt],[Cancelled],[SalesMan],[SalesManId],[UserId],[Cash],[Balance],[CardAmount],[UPIAmount]) VALUES (" &
                v(0) & ",'" & v(1) & "'," & v(0) & ",'" & v(4) & "','Sales','" & v(5) & "','GST','" & v(2) & "','Kerala - 32'," & Cust & ",'RPT13 CUSTOMER','32ABCDE1234F1Z5'," & v(3) & ",0," & Taxable & ",0," & Taxable & ",0," & Tax / 2 & "," & Tax / 2 & ",0,0," & Tax & "," & Taxable + Tax & ",0,0,0," & Taxable + Tax & ",'" & v(6) & "','<DEFAULT>',1,1,0,0,0,0)" & vbCrLf
            sql &= "INSERT INTO [tblSalesDetails] ([InvId],[SlNo],[ItemId],[ItemCode],[ItemName],[HSNCode],[Unit],[Qty],[Free],[Rate],[PRate],[CRate],[MRP],[GrossAmt],[ItemDiscount],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessAmt],[TaxPer],[TaxAmount],[NetAmt],[Amount],[TaxableAmt],[NonTaxable]) VALUES (" &
                v(0) & ",1," & Item & ",'RPT13','RPT13 ITEM','998877','NOS'," & v(3) & ",0,200,100,100,250," & Taxable & ",0,9," & Tax / 2 & ",9," & Tax / 2 & ",0,0,0,0,0,18," & Tax & "," & Taxable + Tax & "," & Taxable + Tax & "," & Taxable & ",0)" & vbCrLf
            ' A cancelled bill keeps its header and line but gets no stock or accounts rows. v(6)
            ' is read late-bound as a Boolean.
            If v(6) Then Continue For
            ' Stock goes out on D2. The customer is debited twice, once for the taxable amount and
            ' once for the tax.
            sql &= Stock("Sales", D2, v(0), 0, v(3)) & Posting("Sales", v(0), v(1), Cust, 5, Taxable) & Posting("Sales", v(0), v(1), Cust, 22, Tax)
        Next
        ' The return of 1 unit is 200 taxable with 18 + 18 tax, 236 in all.
        sql &= "INSERT INTO [tblStockJournal] ([VchID],[VchNo],[VchType],[VchDate],[LedgerID],[Party],[BillType],[TaxType],[QtyIN],[TaxableAmt],[NonTaxableAmt],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[TaxAmt],[OtherExp],[Discount],[RoundOff],[BillAmount],[Cancelled]) VALUES (" & R & ",'RR13','SalesReturn','" & D2 & "'," & Cust & ",'RPT13 CUSTOMER','GSTR1 B2B','GST',1,200,0,18,18,0,0,36,0,0,0,236,'False')" & vbCrLf
        sql &= "INSERT INTO [tblStockJournalDetails] ([VchID],[SlNo],[ItemID],[ItemCode],[ItemName],[HSNCode],[QtyIN],[QtyOut],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessAmt],[TaxPer],[TaxAmount],[TaxableAmt],[NonTaxableAmt],[NetAmt]) VALUES (" & R & ",1," & Item & ",'RPT13','RPT13 ITEM','998877',1,0,9,18,9,18,0,0,0,0,0,18,36,200,0,236)" & vbCrLf
        sql &= Stock("SalesReturn", D2, R, 1, 0)
        ' The supplier is credited 1000 + 180 = 1180.
        sql &= Posting("Purchase", P, "RP13", 6, Supp, 1000) & Posting("Purchase", P, "RP13", 23, Supp, 180)
        sql &= Posting("SalesReturn", R, "RR13", 7, Cust, 200) & Posting("SalesReturn", R, "RR13", 22, Cust, 36)
        ' The customer is debited 472 + 236 = 708 and credited 236 + 300 = 536, which leaves 172.
        sql &= Posting("Receipt", 1, "RC13", 3, Cust, 300)
        ' The whole batch runs in one call and must report success.
        Assert.That(db.SQLBulkQuery(sql), [Is].True)
        AsSaved("tblPurchase", P) : AsSaved("tblSales", S) : AsSaved("tblSales", S + 1) : AsSaved("tblSales", S + 2) : AsSaved("tblStockJournal", R)
        ' The item lists of the report windows are read at login.
        Using New MessageBoxes
            ' Logging out and in again rereads the item lists, so the seeded item reaches the
            ' report windows. Any box raised on logout is collected.
            Forms.frmMain.LogToolStripMenuItem.PerformClick()
            Forms.frmLogin.Hide()
            Login()
        End Using
        ' Waits, without a limit, until the item list holds the seeded item.
        While dtIM.Select("[ItemID]=" & Item).Length = 0
            Application.DoEvents()
        End While
    End Sub

    Private Function Stock(ByVal VchType As String, ByVal D As Date, ByVal RefId As Integer, ByVal QtyIn As Double, ByVal QtyOut As Double) As String
        ' The Static ID survives between calls. The first call takes the value from GetMaxID and
        ' later calls add 1, giving four consecutive IDs for the purchase, sale A, sale B and the
        ' return.
        Static Id As Integer = 0
        If Id = 0 Then Id = db.GetMaxID("[StockHisId]", "[tblStockHistory]") Else Id += 1
        ' Batch ID 0 and empty batch code and expiry. The rates match the item master.
        Return "INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchCode],[ExpDate],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP]) VALUES (" &
            Id & ",'" & VchType & "','" & D & "'," & RefId & "," & Item & ",0,'',''," & QtyIn & "," & QtyOut & ",0,0,100,200,100,250)" & vbCrLf
    End Function

    ''' <summary>The pair of rows a voucher writes: DrLID debited and CrLID credited.</summary>
    Private Function Posting(ByVal TrType As String, ByVal VchId As Integer, ByVal VchNo As String, ByVal DrLID As Integer, ByVal CrLID As Integer, ByVal Amount As Double) As String
        Static Id As Integer = 0
        ' IDs are handed out two per call. The first call gets M and M+1 from GetMaxID's M; the
        ' second gets M+2 and M+3, because both this line and the increment below add 1.
        If Id = 0 Then Id = db.GetMaxID("[AccountID]", "[tblAccounts]") Else Id += 1
        Dim Cols As String = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],"
        ' The date is always D2 whatever the voucher's own date, so every accounts row lies on D2.
        Dim Vals As String = VchId & ",'" & VchNo & "','" & TrType & "','" & D2 & "',"
        Id += 1
        ' The debit row names the other ledger in CrLID, and the credit row swaps the two ledgers.
        Return Cols & "[AmountD],[SalesManID],[Narration],[Set]) VALUES (" & Id - 1 & "," & Vals & DrLID & ",'Dr'," & CrLID & ",'" & TrType & "'," & Amount & ",1,'',1)" & vbCrLf &
               Cols & "[AmountC],[SalesManID],[Narration],[Set]) VALUES (" & Id & "," & Vals & CrLID & ",'Cr'," & DrLID & ",'" & TrType & "'," & Amount & ",1,'',1)" & vbCrLf
    End Function

    ''' <summary>Chooses a report node and the date range, presses Show and returns the new report window.</summary>
    Private Function Show(Of T As Form)(ByVal f As Form, ByVal Node As String, ByVal FromDate As Date, ByVal ToDate As Date) As T
        ' Controls are found by name anywhere in the window. A missing name throws on index 0.
        Dim trv As TreeView = f.Controls.Find("trvMain", True)(0)
        trv.SelectedNode = trv.Nodes.Find(Node, True)(0)
        CType(f.Controls.Find("dtpFrom", True)(0), DateTimePicker).Value = FromDate
        CType(f.Controls.Find("dtpTo", True)(0), DateTimePicker).Value = ToDate
        Using Boxes As New MessageBoxes
            CType(f.Controls.Find("btnShow", True)(0), Button).PerformClick()
            ' DoEvents lets the report window finish opening before any boxes are checked.
            Application.DoEvents()
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        ' The report just opened is the last MDI child of type T.
        Return Forms.frmMain.MdiChildren.OfType(Of T).Last()
    End Function

    ''' <summary>The grid's row whose column Col reads Text, as texts by column caption.</summary>
    Private Function Row(ByVal grd As FlexCell.Grid, ByVal Col As Integer, ByVal Text As String) As Dictionary(Of String, String)
        ' Row 0 holds the captions, so data starts at row 1. Column 0 is never read.
        For r As Integer = 1 To grd.Rows - 1
            If grd.Cell(r, Col).Text = Text Then
                Dim d As New Dictionary(Of String, String)
                For c As Integer = 1 To grd.Cols - 1
                    ' Where two columns share a caption, the later one wins.
                    d(grd.Cell(0, c).Text) = grd.Cell(r, c).Text
                Next
                Return d
            End If
        Next
        ' Assert.Fail throws, so the Nothing below is never returned.
        Assert.Fail("No row " & Text)
        Return Nothing
    End Function

    Private Sub Pick(ByVal cbo As ComboBox, ByVal ID As Integer)
        Dim Until As Date = Now.AddSeconds(10)
        ' Waits up to ten seconds for the ID to appear among the combo's pairs. If it never does,
        ' First throws.
        While Not cbo.Items.OfType(Of ValueDescriptionPair).Any(Function(v) CInt(v.Value) = ID) And Now < Until
            Application.DoEvents()
        End While
        cbo.SelectedItem = cbo.Items.OfType(Of ValueDescriptionPair).First(Function(v) CInt(v.Value) = ID)
    End Sub

    ''' <summary>Answers the next file or folder dialog with Target.</summary>
    Private Sub Answer(ByVal Target As String)
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's loop.
        ' Answer must therefore be called before the click that opens the dialog.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    ' Dialog hosts are recognised by a non-public field named owner, read by
                    ' reflection.
                    Dim Owner As FieldInfo = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If Owner Is Nothing OrElse Not f.Visible Then Continue For
                    Dim d As Object = Owner.GetValue(f)
                    ' The timer stops at the first visible match, so each call answers one dialog.
                    t.Stop()
                    If TypeOf d Is FolderBrowserDialog Then
                        d.SelectedPath = Target
                        ' For a folder dialog the path is set and the host window closes with OK.
                        f.DialogResult = DialogResult.OK
                    Else
                        ' For a file dialog, its private name box and button are reached by
                        ' reflection. The name is typed and the button pressed.
                        Dim Part = Function(Name As String) GetType(FileDialog).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                        Part("fileNameComboBox").Text = Target
                        Part("openSaveButton").PerformClick()
                    End If
                Next
            End Sub
        t.Start()
    End Sub

    <Test>
    Public Sub SalesSummaryShowsTheDaysSalesTotal()
        Forms.frmMain.SalesRepToolStripMenuItem.PerformClick()
        ' Waits until the seeded customer is listed in the combo.
        Pick(Forms.frmSalesReport.cboCustomer, Cust)
        Dim rpt = Show(Of frmReports)(Forms.frmSalesReport, "SummaryCustomer", D2, D2)
        ' D2's bills total 472 + 236 = 708, and their tax 72 + 36 = 108.
        Assert.That(Row(rpt.grd, 1, D2.ToString("dd-MMM-yyyy"))("Bill Amount"), [Is].EqualTo("708.00"))
        Assert.That(Row(rpt.grd, 1, D2.ToString("dd-MMM-yyyy"))("Tax Amount"), [Is].EqualTo("108.00"))
        ' Column 11 of the last row holds the grand total.
        Assert.That(rpt.grd.Cell(rpt.grd.Rows - 1, 11).Text, [Is].EqualTo("708.00"))
    End Sub

    <Test>
    Public Sub SalesByCategoryStartsWithAllCategories()
        Forms.frmMain.SalesRepToolStripMenuItem.PerformClick()
        Pick(Forms.frmSalesReport.cboCustomer, Cust)
        Dim rpt = Show(Of frmReports)(Forms.frmSalesReport, "DayBookCategory", D2, D2)
        ' The category row adds up both D2 bills.
        Assert.That(Row(rpt.grd, 1, "RPT13 CAT")("Net Amount"), [Is].EqualTo("708.00"))
    End Sub

    <Test>
    Public Sub ReportWithNoRowsShowsAnEmptyGrid()
        Forms.frmMain.SalesRepToolStripMenuItem.PerformClick()
        Pick(Forms.frmSalesReport.cboCustomer, Cust)
        ' The only sale on D1 is the cancelled C, so the grid has its caption row only.
        Dim rpt = Show(Of frmReports)(Forms.frmSalesReport, "DayBookCustomer", D1, D1)
        Assert.That(rpt.grd.Rows, [Is].EqualTo(1))
        Assert.That(rpt.grd.Cell(0, 3).Text, [Is].EqualTo("InvNo"))
    End Sub

    <Test>
    Public Sub SalesItemDetailKeepsToTheModeAndLeavesOutCancelledBills()
        Forms.frmMain.SalesRepToolStripMenuItem.PerformClick()
        Dim f = Forms.frmSalesReport
        Pick(f.cboCustomer, Cust)
        ' The only cash bill is the cancelled one, so the detail report comes back empty.
        f.cboMOP.SelectedItem = "Cash"
        Dim rpt = Show(Of frmReports)(f, "DaybookCustomerItem", D1, D2)
        ' The other tests share the window and expect every mode.
        f.cboMOP.SelectedItem = "<ALL>"
        Assert.That(rpt.grd.Rows, [Is].EqualTo(1))
        For Each Node In {"DaybookCustomerItem", "DayBookItemBill"}
            Dim grd = Show(Of frmReports)(f, Node, D1, D2).grd
            ' Rows 1 to Rows-2 skip the caption row and the last row. The cancelled RS13C must be
            ' absent.
            Assert.That(Enumerable.Range(1, grd.Rows - 2).Select(Function(r) grd.Cell(r, 3).Text).ToArray(), [Is].EqualTo({"RS13A", "RS13B"}), Node)
        Next
    End Sub

    <Test>
    Public Sub StockOfOneItemOpensWithWhatCameInBeforeFrom()
        Forms.frmMain.StockReportsToolStripMenuItem.PerformClick()
        Dim f = Forms.frmStockReports
        ' Waits, without a limit, for the item list to fill.
        While f.cboItem.Items.Count = 0
            Application.DoEvents()
        End While
        ' The item is chosen by its ID as a string.
        f.cboItem.SelectedValue = CStr(Item)
        Dim rpt = Show(Of frmReports)(f, "StockItem", D2, D2)
        ' The other tests share the window and expect every item.
        f.cboItem.SelectedIndex = 0
        Dim r = Row(rpt.grd, 1, "RPT13 ITEM")
        ' Opening 10 from the D1 purchase, sales of 2 + 1 and a return of 1, all on D2.
        Assert.That({r("Opening"), r("Sales"), r("Sales Return")}, [Is].EqualTo({"10.00", "3.00", "1.00"}))
    End Sub

    <Test>
    Public Sub NonMovingItemsLeaveOutAnItemSoldInThePeriod()
        Forms.frmMain.StockReportsToolStripMenuItem.PerformClick()
        Dim f = Forms.frmStockReports
        While f.cboItem.Items.Count = 0
            Application.DoEvents()
        End While
        ' On D1 the item only came in, on D2 it was also sold.
        Assert.That(Row(Show(Of frmReports)(f, "NonMovingItems", D1, D1).grd, 1, "RPT13")("SOH"), [Is].EqualTo("10.00"))
        Assert.That(Show(Of frmReports)(f, "NonMovingItems", D2, D2).grd.Rows, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub StockReportShowsAnItemsMovementsAndBalance()
        Forms.frmMain.StockReportsToolStripMenuItem.PerformClick()
        ' With no item chosen over both days: opening 0, purchase 10, sales 3, return 1, balance
        ' 10 - 3 + 1 = 8.
        Dim rpt = Show(Of frmReports)(Forms.frmStockReports, "StockItem", D1, D2)
        Dim r = Row(rpt.grd, 1, "RPT13")
        Assert.That({r("Opening"), r("Purchase"), r("Sales"), r("Sales Return"), r("Balance")}, [Is].EqualTo({"0.00", "10.00", "3.00", "1.00", "8.00"}))
    End Sub

    <Test>
    Public Sub StockOfOneCategoryListsItsItems()
        Forms.frmMain.StockReportsToolStripMenuItem.PerformClick()
        Dim f = Forms.frmStockReports
        Pick(f.cboCategory, db.GetID("SELECT [CategoryID] FROM [tblCategories] WHERE [Category]='RPT13 CAT'"))
        Dim rpt = Show(Of frmReports)(f, "StockCategory", D2, D2)
        ' Three rows, with the item's name in column 2 and the balance of 8.
        Assert.That(rpt.grd.Rows, [Is].EqualTo(3))
        Assert.That(Row(rpt.grd, 2, "RPT13 ITEM")("Balance"), [Is].EqualTo("8.00"))
    End Sub

    <Test>
    Public Sub GSTTaxSplitShowsEachInvoiceByRate()
        Forms.frmMain.GSTReportsToolStripMenuItem.PerformClick()
        Forms.frmGSTReport.cboBillType.Text = "<ALL>"
        Dim rpt = Show(Of frmReports)(Forms.frmGSTReport, "DaybookTaxSplit", D2, D2)
        Dim r = Row(rpt.grd, 2, "RS13A")
        ' Sale A alone gives 400, 72 and 472. The total row adds B's 200 and 36.
        Assert.That({r("Taxable 18%"), r("Tax 18%"), r("Total")}, [Is].EqualTo({"400.00", "72.00", "472.00"}))
        r = Row(rpt.grd, 2, "TOTAL")
        Assert.That({r("Taxable 18%"), r("Tax 18%"), r("Total")}, [Is].EqualTo({"600.00", "108.00", "708.00"}))
        ' Column 1 is hidden.
        Assert.That(rpt.grd.Column(1).Visible, [Is].False)
    End Sub

    <Test>
    Public Sub GSTHsnSummaryTotalsTheCode()
        Forms.frmMain.GSTReportsToolStripMenuItem.PerformClick()
        Forms.frmGSTReport.cboBillType.Text = "<ALL>"
        Dim rpt = Show(Of frmReports)(Forms.frmGSTReport, "SummaryHSNCode", D2, D2)
        Dim r = Row(rpt.grd, 1, "998877")
        ' Quantity 3 comes from A's 2 and B's 1. The return is not netted off.
        Assert.That({r("Qty"), r("Taxable"), r("Tax Amount")}, [Is].EqualTo({"3.00", "600.00", "108.00"}))
    End Sub

    <Test>
    Public Sub LedgerStatementRunsToTheClosingBalance()
        Forms.frmMain.AccountsReportsToolStripMenuItem.PerformClick()
        Forms.frmAccountsReports.rdoSummary.Checked = True
        Pick(Forms.frmAccountsReports.cboLedger, Cust)
        ' Starting at the earliest allowed date takes in every posting.
        Dim rpt = Show(Of frmAccountsDisplay)(Forms.frmAccountsReports, "Ledger", Forms.frmAccountsReports.dtpFrom.MinDate, D2)
        Dim Total = Row(rpt.grd, 1, "TOTAL")
        ' Debits 708 and credits 536 leave a balance of 172.
        Assert.That({Total("Debit"), Total("Credit"), Total("Balance")}, [Is].EqualTo({"708.00", "536.00", "172.00"}))
        ' Column 6 of the second-to-last row carries the running balance, which closes at 172.
        Assert.That(rpt.grd.Cell(rpt.grd.Rows - 2, 6).Text, [Is].EqualTo("172.00"))
    End Sub

    <Test>
    Public Sub OutstandingListsShowCustomerAndSupplierBalances()
        Forms.frmMain.AccountsReportsToolStripMenuItem.PerformClick()
        Dim f = Forms.frmAccountsReports
        f.cboCustomer.SelectedIndex = 0
        f.cboSupplier.SelectedIndex = 0
        Dim rpt = Show(Of frmAccountsDisplay)(f, "OutstandCustWise", f.dtpFrom.MinDate, D2)
        Assert.That(Row(rpt.grd, 1, "RPT13 CUSTOMER")("Balance"), [Is].EqualTo("172.00"))
        rpt = Show(Of frmAccountsDisplay)(f, "OutstandSuppWise", f.dtpFrom.MinDate, D2)
        ' The supplier is owed the purchase's 1180.
        Assert.That(Row(rpt.grd, 1, "RPT13 SUPPLIER")("Balance"), [Is].EqualTo("1180.00"))
    End Sub

    <Test>
    Public Sub GSTR1ShowsTheInvoicesAndExportsThem()
        Forms.frmMain.GSTR1ReturnToolStripMenuItem.PerformClick()
        Dim f = Forms.frmGSTR1Report
        f.dtpFrom.Value = D2
        f.dtpTo.Value = D2
        f.btnShow.PerformClick()
        ' B2B holds A's 400. B2CS groups B's 200 by state. The B2B HSN quantity counts only A's 2.
        Assert.That(Row(f.grdb2b, 3, "RS13A")("Taxable Value"), [Is].EqualTo("400.00"))
        Assert.That(Row(f.grdb2cs, 2, "Kerala - 32")("Taxable Value"), [Is].EqualTo("200.00"))
        Assert.That(Row(f.grdhsnb2b, 1, "998877")("Total Quantity"), [Is].EqualTo("2"))
        Dim Dir As String = Path.Combine(TestServer.Folder, "gstr1")
        ' The export folder is created under the test server's folder before any dialog is
        ' answered.
        Directory.CreateDirectory(Dir)
        Using Boxes As New MessageBoxes
            Answer(Dir)
            f.btnExporttoCSV.PerformClick()
            Answer(Dir)
            f.btnExporttoExcel.PerformClick()
            Answer(Path.Combine(Dir, "GSTR-1.xlsx"))
            ' The CSV and multi-file Excel exports go to the folder, and the single workbook to a
            ' named file. Only the first two exports raise a box.
            f.btnExporttoSingleExcel.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"CSV file Saved", "Excel file Saved"}))
        End Using
        Assert.That(File.ReadAllText(Path.Combine(Dir, "b2b.csv")), Does.Contain("RS13A"))
        Assert.That(File.ReadAllText(Path.Combine(Dir, "hsn.csv")), Does.Contain("998877"))
        ' The .xls file is read with code page 28591.
        Assert.That(File.ReadAllText(Path.Combine(Dir, "b2b.xls"), Text.Encoding.GetEncoding(28591)), Does.Contain("RS13A"))
        ' ZipArchive is resolved at run time through Assembly.Load by full name.
        Dim Zip As Type = Assembly.Load("System.IO.Compression, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089").GetType("System.IO.Compression.ZipArchive")
        ' An .xlsx workbook is a zip archive. GetEntry is called late-bound on it.
        Using Book As IDisposable = Activator.CreateInstance(Zip, File.OpenRead(Path.Combine(Dir, "GSTR-1.xlsx")))
            Using r As New StreamReader(CType(CType(Book, Object).GetEntry("xl/sharedStrings.xml").Open(), Stream))
                ' Cell texts sit in the shared strings part, so both invoice number and customer
                ' name must appear there.
                Assert.That(r.ReadToEnd(), Does.Contain("RS13A").And.Contain("RPT13 CUSTOMER"))
            End Using
        End Using
    End Sub
End Class
