Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The Analysis Window opened from the main window's menu, and the main window's own Close All,
''' Logoff and Exit. Masters and vouchers are written through SQL as their forms write them,
''' with names unique to the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class EditWindowTests
    ''' <summary>
    ''' Used by Insert, Voucher and Sale to write rows directly, the way the forms save them, and by
    ''' the assertions to count what remains after a delete or cancel.
    ''' </summary>
    Private ReadOnly db As New clsdbConnect("")
    ''' <summary>
    ''' Seven characters: "EW" followed by five upper-case hex digits of a new GUID. Every master
    ''' name and voucher number written in this run starts with it, so rows left over from other
    ''' runs can be told apart.
    ''' </summary>
    Private ReadOnly Tag As String = "EW" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' Set once the session's year is known, as yyyy-MM-dd text that goes straight into the INSERT
    ''' statements.
    ''' </summary>
    Private May10, Jun20, LoginDay As String

    <OneTimeSetUp>
    Public Sub StartProgram()
        ' Showing the main window brings up the login window, which is hidden at once because
        ' Login signs in without it.
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        ' Wrapping Login in MessageBoxes answers any message it shows instead of leaving it
        ' waiting on screen.
        Using New MessageBoxes
            Login()
        End Using
        ' Worked dates: with a year starting on 1 April, adding 39 days gives 10 May and adding 80
        ' days gives 20 June, which is where the field names come from.
        May10 = FyStartDate.AddDays(39).ToString("yyyy-MM-dd")
        Jun20 = FyStartDate.AddDays(80).ToString("yyyy-MM-dd")
        LoginDay = LoginDate.ToString("yyyy-MM-dd")
    End Sub

    <TearDown>
    Public Sub CloseWindows()
        Using New MessageBoxes
            ' Runs after every test. It closes each MDI child inside MessageBoxes, so a prompt
            ' raised on closing is answered and the next test starts with no windows open.
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
    End Sub

    <Test>
    Public Sub EachNodeListsItsRowsOfTheDateRangeAndFilters()
        ' Every one of these global flags is turned on before the window is opened; the loops
        ' below expect to find a node for each voucher type, including the types these flags name.
        GPOS = True : GLocalPurchase = True : GOpeningStock = True : GServiceReceipt = True : GProduction = True : GPhysicalStock = True
        GPettySales = True : GQuotation = True : GDebitCreditNote = True : GPurchaseSalesOrder = True : GDeliveryReceiptNote = True : GJournalContra = True
        ' Key: the node name, which also forms the row's name. Value: the table, the column list
        ' with the ID column first, and the literal values that follow the name. For example,
        ' Category becomes INSERT INTO [tblCategories] (...) VALUES
        ' (id,'<Tag>Category','','True').
        Dim Masters As New Dictionary(Of String, String()) From {
            {"Category", {"[tblCategories]", "[CategoryID],[Category],[Description],[Active]", "'','True'"}},
            {"Manufacturer", {"[tblMnf]", "[MnfID],[Mnf],[Description],[Active]", "'','True'"}},
            {"Item", {"[tblItemMaster]", "[ItemID],[ItemCode],[ItemName],[HSNCode],[Active]", "'Item','','True'"}},
            {"AccountGroup", {"[tblAccountGroup]", "[AccountGroupID],[AccountGroup],[BaseGroup]", "''"}},
            {"Ledger", {"[tblLedger]", "[LedgerID],[LedgerName],[Active]", "'True'"}},
            {"Customer", {"[tblLedger]", "[LedgerID],[LedgerName],[AccountGroup],[Active]", "'CUSTOMER','True'"}},
            {"Supplier", {"[tblLedger]", "[LedgerID],[LedgerName],[AccountGroup],[Active]", "'SUPPLIER','True'"}},
            {"Salesman", {"[tblEmployeeMaster]", "[EmpID],[EmpCode],[Designation],[Active]", "'SALES MAN','True'"}},
            {"HSNCODE", {"[tblHSN]", "[HSNId],[HSNCode],[Active]", "'True'"}},
            {"Users", {"[tblUser]", "[UserID],[DisplayName],[UserName],[UserGroupID],[Active]", "'" & Tag.ToLower() & "',1,'False'"}}}
        ' Insert supplies the ID, and the quoted Tag & key fills the second column, which is the
        ' one the grid shows in column 2.
        For Each m In Masters
            Insert(m.Value(0), m.Value(1), "'" & Tag & m.Key & "'," & m.Value(2))
        Next
        ' Key: the node name and the VchType that is written. Value: the table that holds that
        ' voucher type's header.
        Dim Vouchers As New Dictionary(Of String, String) From {
            {"Sales", "tblSales"}, {"PettySales", "tblSales"}, {"POS", "tblSales"}, {"Quotation", "tblSales"}, {"SalesOrder", "tblSales"}, {"DeliveryNote", "tblSales"}, {"ServiceReceipt", "tblSales"},
            {"SalesReturn", "tblStockJournal"}, {"PurchaseReturn", "tblStockJournal"}, {"OpeningStock", "tblStockJournal"}, {"PhysicalStock", "tblStockJournal"},
            {"Purchase", "tblPurchase"}, {"LocalPurchase", "tblPurchase"}, {"PurchaseOrder", "tblPurchase"}, {"ReceiptNote", "tblPurchase"},
            {"Receipt", "tblAccountsVoucher"}, {"Payment", "tblAccountsVoucher"}, {"CreditNote", "tblAccountsVoucher"}, {"DebitNote", "tblAccountsVoucher"},
            {"Journal", "tblJournal"}, {"Contra", "tblJournal"}, {"Production", "tblProduction"}}
        For Each v In Vouchers
            For Each d In {May10, Jun20}
                ' ServiceReceipt rows are stored with the VchType "Service". Every type gets two
                ' vouchers, numbered Tag & key & date, one on each of the two dates.
                Voucher(v.Value, If(v.Key = "ServiceReceipt", "Service", v.Key), Tag & v.Key & d, d)
            Next
        Next

        Dim w As frmEditWindow = OpenWindow()
        ' The range runs from one month after the year's start to two months after it, less a day.
        ' Plus 39 days always falls inside, since a month has at most 31 days. Plus 80 days always
        ' falls after, since two months less a day is at most 61 days.
        w.dtpFrom.Value = FyStartDate.AddMonths(1) : w.dtpTo.Value = FyStartDate.AddMonths(2).AddDays(-1)
        For Each Name In Masters.Keys
            ' Masters are asserted without any date condition, and the node name is passed as the
            ' failure message.
            Assert.That(Listed(w, Name), Has.Member(Tag & Name), Name)
        Next
        For Each Name In Vouchers.Keys
            Assert.That(Listed(w, Name), Has.Member(Tag & Name & May10).And.No.Member(Tag & Name & Jun20), Name)
        Next
        ' Three months less a day is at least 88 days, so both dates are now in range. F5 is
        ' raised through the form's private KeyDown handler so that the item filter is applied.
        w.dtpTo.Value = FyStartDate.AddMonths(3).AddDays(-1)
        w.txtItem.Text = Tag & "Production"
        Handler(w, "frmEditWindow_KeyDown", New KeyEventArgs(Keys.F5))
        ' Only rows of this run are kept. The expected order puts the later Jun20 voucher before
        ' May10.
        Assert.That(Listed(w).Where(Function(No) No.StartsWith(Tag)), [Is].EqualTo({Tag & "Production" & Jun20, Tag & "Production" & May10}))
    End Sub

    <Test>
    Public Sub DoubleClickOrEnterOpensTheRowInItsOwnForm()
        Dim InvNo As String = Tag & "OPEN"
        Voucher("tblSales", "Sales", InvNo, LoginDay)
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Sales", InvNo)
        ' The grid's private double-click handler is called directly with a left-button, two-click
        ' event; the sales form it opens is taken as the last MDI child of that type.
        Handler(w, "grd_MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Dim f As frmSales = Forms.frmMain.MdiChildren.OfType(Of frmSales).Last()
        ' The opened form must hold the picked invoice number and be in edit mode, not in
        ' new-entry mode.
        Assert.That({f.txtInvNo.Text, f.EditMode}, [Is].EqualTo({InvNo, True}))
        ' LedgerName gets Tag & "OPEN" and AliasName gets "Open Customer". The assertion below
        ' expects the first in the party form's code box and the second in its name box.
        Insert("[tblLedger]", "[LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Active]", "'" & Tag & "OPEN','Open Customer',10,'CUSTOMER','True'")
        Pick(w, "Customer", Tag & "OPEN")
        Handler(w, "grd_KeyDown", New KeyEventArgs(Keys.Enter))
        Assert.That({Forms.frmParty.Visible, Forms.frmParty.txtCode.Text, Forms.frmParty.txtName.Text}, [Is].EqualTo({True, Tag & "OPEN", "Open Customer"}))
    End Sub

    <Test>
    Public Sub NewOpensAnEmptyVoucherOfTheNodesType()
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Purchase")
        Using New MessageBoxes
            ' With the Purchase node selected, New must open only a purchase form of type
            ' "Purchase", never the stock journal form.
            w.NewToolStripButton.PerformClick()
        End Using
        Assert.That(Forms.frmMain.MdiChildren.OfType(Of frmStockJournal), [Is].Empty)
        Dim f As frmPurchase = Forms.frmMain.MdiChildren.OfType(Of frmPurchase).Single()
        Assert.That({f.VchType, f.Visible}, [Is].EqualTo({"Purchase", True}))
    End Sub

    <Test>
    Public Sub DeleteRemovesAnUnusedMasterAndAVoucherWithItsStockAndAccounts()
        Dim CategoryID As Integer = Insert("[tblCategories]", "[CategoryID],[Category],[Description],[Active]", "'" & Tag & "DEL','','True'")
        ' Sale writes the header plus one detail line, one stock-out row and two accounts rows, so
        ' the delete below has dependent rows to remove.
        Dim Id As Integer = Sale(Tag & "DEL")
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Category", Tag & "DEL")
        ' An unused category gives only the confirmation prompt; Press answers it, and the row
        ' disappears from the grid.
        Assert.That(Press(w.DeleteToolStripButton), [Is].EqualTo({"Are you sure want to delete"}))
        Assert.That(Listed(w), Has.No.Member(Tag & "DEL"))
        Pick(w, "Sales", Tag & "DEL")
        Assert.That(Press(w.DeleteToolStripButton), [Is].EqualTo({"Are you sure want to delete"}))
        Assert.That(Listed(w), Has.No.Member(Tag & "DEL"))
        ' Deleting the bill must also clear its detail line, its stock history row and both
        ' accounts rows, so all five counts come back as 0.
        Assert.That({db.GetCount("SELECT COUNT(*) FROM [tblCategories] WHERE [CategoryID]=" & CategoryID),
                     db.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [InvId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblSalesDetails] WHERE [InvId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [VchType]='Sales' AND [RefId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='Sales' AND [VchId]=" & Id)}, [Is].EqualTo({0, 0, 0, 0, 0}))
    End Sub

    <Test>
    Public Sub DeleteRefusesAMasterInUseAndADefaultLedger()
        Dim CategoryID As Integer = Insert("[tblCategories]", "[CategoryID],[Category],[Description],[Active]", "'" & Tag & "USED','','True'")
        ' The item refers to the category by both ID and name, which makes the category count as
        ' in use.
        Insert("[tblItemMaster]", "[ItemID],[ItemCode],[ItemName],[CategoryID],[Category],[HSNCode],[Active]", "'" & Tag & "USED','Used Item'," & CategoryID & ",'" & Tag & "USED','','True'")
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Category", Tag & "USED")
        ' Here the confirmation is followed by a refusal, and the count at the end shows the
        ' category row is still there.
        Assert.That(Press(w.DeleteToolStripButton), [Is].EqualTo({"Are you sure want to delete", "You Can't Delete this Item,which associated some vouchers"}))
        ' The CASH ledger is expected to exist in the demo company; deleting it is refused as a
        ' default ledger.
        Pick(w, "Ledger", "CASH")
        Assert.That(Press(w.DeleteToolStripButton), [Is].EqualTo({"Are you sure want to delete", "You Can't Delete this default Ledger"}))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblCategories] WHERE [CategoryID]=" & CategoryID), [Is].EqualTo(1))
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblLedger] WHERE [LedgerName]='CASH'"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub CancelKeepsTheSalesBillAndTakesBackItsStockAndAccounts()
        Dim Id As Integer = Sale(Tag & "CAN")
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Sales", Tag & "CAN")
        ' Cancelling keeps the header, marked Cancelled 'True', and keeps its detail line, but
        ' removes its stock and accounts rows: the expected counts are 1, 0 and 0.
        Assert.That(Press(w.CancelToolStripButton), [Is].EqualTo({"Are you sure want to Cancel the Invoice", "Cancelled your sales Invoice"}))
        Assert.That({db.GetValue("SELECT [Cancelled] FROM [tblSales] WHERE [InvId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblSalesDetails] WHERE [InvId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblStockHistory] WHERE [VchType]='Sales' AND [RefId]=" & Id),
                     db.GetCount("SELECT COUNT(*) FROM [tblAccounts] WHERE [TrType]='Sales' AND [VchId]=" & Id)}, [Is].EqualTo({"True", 1, 0, 0}))
        ' On a node that is not Sales, Cancel shows only a prompt and changes nothing.
        Pick(w, "Ledger", "CASH")
        Assert.That(Press(w.CancelToolStripButton), [Is].EqualTo({"Please Select a Sales Invoice"}))
    End Sub

    <Test>
    Public Sub CloseAllLogoffAndASecondLogin()
        ' Three menu items open three MDI children: the Analysis Window, Category and Sales. Close
        ' All must leave none.
        Forms.frmMain.EditWindowToolStripMenuItem.PerformClick()
        Forms.frmMain.CategoryToolStripMenuItem.PerformClick()
        Forms.frmMain.SalesToolStripMenuItem.PerformClick()
        Assert.That(Forms.frmMain.MdiChildren.Length, [Is].EqualTo(3))
        Forms.frmMain.btnCloseAll.PerformClick()
        Assert.That(Forms.frmMain.MdiChildren, [Is].Empty)

        Forms.frmMain.EditWindowToolStripMenuItem.PerformClick()
        ' Logoff must close the open window, disable both menus and show the login window again.
        Forms.frmMain.LogToolStripMenuItem.PerformClick()
        Assert.That({Forms.frmMain.MdiChildren.Length, Forms.frmMain.mnuMain.Enabled, Forms.frmMain.plMenu.Enabled, Forms.frmLogin.Visible}, [Is].EqualTo({0, False, False, True}))
        Using b As New MessageBoxes
            ' The company entry is the ValueDescriptionPair whose Value reads "DEMO"; First throws
            ' if the list has no such entry.
            Forms.frmLogin.cboCompany.SelectedItem = Forms.frmLogin.cboCompany.Items.Cast(Of ValueDescriptionPair).First(Function(i) i.Value.ToString = "DEMO")
            Forms.frmLogin.txtUserName.Text = "admin"
            Forms.frmLogin.txtPassword.Text = "admin"
            Forms.frmLogin.btnLogin.PerformClick()
            Assert.That(b.Texts, [Is].Empty)
        End Using
        Assert.That({Forms.frmMain.mnuMain.Enabled, Forms.frmMain.plMenu.Enabled, Forms.frmLogin.Visible}, [Is].EqualTo({True, True, False}))
        ' Splitting on "[Demo Company]" gives exactly two parts only when the title contains it
        ' once.
        Assert.That(Forms.frmMain.Text.Split({"[Demo Company]"}, StringSplitOptions.None).Length, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub ExitAsksEveryWindowToCloseForTheProgramsEnd()
        Dim Reason As CloseReason = CloseReason.None
        ' The handler records why the close happened and cancels it, so the program stays open.
        ' Finally removes the handler again so later closes are not cancelled.
        Dim Keep As FormClosingEventHandler = Sub(s, e)
                                                  Reason = e.CloseReason
                                                  e.Cancel = True
                                              End Sub
        AddHandler Forms.frmMain.FormClosing, Keep
        Try
            Forms.frmMain.ExitToolStripMenuItem.PerformClick()
        Finally
            RemoveHandler Forms.frmMain.FormClosing, Keep
        End Try
        ' Exit must go through Application.Exit, which asks every open form to close with the
        ' ApplicationExitCall reason.
        Assert.That(Reason, [Is].EqualTo(CloseReason.ApplicationExitCall))
    End Sub

    <Test>
    Public Sub GridPrintsPreviewsAndGoesToExcelAndPdf()
        ' A number short enough for the printed column.
        Dim InvNo As String = "X" & Tag.Substring(3)
        Voucher("tblSales", "Sales", InvNo, LoginDay)
        Dim w As frmEditWindow = OpenWindow()
        Pick(w, "Sales")
        ' Both files go in the current directory and are named after Tag, so repeated runs do not
        ' collide.
        Dim Xls As String = Path.Combine(Environment.CurrentDirectory, Tag & ".xls"), Pdf As String = Path.ChangeExtension(Xls, ".pdf")
        SaveAs(w.ExcelToolStrip, "Excel", Xls)
        Using fs As FileStream = File.OpenRead(Xls)
            ' NPOI reads the .xls file; the bill just written is expected in the first cell of the
            ' first row.
            Assert.That(New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0).GetRow(0).GetCell(0).StringCellValue, [Is].EqualTo(InvNo))
        End Using
        SaveAs(w.PDFToolStrip, "pdf", Pdf)
        ' "/Count 1" in the PDF's page tree means the export fits on one page.
        Assert.That(File.ReadAllText(Pdf), Does.StartWith("%PDF").And.Contain("/Count 1"))

        Dim Shown As Boolean
        ' While the preview is open, the timer's Tick still runs from the preview's message loop
        ' every 100 ms. It closes any PrintPreviewDialog so that PerformClick can return, and
        ' records that one was shown.
        Using Watch As New Timer With {.Interval = 100}
            AddHandler Watch.Tick, Sub()
                                       For Each f In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList() : Shown = True : f.Close() : Next
                                   End Sub
            Watch.Start()
            Assert.That(Press(w.PrintPreviewToolStripButton), [Is].Empty)
        End Using
        Assert.That(Shown, "preview")

        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(Folder)
        ' Files present before printing are noted, so only the new PDF written by printing is
        ' read.
        Dim Old As New HashSet(Of String)(Directory.GetFiles(Folder, "*.pdf"))
        Assert.That(Press(w.PrintToolStripButton), [Is].Empty)
        Dim Till As Date = Now.AddMinutes(1), Printed As Boolean
        ' Polls every 500 ms for up to one minute. pdftotext with "-" writes a file's text to
        ' standard output, and the loop ends once any new file contains InvNo.
        Do Until Printed OrElse Now > Till
            Threading.Thread.Sleep(500)
            For Each f In Directory.GetFiles(Folder, "*.pdf").Where(Function(x) Not Old.Contains(x))
                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & f & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Printed = Printed Or p.StandardOutput.ReadToEnd().Contains(InvNo)
            Next
        Loop
        Assert.That(Printed, "printed")
    End Sub

#Region "Helpers"
    Private Shared Sub Handler(ByVal f As Object, ByVal Name As String, ByVal e As EventArgs)
        ' Finds a private instance method by name and calls it with the form as sender. A wrong
        ' name makes GetMethod return Nothing, and the Invoke then throws.
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    Private Shared Function OpenWindow() As frmEditWindow
        ' The menu item opens or brings forward the window; the instance under Forms is the one
        ' returned.
        Forms.frmMain.EditWindowToolStripMenuItem.PerformClick()
        Return Forms.frmEditWindow
    End Function

    ''' <summary>
    ''' Column 2 of the listed rows, after selecting the node when one is named.
    ''' </summary>
    Private Shared Function Listed(ByVal w As frmEditWindow, Optional ByVal Node As String = "") As List(Of String)
        Using b As New MessageBoxes
            ' Nodes.Find with True searches the whole tree by node key and takes the first match;
            ' it throws if there is none. Selecting the node loads the grid, and no message may
            ' appear while it does.
            If Node <> "" Then w.trvMain.SelectedNode = w.trvMain.Nodes.Find(Node, True)(0)
            Assert.That(b.Texts, [Is].Empty, Node)
        End Using
        ' Reads rows 1 to Rows-2, skipping header row 0 and the last row. For example, with Rows =
        ' 6, rows 1 to 4 are read.
        Return Enumerable.Range(1, w.grd.Rows - 2).Select(Function(r) w.grd.Cell(r, 2).Text).ToList()
    End Function

    ''' <summary>
    ''' Selects the node and, when a number is given, the row whose column 2 holds it.
    ''' </summary>
    Private Shared Sub Pick(ByVal w As frmEditWindow, ByVal Node As String, Optional ByVal No As String = "")
        Dim Rows As List(Of String) = Listed(w, Node)
        ' List index 0 is grid row 1, hence the +1. A number that is not listed gives IndexOf -1,
        ' so row 0 would get the focus.
        If No <> "" Then w.grd.Cell(Rows.IndexOf(No) + 1, 2).SetFocus()
    End Sub

    ''' <summary>
    ''' Presses a toolbar button and returns the messages it showed, each answered by closing it.
    ''' </summary>
    Private Shared Function Press(ByVal Button As ToolStripButton) As List(Of String)
        Using b As New MessageBoxes
            Button.PerformClick()
            ' Texts is read inside the Using block, before the MessageBoxes instance is disposed.
            Return b.Texts
        End Using
    End Function

    ''' <summary>
    ''' Presses an export button and answers its Save As dialog with the file name.
    ''' </summary>
    Private Shared Sub SaveAs(ByVal Button As ToolStripButton, ByVal Suggested As String, ByVal FileName As String)
        ' Every 100 ms the timer looks for a visible form titled "Save As". It replaces the combo
        ' box that shows the suggested name with FileName and clicks Save, all while PerformClick
        ' is still waiting on the dialog.
        Using Watch As New Timer With {.Interval = 100}
            AddHandler Watch.Tick, Sub()
                                       For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Text = "Save As").ToList()
                                           d.Controls.OfType(Of ComboBox).First(Function(c) c.Text = Suggested).Text = FileName
                                           d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                       Next
                                   End Sub
            Watch.Start()
            Assert.That(Press(Button), [Is].Empty)
        End Using
        Assert.That(File.Exists(FileName), FileName)
    End Sub

    ''' <summary>
    ''' A cash sales bill of one line as the sales form saves it: header, line, stock out and
    ''' its accounts rows.
    ''' </summary>
    Private Function Sale(ByVal InvNo As String) As Integer
        Dim Id As Integer = Voucher("tblSales", "Sales", InvNo, LoginDay)
        ' The detail row takes the bill's InvId as its first column, so it is written directly
        ' rather than through Insert, which would put a new ID there.
        db.Execute("INSERT INTO [tblSalesDetails] ([InvId],[SlNo],[ItemName],[Qty],[Rate]) VALUES (" & Id & ",1,'Item',1,100)", False)
        Insert("[tblStockHistory]", "[StockHisId],[VchType],[VchDate],[RefId],[QtyOut]", "'Sales','" & LoginDay & "'," & Id & ",1")
        ' Two accounts rows of 100, one debiting ledger 1 and one crediting ledger 2, so the
        ' bill's accounts balance.
        Insert("[tblAccounts]", "[AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[AmountD]", Id & ",'" & InvNo & "','Sales','" & LoginDay & "',1,100")
        Insert("[tblAccounts]", "[AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[AmountC]", Id & ",'" & InvNo & "','Sales','" & LoginDay & "',2,100")
        Return Id
    End Function

    ''' <summary>
    ''' A voucher header row of the type, numbered and dated as given; returns its ID.
    ''' </summary>
    Private Function Voucher(ByVal Table As String, ByVal VchType As String, ByVal No As String, ByVal VchDate As String) As Integer
        Dim Id As Integer
        If Table = "tblSales" Then
            ' For sales, the ID lands in InvId; every other table uses VchId, and tblProduction
            ' has no VchType column.
            Id = Insert("[tblSales]", "[InvId],[InvNo],[InvDate],[VchType],[MOP],[Narration]", "'" & No & "','" & VchDate & "','" & VchType & "','Cash',''")
        ElseIf Table = "tblProduction" Then
            Id = Insert("[tblProduction]", "[VchId],[VchNo],[VchDate]", "'" & No & "','" & VchDate & "'")
        Else
            Id = Insert("[" & Table & "]", "[VchId],[VchNo],[VchDate],[VchType]", "'" & No & "','" & VchDate & "','" & VchType & "'")
        End If
        AsSaved(Table, Id)
        Return Id
    End Function

    ''' <summary>
    ''' Inserts a row whose first column, its ID, takes the next free number from 1000 on.
    ''' </summary>
    Private Function Insert(ByVal Table As String, ByVal Cols As String, ByVal Values As String) As Integer
        ' Whatever GetMaxID returns for the first column is raised to at least 1000. For example,
        ' 12 becomes 1000, while 1450 stays 1450.
        Dim Id As Integer = Math.Max(db.GetMaxID(Cols.Split(","c)(0), Table), 1000)
        ' The result of Execute is asserted, with the table name as the message, so a failed
        ' insert stops the test at once.
        Assert.That(db.Execute("INSERT INTO " & Table & " (" & Cols & ") VALUES (" & Id & "," & Values & ")", False), Table)
        Return Id
    End Function
#End Region
End Class
