<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccounts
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
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.lblVchNo = New System.Windows.Forms.Label()
        Me.txtVchNo = New System.Windows.Forms.TextBox()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.lblLedger = New System.Windows.Forms.Label()
        Me.cboLedger = New System.Windows.Forms.ComboBox()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.cboAccount = New System.Windows.Forms.ComboBox()
        Me.grd = New FlexCell.Grid()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.lblSalesMan = New System.Windows.Forms.Label()
        Me.cboSalesMan = New System.Windows.Forms.ComboBox()
        Me.lblNarration = New System.Windows.Forms.Label()
        Me.txtNarration = New System.Windows.Forms.TextBox()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.SaveToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(560, 25)
        Me.ToolStrip.TabIndex = 0
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Text = "New"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save[F2]"
        '
        'lblVchNo
        '
        Me.lblVchNo.AutoSize = True
        Me.lblVchNo.Location = New System.Drawing.Point(12, 36)
        Me.lblVchNo.Name = "lblVchNo"
        Me.lblVchNo.Text = "Voucher No"
        '
        'txtVchNo
        '
        Me.txtVchNo.Location = New System.Drawing.Point(100, 33)
        Me.txtVchNo.Name = "txtVchNo"
        Me.txtVchNo.ReadOnly = True
        Me.txtVchNo.Size = New System.Drawing.Size(80, 20)
        Me.txtVchNo.TabStop = False
        '
        'btnPrev
        '
        Me.btnPrev.Location = New System.Drawing.Point(184, 32)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(28, 22)
        Me.btnPrev.TabStop = False
        Me.btnPrev.Text = "<"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(214, 32)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(28, 22)
        Me.btnNext.TabStop = False
        Me.btnNext.Text = ">"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(360, 36)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Text = "Date"
        '
        'dtpDate
        '
        Me.dtpDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(420, 33)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(120, 20)
        Me.dtpDate.TabIndex = 1
        '
        'lblLedger
        '
        Me.lblLedger.AutoSize = True
        Me.lblLedger.Location = New System.Drawing.Point(12, 66)
        Me.lblLedger.Name = "lblLedger"
        Me.lblLedger.Text = "Party"
        '
        'cboLedger
        '
        Me.cboLedger.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLedger.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLedger.Location = New System.Drawing.Point(100, 63)
        Me.cboLedger.Name = "cboLedger"
        Me.cboLedger.Size = New System.Drawing.Size(250, 21)
        Me.cboLedger.TabIndex = 2
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(360, 66)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Text = "0.00"
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Location = New System.Drawing.Point(12, 96)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Text = "Cash / Bank"
        '
        'cboAccount
        '
        Me.cboAccount.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAccount.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAccount.Location = New System.Drawing.Point(100, 93)
        Me.cboAccount.Name = "cboAccount"
        Me.cboAccount.Size = New System.Drawing.Size(250, 21)
        Me.cboAccount.TabIndex = 3
        '
        'grd
        '
        Me.grd.Cols = 7
        Me.grd.DisplayRowNumber = True
        Me.grd.Location = New System.Drawing.Point(12, 123)
        Me.grd.MultiSelect = False
        Me.grd.Name = "grd"
        Me.grd.Rows = 1
        Me.grd.Size = New System.Drawing.Size(528, 150)
        Me.grd.TabIndex = 4
        Me.grd.Visible = False
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Location = New System.Drawing.Point(12, 286)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Text = "Amount"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(100, 283)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(120, 20)
        Me.txtAmount.TabIndex = 5
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSalesMan
        '
        Me.lblSalesMan.AutoSize = True
        Me.lblSalesMan.Location = New System.Drawing.Point(280, 286)
        Me.lblSalesMan.Name = "lblSalesMan"
        Me.lblSalesMan.Text = "SalesMan"
        '
        'cboSalesMan
        '
        Me.cboSalesMan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesMan.Location = New System.Drawing.Point(360, 283)
        Me.cboSalesMan.Name = "cboSalesMan"
        Me.cboSalesMan.Size = New System.Drawing.Size(180, 21)
        Me.cboSalesMan.TabIndex = 6
        '
        'lblNarration
        '
        Me.lblNarration.AutoSize = True
        Me.lblNarration.Location = New System.Drawing.Point(12, 316)
        Me.lblNarration.Name = "lblNarration"
        Me.lblNarration.Text = "Narration"
        '
        'txtNarration
        '
        Me.txtNarration.Location = New System.Drawing.Point(100, 313)
        Me.txtNarration.MaxLength = 500
        Me.txtNarration.Name = "txtNarration"
        Me.txtNarration.Size = New System.Drawing.Size(440, 20)
        Me.txtNarration.TabIndex = 7
        '
        'frmAccounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 346)
        Me.Controls.Add(Me.txtNarration)
        Me.Controls.Add(Me.lblNarration)
        Me.Controls.Add(Me.cboSalesMan)
        Me.Controls.Add(Me.lblSalesMan)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.lblAmount)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.cboAccount)
        Me.Controls.Add(Me.lblAccount)
        Me.Controls.Add(Me.lblBalance)
        Me.Controls.Add(Me.cboLedger)
        Me.Controls.Add(Me.lblLedger)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.txtVchNo)
        Me.Controls.Add(Me.lblVchNo)
        Me.Controls.Add(Me.ToolStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmAccounts"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Accounts"
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblVchNo As System.Windows.Forms.Label
    Friend WithEvents txtVchNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblLedger As System.Windows.Forms.Label
    Friend WithEvents cboLedger As System.Windows.Forms.ComboBox
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents cboAccount As System.Windows.Forms.ComboBox
    Friend WithEvents grd As FlexCell.Grid
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblSalesMan As System.Windows.Forms.Label
    Friend WithEvents cboSalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents lblNarration As System.Windows.Forms.Label
    Friend WithEvents txtNarration As System.Windows.Forms.TextBox
End Class
