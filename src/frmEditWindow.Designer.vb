<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditWindow))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Category")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Manufacturer")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Item")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Account Group")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ledger")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Customer")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Supplier")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Salesman")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("HSN Code")
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Area")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Masters", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode35, TreeNode8, TreeNode9, TreeNode10})
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Opening Stock")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sales")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Petty Sales")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("POS")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Quotation")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sales Return")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sales Order")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Purchase")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Local Purchase")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Purchase Return")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Purchase Order")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Delivery Note")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Receipt Note")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Receipt")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Payment")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Journal")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Contra")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Credit Note")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Debit Note")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Physical Stock")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Production")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Service Receipt")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Transactions", New System.Windows.Forms.TreeNode() {TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24, TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33})
        Me.grd = New FlexCell.Grid()
        Me.trvMain = New System.Windows.Forms.TreeView()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExcelToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.PDFToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.pbx = New System.Windows.Forms.PictureBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblItem = New System.Windows.Forms.Label()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.txtNarration = New System.Windows.Forms.TextBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.ToolStrip.SuspendLayout()
        CType(Me.pbx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grd.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grd.CheckedImage = CType(resources.GetObject("grd.CheckedImage"), System.Drawing.Bitmap)
        Me.grd.Cols = 1
        Me.grd.DisplayRowArrow = True
        Me.grd.DisplayRowNumber = True
        Me.grd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.GridColor = System.Drawing.Color.LightGray
        Me.grd.Location = New System.Drawing.Point(193, 65)
        Me.grd.MultiSelect = False
        Me.grd.Name = "grd"
        Me.grd.NullText = ""
        Me.grd.Rows = 1
        Me.grd.SelectionMode = FlexCell.SelectionModeEnum.ByRow
        Me.grd.Size = New System.Drawing.Size(803, 550)
        Me.grd.TabIndex = 1
        Me.grd.UncheckedImage = CType(resources.GetObject("grd.UncheckedImage"), System.Drawing.Bitmap)
        '
        'trvMain
        '
        Me.trvMain.FullRowSelect = True
        Me.trvMain.HideSelection = False
        Me.trvMain.HotTracking = True
        Me.trvMain.Location = New System.Drawing.Point(6, 65)
        Me.trvMain.Name = "trvMain"
        TreeNode1.Name = "Category"
        TreeNode1.Tag = "Category"
        TreeNode1.Text = "Category"
        TreeNode2.Name = "Manufacturer"
        TreeNode2.Tag = "Manufacturer"
        TreeNode2.Text = "Manufacturer"
        TreeNode3.Name = "Item"
        TreeNode3.Tag = "Item"
        TreeNode3.Text = "Item"
        TreeNode4.Name = "AccountGroup"
        TreeNode4.Tag = "AccountGroup"
        TreeNode4.Text = "Account Group"
        TreeNode5.Name = "Ledger"
        TreeNode5.Tag = "Ledger"
        TreeNode5.Text = "Ledger"
        TreeNode6.Name = "Customer"
        TreeNode6.Tag = "Customer"
        TreeNode6.Text = "Customer"
        TreeNode7.Name = "Supplier"
        TreeNode7.Tag = "Supplier"
        TreeNode7.Text = "Supplier"
        TreeNode35.Name = "Area"
        TreeNode35.Tag = "Area"
        TreeNode35.Text = "Area"
        TreeNode8.Name = "Salesman"
        TreeNode8.Tag = "Salesman"
        TreeNode8.Text = "Salesman"
        TreeNode9.Name = "HSNCODE"
        TreeNode9.Tag = "HSN"
        TreeNode9.Text = "HSN Code"
        TreeNode10.Name = "Users"
        TreeNode10.Tag = "Users"
        TreeNode10.Text = "Users"
        TreeNode11.Name = "Masters"
        TreeNode11.Text = "Masters"
        TreeNode12.Name = "OpeningStock"
        TreeNode12.Tag = "OpeningStock"
        TreeNode12.Text = "Opening Stock"
        TreeNode13.Name = "Sales"
        TreeNode13.Tag = "Sales"
        TreeNode13.Text = "Sales"
        TreeNode14.Name = "PettySales"
        TreeNode14.Tag = "PettySales"
        TreeNode14.Text = "Petty Sales"
        TreeNode15.Name = "POS"
        TreeNode15.Tag = "POS"
        TreeNode15.Text = "POS"
        TreeNode16.Name = "Quotation"
        TreeNode16.Tag = "Quotation"
        TreeNode16.Text = "Quotation"
        TreeNode17.Name = "SalesReturn"
        TreeNode17.Tag = "SalesReturn"
        TreeNode17.Text = "Sales Return"
        TreeNode18.Name = "SalesOrder"
        TreeNode18.Tag = "SalesOrder"
        TreeNode18.Text = "Sales Order"
        TreeNode19.Name = "Purchase"
        TreeNode19.Tag = "Purchase"
        TreeNode19.Text = "Purchase"
        TreeNode20.Name = "LocalPurchase"
        TreeNode20.Tag = "LocalPurchase"
        TreeNode20.Text = "Local Purchase"
        TreeNode21.Name = "PurchaseReturn"
        TreeNode21.Tag = "PurchaseReturn"
        TreeNode21.Text = "Purchase Return"
        TreeNode22.Name = "PurchaseOrder"
        TreeNode22.Tag = "PurchaseOrder"
        TreeNode22.Text = "Purchase Order"
        TreeNode23.Name = "DeliveryNote"
        TreeNode23.Tag = "DeliveryNote"
        TreeNode23.Text = "Delivery Note"
        TreeNode24.Name = "ReceiptNote"
        TreeNode24.Tag = "ReceiptNote"
        TreeNode24.Text = "Receipt Note"
        TreeNode25.Name = "Receipt"
        TreeNode25.Tag = "Receipt"
        TreeNode25.Text = "Receipt"
        TreeNode26.Name = "Payment"
        TreeNode26.Tag = "Payment"
        TreeNode26.Text = "Payment"
        TreeNode27.Name = "Journal"
        TreeNode27.Tag = "Journal"
        TreeNode27.Text = "Journal"
        TreeNode28.Name = "Contra"
        TreeNode28.Tag = "Contra"
        TreeNode28.Text = "Contra"
        TreeNode29.Name = "CreditNote"
        TreeNode29.Tag = "CreditNote"
        TreeNode29.Text = "Credit Note"
        TreeNode30.Name = "DebitNote"
        TreeNode30.Tag = "DebitNote"
        TreeNode30.Text = "Debit Note"
        TreeNode31.Name = "PhysicalStock"
        TreeNode31.Tag = "PhysicalStock"
        TreeNode31.Text = "Physical Stock"
        TreeNode32.Name = "Production"
        TreeNode32.Tag = "Production"
        TreeNode32.Text = "Production"
        TreeNode33.Name = "ServiceReceipt"
        TreeNode33.Tag = "Service"
        TreeNode33.Text = "Service Receipt"
        TreeNode34.Name = "Transactions"
        TreeNode34.Text = "Transactions"
        Me.trvMain.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode34})
        Me.trvMain.Size = New System.Drawing.Size(179, 550)
        Me.trvMain.TabIndex = 0
        '
        'ToolStrip
        '
        Me.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.DeleteToolStripButton, Me.CancelToolStripButton, Me.ToolStripSeparator3, Me.ExcelToolStrip, Me.PDFToolStrip, Me.ToolStripSeparator4, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(243, 25)
        Me.ToolStrip.TabIndex = 7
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
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open"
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
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteToolStripButton.Text = "Delete"
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CancelToolStripButton.Image = My.Resources.Resources.Cancel
        Me.CancelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        Me.CancelToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CancelToolStripButton.Text = "Cancel"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ExcelToolStrip
        '
        Me.ExcelToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExcelToolStrip.Image = My.Resources.Resources.Excel
        Me.ExcelToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExcelToolStrip.Name = "ExcelToolStrip"
        Me.ExcelToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.ExcelToolStrip.Text = "Excel"
        '
        'PDFToolStrip
        '
        Me.PDFToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PDFToolStrip.Image = My.Resources.Resources.PDF
        Me.PDFToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PDFToolStrip.Name = "PDFToolStrip"
        Me.PDFToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.PDFToolStrip.Text = "PDF"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'btnShow
        '
        Me.btnShow.Location = New System.Drawing.Point(859, 38)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(75, 22)
        Me.btnShow.TabIndex = 6
        Me.btnShow.Text = "Show"
        Me.ToolTip.SetToolTip(Me.btnShow, "F5 to Show")
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = "dd-MMM-yyyy"
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(753, 13)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(100, 20)
        Me.dtpFrom.TabIndex = 3
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = "dd-MMM-yyyy"
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(753, 39)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(100, 20)
        Me.dtpTo.TabIndex = 5
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(714, 17)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 13)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "From :"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(723, 43)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(26, 13)
        Me.lblTo.TabIndex = 4
        Me.lblTo.Text = "To :"
        '
        'pbx
        '
        Me.pbx.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pbx.Location = New System.Drawing.Point(193, 65)
        Me.pbx.Name = "pbx"
        Me.pbx.Size = New System.Drawing.Size(803, 550)
        Me.pbx.TabIndex = 13
        Me.pbx.TabStop = False
        '
        'ToolTip
        '
        Me.ToolTip.IsBalloon = True
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Location = New System.Drawing.Point(495, 41)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(61, 13)
        Me.lblItem.TabIndex = 14
        Me.lblItem.Text = "Item Code :"
        '
        'txtItem
        '
        Me.txtItem.Location = New System.Drawing.Point(559, 38)
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(150, 20)
        Me.txtItem.TabIndex = 15
        '
        'txtNarration
        '
        Me.txtNarration.Location = New System.Drawing.Point(559, 13)
        Me.txtNarration.Name = "txtNarration"
        Me.txtNarration.Size = New System.Drawing.Size(150, 20)
        Me.txtNarration.TabIndex = 17
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(493, 16)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(56, 13)
        Me.lblNote.TabIndex = 18
        Me.lblNote.Text = "Narration :"
        '
        'txtItemName
        '
        Me.txtItemName.Location = New System.Drawing.Point(330, 38)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(150, 20)
        Me.txtItemName.TabIndex = 20
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(262, 41)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(64, 13)
        Me.lblItemName.TabIndex = 19
        Me.lblItemName.Text = "Item Name :"
        '
        'frmEditWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 621)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.lblItemName)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.txtNarration)
        Me.Controls.Add(Me.txtItem)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.trvMain)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.pbx)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmEditWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Analysis Window"
        Me.ToolTip.SetToolTip(Me, "F5 to Show")
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        CType(Me.pbx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grd As FlexCell.Grid
    Friend WithEvents trvMain As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents pbx As System.Windows.Forms.PictureBox
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExcelToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents PDFToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents txtItem As System.Windows.Forms.TextBox
    Friend WithEvents txtNarration As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents lblItemName As System.Windows.Forms.Label
End Class
