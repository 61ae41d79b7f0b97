Partial Class frmApplicationSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApplicationSettings))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.chkPartySearch = New System.Windows.Forms.CheckBox()
        Me.chkSetFocusOnItem = New System.Windows.Forms.CheckBox()
        Me.chkIncludeExpense = New System.Windows.Forms.CheckBox()
        Me.chkWarnItemExist = New System.Windows.Forms.CheckBox()
        Me.chkAllowZeroBill = New System.Windows.Forms.CheckBox()
        Me.chkInvoiceDiscount = New System.Windows.Forms.CheckBox()
        Me.chkPriceRangeLimit = New System.Windows.Forms.CheckBox()
        Me.chkPrintMessage = New System.Windows.Forms.CheckBox()
        Me.chkBlockNegativeStock = New System.Windows.Forms.CheckBox()
        Me.chkShowCess = New System.Windows.Forms.CheckBox()
        Me.chkROLReminder = New System.Windows.Forms.CheckBox()
        Me.chkUpdateItemRate = New System.Windows.Forms.CheckBox()
        Me.chkAdvancedSearch = New System.Windows.Forms.CheckBox()
        Me.chkItemDiscount = New System.Windows.Forms.CheckBox()
        Me.chkFree = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.upBillAmountRound = New System.Windows.Forms.NumericUpDown()
        Me.upCurrencyRound = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.upPriceRound = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.upQtyRound = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tabSales = New System.Windows.Forms.TabPage()
        Me.chkShowCRate = New System.Windows.Forms.CheckBox()
        Me.chkLockMixedMode = New System.Windows.Forms.CheckBox()
        Me.chkEditSaleRate = New System.Windows.Forms.CheckBox()
        Me.chkLockTaxType = New System.Windows.Forms.CheckBox()
        Me.chkCashDesk = New System.Windows.Forms.CheckBox()
        Me.chkHidePRate = New System.Windows.Forms.CheckBox()
        Me.chkItemDescription = New System.Windows.Forms.CheckBox()
        Me.chkLockDate = New System.Windows.Forms.CheckBox()
        Me.chkAutoRoundoff = New System.Windows.Forms.CheckBox()
        Me.chkSummarizeInvoice = New System.Windows.Forms.CheckBox()
        Me.tabVoucher = New System.Windows.Forms.TabPage()
        Me.chkLocalPurchase = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtServiceSuffix = New System.Windows.Forms.TextBox()
        Me.txtPettySalesSuffix = New System.Windows.Forms.TextBox()
        Me.txtSuffixSales = New System.Windows.Forms.TextBox()
        Me.txtSuffixPOS = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPrefixService = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPrefixPettySales = New System.Windows.Forms.TextBox()
        Me.txtPrefixSales = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPrefixPOS = New System.Windows.Forms.TextBox()
        Me.chkOpeningStock = New System.Windows.Forms.CheckBox()
        Me.chkPOS = New System.Windows.Forms.CheckBox()
        Me.chkServiceReceipt = New System.Windows.Forms.CheckBox()
        Me.chkPhysicalStock = New System.Windows.Forms.CheckBox()
        Me.chkProduction = New System.Windows.Forms.CheckBox()
        Me.chkQuotation = New System.Windows.Forms.CheckBox()
        Me.chkPettySales = New System.Windows.Forms.CheckBox()
        Me.chkJournalContra = New System.Windows.Forms.CheckBox()
        Me.chkDeliveryReceiptNote = New System.Windows.Forms.CheckBox()
        Me.chkPurchaseSalesOrder = New System.Windows.Forms.CheckBox()
        Me.chkDebitCreditNote = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cboDefaultMOPService = New System.Windows.Forms.ComboBox()
        Me.cboDefaultMOPPOS = New System.Windows.Forms.ComboBox()
        Me.cboDefaultMOPSales = New System.Windows.Forms.ComboBox()
        Me.cboDefaultMOPPettySales = New System.Windows.Forms.ComboBox()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.chkQuotationProcessing = New System.Windows.Forms.CheckBox()
        Me.chkTaxOnMargin = New System.Windows.Forms.CheckBox()
        Me.chkTTM = New System.Windows.Forms.CheckBox()
        Me.chkBarcode = New System.Windows.Forms.CheckBox()
        Me.chkPrintMNFBarcode = New System.Windows.Forms.CheckBox()
        Me.gbPoleDisplay = New System.Windows.Forms.GroupBox()
        Me.chkPoleDisplay = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtPoleDisplayPort = New System.Windows.Forms.TextBox()
        Me.chkLimitCredit = New System.Windows.Forms.CheckBox()
        Me.chkLabelPrint = New System.Windows.Forms.CheckBox()
        Me.chkPriceList = New System.Windows.Forms.CheckBox()
        Me.chkOrderProcessing = New System.Windows.Forms.CheckBox()
        Me.chkNoteProcessing = New System.Windows.Forms.CheckBox()
        Me.chkSerialNo = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkFocustoNextRow = New System.Windows.Forms.CheckBox()
        Me.chkAutoWSBatch = New System.Windows.Forms.CheckBox()
        Me.chkMultipleBatchRate = New System.Windows.Forms.CheckBox()
        Me.chkExpiryDate = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBatchPrefix = New System.Windows.Forms.TextBox()
        Me.chkBillWise = New System.Windows.Forms.CheckBox()
        Me.tabBackup = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBackupPath = New System.Windows.Forms.Button()
        Me.chkAutoBackup = New System.Windows.Forms.CheckBox()
        Me.lblBackupPath = New System.Windows.Forms.Label()
        Me.txtBackupPath = New System.Windows.Forms.TextBox()
        Me.tabCtrlPanel = New System.Windows.Forms.TabPage()
        Me.btnSolve = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.btnSetupTax = New System.Windows.Forms.Button()
        Me.btnClearSales = New System.Windows.Forms.Button()
        Me.btnClearTransWithBatch = New System.Windows.Forms.Button()
        Me.btnSalesIncl = New System.Windows.Forms.Button()
        Me.btnSalesExcl = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboVchType = New System.Windows.Forms.ComboBox()
        Me.btnReindex = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnClearMasters = New System.Windows.Forms.Button()
        Me.btnClearTransactions = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabMain.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.upBillAmountRound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upCurrencyRound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upPriceRound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upQtyRound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSales.SuspendLayout()
        Me.tabVoucher.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tabAdvanced.SuspendLayout()
        Me.gbPoleDisplay.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tabBackup.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabCtrlPanel.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabGeneral)
        Me.tabMain.Controls.Add(Me.tabSales)
        Me.tabMain.Controls.Add(Me.tabVoucher)
        Me.tabMain.Controls.Add(Me.tabAdvanced)
        Me.tabMain.Controls.Add(Me.tabBackup)
        Me.tabMain.Controls.Add(Me.tabCtrlPanel)
        Me.tabMain.Location = New System.Drawing.Point(5, 5)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(507, 289)
        Me.tabMain.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.chkPartySearch)
        Me.tabGeneral.Controls.Add(Me.chkSetFocusOnItem)
        Me.tabGeneral.Controls.Add(Me.chkIncludeExpense)
        Me.tabGeneral.Controls.Add(Me.chkWarnItemExist)
        Me.tabGeneral.Controls.Add(Me.chkAllowZeroBill)
        Me.tabGeneral.Controls.Add(Me.chkInvoiceDiscount)
        Me.tabGeneral.Controls.Add(Me.chkPriceRangeLimit)
        Me.tabGeneral.Controls.Add(Me.chkPrintMessage)
        Me.tabGeneral.Controls.Add(Me.chkBlockNegativeStock)
        Me.tabGeneral.Controls.Add(Me.chkShowCess)
        Me.tabGeneral.Controls.Add(Me.chkROLReminder)
        Me.tabGeneral.Controls.Add(Me.chkUpdateItemRate)
        Me.tabGeneral.Controls.Add(Me.chkAdvancedSearch)
        Me.tabGeneral.Controls.Add(Me.chkItemDiscount)
        Me.tabGeneral.Controls.Add(Me.chkFree)
        Me.tabGeneral.Controls.Add(Me.GroupBox2)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(499, 263)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'chkPartySearch
        '
        Me.chkPartySearch.AutoSize = True
        Me.chkPartySearch.Location = New System.Drawing.Point(244, 211)
        Me.chkPartySearch.Name = "chkPartySearch"
        Me.chkPartySearch.Size = New System.Drawing.Size(114, 17)
        Me.chkPartySearch.TabIndex = 48
        Me.chkPartySearch.TabStop = False
        Me.chkPartySearch.Text = "F7 to Party Search"
        Me.chkPartySearch.UseVisualStyleBackColor = True
        '
        'chkSetFocusOnItem
        '
        Me.chkSetFocusOnItem.AutoSize = True
        Me.chkSetFocusOnItem.Location = New System.Drawing.Point(244, 189)
        Me.chkSetFocusOnItem.Name = "chkSetFocusOnItem"
        Me.chkSetFocusOnItem.Size = New System.Drawing.Size(109, 17)
        Me.chkSetFocusOnItem.TabIndex = 47
        Me.chkSetFocusOnItem.TabStop = False
        Me.chkSetFocusOnItem.Text = "SetFocus on Item"
        Me.chkSetFocusOnItem.UseVisualStyleBackColor = True
        '
        'chkIncludeExpense
        '
        Me.chkIncludeExpense.AutoSize = True
        Me.chkIncludeExpense.Location = New System.Drawing.Point(244, 167)
        Me.chkIncludeExpense.Name = "chkIncludeExpense"
        Me.chkIncludeExpense.Size = New System.Drawing.Size(105, 17)
        Me.chkIncludeExpense.TabIndex = 46
        Me.chkIncludeExpense.Text = "Include Expense"
        Me.chkIncludeExpense.UseVisualStyleBackColor = True
        '
        'chkWarnItemExist
        '
        Me.chkWarnItemExist.AutoSize = True
        Me.chkWarnItemExist.Location = New System.Drawing.Point(244, 145)
        Me.chkWarnItemExist.Name = "chkWarnItemExist"
        Me.chkWarnItemExist.Size = New System.Drawing.Size(97, 17)
        Me.chkWarnItemExist.TabIndex = 45
        Me.chkWarnItemExist.Text = "Warn ItemExist"
        Me.chkWarnItemExist.UseVisualStyleBackColor = True
        '
        'chkAllowZeroBill
        '
        Me.chkAllowZeroBill.AutoSize = True
        Me.chkAllowZeroBill.Location = New System.Drawing.Point(244, 112)
        Me.chkAllowZeroBill.Name = "chkAllowZeroBill"
        Me.chkAllowZeroBill.Size = New System.Drawing.Size(92, 17)
        Me.chkAllowZeroBill.TabIndex = 44
        Me.chkAllowZeroBill.Text = "Allow Zero Bill"
        Me.chkAllowZeroBill.UseVisualStyleBackColor = True
        '
        'chkInvoiceDiscount
        '
        Me.chkInvoiceDiscount.AutoSize = True
        Me.chkInvoiceDiscount.Location = New System.Drawing.Point(39, 112)
        Me.chkInvoiceDiscount.Name = "chkInvoiceDiscount"
        Me.chkInvoiceDiscount.Size = New System.Drawing.Size(106, 17)
        Me.chkInvoiceDiscount.TabIndex = 43
        Me.chkInvoiceDiscount.Text = "Invoice Discount"
        Me.chkInvoiceDiscount.UseVisualStyleBackColor = True
        '
        'chkPriceRangeLimit
        '
        Me.chkPriceRangeLimit.AutoSize = True
        Me.chkPriceRangeLimit.Location = New System.Drawing.Point(244, 89)
        Me.chkPriceRangeLimit.Name = "chkPriceRangeLimit"
        Me.chkPriceRangeLimit.Size = New System.Drawing.Size(109, 17)
        Me.chkPriceRangeLimit.TabIndex = 42
        Me.chkPriceRangeLimit.Text = "Limit Price Range"
        Me.chkPriceRangeLimit.UseVisualStyleBackColor = True
        '
        'chkPrintMessage
        '
        Me.chkPrintMessage.AutoSize = True
        Me.chkPrintMessage.Location = New System.Drawing.Point(244, 68)
        Me.chkPrintMessage.Name = "chkPrintMessage"
        Me.chkPrintMessage.Size = New System.Drawing.Size(93, 17)
        Me.chkPrintMessage.TabIndex = 41
        Me.chkPrintMessage.Text = "Print Message"
        Me.chkPrintMessage.UseVisualStyleBackColor = True
        '
        'chkBlockNegativeStock
        '
        Me.chkBlockNegativeStock.AutoSize = True
        Me.chkBlockNegativeStock.Location = New System.Drawing.Point(244, 45)
        Me.chkBlockNegativeStock.Name = "chkBlockNegativeStock"
        Me.chkBlockNegativeStock.Size = New System.Drawing.Size(130, 17)
        Me.chkBlockNegativeStock.TabIndex = 39
        Me.chkBlockNegativeStock.Text = "Block Negative Stock"
        Me.chkBlockNegativeStock.UseVisualStyleBackColor = True
        '
        'chkShowCess
        '
        Me.chkShowCess.AutoSize = True
        Me.chkShowCess.Location = New System.Drawing.Point(244, 24)
        Me.chkShowCess.Name = "chkShowCess"
        Me.chkShowCess.Size = New System.Drawing.Size(79, 17)
        Me.chkShowCess.TabIndex = 38
        Me.chkShowCess.Text = "Show Cess"
        Me.chkShowCess.UseVisualStyleBackColor = True
        '
        'chkROLReminder
        '
        Me.chkROLReminder.AutoSize = True
        Me.chkROLReminder.Location = New System.Drawing.Point(244, 88)
        Me.chkROLReminder.Name = "chkROLReminder"
        Me.chkROLReminder.Size = New System.Drawing.Size(96, 17)
        Me.chkROLReminder.TabIndex = 37
        Me.chkROLReminder.Text = "ROL Reminder"
        Me.chkROLReminder.UseVisualStyleBackColor = True
        Me.chkROLReminder.Visible = False
        '
        'chkUpdateItemRate
        '
        Me.chkUpdateItemRate.AutoSize = True
        Me.chkUpdateItemRate.Location = New System.Drawing.Point(39, 24)
        Me.chkUpdateItemRate.Name = "chkUpdateItemRate"
        Me.chkUpdateItemRate.Size = New System.Drawing.Size(110, 17)
        Me.chkUpdateItemRate.TabIndex = 5
        Me.chkUpdateItemRate.Text = "Update Item Rate"
        Me.chkUpdateItemRate.UseVisualStyleBackColor = True
        '
        'chkAdvancedSearch
        '
        Me.chkAdvancedSearch.AutoSize = True
        Me.chkAdvancedSearch.Location = New System.Drawing.Point(39, 46)
        Me.chkAdvancedSearch.Name = "chkAdvancedSearch"
        Me.chkAdvancedSearch.Size = New System.Drawing.Size(112, 17)
        Me.chkAdvancedSearch.TabIndex = 25
        Me.chkAdvancedSearch.Text = "Advanced Search"
        Me.chkAdvancedSearch.UseVisualStyleBackColor = True
        '
        'chkItemDiscount
        '
        Me.chkItemDiscount.AutoSize = True
        Me.chkItemDiscount.Location = New System.Drawing.Point(39, 90)
        Me.chkItemDiscount.Name = "chkItemDiscount"
        Me.chkItemDiscount.Size = New System.Drawing.Size(91, 17)
        Me.chkItemDiscount.TabIndex = 7
        Me.chkItemDiscount.Text = "Item Discount"
        Me.chkItemDiscount.UseVisualStyleBackColor = True
        '
        'chkFree
        '
        Me.chkFree.AutoSize = True
        Me.chkFree.Location = New System.Drawing.Point(39, 68)
        Me.chkFree.Name = "chkFree"
        Me.chkFree.Size = New System.Drawing.Size(47, 17)
        Me.chkFree.TabIndex = 6
        Me.chkFree.Text = "Free"
        Me.chkFree.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.upBillAmountRound)
        Me.GroupBox2.Controls.Add(Me.upCurrencyRound)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.upPriceRound)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.upQtyRound)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(30, 136)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(149, 115)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Rounding"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Bill Amt :"
        '
        'upBillAmountRound
        '
        Me.upBillAmountRound.Location = New System.Drawing.Point(79, 88)
        Me.upBillAmountRound.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.upBillAmountRound.Name = "upBillAmountRound"
        Me.upBillAmountRound.Size = New System.Drawing.Size(50, 20)
        Me.upBillAmountRound.TabIndex = 24
        Me.upBillAmountRound.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'upCurrencyRound
        '
        Me.upCurrencyRound.Location = New System.Drawing.Point(79, 65)
        Me.upCurrencyRound.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.upCurrencyRound.Name = "upCurrencyRound"
        Me.upCurrencyRound.Size = New System.Drawing.Size(50, 20)
        Me.upCurrencyRound.TabIndex = 23
        Me.upCurrencyRound.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Currency :"
        '
        'upPriceRound
        '
        Me.upPriceRound.Location = New System.Drawing.Point(79, 42)
        Me.upPriceRound.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.upPriceRound.Name = "upPriceRound"
        Me.upPriceRound.Size = New System.Drawing.Size(50, 20)
        Me.upPriceRound.TabIndex = 21
        Me.upPriceRound.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(38, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Price :"
        '
        'upQtyRound
        '
        Me.upQtyRound.Location = New System.Drawing.Point(79, 19)
        Me.upQtyRound.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.upQtyRound.Name = "upQtyRound"
        Me.upQtyRound.Size = New System.Drawing.Size(50, 20)
        Me.upQtyRound.TabIndex = 19
        Me.upQtyRound.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(46, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Qty :"
        '
        'tabSales
        '
        Me.tabSales.Controls.Add(Me.chkShowCRate)
        Me.tabSales.Controls.Add(Me.chkLockMixedMode)
        Me.tabSales.Controls.Add(Me.chkEditSaleRate)
        Me.tabSales.Controls.Add(Me.chkLockTaxType)
        Me.tabSales.Controls.Add(Me.chkCashDesk)
        Me.tabSales.Controls.Add(Me.chkHidePRate)
        Me.tabSales.Controls.Add(Me.chkItemDescription)
        Me.tabSales.Controls.Add(Me.chkLockDate)
        Me.tabSales.Controls.Add(Me.chkAutoRoundoff)
        Me.tabSales.Controls.Add(Me.chkSummarizeInvoice)
        Me.tabSales.Location = New System.Drawing.Point(4, 22)
        Me.tabSales.Name = "tabSales"
        Me.tabSales.Size = New System.Drawing.Size(499, 263)
        Me.tabSales.TabIndex = 6
        Me.tabSales.Text = "Sales"
        Me.tabSales.UseVisualStyleBackColor = True
        '
        'chkShowCRate
        '
        Me.chkShowCRate.AutoSize = True
        Me.chkShowCRate.Location = New System.Drawing.Point(47, 224)
        Me.chkShowCRate.Name = "chkShowCRate"
        Me.chkShowCRate.Size = New System.Drawing.Size(89, 17)
        Me.chkShowCRate.TabIndex = 44
        Me.chkShowCRate.Text = "Show C.Rate"
        Me.chkShowCRate.UseVisualStyleBackColor = True
        '
        'chkLockMixedMode
        '
        Me.chkLockMixedMode.AutoSize = True
        Me.chkLockMixedMode.Location = New System.Drawing.Point(47, 203)
        Me.chkLockMixedMode.Name = "chkLockMixedMode"
        Me.chkLockMixedMode.Size = New System.Drawing.Size(111, 17)
        Me.chkLockMixedMode.TabIndex = 45
        Me.chkLockMixedMode.Text = "Lock Mixed Mode"
        Me.chkLockMixedMode.UseVisualStyleBackColor = True
        '
        'chkEditSaleRate
        '
        Me.chkEditSaleRate.AutoSize = True
        Me.chkEditSaleRate.Checked = True
        Me.chkEditSaleRate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEditSaleRate.Location = New System.Drawing.Point(47, 33)
        Me.chkEditSaleRate.Name = "chkEditSaleRate"
        Me.chkEditSaleRate.Size = New System.Drawing.Size(100, 17)
        Me.chkEditSaleRate.TabIndex = 4
        Me.chkEditSaleRate.Text = "Lock Sale Rate"
        Me.chkEditSaleRate.UseVisualStyleBackColor = True
        '
        'chkLockTaxType
        '
        Me.chkLockTaxType.AutoSize = True
        Me.chkLockTaxType.Location = New System.Drawing.Point(47, 182)
        Me.chkLockTaxType.Name = "chkLockTaxType"
        Me.chkLockTaxType.Size = New System.Drawing.Size(95, 17)
        Me.chkLockTaxType.TabIndex = 44
        Me.chkLockTaxType.Text = "Lock TaxType"
        Me.chkLockTaxType.UseVisualStyleBackColor = True
        '
        'chkCashDesk
        '
        Me.chkCashDesk.AutoSize = True
        Me.chkCashDesk.Location = New System.Drawing.Point(47, 140)
        Me.chkCashDesk.Name = "chkCashDesk"
        Me.chkCashDesk.Size = New System.Drawing.Size(78, 17)
        Me.chkCashDesk.TabIndex = 28
        Me.chkCashDesk.Text = "Cash Desk"
        Me.chkCashDesk.UseVisualStyleBackColor = True
        '
        'chkHidePRate
        '
        Me.chkHidePRate.AutoSize = True
        Me.chkHidePRate.Location = New System.Drawing.Point(47, 161)
        Me.chkHidePRate.Name = "chkHidePRate"
        Me.chkHidePRate.Size = New System.Drawing.Size(84, 17)
        Me.chkHidePRate.TabIndex = 43
        Me.chkHidePRate.Text = "Hide P.Rate"
        Me.chkHidePRate.UseVisualStyleBackColor = True
        '
        'chkItemDescription
        '
        Me.chkItemDescription.AutoSize = True
        Me.chkItemDescription.Location = New System.Drawing.Point(47, 75)
        Me.chkItemDescription.Name = "chkItemDescription"
        Me.chkItemDescription.Size = New System.Drawing.Size(102, 17)
        Me.chkItemDescription.TabIndex = 27
        Me.chkItemDescription.Text = "Item Description"
        Me.chkItemDescription.UseVisualStyleBackColor = True
        '
        'chkLockDate
        '
        Me.chkLockDate.AutoSize = True
        Me.chkLockDate.Location = New System.Drawing.Point(47, 96)
        Me.chkLockDate.Name = "chkLockDate"
        Me.chkLockDate.Size = New System.Drawing.Size(76, 17)
        Me.chkLockDate.TabIndex = 42
        Me.chkLockDate.Text = "Lock Date"
        Me.chkLockDate.UseVisualStyleBackColor = True
        '
        'chkAutoRoundoff
        '
        Me.chkAutoRoundoff.AutoSize = True
        Me.chkAutoRoundoff.Location = New System.Drawing.Point(47, 117)
        Me.chkAutoRoundoff.Name = "chkAutoRoundoff"
        Me.chkAutoRoundoff.Size = New System.Drawing.Size(95, 17)
        Me.chkAutoRoundoff.TabIndex = 30
        Me.chkAutoRoundoff.Text = "Auto Roundoff"
        Me.chkAutoRoundoff.UseVisualStyleBackColor = True
        '
        'chkSummarizeInvoice
        '
        Me.chkSummarizeInvoice.AutoSize = True
        Me.chkSummarizeInvoice.Location = New System.Drawing.Point(47, 54)
        Me.chkSummarizeInvoice.Name = "chkSummarizeInvoice"
        Me.chkSummarizeInvoice.Size = New System.Drawing.Size(115, 17)
        Me.chkSummarizeInvoice.TabIndex = 31
        Me.chkSummarizeInvoice.Text = "Summarize Invoice"
        Me.chkSummarizeInvoice.UseVisualStyleBackColor = True
        '
        'tabVoucher
        '
        Me.tabVoucher.Controls.Add(Me.chkLocalPurchase)
        Me.tabVoucher.Controls.Add(Me.GroupBox4)
        Me.tabVoucher.Controls.Add(Me.chkOpeningStock)
        Me.tabVoucher.Controls.Add(Me.chkPOS)
        Me.tabVoucher.Controls.Add(Me.chkServiceReceipt)
        Me.tabVoucher.Controls.Add(Me.chkPhysicalStock)
        Me.tabVoucher.Controls.Add(Me.chkProduction)
        Me.tabVoucher.Controls.Add(Me.chkQuotation)
        Me.tabVoucher.Controls.Add(Me.chkPettySales)
        Me.tabVoucher.Controls.Add(Me.chkJournalContra)
        Me.tabVoucher.Controls.Add(Me.chkDeliveryReceiptNote)
        Me.tabVoucher.Controls.Add(Me.chkPurchaseSalesOrder)
        Me.tabVoucher.Controls.Add(Me.chkDebitCreditNote)
        Me.tabVoucher.Controls.Add(Me.GroupBox7)
        Me.tabVoucher.Location = New System.Drawing.Point(4, 22)
        Me.tabVoucher.Name = "tabVoucher"
        Me.tabVoucher.Size = New System.Drawing.Size(499, 263)
        Me.tabVoucher.TabIndex = 2
        Me.tabVoucher.Text = "Voucher"
        Me.tabVoucher.UseVisualStyleBackColor = True
        '
        'chkLocalPurchase
        '
        Me.chkLocalPurchase.AutoSize = True
        Me.chkLocalPurchase.Location = New System.Drawing.Point(145, 227)
        Me.chkLocalPurchase.Name = "chkLocalPurchase"
        Me.chkLocalPurchase.Size = New System.Drawing.Size(100, 17)
        Me.chkLocalPurchase.TabIndex = 27
        Me.chkLocalPurchase.Text = "Local Purchase"
        Me.chkLocalPurchase.UseMnemonic = False
        Me.chkLocalPurchase.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtServiceSuffix)
        Me.GroupBox4.Controls.Add(Me.txtPettySalesSuffix)
        Me.GroupBox4.Controls.Add(Me.txtSuffixSales)
        Me.GroupBox4.Controls.Add(Me.txtSuffixPOS)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.txtPrefixService)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txtPrefixPettySales)
        Me.GroupBox4.Controls.Add(Me.txtPrefixSales)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.txtPrefixPOS)
        Me.GroupBox4.Location = New System.Drawing.Point(159, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(219, 146)
        Me.GroupBox4.TabIndex = 26
        Me.GroupBox4.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(140, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(39, 13)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Suffix :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(69, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Prefix :"
        '
        'txtServiceSuffix
        '
        Me.txtServiceSuffix.Location = New System.Drawing.Point(143, 107)
        Me.txtServiceSuffix.Name = "txtServiceSuffix"
        Me.txtServiceSuffix.Size = New System.Drawing.Size(70, 20)
        Me.txtServiceSuffix.TabIndex = 33
        '
        'txtPettySalesSuffix
        '
        Me.txtPettySalesSuffix.Location = New System.Drawing.Point(143, 80)
        Me.txtPettySalesSuffix.Name = "txtPettySalesSuffix"
        Me.txtPettySalesSuffix.Size = New System.Drawing.Size(70, 20)
        Me.txtPettySalesSuffix.TabIndex = 10
        '
        'txtSuffixSales
        '
        Me.txtSuffixSales.Location = New System.Drawing.Point(143, 53)
        Me.txtSuffixSales.Name = "txtSuffixSales"
        Me.txtSuffixSales.Size = New System.Drawing.Size(70, 20)
        Me.txtSuffixSales.TabIndex = 9
        '
        'txtSuffixPOS
        '
        Me.txtSuffixPOS.Location = New System.Drawing.Point(143, 26)
        Me.txtSuffixPOS.Name = "txtSuffixPOS"
        Me.txtSuffixPOS.Size = New System.Drawing.Size(70, 20)
        Me.txtSuffixPOS.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 110)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Service :"
        '
        'txtPrefixService
        '
        Me.txtPrefixService.Location = New System.Drawing.Point(70, 107)
        Me.txtPrefixService.Name = "txtPrefixService"
        Me.txtPrefixService.Size = New System.Drawing.Size(70, 20)
        Me.txtPrefixService.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Petty Sales :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(29, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Sales :"
        '
        'txtPrefixPettySales
        '
        Me.txtPrefixPettySales.Location = New System.Drawing.Point(70, 80)
        Me.txtPrefixPettySales.Name = "txtPrefixPettySales"
        Me.txtPrefixPettySales.Size = New System.Drawing.Size(70, 20)
        Me.txtPrefixPettySales.TabIndex = 3
        '
        'txtPrefixSales
        '
        Me.txtPrefixSales.Location = New System.Drawing.Point(70, 53)
        Me.txtPrefixSales.Name = "txtPrefixSales"
        Me.txtPrefixSales.Size = New System.Drawing.Size(70, 20)
        Me.txtPrefixSales.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "POS :"
        '
        'txtPrefixPOS
        '
        Me.txtPrefixPOS.Location = New System.Drawing.Point(70, 26)
        Me.txtPrefixPOS.Name = "txtPrefixPOS"
        Me.txtPrefixPOS.Size = New System.Drawing.Size(70, 20)
        Me.txtPrefixPOS.TabIndex = 0
        '
        'chkOpeningStock
        '
        Me.chkOpeningStock.AutoSize = True
        Me.chkOpeningStock.Location = New System.Drawing.Point(15, 18)
        Me.chkOpeningStock.Name = "chkOpeningStock"
        Me.chkOpeningStock.Size = New System.Drawing.Size(97, 17)
        Me.chkOpeningStock.TabIndex = 25
        Me.chkOpeningStock.Text = "Opening Stock"
        Me.chkOpeningStock.UseVisualStyleBackColor = True
        '
        'chkPOS
        '
        Me.chkPOS.AutoSize = True
        Me.chkPOS.Location = New System.Drawing.Point(15, 42)
        Me.chkPOS.Name = "chkPOS"
        Me.chkPOS.Size = New System.Drawing.Size(48, 17)
        Me.chkPOS.TabIndex = 24
        Me.chkPOS.Text = "POS"
        Me.chkPOS.UseVisualStyleBackColor = True
        '
        'chkServiceReceipt
        '
        Me.chkServiceReceipt.AutoSize = True
        Me.chkServiceReceipt.Location = New System.Drawing.Point(15, 227)
        Me.chkServiceReceipt.Name = "chkServiceReceipt"
        Me.chkServiceReceipt.Size = New System.Drawing.Size(102, 17)
        Me.chkServiceReceipt.TabIndex = 23
        Me.chkServiceReceipt.Text = "Service Receipt"
        Me.chkServiceReceipt.UseVisualStyleBackColor = True
        '
        'chkPhysicalStock
        '
        Me.chkPhysicalStock.AutoSize = True
        Me.chkPhysicalStock.Location = New System.Drawing.Point(15, 174)
        Me.chkPhysicalStock.Name = "chkPhysicalStock"
        Me.chkPhysicalStock.Size = New System.Drawing.Size(96, 17)
        Me.chkPhysicalStock.TabIndex = 22
        Me.chkPhysicalStock.Text = "Physical Stock"
        Me.chkPhysicalStock.UseVisualStyleBackColor = True
        '
        'chkProduction
        '
        Me.chkProduction.AutoSize = True
        Me.chkProduction.Location = New System.Drawing.Point(15, 201)
        Me.chkProduction.Name = "chkProduction"
        Me.chkProduction.Size = New System.Drawing.Size(77, 17)
        Me.chkProduction.TabIndex = 21
        Me.chkProduction.Text = "Production"
        Me.chkProduction.UseVisualStyleBackColor = True
        '
        'chkQuotation
        '
        Me.chkQuotation.AutoSize = True
        Me.chkQuotation.Location = New System.Drawing.Point(15, 93)
        Me.chkQuotation.Name = "chkQuotation"
        Me.chkQuotation.Size = New System.Drawing.Size(72, 17)
        Me.chkQuotation.TabIndex = 20
        Me.chkQuotation.Text = "Quotation"
        Me.chkQuotation.UseVisualStyleBackColor = True
        '
        'chkPettySales
        '
        Me.chkPettySales.AutoSize = True
        Me.chkPettySales.Location = New System.Drawing.Point(15, 67)
        Me.chkPettySales.Name = "chkPettySales"
        Me.chkPettySales.Size = New System.Drawing.Size(79, 17)
        Me.chkPettySales.TabIndex = 19
        Me.chkPettySales.Text = "Petty Sales"
        Me.chkPettySales.UseVisualStyleBackColor = True
        '
        'chkJournalContra
        '
        Me.chkJournalContra.AutoSize = True
        Me.chkJournalContra.Location = New System.Drawing.Point(145, 176)
        Me.chkJournalContra.Name = "chkJournalContra"
        Me.chkJournalContra.Size = New System.Drawing.Size(103, 17)
        Me.chkJournalContra.TabIndex = 18
        Me.chkJournalContra.Text = "Journal & Contra"
        Me.chkJournalContra.UseMnemonic = False
        Me.chkJournalContra.UseVisualStyleBackColor = True
        '
        'chkDeliveryReceiptNote
        '
        Me.chkDeliveryReceiptNote.AutoSize = True
        Me.chkDeliveryReceiptNote.Location = New System.Drawing.Point(15, 145)
        Me.chkDeliveryReceiptNote.Name = "chkDeliveryReceiptNote"
        Me.chkDeliveryReceiptNote.Size = New System.Drawing.Size(139, 17)
        Me.chkDeliveryReceiptNote.TabIndex = 17
        Me.chkDeliveryReceiptNote.Text = "Delivery & Receipt Note"
        Me.chkDeliveryReceiptNote.UseMnemonic = False
        Me.chkDeliveryReceiptNote.UseVisualStyleBackColor = True
        '
        'chkPurchaseSalesOrder
        '
        Me.chkPurchaseSalesOrder.AutoSize = True
        Me.chkPurchaseSalesOrder.Location = New System.Drawing.Point(15, 119)
        Me.chkPurchaseSalesOrder.Name = "chkPurchaseSalesOrder"
        Me.chkPurchaseSalesOrder.Size = New System.Drawing.Size(138, 17)
        Me.chkPurchaseSalesOrder.TabIndex = 16
        Me.chkPurchaseSalesOrder.Text = "Purchase & Sales Order"
        Me.chkPurchaseSalesOrder.UseMnemonic = False
        Me.chkPurchaseSalesOrder.UseVisualStyleBackColor = True
        '
        'chkDebitCreditNote
        '
        Me.chkDebitCreditNote.AutoSize = True
        Me.chkDebitCreditNote.Location = New System.Drawing.Point(145, 202)
        Me.chkDebitCreditNote.Name = "chkDebitCreditNote"
        Me.chkDebitCreditNote.Size = New System.Drawing.Size(116, 17)
        Me.chkDebitCreditNote.TabIndex = 15
        Me.chkDebitCreditNote.Text = "Debit & Credit Note"
        Me.chkDebitCreditNote.UseMnemonic = False
        Me.chkDebitCreditNote.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cboDefaultMOPService)
        Me.GroupBox7.Controls.Add(Me.cboDefaultMOPPOS)
        Me.GroupBox7.Controls.Add(Me.cboDefaultMOPSales)
        Me.GroupBox7.Controls.Add(Me.cboDefaultMOPPettySales)
        Me.GroupBox7.Location = New System.Drawing.Point(385, 7)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(100, 146)
        Me.GroupBox7.TabIndex = 32
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "MOP"
        '
        'cboDefaultMOPService
        '
        Me.cboDefaultMOPService.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultMOPService.FormattingEnabled = True
        Me.cboDefaultMOPService.Items.AddRange(New Object() {"Cash", "Credit", "Mixed"})
        Me.cboDefaultMOPService.Location = New System.Drawing.Point(9, 106)
        Me.cboDefaultMOPService.Name = "cboDefaultMOPService"
        Me.cboDefaultMOPService.Size = New System.Drawing.Size(80, 21)
        Me.cboDefaultMOPService.TabIndex = 31
        Me.ToolTip.SetToolTip(Me.cboDefaultMOPService, "Mode of Payment [Cash/Credit]")
        '
        'cboDefaultMOPPOS
        '
        Me.cboDefaultMOPPOS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultMOPPOS.FormattingEnabled = True
        Me.cboDefaultMOPPOS.Items.AddRange(New Object() {"Cash", "Credit", "Mixed"})
        Me.cboDefaultMOPPOS.Location = New System.Drawing.Point(9, 25)
        Me.cboDefaultMOPPOS.Name = "cboDefaultMOPPOS"
        Me.cboDefaultMOPPOS.Size = New System.Drawing.Size(80, 21)
        Me.cboDefaultMOPPOS.TabIndex = 28
        Me.ToolTip.SetToolTip(Me.cboDefaultMOPPOS, "Mode of Payment [Cash/Credit]")
        '
        'cboDefaultMOPSales
        '
        Me.cboDefaultMOPSales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultMOPSales.FormattingEnabled = True
        Me.cboDefaultMOPSales.Items.AddRange(New Object() {"Cash", "Credit", "Mixed"})
        Me.cboDefaultMOPSales.Location = New System.Drawing.Point(9, 52)
        Me.cboDefaultMOPSales.Name = "cboDefaultMOPSales"
        Me.cboDefaultMOPSales.Size = New System.Drawing.Size(80, 21)
        Me.cboDefaultMOPSales.TabIndex = 30
        Me.ToolTip.SetToolTip(Me.cboDefaultMOPSales, "Mode of Payment [Cash/Credit]")
        '
        'cboDefaultMOPPettySales
        '
        Me.cboDefaultMOPPettySales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultMOPPettySales.FormattingEnabled = True
        Me.cboDefaultMOPPettySales.Items.AddRange(New Object() {"Cash", "Credit", "Mixed"})
        Me.cboDefaultMOPPettySales.Location = New System.Drawing.Point(9, 79)
        Me.cboDefaultMOPPettySales.Name = "cboDefaultMOPPettySales"
        Me.cboDefaultMOPPettySales.Size = New System.Drawing.Size(80, 21)
        Me.cboDefaultMOPPettySales.TabIndex = 29
        Me.ToolTip.SetToolTip(Me.cboDefaultMOPPettySales, "Mode of Payment [Cash/Credit]")
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.chkQuotationProcessing)
        Me.tabAdvanced.Controls.Add(Me.chkTaxOnMargin)
        Me.tabAdvanced.Controls.Add(Me.chkTTM)
        Me.tabAdvanced.Controls.Add(Me.chkBarcode)
        Me.tabAdvanced.Controls.Add(Me.chkPrintMNFBarcode)
        Me.tabAdvanced.Controls.Add(Me.gbPoleDisplay)
        Me.tabAdvanced.Controls.Add(Me.chkLimitCredit)
        Me.tabAdvanced.Controls.Add(Me.chkLabelPrint)
        Me.tabAdvanced.Controls.Add(Me.chkPriceList)
        Me.tabAdvanced.Controls.Add(Me.chkOrderProcessing)
        Me.tabAdvanced.Controls.Add(Me.chkNoteProcessing)
        Me.tabAdvanced.Controls.Add(Me.chkSerialNo)
        Me.tabAdvanced.Controls.Add(Me.GroupBox6)
        Me.tabAdvanced.Controls.Add(Me.chkBillWise)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Size = New System.Drawing.Size(499, 263)
        Me.tabAdvanced.TabIndex = 4
        Me.tabAdvanced.Text = "Advanced"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'chkQuotationProcessing
        '
        Me.chkQuotationProcessing.AutoSize = True
        Me.chkQuotationProcessing.Location = New System.Drawing.Point(314, 98)
        Me.chkQuotationProcessing.Name = "chkQuotationProcessing"
        Me.chkQuotationProcessing.Size = New System.Drawing.Size(127, 17)
        Me.chkQuotationProcessing.TabIndex = 45
        Me.chkQuotationProcessing.Text = "Quotation Processing"
        Me.chkQuotationProcessing.UseVisualStyleBackColor = True
        '
        'chkTaxOnMargin
        '
        Me.chkTaxOnMargin.AutoSize = True
        Me.chkTaxOnMargin.Location = New System.Drawing.Point(314, 193)
        Me.chkTaxOnMargin.Name = "chkTaxOnMargin"
        Me.chkTaxOnMargin.Size = New System.Drawing.Size(94, 17)
        Me.chkTaxOnMargin.TabIndex = 44
        Me.chkTaxOnMargin.Text = "Tax on Margin"
        Me.chkTaxOnMargin.UseVisualStyleBackColor = True
        Me.chkTaxOnMargin.Visible = False
        '
        'chkTTM
        '
        Me.chkTTM.AutoSize = True
        Me.chkTTM.Location = New System.Drawing.Point(314, 216)
        Me.chkTTM.Name = "chkTTM"
        Me.chkTTM.Size = New System.Drawing.Size(49, 17)
        Me.chkTTM.TabIndex = 43
        Me.chkTTM.Text = "TTM"
        Me.chkTTM.UseVisualStyleBackColor = True
        Me.chkTTM.Visible = False
        '
        'chkBarcode
        '
        Me.chkBarcode.AutoSize = True
        Me.chkBarcode.Location = New System.Drawing.Point(40, 17)
        Me.chkBarcode.Name = "chkBarcode"
        Me.chkBarcode.Size = New System.Drawing.Size(102, 17)
        Me.chkBarcode.TabIndex = 7
        Me.chkBarcode.Text = "Enable Barcode"
        Me.chkBarcode.UseVisualStyleBackColor = True
        '
        'chkPrintMNFBarcode
        '
        Me.chkPrintMNFBarcode.AutoSize = True
        Me.chkPrintMNFBarcode.Location = New System.Drawing.Point(314, 169)
        Me.chkPrintMNFBarcode.Name = "chkPrintMNFBarcode"
        Me.chkPrintMNFBarcode.Size = New System.Drawing.Size(116, 17)
        Me.chkPrintMNFBarcode.TabIndex = 42
        Me.chkPrintMNFBarcode.Text = "Print MNF Barcode"
        Me.chkPrintMNFBarcode.UseVisualStyleBackColor = True
        '
        'gbPoleDisplay
        '
        Me.gbPoleDisplay.Controls.Add(Me.chkPoleDisplay)
        Me.gbPoleDisplay.Controls.Add(Me.Label12)
        Me.gbPoleDisplay.Controls.Add(Me.txtPoleDisplayPort)
        Me.gbPoleDisplay.Location = New System.Drawing.Point(21, 182)
        Me.gbPoleDisplay.Name = "gbPoleDisplay"
        Me.gbPoleDisplay.Size = New System.Drawing.Size(189, 61)
        Me.gbPoleDisplay.TabIndex = 41
        Me.gbPoleDisplay.TabStop = False
        Me.gbPoleDisplay.Text = "Pole Display"
        '
        'chkPoleDisplay
        '
        Me.chkPoleDisplay.AutoSize = True
        Me.chkPoleDisplay.Location = New System.Drawing.Point(74, 0)
        Me.chkPoleDisplay.Name = "chkPoleDisplay"
        Me.chkPoleDisplay.Size = New System.Drawing.Size(15, 14)
        Me.chkPoleDisplay.TabIndex = 42
        Me.chkPoleDisplay.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(26, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "PORT :"
        '
        'txtPoleDisplayPort
        '
        Me.txtPoleDisplayPort.Location = New System.Drawing.Point(74, 28)
        Me.txtPoleDisplayPort.Name = "txtPoleDisplayPort"
        Me.txtPoleDisplayPort.Size = New System.Drawing.Size(70, 20)
        Me.txtPoleDisplayPort.TabIndex = 31
        '
        'chkLimitCredit
        '
        Me.chkLimitCredit.AutoSize = True
        Me.chkLimitCredit.Location = New System.Drawing.Point(314, 145)
        Me.chkLimitCredit.Name = "chkLimitCredit"
        Me.chkLimitCredit.Size = New System.Drawing.Size(77, 17)
        Me.chkLimitCredit.TabIndex = 40
        Me.chkLimitCredit.Text = "Limit Credit"
        Me.chkLimitCredit.UseVisualStyleBackColor = True
        '
        'chkLabelPrint
        '
        Me.chkLabelPrint.AutoSize = True
        Me.chkLabelPrint.Location = New System.Drawing.Point(314, 121)
        Me.chkLabelPrint.Name = "chkLabelPrint"
        Me.chkLabelPrint.Size = New System.Drawing.Size(76, 17)
        Me.chkLabelPrint.TabIndex = 39
        Me.chkLabelPrint.Text = "Label Print"
        Me.chkLabelPrint.UseVisualStyleBackColor = True
        '
        'chkPriceList
        '
        Me.chkPriceList.AutoSize = True
        Me.chkPriceList.Location = New System.Drawing.Point(314, 52)
        Me.chkPriceList.Name = "chkPriceList"
        Me.chkPriceList.Size = New System.Drawing.Size(69, 17)
        Me.chkPriceList.TabIndex = 37
        Me.chkPriceList.Text = "Price List"
        Me.chkPriceList.UseVisualStyleBackColor = True
        '
        'chkOrderProcessing
        '
        Me.chkOrderProcessing.AutoSize = True
        Me.chkOrderProcessing.Location = New System.Drawing.Point(314, 76)
        Me.chkOrderProcessing.Name = "chkOrderProcessing"
        Me.chkOrderProcessing.Size = New System.Drawing.Size(107, 17)
        Me.chkOrderProcessing.TabIndex = 35
        Me.chkOrderProcessing.Text = "Order Processing"
        Me.chkOrderProcessing.UseVisualStyleBackColor = True
        '
        'chkNoteProcessing
        '
        Me.chkNoteProcessing.AutoSize = True
        Me.chkNoteProcessing.Location = New System.Drawing.Point(314, 75)
        Me.chkNoteProcessing.Name = "chkNoteProcessing"
        Me.chkNoteProcessing.Size = New System.Drawing.Size(119, 17)
        Me.chkNoteProcessing.TabIndex = 36
        Me.chkNoteProcessing.Text = "Delivery Processing"
        Me.chkNoteProcessing.UseVisualStyleBackColor = True
        Me.chkNoteProcessing.Visible = False
        '
        'chkSerialNo
        '
        Me.chkSerialNo.AutoSize = True
        Me.chkSerialNo.Location = New System.Drawing.Point(314, 28)
        Me.chkSerialNo.Name = "chkSerialNo"
        Me.chkSerialNo.Size = New System.Drawing.Size(92, 17)
        Me.chkSerialNo.TabIndex = 33
        Me.chkSerialNo.Text = "Serial Number"
        Me.chkSerialNo.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkFocustoNextRow)
        Me.GroupBox6.Controls.Add(Me.chkAutoWSBatch)
        Me.GroupBox6.Controls.Add(Me.chkMultipleBatchRate)
        Me.GroupBox6.Controls.Add(Me.chkExpiryDate)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.txtBatchPrefix)
        Me.GroupBox6.Location = New System.Drawing.Point(21, 19)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(190, 153)
        Me.GroupBox6.TabIndex = 32
        Me.GroupBox6.TabStop = False
        '
        'chkFocustoNextRow
        '
        Me.chkFocustoNextRow.AutoSize = True
        Me.chkFocustoNextRow.Location = New System.Drawing.Point(19, 123)
        Me.chkFocustoNextRow.Name = "chkFocustoNextRow"
        Me.chkFocustoNextRow.Size = New System.Drawing.Size(149, 17)
        Me.chkFocustoNextRow.TabIndex = 44
        Me.chkFocustoNextRow.Text = "Focus to Next Row(Sales)"
        Me.chkFocustoNextRow.UseVisualStyleBackColor = True
        '
        'chkAutoWSBatch
        '
        Me.chkAutoWSBatch.AutoSize = True
        Me.chkAutoWSBatch.Location = New System.Drawing.Point(19, 100)
        Me.chkAutoWSBatch.Name = "chkAutoWSBatch"
        Me.chkAutoWSBatch.Size = New System.Drawing.Size(100, 17)
        Me.chkAutoWSBatch.TabIndex = 39
        Me.chkAutoWSBatch.Text = "Auto WS Batch"
        Me.chkAutoWSBatch.UseVisualStyleBackColor = True
        '
        'chkMultipleBatchRate
        '
        Me.chkMultipleBatchRate.AutoSize = True
        Me.chkMultipleBatchRate.Location = New System.Drawing.Point(19, 24)
        Me.chkMultipleBatchRate.Name = "chkMultipleBatchRate"
        Me.chkMultipleBatchRate.Size = New System.Drawing.Size(119, 17)
        Me.chkMultipleBatchRate.TabIndex = 28
        Me.chkMultipleBatchRate.Text = "Multiple Batch Rate"
        Me.chkMultipleBatchRate.UseVisualStyleBackColor = True
        '
        'chkExpiryDate
        '
        Me.chkExpiryDate.AutoSize = True
        Me.chkExpiryDate.Location = New System.Drawing.Point(19, 47)
        Me.chkExpiryDate.Name = "chkExpiryDate"
        Me.chkExpiryDate.Size = New System.Drawing.Size(111, 17)
        Me.chkExpiryDate.TabIndex = 29
        Me.chkExpiryDate.Text = "Batch Expiry Date"
        Me.chkExpiryDate.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 74)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Batch Prefix :"
        '
        'txtBatchPrefix
        '
        Me.txtBatchPrefix.Location = New System.Drawing.Point(93, 70)
        Me.txtBatchPrefix.Name = "txtBatchPrefix"
        Me.txtBatchPrefix.Size = New System.Drawing.Size(70, 20)
        Me.txtBatchPrefix.TabIndex = 30
        '
        'chkBillWise
        '
        Me.chkBillWise.AutoSize = True
        Me.chkBillWise.Location = New System.Drawing.Point(45, 116)
        Me.chkBillWise.Name = "chkBillWise"
        Me.chkBillWise.Size = New System.Drawing.Size(116, 17)
        Me.chkBillWise.TabIndex = 27
        Me.chkBillWise.Text = "BillWise Settlement"
        Me.chkBillWise.UseVisualStyleBackColor = True
        Me.chkBillWise.Visible = False
        '
        'tabBackup
        '
        Me.tabBackup.Controls.Add(Me.GroupBox1)
        Me.tabBackup.Location = New System.Drawing.Point(4, 22)
        Me.tabBackup.Name = "tabBackup"
        Me.tabBackup.Size = New System.Drawing.Size(499, 263)
        Me.tabBackup.TabIndex = 5
        Me.tabBackup.Text = "Backup"
        Me.tabBackup.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBackupPath)
        Me.GroupBox1.Controls.Add(Me.chkAutoBackup)
        Me.GroupBox1.Controls.Add(Me.lblBackupPath)
        Me.GroupBox1.Controls.Add(Me.txtBackupPath)
        Me.GroupBox1.Location = New System.Drawing.Point(43, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(358, 78)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auto Backup"
        '
        'btnBackupPath
        '
        Me.btnBackupPath.Location = New System.Drawing.Point(299, 41)
        Me.btnBackupPath.Name = "btnBackupPath"
        Me.btnBackupPath.Size = New System.Drawing.Size(49, 23)
        Me.btnBackupPath.TabIndex = 3
        Me.btnBackupPath.Text = ">"
        Me.btnBackupPath.UseVisualStyleBackColor = True
        '
        'chkAutoBackup
        '
        Me.chkAutoBackup.AutoSize = True
        Me.chkAutoBackup.Checked = True
        Me.chkAutoBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoBackup.Location = New System.Drawing.Point(207, 21)
        Me.chkAutoBackup.Name = "chkAutoBackup"
        Me.chkAutoBackup.Size = New System.Drawing.Size(88, 17)
        Me.chkAutoBackup.TabIndex = 2
        Me.chkAutoBackup.Text = "Auto Backup"
        Me.chkAutoBackup.UseVisualStyleBackColor = True
        '
        'lblBackupPath
        '
        Me.lblBackupPath.AutoSize = True
        Me.lblBackupPath.Location = New System.Drawing.Point(16, 25)
        Me.lblBackupPath.Name = "lblBackupPath"
        Me.lblBackupPath.Size = New System.Drawing.Size(75, 13)
        Me.lblBackupPath.TabIndex = 1
        Me.lblBackupPath.Text = "Backup Path :"
        '
        'txtBackupPath
        '
        Me.txtBackupPath.BackColor = System.Drawing.Color.White
        Me.txtBackupPath.Location = New System.Drawing.Point(19, 42)
        Me.txtBackupPath.Name = "txtBackupPath"
        Me.txtBackupPath.ReadOnly = True
        Me.txtBackupPath.Size = New System.Drawing.Size(276, 20)
        Me.txtBackupPath.TabIndex = 0
        Me.txtBackupPath.Text = "C:\TSDATA\BRARIMEX\Backup"
        '
        'tabCtrlPanel
        '
        Me.tabCtrlPanel.Controls.Add(Me.btnSolve)
        Me.tabCtrlPanel.Controls.Add(Me.lblMsg)
        Me.tabCtrlPanel.Controls.Add(Me.btnSetupTax)
        Me.tabCtrlPanel.Controls.Add(Me.btnClearSales)
        Me.tabCtrlPanel.Controls.Add(Me.btnClearTransWithBatch)
        Me.tabCtrlPanel.Controls.Add(Me.btnSalesIncl)
        Me.tabCtrlPanel.Controls.Add(Me.btnSalesExcl)
        Me.tabCtrlPanel.Controls.Add(Me.GroupBox5)
        Me.tabCtrlPanel.Controls.Add(Me.btnUpdate)
        Me.tabCtrlPanel.Controls.Add(Me.btnClearMasters)
        Me.tabCtrlPanel.Controls.Add(Me.btnClearTransactions)
        Me.tabCtrlPanel.Location = New System.Drawing.Point(4, 22)
        Me.tabCtrlPanel.Name = "tabCtrlPanel"
        Me.tabCtrlPanel.Size = New System.Drawing.Size(499, 263)
        Me.tabCtrlPanel.TabIndex = 3
        Me.tabCtrlPanel.Text = "Control Panel"
        Me.tabCtrlPanel.UseVisualStyleBackColor = True
        '
        'btnSolve
        '
        Me.btnSolve.Location = New System.Drawing.Point(139, 183)
        Me.btnSolve.Name = "btnSolve"
        Me.btnSolve.Size = New System.Drawing.Size(95, 27)
        Me.btnSolve.TabIndex = 10
        Me.btnSolve.Text = "Solve"
        Me.btnSolve.UseVisualStyleBackColor = True
        Me.btnSolve.Visible = False
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(173, 244)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(0, 13)
        Me.lblMsg.TabIndex = 9
        '
        'btnSetupTax
        '
        Me.btnSetupTax.Location = New System.Drawing.Point(36, 183)
        Me.btnSetupTax.Name = "btnSetupTax"
        Me.btnSetupTax.Size = New System.Drawing.Size(95, 27)
        Me.btnSetupTax.TabIndex = 8
        Me.btnSetupTax.Text = "Setup "
        Me.btnSetupTax.UseVisualStyleBackColor = True
        Me.btnSetupTax.Visible = False
        '
        'btnClearSales
        '
        Me.btnClearSales.Location = New System.Drawing.Point(36, 151)
        Me.btnClearSales.Name = "btnClearSales"
        Me.btnClearSales.Size = New System.Drawing.Size(198, 23)
        Me.btnClearSales.TabIndex = 7
        Me.btnClearSales.Text = "Clear All Sales"
        Me.btnClearSales.UseVisualStyleBackColor = True
        '
        'btnClearTransWithBatch
        '
        Me.btnClearTransWithBatch.Location = New System.Drawing.Point(36, 75)
        Me.btnClearTransWithBatch.Name = "btnClearTransWithBatch"
        Me.btnClearTransWithBatch.Size = New System.Drawing.Size(198, 23)
        Me.btnClearTransWithBatch.TabIndex = 6
        Me.btnClearTransWithBatch.Text = "Clear  Transactions With Batch"
        Me.btnClearTransWithBatch.UseVisualStyleBackColor = True
        '
        'btnSalesIncl
        '
        Me.btnSalesIncl.Location = New System.Drawing.Point(267, 170)
        Me.btnSalesIncl.Name = "btnSalesIncl"
        Me.btnSalesIncl.Size = New System.Drawing.Size(200, 27)
        Me.btnSalesIncl.TabIndex = 5
        Me.btnSalesIncl.Text = "Change all Items to Sales Inclusive"
        Me.btnSalesIncl.UseVisualStyleBackColor = True
        '
        'btnSalesExcl
        '
        Me.btnSalesExcl.Location = New System.Drawing.Point(267, 134)
        Me.btnSalesExcl.Name = "btnSalesExcl"
        Me.btnSalesExcl.Size = New System.Drawing.Size(200, 27)
        Me.btnSalesExcl.TabIndex = 4
        Me.btnSalesExcl.Text = "Change all Items to Sales Exclusive"
        Me.btnSalesExcl.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.cboVchType)
        Me.GroupBox5.Controls.Add(Me.btnReindex)
        Me.GroupBox5.Location = New System.Drawing.Point(267, 14)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(34, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "VchType :"
        '
        'cboVchType
        '
        Me.cboVchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVchType.FormattingEnabled = True
        Me.cboVchType.Items.AddRange(New Object() {"Sales", "PettySales", "POS", "Service", "SalesReturn", "Receipt", "Payment", "Journal", "Contra"})
        Me.cboVchType.Location = New System.Drawing.Point(35, 27)
        Me.cboVchType.Name = "cboVchType"
        Me.cboVchType.Size = New System.Drawing.Size(130, 21)
        Me.cboVchType.TabIndex = 2
        '
        'btnReindex
        '
        Me.btnReindex.Location = New System.Drawing.Point(35, 61)
        Me.btnReindex.Name = "btnReindex"
        Me.btnReindex.Size = New System.Drawing.Size(130, 23)
        Me.btnReindex.TabIndex = 1
        Me.btnReindex.Text = "Reindex"
        Me.btnReindex.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Location = New System.Drawing.Point(36, 216)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(427, 25)
        Me.btnUpdate.TabIndex = 2
        Me.btnUpdate.Text = "System Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnClearMasters
        '
        Me.btnClearMasters.Location = New System.Drawing.Point(36, 113)
        Me.btnClearMasters.Name = "btnClearMasters"
        Me.btnClearMasters.Size = New System.Drawing.Size(198, 23)
        Me.btnClearMasters.TabIndex = 1
        Me.btnClearMasters.Text = "Clear All Data"
        Me.btnClearMasters.UseVisualStyleBackColor = True
        '
        'btnClearTransactions
        '
        Me.btnClearTransactions.Location = New System.Drawing.Point(36, 36)
        Me.btnClearTransactions.Name = "btnClearTransactions"
        Me.btnClearTransactions.Size = New System.Drawing.Size(198, 23)
        Me.btnClearTransactions.TabIndex = 0
        Me.btnClearTransactions.Text = "Clear All Transactions"
        Me.btnClearTransactions.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(316, 296)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 25)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "F2 To Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(409, 296)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.ToolTip.SetToolTip(Me.btnClose, "Esc To Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmApplicationSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 323)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmApplicationSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Application Settings"
        Me.tabMain.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.upBillAmountRound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upCurrencyRound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upPriceRound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upQtyRound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSales.ResumeLayout(False)
        Me.tabSales.PerformLayout()
        Me.tabVoucher.ResumeLayout(False)
        Me.tabVoucher.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.tabAdvanced.ResumeLayout(False)
        Me.tabAdvanced.PerformLayout()
        Me.gbPoleDisplay.ResumeLayout(False)
        Me.gbPoleDisplay.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tabBackup.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabCtrlPanel.ResumeLayout(False)
        Me.tabCtrlPanel.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
