Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports BarcodeLib
Imports System.Deployment.Application
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The field has the same name as its type, which is why the type is fully qualified here.
    ''' Inside this class an unqualified StatusStrip means this field, not the type. Renaming either
    ''' one changes what existing references bind to.
    ''' </summary>
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' Every control field is declared WithEvents, so Handles clauses can bind event handlers to it
    ''' by name. Renaming a field breaks every Handles clause that names it. Assigning a new object
    ''' to a field moves the handlers onto the new object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' The order of these fields has no effect on menu layout. Item order comes from the order in
    ''' which items are added to their parent's item collection.
    ''' </summary>
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Masters and the items under it open their windows through ShowMaster, which receives one
    ''' shared instance per form name and reuses it on every click, unlike the vouchers.
    ''' </summary>
    Friend WithEvents MastersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManufacturerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LedgerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This item is one of the many senders routed to Voucher_Click, which picks the voucher form
    ''' and type by testing sender against this field with Is. Renaming the field or dropping it
    ''' from the Handles list changes that routing.
    ''' </summary>
    Friend WithEvents SalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecieptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccountGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators have no handler here; only CreditDebitToolStripSep and
    ''' DeliveryReceiptToolStripSep have their visibility switched by ApplySettings.
    ''' </summary>
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PurchaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SupplierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Customer and Supplier both open the same frmParty reference, so the one window is reloaded
    ''' with whichever party type was clicked last.
    ''' </summary>
    Friend WithEvents CustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnalysisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesRepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateCompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplicatonSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccountsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrialBalanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccountsReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PettySalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusUserName As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' None of the four status labels on these lines is written by the code in this class;
    ''' ToolStripStatusProduct further down is the only status label it sets.
    ''' </summary>
    Friend WithEvents ToolStripStatusUrl As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusType As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusServerName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents QuotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutUsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangePasswordToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesmanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DaybookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfitLossToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JournalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EndOfYearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpeningStockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarcodeManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Its visibility follows GDebitCreditNote together with the credit note and debit note items,
    ''' so the separator never shows without the two items it separates.
    ''' </summary>
    Friend WithEvents CreditDebitToolStripSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Its visibility follows GDeliveryReceiptNote together with the delivery note and receipt note
    ''' items.
    ''' </summary>
    Friend WithEvents DeliveryReceiptToolStripSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeliveryNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiptNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PhysicalStockRegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' bwReg_RunWorkerCompleted hides this label only when a saved registration activates. If
    ''' activation fails or throws, the label keeps the visibility it was given at design time.
    ''' </summary>
    Friend WithEvents lblTrial As System.Windows.Forms.Label
    Friend WithEvents BoardRateUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' btnMenu shows and hides this panel. Logging out disables it, but frmMain_Load leaves it
    ''' enabled and only disables the menu strip and status strip.
    ''' </summary>
    Friend WithEvents plMenu As System.Windows.Forms.Panel
    Friend WithEvents btnPayment As System.Windows.Forms.Button
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents btnLedger As System.Windows.Forms.Button
    Friend WithEvents btnReceipt As System.Windows.Forms.Button
    Friend WithEvents btnItem As System.Windows.Forms.Button
    Friend WithEvents btnSales As System.Windows.Forms.Button
    Friend WithEvents btnCustomer As System.Windows.Forms.Button
    Friend WithEvents btnSupplier As System.Windows.Forms.Button
    Friend WithEvents btnAnalysis As System.Windows.Forms.Button
    Friend WithEvents btnAccReport As System.Windows.Forms.Button
    Friend WithEvents btnSalesReport As System.Windows.Forms.Button
    Friend WithEvents btnDaybook As System.Windows.Forms.Button
    ''' <summary>
    ''' Opens frmTRN through ShowMaster.
    ''' </summary>
    Friend WithEvents DataMigrationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupplierSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents POSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ApplySettings enables or disables this button from GPOS instead of hiding it, while the
    ''' matching menu item is shown or hidden.
    ''' </summary>
    Friend WithEvents btnPOS As System.Windows.Forms.Button
    Friend WithEvents ServiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HSNCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GSTReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ProductInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BatchCodeSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MigrationReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StockHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnJournal As System.Windows.Forms.Button
    Friend WithEvents btnStockReport As System.Windows.Forms.Button
    ''' <summary>
    ''' Each click toggles plMenu.Visible, so two clicks restore the panel's original state.
    ''' </summary>
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents LocalPurchaseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QueryAnalyserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so a DoWork handler must not touch controls on this
    ''' form directly. ProgressChanged and RunWorkerCompleted are raised on the thread that called
    ''' RunWorkerAsync, which is the UI thread when that call is made from this form.
    ''' </summary>
    Friend WithEvents bwItem As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may update controls
    ''' directly. A long-running handler blocks the whole window until it returns.
    ''' </summary>
    Friend WithEvents tmMain As System.Windows.Forms.Timer
    ''' <summary>
    ''' Shown or hidden from GLabelPrint on each run of ApplySettings.
    ''' </summary>
    Friend WithEvents LabelPrintingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MBRManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnyDeskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusProduct As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Shares the close-all handler with CloseAllFormsToolStripMenuItem.
    ''' </summary>
    Friend WithEvents btnCloseAll As System.Windows.Forms.Button
    Friend WithEvents btnCalculator As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseAllFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnProduction As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GSTR1ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GSTR2ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DayEndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ApplySettings can only make this item visible and never hides it. Once GTTM is True at one
    ''' login, the item stays visible through later logins even when GTTM is False for them.
    ''' </summary>
    Friend WithEvents TTMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarcodePrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CashFlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoucherReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This worker follows the same threading rule as bwItem: no direct control access from DoWork.
    ''' </summary>
    Friend WithEvents bwReg As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Unlike the lines above, these declarations use the unqualified type name. They compile only
    ''' through a project-wide import of System.Windows.Forms, because the Imports at the top of
    ''' this file do not include that namespace.
    ''' </summary>
    Friend WithEvents SoftwareUpdateToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Opens the form referred to as Test through ShowMaster, like the other single-window entries.
    ''' </summary>
    Friend WithEvents TestToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' A Dim at class level declares a Private field, and it starts at 0. This field shares its
    ''' name with the Timer.Tick event, but the event is only reached through a timer instance such
    ''' as tmMain.Tick. Inside this class, a bare Tick always means this Integer.
    ''' </summary>
    Dim Tick As Integer
    ''' <summary>
    ''' A Boolean field starts as False until code assigns it.
    ''' </summary>
    Dim IL As Boolean

    ''' <summary>
    ''' Prepares startup before the login window appears: it sets the data source, locks the menus,
    ''' starts the registration check in the background and opens the login.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DataSource is assigned before any worker starts, so that work can read it from the saved
        ' setting.
        DataSource = My.Settings.DataSource
        ' The menu strip and status strip start disabled, which is the same state
        ' LogToolStripMenuItem_Click returns to at logout.
        mnuMain.Enabled = False
        StatusStrip.Enabled = False
        ' The registration check runs while the user is at the login window. RunWorkerAsync throws
        ' if the worker is already busy, and it is called only here.
        bwReg.RunWorkerAsync()
        ' Show(Me) makes this form the owner of the login, so the login stays above it. Because
        ' Show does not block, Load returns and the main window appears behind the login.
        frmLogin.Show(Me)
    End Sub

    ''' <summary>
    ''' Sets MdiParent before Show so the child opens inside this form's MDI client area. Setting
    ''' MdiParent requires this form to be an MDI container. For a form that is already open, Show
    ''' leaves it in place and Activate brings it to the front, so a second click reuses the same
    ''' window instead of opening another.
    ''' </summary>
    Private Sub ShowMaster(ByVal frm As Form)
        frm.MdiParent = Me
        frm.Show()
        frm.Activate()
    End Sub

    Private Sub CreateCompanyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateCompanyToolStripMenuItem.Click
        ShowMaster(frmCompany)
    End Sub

    Private Sub ApplicatonSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplicatonSettingsToolStripMenuItem.Click
        ShowMaster(frmApplicationSettings)
    End Sub

    Private Sub UserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserToolStripMenuItem.Click
        ' LoadWindow is called before ShowMaster, so the window's state is set before it becomes
        ' visible. This call passes two arguments, while the other masters pass four.
        frmUser.LoadWindow(False, 0)
        ShowMaster(frmUser)
    End Sub

    Private Sub DayEndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DayEndToolStripMenuItem.Click
        ShowMaster(frmEOD)
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        ShowMaster(frmRegister)
    End Sub

    Private Sub CategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryToolStripMenuItem.Click
        ' Each master gets its LoadWindow call before ShowMaster, so reopening an already-open
        ' master resets it through LoadWindow and then brings it to the front.
        frmCategory.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmCategory)
    End Sub

    Private Sub ItemMasterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemMasterToolStripMenuItem.Click, btnItem.Click
        frmItem.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmItem)
    End Sub

    Private Sub ManufacturerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManufacturerToolStripMenuItem.Click
        frmManufacturer.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmManufacturer)
    End Sub

    Private Sub AccountGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccountGroupToolStripMenuItem.Click
        frmAccountGroup.LoadWindow(False, 0, False)
        ShowMaster(frmAccountGroup)
    End Sub

    Private Sub LedgerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LedgerToolStripMenuItem.Click, btnLedger.Click
        frmLedger.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmLedger)
    End Sub

    Private Sub CustomerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerToolStripMenuItem.Click, btnCustomer.Click
        ' The first argument chooses the party type. Because Supplier uses the same frmParty,
        ' clicking Supplier while the Customer window is open turns that window into a Supplier
        ' window.
        frmParty.LoadWindow("Customer", False, 0, False, Nothing)
        ShowMaster(frmParty)
    End Sub

    Private Sub SupplierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupplierToolStripMenuItem.Click, btnSupplier.Click
        frmParty.LoadWindow("Supplier", False, 0, False, Nothing)
        ShowMaster(frmParty)
    End Sub

    Private Sub SalesmanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesmanToolStripMenuItem.Click
        frmEmployee.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmEmployee)
    End Sub

    Private Sub HSNCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSNCodeToolStripMenuItem.Click
        frmHSN.LoadWindow(False, 0, False, Nothing)
        ShowMaster(frmHSN)
    End Sub

    Private Sub PriceListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceListToolStripMenuItem.Click
        ShowMaster(frmPriceList)
    End Sub

    ''' <summary>
    ''' Vouchers open as new windows, so several of one type can be open at once.
    ''' </summary>
    Private Sub Voucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesToolStripMenuItem.Click, btnSales.Click, PettySalesToolStripMenuItem.Click, QuotationToolStripMenuItem.Click, SalesOrderToolStripMenuItem.Click, DeliveryNoteToolStripMenuItem.Click, ServiceToolStripMenuItem.Click, POSToolStripMenuItem.Click, btnPOS.Click, PurchaseToolStripMenuItem.Click, btnPurchase.Click, LocalPurchaseMenuItem.Click, PurchaseOrderToolStripMenuItem.Click, ReceiptNoteToolStripMenuItem.Click, SalesReturnToolStripMenuItem.Click, PurchaseReturnToolStripMenuItem.Click, OpeningStockToolStripMenuItem.Click, PhysicalStockRegisterToolStripMenuItem.Click, RecieptToolStripMenuItem.Click, btnReceipt.Click, PaymentToolStripMenuItem.Click, btnPayment.Click, CreditNoteToolStripMenuItem.Click, DebitNoteToolStripMenuItem.Click, JournalToolStripMenuItem.Click, btnJournal.Click, ContraToolStripMenuItem.Click, ProductionToolStripMenuItem.Click, btnProduction.Click
        ' Declared as Object, so MdiParent, LoadWindow, Show and Activate are resolved at run time
        ' through late binding, which needs Option Strict Off. Each form class chosen below must
        ' expose a LoadWindow that accepts a String, a Boolean and an Integer; otherwise the call
        ' fails at run time, not at compile time.
        Dim frm As Object
        Dim VchType As String
        ' Or evaluates both comparisons, which is harmless here. Each branch pairs a form class
        ' with a voucher type string; for example, btnReceipt gives a new frmAccounts loaded with
        ' "Receipt", and ContraToolStripMenuItem gives a new frmJournal loaded with "Contra".
        If sender Is SalesToolStripMenuItem Or sender Is btnSales Then
            frm = New frmSales : VchType = "Sales"
        ElseIf sender Is PettySalesToolStripMenuItem Then
            frm = New frmSales : VchType = "PettySales"
        ElseIf sender Is QuotationToolStripMenuItem Then
            frm = New frmSales : VchType = "Quotation"
        ElseIf sender Is SalesOrderToolStripMenuItem Then
            frm = New frmSales : VchType = "SalesOrder"
        ElseIf sender Is DeliveryNoteToolStripMenuItem Then
            frm = New frmSales : VchType = "DeliveryNote"
        ElseIf sender Is ServiceToolStripMenuItem Then
            frm = New frmSales : VchType = "Service"
        ElseIf sender Is POSToolStripMenuItem Or sender Is btnPOS Then
            frm = New frmPOS : VchType = "POS"
        ElseIf sender Is PurchaseToolStripMenuItem Or sender Is btnPurchase Then
            frm = New frmPurchase : VchType = "Purchase"
        ElseIf sender Is LocalPurchaseMenuItem Then
            frm = New frmPurchase : VchType = "LocalPurchase"
        ElseIf sender Is PurchaseOrderToolStripMenuItem Then
            frm = New frmPurchase : VchType = "PurchaseOrder"
        ElseIf sender Is ReceiptNoteToolStripMenuItem Then
            frm = New frmPurchase : VchType = "ReceiptNote"
        ElseIf sender Is SalesReturnToolStripMenuItem Then
            frm = New frmStockJournal : VchType = "SalesReturn"
        ElseIf sender Is PurchaseReturnToolStripMenuItem Then
            frm = New frmStockJournal : VchType = "PurchaseReturn"
        ElseIf sender Is OpeningStockToolStripMenuItem Then
            frm = New frmStockJournal : VchType = "OpeningStock"
        ElseIf sender Is PhysicalStockRegisterToolStripMenuItem Then
            frm = New frmStockJournal : VchType = "PhysicalStock"
        ElseIf sender Is RecieptToolStripMenuItem Or sender Is btnReceipt Then
            frm = New frmAccounts : VchType = "Receipt"
        ElseIf sender Is PaymentToolStripMenuItem Or sender Is btnPayment Then
            frm = New frmAccounts : VchType = "Payment"
        ElseIf sender Is CreditNoteToolStripMenuItem Then
            frm = New frmAccounts : VchType = "CreditNote"
        ElseIf sender Is DebitNoteToolStripMenuItem Then
            frm = New frmAccounts : VchType = "DebitNote"
        ElseIf sender Is JournalToolStripMenuItem Or sender Is btnJournal Then
            frm = New frmJournal : VchType = "Journal"
        ElseIf sender Is ContraToolStripMenuItem Then
            frm = New frmJournal : VchType = "Contra"
        Else
            ' Only ProductionToolStripMenuItem and btnProduction reach this branch from the
            ' current Handles list. Any sender added to that list without its own branch would
            ' open a Production voucher.
            frm = New frmProduction : VchType = "Production"
        End If
        ' MdiParent is set before LoadWindow and Show, so the new window is a child of this form
        ' while it loads.
        frm.MdiParent = Me
        frm.LoadWindow(VchType, False, 0)
        frm.Show()
        frm.Activate()
    End Sub

    Private Sub SalesRepToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesRepToolStripMenuItem.Click, btnSalesReport.Click
        ShowMaster(frmSalesReport)
    End Sub

    Private Sub StockReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StockReportsToolStripMenuItem.Click, btnStockReport.Click
        ShowMaster(frmStockReports)
    End Sub

    Private Sub AccountsReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccountsReportsToolStripMenuItem.Click, btnAccReport.Click
        ShowMaster(frmAccountsReports)
    End Sub

    Private Sub GSTReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GSTReportsToolStripMenuItem.Click
        ShowMaster(frmGSTReport)
    End Sub

    Private Sub GSTR1ReturnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GSTR1ReturnToolStripMenuItem.Click
        ShowMaster(frmGSTR1Report)
    End Sub

    Private Sub EndOfYearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndOfYearToolStripMenuItem.Click
        ShowMaster(frmEOY)
    End Sub

    Private Sub EditWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditWindowToolStripMenuItem.Click, btnAnalysis.Click
        ShowMaster(frmEditWindow)
    End Sub

    Private Sub BoardRateUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoardRateUpdateToolStripMenuItem.Click
        ShowMaster(frmBoardRateUpdate)
    End Sub

    Private Sub CustomerSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomerSearchToolStripMenuItem.Click
        ' frmPartySearch is one shared window, so Customer and Supplier search reload the same
        ' instance with a different party type.
        frmPartySearch.LoadWindow("Customer")
        ShowMaster(frmPartySearch)
    End Sub

    Private Sub SupplierSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupplierSearchToolStripMenuItem.Click
        frmPartySearch.LoadWindow("Supplier")
        ShowMaster(frmPartySearch)
    End Sub

    Private Sub BarcodeManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeManagerToolStripMenuItem.Click
        ShowMaster(frmBarcodeManager)
    End Sub

    Private Sub BarcodePrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodePrintToolStripMenuItem.Click
        ShowMaster(frmBarcodePrint)
    End Sub

    Private Sub PrintManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintManagerToolStripMenuItem.Click
        ShowMaster(frmPrintManager)
    End Sub

    Private Sub LabelPrintingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelPrintingToolStripMenuItem.Click
        ShowMaster(frmLabelPrint)
    End Sub

    Private Sub TTMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TTMToolStripMenuItem.Click
        ShowMaster(frmTTM)
    End Sub

    Private Sub DataMigrationMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataMigrationMenuItem.Click
        ShowMaster(frmTRN)
    End Sub

    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
        ShowMaster(Test)
    End Sub

    Private Sub CloseAllFormsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllFormsToolStripMenuItem.Click, btnCloseAll.Click
        ' MdiChildren returns an array built at the time of the call, so closing children while
        ' iterating does not disturb the loop. A child that cancels its own closing stays open.
        For Each frm As Form In Me.MdiChildren
            frm.Close()
        Next
    End Sub

    Private Sub LogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogToolStripMenuItem.Click
        ' Logout first closes every child window through the close-all handler. The sender and e
        ' arguments are passed on but are not used there.
        CloseAllFormsToolStripMenuItem_Click(sender, e)
        ' Stopping the timer and resetting IL together mean that, once the timer runs again, the
        ' next tick reapplies the settings and reloads the item and ledger lists for the new
        ' login.
        tmMain.Stop()
        IL = False
        mnuMain.Enabled = False
        StatusStrip.Enabled = False
        plMenu.Enabled = False
        ' The login appended the company and year to the title; the next login appends them again.
        If Text.Contains(" [") Then Text = Text.Remove(Text.IndexOf(" ["))
        ' With a VB default form instance, referring to frmLogin after Dispose creates a new
        ' instance, so the login opens from its initial state instead of showing the previous
        ' window.
        frmLogin.Dispose()
        frmLogin.Show(Me)
    End Sub

    Private Sub btnMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenu.Click
        plMenu.Visible = Not plMenu.Visible
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Application.Exit raises closing events on the open forms; a form that cancels closing
        ' can keep the application running.
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The first tick after a login shows the menu items the company's settings switch on, then
    ''' loads the item and ledger lists that the masters and vouchers share.
    ''' </summary>
    Private Sub tmMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmMain.Tick
        ' Both conditions are evaluated because the operator is And. While bwItem is running, IL
        ' is still False, so IsBusy is what stops a second start, which would otherwise throw. If
        ' the load fails, IL stays False and every later tick calls ApplySettings and retries the
        ' load.
        If IL = False And Not bwItem.IsBusy Then
            ApplySettings()
            bwItem.RunWorkerAsync()
        End If
    End Sub

    Private Sub ApplySettings()
        ' Each item is set from its flag on every run, so a flag that changes between logins shows
        ' or hides the item. For example, GDebitCreditNote = False hides both note items and their
        ' separator.
        DebitNoteToolStripMenuItem.Visible = GDebitCreditNote
        CreditNoteToolStripMenuItem.Visible = GDebitCreditNote
        CreditDebitToolStripSep.Visible = GDebitCreditNote
        PurchaseOrderToolStripMenuItem.Visible = GPurchaseSalesOrder
        SalesOrderToolStripMenuItem.Visible = GPurchaseSalesOrder
        DeliveryNoteToolStripMenuItem.Visible = GDeliveryReceiptNote
        ReceiptNoteToolStripMenuItem.Visible = GDeliveryReceiptNote
        DeliveryReceiptToolStripSep.Visible = GDeliveryReceiptNote
        JournalToolStripMenuItem.Visible = GJournalContra
        ContraToolStripMenuItem.Visible = GJournalContra
        POSToolStripMenuItem.Visible = GPOS
        ' Only this button is enabled or disabled; every other entry here changes Visible.
        btnPOS.Enabled = GPOS
        OpeningStockToolStripMenuItem.Visible = GOpeningStock
        PettySalesToolStripMenuItem.Visible = GPettySales
        QuotationToolStripMenuItem.Visible = GQuotation
        LocalPurchaseMenuItem.Visible = GLocalPurchase
        PhysicalStockRegisterToolStripMenuItem.Visible = GPhysicalStock
        ProductionToolStripMenuItem.Visible = GProduction
        ServiceToolStripMenuItem.Visible = GServiceReceipt
        PriceListToolStripMenuItem.Visible = GPriceList
        LabelPrintingToolStripMenuItem.Visible = GLabelPrint
        ' Unlike the lines above, this one only sets Visible to True, so a False GTTM leaves the
        ' item as it was.
        If GTTM Then TTMToolStripMenuItem.Visible = True
    End Sub

    Private Sub bwItem_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwItem.DoWork
        ' Runs on a pool thread and touches no control. It opens its own connection object and
        ' returns both tables as a two-element Object array, item master first and ledger second,
        ' each ordered by its ID column.
        Dim obj As New clsdbConnect("")
        e.Result = {obj.GetDataTable("SELECT [ItemID],[ItemCode],[ItemName],[Active] FROM [tblItemMaster] ORDER BY [ItemID]"),
                    obj.GetDataTable("SELECT [LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup] FROM [tblLedger] ORDER BY [LedgerID]")}
    End Sub

    Private Sub bwItem_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwItem.RunWorkerCompleted
        ' Reading e.Result when e.Error is set throws, so the error check must come first. On
        ' error, IL stays False and the next timer tick tries again.
        If e.Error IsNot Nothing Then Exit Sub
        ' Index 0 is the item table and index 1 is the ledger table, matching the order built in
        ' bwItem_DoWork. The indexing is late-bound because Result is typed as Object.
        dtIM = e.Result(0)
        dtLM = e.Result(1)
        ' New collections replace the old ones instead of being cleared and refilled. Any control
        ' already holding the previous collection keeps the old names until it is given the new
        ' one.
        acsItem = New AutoCompleteStringCollection
        For Each r As DataRow In dtIM.Rows
            ' Duplicate names are added once per row, and a DBNull name becomes an empty string
            ' through ToString.
            acsItem.Add(r("ItemName").ToString)
        Next
        ascLM = New AutoCompleteStringCollection
        For Each r As DataRow In dtLM.Rows
            ascLM.Add(r("LedgerName").ToString)
        Next
        ' IL is set last, so the timer keeps retrying until both lists are built.
        IL = True
    End Sub

    ''' <summary>
    ''' Reads the saved registration; its product key is the result only when the saved keys
    ''' activate again.
    ''' </summary>
    Private Sub bwReg_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwReg.DoWork
        ' The empty string set on the next line lets the completion handler tell "no activated
        ' registration" apart from a key.
        Dim obj As New clsdbConnect("TSGSETUP")
        e.Result = ""
        ' Every row is checked, and a later row that activates overwrites the result from an
        ' earlier one, so the last activating row wins. AndAlso means Activate is called only for
        ' rows whose IsReg field reads "True", which a bit column gives through ToString. A DBNull
        ' value gives an empty string and is skipped.
        For Each r As DataRow In obj.ExcuteSelectQuery("SELECT * FROM [tblRegister]").Tables(0).Rows
            If r("IsReg").ToString = "True" AndAlso Key.Register.Activate(r("PKey").ToString, r("SKey").ToString, r("AC").ToString) Then e.Result = r("PKey").ToString
        Next
    End Sub

    Private Sub bwReg_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwReg.RunWorkerCompleted
        ' OrElse keeps e.Result from being read when e.Error is set, which would throw. An empty
        ' result leaves IsRegistered and Role unchanged and keeps lblTrial as it is.
        If e.Error IsNot Nothing OrElse e.Result = "" Then Exit Sub
        IsRegistered = True
        ' A product key containing "TSB" anywhere gives "BASIC"; any other activated key gives
        ' "STANDARD".
        Role = If(e.Result.Contains("TSB"), "BASIC", "STANDARD")
        lblTrial.Visible = False
        ' For a BASIC key the label reads "BASIC", a space and then the application's version
        ' number.
        ToolStripStatusProduct.Text = Role & " " & My.Application.Info.Version.ToString
    End Sub

End Class
