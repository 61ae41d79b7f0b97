<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLabelPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLabelPrint))
        Me.grd = New FlexCell.Grid()
        Me.cboPurchase = New System.Windows.Forms.ComboBox()
        Me.btnDesigner = New System.Windows.Forms.Button()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.gbVch = New System.Windows.Forms.GroupBox()
        Me.rdoProduction = New System.Windows.Forms.RadioButton()
        Me.rdoPurchase = New System.Windows.Forms.RadioButton()
        Me.cboProduction = New System.Windows.Forms.ComboBox()
        Me.lblQty1 = New System.Windows.Forms.Label()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.rdoOpening = New System.Windows.Forms.RadioButton()
        Me.cboOpening = New System.Windows.Forms.ComboBox()
        Me.gbVch.SuspendLayout()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grd.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grd.CheckedImage = CType(resources.GetObject("grd.CheckedImage"), System.Drawing.Bitmap)
        Me.grd.Cols = 13
        Me.grd.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grd.DefaultRowHeight = CType(21, Short)
        Me.grd.DisplayRowArrow = True
        Me.grd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.GridColor = System.Drawing.Color.LightGray
        Me.grd.Location = New System.Drawing.Point(12, 84)
        Me.grd.Name = "grd"
        Me.grd.NullText = ""
        Me.grd.Rows = 2
        Me.grd.Size = New System.Drawing.Size(646, 327)
        Me.grd.TabIndex = 10
        Me.grd.UncheckedImage = CType(resources.GetObject("grd.UncheckedImage"), System.Drawing.Bitmap)
        '
        'cboPurchase
        '
        Me.cboPurchase.FormattingEnabled = True
        Me.cboPurchase.Location = New System.Drawing.Point(12, 50)
        Me.cboPurchase.Name = "cboPurchase"
        Me.cboPurchase.Size = New System.Drawing.Size(243, 21)
        Me.cboPurchase.TabIndex = 11
        '
        'btnDesigner
        '
        Me.btnDesigner.Location = New System.Drawing.Point(555, 48)
        Me.btnDesigner.Name = "btnDesigner"
        Me.btnDesigner.Size = New System.Drawing.Size(103, 23)
        Me.btnDesigner.TabIndex = 12
        Me.btnDesigner.Text = "Designer"
        Me.btnDesigner.UseVisualStyleBackColor = True
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(354, 55)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(43, 13)
        Me.lblPrinter.TabIndex = 32
        Me.lblPrinter.Text = "Printer :"
        '
        'cboPrinter
        '
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(403, 50)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(146, 21)
        Me.cboPrinter.TabIndex = 33
        '
        'gbVch
        '
        Me.gbVch.Controls.Add(Me.rdoOpening)
        Me.gbVch.Controls.Add(Me.rdoProduction)
        Me.gbVch.Controls.Add(Me.rdoPurchase)
        Me.gbVch.Location = New System.Drawing.Point(12, 3)
        Me.gbVch.Name = "gbVch"
        Me.gbVch.Size = New System.Drawing.Size(243, 42)
        Me.gbVch.TabIndex = 34
        Me.gbVch.TabStop = False
        '
        'rdoProduction
        '
        Me.rdoProduction.AutoSize = True
        Me.rdoProduction.Location = New System.Drawing.Point(86, 16)
        Me.rdoProduction.Name = "rdoProduction"
        Me.rdoProduction.Size = New System.Drawing.Size(76, 17)
        Me.rdoProduction.TabIndex = 1
        Me.rdoProduction.Text = "Production"
        Me.rdoProduction.UseVisualStyleBackColor = True
        '
        'rdoPurchase
        '
        Me.rdoPurchase.AutoSize = True
        Me.rdoPurchase.Checked = True
        Me.rdoPurchase.Location = New System.Drawing.Point(9, 16)
        Me.rdoPurchase.Name = "rdoPurchase"
        Me.rdoPurchase.Size = New System.Drawing.Size(70, 17)
        Me.rdoPurchase.TabIndex = 0
        Me.rdoPurchase.TabStop = True
        Me.rdoPurchase.Text = "Purchase"
        Me.rdoPurchase.UseVisualStyleBackColor = True
        '
        'cboProduction
        '
        Me.cboProduction.FormattingEnabled = True
        Me.cboProduction.Location = New System.Drawing.Point(12, 50)
        Me.cboProduction.Name = "cboProduction"
        Me.cboProduction.Size = New System.Drawing.Size(243, 21)
        Me.cboProduction.TabIndex = 35
        '
        'lblQty1
        '
        Me.lblQty1.AutoSize = True
        Me.lblQty1.Location = New System.Drawing.Point(580, 416)
        Me.lblQty1.Name = "lblQty1"
        Me.lblQty1.Size = New System.Drawing.Size(46, 13)
        Me.lblQty1.TabIndex = 77
        Me.lblQty1.Text = "Quantity"
        '
        'lblQty
        '
        Me.lblQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQty.Location = New System.Drawing.Point(548, 422)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(110, 25)
        Me.lblQty.TabIndex = 78
        Me.lblQty.Text = "0.00"
        Me.lblQty.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rdoOpening
        '
        Me.rdoOpening.AutoSize = True
        Me.rdoOpening.Location = New System.Drawing.Point(170, 16)
        Me.rdoOpening.Name = "rdoOpening"
        Me.rdoOpening.Size = New System.Drawing.Size(65, 17)
        Me.rdoOpening.TabIndex = 79
        Me.rdoOpening.Text = "Opening"
        Me.rdoOpening.UseVisualStyleBackColor = True
        '
        'cboOpening
        '
        Me.cboOpening.FormattingEnabled = True
        Me.cboOpening.Location = New System.Drawing.Point(12, 50)
        Me.cboOpening.Name = "cboOpening"
        Me.cboOpening.Size = New System.Drawing.Size(243, 21)
        Me.cboOpening.TabIndex = 79
        '
        'frmLabelPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 456)
        Me.Controls.Add(Me.lblQty1)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.btnDesigner)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.gbVch)
        Me.Controls.Add(Me.cboOpening)
        Me.Controls.Add(Me.cboProduction)
        Me.Controls.Add(Me.cboPurchase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmLabelPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Label Print"
        Me.gbVch.ResumeLayout(False)
        Me.gbVch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboPurchase As System.Windows.Forms.ComboBox
    Friend WithEvents btnDesigner As System.Windows.Forms.Button
    Public WithEvents lblPrinter As System.Windows.Forms.Label
    Public WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents gbVch As System.Windows.Forms.GroupBox
    Friend WithEvents rdoProduction As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPurchase As System.Windows.Forms.RadioButton
    Friend WithEvents cboProduction As System.Windows.Forms.ComboBox
    Friend WithEvents lblQty1 As System.Windows.Forms.Label
    Public WithEvents grd As FlexCell.Grid
    Public WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents rdoOpening As System.Windows.Forms.RadioButton
    Friend WithEvents cboOpening As System.Windows.Forms.ComboBox
End Class
