Partial Class frmPOS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOS))
        Me.grd = New FlexCell.Grid()
        Me.grdMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ResetMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.txtInvNo = New System.Windows.Forms.TextBox()
        Me.cboMOP = New System.Windows.Forms.ComboBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.lblTaxAmt = New System.Windows.Forms.Label()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.lblTaxableAmt = New System.Windows.Forms.Label()
        Me.lblNonTaxAmt = New System.Windows.Forms.Label()
        Me.lblItemDiscount = New System.Windows.Forms.Label()
        Me.lblGrossAmt = New System.Windows.Forms.Label()
        Me.cboSalesMan = New System.Windows.Forms.ComboBox()
        Me.txtNarration = New System.Windows.Forms.TextBox()
        Me.lblNarration = New System.Windows.Forms.Label()
        Me.lblSalesMan = New System.Windows.Forms.Label()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.txtOtherExpense = New System.Windows.Forms.TextBox()
        Me.lblOtherExpense = New System.Windows.Forms.Label()
        Me.lblFree1 = New System.Windows.Forms.Label()
        Me.lblNonTaxAmt1 = New System.Windows.Forms.Label()
        Me.lblTaxableAmt1 = New System.Windows.Forms.Label()
        Me.lblItemDiscount1 = New System.Windows.Forms.Label()
        Me.lblGrossAmt1 = New System.Windows.Forms.Label()
        Me.lblTaxAmt1 = New System.Windows.Forms.Label()
        Me.lblQty1 = New System.Windows.Forms.Label()
        Me.lblNetAmt = New System.Windows.Forms.Label()
        Me.lblNetAmt1 = New System.Windows.Forms.Label()
        Me.txtRoundOff = New System.Windows.Forms.TextBox()
        Me.lblRoundOff = New System.Windows.Forms.Label()
        Me.txtDisPer = New System.Windows.Forms.TextBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.txtParty = New System.Windows.Forms.TextBox()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.chkAutoPrint = New System.Windows.Forms.CheckBox()
        Me.chkPrintPreview = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboCopy = New System.Windows.Forms.ComboBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.cboPrintScheme = New System.Windows.Forms.ComboBox()
        Me.btnPrintDesign = New System.Windows.Forms.Button()
        Me.lblFree = New System.Windows.Forms.Label()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.lblAmount1 = New System.Windows.Forms.Label()
        Me.lblSOH = New System.Windows.Forms.Label()
        Me.lblSOH1 = New System.Windows.Forms.Label()
        Me.txtEVchID = New System.Windows.Forms.TextBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.tabDetails = New System.Windows.Forms.TabControl()
        Me.tabMenu = New System.Windows.Forms.TabPage()
        Me.flpItem = New System.Windows.Forms.FlowLayoutPanel()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.txtInvDiscount = New System.Windows.Forms.TextBox()
        Me.txtInvDisPer = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblCGSTAmt = New System.Windows.Forms.Label()
        Me.lblSGSTAmt = New System.Windows.Forms.Label()
        Me.lblIGSTAmt = New System.Windows.Forms.Label()
        Me.plNumKb = New System.Windows.Forms.Panel()
        Me.btnCClose = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.txtCal = New System.Windows.Forms.TextBox()
        Me.btndot = New System.Windows.Forms.Button()
        Me.btn0 = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblCessAmt = New System.Windows.Forms.Label()
        Me.tabSettings = New System.Windows.Forms.TabPage()
        Me.chkPartyDiscount = New System.Windows.Forms.CheckBox()
        Me.lblPartyDisPer = New System.Windows.Forms.Label()
        Me.lblPayMethod = New System.Windows.Forms.Label()
        Me.lblUPIAmount = New System.Windows.Forms.Label()
        Me.txtPartyGSTIN = New System.Windows.Forms.TextBox()
        Me.lblCurrBalance = New System.Windows.Forms.Label()
        Me.lblPrevBalance = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.lblSupply = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.lblCash = New System.Windows.Forms.Label()
        Me.lblCardAmount = New System.Windows.Forms.Label()
        Me.lblBankLedger = New System.Windows.Forms.Label()
        Me.flpCategory = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblTotal1 = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnPLUS = New System.Windows.Forms.Button()
        Me.btnMinus = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.txtBatchCode = New System.Windows.Forms.TextBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.cboBillType = New System.Windows.Forms.ComboBox()
        Me.lblBillType = New System.Windows.Forms.Label()
        Me.txtMobileNo = New System.Windows.Forms.TextBox()
        Me.lblMobileNo = New System.Windows.Forms.Label()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.cboPriceList = New System.Windows.Forms.ComboBox()
        Me.lblPriceList = New System.Windows.Forms.Label()
        Me.lblQuickReceipt = New System.Windows.Forms.Label()
        Me.txtQuickReceipt = New System.Windows.Forms.TextBox()
        Me.lblLedgerBalance = New System.Windows.Forms.Label()
        Me.plCellNumKb = New System.Windows.Forms.Panel()
        Me.btnC = New System.Windows.Forms.Button()
        Me.bClose = New System.Windows.Forms.Button()
        Me.bClear = New System.Windows.Forms.Button()
        Me.bDot = New System.Windows.Forms.Button()
        Me.b0 = New System.Windows.Forms.Button()
        Me.b9 = New System.Windows.Forms.Button()
        Me.b8 = New System.Windows.Forms.Button()
        Me.b7 = New System.Windows.Forms.Button()
        Me.b6 = New System.Windows.Forms.Button()
        Me.b5 = New System.Windows.Forms.Button()
        Me.b4 = New System.Windows.Forms.Button()
        Me.b3 = New System.Windows.Forms.Button()
        Me.b2 = New System.Windows.Forms.Button()
        Me.b1 = New System.Windows.Forms.Button()
        Me.grdMenu.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabDetails.SuspendLayout()
        Me.tabMenu.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.plNumKb.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.plCellNumKb.SuspendLayout()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.BackColor1 = System.Drawing.SystemColors.Window
        Me.grd.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grd.BorderStyle = CType(3, FlexCell.BorderStyleEnum)
        Me.grd.CheckedImage = CType(resources.GetObject("grd.CheckedImage"), System.Drawing.Bitmap)
        Me.grd.Cols = 38
        Me.grd.ContextMenuStrip = Me.grdMenu
        Me.grd.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grd.DefaultRowHeight = 21
        Me.grd.DisplayRowArrow = True
        Me.grd.DisplayRowNumber = True
        Me.grd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.grd.Location = New System.Drawing.Point(10, 216)
        Me.grd.MultiSelect = False
        Me.grd.Name = "grd"
        Me.grd.NullText = ""
        Me.grd.Rows = 2
        Me.grd.Size = New System.Drawing.Size(531, 225)
        Me.grd.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.grd, "NEW ITEM [F3],ROW DELETE [F8]")
        Me.grd.UncheckedImage = CType(resources.GetObject("grd.UncheckedImage"), System.Drawing.Bitmap)
        '
        'grdMenu
        '
        Me.grdMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetMenuItem})
        Me.grdMenu.Name = "grdMenu"
        Me.grdMenu.Size = New System.Drawing.Size(103, 26)
        '
        'ResetMenuItem
        '
        Me.ResetMenuItem.Name = "ResetMenuItem"
        Me.ResetMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.ResetMenuItem.Text = "Reset"
        '
        'dtpDate
        '
        Me.dtpDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(116, 46)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpDate.TabIndex = 3
        Me.ToolTip.SetToolTip(Me.dtpDate, "Invoice Date [Bill Date]")
        Me.dtpDate.Value = New Date(2009, 12, 22, 0, 0, 0, 0)
        '
        'txtInvNo
        '
        Me.txtInvNo.Location = New System.Drawing.Point(10, 46)
        Me.txtInvNo.Name = "txtInvNo"
        Me.txtInvNo.ReadOnly = True
        Me.txtInvNo.Size = New System.Drawing.Size(100, 20)
        Me.txtInvNo.TabIndex = 1
        '
        'cboMOP
        '
        Me.cboMOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMOP.FormattingEnabled = True
        Me.cboMOP.Items.AddRange(New Object() {"Cash", "Credit", "Mixed"})
        Me.cboMOP.Location = New System.Drawing.Point(223, 45)
        Me.cboMOP.Name = "cboMOP"
        Me.cboMOP.Size = New System.Drawing.Size(100, 21)
        Me.cboMOP.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cboMOP, "Mode of Payment [Cash/Credit]")
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {"<NONE>", "GST"})
        Me.cboTaxType.Location = New System.Drawing.Point(331, 45)
        Me.cboTaxType.Name = "cboTaxType"
        Me.cboTaxType.Size = New System.Drawing.Size(100, 21)
        Me.cboTaxType.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "InvNo :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(114, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Date :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(329, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tax Type : "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(224, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "MOP :"
        '
        'lblCustomer
        '
        Me.lblCustomer.AutoSize = True
        Me.lblCustomer.Location = New System.Drawing.Point(560, 30)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(57, 13)
        Me.lblCustomer.TabIndex = 10
        Me.lblCustomer.Text = "Customer :"
        '
        'lblTaxAmt
        '
        Me.lblTaxAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTaxAmt.Location = New System.Drawing.Point(22, 171)
        Me.lblTaxAmt.Name = "lblTaxAmt"
        Me.lblTaxAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblTaxAmt.TabIndex = 14
        Me.lblTaxAmt.Text = "0.00"
        Me.lblTaxAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblQty
        '
        Me.lblQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQty.Location = New System.Drawing.Point(22, 26)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(150, 25)
        Me.lblQty.TabIndex = 26
        Me.lblQty.Text = "0.00"
        Me.lblQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTaxableAmt
        '
        Me.lblTaxableAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTaxableAmt.Location = New System.Drawing.Point(22, 142)
        Me.lblTaxableAmt.Name = "lblTaxableAmt"
        Me.lblTaxableAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblTaxableAmt.TabIndex = 18
        Me.lblTaxableAmt.Text = "0.00"
        Me.lblTaxableAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNonTaxAmt
        '
        Me.lblNonTaxAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNonTaxAmt.Location = New System.Drawing.Point(22, 113)
        Me.lblNonTaxAmt.Name = "lblNonTaxAmt"
        Me.lblNonTaxAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblNonTaxAmt.TabIndex = 20
        Me.lblNonTaxAmt.Text = "0.00"
        Me.lblNonTaxAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblItemDiscount
        '
        Me.lblItemDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemDiscount.Location = New System.Drawing.Point(22, 84)
        Me.lblItemDiscount.Name = "lblItemDiscount"
        Me.lblItemDiscount.Size = New System.Drawing.Size(150, 25)
        Me.lblItemDiscount.TabIndex = 22
        Me.lblItemDiscount.Text = "0.00"
        Me.lblItemDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGrossAmt
        '
        Me.lblGrossAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGrossAmt.Location = New System.Drawing.Point(22, 84)
        Me.lblGrossAmt.Name = "lblGrossAmt"
        Me.lblGrossAmt.Size = New System.Drawing.Size(120, 25)
        Me.lblGrossAmt.TabIndex = 24
        Me.lblGrossAmt.Text = "0.00"
        Me.lblGrossAmt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cboSalesMan
        '
        Me.cboSalesMan.FormattingEnabled = True
        Me.cboSalesMan.Location = New System.Drawing.Point(10, 555)
        Me.cboSalesMan.Name = "cboSalesMan"
        Me.cboSalesMan.Size = New System.Drawing.Size(131, 21)
        Me.cboSalesMan.TabIndex = 30
        '
        'txtNarration
        '
        Me.txtNarration.Location = New System.Drawing.Point(10, 593)
        Me.txtNarration.MaxLength = 150
        Me.txtNarration.Name = "txtNarration"
        Me.txtNarration.Size = New System.Drawing.Size(531, 20)
        Me.txtNarration.TabIndex = 38
        '
        'lblNarration
        '
        Me.lblNarration.AutoSize = True
        Me.lblNarration.Location = New System.Drawing.Point(243, 577)
        Me.lblNarration.Name = "lblNarration"
        Me.lblNarration.Size = New System.Drawing.Size(80, 13)
        Me.lblNarration.TabIndex = 39
        Me.lblNarration.Text = "<< Narration >>"
        '
        'lblSalesMan
        '
        Me.lblSalesMan.AutoSize = True
        Me.lblSalesMan.Location = New System.Drawing.Point(9, 539)
        Me.lblSalesMan.Name = "lblSalesMan"
        Me.lblSalesMan.Size = New System.Drawing.Size(60, 13)
        Me.lblSalesMan.TabIndex = 29
        Me.lblSalesMan.Text = "SalesMan :"
        '
        'txtDiscount
        '
        Me.txtDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiscount.Location = New System.Drawing.Point(312, 337)
        Me.txtDiscount.MaxLength = 9
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.Size = New System.Drawing.Size(96, 22)
        Me.txtDiscount.TabIndex = 35
        Me.txtDiscount.Text = "0.00"
        Me.txtDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDiscount
        '
        Me.lblDiscount.AutoSize = True
        Me.lblDiscount.Location = New System.Drawing.Point(205, 341)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Size = New System.Drawing.Size(55, 13)
        Me.lblDiscount.TabIndex = 33
        Me.lblDiscount.Text = "Discount :"
        '
        'txtOtherExpense
        '
        Me.txtOtherExpense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOtherExpense.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtherExpense.Location = New System.Drawing.Point(264, 313)
        Me.txtOtherExpense.MaxLength = 9
        Me.txtOtherExpense.Name = "txtOtherExpense"
        Me.txtOtherExpense.Size = New System.Drawing.Size(144, 22)
        Me.txtOtherExpense.TabIndex = 32
        Me.txtOtherExpense.Text = "0.00"
        Me.txtOtherExpense.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblOtherExpense
        '
        Me.lblOtherExpense.AutoSize = True
        Me.lblOtherExpense.Location = New System.Drawing.Point(177, 317)
        Me.lblOtherExpense.Name = "lblOtherExpense"
        Me.lblOtherExpense.Size = New System.Drawing.Size(83, 13)
        Me.lblOtherExpense.TabIndex = 31
        Me.lblOtherExpense.Text = "Other Expense :"
        '
        'lblFree1
        '
        Me.lblFree1.AutoSize = True
        Me.lblFree1.Location = New System.Drawing.Point(26, 61)
        Me.lblFree1.Name = "lblFree1"
        Me.lblFree1.Size = New System.Drawing.Size(34, 13)
        Me.lblFree1.TabIndex = 15
        Me.lblFree1.Text = "Free :"
        '
        'lblNonTaxAmt1
        '
        Me.lblNonTaxAmt1.AutoSize = True
        Me.lblNonTaxAmt1.Location = New System.Drawing.Point(26, 119)
        Me.lblNonTaxAmt1.Name = "lblNonTaxAmt1"
        Me.lblNonTaxAmt1.Size = New System.Drawing.Size(74, 13)
        Me.lblNonTaxAmt1.TabIndex = 19
        Me.lblNonTaxAmt1.Text = "Non Taxable :"
        '
        'lblTaxableAmt1
        '
        Me.lblTaxableAmt1.AutoSize = True
        Me.lblTaxableAmt1.Location = New System.Drawing.Point(26, 148)
        Me.lblTaxableAmt1.Name = "lblTaxableAmt1"
        Me.lblTaxableAmt1.Size = New System.Drawing.Size(51, 13)
        Me.lblTaxableAmt1.TabIndex = 17
        Me.lblTaxableAmt1.Text = "Taxable :"
        '
        'lblItemDiscount1
        '
        Me.lblItemDiscount1.AutoSize = True
        Me.lblItemDiscount1.Location = New System.Drawing.Point(26, 90)
        Me.lblItemDiscount1.Name = "lblItemDiscount1"
        Me.lblItemDiscount1.Size = New System.Drawing.Size(78, 13)
        Me.lblItemDiscount1.TabIndex = 21
        Me.lblItemDiscount1.Text = "Item Discount :"
        '
        'lblGrossAmt1
        '
        Me.lblGrossAmt1.AutoSize = True
        Me.lblGrossAmt1.Location = New System.Drawing.Point(45, 90)
        Me.lblGrossAmt1.Name = "lblGrossAmt1"
        Me.lblGrossAmt1.Size = New System.Drawing.Size(73, 13)
        Me.lblGrossAmt1.TabIndex = 23
        Me.lblGrossAmt1.Text = "Gross Amount"
        '
        'lblTaxAmt1
        '
        Me.lblTaxAmt1.AutoSize = True
        Me.lblTaxAmt1.Location = New System.Drawing.Point(26, 177)
        Me.lblTaxAmt1.Name = "lblTaxAmt1"
        Me.lblTaxAmt1.Size = New System.Drawing.Size(70, 13)
        Me.lblTaxAmt1.TabIndex = 13
        Me.lblTaxAmt1.Text = "Tax Amount :"
        '
        'lblQty1
        '
        Me.lblQty1.AutoSize = True
        Me.lblQty1.Location = New System.Drawing.Point(26, 32)
        Me.lblQty1.Name = "lblQty1"
        Me.lblQty1.Size = New System.Drawing.Size(52, 13)
        Me.lblQty1.TabIndex = 25
        Me.lblQty1.Text = "Quantity :"
        '
        'lblNetAmt
        '
        Me.lblNetAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNetAmt.Location = New System.Drawing.Point(22, 200)
        Me.lblNetAmt.Name = "lblNetAmt"
        Me.lblNetAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblNetAmt.TabIndex = 28
        Me.lblNetAmt.Text = "0.00"
        Me.lblNetAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNetAmt1
        '
        Me.lblNetAmt1.AutoSize = True
        Me.lblNetAmt1.Location = New System.Drawing.Point(26, 206)
        Me.lblNetAmt1.Name = "lblNetAmt1"
        Me.lblNetAmt1.Size = New System.Drawing.Size(69, 13)
        Me.lblNetAmt1.TabIndex = 27
        Me.lblNetAmt1.Text = "Net Amount :"
        '
        'txtRoundOff
        '
        Me.txtRoundOff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRoundOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoundOff.Location = New System.Drawing.Point(264, 361)
        Me.txtRoundOff.MaxLength = 9
        Me.txtRoundOff.Name = "txtRoundOff"
        Me.txtRoundOff.Size = New System.Drawing.Size(144, 22)
        Me.txtRoundOff.TabIndex = 37
        Me.txtRoundOff.Text = "0.00"
        Me.txtRoundOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRoundOff
        '
        Me.lblRoundOff.AutoSize = True
        Me.lblRoundOff.Location = New System.Drawing.Point(198, 366)
        Me.lblRoundOff.Name = "lblRoundOff"
        Me.lblRoundOff.Size = New System.Drawing.Size(62, 13)
        Me.lblRoundOff.TabIndex = 36
        Me.lblRoundOff.Text = "Round Off :"
        '
        'txtDisPer
        '
        Me.txtDisPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDisPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisPer.Location = New System.Drawing.Point(264, 337)
        Me.txtDisPer.MaxLength = 5
        Me.txtDisPer.Name = "txtDisPer"
        Me.txtDisPer.Size = New System.Drawing.Size(47, 22)
        Me.txtDisPer.TabIndex = 34
        Me.txtDisPer.Text = "0.00"
        Me.txtDisPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolTip
        '
        Me.ToolTip.AutomaticDelay = 0
        Me.ToolTip.AutoPopDelay = 0
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.IsBalloon = True
        Me.ToolTip.ReshowDelay = 100
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.Color.Black
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.Color.White
        Me.lblTotal.Location = New System.Drawing.Point(160, 487)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(260, 31)
        Me.lblTotal.TabIndex = 96
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip.SetToolTip(Me.lblTotal, "Bill Amount [Grand Total]")
        '
        'txtParty
        '
        Me.txtParty.Location = New System.Drawing.Point(563, 46)
        Me.txtParty.Name = "txtParty"
        Me.txtParty.Size = New System.Drawing.Size(297, 20)
        Me.txtParty.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.txtParty, "NEW [F3], EDIT [F4], SEARCH [F7] PARTY")
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.CancelToolStripButton, Me.ToolStripSeparator3, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1002, 25)
        Me.ToolStrip.TabIndex = 40
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "New"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save [F2]"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CancelToolStripButton.Image = My.Resources.Resources.Cancel
        Me.CancelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        Me.CancelToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CancelToolStripButton.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'chkAutoPrint
        '
        Me.chkAutoPrint.AutoSize = True
        Me.chkAutoPrint.Checked = True
        Me.chkAutoPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoPrint.Location = New System.Drawing.Point(100, 39)
        Me.chkAutoPrint.Name = "chkAutoPrint"
        Me.chkAutoPrint.Size = New System.Drawing.Size(72, 17)
        Me.chkAutoPrint.TabIndex = 2
        Me.chkAutoPrint.Text = "Auto Print"
        Me.chkAutoPrint.UseVisualStyleBackColor = True
        '
        'chkPrintPreview
        '
        Me.chkPrintPreview.AutoSize = True
        Me.chkPrintPreview.Location = New System.Drawing.Point(100, 16)
        Me.chkPrintPreview.Name = "chkPrintPreview"
        Me.chkPrintPreview.Size = New System.Drawing.Size(88, 17)
        Me.chkPrintPreview.TabIndex = 1
        Me.chkPrintPreview.Text = "Print Preview"
        Me.chkPrintPreview.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.cboCopy)
        Me.GroupBox1.Controls.Add(Me.lblPrinter)
        Me.GroupBox1.Controls.Add(Me.chkAutoPrint)
        Me.GroupBox1.Controls.Add(Me.cboPrinter)
        Me.GroupBox1.Controls.Add(Me.cboPrintScheme)
        Me.GroupBox1.Controls.Add(Me.chkPrintPreview)
        Me.GroupBox1.Controls.Add(Me.btnPrintDesign)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(278, 165)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(135, 134)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "Copy :"
        '
        'cboCopy
        '
        Me.cboCopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCopy.FormattingEnabled = True
        Me.cboCopy.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cboCopy.Location = New System.Drawing.Point(176, 130)
        Me.cboCopy.Name = "cboCopy"
        Me.cboCopy.Size = New System.Drawing.Size(70, 21)
        Me.cboCopy.TabIndex = 33
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(49, 104)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(43, 13)
        Me.lblPrinter.TabIndex = 30
        Me.lblPrinter.Text = "Printer :"
        '
        'cboPrinter
        '
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(100, 100)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(146, 21)
        Me.cboPrinter.TabIndex = 2
        '
        'cboPrintScheme
        '
        Me.cboPrintScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrintScheme.FormattingEnabled = True
        Me.cboPrintScheme.Items.AddRange(New Object() {"Thermal Print", "STANDARD", "WHOLESALE"})
        Me.cboPrintScheme.Location = New System.Drawing.Point(100, 67)
        Me.cboPrintScheme.Name = "cboPrintScheme"
        Me.cboPrintScheme.Size = New System.Drawing.Size(146, 21)
        Me.cboPrintScheme.TabIndex = 1
        '
        'btnPrintDesign
        '
        Me.btnPrintDesign.Location = New System.Drawing.Point(13, 67)
        Me.btnPrintDesign.Name = "btnPrintDesign"
        Me.btnPrintDesign.Size = New System.Drawing.Size(81, 23)
        Me.btnPrintDesign.TabIndex = 0
        Me.btnPrintDesign.Text = "Print Design"
        Me.btnPrintDesign.UseVisualStyleBackColor = True
        '
        'lblFree
        '
        Me.lblFree.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFree.Location = New System.Drawing.Point(22, 55)
        Me.lblFree.Name = "lblFree"
        Me.lblFree.Size = New System.Drawing.Size(150, 25)
        Me.lblFree.TabIndex = 16
        Me.lblFree.Text = "0.00"
        Me.lblFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAmount
        '
        Me.lblAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAmount.Location = New System.Drawing.Point(22, 113)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(120, 25)
        Me.lblAmount.TabIndex = 43
        Me.lblAmount.Text = "0.00"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblAmount1
        '
        Me.lblAmount1.AutoSize = True
        Me.lblAmount1.Location = New System.Drawing.Point(60, 118)
        Me.lblAmount1.Name = "lblAmount1"
        Me.lblAmount1.Size = New System.Drawing.Size(43, 13)
        Me.lblAmount1.TabIndex = 44
        Me.lblAmount1.Text = "Amount"
        '
        'lblSOH
        '
        Me.lblSOH.BackColor = System.Drawing.Color.Black
        Me.lblSOH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSOH.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOH.ForeColor = System.Drawing.Color.White
        Me.lblSOH.Location = New System.Drawing.Point(22, 229)
        Me.lblSOH.Name = "lblSOH"
        Me.lblSOH.Size = New System.Drawing.Size(150, 25)
        Me.lblSOH.TabIndex = 83
        Me.lblSOH.Text = "0.00"
        Me.lblSOH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSOH1
        '
        Me.lblSOH1.AutoSize = True
        Me.lblSOH1.BackColor = System.Drawing.Color.Black
        Me.lblSOH1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOH1.ForeColor = System.Drawing.Color.White
        Me.lblSOH1.Location = New System.Drawing.Point(26, 235)
        Me.lblSOH1.Name = "lblSOH1"
        Me.lblSOH1.Size = New System.Drawing.Size(41, 14)
        Me.lblSOH1.TabIndex = 84
        Me.lblSOH1.Text = "SOH :"
        '
        'txtEVchID
        '
        Me.txtEVchID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEVchID.Location = New System.Drawing.Point(209, 5)
        Me.txtEVchID.Name = "txtEVchID"
        Me.txtEVchID.Size = New System.Drawing.Size(50, 20)
        Me.txtEVchID.TabIndex = 86
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btnNext.BackgroundImage = My.Resources.Resources.GotoLastRow
        Me.btnNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNext.ForeColor = System.Drawing.Color.DimGray
        Me.btnNext.Location = New System.Drawing.Point(259, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(30, 20)
        Me.btnNext.TabIndex = 87
        Me.btnNext.TabStop = False
        Me.btnNext.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btnPrev.BackgroundImage = My.Resources.Resources.GotoFirstRow
        Me.btnPrev.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnPrev.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrev.ForeColor = System.Drawing.Color.DimGray
        Me.btnPrev.Location = New System.Drawing.Point(177, 3)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(30, 20)
        Me.btnPrev.TabIndex = 88
        Me.btnPrev.TabStop = False
        Me.btnPrev.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnPrev.UseVisualStyleBackColor = False
        '
        'txt
        '
        Me.txt.Location = New System.Drawing.Point(208, 3)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(50, 20)
        Me.txt.TabIndex = 89
        Me.txt.TabStop = False
        Me.txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tabDetails
        '
        Me.tabDetails.Controls.Add(Me.tabMenu)
        Me.tabDetails.Controls.Add(Me.tabGeneral)
        Me.tabDetails.Controls.Add(Me.tabSettings)
        Me.tabDetails.Location = New System.Drawing.Point(559, 187)
        Me.tabDetails.Name = "tabDetails"
        Me.tabDetails.SelectedIndex = 0
        Me.tabDetails.Size = New System.Drawing.Size(434, 428)
        Me.tabDetails.TabIndex = 90
        '
        'tabMenu
        '
        Me.tabMenu.Controls.Add(Me.flpItem)
        Me.tabMenu.Location = New System.Drawing.Point(4, 22)
        Me.tabMenu.Name = "tabMenu"
        Me.tabMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMenu.Size = New System.Drawing.Size(426, 402)
        Me.tabMenu.TabIndex = 2
        Me.tabMenu.Text = "      MENU      "
        Me.tabMenu.UseVisualStyleBackColor = True
        '
        'flpItem
        '
        Me.flpItem.AutoScroll = True
        Me.flpItem.BackColor = System.Drawing.Color.WhiteSmoke
        Me.flpItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpItem.Location = New System.Drawing.Point(2, 7)
        Me.flpItem.Name = "flpItem"
        Me.flpItem.Size = New System.Drawing.Size(420, 391)
        Me.flpItem.TabIndex = 1
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.txtInvDiscount)
        Me.tabGeneral.Controls.Add(Me.txtInvDisPer)
        Me.tabGeneral.Controls.Add(Me.Label10)
        Me.tabGeneral.Controls.Add(Me.Label8)
        Me.tabGeneral.Controls.Add(Me.Label5)
        Me.tabGeneral.Controls.Add(Me.lblCGSTAmt)
        Me.tabGeneral.Controls.Add(Me.lblSGSTAmt)
        Me.tabGeneral.Controls.Add(Me.lblIGSTAmt)
        Me.tabGeneral.Controls.Add(Me.plNumKb)
        Me.tabGeneral.Controls.Add(Me.lblNetAmt1)
        Me.tabGeneral.Controls.Add(Me.lblNetAmt)
        Me.tabGeneral.Controls.Add(Me.lblTaxAmt1)
        Me.tabGeneral.Controls.Add(Me.lblTaxAmt)
        Me.tabGeneral.Controls.Add(Me.lblTaxableAmt1)
        Me.tabGeneral.Controls.Add(Me.lblTaxableAmt)
        Me.tabGeneral.Controls.Add(Me.lblNonTaxAmt1)
        Me.tabGeneral.Controls.Add(Me.lblNonTaxAmt)
        Me.tabGeneral.Controls.Add(Me.lblItemDiscount1)
        Me.tabGeneral.Controls.Add(Me.lblFree1)
        Me.tabGeneral.Controls.Add(Me.lblFree)
        Me.tabGeneral.Controls.Add(Me.txtDisPer)
        Me.tabGeneral.Controls.Add(Me.lblQty1)
        Me.tabGeneral.Controls.Add(Me.lblRoundOff)
        Me.tabGeneral.Controls.Add(Me.lblQty)
        Me.tabGeneral.Controls.Add(Me.txtRoundOff)
        Me.tabGeneral.Controls.Add(Me.lblSOH1)
        Me.tabGeneral.Controls.Add(Me.lblOtherExpense)
        Me.tabGeneral.Controls.Add(Me.lblSOH)
        Me.tabGeneral.Controls.Add(Me.txtOtherExpense)
        Me.tabGeneral.Controls.Add(Me.lblDiscount)
        Me.tabGeneral.Controls.Add(Me.lblAmount1)
        Me.tabGeneral.Controls.Add(Me.txtDiscount)
        Me.tabGeneral.Controls.Add(Me.lblAmount)
        Me.tabGeneral.Controls.Add(Me.lblItemDiscount)
        Me.tabGeneral.Controls.Add(Me.lblGrossAmt)
        Me.tabGeneral.Controls.Add(Me.lblGrossAmt1)
        Me.tabGeneral.Controls.Add(Me.Label11)
        Me.tabGeneral.Controls.Add(Me.lblCessAmt)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(426, 402)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'txtInvDiscount
        '
        Me.txtInvDiscount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInvDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvDiscount.Location = New System.Drawing.Point(312, 337)
        Me.txtInvDiscount.MaxLength = 9
        Me.txtInvDiscount.Name = "txtInvDiscount"
        Me.txtInvDiscount.Size = New System.Drawing.Size(96, 22)
        Me.txtInvDiscount.TabIndex = 109
        Me.txtInvDiscount.Text = "0.00"
        Me.txtInvDiscount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtInvDiscount.Visible = False
        '
        'txtInvDisPer
        '
        Me.txtInvDisPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInvDisPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvDisPer.Location = New System.Drawing.Point(264, 337)
        Me.txtInvDisPer.MaxLength = 5
        Me.txtInvDisPer.Name = "txtInvDisPer"
        Me.txtInvDisPer.Size = New System.Drawing.Size(47, 22)
        Me.txtInvDisPer.TabIndex = 108
        Me.txtInvDisPer.Text = "0.00"
        Me.txtInvDisPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtInvDisPer.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(26, 336)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 103
        Me.Label10.Text = "IGST Amount :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 278)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 13)
        Me.Label8.TabIndex = 100
        Me.Label8.Text = "SGST Amount :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 307)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 98
        Me.Label5.Text = "CGST Amount :"
        '
        'lblCGSTAmt
        '
        Me.lblCGSTAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCGSTAmt.Location = New System.Drawing.Point(22, 301)
        Me.lblCGSTAmt.Name = "lblCGSTAmt"
        Me.lblCGSTAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblCGSTAmt.TabIndex = 99
        Me.lblCGSTAmt.Text = "0.00"
        Me.lblCGSTAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSGSTAmt
        '
        Me.lblSGSTAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSGSTAmt.Location = New System.Drawing.Point(22, 272)
        Me.lblSGSTAmt.Name = "lblSGSTAmt"
        Me.lblSGSTAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblSGSTAmt.TabIndex = 101
        Me.lblSGSTAmt.Text = "0.00"
        Me.lblSGSTAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIGSTAmt
        '
        Me.lblIGSTAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIGSTAmt.Location = New System.Drawing.Point(22, 330)
        Me.lblIGSTAmt.Name = "lblIGSTAmt"
        Me.lblIGSTAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblIGSTAmt.TabIndex = 102
        Me.lblIGSTAmt.Text = "0.00"
        Me.lblIGSTAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plNumKb
        '
        Me.plNumKb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plNumKb.Controls.Add(Me.btnCClose)
        Me.plNumKb.Controls.Add(Me.btnClear)
        Me.plNumKb.Controls.Add(Me.btnEnter)
        Me.plNumKb.Controls.Add(Me.txtCal)
        Me.plNumKb.Controls.Add(Me.btndot)
        Me.plNumKb.Controls.Add(Me.btn0)
        Me.plNumKb.Controls.Add(Me.btn9)
        Me.plNumKb.Controls.Add(Me.btn8)
        Me.plNumKb.Controls.Add(Me.btn7)
        Me.plNumKb.Controls.Add(Me.btn6)
        Me.plNumKb.Controls.Add(Me.btn5)
        Me.plNumKb.Controls.Add(Me.btn4)
        Me.plNumKb.Controls.Add(Me.btn3)
        Me.plNumKb.Controls.Add(Me.btn2)
        Me.plNumKb.Controls.Add(Me.btn1)
        Me.plNumKb.Enabled = False
        Me.plNumKb.Location = New System.Drawing.Point(197, 28)
        Me.plNumKb.Name = "plNumKb"
        Me.plNumKb.Size = New System.Drawing.Size(211, 228)
        Me.plNumKb.TabIndex = 86
        '
        'btnCClose
        '
        Me.btnCClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCClose.Location = New System.Drawing.Point(138, 187)
        Me.btnCClose.Name = "btnCClose"
        Me.btnCClose.Size = New System.Drawing.Size(63, 30)
        Me.btnCClose.TabIndex = 29
        Me.btnCClose.Text = "Close"
        Me.btnCClose.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Location = New System.Drawing.Point(6, 153)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(63, 30)
        Me.btnClear.TabIndex = 28
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnEnter
        '
        Me.btnEnter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnter.Location = New System.Drawing.Point(6, 187)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(129, 30)
        Me.btnEnter.TabIndex = 27
        Me.btnEnter.Text = "Enter"
        Me.btnEnter.UseVisualStyleBackColor = True
        '
        'txtCal
        '
        Me.txtCal.BackColor = System.Drawing.Color.White
        Me.txtCal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCal.Location = New System.Drawing.Point(6, 20)
        Me.txtCal.Name = "txtCal"
        Me.txtCal.ReadOnly = True
        Me.txtCal.Size = New System.Drawing.Size(195, 20)
        Me.txtCal.TabIndex = 26
        Me.txtCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btndot
        '
        Me.btndot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btndot.Location = New System.Drawing.Point(138, 153)
        Me.btndot.Name = "btndot"
        Me.btndot.Size = New System.Drawing.Size(63, 30)
        Me.btndot.TabIndex = 25
        Me.btndot.Text = "."
        Me.btndot.UseVisualStyleBackColor = True
        '
        'btn0
        '
        Me.btn0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn0.Location = New System.Drawing.Point(72, 153)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(63, 30)
        Me.btn0.TabIndex = 24
        Me.btn0.Text = "0"
        Me.btn0.UseVisualStyleBackColor = True
        '
        'btn9
        '
        Me.btn9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn9.Location = New System.Drawing.Point(138, 120)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(63, 30)
        Me.btn9.TabIndex = 23
        Me.btn9.Text = "9"
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btn8
        '
        Me.btn8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn8.Location = New System.Drawing.Point(72, 120)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(63, 30)
        Me.btn8.TabIndex = 22
        Me.btn8.Text = "8"
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btn7
        '
        Me.btn7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn7.Location = New System.Drawing.Point(6, 120)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(63, 30)
        Me.btn7.TabIndex = 21
        Me.btn7.Text = "7"
        Me.btn7.UseVisualStyleBackColor = True
        '
        'btn6
        '
        Me.btn6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn6.Location = New System.Drawing.Point(138, 87)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(63, 30)
        Me.btn6.TabIndex = 20
        Me.btn6.Text = "6"
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btn5
        '
        Me.btn5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn5.Location = New System.Drawing.Point(72, 87)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(63, 30)
        Me.btn5.TabIndex = 19
        Me.btn5.Text = "5"
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn4
        '
        Me.btn4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn4.Location = New System.Drawing.Point(6, 87)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(63, 30)
        Me.btn4.TabIndex = 18
        Me.btn4.Text = "4"
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn3
        '
        Me.btn3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn3.Location = New System.Drawing.Point(138, 54)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(63, 30)
        Me.btn3.TabIndex = 17
        Me.btn3.Text = "3"
        Me.btn3.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn2.Location = New System.Drawing.Point(72, 54)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(63, 30)
        Me.btn2.TabIndex = 16
        Me.btn2.Text = "2"
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn1
        '
        Me.btn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn1.Location = New System.Drawing.Point(6, 54)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(63, 30)
        Me.btn1.TabIndex = 15
        Me.btn1.Text = "1"
        Me.btn1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 366)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 105
        Me.Label11.Text = "Cess Amount :"
        '
        'lblCessAmt
        '
        Me.lblCessAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCessAmt.Location = New System.Drawing.Point(22, 360)
        Me.lblCessAmt.Name = "lblCessAmt"
        Me.lblCessAmt.Size = New System.Drawing.Size(150, 25)
        Me.lblCessAmt.TabIndex = 104
        Me.lblCessAmt.Text = "0.00"
        Me.lblCessAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.chkPartyDiscount)
        Me.tabSettings.Controls.Add(Me.lblPartyDisPer)
        Me.tabSettings.Controls.Add(Me.lblPayMethod)
        Me.tabSettings.Controls.Add(Me.lblUPIAmount)
        Me.tabSettings.Controls.Add(Me.txtPartyGSTIN)
        Me.tabSettings.Controls.Add(Me.lblCurrBalance)
        Me.tabSettings.Controls.Add(Me.lblPrevBalance)
        Me.tabSettings.Controls.Add(Me.txtAddress)
        Me.tabSettings.Controls.Add(Me.lblSupply)
        Me.tabSettings.Controls.Add(Me.Label14)
        Me.tabSettings.Controls.Add(Me.lblBalance)
        Me.tabSettings.Controls.Add(Me.lblCash)
        Me.tabSettings.Controls.Add(Me.lblCardAmount)
        Me.tabSettings.Controls.Add(Me.lblBankLedger)
        Me.tabSettings.Controls.Add(Me.GroupBox1)
        Me.tabSettings.Location = New System.Drawing.Point(4, 22)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettings.Size = New System.Drawing.Size(426, 402)
        Me.tabSettings.TabIndex = 1
        Me.tabSettings.Text = "Settings"
        Me.tabSettings.UseVisualStyleBackColor = True
        '
        'chkPartyDiscount
        '
        Me.chkPartyDiscount.AutoSize = True
        Me.chkPartyDiscount.Location = New System.Drawing.Point(85, 354)
        Me.chkPartyDiscount.Name = "chkPartyDiscount"
        Me.chkPartyDiscount.Size = New System.Drawing.Size(15, 14)
        Me.chkPartyDiscount.TabIndex = 124
        Me.chkPartyDiscount.UseVisualStyleBackColor = True
        Me.chkPartyDiscount.Visible = False
        '
        'lblPartyDisPer
        '
        Me.lblPartyDisPer.AutoSize = True
        Me.lblPartyDisPer.Location = New System.Drawing.Point(46, 354)
        Me.lblPartyDisPer.Name = "lblPartyDisPer"
        Me.lblPartyDisPer.Size = New System.Drawing.Size(28, 13)
        Me.lblPartyDisPer.TabIndex = 123
        Me.lblPartyDisPer.Tag = "4"
        Me.lblPartyDisPer.Text = "0.00"
        Me.lblPartyDisPer.Visible = False
        '
        'lblPayMethod
        '
        Me.lblPayMethod.AutoSize = True
        Me.lblPayMethod.Location = New System.Drawing.Point(243, 331)
        Me.lblPayMethod.Name = "lblPayMethod"
        Me.lblPayMethod.Size = New System.Drawing.Size(31, 13)
        Me.lblPayMethod.TabIndex = 122
        Me.lblPayMethod.Text = "Cash"
        Me.lblPayMethod.Visible = False
        '
        'lblUPIAmount
        '
        Me.lblUPIAmount.AutoSize = True
        Me.lblUPIAmount.Location = New System.Drawing.Point(208, 331)
        Me.lblUPIAmount.Name = "lblUPIAmount"
        Me.lblUPIAmount.Size = New System.Drawing.Size(28, 13)
        Me.lblUPIAmount.TabIndex = 121
        Me.lblUPIAmount.Text = "0.00"
        Me.lblUPIAmount.Visible = False
        '
        'txtPartyGSTIN
        '
        Me.txtPartyGSTIN.Location = New System.Drawing.Point(95, 298)
        Me.txtPartyGSTIN.Name = "txtPartyGSTIN"
        Me.txtPartyGSTIN.Size = New System.Drawing.Size(200, 20)
        Me.txtPartyGSTIN.TabIndex = 120
        Me.txtPartyGSTIN.Visible = False
        '
        'lblCurrBalance
        '
        Me.lblCurrBalance.AutoSize = True
        Me.lblCurrBalance.Location = New System.Drawing.Point(323, 331)
        Me.lblCurrBalance.Name = "lblCurrBalance"
        Me.lblCurrBalance.Size = New System.Drawing.Size(28, 13)
        Me.lblCurrBalance.TabIndex = 119
        Me.lblCurrBalance.Text = "0.00"
        Me.lblCurrBalance.Visible = False
        '
        'lblPrevBalance
        '
        Me.lblPrevBalance.AutoSize = True
        Me.lblPrevBalance.Location = New System.Drawing.Point(280, 331)
        Me.lblPrevBalance.Name = "lblPrevBalance"
        Me.lblPrevBalance.Size = New System.Drawing.Size(28, 13)
        Me.lblPrevBalance.TabIndex = 118
        Me.lblPrevBalance.Text = "0.00"
        Me.lblPrevBalance.Visible = False
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(95, 252)
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(200, 40)
        Me.txtAddress.TabIndex = 117
        Me.txtAddress.Visible = False
        '
        'lblSupply
        '
        Me.lblSupply.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSupply.Location = New System.Drawing.Point(117, 217)
        Me.lblSupply.Name = "lblSupply"
        Me.lblSupply.Size = New System.Drawing.Size(150, 20)
        Me.lblSupply.TabIndex = 116
        Me.lblSupply.Text = "INTRASTATE"
        Me.lblSupply.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSupply.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(68, 221)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 115
        Me.Label14.Text = "Supply :"
        Me.Label14.Visible = False
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(124, 331)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(28, 13)
        Me.lblBalance.TabIndex = 114
        Me.lblBalance.Text = "0.00"
        Me.lblBalance.Visible = False
        '
        'lblCash
        '
        Me.lblCash.AutoSize = True
        Me.lblCash.Location = New System.Drawing.Point(46, 331)
        Me.lblCash.Name = "lblCash"
        Me.lblCash.Size = New System.Drawing.Size(28, 13)
        Me.lblCash.TabIndex = 113
        Me.lblCash.Text = "0.00"
        Me.lblCash.Visible = False
        '
        'lblCardAmount
        '
        Me.lblCardAmount.AutoSize = True
        Me.lblCardAmount.Location = New System.Drawing.Point(80, 331)
        Me.lblCardAmount.Name = "lblCardAmount"
        Me.lblCardAmount.Size = New System.Drawing.Size(28, 13)
        Me.lblCardAmount.TabIndex = 112
        Me.lblCardAmount.Text = "0.00"
        Me.lblCardAmount.Visible = False
        '
        'lblBankLedger
        '
        Me.lblBankLedger.AutoSize = True
        Me.lblBankLedger.Location = New System.Drawing.Point(163, 331)
        Me.lblBankLedger.Name = "lblBankLedger"
        Me.lblBankLedger.Size = New System.Drawing.Size(36, 13)
        Me.lblBankLedger.TabIndex = 109
        Me.lblBankLedger.Tag = "4"
        Me.lblBankLedger.Text = "BANK"
        Me.lblBankLedger.Visible = False
        '
        'flpCategory
        '
        Me.flpCategory.AutoScroll = True
        Me.flpCategory.BackColor = System.Drawing.Color.WhiteSmoke
        Me.flpCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpCategory.Location = New System.Drawing.Point(10, 75)
        Me.flpCategory.Margin = New System.Windows.Forms.Padding(0)
        Me.flpCategory.Name = "flpCategory"
        Me.flpCategory.Size = New System.Drawing.Size(979, 102)
        Me.flpCategory.TabIndex = 0
        '
        'lblTotal1
        '
        Me.lblTotal1.BackColor = System.Drawing.Color.White
        Me.lblTotal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal1.ForeColor = System.Drawing.Color.White
        Me.lblTotal1.Location = New System.Drawing.Point(157, 484)
        Me.lblTotal1.Name = "lblTotal1"
        Me.lblTotal1.Size = New System.Drawing.Size(266, 37)
        Me.lblTotal1.TabIndex = 86
        '
        'txtItemCode
        '
        Me.txtItemCode.Location = New System.Drawing.Point(10, 447)
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(531, 20)
        Me.txtItemCode.TabIndex = 91
        Me.txtItemCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSave
        '
        Me.btnSave.BackgroundImage = CType(resources.GetObject("btnSave.BackgroundImage"), System.Drawing.Image)
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Helvetica", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(401, 528)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(137, 48)
        Me.btnSave.TabIndex = 92
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnPLUS
        '
        Me.btnPLUS.BackgroundImage = My.Resources.Resources._1x
        Me.btnPLUS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPLUS.FlatAppearance.BorderSize = 0
        Me.btnPLUS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPLUS.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPLUS.Location = New System.Drawing.Point(131, 182)
        Me.btnPLUS.Name = "btnPLUS"
        Me.btnPLUS.Size = New System.Drawing.Size(85, 30)
        Me.btnPLUS.TabIndex = 100
        Me.btnPLUS.UseVisualStyleBackColor = True
        '
        'btnMinus
        '
        Me.btnMinus.BackgroundImage = My.Resources.Resources._1x_
        Me.btnMinus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMinus.FlatAppearance.BorderSize = 0
        Me.btnMinus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinus.Location = New System.Drawing.Point(222, 182)
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Size = New System.Drawing.Size(85, 30)
        Me.btnMinus.TabIndex = 94
        Me.btnMinus.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.BackgroundImage = My.Resources.Resources.remove
        Me.btnRemove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRemove.FlatAppearance.BorderSize = 0
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.Location = New System.Drawing.Point(313, 182)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(85, 30)
        Me.btnRemove.TabIndex = 95
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'txtBatchCode
        '
        Me.txtBatchCode.Location = New System.Drawing.Point(10, 447)
        Me.txtBatchCode.Name = "txtBatchCode"
        Me.txtBatchCode.Size = New System.Drawing.Size(531, 20)
        Me.txtBatchCode.TabIndex = 97
        Me.txtBatchCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboState
        '
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboState.FormattingEnabled = True
        Me.cboState.Items.AddRange(New Object() {"Jammu and Kashmir - 1", "Himachal Pradesh - 2", "Punjab - 3", "Chandigarh - 4", "Uttarakhand - 5", "Haryana - 6", "Delhi - 7", "Rajasthan - 8", "Uttar Pradesh - 9", "Bihar - 10", "Sikkim - 11", "Arunachal Pradesh - 12", "Nagaland - 13", "Manipur - 14", "Mizoram - 15", "Tripura - 16", "Meghalaya - 17", "Assam - 18", "West Bengal - 19", "Jharkhand - 20", "Odisha - 21", "Chattisgarh - 22", "Madhya Pradesh - 23", "Gujarat - 24", "Daman and diu - 25", "Dadra and nagar haveli - 26", "Maharashtra - 27", "Andhra pradesh(before division) - 28", "Karnataka" & Global.Microsoft.VisualBasic.ChrW(9) & "- 29", "Goa - 30", "Lakshwadeep - 31", "Kerala - 32", "Tamil nadu - 33", "Puducherry - 34", "Andaman and nicobar islands - 35", "Telangana - 36", "Andhra pradesh (new) - 37"})
        Me.cboState.Location = New System.Drawing.Point(395, 0)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(100, 22)
        Me.cboState.TabIndex = 102
        Me.cboState.Visible = False
        '
        'cboBillType
        '
        Me.cboBillType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBillType.Enabled = False
        Me.cboBillType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboBillType.FormattingEnabled = True
        Me.cboBillType.Items.AddRange(New Object() {"NONE", "GSTR1 B2B", "GSTR1 B2CL", "GSTR1 B2CS"})
        Me.cboBillType.Location = New System.Drawing.Point(440, 45)
        Me.cboBillType.Name = "cboBillType"
        Me.cboBillType.Size = New System.Drawing.Size(110, 21)
        Me.cboBillType.TabIndex = 103
        '
        'lblBillType
        '
        Me.lblBillType.AutoSize = True
        Me.lblBillType.Location = New System.Drawing.Point(438, 29)
        Me.lblBillType.Name = "lblBillType"
        Me.lblBillType.Size = New System.Drawing.Size(56, 13)
        Me.lblBillType.TabIndex = 104
        Me.lblBillType.Text = "Bill Type : "
        '
        'txtMobileNo
        '
        Me.txtMobileNo.Location = New System.Drawing.Point(864, 46)
        Me.txtMobileNo.Name = "txtMobileNo"
        Me.txtMobileNo.Size = New System.Drawing.Size(125, 20)
        Me.txtMobileNo.TabIndex = 118
        '
        'lblMobileNo
        '
        Me.lblMobileNo.AutoSize = True
        Me.lblMobileNo.Location = New System.Drawing.Point(862, 30)
        Me.lblMobileNo.Name = "lblMobileNo"
        Me.lblMobileNo.Size = New System.Drawing.Size(61, 13)
        Me.lblMobileNo.TabIndex = 119
        Me.lblMobileNo.Text = "Mobile No :"
        '
        'cboPriceList
        '
        Me.cboPriceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboPriceList.FormattingEnabled = True
        Me.cboPriceList.Location = New System.Drawing.Point(440, 45)
        Me.cboPriceList.Name = "cboPriceList"
        Me.cboPriceList.Size = New System.Drawing.Size(110, 21)
        Me.cboPriceList.TabIndex = 120
        '
        'lblPriceList
        '
        Me.lblPriceList.AutoSize = True
        Me.lblPriceList.Location = New System.Drawing.Point(439, 29)
        Me.lblPriceList.Name = "lblPriceList"
        Me.lblPriceList.Size = New System.Drawing.Size(59, 13)
        Me.lblPriceList.TabIndex = 121
        Me.lblPriceList.Text = "Price List : "
        '
        'lblQuickReceipt
        '
        Me.lblQuickReceipt.AutoSize = True
        Me.lblQuickReceipt.Location = New System.Drawing.Point(144, 539)
        Me.lblQuickReceipt.Name = "lblQuickReceipt"
        Me.lblQuickReceipt.Size = New System.Drawing.Size(81, 13)
        Me.lblQuickReceipt.TabIndex = 123
        Me.lblQuickReceipt.Text = "Quick Receipt :"
        Me.lblQuickReceipt.Visible = False
        '
        'txtQuickReceipt
        '
        Me.txtQuickReceipt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtQuickReceipt.Location = New System.Drawing.Point(145, 555)
        Me.txtQuickReceipt.MaxLength = 9
        Me.txtQuickReceipt.Name = "txtQuickReceipt"
        Me.txtQuickReceipt.Size = New System.Drawing.Size(100, 20)
        Me.txtQuickReceipt.TabIndex = 122
        Me.txtQuickReceipt.Text = "0.00"
        Me.txtQuickReceipt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtQuickReceipt.Visible = False
        '
        'lblLedgerBalance
        '
        Me.lblLedgerBalance.Location = New System.Drawing.Point(702, 31)
        Me.lblLedgerBalance.Name = "lblLedgerBalance"
        Me.lblLedgerBalance.Size = New System.Drawing.Size(153, 13)
        Me.lblLedgerBalance.TabIndex = 142
        Me.lblLedgerBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'plCellNumKb
        '
        Me.plCellNumKb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plCellNumKb.Controls.Add(Me.btnC)
        Me.plCellNumKb.Controls.Add(Me.bClose)
        Me.plCellNumKb.Controls.Add(Me.bClear)
        Me.plCellNumKb.Controls.Add(Me.bDot)
        Me.plCellNumKb.Controls.Add(Me.b0)
        Me.plCellNumKb.Controls.Add(Me.b9)
        Me.plCellNumKb.Controls.Add(Me.b8)
        Me.plCellNumKb.Controls.Add(Me.b7)
        Me.plCellNumKb.Controls.Add(Me.b6)
        Me.plCellNumKb.Controls.Add(Me.b5)
        Me.plCellNumKb.Controls.Add(Me.b4)
        Me.plCellNumKb.Controls.Add(Me.b3)
        Me.plCellNumKb.Controls.Add(Me.b2)
        Me.plCellNumKb.Controls.Add(Me.b1)
        Me.plCellNumKb.Location = New System.Drawing.Point(17, 259)
        Me.plCellNumKb.Name = "plCellNumKb"
        Me.plCellNumKb.Size = New System.Drawing.Size(211, 200)
        Me.plCellNumKb.TabIndex = 143
        Me.plCellNumKb.Visible = False
        '
        'btnC
        '
        Me.btnC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnC.Location = New System.Drawing.Point(3, 160)
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(134, 35)
        Me.btnC.TabIndex = 30
        Me.btnC.Text = "C"
        Me.btnC.UseVisualStyleBackColor = True
        '
        'bClose
        '
        Me.bClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bClose.Location = New System.Drawing.Point(139, 121)
        Me.bClose.Name = "bClose"
        Me.bClose.Size = New System.Drawing.Size(65, 74)
        Me.bClose.TabIndex = 29
        Me.bClose.Text = "Close"
        Me.bClose.UseVisualStyleBackColor = True
        '
        'bClear
        '
        Me.bClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bClear.Location = New System.Drawing.Point(138, 126)
        Me.bClear.Name = "bClear"
        Me.bClear.Size = New System.Drawing.Size(63, 27)
        Me.bClear.TabIndex = 28
        Me.bClear.Text = "Clear"
        Me.bClear.UseVisualStyleBackColor = True
        '
        'bDot
        '
        Me.bDot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bDot.Location = New System.Drawing.Point(3, 121)
        Me.bDot.Name = "bDot"
        Me.bDot.Size = New System.Drawing.Size(65, 35)
        Me.bDot.TabIndex = 25
        Me.bDot.Text = "."
        Me.bDot.UseVisualStyleBackColor = True
        '
        'b0
        '
        Me.b0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b0.Location = New System.Drawing.Point(71, 121)
        Me.b0.Name = "b0"
        Me.b0.Size = New System.Drawing.Size(65, 35)
        Me.b0.TabIndex = 24
        Me.b0.Text = "0"
        Me.b0.UseVisualStyleBackColor = True
        '
        'b9
        '
        Me.b9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b9.Location = New System.Drawing.Point(139, 82)
        Me.b9.Name = "b9"
        Me.b9.Size = New System.Drawing.Size(65, 35)
        Me.b9.TabIndex = 23
        Me.b9.Text = "9"
        Me.b9.UseVisualStyleBackColor = True
        '
        'b8
        '
        Me.b8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b8.Location = New System.Drawing.Point(71, 82)
        Me.b8.Name = "b8"
        Me.b8.Size = New System.Drawing.Size(65, 35)
        Me.b8.TabIndex = 22
        Me.b8.Text = "8"
        Me.b8.UseVisualStyleBackColor = True
        '
        'b7
        '
        Me.b7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b7.Location = New System.Drawing.Point(3, 82)
        Me.b7.Name = "b7"
        Me.b7.Size = New System.Drawing.Size(65, 35)
        Me.b7.TabIndex = 21
        Me.b7.Text = "7"
        Me.b7.UseVisualStyleBackColor = True
        '
        'b6
        '
        Me.b6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b6.Location = New System.Drawing.Point(139, 43)
        Me.b6.Name = "b6"
        Me.b6.Size = New System.Drawing.Size(65, 35)
        Me.b6.TabIndex = 20
        Me.b6.Text = "6"
        Me.b6.UseVisualStyleBackColor = True
        '
        'b5
        '
        Me.b5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b5.Location = New System.Drawing.Point(71, 43)
        Me.b5.Name = "b5"
        Me.b5.Size = New System.Drawing.Size(65, 35)
        Me.b5.TabIndex = 19
        Me.b5.Text = "5"
        Me.b5.UseVisualStyleBackColor = True
        '
        'b4
        '
        Me.b4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b4.Location = New System.Drawing.Point(3, 43)
        Me.b4.Name = "b4"
        Me.b4.Size = New System.Drawing.Size(65, 35)
        Me.b4.TabIndex = 18
        Me.b4.Text = "4"
        Me.b4.UseVisualStyleBackColor = True
        '
        'b3
        '
        Me.b3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b3.Location = New System.Drawing.Point(139, 4)
        Me.b3.Name = "b3"
        Me.b3.Size = New System.Drawing.Size(65, 35)
        Me.b3.TabIndex = 17
        Me.b3.Text = "3"
        Me.b3.UseVisualStyleBackColor = True
        '
        'b2
        '
        Me.b2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b2.Location = New System.Drawing.Point(71, 4)
        Me.b2.Name = "b2"
        Me.b2.Size = New System.Drawing.Size(65, 35)
        Me.b2.TabIndex = 16
        Me.b2.Text = "2"
        Me.b2.UseVisualStyleBackColor = True
        '
        'b1
        '
        Me.b1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.b1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.b1.Location = New System.Drawing.Point(3, 4)
        Me.b1.Name = "b1"
        Me.b1.Size = New System.Drawing.Size(65, 35)
        Me.b1.TabIndex = 15
        Me.b1.Text = "1"
        Me.b1.UseVisualStyleBackColor = True
        '
        'frmPOS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 619)
        Me.Controls.Add(Me.plCellNumKb)
        Me.Controls.Add(Me.txtParty)
        Me.Controls.Add(Me.lblLedgerBalance)
        Me.Controls.Add(Me.lblQuickReceipt)
        Me.Controls.Add(Me.txtQuickReceipt)
        Me.Controls.Add(Me.lblPriceList)
        Me.Controls.Add(Me.lblMobileNo)
        Me.Controls.Add(Me.txtMobileNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.flpCategory)
        Me.Controls.Add(Me.lblBillType)
        Me.Controls.Add(Me.cboState)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnMinus)
        Me.Controls.Add(Me.btnPLUS)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabDetails)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.lblSalesMan)
        Me.Controls.Add(Me.lblNarration)
        Me.Controls.Add(Me.txtNarration)
        Me.Controls.Add(Me.cboSalesMan)
        Me.Controls.Add(Me.lblTotal1)
        Me.Controls.Add(Me.lblCustomer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboMOP)
        Me.Controls.Add(Me.txtInvNo)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.txtEVchID)
        Me.Controls.Add(Me.txtBatchCode)
        Me.Controls.Add(Me.txtItemCode)
        Me.Controls.Add(Me.cboTaxType)
        Me.Controls.Add(Me.cboBillType)
        Me.Controls.Add(Me.cboPriceList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmPOS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "POS"
        Me.ToolTip.SetToolTip(Me, "NEW [F3], EDIT [F4] PARTY")
        Me.grdMenu.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabDetails.ResumeLayout(False)
        Me.tabMenu.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.plNumKb.ResumeLayout(False)
        Me.plNumKb.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.tabSettings.PerformLayout()
        Me.plCellNumKb.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
