Partial Class frmHalfA4
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CompanyLogo")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CompanyName")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CompanyAddress")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("GSTIN")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("TaxDeclaration")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("InvoiceDate")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("InvoiceNo")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MOP")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bill Type")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Place of Sale")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("PartyHead")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("PartyDetails")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("PartyGSTIN")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box1")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box2")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box3")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box4")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration5")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration6")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration7")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration8")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration9")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Header", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode9, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22})
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SlNo")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ItemCode")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ItemName")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SerialNo")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("HSNCode")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Qty")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Free")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rate")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MRP")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("GrossAmt")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("DisPer")
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("DisAmt")
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Description")
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Amount")
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("NonTaxable")
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Taxable")
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CGSTPer")
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CGSTAmt")
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SGSTPer")
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SGSTAmt")
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IGSTPer")
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IGSTAmt")
        Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CessPer")
        Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CessAmt")
        Dim TreeNode48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("TaxAmt")
        Dim TreeNode49 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("NetAmt")
        Dim TreeNode50 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Detail", New System.Windows.Forms.TreeNode() {TreeNode24, TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33, TreeNode34, TreeNode35, TreeNode36, TreeNode37, TreeNode38, TreeNode39, TreeNode40, TreeNode41, TreeNode42, TreeNode43, TreeNode44, TreeNode45, TreeNode46, TreeNode47, TreeNode48, TreeNode49})
        Dim TreeNode51 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Qty")
        Dim TreeNode52 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Free")
        Dim TreeNode53 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("GrossAmt")
        Dim TreeNode54 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("DisAmt")
        Dim TreeNode55 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Amount")
        Dim TreeNode56 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Taxable")
        Dim TreeNode57 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("NonTaxable")
        Dim TreeNode58 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CGSTAmt")
        Dim TreeNode59 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SGSTAmt")
        Dim TreeNode60 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IGSTAmt")
        Dim TreeNode61 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CessAmt")
        Dim TreeNode62 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("TaxAmt")
        Dim TreeNode63 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("NetAmt")
        Dim TreeNode64 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summation", New System.Windows.Forms.TreeNode() {TreeNode51, TreeNode52, TreeNode53, TreeNode54, TreeNode55, TreeNode56, TreeNode57, TreeNode58, TreeNode59, TreeNode60, TreeNode61, TreeNode62, TreeNode63})
        Dim TreeNode65 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("BillAmount")
        Dim TreeNode66 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("BillAmountInWords")
        Dim TreeNode67 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Declaration")
        Dim TreeNode68 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SalesMan")
        Dim TreeNode69 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("AuthorisedSignatory")
        Dim TreeNode70 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IGSTAmt")
        Dim TreeNode71 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CGSTAmt")
        Dim TreeNode72 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SGSTAmt")
        Dim TreeNode73 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CessAmt")
        Dim TreeNode74 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("OtherExpense")
        Dim TreeNode75 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Discount")
        Dim TreeNode76 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("RoundOff")
        Dim TreeNode77 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration")
        Dim TreeNode78 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration1")
        Dim TreeNode79 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration2")
        Dim TreeNode80 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration3")
        Dim TreeNode81 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Narration4")
        Dim TreeNode82 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box5")
        Dim TreeNode83 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box6")
        Dim TreeNode84 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box7")
        Dim TreeNode85 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Footer", New System.Windows.Forms.TreeNode() {TreeNode65, TreeNode66, TreeNode67, TreeNode68, TreeNode69, TreeNode70, TreeNode71, TreeNode72, TreeNode73, TreeNode74, TreeNode75, TreeNode76, TreeNode77, TreeNode78, TreeNode79, TreeNode80, TreeNode81, TreeNode82, TreeNode83, TreeNode84})
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHalfA4))
        Me.tv = New System.Windows.Forms.TreeView()
        Me.gbSettings = New System.Windows.Forms.GroupBox()
        Me.chkSerialNoASDescription = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtItemChar = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMarginH = New System.Windows.Forms.TextBox()
        Me.txtMarginW = New System.Windows.Forms.TextBox()
        Me.txtMarginT = New System.Windows.Forms.TextBox()
        Me.btnPageUpdate = New System.Windows.Forms.Button()
        Me.chkFooterLine = New System.Windows.Forms.CheckBox()
        Me.chkVerticalLine = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.txtFooterHeight = New System.Windows.Forms.TextBox()
        Me.rdoVar = New System.Windows.Forms.RadioButton()
        Me.rdoFix = New System.Windows.Forms.RadioButton()
        Me.lblMargin = New System.Windows.Forms.Label()
        Me.lblHeaderHeight = New System.Windows.Forms.Label()
        Me.txtMarginL = New System.Windows.Forms.TextBox()
        Me.txtHeaderHeight = New System.Windows.Forms.TextBox()
        Me.lblNOI = New System.Windows.Forms.Label()
        Me.UD = New System.Windows.Forms.NumericUpDown()
        Me.plMain = New System.Windows.Forms.Panel()
        Me.pl = New System.Windows.Forms.Panel()
        Me.Narration9 = New System.Windows.Forms.Label()
        Me.Narration8 = New System.Windows.Forms.Label()
        Me.Narration7 = New System.Windows.Forms.Label()
        Me.Narration6 = New System.Windows.Forms.Label()
        Me.Narration5 = New System.Windows.Forms.Label()
        Me.Narration = New System.Windows.Forms.Label()
        Me.Discount = New System.Windows.Forms.Label()
        Me.RoundOff = New System.Windows.Forms.Label()
        Me.OtherExpense = New System.Windows.Forms.Label()
        Me.Cess = New System.Windows.Forms.Label()
        Me.SGST = New System.Windows.Forms.Label()
        Me.CGST = New System.Windows.Forms.Label()
        Me.IGST = New System.Windows.Forms.Label()
        Me.PartyHead = New System.Windows.Forms.Label()
        Me.Narration4 = New System.Windows.Forms.Label()
        Me.Narration3 = New System.Windows.Forms.Label()
        Me.Narration2 = New System.Windows.Forms.Label()
        Me.Narration1 = New System.Windows.Forms.Label()
        Me.BillType = New System.Windows.Forms.Label()
        Me.State = New System.Windows.Forms.Label()
        Me.CompanyLogo = New System.Windows.Forms.PictureBox()
        Me.BillAmountInWords = New System.Windows.Forms.Label()
        Me.SalesMan = New System.Windows.Forms.Label()
        Me.TaxDeclaration = New System.Windows.Forms.Label()
        Me.PartyGSTIN = New System.Windows.Forms.Label()
        Me.PartyDetails = New System.Windows.Forms.Label()
        Me.AuthorisedSignatory = New System.Windows.Forms.Label()
        Me.GSTIN = New System.Windows.Forms.Label()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.SlNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ItemCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SerialNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HSNCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Free = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MRP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrossAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DisPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DisAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxableAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NonTaxable = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CGSTPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CGSTAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SGSTPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SGSTAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IGSTPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IGSTAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CessPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CessAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NetAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BillAmount = New System.Windows.Forms.Label()
        Me.Declaration = New System.Windows.Forms.Label()
        Me.MOP = New System.Windows.Forms.Label()
        Me.InvoiceDate = New System.Windows.Forms.Label()
        Me.InvoiceNo = New System.Windows.Forms.Label()
        Me.CompanyAddress = New System.Windows.Forms.Label()
        Me.CompanyName = New System.Windows.Forms.Label()
        Me.Box1 = New System.Windows.Forms.PictureBox()
        Me.Box2 = New System.Windows.Forms.PictureBox()
        Me.Box4 = New System.Windows.Forms.PictureBox()
        Me.Box3 = New System.Windows.Forms.PictureBox()
        Me.Box5 = New System.Windows.Forms.PictureBox()
        Me.Box6 = New System.Windows.Forms.PictureBox()
        Me.Box7 = New System.Windows.Forms.PictureBox()
        Me.gbControl = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblBold = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.cboFont = New System.Windows.Forms.ComboBox()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.txtSize = New System.Windows.Forms.TextBox()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.txtCaption = New System.Windows.Forms.TextBox()
        Me.gbLogo = New System.Windows.Forms.GroupBox()
        Me.lblLY = New System.Windows.Forms.Label()
        Me.lblLWidth = New System.Windows.Forms.Label()
        Me.lblLHeight = New System.Windows.Forms.Label()
        Me.txtLWidth = New System.Windows.Forms.TextBox()
        Me.txtLHeight = New System.Windows.Forms.TextBox()
        Me.txtLX = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnUpdate2 = New System.Windows.Forms.Button()
        Me.lblLX = New System.Windows.Forms.Label()
        Me.lblBrowseLogo = New System.Windows.Forms.Label()
        Me.txtLY = New System.Windows.Forms.TextBox()
        Me.gbDetail = New System.Windows.Forms.GroupBox()
        Me.cboAlignment = New System.Windows.Forms.ComboBox()
        Me.btnUpdate1 = New System.Windows.Forms.Button()
        Me.lblWidth1 = New System.Windows.Forms.Label()
        Me.lblCaption1 = New System.Windows.Forms.Label()
        Me.txtWidth1 = New System.Windows.Forms.TextBox()
        Me.txtCaption1 = New System.Windows.Forms.TextBox()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.gbBox = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeight3 = New System.Windows.Forms.TextBox()
        Me.btnUpdate3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtWidth3 = New System.Windows.Forms.TextBox()
        Me.txtY3 = New System.Windows.Forms.TextBox()
        Me.txtX3 = New System.Windows.Forms.TextBox()
        Me.gbSettings.SuspendLayout()
        CType(Me.UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plMain.SuspendLayout()
        Me.pl.SuspendLayout()
        CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Box7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbControl.SuspendLayout()
        Me.gbLogo.SuspendLayout()
        Me.gbDetail.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.gbBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'tv
        '
        Me.tv.CheckBoxes = True
        Me.tv.Location = New System.Drawing.Point(5, 29)
        Me.tv.Name = "tv"
        TreeNode1.Name = "CompanyLogo"
        TreeNode1.Text = "CompanyLogo"
        TreeNode2.Checked = True
        TreeNode2.Name = "CompanyName"
        TreeNode2.Text = "CompanyName"
        TreeNode3.Checked = True
        TreeNode3.Name = "CompanyAddress"
        TreeNode3.Text = "CompanyAddress"
        TreeNode4.Checked = True
        TreeNode4.Name = "GSTIN"
        TreeNode4.Text = "GSTIN"
        TreeNode5.Name = "TaxDeclaration"
        TreeNode5.Text = "TaxDeclaration"
        TreeNode6.Checked = True
        TreeNode6.Name = "InvoiceDate"
        TreeNode6.Text = "InvoiceDate"
        TreeNode7.Checked = True
        TreeNode7.Name = "InvoiceNo"
        TreeNode7.Text = "InvoiceNo"
        TreeNode8.Checked = True
        TreeNode8.Name = "MOP"
        TreeNode8.Text = "MOP"
        TreeNode9.Name = "BillType"
        TreeNode9.Text = "Bill Type"
        TreeNode10.Name = "State"
        TreeNode10.Text = "Place of Sale"
        TreeNode11.Checked = True
        TreeNode11.Name = "PartyHead"
        TreeNode11.Text = "PartyHead"
        TreeNode12.Checked = True
        TreeNode12.Name = "PartyDetails"
        TreeNode12.Text = "PartyDetails"
        TreeNode13.Name = "PartyGSTIN"
        TreeNode13.Text = "PartyGSTIN"
        TreeNode14.Checked = True
        TreeNode14.Name = "Box1"
        TreeNode14.Text = "Box1"
        TreeNode15.Checked = True
        TreeNode15.Name = "Box2"
        TreeNode15.Text = "Box2"
        TreeNode16.Name = "Box3"
        TreeNode16.Text = "Box3"
        TreeNode17.Name = "Box4"
        TreeNode17.Text = "Box4"
        TreeNode18.Name = "Narration5"
        TreeNode18.Text = "Narration5"
        TreeNode19.Name = "Narration6"
        TreeNode19.Text = "Narration6"
        TreeNode20.Name = "Narration7"
        TreeNode20.Text = "Narration7"
        TreeNode21.Name = "Narration8"
        TreeNode21.Text = "Narration8"
        TreeNode22.Name = "Narration9"
        TreeNode22.Text = "Narration9"
        TreeNode23.Name = "Header"
        TreeNode23.Text = "Header"
        TreeNode24.Checked = True
        TreeNode24.Name = "SlNo"
        TreeNode24.Text = "SlNo"
        TreeNode25.Name = "ItemCode"
        TreeNode25.Text = "ItemCode"
        TreeNode26.Checked = True
        TreeNode26.Name = "ItemName"
        TreeNode26.Text = "ItemName"
        TreeNode27.Name = "SerialNo"
        TreeNode27.Text = "SerialNo"
        TreeNode28.Name = "HSNCode"
        TreeNode28.Text = "HSNCode"
        TreeNode29.Checked = True
        TreeNode29.Name = "Qty"
        TreeNode29.Text = "Qty"
        TreeNode30.Name = "Free"
        TreeNode30.Text = "Free"
        TreeNode31.Checked = True
        TreeNode31.Name = "Rate"
        TreeNode31.Text = "Rate"
        TreeNode32.Name = "MRP"
        TreeNode32.Text = "MRP"
        TreeNode33.Name = "GrossAmt"
        TreeNode33.Text = "GrossAmt"
        TreeNode34.Name = "DisPer"
        TreeNode34.Text = "DisPer"
        TreeNode35.Name = "DisAmt"
        TreeNode35.Text = "DisAmt"
        TreeNode36.Name = "Description"
        TreeNode36.Text = "Description"
        TreeNode37.Name = "Amount"
        TreeNode37.Text = "Amount"
        TreeNode38.Name = "NonTaxable"
        TreeNode38.Text = "NonTaxable"
        TreeNode39.Checked = True
        TreeNode39.Name = "TaxableAmt"
        TreeNode39.Text = "Taxable"
        TreeNode40.Name = "CGSTPer"
        TreeNode40.Text = "CGSTPer"
        TreeNode41.Name = "CGSTAmt"
        TreeNode41.Text = "CGSTAmt"
        TreeNode42.Name = "SGSTPer"
        TreeNode42.Text = "SGSTPer"
        TreeNode43.Name = "SGSTAmt"
        TreeNode43.Text = "SGSTAmt"
        TreeNode44.Name = "IGSTPer"
        TreeNode44.Text = "IGSTPer"
        TreeNode45.Name = "IGSTAmt"
        TreeNode45.Text = "IGSTAmt"
        TreeNode46.Name = "CessPer"
        TreeNode46.Text = "CessPer"
        TreeNode47.Name = "CessAmt"
        TreeNode47.Text = "CessAmt"
        TreeNode48.Checked = True
        TreeNode48.Name = "TaxAmt"
        TreeNode48.Text = "TaxAmt"
        TreeNode49.Checked = True
        TreeNode49.Name = "NetAmt"
        TreeNode49.Text = "NetAmt"
        TreeNode50.Name = "Detail"
        TreeNode50.Text = "Detail"
        TreeNode51.Checked = True
        TreeNode51.Name = "TotalQty"
        TreeNode51.Text = "Qty"
        TreeNode52.Name = "TotalFree"
        TreeNode52.Text = "Free"
        TreeNode53.Name = "TotalGrossAmt"
        TreeNode53.Text = "GrossAmt"
        TreeNode54.Name = "TotalDisAmt"
        TreeNode54.Text = "DisAmt"
        TreeNode55.Name = "TotalAmount"
        TreeNode55.Text = "Amount"
        TreeNode56.Checked = True
        TreeNode56.Name = "TotalTaxableAmt"
        TreeNode56.Text = "Taxable"
        TreeNode57.Name = "TotalNonTaxableAmt"
        TreeNode57.Text = "NonTaxable"
        TreeNode58.Name = "TotalCGSTAmt"
        TreeNode58.Text = "CGSTAmt"
        TreeNode59.Name = "TotalSGSTAmt"
        TreeNode59.Text = "SGSTAmt"
        TreeNode60.Name = "TotalIGSTAmt"
        TreeNode60.Text = "IGSTAmt"
        TreeNode61.Name = "TotalCessAmt"
        TreeNode61.Text = "CessAmt"
        TreeNode62.Checked = True
        TreeNode62.Name = "TotalTaxAmt"
        TreeNode62.Text = "TaxAmt"
        TreeNode63.Checked = True
        TreeNode63.Name = "TotalNetAmt"
        TreeNode63.Text = "NetAmt"
        TreeNode64.Name = "Summation"
        TreeNode64.Text = "Summation"
        TreeNode65.Checked = True
        TreeNode65.Name = "BillAmount"
        TreeNode65.Text = "BillAmount"
        TreeNode66.Checked = True
        TreeNode66.Name = "BillAmountInWords"
        TreeNode66.Text = "BillAmountInWords"
        TreeNode67.Name = "Declaration"
        TreeNode67.Text = "Declaration"
        TreeNode68.Name = "SalesMan"
        TreeNode68.Text = "SalesMan"
        TreeNode69.Checked = True
        TreeNode69.Name = "AuthorisedSignatory"
        TreeNode69.Text = "AuthorisedSignatory"
        TreeNode70.Name = "IGST"
        TreeNode70.Text = "IGSTAmt"
        TreeNode71.Name = "CGST"
        TreeNode71.Text = "CGSTAmt"
        TreeNode72.Name = "SGST"
        TreeNode72.Text = "SGSTAmt"
        TreeNode73.Name = "Cess"
        TreeNode73.Text = "CessAmt"
        TreeNode74.Name = "OtherExpense"
        TreeNode74.Text = "OtherExpense"
        TreeNode75.Name = "Discount"
        TreeNode75.Text = "Discount"
        TreeNode76.Name = "RoundOff"
        TreeNode76.Text = "RoundOff"
        TreeNode77.Name = "Narration"
        TreeNode77.Text = "Narration"
        TreeNode78.Name = "Narration1"
        TreeNode78.Text = "Narration1"
        TreeNode79.Name = "Narration2"
        TreeNode79.Text = "Narration2"
        TreeNode80.Name = "Narration3"
        TreeNode80.Text = "Narration3"
        TreeNode81.Name = "Narration4"
        TreeNode81.Text = "Narration4"
        TreeNode82.Name = "Box5"
        TreeNode82.Text = "Box5"
        TreeNode83.Name = "Box6"
        TreeNode83.Text = "Box6"
        TreeNode84.Name = "Box7"
        TreeNode84.Text = "Box7"
        TreeNode85.Name = "Footer"
        TreeNode85.Text = "Footer"
        Me.tv.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode23, TreeNode50, TreeNode64, TreeNode85})
        Me.tv.Size = New System.Drawing.Size(190, 584)
        Me.tv.TabIndex = 25
        '
        'gbSettings
        '
        Me.gbSettings.Controls.Add(Me.chkSerialNoASDescription)
        Me.gbSettings.Controls.Add(Me.Label10)
        Me.gbSettings.Controls.Add(Me.txtItemChar)
        Me.gbSettings.Controls.Add(Me.Label9)
        Me.gbSettings.Controls.Add(Me.Label8)
        Me.gbSettings.Controls.Add(Me.Label7)
        Me.gbSettings.Controls.Add(Me.txtMarginH)
        Me.gbSettings.Controls.Add(Me.txtMarginW)
        Me.gbSettings.Controls.Add(Me.txtMarginT)
        Me.gbSettings.Controls.Add(Me.btnPageUpdate)
        Me.gbSettings.Controls.Add(Me.chkFooterLine)
        Me.gbSettings.Controls.Add(Me.chkVerticalLine)
        Me.gbSettings.Controls.Add(Me.label1)
        Me.gbSettings.Controls.Add(Me.txtFooterHeight)
        Me.gbSettings.Controls.Add(Me.rdoVar)
        Me.gbSettings.Controls.Add(Me.rdoFix)
        Me.gbSettings.Controls.Add(Me.lblMargin)
        Me.gbSettings.Controls.Add(Me.lblHeaderHeight)
        Me.gbSettings.Controls.Add(Me.txtMarginL)
        Me.gbSettings.Controls.Add(Me.txtHeaderHeight)
        Me.gbSettings.Controls.Add(Me.lblNOI)
        Me.gbSettings.Controls.Add(Me.UD)
        Me.gbSettings.Location = New System.Drawing.Point(1056, 24)
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.Size = New System.Drawing.Size(190, 220)
        Me.gbSettings.TabIndex = 28
        Me.gbSettings.TabStop = False
        '
        'chkSerialNoASDescription
        '
        Me.chkSerialNoASDescription.AutoSize = True
        Me.chkSerialNoASDescription.Location = New System.Drawing.Point(18, 171)
        Me.chkSerialNoASDescription.Name = "chkSerialNoASDescription"
        Me.chkSerialNoASDescription.Size = New System.Drawing.Size(142, 17)
        Me.chkSerialNoASDescription.TabIndex = 43
        Me.chkSerialNoASDescription.Text = "Serial No AS Description"
        Me.chkSerialNoASDescription.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 151)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 13)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "Item Character :"
        '
        'txtItemChar
        '
        Me.txtItemChar.Location = New System.Drawing.Point(104, 148)
        Me.txtItemChar.Name = "txtItemChar"
        Me.txtItemChar.Size = New System.Drawing.Size(50, 20)
        Me.txtItemChar.TabIndex = 41
        Me.txtItemChar.Text = "30"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(135, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Height :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(90, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Width :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(137, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Top :"
        '
        'txtMarginH
        '
        Me.txtMarginH.Location = New System.Drawing.Point(138, 81)
        Me.txtMarginH.Name = "txtMarginH"
        Me.txtMarginH.Size = New System.Drawing.Size(40, 20)
        Me.txtMarginH.TabIndex = 37
        Me.txtMarginH.Text = "500"
        '
        'txtMarginW
        '
        Me.txtMarginW.Location = New System.Drawing.Point(94, 81)
        Me.txtMarginW.Name = "txtMarginW"
        Me.txtMarginW.Size = New System.Drawing.Size(40, 20)
        Me.txtMarginW.TabIndex = 36
        Me.txtMarginW.Text = "727"
        '
        'txtMarginT
        '
        Me.txtMarginT.Location = New System.Drawing.Point(138, 33)
        Me.txtMarginT.Name = "txtMarginT"
        Me.txtMarginT.Size = New System.Drawing.Size(40, 20)
        Me.txtMarginT.TabIndex = 35
        Me.txtMarginT.Text = "50"
        '
        'btnPageUpdate
        '
        Me.btnPageUpdate.Location = New System.Drawing.Point(57, 191)
        Me.btnPageUpdate.Name = "btnPageUpdate"
        Me.btnPageUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnPageUpdate.TabIndex = 34
        Me.btnPageUpdate.Text = "Update"
        Me.btnPageUpdate.UseVisualStyleBackColor = True
        '
        'chkFooterLine
        '
        Me.chkFooterLine.AutoSize = True
        Me.chkFooterLine.Checked = True
        Me.chkFooterLine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFooterLine.Location = New System.Drawing.Point(7, 84)
        Me.chkFooterLine.Name = "chkFooterLine"
        Me.chkFooterLine.Size = New System.Drawing.Size(79, 17)
        Me.chkFooterLine.TabIndex = 33
        Me.chkFooterLine.Text = "Footer Line"
        Me.chkFooterLine.UseVisualStyleBackColor = True
        '
        'chkVerticalLine
        '
        Me.chkVerticalLine.AutoSize = True
        Me.chkVerticalLine.Checked = True
        Me.chkVerticalLine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVerticalLine.Location = New System.Drawing.Point(7, 63)
        Me.chkVerticalLine.Name = "chkVerticalLine"
        Me.chkVerticalLine.Size = New System.Drawing.Size(84, 17)
        Me.chkVerticalLine.TabIndex = 31
        Me.chkVerticalLine.Text = "Vertical Line"
        Me.chkVerticalLine.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(50, 17)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(43, 13)
        Me.label1.TabIndex = 30
        Me.label1.Text = "Footer :"
        '
        'txtFooterHeight
        '
        Me.txtFooterHeight.Location = New System.Drawing.Point(50, 33)
        Me.txtFooterHeight.Name = "txtFooterHeight"
        Me.txtFooterHeight.Size = New System.Drawing.Size(40, 20)
        Me.txtFooterHeight.TabIndex = 29
        Me.txtFooterHeight.Text = "150"
        '
        'rdoVar
        '
        Me.rdoVar.AutoSize = True
        Me.rdoVar.Location = New System.Drawing.Point(132, 123)
        Me.rdoVar.Name = "rdoVar"
        Me.rdoVar.Size = New System.Drawing.Size(41, 17)
        Me.rdoVar.TabIndex = 28
        Me.rdoVar.Text = "Var"
        Me.rdoVar.UseVisualStyleBackColor = True
        '
        'rdoFix
        '
        Me.rdoFix.AutoSize = True
        Me.rdoFix.Checked = True
        Me.rdoFix.Location = New System.Drawing.Point(87, 123)
        Me.rdoFix.Name = "rdoFix"
        Me.rdoFix.Size = New System.Drawing.Size(38, 17)
        Me.rdoFix.TabIndex = 27
        Me.rdoFix.TabStop = True
        Me.rdoFix.Text = "Fix"
        Me.rdoFix.UseVisualStyleBackColor = True
        '
        'lblMargin
        '
        Me.lblMargin.AutoSize = True
        Me.lblMargin.Location = New System.Drawing.Point(92, 17)
        Me.lblMargin.Name = "lblMargin"
        Me.lblMargin.Size = New System.Drawing.Size(31, 13)
        Me.lblMargin.TabIndex = 17
        Me.lblMargin.Text = "Left :"
        '
        'lblHeaderHeight
        '
        Me.lblHeaderHeight.AutoSize = True
        Me.lblHeaderHeight.Location = New System.Drawing.Point(6, 16)
        Me.lblHeaderHeight.Name = "lblHeaderHeight"
        Me.lblHeaderHeight.Size = New System.Drawing.Size(48, 13)
        Me.lblHeaderHeight.TabIndex = 16
        Me.lblHeaderHeight.Text = "Header :"
        '
        'txtMarginL
        '
        Me.txtMarginL.Location = New System.Drawing.Point(94, 33)
        Me.txtMarginL.Name = "txtMarginL"
        Me.txtMarginL.Size = New System.Drawing.Size(40, 20)
        Me.txtMarginL.TabIndex = 15
        Me.txtMarginL.Text = "50"
        '
        'txtHeaderHeight
        '
        Me.txtHeaderHeight.Location = New System.Drawing.Point(8, 33)
        Me.txtHeaderHeight.Name = "txtHeaderHeight"
        Me.txtHeaderHeight.Size = New System.Drawing.Size(38, 20)
        Me.txtHeaderHeight.TabIndex = 14
        Me.txtHeaderHeight.TabStop = False
        Me.txtHeaderHeight.Text = "215"
        '
        'lblNOI
        '
        Me.lblNOI.AutoSize = True
        Me.lblNOI.Location = New System.Drawing.Point(9, 107)
        Me.lblNOI.Name = "lblNOI"
        Me.lblNOI.Size = New System.Drawing.Size(67, 13)
        Me.lblNOI.TabIndex = 13
        Me.lblNOI.Text = "No of Items :"
        '
        'UD
        '
        Me.UD.Location = New System.Drawing.Point(12, 124)
        Me.UD.Name = "UD"
        Me.UD.Size = New System.Drawing.Size(55, 20)
        Me.UD.TabIndex = 0
        Me.UD.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'plMain
        '
        Me.plMain.AutoScroll = True
        Me.plMain.AutoScrollMargin = New System.Drawing.Size(100, 100)
        Me.plMain.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.plMain.Controls.Add(Me.pl)
        Me.plMain.Location = New System.Drawing.Point(200, 29)
        Me.plMain.Name = "plMain"
        Me.plMain.Size = New System.Drawing.Size(850, 584)
        Me.plMain.TabIndex = 29
        '
        'pl
        '
        Me.pl.BackColor = System.Drawing.Color.White
        Me.pl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pl.Controls.Add(Me.Narration9)
        Me.pl.Controls.Add(Me.Narration8)
        Me.pl.Controls.Add(Me.Narration7)
        Me.pl.Controls.Add(Me.Narration6)
        Me.pl.Controls.Add(Me.Narration5)
        Me.pl.Controls.Add(Me.Narration)
        Me.pl.Controls.Add(Me.Discount)
        Me.pl.Controls.Add(Me.RoundOff)
        Me.pl.Controls.Add(Me.OtherExpense)
        Me.pl.Controls.Add(Me.Cess)
        Me.pl.Controls.Add(Me.SGST)
        Me.pl.Controls.Add(Me.CGST)
        Me.pl.Controls.Add(Me.IGST)
        Me.pl.Controls.Add(Me.PartyHead)
        Me.pl.Controls.Add(Me.Narration4)
        Me.pl.Controls.Add(Me.Narration3)
        Me.pl.Controls.Add(Me.Narration2)
        Me.pl.Controls.Add(Me.Narration1)
        Me.pl.Controls.Add(Me.BillType)
        Me.pl.Controls.Add(Me.State)
        Me.pl.Controls.Add(Me.CompanyLogo)
        Me.pl.Controls.Add(Me.BillAmountInWords)
        Me.pl.Controls.Add(Me.SalesMan)
        Me.pl.Controls.Add(Me.TaxDeclaration)
        Me.pl.Controls.Add(Me.PartyGSTIN)
        Me.pl.Controls.Add(Me.PartyDetails)
        Me.pl.Controls.Add(Me.AuthorisedSignatory)
        Me.pl.Controls.Add(Me.GSTIN)
        Me.pl.Controls.Add(Me.dgv)
        Me.pl.Controls.Add(Me.BillAmount)
        Me.pl.Controls.Add(Me.Declaration)
        Me.pl.Controls.Add(Me.MOP)
        Me.pl.Controls.Add(Me.InvoiceDate)
        Me.pl.Controls.Add(Me.InvoiceNo)
        Me.pl.Controls.Add(Me.CompanyAddress)
        Me.pl.Controls.Add(Me.CompanyName)
        Me.pl.Controls.Add(Me.Box1)
        Me.pl.Controls.Add(Me.Box2)
        Me.pl.Controls.Add(Me.Box4)
        Me.pl.Controls.Add(Me.Box3)
        Me.pl.Controls.Add(Me.Box5)
        Me.pl.Controls.Add(Me.Box6)
        Me.pl.Controls.Add(Me.Box7)
        Me.pl.Location = New System.Drawing.Point(3, 13)
        Me.pl.Name = "pl"
        Me.pl.Size = New System.Drawing.Size(827, 1169)
        Me.pl.TabIndex = 1
        '
        'Narration9
        '
        Me.Narration9.AutoSize = True
        Me.Narration9.Location = New System.Drawing.Point(249, 99)
        Me.Narration9.Name = "Narration9"
        Me.Narration9.Size = New System.Drawing.Size(56, 13)
        Me.Narration9.TabIndex = 37
        Me.Narration9.Tag = "Header"
        Me.Narration9.Text = "Narration9"
        Me.Narration9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Narration9.Visible = False
        '
        'Narration8
        '
        Me.Narration8.AutoSize = True
        Me.Narration8.Location = New System.Drawing.Point(311, 99)
        Me.Narration8.Name = "Narration8"
        Me.Narration8.Size = New System.Drawing.Size(56, 13)
        Me.Narration8.TabIndex = 38
        Me.Narration8.Tag = "Header"
        Me.Narration8.Text = "Narration8"
        Me.Narration8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Narration8.Visible = False
        '
        'Narration7
        '
        Me.Narration7.AutoSize = True
        Me.Narration7.Location = New System.Drawing.Point(187, 99)
        Me.Narration7.Name = "Narration7"
        Me.Narration7.Size = New System.Drawing.Size(56, 13)
        Me.Narration7.TabIndex = 36
        Me.Narration7.Tag = "Header"
        Me.Narration7.Text = "Narration7"
        Me.Narration7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Narration7.Visible = False
        '
        'Narration6
        '
        Me.Narration6.AutoSize = True
        Me.Narration6.Location = New System.Drawing.Point(125, 97)
        Me.Narration6.Name = "Narration6"
        Me.Narration6.Size = New System.Drawing.Size(56, 13)
        Me.Narration6.TabIndex = 34
        Me.Narration6.Tag = "Header"
        Me.Narration6.Text = "Narration6"
        Me.Narration6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Narration6.Visible = False
        '
        'Narration5
        '
        Me.Narration5.AutoSize = True
        Me.Narration5.Location = New System.Drawing.Point(63, 99)
        Me.Narration5.Name = "Narration5"
        Me.Narration5.Size = New System.Drawing.Size(56, 13)
        Me.Narration5.TabIndex = 35
        Me.Narration5.Tag = "Header"
        Me.Narration5.Text = "Narration5"
        Me.Narration5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Narration5.Visible = False
        '
        'Narration
        '
        Me.Narration.AutoSize = True
        Me.Narration.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Narration.Location = New System.Drawing.Point(414, 399)
        Me.Narration.Name = "Narration"
        Me.Narration.Size = New System.Drawing.Size(56, 14)
        Me.Narration.TabIndex = 4
        Me.Narration.Tag = "Footer"
        Me.Narration.Text = "Narration"
        Me.Narration.Visible = False
        '
        'Discount
        '
        Me.Discount.AutoSize = True
        Me.Discount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Discount.Location = New System.Drawing.Point(346, 399)
        Me.Discount.Name = "Discount"
        Me.Discount.Size = New System.Drawing.Size(62, 14)
        Me.Discount.TabIndex = 4
        Me.Discount.Tag = "Footer"
        Me.Discount.Text = "Discount :"
        Me.Discount.Visible = False
        '
        'RoundOff
        '
        Me.RoundOff.AutoSize = True
        Me.RoundOff.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoundOff.Location = New System.Drawing.Point(261, 399)
        Me.RoundOff.Name = "RoundOff"
        Me.RoundOff.Size = New System.Drawing.Size(71, 14)
        Me.RoundOff.TabIndex = 4
        Me.RoundOff.Tag = "Footer"
        Me.RoundOff.Text = "Round Off :"
        Me.RoundOff.Visible = False
        '
        'OtherExpense
        '
        Me.OtherExpense.AutoSize = True
        Me.OtherExpense.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherExpense.Location = New System.Drawing.Point(152, 399)
        Me.OtherExpense.Name = "OtherExpense"
        Me.OtherExpense.Size = New System.Drawing.Size(97, 14)
        Me.OtherExpense.TabIndex = 4
        Me.OtherExpense.Tag = "Footer"
        Me.OtherExpense.Text = "Other Expense :"
        Me.OtherExpense.Visible = False
        '
        'Cess
        '
        Me.Cess.AutoSize = True
        Me.Cess.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cess.Location = New System.Drawing.Point(335, 420)
        Me.Cess.Name = "Cess"
        Me.Cess.Size = New System.Drawing.Size(66, 14)
        Me.Cess.TabIndex = 4
        Me.Cess.Tag = "Footer"
        Me.Cess.Text = "Cess Amt :"
        Me.Cess.Visible = False
        '
        'SGST
        '
        Me.SGST.AutoSize = True
        Me.SGST.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SGST.Location = New System.Drawing.Point(253, 420)
        Me.SGST.Name = "SGST"
        Me.SGST.Size = New System.Drawing.Size(72, 14)
        Me.SGST.TabIndex = 4
        Me.SGST.Tag = "Footer"
        Me.SGST.Text = "SGST Amt :"
        Me.SGST.Visible = False
        '
        'CGST
        '
        Me.CGST.AutoSize = True
        Me.CGST.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CGST.Location = New System.Drawing.Point(170, 420)
        Me.CGST.Name = "CGST"
        Me.CGST.Size = New System.Drawing.Size(72, 14)
        Me.CGST.TabIndex = 4
        Me.CGST.Tag = "Footer"
        Me.CGST.Text = "CGST Amt :"
        Me.CGST.Visible = False
        '
        'IGST
        '
        Me.IGST.AutoSize = True
        Me.IGST.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IGST.Location = New System.Drawing.Point(95, 420)
        Me.IGST.Name = "IGST"
        Me.IGST.Size = New System.Drawing.Size(69, 14)
        Me.IGST.TabIndex = 4
        Me.IGST.Tag = "Footer"
        Me.IGST.Text = "IGST Amt :"
        Me.IGST.Visible = False
        '
        'PartyHead
        '
        Me.PartyHead.AutoSize = True
        Me.PartyHead.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.PartyHead.Location = New System.Drawing.Point(53, 122)
        Me.PartyHead.Name = "PartyHead"
        Me.PartyHead.Size = New System.Drawing.Size(90, 18)
        Me.PartyHead.TabIndex = 0
        Me.PartyHead.Tag = "Header"
        Me.PartyHead.Text = "Party Details :"
        '
        'Narration4
        '
        Me.Narration4.AutoSize = True
        Me.Narration4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Narration4.Location = New System.Drawing.Point(401, 499)
        Me.Narration4.Name = "Narration4"
        Me.Narration4.Size = New System.Drawing.Size(63, 14)
        Me.Narration4.TabIndex = 4
        Me.Narration4.Tag = "Footer"
        Me.Narration4.Text = "Narration4"
        Me.Narration4.Visible = False
        '
        'Narration3
        '
        Me.Narration3.AutoSize = True
        Me.Narration3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Narration3.Location = New System.Drawing.Point(321, 498)
        Me.Narration3.Name = "Narration3"
        Me.Narration3.Size = New System.Drawing.Size(63, 14)
        Me.Narration3.TabIndex = 4
        Me.Narration3.Tag = "Footer"
        Me.Narration3.Text = "Narration3"
        Me.Narration3.Visible = False
        '
        'Narration2
        '
        Me.Narration2.AutoSize = True
        Me.Narration2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Narration2.Location = New System.Drawing.Point(242, 498)
        Me.Narration2.Name = "Narration2"
        Me.Narration2.Size = New System.Drawing.Size(63, 14)
        Me.Narration2.TabIndex = 4
        Me.Narration2.Tag = "Footer"
        Me.Narration2.Text = "Narration2"
        Me.Narration2.Visible = False
        '
        'Narration1
        '
        Me.Narration1.AutoSize = True
        Me.Narration1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Narration1.Location = New System.Drawing.Point(171, 499)
        Me.Narration1.Name = "Narration1"
        Me.Narration1.Size = New System.Drawing.Size(63, 14)
        Me.Narration1.TabIndex = 4
        Me.Narration1.Tag = "Footer"
        Me.Narration1.Text = "Narration1"
        Me.Narration1.Visible = False
        '
        'BillType
        '
        Me.BillType.AutoSize = True
        Me.BillType.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.BillType.Location = New System.Drawing.Point(178, 35)
        Me.BillType.Name = "BillType"
        Me.BillType.Size = New System.Drawing.Size(113, 18)
        Me.BillType.TabIndex = 0
        Me.BillType.Tag = "Header"
        Me.BillType.Text = "Bill Type             :"
        Me.BillType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BillType.Visible = False
        '
        'State
        '
        Me.State.AutoSize = True
        Me.State.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.State.Location = New System.Drawing.Point(63, 44)
        Me.State.Name = "State"
        Me.State.Size = New System.Drawing.Size(109, 18)
        Me.State.TabIndex = 0
        Me.State.Tag = "Header"
        Me.State.Text = "Place of Sales    :"
        Me.State.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.State.Visible = False
        '
        'CompanyLogo
        '
        Me.CompanyLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CompanyLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CompanyLogo.Location = New System.Drawing.Point(210, 56)
        Me.CompanyLogo.Name = "CompanyLogo"
        Me.CompanyLogo.Size = New System.Drawing.Size(50, 40)
        Me.CompanyLogo.TabIndex = 20
        Me.CompanyLogo.TabStop = False
        Me.CompanyLogo.Visible = False
        '
        'BillAmountInWords
        '
        Me.BillAmountInWords.AutoSize = True
        Me.BillAmountInWords.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BillAmountInWords.Location = New System.Drawing.Point(71, 438)
        Me.BillAmountInWords.Name = "BillAmountInWords"
        Me.BillAmountInWords.Size = New System.Drawing.Size(85, 20)
        Me.BillAmountInWords.TabIndex = 4
        Me.BillAmountInWords.Tag = "Footer"
        Me.BillAmountInWords.Text = "Rupees ...."
        '
        'SalesMan
        '
        Me.SalesMan.AutoSize = True
        Me.SalesMan.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SalesMan.Location = New System.Drawing.Point(73, 515)
        Me.SalesMan.Name = "SalesMan"
        Me.SalesMan.Size = New System.Drawing.Size(64, 14)
        Me.SalesMan.TabIndex = 4
        Me.SalesMan.Tag = "Footer"
        Me.SalesMan.Text = "SalesMan :"
        Me.SalesMan.Visible = False
        '
        'TaxDeclaration
        '
        Me.TaxDeclaration.AutoSize = True
        Me.TaxDeclaration.Location = New System.Drawing.Point(588, 99)
        Me.TaxDeclaration.Name = "TaxDeclaration"
        Me.TaxDeclaration.Size = New System.Drawing.Size(187, 13)
        Me.TaxDeclaration.TabIndex = 0
        Me.TaxDeclaration.Tag = "Header"
        Me.TaxDeclaration.Text = "The Goods and Service Tax Act 2017"
        Me.TaxDeclaration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TaxDeclaration.Visible = False
        '
        'PartyGSTIN
        '
        Me.PartyGSTIN.AutoSize = True
        Me.PartyGSTIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartyGSTIN.Location = New System.Drawing.Point(497, 97)
        Me.PartyGSTIN.Name = "PartyGSTIN"
        Me.PartyGSTIN.Size = New System.Drawing.Size(79, 15)
        Me.PartyGSTIN.TabIndex = 0
        Me.PartyGSTIN.Tag = "Header"
        Me.PartyGSTIN.Text = "Party GSTIN :"
        Me.PartyGSTIN.Visible = False
        '
        'PartyDetails
        '
        Me.PartyDetails.AutoSize = True
        Me.PartyDetails.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.PartyDetails.Location = New System.Drawing.Point(63, 142)
        Me.PartyDetails.Name = "PartyDetails"
        Me.PartyDetails.Size = New System.Drawing.Size(95, 18)
        Me.PartyDetails.TabIndex = 0
        Me.PartyDetails.Tag = "Header"
        Me.PartyDetails.Text = "<Party Details>"
        '
        'AuthorisedSignatory
        '
        Me.AuthorisedSignatory.AutoSize = True
        Me.AuthorisedSignatory.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthorisedSignatory.Location = New System.Drawing.Point(599, 482)
        Me.AuthorisedSignatory.Name = "AuthorisedSignatory"
        Me.AuthorisedSignatory.Size = New System.Drawing.Size(144, 38)
        Me.AuthorisedSignatory.TabIndex = 4
        Me.AuthorisedSignatory.Tag = "Footer"
        Me.AuthorisedSignatory.Text = "Authorised Signatory" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(With Status and Seal)"
        '
        'GSTIN
        '
        Me.GSTIN.AutoSize = True
        Me.GSTIN.Location = New System.Drawing.Point(643, 56)
        Me.GSTIN.Name = "GSTIN"
        Me.GSTIN.Size = New System.Drawing.Size(46, 13)
        Me.GSTIN.TabIndex = 0
        Me.GSTIN.Tag = "Header"
        Me.GSTIN.Text = "GSTIN -"
        '
        'dgv
        '
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.dgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgv.ColumnHeadersHeight = 25
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SlNo, Me.ItemCode, Me.ItemName, Me.SerialNo, Me.HSNCode, Me.Qty, Me.Free, Me.Rate, Me.MRP, Me.GrossAmt, Me.DisPer, Me.DisAmt, Me.Description, Me.Amount, Me.TaxableAmt, Me.NonTaxable, Me.CGSTPer, Me.CGSTAmt, Me.SGSTPer, Me.SGSTAmt, Me.IGSTPer, Me.IGSTAmt, Me.CessPer, Me.CessAmt, Me.TaxAmt, Me.NetAmt})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv.DefaultCellStyle = DataGridViewCellStyle21
        Me.dgv.EnableHeadersVisualStyles = False
        Me.dgv.GridColor = System.Drawing.Color.Black
        Me.dgv.Location = New System.Drawing.Point(50, 217)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgv.RowsDefaultCellStyle = DataGridViewCellStyle22
        Me.dgv.RowTemplate.Height = 60
        Me.dgv.Size = New System.Drawing.Size(727, 124)
        Me.dgv.TabIndex = 19
        '
        'SlNo
        '
        Me.SlNo.HeaderText = "SlNo"
        Me.SlNo.Name = "SlNo"
        Me.SlNo.ReadOnly = True
        Me.SlNo.Width = 40
        '
        'ItemCode
        '
        Me.ItemCode.HeaderText = "ItemCode"
        Me.ItemCode.Name = "ItemCode"
        Me.ItemCode.ReadOnly = True
        Me.ItemCode.Visible = False
        Me.ItemCode.Width = 70
        '
        'ItemName
        '
        Me.ItemName.HeaderText = "ItemName"
        Me.ItemName.Name = "ItemName"
        Me.ItemName.ReadOnly = True
        Me.ItemName.Width = 200
        '
        'SerialNo
        '
        Me.SerialNo.HeaderText = "SerialNo"
        Me.SerialNo.Name = "SerialNo"
        Me.SerialNo.ReadOnly = True
        Me.SerialNo.Visible = False
        '
        'HSNCode
        '
        Me.HSNCode.HeaderText = "HSNCode"
        Me.HSNCode.Name = "HSNCode"
        Me.HSNCode.ReadOnly = True
        Me.HSNCode.Visible = False
        '
        'Qty
        '
        Me.Qty.HeaderText = "Qty"
        Me.Qty.Name = "Qty"
        Me.Qty.ReadOnly = True
        Me.Qty.Width = 50
        '
        'Free
        '
        Me.Free.HeaderText = "Free"
        Me.Free.Name = "Free"
        Me.Free.ReadOnly = True
        Me.Free.Visible = False
        Me.Free.Width = 50
        '
        'Rate
        '
        Me.Rate.HeaderText = "Rate"
        Me.Rate.Name = "Rate"
        Me.Rate.ReadOnly = True
        Me.Rate.Width = 60
        '
        'MRP
        '
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.MRP.DefaultCellStyle = DataGridViewCellStyle23
        Me.MRP.HeaderText = "MRP"
        Me.MRP.Name = "MRP"
        Me.MRP.ReadOnly = True
        Me.MRP.Visible = False
        Me.MRP.Width = 60
        '
        'GrossAmt
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GrossAmt.DefaultCellStyle = DataGridViewCellStyle24
        Me.GrossAmt.HeaderText = "GrossAmt"
        Me.GrossAmt.Name = "GrossAmt"
        Me.GrossAmt.ReadOnly = True
        Me.GrossAmt.Visible = False
        Me.GrossAmt.Width = 70
        '
        'DisPer
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DisPer.DefaultCellStyle = DataGridViewCellStyle25
        Me.DisPer.HeaderText = "DistPer"
        Me.DisPer.Name = "DisPer"
        Me.DisPer.ReadOnly = True
        Me.DisPer.Visible = False
        Me.DisPer.Width = 50
        '
        'DisAmt
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DisAmt.DefaultCellStyle = DataGridViewCellStyle26
        Me.DisAmt.HeaderText = "DisAmt"
        Me.DisAmt.Name = "DisAmt"
        Me.DisAmt.ReadOnly = True
        Me.DisAmt.Visible = False
        Me.DisAmt.Width = 60
        '
        'Description
        '
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.Visible = False
        '
        'Amount
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Amount.DefaultCellStyle = DataGridViewCellStyle27
        Me.Amount.HeaderText = "Amount"
        Me.Amount.Name = "Amount"
        Me.Amount.ReadOnly = True
        Me.Amount.Visible = False
        Me.Amount.Width = 80
        '
        'TaxableAmt
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.TaxableAmt.DefaultCellStyle = DataGridViewCellStyle28
        Me.TaxableAmt.HeaderText = "Taxable"
        Me.TaxableAmt.Name = "TaxableAmt"
        Me.TaxableAmt.ReadOnly = True
        Me.TaxableAmt.Width = 70
        '
        'NonTaxable
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NonTaxable.DefaultCellStyle = DataGridViewCellStyle29
        Me.NonTaxable.HeaderText = "NonTaxable"
        Me.NonTaxable.Name = "NonTaxable"
        Me.NonTaxable.ReadOnly = True
        Me.NonTaxable.Visible = False
        Me.NonTaxable.Width = 70
        '
        'CGSTPer
        '
        Me.CGSTPer.HeaderText = "CGSTPer"
        Me.CGSTPer.Name = "CGSTPer"
        Me.CGSTPer.ReadOnly = True
        Me.CGSTPer.Visible = False
        Me.CGSTPer.Width = 60
        '
        'CGSTAmt
        '
        Me.CGSTAmt.HeaderText = "CGSTAmt"
        Me.CGSTAmt.Name = "CGSTAmt"
        Me.CGSTAmt.ReadOnly = True
        Me.CGSTAmt.Visible = False
        Me.CGSTAmt.Width = 70
        '
        'SGSTPer
        '
        Me.SGSTPer.HeaderText = "SGSTPer"
        Me.SGSTPer.Name = "SGSTPer"
        Me.SGSTPer.ReadOnly = True
        Me.SGSTPer.Visible = False
        Me.SGSTPer.Width = 60
        '
        'SGSTAmt
        '
        Me.SGSTAmt.HeaderText = "SGSTAmt"
        Me.SGSTAmt.Name = "SGSTAmt"
        Me.SGSTAmt.ReadOnly = True
        Me.SGSTAmt.Visible = False
        Me.SGSTAmt.Width = 70
        '
        'IGSTPer
        '
        Me.IGSTPer.HeaderText = "IGSTPer"
        Me.IGSTPer.Name = "IGSTPer"
        Me.IGSTPer.ReadOnly = True
        Me.IGSTPer.Visible = False
        Me.IGSTPer.Width = 60
        '
        'IGSTAmt
        '
        Me.IGSTAmt.HeaderText = "IGSTAmt"
        Me.IGSTAmt.Name = "IGSTAmt"
        Me.IGSTAmt.ReadOnly = True
        Me.IGSTAmt.Visible = False
        Me.IGSTAmt.Width = 70
        '
        'CessPer
        '
        Me.CessPer.HeaderText = "CessPer"
        Me.CessPer.Name = "CessPer"
        Me.CessPer.ReadOnly = True
        Me.CessPer.Visible = False
        '
        'CessAmt
        '
        Me.CessAmt.HeaderText = "CessAmt"
        Me.CessAmt.Name = "CessAmt"
        Me.CessAmt.ReadOnly = True
        Me.CessAmt.Visible = False
        '
        'TaxAmt
        '
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.TaxAmt.DefaultCellStyle = DataGridViewCellStyle30
        Me.TaxAmt.HeaderText = "TaxAmt"
        Me.TaxAmt.Name = "TaxAmt"
        Me.TaxAmt.ReadOnly = True
        Me.TaxAmt.Width = 60
        '
        'NetAmt
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NetAmt.DefaultCellStyle = DataGridViewCellStyle31
        Me.NetAmt.HeaderText = "NetAmt"
        Me.NetAmt.Name = "NetAmt"
        Me.NetAmt.ReadOnly = True
        Me.NetAmt.Width = 80
        '
        'BillAmount
        '
        Me.BillAmount.AutoSize = True
        Me.BillAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BillAmount.Location = New System.Drawing.Point(521, 434)
        Me.BillAmount.Name = "BillAmount"
        Me.BillAmount.Size = New System.Drawing.Size(110, 20)
        Me.BillAmount.TabIndex = 4
        Me.BillAmount.Tag = "Footer"
        Me.BillAmount.Text = "Bill Amount :"
        '
        'Declaration
        '
        Me.Declaration.AutoSize = True
        Me.Declaration.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Declaration.Location = New System.Drawing.Point(73, 491)
        Me.Declaration.Name = "Declaration"
        Me.Declaration.Size = New System.Drawing.Size(67, 14)
        Me.Declaration.TabIndex = 4
        Me.Declaration.Tag = "Footer"
        Me.Declaration.Text = "Declaration"
        Me.Declaration.Visible = False
        '
        'MOP
        '
        Me.MOP.AutoSize = True
        Me.MOP.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.MOP.Location = New System.Drawing.Point(420, 161)
        Me.MOP.Name = "MOP"
        Me.MOP.Size = New System.Drawing.Size(115, 18)
        Me.MOP.TabIndex = 0
        Me.MOP.Tag = "Header"
        Me.MOP.Text = "MOP                   :"
        '
        'InvoiceDate
        '
        Me.InvoiceDate.AutoSize = True
        Me.InvoiceDate.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.InvoiceDate.Location = New System.Drawing.Point(420, 142)
        Me.InvoiceDate.Name = "InvoiceDate"
        Me.InvoiceDate.Size = New System.Drawing.Size(112, 18)
        Me.InvoiceDate.TabIndex = 0
        Me.InvoiceDate.Tag = "Header"
        Me.InvoiceDate.Text = "Date                  :"
        '
        'InvoiceNo
        '
        Me.InvoiceNo.AutoSize = True
        Me.InvoiceNo.Font = New System.Drawing.Font("Trebuchet MS", 9.75!)
        Me.InvoiceNo.Location = New System.Drawing.Point(420, 122)
        Me.InvoiceNo.Name = "InvoiceNo"
        Me.InvoiceNo.Size = New System.Drawing.Size(110, 18)
        Me.InvoiceNo.TabIndex = 0
        Me.InvoiceNo.Tag = "Header"
        Me.InvoiceNo.Text = "Invoice No         :"
        '
        'CompanyAddress
        '
        Me.CompanyAddress.AutoSize = True
        Me.CompanyAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompanyAddress.Location = New System.Drawing.Point(390, 95)
        Me.CompanyAddress.Name = "CompanyAddress"
        Me.CompanyAddress.Size = New System.Drawing.Size(79, 16)
        Me.CompanyAddress.TabIndex = 0
        Me.CompanyAddress.Tag = "Header"
        Me.CompanyAddress.Text = "Kerala,India"
        '
        'CompanyName
        '
        Me.CompanyName.AutoSize = True
        Me.CompanyName.Font = New System.Drawing.Font("Georgia", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompanyName.Location = New System.Drawing.Point(285, 56)
        Me.CompanyName.Name = "CompanyName"
        Me.CompanyName.Size = New System.Drawing.Size(264, 31)
        Me.CompanyName.TabIndex = 0
        Me.CompanyName.Tag = "Header"
        Me.CompanyName.Text = "DEMO COMPANY"
        '
        'Box1
        '
        Me.Box1.BackColor = System.Drawing.Color.Transparent
        Me.Box1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box1.Location = New System.Drawing.Point(50, 118)
        Me.Box1.Name = "Box1"
        Me.Box1.Size = New System.Drawing.Size(364, 97)
        Me.Box1.TabIndex = 22
        Me.Box1.TabStop = False
        '
        'Box2
        '
        Me.Box2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box2.Location = New System.Drawing.Point(414, 118)
        Me.Box2.Name = "Box2"
        Me.Box2.Size = New System.Drawing.Size(363, 97)
        Me.Box2.TabIndex = 23
        Me.Box2.TabStop = False
        '
        'Box4
        '
        Me.Box4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box4.Location = New System.Drawing.Point(623, 72)
        Me.Box4.Name = "Box4"
        Me.Box4.Size = New System.Drawing.Size(87, 24)
        Me.Box4.TabIndex = 25
        Me.Box4.TabStop = False
        Me.Box4.Visible = False
        '
        'Box3
        '
        Me.Box3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box3.Location = New System.Drawing.Point(78, 65)
        Me.Box3.Name = "Box3"
        Me.Box3.Size = New System.Drawing.Size(74, 31)
        Me.Box3.TabIndex = 24
        Me.Box3.TabStop = False
        Me.Box3.Visible = False
        '
        'Box5
        '
        Me.Box5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box5.Location = New System.Drawing.Point(180, 474)
        Me.Box5.Name = "Box5"
        Me.Box5.Size = New System.Drawing.Size(100, 50)
        Me.Box5.TabIndex = 26
        Me.Box5.TabStop = False
        Me.Box5.Visible = False
        '
        'Box6
        '
        Me.Box6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box6.Location = New System.Drawing.Point(302, 474)
        Me.Box6.Name = "Box6"
        Me.Box6.Size = New System.Drawing.Size(100, 50)
        Me.Box6.TabIndex = 27
        Me.Box6.TabStop = False
        Me.Box6.Visible = False
        '
        'Box7
        '
        Me.Box7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Box7.Location = New System.Drawing.Point(429, 474)
        Me.Box7.Name = "Box7"
        Me.Box7.Size = New System.Drawing.Size(100, 50)
        Me.Box7.TabIndex = 28
        Me.Box7.TabStop = False
        Me.Box7.Visible = False
        '
        'gbControl
        '
        Me.gbControl.Controls.Add(Me.Label6)
        Me.gbControl.Controls.Add(Me.lblBold)
        Me.gbControl.Controls.Add(Me.btnUpdate)
        Me.gbControl.Controls.Add(Me.cboFont)
        Me.gbControl.Controls.Add(Me.chkBold)
        Me.gbControl.Controls.Add(Me.lblWidth)
        Me.gbControl.Controls.Add(Me.lblY)
        Me.gbControl.Controls.Add(Me.lblX)
        Me.gbControl.Controls.Add(Me.txtWidth)
        Me.gbControl.Controls.Add(Me.txtY)
        Me.gbControl.Controls.Add(Me.txtX)
        Me.gbControl.Controls.Add(Me.lblSize)
        Me.gbControl.Controls.Add(Me.txtSize)
        Me.gbControl.Controls.Add(Me.lblFont)
        Me.gbControl.Controls.Add(Me.txtCaption)
        Me.gbControl.Location = New System.Drawing.Point(1057, 250)
        Me.gbControl.Name = "gbControl"
        Me.gbControl.Size = New System.Drawing.Size(190, 209)
        Me.gbControl.TabIndex = 31
        Me.gbControl.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Caption :"
        '
        'lblBold
        '
        Me.lblBold.AutoSize = True
        Me.lblBold.Location = New System.Drawing.Point(149, 86)
        Me.lblBold.Name = "lblBold"
        Me.lblBold.Size = New System.Drawing.Size(34, 13)
        Me.lblBold.TabIndex = 18
        Me.lblBold.Text = "Bold :"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(56, 176)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 17
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(6, 102)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(100, 21)
        Me.cboFont.TabIndex = 16
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        Me.chkBold.Location = New System.Drawing.Point(158, 105)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(15, 14)
        Me.chkBold.TabIndex = 13
        Me.chkBold.UseVisualStyleBackColor = True
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(114, 131)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(41, 13)
        Me.lblWidth.TabIndex = 12
        Me.lblWidth.Text = "Width :"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(74, 131)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(20, 13)
        Me.lblY.TabIndex = 11
        Me.lblY.Text = "Y :"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(21, 132)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(20, 13)
        Me.lblX.TabIndex = 10
        Me.lblX.Text = "X :"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(113, 148)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(50, 20)
        Me.txtWidth.TabIndex = 8
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(66, 148)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(40, 20)
        Me.txtY.TabIndex = 7
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(20, 148)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(40, 20)
        Me.txtX.TabIndex = 6
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(107, 86)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(33, 13)
        Me.lblSize.TabIndex = 4
        Me.lblSize.Text = "Size :"
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(109, 102)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(40, 20)
        Me.txtSize.TabIndex = 3
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(7, 86)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(34, 13)
        Me.lblFont.TabIndex = 2
        Me.lblFont.Text = "Font :"
        '
        'txtCaption
        '
        Me.txtCaption.Location = New System.Drawing.Point(6, 33)
        Me.txtCaption.Multiline = True
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(175, 48)
        Me.txtCaption.TabIndex = 0
        '
        'gbLogo
        '
        Me.gbLogo.Controls.Add(Me.lblLY)
        Me.gbLogo.Controls.Add(Me.lblLWidth)
        Me.gbLogo.Controls.Add(Me.lblLHeight)
        Me.gbLogo.Controls.Add(Me.txtLWidth)
        Me.gbLogo.Controls.Add(Me.txtLHeight)
        Me.gbLogo.Controls.Add(Me.txtLX)
        Me.gbLogo.Controls.Add(Me.btnBrowse)
        Me.gbLogo.Controls.Add(Me.txtPath)
        Me.gbLogo.Controls.Add(Me.btnUpdate2)
        Me.gbLogo.Controls.Add(Me.lblLX)
        Me.gbLogo.Controls.Add(Me.lblBrowseLogo)
        Me.gbLogo.Controls.Add(Me.txtLY)
        Me.gbLogo.Location = New System.Drawing.Point(1056, 250)
        Me.gbLogo.Name = "gbLogo"
        Me.gbLogo.Size = New System.Drawing.Size(190, 170)
        Me.gbLogo.TabIndex = 33
        Me.gbLogo.TabStop = False
        Me.gbLogo.Visible = False
        '
        'lblLY
        '
        Me.lblLY.AutoSize = True
        Me.lblLY.Location = New System.Drawing.Point(91, 115)
        Me.lblLY.Name = "lblLY"
        Me.lblLY.Size = New System.Drawing.Size(20, 13)
        Me.lblLY.TabIndex = 40
        Me.lblLY.Text = "Y :"
        '
        'lblLWidth
        '
        Me.lblLWidth.AutoSize = True
        Me.lblLWidth.Location = New System.Drawing.Point(25, 64)
        Me.lblLWidth.Name = "lblLWidth"
        Me.lblLWidth.Size = New System.Drawing.Size(41, 13)
        Me.lblLWidth.TabIndex = 39
        Me.lblLWidth.Text = "Width :"
        '
        'lblLHeight
        '
        Me.lblLHeight.AutoSize = True
        Me.lblLHeight.Location = New System.Drawing.Point(113, 67)
        Me.lblLHeight.Name = "lblLHeight"
        Me.lblLHeight.Size = New System.Drawing.Size(44, 13)
        Me.lblLHeight.TabIndex = 37
        Me.lblLHeight.Text = "Height :"
        '
        'txtLWidth
        '
        Me.txtLWidth.Location = New System.Drawing.Point(27, 80)
        Me.txtLWidth.Name = "txtLWidth"
        Me.txtLWidth.Size = New System.Drawing.Size(50, 20)
        Me.txtLWidth.TabIndex = 36
        '
        'txtLHeight
        '
        Me.txtLHeight.Location = New System.Drawing.Point(115, 83)
        Me.txtLHeight.Name = "txtLHeight"
        Me.txtLHeight.Size = New System.Drawing.Size(50, 20)
        Me.txtLHeight.TabIndex = 35
        '
        'txtLX
        '
        Me.txtLX.Location = New System.Drawing.Point(27, 112)
        Me.txtLX.Name = "txtLX"
        Me.txtLX.Size = New System.Drawing.Size(50, 20)
        Me.txtLX.TabIndex = 34
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(152, 29)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 33
        Me.btnBrowse.Text = ">"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(9, 31)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(140, 20)
        Me.txtPath.TabIndex = 32
        '
        'btnUpdate2
        '
        Me.btnUpdate2.Location = New System.Drawing.Point(58, 141)
        Me.btnUpdate2.Name = "btnUpdate2"
        Me.btnUpdate2.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate2.TabIndex = 30
        Me.btnUpdate2.Text = "Update"
        Me.btnUpdate2.UseVisualStyleBackColor = True
        '
        'lblLX
        '
        Me.lblLX.AutoSize = True
        Me.lblLX.Location = New System.Drawing.Point(5, 115)
        Me.lblLX.Name = "lblLX"
        Me.lblLX.Size = New System.Drawing.Size(20, 13)
        Me.lblLX.TabIndex = 29
        Me.lblLX.Text = "X :"
        '
        'lblBrowseLogo
        '
        Me.lblBrowseLogo.AutoSize = True
        Me.lblBrowseLogo.Location = New System.Drawing.Point(10, 14)
        Me.lblBrowseLogo.Name = "lblBrowseLogo"
        Me.lblBrowseLogo.Size = New System.Drawing.Size(75, 13)
        Me.lblBrowseLogo.TabIndex = 26
        Me.lblBrowseLogo.Text = "Browse Logo :"
        '
        'txtLY
        '
        Me.txtLY.Location = New System.Drawing.Point(115, 112)
        Me.txtLY.Name = "txtLY"
        Me.txtLY.Size = New System.Drawing.Size(50, 20)
        Me.txtLY.TabIndex = 25
        '
        'gbDetail
        '
        Me.gbDetail.Controls.Add(Me.cboAlignment)
        Me.gbDetail.Controls.Add(Me.btnUpdate1)
        Me.gbDetail.Controls.Add(Me.lblWidth1)
        Me.gbDetail.Controls.Add(Me.lblCaption1)
        Me.gbDetail.Controls.Add(Me.txtWidth1)
        Me.gbDetail.Controls.Add(Me.txtCaption1)
        Me.gbDetail.Location = New System.Drawing.Point(1057, 263)
        Me.gbDetail.Name = "gbDetail"
        Me.gbDetail.Size = New System.Drawing.Size(190, 162)
        Me.gbDetail.TabIndex = 32
        Me.gbDetail.TabStop = False
        Me.gbDetail.Visible = False
        '
        'cboAlignment
        '
        Me.cboAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlignment.FormattingEnabled = True
        Me.cboAlignment.Items.AddRange(New Object() {"Alignment", "Left", "Center", "Right"})
        Me.cboAlignment.Location = New System.Drawing.Point(100, 94)
        Me.cboAlignment.Name = "cboAlignment"
        Me.cboAlignment.Size = New System.Drawing.Size(80, 21)
        Me.cboAlignment.TabIndex = 31
        '
        'btnUpdate1
        '
        Me.btnUpdate1.Location = New System.Drawing.Point(58, 132)
        Me.btnUpdate1.Name = "btnUpdate1"
        Me.btnUpdate1.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate1.TabIndex = 30
        Me.btnUpdate1.Text = "Update"
        Me.btnUpdate1.UseVisualStyleBackColor = True
        '
        'lblWidth1
        '
        Me.lblWidth1.AutoSize = True
        Me.lblWidth1.Location = New System.Drawing.Point(9, 98)
        Me.lblWidth1.Name = "lblWidth1"
        Me.lblWidth1.Size = New System.Drawing.Size(41, 13)
        Me.lblWidth1.TabIndex = 29
        Me.lblWidth1.Text = "Width :"
        '
        'lblCaption1
        '
        Me.lblCaption1.AutoSize = True
        Me.lblCaption1.Location = New System.Drawing.Point(9, 16)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(49, 13)
        Me.lblCaption1.TabIndex = 26
        Me.lblCaption1.Text = "Caption :"
        '
        'txtWidth1
        '
        Me.txtWidth1.Location = New System.Drawing.Point(53, 95)
        Me.txtWidth1.Name = "txtWidth1"
        Me.txtWidth1.Size = New System.Drawing.Size(40, 20)
        Me.txtWidth1.TabIndex = 25
        '
        'txtCaption1
        '
        Me.txtCaption1.Location = New System.Drawing.Point(8, 32)
        Me.txtCaption1.Multiline = True
        Me.txtCaption1.Name = "txtCaption1"
        Me.txtCaption1.Size = New System.Drawing.Size(175, 48)
        Me.txtCaption1.TabIndex = 19
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1255, 25)
        Me.ToolStrip.TabIndex = 34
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
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'gbBox
        '
        Me.gbBox.Controls.Add(Me.Label2)
        Me.gbBox.Controls.Add(Me.txtHeight3)
        Me.gbBox.Controls.Add(Me.btnUpdate3)
        Me.gbBox.Controls.Add(Me.Label3)
        Me.gbBox.Controls.Add(Me.Label4)
        Me.gbBox.Controls.Add(Me.Label5)
        Me.gbBox.Controls.Add(Me.txtWidth3)
        Me.gbBox.Controls.Add(Me.txtY3)
        Me.gbBox.Controls.Add(Me.txtX3)
        Me.gbBox.Location = New System.Drawing.Point(1057, 256)
        Me.gbBox.Name = "gbBox"
        Me.gbBox.Size = New System.Drawing.Size(190, 182)
        Me.gbBox.TabIndex = 36
        Me.gbBox.TabStop = False
        Me.gbBox.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(100, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Height :"
        '
        'txtHeight3
        '
        Me.txtHeight3.Location = New System.Drawing.Point(98, 88)
        Me.txtHeight3.Name = "txtHeight3"
        Me.txtHeight3.Size = New System.Drawing.Size(75, 20)
        Me.txtHeight3.TabIndex = 18
        '
        'btnUpdate3
        '
        Me.btnUpdate3.Location = New System.Drawing.Point(61, 139)
        Me.btnUpdate3.Name = "btnUpdate3"
        Me.btnUpdate3.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate3.TabIndex = 17
        Me.btnUpdate3.Text = "Update"
        Me.btnUpdate3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Width :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(101, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Y :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "X :"
        '
        'txtWidth3
        '
        Me.txtWidth3.Location = New System.Drawing.Point(17, 88)
        Me.txtWidth3.Name = "txtWidth3"
        Me.txtWidth3.Size = New System.Drawing.Size(75, 20)
        Me.txtWidth3.TabIndex = 8
        '
        'txtY3
        '
        Me.txtY3.Location = New System.Drawing.Point(98, 46)
        Me.txtY3.Name = "txtY3"
        Me.txtY3.Size = New System.Drawing.Size(40, 20)
        Me.txtY3.TabIndex = 7
        '
        'txtX3
        '
        Me.txtX3.Location = New System.Drawing.Point(18, 46)
        Me.txtX3.Name = "txtX3"
        Me.txtX3.Size = New System.Drawing.Size(40, 20)
        Me.txtX3.TabIndex = 6
        '
        'frmHalfA4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1255, 624)
        Me.Controls.Add(Me.tv)
        Me.Controls.Add(Me.gbSettings)
        Me.Controls.Add(Me.plMain)
        Me.Controls.Add(Me.gbControl)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.gbLogo)
        Me.Controls.Add(Me.gbBox)
        Me.Controls.Add(Me.gbDetail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHalfA4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Windows [Half A4] Print"
        Me.gbSettings.ResumeLayout(False)
        Me.gbSettings.PerformLayout()
        CType(Me.UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.plMain.ResumeLayout(False)
        Me.pl.ResumeLayout(False)
        Me.pl.PerformLayout()
        CType(Me.CompanyLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Box7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbControl.ResumeLayout(False)
        Me.gbControl.PerformLayout()
        Me.gbLogo.ResumeLayout(False)
        Me.gbLogo.PerformLayout()
        Me.gbDetail.ResumeLayout(False)
        Me.gbDetail.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.gbBox.ResumeLayout(False)
        Me.gbBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
