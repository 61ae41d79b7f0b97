<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccountGroup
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
        Me.txtAccountGroup = New System.Windows.Forms.TextBox()
        Me.cboBaseGroup = New System.Windows.Forms.ComboBox()
        Me.lblAccountGroup = New System.Windows.Forms.Label()
        Me.lblBaseGroup = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtAccountGroup
        '
        Me.txtAccountGroup.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountGroup.Location = New System.Drawing.Point(95, 17)
        Me.txtAccountGroup.MaxLength = 50
        Me.txtAccountGroup.Name = "txtAccountGroup"
        Me.txtAccountGroup.Size = New System.Drawing.Size(214, 20)
        Me.txtAccountGroup.TabIndex = 1
        '
        'cboBaseGroup
        '
        Me.cboBaseGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseGroup.Items.AddRange(New Object() {"ASSETS", "LIABILITIES", "INCOME", "EXPENSES"})
        Me.cboBaseGroup.Location = New System.Drawing.Point(95, 44)
        Me.cboBaseGroup.Name = "cboBaseGroup"
        Me.cboBaseGroup.Size = New System.Drawing.Size(214, 21)
        Me.cboBaseGroup.TabIndex = 3
        '
        'lblAccountGroup
        '
        Me.lblAccountGroup.AutoSize = True
        Me.lblAccountGroup.Location = New System.Drawing.Point(6, 20)
        Me.lblAccountGroup.Name = "lblAccountGroup"
        Me.lblAccountGroup.Size = New System.Drawing.Size(85, 13)
        Me.lblAccountGroup.TabIndex = 0
        Me.lblAccountGroup.Text = "Account Group :"
        '
        'lblBaseGroup
        '
        Me.lblBaseGroup.AutoSize = True
        Me.lblBaseGroup.Location = New System.Drawing.Point(21, 47)
        Me.lblBaseGroup.Name = "lblBaseGroup"
        Me.lblBaseGroup.Size = New System.Drawing.Size(70, 13)
        Me.lblBaseGroup.TabIndex = 2
        Me.lblBaseGroup.Text = "Base Group :"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(153, 73)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.ToolTip.SetToolTip(Me.btnSave, "F2 to Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(234, 73)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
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
        'frmAccountGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 106)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblBaseGroup)
        Me.Controls.Add(Me.lblAccountGroup)
        Me.Controls.Add(Me.cboBaseGroup)
        Me.Controls.Add(Me.txtAccountGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAccountGroup"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Account Group"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAccountGroup As System.Windows.Forms.TextBox
    Friend WithEvents cboBaseGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblAccountGroup As System.Windows.Forms.Label
    Friend WithEvents lblBaseGroup As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
