Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Companies, settings, day end, year end and registration from the main window's menu, as admin
''' after the program's start on DEMO. Each test makes its own companies, named for the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class CompanyTests
    ''' <summary>
    ''' Five upper-case hex characters from a new GUID, so the company codes of one run differ from
    ''' those of any other run. For example, a GUID beginning "3fa9c" gives the tag "3FA9C".
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' Holds every company code this fixture creates, including the year-end company, so the
    ''' one-time teardown can remove their folders under Resources.
    ''' </summary>
    Private ReadOnly Made As New List(Of String)
    Private Bak As String

    <OneTimeSetUp>
    Public Sub StartProgram()
        ' The backup is copied beside the running program for the whole fixture; the True flag
        ' overwrites a copy left by an earlier run.
        Bak = Application.StartupPath & "\Resources\TSGTEMP.BAK"
        File.Copy(Path.Combine(TestServer.Folder, "TSGTEMP.BAK"), Bak, True)
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Login()
        ' Waits on the same condition Relogin clears and waits for, so no test starts before the
        ' first login has finished.
        Pump(Function() dtLM IsNot Nothing)
    End Sub

    <OneTimeTearDown>
    Public Sub CleanUp()
        ' Removes the copied backup, then each created company's folder. Directory.Delete with
        ' True removes the folder's contents too, and codes whose folder never appeared are
        ' skipped.
        File.Delete(Bak)
        For Each Code In Made
            If Directory.Exists(Application.StartupPath & "\Resources\" & Code) Then Directory.Delete(Application.StartupPath & "\Resources\" & Code, True)
        Next
    End Sub

    <TearDown>
    Public Sub BackToDemo()
        Using New MessageBoxes
            ' Windows are closed inside a MessageBoxes scope, like every other step here that can
            ' raise messages.
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
        ' Logs back in only when needed. DataBaseName for code X is "BRARIMEX" & X, as the first
        ' test asserts, so "BRARIMEXDEMO" means DEMO is still open. A disabled main menu also
        ' forces a fresh login.
        If DataBaseName <> "BRARIMEXDEMO" OrElse Not Forms.frmMain.mnuMain.Enabled Then Relogin("DEMO")
    End Sub

    <Test>
    Public Sub NewCompanyIsListedAtLoginAndOpensWithItsOwnEmptyData()
        ' Read before the new company exists. NewCompany copies the logged-in year, so the company
        ' must open with this same start.
        Dim Year As Date = FyStartDate
        Dim Code As String = Nothing
        DayFirst(Sub() Code = NewCompany())
        Using Boxes As New MessageBoxes
            Relogin(Code)
            ' Logging in to a brand-new company must raise no message at all.
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        Assert.That({DataBaseName, GCompanyName, FyStartDate}, [Is].EqualTo({"BRARIMEX" & Code, "Shop " & Code, Year}))
        Dim db As New clsdbConnect("")
        ' Both counts are zero or more, so their sum is zero only when both tables are empty.
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblItemMaster]") + db.GetCount("SELECT COUNT(*) FROM [tblSales]"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub ProfileAndFinancialYearAreSavedAndReadAtTheNextLogin()
        Dim Code As String = NewCompany()
        Relogin(Code)
        Dim f As frmCompany = OpenCompany()
        Assert.That(f.txtCompanyCode1.Text, [Is].EqualTo(Code))
        f.txtCompanyName1.Text = "Renamed " & Code
        f.txtAddress1.Text = "Main Road"
        ' Nine months on, less a day. For a year starting on the first of April, this is the last
        ' day of December.
        Dim Dec31 As Date = FyStartDate.AddMonths(9).AddDays(-1)
        f.dtpFyStartDate1.Value = FyStartDate
        f.dtpFyEndDate1.Value = Dec31
        ' Saved by a group that may edit the company but not create one.
        Dim db As New clsdbConnect("")
        db.ExecuteQuery("INSERT INTO [tblUserPermissions] ([UserGroupId],[Permission],[VIEW],[CREATE],[UPDATE]) VALUES (2,'Company','True','False','True')")
        ' Only the globals are switched; the permission row inserted above is for group 2 to match
        ' them.
        UserGroup = "CLERK" : UserGroupId = 2
        Using Boxes As New MessageBoxes
            DayFirst(AddressOf f.btnSave.PerformClick)
            Assert.That(Boxes.Texts, [Is].EqualTo({"Successfuly Updated"}))
        End Using
        ' Captured after the save so the read-back start can be compared with it once the next
        ' login has run.
        Dim Apr1 As Date = FyStartDate
        Using Boxes As New MessageBoxes
            Relogin(Code)
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        ' Times are formatted to the minute. The start must come back at 00:00 and the end at
        ' 23:59, so only the end date carries the end of the day.
        Assert.That({GCompanyName, GCompanyAddress, FyStartDate.ToString("yyyy-MM-dd HH:mm"), FyEndDate.ToString("yyyy-MM-dd HH:mm")}, [Is].EqualTo({"Renamed " & Code, "Main Road", Apr1.ToString("yyyy-MM-dd") & " 00:00", Dec31.ToString("yyyy-MM-dd") & " 23:59"}))
        ' Checked again straight in the setup database, keyed by the company code.
        Assert.That(New clsdbConnect("TSGSETUP").GetValue("SELECT [CompanyName] FROM [tblCompany] WHERE [CompanyCode]='" & Code & "'"), [Is].EqualTo("Renamed " & Code))
    End Sub

    <Test>
    Public Sub LoginUpgradesACompanyOfBuildTwoAndTypesItsSalesLinesByVoucher()
        Dim Code As String = NewCompany()
        Relogin(Code)
        Dim db As New clsdbConnect("")
        ' Two bills, InvId 1 as Sales and InvId 2 as Service, each with one detail line.
        db.ExecuteQuery("INSERT INTO [tblSales] ([InvId],[InvNo],[VchType]) VALUES (1,'S1','Sales'),(2,'V1','Service')")
        db.ExecuteQuery("INSERT INTO [tblSalesDetails] ([InvId],[SlNo]) VALUES (1,1),(2,1)")
        ' Dropping ItemType and setting the build to 2 make the database look like an older one at
        ' the next login.
        db.ExecuteQuery("ALTER TABLE [tblSalesDetails] DROP COLUMN [ItemType]")
        db.ExecuteQuery("UPDATE [tblVersion] SET [Build]=2")
        Relogin(Code)
        ' Ordered by InvId, the lines are expected to be typed from their bill's voucher: Sales
        ' gives "STOCK ITEM" and Service gives "SERVICE".
        Assert.That(db.GetDataTable("SELECT [ItemType] FROM [tblSalesDetails] ORDER BY [InvId]", True).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString), [Is].EqualTo({"STOCK ITEM", "SERVICE"}))
    End Sub

    <Test>
    Public Sub LockedCompanyLeavesTheLoginListButCtrlUShowsItUntilUnlocked()
        Dim Code As String = NewCompany()
        Dim f As frmCompany = OpenCompany()
        ' A key press cannot be sent by PerformClick, so Ctrl+U goes straight to the form's
        ' private KeyDown handler through reflection.
        Handler(f, "frmCompany_KeyDown", New KeyEventArgs(Keys.Control Or Keys.U))
        f.tabMain.SelectedTab = f.tabLock
        Lock(f, Code, True)
        ' A fresh login window must omit the locked company, while one given Ctrl+U must list it.
        Assert.That({Listed(Code), Listed(Code, True)}, [Is].EqualTo({False, True}))
        Lock(f, Code, False)
        Assert.That(Listed(Code), [Is].True)
    End Sub

    <Test>
    Public Sub CompanyIsDeletedOnlyAfterTheAdminPassword()
        Dim Code As String = NewCompany()
        Dim f As frmCompany = OpenCompany()
        f.tabMain.SelectedTab = f.tabDelete
        ' Ticks the row whose second column holds the code. First throws if the row is missing,
        ' which fails the test.
        f.lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = Code).Checked = True
        ' With one try queued, "wrong" is typed into the first password window and any later one
        ' is cancelled, so only the rejection message may show.
        Assert.That(WithPasswords(AddressOf f.btnDelete.PerformClick, "wrong"), [Is].EqualTo({"Invalid Password"}))
        Assert.That(Listed(Code), [Is].True)
        Assert.That(WithPasswords(AddressOf f.btnDelete.PerformClick, "admin"), [Is].EqualTo({"Company Successfully Deleted"}))
        ' After deletion the company is gone even from the Ctrl+U list, and its database file no
        ' longer exists.
        Assert.That({Listed(Code, True), File.Exists("C:\TSDATA\SQLData\BRARIMEX" & Code & ".mdf")}, [Is].EqualTo({False, False}))
    End Sub

    <Test>
    Public Sub SettingShowsItsMenuItemAtOnceAndAtEachLoginToItsCompany()
        Dim Code As String = NewCompany()
        Relogin(Code)
        Forms.frmMain.ApplicatonSettingsToolStripMenuItem.PerformClick()
        Dim f As frmApplicationSettings = Forms.frmApplicationSettings
        ' The third tab holds chkPOS, and the service payment test also uses cboDefaultMOPService
        ' on it.
        f.tabMain.SelectedIndex = 2
        f.chkPOS.Checked = True
        Using Boxes As New MessageBoxes
            f.btnSave.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Settings Saved"}))
        End Using
        ' The POS menu item and button follow the setting at once, without a new login.
        Assert.That({Forms.frmMain.POSToolStripMenuItem.Available, Forms.frmMain.btnPOS.Enabled}, [Is].EqualTo({True, True}))
        Relogin("DEMO")
        ' DEMO never had the setting turned on, so both must be off there. This shows the setting
        ' is kept per company.
        Assert.That({Forms.frmMain.POSToolStripMenuItem.Available, Forms.frmMain.btnPOS.Enabled}, [Is].EqualTo({False, False}))
        Relogin(Code)
        Assert.That({Forms.frmMain.POSToolStripMenuItem.Available, Forms.frmMain.btnPOS.Enabled}, [Is].EqualTo({True, True}))
    End Sub

    <Test>
    Public Sub EndOfDayBlocksBillsOfThatDayInItsCompanyOnly()
        Dim Code As String = NewCompany()
        Relogin(Code)
        Forms.frmMain.DayEndToolStripMenuItem.PerformClick()
        Using Boxes As New MessageBoxes
            Forms.frmEOD.btnCloseDay.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Updated"}))
        End Using
        Forms.frmEOD.btnReport.PerformClick()
        ' The newest report window is expected to show today in its first data cell, written as
        ' dd-MMM-yyyy.
        Assert.That(Forms.frmMain.MdiChildren.OfType(Of frmReports).Last().grd.Cell(1, 1).Text, [Is].EqualTo(Today.ToString("dd-MMM-yyyy")))
        Relogin(Code)
        ' Today is joined into the SQL in the current culture's format, the same way the inserts
        ' in these tests write dates.
        Assert.That(New clsdbConnect("").GetValue("SELECT [EOD] FROM [tblEOD] WHERE [Day]='" & Today & "'"), [Is].EqualTo("True"))
        ' The closed day must refuse a new bill in this company.
        Assert.That(SaveEmptyBill(), [Is].EqualTo({"Day end Completed"}))
        Relogin("DEMO")
        ' Back in DEMO the day-end flag is false, so closing a day in one company leaves the
        ' others open.
        Assert.That(EOD, [Is].False)
    End Sub

    <Test>
    Public Sub ClosingADayOpenedBeforeStoresTheTotalsShown()
        Forms.frmMain.DayEndToolStripMenuItem.PerformClick()
        Dim f As frmEOD = Forms.frmEOD
        ' A day no other test closes; it is opened again at the end.
        Dim Day As Date = FyStartDate.AddDays(20)
        f.dtpDate.Value = Day
        Using New MessageBoxes
            ' Opening, closing and reopening stores the totals at the close. The last open leaves
            ' the day usable by other tests, while the labels keep their figures.
            f.btnOpenDay.PerformClick()
            f.btnCloseDay.PerformClick()
            f.btnOpenDay.PerformClick()
        End Using
        ' Val reads the leading number of each label as a Double, so "12.50" gives 12.5 and text
        ' with no number gives 0.
        Dim Shown = {f.lblTotalCashO, f.lblTotalCashA, f.lblTotalCashD, f.lblTotalBankO, f.lblTotalBankA, f.lblTotalBankD}.Select(Function(l) Val(l.Text)).ToArray()
        Assert.That(New clsdbConnect("").GetDataTable("SELECT [OCashAmt],[ACashAmt],[DCashAmt],[OBankAmt],[ABankAmt],[DBankAmt] FROM [tblEOD] WHERE [Day]='" & Day & "'", True).Rows(0).ItemArray, [Is].EqualTo(Shown))
    End Sub

    <Test>
    Public Sub EndOfYearOpensTheNextYearWithClosingStockAndBalancesAndTheJournalsFromTheSplitDate()
        Dim Code As String = NewCompany()
        Relogin(Code)
        Dim db As New clsdbConnect("")
        ' Dates one, two and three months into the year, and the start of the next year.
        Dim May1 As Date = FyStartDate.AddMonths(1), Jun1 As Date = FyStartDate.AddMonths(2), Jul1 As Date = FyStartDate.AddMonths(3), Next1 As Date = FyStartDate.AddYears(1)
        ' Item 7 opens with 10 in and sells 3, so its closing stock is 7.
        db.Execute("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[PValue]) VALUES " &
                   "(1,'OpeningStock','" & May1 & "',0,7,10,0,0,0,8,10,8,12,80),(2,'Sales','" & Jun1 & "',1,7,0,3,0,0,8,10,8,12,-24)", True)
        ' One sale posts 30 as a debit to ledger 3 and a credit to ledger 5, so the two balances
        ' are 30 and -30.
        db.Execute("INSERT INTO [tblAccounts] ([AccountID],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[AmountD],[AmountC],[VchId]) VALUES " &
                   "(1,'Sales','" & Jun1 & "',3,'Dr',5,30,0,1),(2,'Sales','" & Jun1 & "',5,'Cr',3,0,30,1)", True)
        ' The journal falls on the split date, which is where the new year's copy of journals
        ' begins.
        db.Execute("INSERT INTO [tblJournal] ([VchId],[VchNo],[AN],[VchType],[VchDate],[Amount]) VALUES (1,'J1',1,'Journal','" & Jul1 & "',50)", True)
        Forms.frmMain.EndOfYearToolStripMenuItem.PerformClick()
        Dim f As frmEOY = Forms.frmEOY
        f.chkSplitData.Checked = True
        f.dtpSplitDate.Value = Jul1
        f.dtpFyStartDate.Value = Next1
        f.dtpFyEndDate.Value = Next1.AddYears(1).AddDays(-1)
        ' The new code is the old code, then the next year's start year, then that year plus one.
        ' For a start year N this gives Code_N_N+1.
        Dim NewCode As String = Code & "_" & Next1.Year & "_" & Next1.Year + 1
        f.txtNewCompanyCode.Text = NewCode
        ' Listed in Made so the teardown also removes the new year's folder.
        Made.Add(f.txtNewCompanyCode.Text)
        Using Boxes As New MessageBoxes
            DayFirst(AddressOf f.btnApply.PerformClick)
            Assert.That(Boxes.Texts, [Is].EqualTo({"End of year completed"}))
        End Using
        Using Boxes As New MessageBoxes
            Relogin(NewCode)
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        ' The new company starts at Next1 and keeps the code of the company it was made from.
        Assert.That({FyStartDate, EOFCompanyCode}, [Is].EqualTo({Next1, Code}))
        ' 10 in less 3 out leaves 7 as the opening quantity of item 7 on the new year's first day.
        Assert.That(db.GetAmount("SELECT SUM([QtyIN]) FROM [tblStockHistory] WHERE [VchType]='Opening' AND [ItemID]=7 AND [VchDate]='" & Next1 & "'"), [Is].EqualTo(7))
        Assert.That({db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [DrLID]=3"),
                     db.GetAmount("SELECT SUM([AmountD]) FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [DrLID]=5")}, [Is].EqualTo({30, -30}))
        ' The journal dated on the split date must appear exactly once.
        Assert.That(db.GetCount("SELECT COUNT(*) FROM [tblJournal] WHERE [VchNo]='J1'"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub ActivationFailsWithTheFormsMessageAndTheTrialStays()
        Forms.frmMain.RegisterToolStripMenuItem.PerformClick()
        Dim f As frmRegister = Forms.frmRegister
        f.tabMain.SelectedIndex = 1
        ' Find with True searches nested containers such as tab pages. Indexing with (0) throws if
        ' no control has the name.
        f.Controls.Find("txtPKey", True)(0).Text = "TSG1234"
        f.Controls.Find("txtSKey", True)(0).Text = "ABCDEF"
        f.Controls.Find("txtActivation", True)(0).Text = "123456"
        Using Boxes As New MessageBoxes
            CType(f.Controls.Find("btnRegister", True)(0), Button).PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Activation Failed"}))
        End Using
        ' A failed activation leaves the program unregistered, with the trial label still shown.
        Assert.That({IsRegistered, Forms.frmMain.lblTrial.Visible}, [Is].EqualTo({False, True}))
    End Sub

    <Test>
    Public Sub TransferCopiesAChosenSalesVoucherToAnotherCompanyAsTheChosenType()
        Dim Code As String = NewCompany()
        Dim db As New clsdbConnect("")
        ' The bill is made in the logged-in company and removed in Finally whether or not the test
        ' passes.
        Dim Id As Integer = TodaysSale()
        Try
            Forms.frmMain.TTMToolStripMenuItem.PerformClick()
            Dim f As frmTTM = Forms.frmTTM
            f.cboDestCompany.Text = Code
            f.cboDVSales.Text = "PettySales"
            f.dtpFrom.Value = Today
            ' Ending at 23:00 today keeps today's bill inside the From–To range.
            f.dtpTo.Value = Today.AddHours(23)
            f.cboSVSales.Text = "Sales"
            ' FindIndex gives -1 when no listed voucher has this id, and SetItemChecked then
            ' throws.
            f.chkSourceVoucher.SetItemChecked(f.chkSourceVoucher.Items.Cast(Of ValueDescriptionPair).ToList().FindIndex(Function(i) i.Value = Id), True)
            f.btnCopy.PerformClick()
            Using Boxes As New MessageBoxes
                f.btnSave.PerformClick()
                Assert.That(Boxes.Texts, [Is].EqualTo({"Updated"}))
            End Using
            Dim Dest As New clsdbConnect("BRARIMEX" & Code)
            ' The destination must hold exactly one bill, retyped as PettySales. CDbl prints the
            ' amount as 100 whatever numeric type it was stored as.
            Assert.That(Dest.GetDataTable("SELECT [VchType],[BillAmt] FROM [tblSales]", True).Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1))), [Is].EqualTo({"PettySales 100"}))
        Finally
            db.Execute("DELETE FROM [tblSales] WHERE [InvId]=" & Id, True)
        End Try
    End Sub

    <Test>
    Public Sub TransferWindowOpenedEarlyInTheYearsFirstMonthOffersThatMonth()
        Dim Was As Date = LoginDate
        ' Set to the third day of the year so the window sees a login early in the first month.
        ' The real value comes back in Finally.
        LoginDate = FyStartDate.AddDays(2)
        Try
            Forms.frmMain.TTMToolStripMenuItem.PerformClick()
            ' Expected range is the year's first day through the last day of its first month.
            Assert.That({Forms.frmTTM.dtpFrom.Value, Forms.frmTTM.dtpTo.Value}, [Is].EqualTo({FyStartDate, FyStartDate.AddMonths(1).AddDays(-1)}))
        Finally
            LoginDate = Was
        End Try
    End Sub

    <Test>
    Public Sub DataMigrationCopiesTheYearsSalesToAnotherCompany()
        Dim Code As String = NewCompany()
        Dim db As New clsdbConnect("")
        Dim Id As Integer = TodaysSale()
        Try
            Forms.frmMain.DataMigrationMenuItem.PerformClick()
            Dim f As frmTRN = Forms.frmTRN
            Assert.That(f.lblSource.Text, [Is].EqualTo(GCompanyName))
            ' The destination is picked by matching the item's value to the new code.
            f.cboDestination.SelectedItem = f.cboDestination.Items.Cast(Of ValueDescriptionPair).First(Function(i) i.Value.ToString = Code)
            f.cboVoucher.Text = "Sales"
            Using Boxes As New MessageBoxes
                f.btnTransfer.PerformClick()
                Assert.That(Boxes.Texts, [Is].Empty)
            End Using
            Dim InYear As String = " WHERE [InvDate] BETWEEN '" & FyStartDate & "' AND '" & FyEndDate & "'"
            ' The destination must hold as many bills as the source has dated within the logged-in
            ' year.
            Assert.That(New clsdbConnect("BRARIMEX" & Code).GetCount("SELECT COUNT(*) FROM [tblSales]"), [Is].EqualTo(db.GetCount("SELECT COUNT(*) FROM [tblSales]" & InYear)))
        Finally
            db.Execute("DELETE FROM [tblSales] WHERE [InvId]=" & Id, True)
        End Try
    End Sub

    <Test>
    Public Sub ServicePaymentModeSavedInSettingsIsReadAtTheNextLogin()
        Forms.frmMain.ApplicatonSettingsToolStripMenuItem.PerformClick()
        Dim f As frmApplicationSettings = Forms.frmApplicationSettings
        f.tabMain.SelectedIndex = 2
        ' Finally puts both the stored setting and the global back to Cash, so later logins are
        ' unaffected.
        f.cboDefaultMOPService.Text = "Credit"
        Try
            Using New MessageBoxes
                f.btnSave.PerformClick()
            End Using
            ' As at a new start of the program.
            GDefaultMOPService = "Cash"
            Relogin("DEMO")
            Forms.frmMain.ServiceToolStripMenuItem.PerformClick()
            ' Only the saved setting can supply Credit here, since the global was reset to Cash
            ' before the login.
            Assert.That(Forms.frmMain.MdiChildren.OfType(Of frmSales).Last().cboMOP.Text, [Is].EqualTo("Credit"))
        Finally
            SetSettings("DefaultMOPService", "Cash")
            GDefaultMOPService = "Cash"
        End Try
    End Sub

    <Test>
    Public Sub ReindexCancelledAtTheStartNumberRenumbersNothing()
        Dim db As New clsdbConnect("")
        Dim Id As Integer = TodaysSale()
        Try
            Forms.frmMain.ApplicatonSettingsToolStripMenuItem.PerformClick()
            Dim f As frmApplicationSettings = Forms.frmApplicationSettings
            f.tabMain.SelectedTab = f.tabCtrlPanel
            f.cboVchType.Text = "Sales"
            ' The start number box is a plain Form; it is answered with its Cancel button.
            Using Watch As New Timer With {.Interval = 50}
                ' Every 50 ms, looks for a visible window whose type is exactly Form, not a
                ' subclass, and clicks its Cancel button. The ?. does nothing while no such window
                ' is open.
                AddHandler Watch.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.GetType() Is GetType(Form) AndAlso d.Visible)?.CancelButton.PerformClick()
                Watch.Start()
                ' The admin password passes and the cancelled start number must lead to no
                ' message.
                Assert.That(WithPasswords(AddressOf f.btnReindex.PerformClick, "admin"), [Is].Empty)
            End Using
            ' The bill number is still "T" & Id as TodaysSale wrote it, so nothing was renumbered.
            Assert.That(db.GetValue("SELECT [InvNo] FROM [tblSales] WHERE [InvId]=" & Id), [Is].EqualTo("T" & Id))
        Finally
            db.Execute("DELETE FROM [tblSales] WHERE [InvId]=" & Id, True)
        End Try
    End Sub

    <Test>
    Public Sub StartWithASavedRegistrationTheKeysRefuseStaysInTrial()
        Dim Setup As New clsdbConnect("TSGSETUP")
        ' Stores a registration marked true with the same keys the activation test sees refused.
        Setup.Execute("UPDATE [tblRegister] SET [IsReg]='True',[PKey]='TSG1234',[SKey]='ABCDEF',[AC]='123456'", True)
        ' A new main window, not the shared one, so its start-up registration check runs again.
        Dim m As New frmMain
        Try
            m.Show()
            ' Waits for the background check to finish before reading its result.
            Pump(Function() Not m.bwReg.IsBusy)
            Assert.That({IsRegistered, m.lblTrial.Visible}, [Is].EqualTo({False, True}))
        Finally
            m.Dispose()
            ' IsReg goes back to False so later starts begin in trial again.
            Setup.Execute("UPDATE [tblRegister] SET [IsReg]='False'", True)
        End Try
    End Sub

    <Test>
    Public Sub LogoffAfterALoginToACompanyWithoutItsRowShowsTheLoginAgain()
        Dim Code As String = NewCompany()
        ' Removes the company row from the new company's own database. Call is needed to invoke a
        ' method on a New expression.
        Call New clsdbConnect("BRARIMEX" & Code).Execute("DELETE FROM [tblCompanyMaster]", True)
        Using New MessageBoxes
            Relogin(Code)
        End Using
        Dim Title As String = Forms.frmMain.Text
        Forms.frmMain.LogToolStripMenuItem.PerformClick()
        ' Logging off must keep the title and show the login window again.
        Assert.That({Forms.frmMain.Text, Forms.frmLogin.Visible}, [Is].EqualTo({Title, True}))
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' A sales bill of 100 dated today in the logged-in company; returns its id.
    ''' </summary>
    Private Shared Function TodaysSale() As Integer
        Dim db As New clsdbConnect("")
        Dim Id As Integer = db.GetMaxID("[InvId]", "[tblSales]")
        ' Writes a bill of 100 with number "T" & Id; Id 42 gives "T42". Today is joined in the
        ' current culture's format.
        db.Execute("INSERT INTO [tblSales] ([InvId],[InvNo],[AN],[InvDate],[VchType],[Cancelled],[TaxMode],[OtherExpense],[Discount],[RoundOff],[BillAmt]) VALUES (" & Id & ",'T" & Id & "'," & Id & ",'" & Today & "','Sales','False','EXCL',0,0,0,100)", True)
        AsSaved("tblSales", Id)
        Return Id
    End Function

    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        ' Polls for up to 20 seconds. DoEvents lets window messages and timers run between the 10
        ' ms sleeps.
        Dim Until As Date = Now.AddSeconds(20)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' Done is checked once more, so a condition met right at the deadline still passes.
        Assert.That(Done(), "timed out")
    End Sub

    Private Shared Sub Handler(ByVal f As Form, ByVal Name As String, ByVal e As EventArgs)
        ' The handler is called with the form as sender. If no private instance method has this
        ' name, GetMethod returns Nothing and the call throws.
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    Private Shared Function OpenCompany() As frmCompany
        Forms.frmMain.CreateCompanyToolStripMenuItem.PerformClick()
        Return Forms.frmCompany
    End Function

    ''' <summary>
    ''' Makes a company of the logged-in year on the New tab of the company window and closes the
    ''' window.
    ''' </summary>
    Private Function NewCompany() As String
        ' The code is "C", the tag, then the count before adding. With the tag "3FA9C" and nothing
        ' made yet this gives "C3FA9C0". Adding before the save lets the teardown clean up even if
        ' the save fails.
        Dim Code As String = "C" & Tag & Made.Count
        Made.Add(Code)
        Forms.frmMain.CreateCompanyToolStripMenuItem.PerformClick()
        Dim f As frmCompany = Forms.frmCompany
        f.tabMain.SelectedTab = f.tabNew
        f.txtCompanyCode.Text = Code
        f.txtCompanyName.Text = "Shop " & Code
        ' The new company takes the logged-in company's year.
        f.dtpFyStartDate.Value = FyStartDate : f.dtpFyEndDate.Value = FyEndDate
        Using Boxes As New MessageBoxes
            f.btnSave.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Successfuly Created"}))
        End Using
        f.Close()
        Return Code
    End Function

    ''' <summary>
    ''' Logs off from the menu and logs in again as admin to the company, picked from the login
    ''' window's list; returns once the main window's first tick has run.
    ''' </summary>
    Private Shared Sub Relogin(ByVal Code As String)
        ' Cleared first, so Pump waits for this login rather than seeing the previous one's value.
        dtLM = Nothing
        Forms.frmMain.LogToolStripMenuItem.PerformClick()
        Dim f As frmLogin = Forms.frmLogin
        Dim Item = f.cboCompany.Items.Cast(Of ValueDescriptionPair).FirstOrDefault(Function(i) i.Value.ToString = Code)
        ' The assertion names the missing code instead of failing later on a null selection.
        Assert.That(Item, [Is].Not.Null, Code & " is not in the login list")
        f.cboCompany.SelectedItem = Item
        f.txtUserName.Text = "admin"
        f.txtPassword.Text = "admin"
        f.btnLogin.PerformClick()
        Pump(Function() dtLM IsNot Nothing)
    End Sub
    ''' <summary>
    ''' Whether a login window, as the program's start shows it, lists the company; with CtrlU after
    ''' that key has listed the locked ones too.
    ''' </summary>
    Private Shared Function Listed(ByVal Code As String, Optional ByVal CtrlU As Boolean = False) As Boolean
        Dim f As New frmLogin
        ' Shown so its list is filled as at the program's start; disposed once read.
        f.Show()
        If CtrlU Then Handler(f, "frmLogin_KeyDown", New KeyEventArgs(Keys.Control Or Keys.U))
        Listed = f.cboCompany.Items.Cast(Of ValueDescriptionPair).Any(Function(i) i.Value.ToString = Code)
        f.Dispose()
    End Function

    Private Shared Sub Lock(ByVal f As frmCompany, ByVal Code As String, ByVal Locked As Boolean)
        ' First throws if the code is not in the lock list.
        f.lvLock.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = Code).Checked = Locked
        Using Boxes As New MessageBoxes
            f.btnLock.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"Company Successfully Lock status changed"}))
        End Using
    End Sub

    ''' <summary>
    ''' Runs the action, answering each password window with the next of the passwords and then
    ''' with Cancel; returns the messages shown.
    ''' </summary>
    Private Shared Function WithPasswords(ByVal Action As Action, ByVal ParamArray Tries() As String) As List(Of String)
        ' Tries are used in the order given.
        Dim Left As New Queue(Of String)(Tries)
        ' Guards against a tick arriving while OK or Cancel is still being handled, which would
        ' answer the same window twice.
        Dim Busy As Boolean
        Using Boxes As New MessageBoxes, Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick,
                Sub()
                    Dim p As frmPassword = Application.OpenForms.OfType(Of frmPassword).FirstOrDefault(Function(d) d.Visible)
                    If Busy Or p Is Nothing Then Exit Sub
                    Busy = True
                    ' Once the tries run out, every further password window is cancelled, so the
                    ' action cannot wait forever.
                    If Left.Count = 0 Then
                        p.btnCancel.PerformClick()
                    Else
                        p.txtPassword.Text = Left.Dequeue()
                        p.btnOK.PerformClick()
                    End If
                    Busy = False
                End Sub
            Watch.Start()
            ' The action runs on this thread, and the timer answers the password windows while
            ' they are open.
            Action()
            ' Texts is read before the Using block ends and stops the timer.
            Return Boxes.Texts
        End Using
    End Function

    Private Shared Function SaveEmptyBill() As List(Of String)
        Forms.frmMain.SalesToolStripMenuItem.PerformClick()
        Dim f As frmSales = Forms.frmMain.MdiChildren.OfType(Of frmSales).Last()
        ' Waits until the salesman list has a selection, which means the window has finished
        ' loading.
        Pump(Function() f.cboSalesMan.SelectedItem IsNot Nothing)
        Using Boxes As New MessageBoxes
            ' The bill is saved with no lines, so the only message should come from the day-end
            ' check.
            f.SaveToolStripButton.PerformClick()
            Return Boxes.Texts
        End Using
    End Function
#End Region
End Class
