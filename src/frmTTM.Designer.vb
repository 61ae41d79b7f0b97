<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTTM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTTM))
        Me.chkSourceVoucher = New System.Windows.Forms.CheckedListBox()
        Me.chkDestVoucher = New System.Windows.Forms.CheckedListBox()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboSVSales = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.cboDVSales = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboDestCompany = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.rdoSales = New System.Windows.Forms.RadioButton()
        Me.rdoPurchase = New System.Windows.Forms.RadioButton()
        Me.cboSVPurchase = New System.Windows.Forms.ComboBox()
        Me.cboDVPurchase = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRateDisPer = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'chkSourceVoucher
        '
        Me.chkSourceVoucher.CheckOnClick = True
        Me.chkSourceVoucher.FormattingEnabled = True
        Me.chkSourceVoucher.Location = New System.Drawing.Point(12, 144)
        Me.chkSourceVoucher.Name = "chkSourceVoucher"
        Me.chkSourceVoucher.Size = New System.Drawing.Size(211, 304)
        Me.chkSourceVoucher.TabIndex = 0
        '
        'chkDestVoucher
        '
        Me.chkDestVoucher.FormattingEnabled = True
        Me.chkDestVoucher.Location = New System.Drawing.Point(293, 144)
        Me.chkDestVoucher.Name = "chkDestVoucher"
        Me.chkDestVoucher.Size = New System.Drawing.Size(211, 304)
        Me.chkDestVoucher.TabIndex = 1
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = "dd-MMM-yyyy"
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(16, 30)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(90, 20)
        Me.dtpFrom.TabIndex = 6
        Me.dtpFrom.Value = New Date(2010, 1, 26, 0, 0, 0, 0)
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = "dd-MMM-yyyy"
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(127, 30)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(90, 20)
        Me.dtpTo.TabIndex = 7
        Me.dtpTo.Value = New Date(2010, 1, 26, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "From :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(126, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "To :"
        '
        'cboSVSales
        '
        Me.cboSVSales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSVSales.FormattingEnabled = True
        Me.cboSVSales.Items.AddRange(New Object() {"-- Choose --", "Sales", "PettySales", "Service", "POS"})
        Me.cboSVSales.Location = New System.Drawing.Point(12, 98)
        Me.cboSVSales.Name = "cboSVSales"
        Me.cboSVSales.Size = New System.Drawing.Size(211, 21)
        Me.cboSVSales.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Source Voucher :"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(229, 243)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(58, 49)
        Me.btnCopy.TabIndex = 12
        Me.btnCopy.Text = ">>"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'cboDVSales
        '
        Me.cboDVSales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDVSales.FormattingEnabled = True
        Me.cboDVSales.Items.AddRange(New Object() {"-- Choose --", "Sales", "PettySales", "Service", "POS"})
        Me.cboDVSales.Location = New System.Drawing.Point(293, 98)
        Me.cboDVSales.Name = "cboDVSales"
        Me.cboDVSales.Size = New System.Drawing.Size(211, 21)
        Me.cboDVSales.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(290, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Destination Voucher :"
        '
        'cboDestCompany
        '
        Me.cboDestCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestCompany.FormattingEnabled = True
        Me.cboDestCompany.Location = New System.Drawing.Point(293, 29)
        Me.cboDestCompany.Name = "cboDestCompany"
        Me.cboDestCompany.Size = New System.Drawing.Size(211, 21)
        Me.cboDestCompany.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(290, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Destination Company :"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(293, 459)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(127, 30)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Transfer"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'rdoSales
        '
        Me.rdoSales.AutoSize = True
        Me.rdoSales.Checked = True
        Me.rdoSales.Location = New System.Drawing.Point(55, 60)
        Me.rdoSales.Name = "rdoSales"
        Me.rdoSales.Size = New System.Drawing.Size(51, 17)
        Me.rdoSales.TabIndex = 19
        Me.rdoSales.TabStop = True
        Me.rdoSales.Text = "Sales"
        Me.rdoSales.UseVisualStyleBackColor = True
        '
        'rdoPurchase
        '
        Me.rdoPurchase.AutoSize = True
        Me.rdoPurchase.Location = New System.Drawing.Point(126, 60)
        Me.rdoPurchase.Name = "rdoPurchase"
        Me.rdoPurchase.Size = New System.Drawing.Size(70, 17)
        Me.rdoPurchase.TabIndex = 20
        Me.rdoPurchase.Text = "Purchase"
        Me.rdoPurchase.UseVisualStyleBackColor = True
        '
        'cboSVPurchase
        '
        Me.cboSVPurchase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSVPurchase.FormattingEnabled = True
        Me.cboSVPurchase.Items.AddRange(New Object() {"-- Choose --", "Purchase", "LocalPurchase"})
        Me.cboSVPurchase.Location = New System.Drawing.Point(12, 98)
        Me.cboSVPurchase.Name = "cboSVPurchase"
        Me.cboSVPurchase.Size = New System.Drawing.Size(211, 21)
        Me.cboSVPurchase.TabIndex = 21
        '
        'cboDVPurchase
        '
        Me.cboDVPurchase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDVPurchase.FormattingEnabled = True
        Me.cboDVPurchase.Items.AddRange(New Object() {"-- Choose --", "Purchase", "LocalPurchase"})
        Me.cboDVPurchase.Location = New System.Drawing.Point(293, 98)
        Me.cboDVPurchase.Name = "cboDVPurchase"
        Me.cboDVPurchase.Size = New System.Drawing.Size(211, 21)
        Me.cboDVPurchase.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(12, 459)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(211, 33)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Choose Proper destination company;There is a chance to loss data."
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Location = New System.Drawing.Point(15, 123)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 24
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(402, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Rate Discount(%) :"
        '
        'txtRateDisPer
        '
        Me.txtRateDisPer.Location = New System.Drawing.Point(404, 72)
        Me.txtRateDisPer.Name = "txtRateDisPer"
        Me.txtRateDisPer.Size = New System.Drawing.Size(100, 20)
        Me.txtRateDisPer.TabIndex = 31
        Me.txtRateDisPer.Text = "0"
        Me.txtRateDisPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmTTM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 501)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtRateDisPer)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.rdoPurchase)
        Me.Controls.Add(Me.rdoSales)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboDestCompany)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboDVSales)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.chkDestVoucher)
        Me.Controls.Add(Me.chkSourceVoucher)
        Me.Controls.Add(Me.cboSVSales)
        Me.Controls.Add(Me.cboSVPurchase)
        Me.Controls.Add(Me.cboDVPurchase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmTTM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Transaction Tranformation Model "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkSourceVoucher As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkDestVoucher As System.Windows.Forms.CheckedListBox
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSVSales As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents cboDVSales As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDestCompany As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents rdoSales As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPurchase As System.Windows.Forms.RadioButton
    Friend WithEvents cboSVPurchase As System.Windows.Forms.ComboBox
    Friend WithEvents cboDVPurchase As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRateDisPer As System.Windows.Forms.TextBox
End Class
