<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGSTReport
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
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Daybook")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Daybook Tax Split")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary Tax Split")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary HSN Wise")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Summary Item Wise")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("GST Reports", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGSTReport))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.trvMain = New System.Windows.Forms.TreeView()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.cboVchType = New System.Windows.Forms.ComboBox()
        Me.lblVchType = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboBillType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(282, 225)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Close"
        Me.ToolTip.SetToolTip(Me.btnClose, "Esc To Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(284, 169)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(26, 13)
        Me.lblTo.TabIndex = 14
        Me.lblTo.Text = "To :"
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = "dd-MMM-yyyy"
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(285, 185)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(100, 20)
        Me.dtpTo.TabIndex = 15
        Me.dtpTo.Value = New Date(2010, 1, 18, 0, 0, 0, 0)
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = "dd-MMM-yyyy"
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(179, 186)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(100, 20)
        Me.dtpFrom.TabIndex = 13
        Me.dtpFrom.Value = New Date(2010, 1, 18, 0, 0, 0, 0)
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(178, 170)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 13)
        Me.lblFrom.TabIndex = 12
        Me.lblFrom.Text = "From :"
        '
        'btnShow
        '
        Me.btnShow.Location = New System.Drawing.Point(201, 225)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(75, 23)
        Me.btnShow.TabIndex = 16
        Me.btnShow.Text = "Show"
        Me.ToolTip.SetToolTip(Me.btnShow, "F5 To Show")
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'trvMain
        '
        Me.trvMain.FullRowSelect = True
        Me.trvMain.HideSelection = False
        Me.trvMain.HotTracking = True
        Me.trvMain.Location = New System.Drawing.Point(3, 3)
        Me.trvMain.Name = "trvMain"
        TreeNode11.Name = "Daybook"
        TreeNode11.Text = "Daybook"
        TreeNode12.Name = "DaybookTaxSplit"
        TreeNode12.Text = "Daybook Tax Split"
        TreeNode13.Name = "Summary"
        TreeNode13.Text = "Summary"
        TreeNode14.Name = "SummaryTaxSplit"
        TreeNode14.Text = "Summary Tax Split"
        TreeNode15.Name = "SummaryHSNCode"
        TreeNode15.Text = "Summary HSN Wise"
        TreeNode16.Name = "SummaryItem"
        TreeNode16.Text = "Summary Item Wise"
        TreeNode17.Name = "GSTReports"
        TreeNode17.Text = "GST Reports"
        Me.trvMain.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode17})
        Me.trvMain.Size = New System.Drawing.Size(170, 265)
        Me.trvMain.TabIndex = 0
        '
        'ToolTip
        '
        Me.ToolTip.IsBalloon = True
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Location = New System.Drawing.Point(179, 90)
        Me.cboTaxType.Name = "cboTaxType"
        Me.cboTaxType.Size = New System.Drawing.Size(206, 21)
        Me.cboTaxType.TabIndex = 11
        '
        'cboVchType
        '
        Me.cboVchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVchType.FormattingEnabled = True
        Me.cboVchType.Items.AddRange(New Object() {"Sales", "PettySales", "POS", "Service", "SalesReturn", "Purchase", "LocalPurchase", "PurchaseReturn"})
        Me.cboVchType.Location = New System.Drawing.Point(179, 48)
        Me.cboVchType.Name = "cboVchType"
        Me.cboVchType.Size = New System.Drawing.Size(206, 21)
        Me.cboVchType.TabIndex = 2
        '
        'lblVchType
        '
        Me.lblVchType.AutoSize = True
        Me.lblVchType.Location = New System.Drawing.Point(179, 32)
        Me.lblVchType.Name = "lblVchType"
        Me.lblVchType.Size = New System.Drawing.Size(56, 13)
        Me.lblVchType.TabIndex = 1
        Me.lblVchType.Text = "VchType :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(179, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Tax Type :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(179, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Bill Type :"
        '
        'cboBillType
        '
        Me.cboBillType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBillType.FormattingEnabled = True
        Me.cboBillType.Items.AddRange(New Object() {"<ALL>", "NONE", "GSTR1 B2B", "GSTR1 B2CL", "GSTR1 B2CS", "GSTR1 B2BA", "GSTR1 B2CLA"})
        Me.cboBillType.Location = New System.Drawing.Point(179, 132)
        Me.cboBillType.Name = "cboBillType"
        Me.cboBillType.Size = New System.Drawing.Size(206, 21)
        Me.cboBillType.TabIndex = 19
        '
        'frmGSTReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 273)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboBillType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblVchType)
        Me.Controls.Add(Me.cboVchType)
        Me.Controls.Add(Me.cboTaxType)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.trvMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGSTReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GST Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents trvMain As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents cboVchType As System.Windows.Forms.ComboBox
    Friend WithEvents lblVchType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboBillType As System.Windows.Forms.ComboBox
End Class
