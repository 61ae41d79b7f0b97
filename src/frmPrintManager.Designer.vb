<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintManager))
        Me.cboCompany = New System.Windows.Forms.ComboBox()
        Me.cboDestination = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboVchType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDestVchType = New System.Windows.Forms.ComboBox()
        Me.cboScheme = New System.Windows.Forms.ComboBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.gbSource = New System.Windows.Forms.GroupBox()
        Me.btnEBrowse = New System.Windows.Forms.Button()
        Me.btnImpBrowse = New System.Windows.Forms.Button()
        Me.txtExportPath = New System.Windows.Forms.TextBox()
        Me.txtImportPath = New System.Windows.Forms.TextBox()
        Me.gbDestination = New System.Windows.Forms.GroupBox()
        Me.chkCopy = New System.Windows.Forms.CheckBox()
        Me.gbSource.SuspendLayout()
        Me.gbDestination.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboCompany
        '
        Me.cboCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompany.FormattingEnabled = True
        Me.cboCompany.Location = New System.Drawing.Point(75, 50)
        Me.cboCompany.Name = "cboCompany"
        Me.cboCompany.Size = New System.Drawing.Size(200, 21)
        Me.cboCompany.TabIndex = 0
        '
        'cboDestination
        '
        Me.cboDestination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestination.FormattingEnabled = True
        Me.cboDestination.Location = New System.Drawing.Point(18, 49)
        Me.cboDestination.Name = "cboDestination"
        Me.cboDestination.Size = New System.Drawing.Size(200, 21)
        Me.cboDestination.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Company :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Company :"
        '
        'cboVchType
        '
        Me.cboVchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVchType.FormattingEnabled = True
        Me.cboVchType.Location = New System.Drawing.Point(70, 72)
        Me.cboVchType.Name = "cboVchType"
        Me.cboVchType.Size = New System.Drawing.Size(200, 21)
        Me.cboVchType.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "VchType :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 93)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "VchType  :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Scheme :"
        '
        'cboDestVchType
        '
        Me.cboDestVchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestVchType.FormattingEnabled = True
        Me.cboDestVchType.Location = New System.Drawing.Point(18, 109)
        Me.cboDestVchType.Name = "cboDestVchType"
        Me.cboDestVchType.Size = New System.Drawing.Size(200, 21)
        Me.cboDestVchType.TabIndex = 9
        '
        'cboScheme
        '
        Me.cboScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScheme.FormattingEnabled = True
        Me.cboScheme.Items.AddRange(New Object() {"STANDARD", "WHOLESALE", "Thermal Print", "Line Print", "A4 PRINT", "Half A4 Print"})
        Me.cboScheme.Location = New System.Drawing.Point(70, 101)
        Me.cboScheme.Name = "cboScheme"
        Me.cboScheme.Size = New System.Drawing.Size(200, 21)
        Me.cboScheme.TabIndex = 8
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(69, 166)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(84, 23)
        Me.btnCopy.TabIndex = 12
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(215, 144)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(66, 23)
        Me.btnImport.TabIndex = 13
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(215, 183)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(66, 23)
        Me.btnExport.TabIndex = 14
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'gbSource
        '
        Me.gbSource.Controls.Add(Me.btnEBrowse)
        Me.gbSource.Controls.Add(Me.cboScheme)
        Me.gbSource.Controls.Add(Me.btnImpBrowse)
        Me.gbSource.Controls.Add(Me.txtExportPath)
        Me.gbSource.Controls.Add(Me.cboVchType)
        Me.gbSource.Controls.Add(Me.txtImportPath)
        Me.gbSource.Controls.Add(Me.Label1)
        Me.gbSource.Controls.Add(Me.btnImport)
        Me.gbSource.Controls.Add(Me.btnExport)
        Me.gbSource.Location = New System.Drawing.Point(5, 9)
        Me.gbSource.Name = "gbSource"
        Me.gbSource.Size = New System.Drawing.Size(294, 268)
        Me.gbSource.TabIndex = 15
        Me.gbSource.TabStop = False
        Me.gbSource.Text = "Source"
        '
        'btnEBrowse
        '
        Me.btnEBrowse.Location = New System.Drawing.Point(171, 184)
        Me.btnEBrowse.Name = "btnEBrowse"
        Me.btnEBrowse.Size = New System.Drawing.Size(40, 22)
        Me.btnEBrowse.TabIndex = 18
        Me.btnEBrowse.Text = ">"
        Me.btnEBrowse.UseVisualStyleBackColor = True
        '
        'btnImpBrowse
        '
        Me.btnImpBrowse.Location = New System.Drawing.Point(171, 145)
        Me.btnImpBrowse.Name = "btnImpBrowse"
        Me.btnImpBrowse.Size = New System.Drawing.Size(40, 22)
        Me.btnImpBrowse.TabIndex = 17
        Me.btnImpBrowse.Text = ">"
        Me.btnImpBrowse.UseVisualStyleBackColor = True
        '
        'txtExportPath
        '
        Me.txtExportPath.Location = New System.Drawing.Point(12, 185)
        Me.txtExportPath.Name = "txtExportPath"
        Me.txtExportPath.Size = New System.Drawing.Size(159, 20)
        Me.txtExportPath.TabIndex = 16
        '
        'txtImportPath
        '
        Me.txtImportPath.Location = New System.Drawing.Point(11, 146)
        Me.txtImportPath.Name = "txtImportPath"
        Me.txtImportPath.Size = New System.Drawing.Size(160, 20)
        Me.txtImportPath.TabIndex = 15
        '
        'gbDestination
        '
        Me.gbDestination.Controls.Add(Me.Label2)
        Me.gbDestination.Controls.Add(Me.cboDestination)
        Me.gbDestination.Controls.Add(Me.Label5)
        Me.gbDestination.Controls.Add(Me.btnCopy)
        Me.gbDestination.Controls.Add(Me.cboDestVchType)
        Me.gbDestination.Enabled = False
        Me.gbDestination.Location = New System.Drawing.Point(305, 44)
        Me.gbDestination.Name = "gbDestination"
        Me.gbDestination.Size = New System.Drawing.Size(232, 233)
        Me.gbDestination.TabIndex = 16
        Me.gbDestination.TabStop = False
        '
        'chkCopy
        '
        Me.chkCopy.AutoSize = True
        Me.chkCopy.Location = New System.Drawing.Point(325, 42)
        Me.chkCopy.Name = "chkCopy"
        Me.chkCopy.Size = New System.Drawing.Size(79, 17)
        Me.chkCopy.TabIndex = 17
        Me.chkCopy.Text = "Destination"
        Me.chkCopy.UseVisualStyleBackColor = True
        '
        'frmPrintManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 294)
        Me.Controls.Add(Me.chkCopy)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboCompany)
        Me.Controls.Add(Me.gbSource)
        Me.Controls.Add(Me.gbDestination)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmPrintManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Print Manager"
        Me.gbSource.ResumeLayout(False)
        Me.gbSource.PerformLayout()
        Me.gbDestination.ResumeLayout(False)
        Me.gbDestination.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboCompany As System.Windows.Forms.ComboBox
    Friend WithEvents cboDestination As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboVchType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDestVchType As System.Windows.Forms.ComboBox
    Friend WithEvents cboScheme As System.Windows.Forms.ComboBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents gbSource As System.Windows.Forms.GroupBox
    Friend WithEvents gbDestination As System.Windows.Forms.GroupBox
    Friend WithEvents chkCopy As System.Windows.Forms.CheckBox
    Friend WithEvents btnEBrowse As System.Windows.Forms.Button
    Friend WithEvents btnImpBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportPath As System.Windows.Forms.TextBox
    Friend WithEvents txtImportPath As System.Windows.Forms.TextBox
End Class
