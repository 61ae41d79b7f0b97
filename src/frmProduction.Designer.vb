<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProduction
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
        Me.lblRaw = New System.Windows.Forms.Label()
        Me.grdRaw = New FlexCell.Grid()
        Me.lblQtyOut = New System.Windows.Forms.Label()
        Me.lblFinished = New System.Windows.Forms.Label()
        Me.grdFinished = New FlexCell.Grid()
        Me.lblQtyIn = New System.Windows.Forms.Label()
        Me.lblAmount = New System.Windows.Forms.Label()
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
        'lblRaw
        '
        Me.lblRaw.AutoSize = True
        Me.lblRaw.Location = New System.Drawing.Point(12, 63)
        Me.lblRaw.Name = "lblRaw"
        Me.lblRaw.Text = "Raw Materials"
        '
        'grdRaw
        '
        Me.grdRaw.Cols = 7
        Me.grdRaw.DisplayRowNumber = True
        Me.grdRaw.Location = New System.Drawing.Point(12, 80)
        Me.grdRaw.MultiSelect = False
        Me.grdRaw.Name = "grdRaw"
        Me.grdRaw.Rows = 2
        Me.grdRaw.Size = New System.Drawing.Size(528, 140)
        Me.grdRaw.TabIndex = 2
        '
        'lblQtyOut
        '
        Me.lblQtyOut.Location = New System.Drawing.Point(420, 222)
        Me.lblQtyOut.Name = "lblQtyOut"
        Me.lblQtyOut.Size = New System.Drawing.Size(110, 20)
        Me.lblQtyOut.Text = "0"
        Me.lblQtyOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFinished
        '
        Me.lblFinished.AutoSize = True
        Me.lblFinished.Location = New System.Drawing.Point(12, 245)
        Me.lblFinished.Name = "lblFinished"
        Me.lblFinished.Text = "Finished Items"
        '
        'grdFinished
        '
        Me.grdFinished.Cols = 7
        Me.grdFinished.DisplayRowNumber = True
        Me.grdFinished.Location = New System.Drawing.Point(12, 262)
        Me.grdFinished.MultiSelect = False
        Me.grdFinished.Name = "grdFinished"
        Me.grdFinished.Rows = 2
        Me.grdFinished.Size = New System.Drawing.Size(528, 140)
        Me.grdFinished.TabIndex = 3
        '
        'lblQtyIn
        '
        Me.lblQtyIn.Location = New System.Drawing.Point(300, 404)
        Me.lblQtyIn.Name = "lblQtyIn"
        Me.lblQtyIn.Size = New System.Drawing.Size(110, 20)
        Me.lblQtyIn.Text = "0"
        Me.lblQtyIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAmount
        '
        Me.lblAmount.Location = New System.Drawing.Point(420, 404)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(110, 20)
        Me.lblAmount.Text = "0.00"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSalesMan
        '
        Me.lblSalesMan.AutoSize = True
        Me.lblSalesMan.Location = New System.Drawing.Point(12, 432)
        Me.lblSalesMan.Name = "lblSalesMan"
        Me.lblSalesMan.Text = "SalesMan"
        '
        'cboSalesMan
        '
        Me.cboSalesMan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesMan.Location = New System.Drawing.Point(100, 429)
        Me.cboSalesMan.Name = "cboSalesMan"
        Me.cboSalesMan.Size = New System.Drawing.Size(180, 21)
        Me.cboSalesMan.TabIndex = 4
        '
        'lblNarration
        '
        Me.lblNarration.AutoSize = True
        Me.lblNarration.Location = New System.Drawing.Point(12, 462)
        Me.lblNarration.Name = "lblNarration"
        Me.lblNarration.Text = "Narration"
        '
        'txtNarration
        '
        Me.txtNarration.Location = New System.Drawing.Point(100, 459)
        Me.txtNarration.MaxLength = 500
        Me.txtNarration.Name = "txtNarration"
        Me.txtNarration.Size = New System.Drawing.Size(440, 20)
        Me.txtNarration.TabIndex = 5
        '
        'frmProduction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 492)
        Me.Controls.Add(Me.txtNarration)
        Me.Controls.Add(Me.lblNarration)
        Me.Controls.Add(Me.cboSalesMan)
        Me.Controls.Add(Me.lblSalesMan)
        Me.Controls.Add(Me.lblAmount)
        Me.Controls.Add(Me.lblQtyIn)
        Me.Controls.Add(Me.grdFinished)
        Me.Controls.Add(Me.lblFinished)
        Me.Controls.Add(Me.lblQtyOut)
        Me.Controls.Add(Me.grdRaw)
        Me.Controls.Add(Me.lblRaw)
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
        Me.Name = "frmProduction"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Production"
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
    Friend WithEvents lblRaw As System.Windows.Forms.Label
    Friend WithEvents grdRaw As FlexCell.Grid
    Friend WithEvents lblQtyOut As System.Windows.Forms.Label
    Friend WithEvents lblFinished As System.Windows.Forms.Label
    Friend WithEvents grdFinished As FlexCell.Grid
    Friend WithEvents lblQtyIn As System.Windows.Forms.Label
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents lblSalesMan As System.Windows.Forms.Label
    Friend WithEvents cboSalesMan As System.Windows.Forms.ComboBox
    Friend WithEvents lblNarration As System.Windows.Forms.Label
    Friend WithEvents txtNarration As System.Windows.Forms.TextBox
End Class
