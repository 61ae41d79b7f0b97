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
    Friend WithEvents MastersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManufacturerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LedgerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransactionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecieptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccountGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PurchaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SupplierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents CreditDebitToolStripSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebitNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeliveryReceiptToolStripSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeliveryNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReceiptNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PhysicalStockRegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTrial As System.Windows.Forms.Label
    Friend WithEvents BoardRateUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents DataMigrationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomerSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupplierSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents POSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents LabelPrintingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MBRManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnyDeskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusProduct As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCloseAll As System.Windows.Forms.Button
    Friend WithEvents btnCalculator As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseAllFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnProduction As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GSTR1ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GSTR2ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DayEndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataSource = My.Settings.DataSource
        mnuMain.Enabled = False
        StatusStrip.Enabled = False
        frmLogin.Show(Me)
    End Sub

End Class
