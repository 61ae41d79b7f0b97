<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLabelDesigner
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLabelDesigner))
        Me.gbSettings = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRows = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCols = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLabelWidth = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLabelHeight = New System.Windows.Forms.TextBox
        Me.txtStartLocation = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtMarginL = New System.Windows.Forms.TextBox
        Me.btnPageHeight = New System.Windows.Forms.Button
        Me.lblMargin = New System.Windows.Forms.Label
        Me.txtMarginT = New System.Windows.Forms.TextBox
        Me.plMain = New System.Windows.Forms.Panel
        Me.pl = New System.Windows.Forms.Panel
        Me.BarCode = New System.Windows.Forms.PictureBox
        Me.BatchCode = New System.Windows.Forms.Label
        Me.MRP = New System.Windows.Forms.Label
        Me.ItemCode = New System.Windows.Forms.Label
        Me.Rate = New System.Windows.Forms.Label
        Me.ItemName = New System.Windows.Forms.Label
        Me.CompanyName = New System.Windows.Forms.Label
        Me.gbControl = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblBold = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.cboFont = New System.Windows.Forms.ComboBox
        Me.chkBold = New System.Windows.Forms.CheckBox
        Me.lblWidth = New System.Windows.Forms.Label
        Me.lblY = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.txtY = New System.Windows.Forms.TextBox
        Me.txtX = New System.Windows.Forms.TextBox
        Me.lblSize = New System.Windows.Forms.Label
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.lblFont = New System.Windows.Forms.Label
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.chkCompany = New System.Windows.Forms.CheckBox
        Me.chkItemName = New System.Windows.Forms.CheckBox
        Me.chkItemCode = New System.Windows.Forms.CheckBox
        Me.chkMRP = New System.Windows.Forms.CheckBox
        Me.chkRate = New System.Windows.Forms.CheckBox
        Me.chkBatchCode = New System.Windows.Forms.CheckBox
        Me.gbSettings.SuspendLayout()
        Me.plMain.SuspendLayout()
        Me.pl.SuspendLayout()
        CType(Me.BarCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbControl.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSettings
        '
        Me.gbSettings.Controls.Add(Me.Label4)
        Me.gbSettings.Controls.Add(Me.txtRows)
        Me.gbSettings.Controls.Add(Me.Label5)
        Me.gbSettings.Controls.Add(Me.txtCols)
        Me.gbSettings.Controls.Add(Me.Label3)
        Me.gbSettings.Controls.Add(Me.txtLabelWidth)
        Me.gbSettings.Controls.Add(Me.Label2)
        Me.gbSettings.Controls.Add(Me.Label1)
        Me.gbSettings.Controls.Add(Me.txtLabelHeight)
        Me.gbSettings.Controls.Add(Me.txtStartLocation)
        Me.gbSettings.Controls.Add(Me.Label10)
        Me.gbSettings.Controls.Add(Me.txtMarginL)
        Me.gbSettings.Controls.Add(Me.btnPageHeight)
        Me.gbSettings.Controls.Add(Me.lblMargin)
        Me.gbSettings.Controls.Add(Me.txtMarginT)
        Me.gbSettings.Location = New System.Drawing.Point(696, 23)
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.Size = New System.Drawing.Size(190, 213)
        Me.gbSettings.TabIndex = 28
        Me.gbSettings.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Rows :"
        '
        'txtRows
        '
        Me.txtRows.Location = New System.Drawing.Point(11, 136)
        Me.txtRows.Name = "txtRows"
        Me.txtRows.Size = New System.Drawing.Size(50, 20)
        Me.txtRows.TabIndex = 52
        Me.txtRows.Text = "13"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(129, 121)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Cols:"
        '
        'txtCols
        '
        Me.txtCols.Location = New System.Drawing.Point(131, 136)
        Me.txtCols.Name = "txtCols"
        Me.txtCols.Size = New System.Drawing.Size(50, 20)
        Me.txtCols.TabIndex = 48
        Me.txtCols.Text = "5"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Width :"
        '
        'txtLabelWidth
        '
        Me.txtLabelWidth.Location = New System.Drawing.Point(10, 83)
        Me.txtLabelWidth.Name = "txtLabelWidth"
        Me.txtLabelWidth.Size = New System.Drawing.Size(51, 20)
        Me.txtLabelWidth.TabIndex = 46
        Me.txtLabelWidth.Text = "155"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(127, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Height :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(125, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Start Loc :"
        '
        'txtLabelHeight
        '
        Me.txtLabelHeight.Location = New System.Drawing.Point(131, 83)
        Me.txtLabelHeight.Name = "txtLabelHeight"
        Me.txtLabelHeight.Size = New System.Drawing.Size(50, 20)
        Me.txtLabelHeight.TabIndex = 43
        Me.txtLabelHeight.Text = "84"
        '
        'txtStartLocation
        '
        Me.txtStartLocation.Location = New System.Drawing.Point(129, 33)
        Me.txtStartLocation.Name = "txtStartLocation"
        Me.txtStartLocation.Size = New System.Drawing.Size(50, 20)
        Me.txtStartLocation.TabIndex = 42
        Me.txtStartLocation.Text = "1,1"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Margin L :"
        '
        'txtMarginL
        '
        Me.txtMarginL.Location = New System.Drawing.Point(11, 33)
        Me.txtMarginL.Name = "txtMarginL"
        Me.txtMarginL.Size = New System.Drawing.Size(50, 20)
        Me.txtMarginL.TabIndex = 40
        Me.txtMarginL.Text = "30"
        '
        'btnPageHeight
        '
        Me.btnPageHeight.Location = New System.Drawing.Point(57, 173)
        Me.btnPageHeight.Name = "btnPageHeight"
        Me.btnPageHeight.Size = New System.Drawing.Size(75, 23)
        Me.btnPageHeight.TabIndex = 33
        Me.btnPageHeight.Text = "Update"
        Me.btnPageHeight.UseVisualStyleBackColor = True
        '
        'lblMargin
        '
        Me.lblMargin.AutoSize = True
        Me.lblMargin.Location = New System.Drawing.Point(66, 16)
        Me.lblMargin.Name = "lblMargin"
        Me.lblMargin.Size = New System.Drawing.Size(55, 13)
        Me.lblMargin.TabIndex = 17
        Me.lblMargin.Text = "Margin T :"
        '
        'txtMarginT
        '
        Me.txtMarginT.Location = New System.Drawing.Point(69, 33)
        Me.txtMarginT.Name = "txtMarginT"
        Me.txtMarginT.Size = New System.Drawing.Size(50, 20)
        Me.txtMarginT.TabIndex = 15
        Me.txtMarginT.Text = "30"
        '
        'plMain
        '
        Me.plMain.AutoScroll = True
        Me.plMain.AutoScrollMargin = New System.Drawing.Size(100, 100)
        Me.plMain.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.plMain.Controls.Add(Me.pl)
        Me.plMain.Location = New System.Drawing.Point(200, 29)
        Me.plMain.Name = "plMain"
        Me.plMain.Size = New System.Drawing.Size(486, 420)
        Me.plMain.TabIndex = 29
        '
        'pl
        '
        Me.pl.BackColor = System.Drawing.Color.White
        Me.pl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pl.Controls.Add(Me.BarCode)
        Me.pl.Controls.Add(Me.BatchCode)
        Me.pl.Controls.Add(Me.MRP)
        Me.pl.Controls.Add(Me.ItemCode)
        Me.pl.Controls.Add(Me.Rate)
        Me.pl.Controls.Add(Me.ItemName)
        Me.pl.Controls.Add(Me.CompanyName)
        Me.pl.Location = New System.Drawing.Point(3, 6)
        Me.pl.Name = "pl"
        Me.pl.Size = New System.Drawing.Size(155, 84)
        Me.pl.TabIndex = 1
        '
        'BarCode
        '
        Me.BarCode.BackgroundImage = Global.Trader.My.Resources.Resources.barcode
        Me.BarCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BarCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BarCode.Location = New System.Drawing.Point(14, 40)
        Me.BarCode.Name = "BarCode"
        Me.BarCode.Size = New System.Drawing.Size(110, 25)
        Me.BarCode.TabIndex = 21
        Me.BarCode.TabStop = False
        '
        'BatchCode
        '
        Me.BatchCode.AutoSize = True
        Me.BatchCode.Location = New System.Drawing.Point(26, 68)
        Me.BatchCode.Name = "BatchCode"
        Me.BatchCode.Size = New System.Drawing.Size(60, 13)
        Me.BatchCode.TabIndex = 0
        Me.BatchCode.Tag = "Header"
        Me.BatchCode.Text = "BatchCode"
        Me.BatchCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MRP
        '
        Me.MRP.AutoSize = True
        Me.MRP.Location = New System.Drawing.Point(120, 5)
        Me.MRP.Name = "MRP"
        Me.MRP.Size = New System.Drawing.Size(37, 13)
        Me.MRP.TabIndex = 0
        Me.MRP.Tag = "Header"
        Me.MRP.Text = "MRP :"
        Me.MRP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MRP.Visible = False
        '
        'ItemCode
        '
        Me.ItemCode.AutoSize = True
        Me.ItemCode.Location = New System.Drawing.Point(67, 22)
        Me.ItemCode.Name = "ItemCode"
        Me.ItemCode.Size = New System.Drawing.Size(52, 13)
        Me.ItemCode.TabIndex = 0
        Me.ItemCode.Tag = "Header"
        Me.ItemCode.Text = "ItemCode"
        Me.ItemCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ItemCode.Visible = False
        '
        'Rate
        '
        Me.Rate.AutoSize = True
        Me.Rate.Location = New System.Drawing.Point(120, 22)
        Me.Rate.Name = "Rate"
        Me.Rate.Size = New System.Drawing.Size(36, 13)
        Me.Rate.TabIndex = 0
        Me.Rate.Tag = "Header"
        Me.Rate.Text = "Rate :"
        Me.Rate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ItemName
        '
        Me.ItemName.AutoSize = True
        Me.ItemName.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemName.Location = New System.Drawing.Point(-2, 19)
        Me.ItemName.Name = "ItemName"
        Me.ItemName.Size = New System.Drawing.Size(68, 18)
        Me.ItemName.TabIndex = 0
        Me.ItemName.Tag = "Header"
        Me.ItemName.Text = "ItemName"
        '
        'CompanyName
        '
        Me.CompanyName.AutoSize = True
        Me.CompanyName.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompanyName.Location = New System.Drawing.Point(7, 4)
        Me.CompanyName.Name = "CompanyName"
        Me.CompanyName.Size = New System.Drawing.Size(109, 15)
        Me.CompanyName.TabIndex = 0
        Me.CompanyName.Tag = "Header"
        Me.CompanyName.Text = "DEMO COMPANY"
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
        Me.gbControl.Location = New System.Drawing.Point(696, 239)
        Me.gbControl.Name = "gbControl"
        Me.gbControl.Size = New System.Drawing.Size(190, 209)
        Me.gbControl.TabIndex = 31
        Me.gbControl.TabStop = False
        Me.gbControl.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Caption :"
        '
        'lblBold
        '
        Me.lblBold.AutoSize = True
        Me.lblBold.Location = New System.Drawing.Point(149, 82)
        Me.lblBold.Name = "lblBold"
        Me.lblBold.Size = New System.Drawing.Size(34, 13)
        Me.lblBold.TabIndex = 18
        Me.lblBold.Text = "Bold :"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(58, 175)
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
        Me.cboFont.Location = New System.Drawing.Point(6, 98)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(100, 21)
        Me.cboFont.TabIndex = 16
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        Me.chkBold.Location = New System.Drawing.Point(158, 100)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(15, 14)
        Me.chkBold.TabIndex = 13
        Me.chkBold.UseVisualStyleBackColor = True
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(114, 127)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(41, 13)
        Me.lblWidth.TabIndex = 12
        Me.lblWidth.Text = "Width :"
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(74, 127)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(20, 13)
        Me.lblY.TabIndex = 11
        Me.lblY.Text = "Y :"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(21, 128)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(20, 13)
        Me.lblX.TabIndex = 10
        Me.lblX.Text = "X :"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(113, 144)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(50, 20)
        Me.txtWidth.TabIndex = 8
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(66, 144)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(40, 20)
        Me.txtY.TabIndex = 7
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(20, 144)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(40, 20)
        Me.txtX.TabIndex = 6
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(107, 82)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(33, 13)
        Me.lblSize.TabIndex = 4
        Me.lblSize.Text = "Size :"
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(109, 98)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(40, 20)
        Me.txtSize.TabIndex = 3
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(7, 82)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(34, 13)
        Me.lblFont.TabIndex = 2
        Me.lblFont.Text = "Font :"
        '
        'txtCaption
        '
        Me.txtCaption.Location = New System.Drawing.Point(6, 29)
        Me.txtCaption.Multiline = True
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(175, 48)
        Me.txtCaption.TabIndex = 0
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(897, 25)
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
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'chkCompany
        '
        Me.chkCompany.AutoSize = True
        Me.chkCompany.Checked = True
        Me.chkCompany.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCompany.Location = New System.Drawing.Point(33, 48)
        Me.chkCompany.Name = "chkCompany"
        Me.chkCompany.Size = New System.Drawing.Size(70, 17)
        Me.chkCompany.TabIndex = 35
        Me.chkCompany.Text = "Company"
        Me.chkCompany.UseVisualStyleBackColor = True
        '
        'chkItemName
        '
        Me.chkItemName.AutoSize = True
        Me.chkItemName.Checked = True
        Me.chkItemName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkItemName.Location = New System.Drawing.Point(33, 71)
        Me.chkItemName.Name = "chkItemName"
        Me.chkItemName.Size = New System.Drawing.Size(77, 17)
        Me.chkItemName.TabIndex = 36
        Me.chkItemName.Text = "Item Name"
        Me.chkItemName.UseVisualStyleBackColor = True
        '
        'chkItemCode
        '
        Me.chkItemCode.AutoSize = True
        Me.chkItemCode.Location = New System.Drawing.Point(33, 94)
        Me.chkItemCode.Name = "chkItemCode"
        Me.chkItemCode.Size = New System.Drawing.Size(74, 17)
        Me.chkItemCode.TabIndex = 37
        Me.chkItemCode.Text = "Item Code"
        Me.chkItemCode.UseVisualStyleBackColor = True
        '
        'chkMRP
        '
        Me.chkMRP.AutoSize = True
        Me.chkMRP.Location = New System.Drawing.Point(33, 139)
        Me.chkMRP.Name = "chkMRP"
        Me.chkMRP.Size = New System.Drawing.Size(50, 17)
        Me.chkMRP.TabIndex = 38
        Me.chkMRP.Text = "MRP"
        Me.chkMRP.UseVisualStyleBackColor = True
        '
        'chkRate
        '
        Me.chkRate.AutoSize = True
        Me.chkRate.Checked = True
        Me.chkRate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRate.Location = New System.Drawing.Point(33, 116)
        Me.chkRate.Name = "chkRate"
        Me.chkRate.Size = New System.Drawing.Size(49, 17)
        Me.chkRate.TabIndex = 39
        Me.chkRate.Text = "Rate"
        Me.chkRate.UseVisualStyleBackColor = True
        '
        'chkBatchCode
        '
        Me.chkBatchCode.AutoSize = True
        Me.chkBatchCode.Checked = True
        Me.chkBatchCode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBatchCode.Location = New System.Drawing.Point(33, 163)
        Me.chkBatchCode.Name = "chkBatchCode"
        Me.chkBatchCode.Size = New System.Drawing.Size(79, 17)
        Me.chkBatchCode.TabIndex = 40
        Me.chkBatchCode.Text = "BatchCode"
        Me.chkBatchCode.UseVisualStyleBackColor = True
        '
        'frmLabelDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(897, 458)
        Me.Controls.Add(Me.chkBatchCode)
        Me.Controls.Add(Me.chkRate)
        Me.Controls.Add(Me.chkMRP)
        Me.Controls.Add(Me.chkItemCode)
        Me.Controls.Add(Me.chkItemName)
        Me.Controls.Add(Me.chkCompany)
        Me.Controls.Add(Me.gbSettings)
        Me.Controls.Add(Me.plMain)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.gbControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLabelDesigner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Label Designer"
        Me.gbSettings.ResumeLayout(False)
        Me.gbSettings.PerformLayout()
        Me.plMain.ResumeLayout(False)
        Me.pl.ResumeLayout(False)
        Me.pl.PerformLayout()
        CType(Me.BarCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbControl.ResumeLayout(False)
        Me.gbControl.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Private WithEvents gbSettings As System.Windows.Forms.GroupBox
    Private WithEvents lblMargin As System.Windows.Forms.Label
    Private WithEvents txtMarginT As System.Windows.Forms.TextBox
    Private WithEvents plMain As System.Windows.Forms.Panel
    Private WithEvents pl As System.Windows.Forms.Panel
    Private WithEvents Rate As System.Windows.Forms.Label
    Private WithEvents ItemName As System.Windows.Forms.Label
    Private WithEvents CompanyName As System.Windows.Forms.Label
    Private WithEvents gbControl As System.Windows.Forms.GroupBox
    Private WithEvents lblBold As System.Windows.Forms.Label
    Private WithEvents btnUpdate As System.Windows.Forms.Button
    Private WithEvents cboFont As System.Windows.Forms.ComboBox
    Private WithEvents chkBold As System.Windows.Forms.CheckBox
    Private WithEvents lblWidth As System.Windows.Forms.Label
    Private WithEvents lblY As System.Windows.Forms.Label
    Private WithEvents lblX As System.Windows.Forms.Label
    Private WithEvents txtWidth As System.Windows.Forms.TextBox
    Private WithEvents txtY As System.Windows.Forms.TextBox
    Private WithEvents txtX As System.Windows.Forms.TextBox
    Private WithEvents lblSize As System.Windows.Forms.Label
    Private WithEvents txtSize As System.Windows.Forms.TextBox
    Private WithEvents lblFont As System.Windows.Forms.Label
    Private WithEvents txtCaption As System.Windows.Forms.TextBox
    Private WithEvents BatchCode As System.Windows.Forms.Label
    Private WithEvents MRP As System.Windows.Forms.Label
    Private WithEvents ItemCode As System.Windows.Forms.Label
    Private WithEvents btnPageHeight As System.Windows.Forms.Button
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents txtMarginL As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtLabelWidth As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtLabelHeight As System.Windows.Forms.TextBox
    Private WithEvents txtStartLocation As System.Windows.Forms.TextBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents txtCols As System.Windows.Forms.TextBox
    Private WithEvents BarCode As System.Windows.Forms.PictureBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents txtRows As System.Windows.Forms.TextBox
    Friend WithEvents chkCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkItemName As System.Windows.Forms.CheckBox
    Friend WithEvents chkItemCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkMRP As System.Windows.Forms.CheckBox
    Friend WithEvents chkRate As System.Windows.Forms.CheckBox
    Friend WithEvents chkBatchCode As System.Windows.Forms.CheckBox
End Class
