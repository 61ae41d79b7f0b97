<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHSN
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
        Me.lblHSNCode = New System.Windows.Forms.Label()
        Me.txtHSNCode = New System.Windows.Forms.TextBox()
        Me.lblGST = New System.Windows.Forms.Label()
        Me.txtGST = New System.Windows.Forms.TextBox()
        Me.lblCess = New System.Windows.Forms.Label()
        Me.txtCess = New System.Windows.Forms.TextBox()
        Me.lblCCess = New System.Windows.Forms.Label()
        Me.txtCCess = New System.Windows.Forms.TextBox()
        Me.chkSlab = New System.Windows.Forms.CheckBox()
        Me.dgvSlab = New System.Windows.Forms.DataGridView()
        Me.colFrom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgvSlab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHSNCode
        '
        Me.lblHSNCode.AutoSize = True
        Me.lblHSNCode.Location = New System.Drawing.Point(29, 20)
        Me.lblHSNCode.Name = "lblHSNCode"
        Me.lblHSNCode.Size = New System.Drawing.Size(62, 13)
        Me.lblHSNCode.TabIndex = 0
        Me.lblHSNCode.Text = "HSN Code :"
        '
        'txtHSNCode
        '
        Me.txtHSNCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtHSNCode.Location = New System.Drawing.Point(95, 17)
        Me.txtHSNCode.MaxLength = 20
        Me.txtHSNCode.Name = "txtHSNCode"
        Me.txtHSNCode.Size = New System.Drawing.Size(120, 20)
        Me.txtHSNCode.TabIndex = 1
        '
        'lblGST
        '
        Me.lblGST.AutoSize = True
        Me.lblGST.Location = New System.Drawing.Point(37, 47)
        Me.lblGST.Name = "lblGST"
        Me.lblGST.Size = New System.Drawing.Size(54, 13)
        Me.lblGST.TabIndex = 2
        Me.lblGST.Text = "GST (%) :"
        '
        'txtGST
        '
        Me.txtGST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGST.Location = New System.Drawing.Point(95, 44)
        Me.txtGST.MaxLength = 6
        Me.txtGST.Name = "txtGST"
        Me.txtGST.Size = New System.Drawing.Size(60, 20)
        Me.txtGST.TabIndex = 3
        '
        'lblCess
        '
        Me.lblCess.AutoSize = True
        Me.lblCess.Location = New System.Drawing.Point(35, 74)
        Me.lblCess.Name = "lblCess"
        Me.lblCess.Size = New System.Drawing.Size(56, 13)
        Me.lblCess.TabIndex = 4
        Me.lblCess.Text = "Cess (%) :"
        '
        'txtCess
        '
        Me.txtCess.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCess.Location = New System.Drawing.Point(95, 71)
        Me.txtCess.MaxLength = 6
        Me.txtCess.Name = "txtCess"
        Me.txtCess.Size = New System.Drawing.Size(60, 20)
        Me.txtCess.TabIndex = 5
        '
        'lblCCess
        '
        Me.lblCCess.AutoSize = True
        Me.lblCCess.Location = New System.Drawing.Point(45, 101)
        Me.lblCCess.Name = "lblCCess"
        Me.lblCCess.Size = New System.Drawing.Size(46, 13)
        Me.lblCCess.TabIndex = 6
        Me.lblCCess.Text = "C.Cess :"
        '
        'txtCCess
        '
        Me.txtCCess.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCCess.Location = New System.Drawing.Point(95, 98)
        Me.txtCCess.MaxLength = 10
        Me.txtCCess.Name = "txtCCess"
        Me.txtCCess.Size = New System.Drawing.Size(60, 20)
        Me.txtCCess.TabIndex = 7
        '
        'chkSlab
        '
        Me.chkSlab.AutoSize = True
        Me.chkSlab.Location = New System.Drawing.Point(95, 124)
        Me.chkSlab.Name = "chkSlab"
        Me.chkSlab.Size = New System.Drawing.Size(95, 17)
        Me.chkSlab.TabIndex = 8
        Me.chkSlab.Text = "Rate by Slab"
        Me.chkSlab.UseVisualStyleBackColor = True
        '
        'dgvSlab
        '
        Me.dgvSlab.AllowUserToResizeRows = False
        Me.dgvSlab.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSlab.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFrom, Me.colTo, Me.colGST})
        Me.dgvSlab.Location = New System.Drawing.Point(12, 147)
        Me.dgvSlab.Name = "dgvSlab"
        Me.dgvSlab.RowHeadersWidth = 25
        Me.dgvSlab.Size = New System.Drawing.Size(297, 120)
        Me.dgvSlab.TabIndex = 9
        '
        'colFrom
        '
        Me.colFrom.HeaderText = "From"
        Me.colFrom.Name = "colFrom"
        Me.colFrom.Width = 90
        '
        'colTo
        '
        Me.colTo.HeaderText = "To"
        Me.colTo.Name = "colTo"
        Me.colTo.Width = 90
        '
        'colGST
        '
        Me.colGST.HeaderText = "GST(%)"
        Me.colGST.Name = "colGST"
        Me.colGST.Width = 70
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(153, 275)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "F2 to Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(234, 275)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.ToolTip.SetToolTip(Me.btnClose, "Esc to Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 5000
        Me.ToolTip.InitialDelay = 0
        Me.ToolTip.IsBalloon = True
        Me.ToolTip.ReshowDelay = 0
        '
        'frmHSN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 308)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dgvSlab)
        Me.Controls.Add(Me.chkSlab)
        Me.Controls.Add(Me.txtCCess)
        Me.Controls.Add(Me.lblCCess)
        Me.Controls.Add(Me.txtCess)
        Me.Controls.Add(Me.lblCess)
        Me.Controls.Add(Me.txtGST)
        Me.Controls.Add(Me.lblGST)
        Me.Controls.Add(Me.txtHSNCode)
        Me.Controls.Add(Me.lblHSNCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHSN"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "HSN Code"
        CType(Me.dgvSlab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHSNCode As System.Windows.Forms.Label
    Friend WithEvents txtHSNCode As System.Windows.Forms.TextBox
    Friend WithEvents lblGST As System.Windows.Forms.Label
    Friend WithEvents txtGST As System.Windows.Forms.TextBox
    Friend WithEvents lblCess As System.Windows.Forms.Label
    Friend WithEvents txtCess As System.Windows.Forms.TextBox
    Friend WithEvents lblCCess As System.Windows.Forms.Label
    Friend WithEvents txtCCess As System.Windows.Forms.TextBox
    Friend WithEvents chkSlab As System.Windows.Forms.CheckBox
    Friend WithEvents dgvSlab As System.Windows.Forms.DataGridView
    Friend WithEvents colFrom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
