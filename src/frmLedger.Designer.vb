<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLedger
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
        Me.lblLedgerName = New System.Windows.Forms.Label()
        Me.txtLedgerName = New System.Windows.Forms.TextBox()
        Me.lblAliasName = New System.Windows.Forms.Label()
        Me.txtAliasName = New System.Windows.Forms.TextBox()
        Me.lblAccountGroup = New System.Windows.Forms.Label()
        Me.cboAccountGroup = New System.Windows.Forms.ComboBox()
        Me.lblOpBalance = New System.Windows.Forms.Label()
        Me.txtOpBalance = New System.Windows.Forms.TextBox()
        Me.rdoDr = New System.Windows.Forms.RadioButton()
        Me.rdoCr = New System.Windows.Forms.RadioButton()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblLedgerName
        '
        Me.lblLedgerName.AutoSize = True
        Me.lblLedgerName.Location = New System.Drawing.Point(9, 20)
        Me.lblLedgerName.Name = "lblLedgerName"
        Me.lblLedgerName.Size = New System.Drawing.Size(82, 13)
        Me.lblLedgerName.TabIndex = 0
        Me.lblLedgerName.Text = "Ledger Name :"
        '
        'txtLedgerName
        '
        Me.txtLedgerName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLedgerName.Location = New System.Drawing.Point(95, 17)
        Me.txtLedgerName.MaxLength = 100
        Me.txtLedgerName.Name = "txtLedgerName"
        Me.txtLedgerName.Size = New System.Drawing.Size(214, 20)
        Me.txtLedgerName.TabIndex = 1
        '
        'lblAliasName
        '
        Me.lblAliasName.AutoSize = True
        Me.lblAliasName.Location = New System.Drawing.Point(15, 47)
        Me.lblAliasName.Name = "lblAliasName"
        Me.lblAliasName.Size = New System.Drawing.Size(76, 13)
        Me.lblAliasName.TabIndex = 2
        Me.lblAliasName.Text = "Alias Name :"
        '
        'txtAliasName
        '
        Me.txtAliasName.Location = New System.Drawing.Point(95, 44)
        Me.txtAliasName.MaxLength = 100
        Me.txtAliasName.Name = "txtAliasName"
        Me.txtAliasName.Size = New System.Drawing.Size(214, 20)
        Me.txtAliasName.TabIndex = 3
        '
        'lblAccountGroup
        '
        Me.lblAccountGroup.AutoSize = True
        Me.lblAccountGroup.Location = New System.Drawing.Point(45, 74)
        Me.lblAccountGroup.Name = "lblAccountGroup"
        Me.lblAccountGroup.Size = New System.Drawing.Size(46, 13)
        Me.lblAccountGroup.TabIndex = 4
        Me.lblAccountGroup.Text = "Group :"
        '
        'cboAccountGroup
        '
        Me.cboAccountGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountGroup.FormattingEnabled = True
        Me.cboAccountGroup.Location = New System.Drawing.Point(95, 71)
        Me.cboAccountGroup.Name = "cboAccountGroup"
        Me.cboAccountGroup.Size = New System.Drawing.Size(214, 21)
        Me.cboAccountGroup.TabIndex = 5
        '
        'lblOpBalance
        '
        Me.lblOpBalance.AutoSize = True
        Me.lblOpBalance.Location = New System.Drawing.Point(15, 101)
        Me.lblOpBalance.Name = "lblOpBalance"
        Me.lblOpBalance.Size = New System.Drawing.Size(76, 13)
        Me.lblOpBalance.TabIndex = 6
        Me.lblOpBalance.Text = "Op.Balance :"
        '
        'txtOpBalance
        '
        Me.txtOpBalance.Location = New System.Drawing.Point(95, 98)
        Me.txtOpBalance.MaxLength = 15
        Me.txtOpBalance.Name = "txtOpBalance"
        Me.txtOpBalance.Size = New System.Drawing.Size(100, 20)
        Me.txtOpBalance.TabIndex = 7
        Me.txtOpBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoDr
        '
        Me.rdoDr.AutoSize = True
        Me.rdoDr.Checked = True
        Me.rdoDr.Location = New System.Drawing.Point(207, 99)
        Me.rdoDr.Name = "rdoDr"
        Me.rdoDr.Size = New System.Drawing.Size(33, 17)
        Me.rdoDr.TabIndex = 8
        Me.rdoDr.TabStop = True
        Me.rdoDr.Text = "Dr"
        Me.rdoDr.UseVisualStyleBackColor = True
        '
        'rdoCr
        '
        Me.rdoCr.AutoSize = True
        Me.rdoCr.Location = New System.Drawing.Point(252, 99)
        Me.rdoCr.Name = "rdoCr"
        Me.rdoCr.Size = New System.Drawing.Size(33, 17)
        Me.rdoCr.TabIndex = 9
        Me.rdoCr.TabStop = True
        Me.rdoCr.Text = "Cr"
        Me.rdoCr.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(95, 126)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(59, 17)
        Me.chkActive.TabIndex = 10
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(153, 150)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "F2 to Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(234, 150)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 12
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
        'frmLedger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 183)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.rdoCr)
        Me.Controls.Add(Me.rdoDr)
        Me.Controls.Add(Me.txtOpBalance)
        Me.Controls.Add(Me.lblOpBalance)
        Me.Controls.Add(Me.cboAccountGroup)
        Me.Controls.Add(Me.lblAccountGroup)
        Me.Controls.Add(Me.txtAliasName)
        Me.Controls.Add(Me.lblAliasName)
        Me.Controls.Add(Me.txtLedgerName)
        Me.Controls.Add(Me.lblLedgerName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLedger"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ledger"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLedgerName As System.Windows.Forms.Label
    Friend WithEvents txtLedgerName As System.Windows.Forms.TextBox
    Friend WithEvents lblAliasName As System.Windows.Forms.Label
    Friend WithEvents txtAliasName As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountGroup As System.Windows.Forms.Label
    Friend WithEvents cboAccountGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblOpBalance As System.Windows.Forms.Label
    Friend WithEvents txtOpBalance As System.Windows.Forms.TextBox
    Friend WithEvents rdoDr As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCr As System.Windows.Forms.RadioButton
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
