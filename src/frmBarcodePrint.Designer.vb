<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarcodePrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBarcodePrint))
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.cboInvNo = New System.Windows.Forms.ComboBox()
        Me.cboVchType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grd = New FlexCell.Grid()
        Me.cboItemCode = New System.Windows.Forms.ComboBox()
        Me.cboBatchCode = New System.Windows.Forms.ComboBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtEncryptKey = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnENCSave = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.tabTemplate = New System.Windows.Forms.TabPage()
        Me.lblTag = New System.Windows.Forms.Label()
        Me.btnSaveTemplate = New System.Windows.Forms.Button()
        Me.txtTemplate = New System.Windows.Forms.TextBox()
        Me.ToolStrip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabTemplate.SuspendLayout()
        Me.SuspendLayout()
        '
        'bw
        '
        Me.bw.WorkerSupportsCancellation = True
        '
        'cboInvNo
        '
        Me.cboInvNo.FormattingEnabled = True
        Me.cboInvNo.Location = New System.Drawing.Point(88, 58)
        Me.cboInvNo.Name = "cboInvNo"
        Me.cboInvNo.Size = New System.Drawing.Size(125, 21)
        Me.cboInvNo.TabIndex = 10
        '
        'cboVchType
        '
        Me.cboVchType.FormattingEnabled = True
        Me.cboVchType.Items.AddRange(New Object() {"-- VchType --", "Purchase", "LocalPurchase", "Production"})
        Me.cboVchType.Location = New System.Drawing.Point(88, 24)
        Me.cboVchType.Name = "cboVchType"
        Me.cboVchType.Size = New System.Drawing.Size(125, 21)
        Me.cboVchType.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "VchType :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "InvNo :"
        '
        'grd
        '
        Me.grd.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grd.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grd.CheckedImage = CType(resources.GetObject("grd.CheckedImage"), System.Drawing.Bitmap)
        Me.grd.Cols = 14
        Me.grd.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grd.DefaultRowHeight = CType(21, Short)
        Me.grd.DisplayRowArrow = True
        Me.grd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.GridColor = System.Drawing.Color.LightGray
        Me.grd.Location = New System.Drawing.Point(3, 6)
        Me.grd.Name = "grd"
        Me.grd.NullText = ""
        Me.grd.Rows = 2
        Me.grd.Size = New System.Drawing.Size(927, 439)
        Me.grd.TabIndex = 11
        Me.grd.UncheckedImage = CType(resources.GetObject("grd.UncheckedImage"), System.Drawing.Bitmap)
        '
        'cboItemCode
        '
        Me.cboItemCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboItemCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboItemCode.FormattingEnabled = True
        Me.cboItemCode.Location = New System.Drawing.Point(90, 24)
        Me.cboItemCode.Name = "cboItemCode"
        Me.cboItemCode.Size = New System.Drawing.Size(220, 21)
        Me.cboItemCode.TabIndex = 15
        '
        'cboBatchCode
        '
        Me.cboBatchCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBatchCode.FormattingEnabled = True
        Me.cboBatchCode.Location = New System.Drawing.Point(90, 57)
        Me.cboBatchCode.Name = "cboBatchCode"
        Me.cboBatchCode.Size = New System.Drawing.Size(220, 21)
        Me.cboBatchCode.TabIndex = 19
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(16, 61)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 13)
        Me.lblDescription.TabIndex = 18
        Me.lblDescription.Text = "Batch Code :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Item Code :"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Location = New System.Drawing.Point(940, 103)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(32, 13)
        Me.lblDesc.TabIndex = 46
        Me.lblDesc.Text = "Desc"
        Me.lblDesc.Visible = False
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.ToolStripSeparator2, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(958, 25)
        Me.ToolStrip.TabIndex = 48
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
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(42, 62)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(43, 13)
        Me.lblPrinter.TabIndex = 50
        Me.lblPrinter.Text = "Printer :"
        '
        'cboPrinter
        '
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(89, 58)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(146, 21)
        Me.cboPrinter.TabIndex = 49
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboBatchCode)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.cboItemCode)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(331, 95)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Batch Search"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboInvNo)
        Me.GroupBox2.Controls.Add(Me.cboVchType)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(351, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(247, 95)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Invoice Search"
        '
        'txtEncryptKey
        '
        Me.txtEncryptKey.Location = New System.Drawing.Point(89, 24)
        Me.txtEncryptKey.Name = "txtEncryptKey"
        Me.txtEncryptKey.Size = New System.Drawing.Size(146, 20)
        Me.txtEncryptKey.TabIndex = 54
        Me.txtEncryptKey.Text = "ABCDEFGHIJ"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 28)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 13)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Encrypt Key :"
        '
        'btnENCSave
        '
        Me.btnENCSave.Location = New System.Drawing.Point(242, 23)
        Me.btnENCSave.Name = "btnENCSave"
        Me.btnENCSave.Size = New System.Drawing.Size(85, 23)
        Me.btnENCSave.TabIndex = 55
        Me.btnENCSave.Text = "Save"
        Me.btnENCSave.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnPrint)
        Me.GroupBox3.Controls.Add(Me.cboPrinter)
        Me.GroupBox3.Controls.Add(Me.btnENCSave)
        Me.GroupBox3.Controls.Add(Me.lblPrinter)
        Me.GroupBox3.Controls.Add(Me.txtEncryptKey)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Location = New System.Drawing.Point(612, 37)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(340, 95)
        Me.GroupBox3.TabIndex = 56
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Settings"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(242, 57)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(85, 23)
        Me.btnPrint.TabIndex = 56
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabGeneral)
        Me.tabMain.Controls.Add(Me.tabTemplate)
        Me.tabMain.Location = New System.Drawing.Point(8, 141)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(944, 475)
        Me.tabMain.TabIndex = 57
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.grd)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(936, 449)
        Me.tabGeneral.TabIndex = 0
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'tabTemplate
        '
        Me.tabTemplate.Controls.Add(Me.lblTag)
        Me.tabTemplate.Controls.Add(Me.btnSaveTemplate)
        Me.tabTemplate.Controls.Add(Me.txtTemplate)
        Me.tabTemplate.Location = New System.Drawing.Point(4, 22)
        Me.tabTemplate.Name = "tabTemplate"
        Me.tabTemplate.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTemplate.Size = New System.Drawing.Size(936, 449)
        Me.tabTemplate.TabIndex = 1
        Me.tabTemplate.Text = "Template"
        Me.tabTemplate.UseVisualStyleBackColor = True
        '
        'lblTag
        '
        Me.lblTag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTag.Location = New System.Drawing.Point(4, 7)
        Me.lblTag.Name = "lblTag"
        Me.lblTag.Size = New System.Drawing.Size(380, 39)
        Me.lblTag.TabIndex = 29
        Me.lblTag.Text = "<ItemName>,<BCODE>,<PRICE>,<MRP>,<PKD>,<Exp>,<N>,<Split>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ",<Desc>,<PRate" & _
            "ENC>,<CRateENC>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnSaveTemplate
        '
        Me.btnSaveTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveTemplate.Location = New System.Drawing.Point(387, 7)
        Me.btnSaveTemplate.Name = "btnSaveTemplate"
        Me.btnSaveTemplate.Size = New System.Drawing.Size(78, 39)
        Me.btnSaveTemplate.TabIndex = 28
        Me.btnSaveTemplate.Text = "Save"
        Me.btnSaveTemplate.UseVisualStyleBackColor = True
        '
        'txtTemplate
        '
        Me.txtTemplate.Location = New System.Drawing.Point(4, 50)
        Me.txtTemplate.Multiline = True
        Me.txtTemplate.Name = "txtTemplate"
        Me.txtTemplate.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTemplate.Size = New System.Drawing.Size(926, 395)
        Me.txtTemplate.TabIndex = 27
        Me.txtTemplate.Text = resources.GetString("txtTemplate.Text")
        Me.txtTemplate.WordWrap = False
        '
        'frmBarcodePrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(958, 620)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmBarcodePrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Barcode Print"
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabTemplate.ResumeLayout(False)
        Me.tabTemplate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboVchType As System.Windows.Forms.ComboBox
    Friend WithEvents cboInvNo As System.Windows.Forms.ComboBox
    Public WithEvents grd As FlexCell.Grid
    Friend WithEvents cboItemCode As System.Windows.Forms.ComboBox
    Friend WithEvents cboBatchCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents lblPrinter As System.Windows.Forms.Label
    Public WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtEncryptKey As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnENCSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabTemplate As System.Windows.Forms.TabPage
    Friend WithEvents lblTag As System.Windows.Forms.Label
    Friend WithEvents btnSaveTemplate As System.Windows.Forms.Button
    Friend WithEvents txtTemplate As System.Windows.Forms.TextBox
End Class
