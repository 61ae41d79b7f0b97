<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarcodeManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBarcodeManager))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabUpdate = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtExpDate = New System.Windows.Forms.TextBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMRP = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSRate = New System.Windows.Forms.TextBox()
        Me.txtPRate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNewBatchCode = New System.Windows.Forms.TextBox()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.cboItemCode = New System.Windows.Forms.ComboBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboBatchCode = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tabDelete = New System.Windows.Forms.TabPage()
        Me.cboItemCodeDel = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lvDel = New System.Windows.Forms.ListView()
        Me.BatchId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BatchCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabSerialNo = New System.Windows.Forms.TabPage()
        Me.cboItemCodeSN = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnDeleteSN = New System.Windows.Forms.Button()
        Me.lvSN = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.lblExpDate = New System.Windows.Forms.Label()
        Me.tabMain.SuspendLayout()
        Me.tabUpdate.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabDelete.SuspendLayout()
        Me.tabSerialNo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabUpdate)
        Me.tabMain.Controls.Add(Me.tabDelete)
        Me.tabMain.Controls.Add(Me.tabSerialNo)
        Me.tabMain.Location = New System.Drawing.Point(10, 13)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(388, 327)
        Me.tabMain.TabIndex = 0
        '
        'tabUpdate
        '
        Me.tabUpdate.Controls.Add(Me.GroupBox2)
        Me.tabUpdate.Controls.Add(Me.Label2)
        Me.tabUpdate.Controls.Add(Me.txtNewBatchCode)
        Me.tabUpdate.Controls.Add(Me.btnChange)
        Me.tabUpdate.Controls.Add(Me.cboItemCode)
        Me.tabUpdate.Controls.Add(Me.txtItemName)
        Me.tabUpdate.Controls.Add(Me.Label8)
        Me.tabUpdate.Controls.Add(Me.cboBatchCode)
        Me.tabUpdate.Controls.Add(Me.Label9)
        Me.tabUpdate.Controls.Add(Me.Label10)
        Me.tabUpdate.Location = New System.Drawing.Point(4, 22)
        Me.tabUpdate.Name = "tabUpdate"
        Me.tabUpdate.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUpdate.Size = New System.Drawing.Size(380, 301)
        Me.tabUpdate.TabIndex = 1
        Me.tabUpdate.Text = "General"
        Me.tabUpdate.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblExpDate)
        Me.GroupBox2.Controls.Add(Me.txtExpDate)
        Me.GroupBox2.Controls.Add(Me.chkActive)
        Me.GroupBox2.Controls.Add(Me.btnUpdate)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtMRP)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtSRate)
        Me.GroupBox2.Controls.Add(Me.txtPRate)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 191)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(330, 100)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Update"
        '
        'txtExpDate
        '
        Me.txtExpDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtExpDate.Location = New System.Drawing.Point(40, 70)
        Me.txtExpDate.Name = "txtExpDate"
        Me.txtExpDate.Size = New System.Drawing.Size(80, 20)
        Me.txtExpDate.TabIndex = 26
        Me.txtExpDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Checked = True
        Me.chkActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActive.Location = New System.Drawing.Point(144, 71)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(56, 17)
        Me.chkActive.TabIndex = 25
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(210, 67)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(80, 23)
        Me.btnUpdate.TabIndex = 24
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(210, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "MRP :"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(124, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "S.Rate :"
        '
        'txtMRP
        '
        Me.txtMRP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMRP.Location = New System.Drawing.Point(210, 30)
        Me.txtMRP.Name = "txtMRP"
        Me.txtMRP.Size = New System.Drawing.Size(80, 20)
        Me.txtMRP.TabIndex = 0
        Me.txtMRP.Text = "0.00"
        Me.txtMRP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(40, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "P.Rate :"
        '
        'txtSRate
        '
        Me.txtSRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSRate.Location = New System.Drawing.Point(125, 30)
        Me.txtSRate.Name = "txtSRate"
        Me.txtSRate.Size = New System.Drawing.Size(80, 20)
        Me.txtSRate.TabIndex = 5
        Me.txtSRate.Text = "0.00"
        Me.txtSRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPRate
        '
        Me.txtPRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPRate.Location = New System.Drawing.Point(40, 30)
        Me.txtPRate.Name = "txtPRate"
        Me.txtPRate.Size = New System.Drawing.Size(80, 20)
        Me.txtPRate.TabIndex = 3
        Me.txtPRate.Text = "0.00"
        Me.txtPRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "New Batch :"
        '
        'txtNewBatchCode
        '
        Me.txtNewBatchCode.AutoCompleteCustomSource.AddRange(New String() {"CHEAP"})
        Me.txtNewBatchCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtNewBatchCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtNewBatchCode.Location = New System.Drawing.Point(93, 132)
        Me.txtNewBatchCode.Name = "txtNewBatchCode"
        Me.txtNewBatchCode.Size = New System.Drawing.Size(220, 20)
        Me.txtNewBatchCode.TabIndex = 9
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(153, 158)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(85, 23)
        Me.btnChange.TabIndex = 23
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'cboItemCode
        '
        Me.cboItemCode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboItemCode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboItemCode.FormattingEnabled = True
        Me.cboItemCode.Location = New System.Drawing.Point(93, 39)
        Me.cboItemCode.Name = "cboItemCode"
        Me.cboItemCode.Size = New System.Drawing.Size(220, 21)
        Me.cboItemCode.TabIndex = 18
        '
        'txtItemName
        '
        Me.txtItemName.AutoCompleteCustomSource.AddRange(New String() {"CHEAP"})
        Me.txtItemName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtItemName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtItemName.Location = New System.Drawing.Point(93, 68)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        Me.txtItemName.Size = New System.Drawing.Size(220, 20)
        Me.txtItemName.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Item Name :"
        '
        'cboBatchCode
        '
        Me.cboBatchCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBatchCode.FormattingEnabled = True
        Me.cboBatchCode.Location = New System.Drawing.Point(93, 98)
        Me.cboBatchCode.Name = "cboBatchCode"
        Me.cboBatchCode.Size = New System.Drawing.Size(220, 21)
        Me.cboBatchCode.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Batch Code :"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(28, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Item Code :"
        '
        'tabDelete
        '
        Me.tabDelete.Controls.Add(Me.cboItemCodeDel)
        Me.tabDelete.Controls.Add(Me.Label6)
        Me.tabDelete.Controls.Add(Me.btnDelete)
        Me.tabDelete.Controls.Add(Me.lvDel)
        Me.tabDelete.Location = New System.Drawing.Point(4, 22)
        Me.tabDelete.Name = "tabDelete"
        Me.tabDelete.Size = New System.Drawing.Size(380, 301)
        Me.tabDelete.TabIndex = 2
        Me.tabDelete.Text = "Delete"
        Me.tabDelete.UseVisualStyleBackColor = True
        '
        'cboItemCodeDel
        '
        Me.cboItemCodeDel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboItemCodeDel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboItemCodeDel.FormattingEnabled = True
        Me.cboItemCodeDel.Location = New System.Drawing.Point(62, 55)
        Me.cboItemCodeDel.Name = "cboItemCodeDel"
        Me.cboItemCodeDel.Size = New System.Drawing.Size(252, 21)
        Me.cboItemCodeDel.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(60, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Item Code :"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(239, 248)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lvDel
        '
        Me.lvDel.CheckBoxes = True
        Me.lvDel.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BatchId, Me.BatchCode})
        Me.lvDel.FullRowSelect = True
        Me.lvDel.GridLines = True
        Me.lvDel.HideSelection = False
        Me.lvDel.Location = New System.Drawing.Point(62, 91)
        Me.lvDel.MultiSelect = False
        Me.lvDel.Name = "lvDel"
        Me.lvDel.Size = New System.Drawing.Size(252, 151)
        Me.lvDel.TabIndex = 9
        Me.lvDel.UseCompatibleStateImageBehavior = False
        Me.lvDel.View = System.Windows.Forms.View.Details
        '
        'BatchId
        '
        Me.BatchId.Text = ""
        Me.BatchId.Width = 25
        '
        'BatchCode
        '
        Me.BatchCode.Text = "Batch Code"
        Me.BatchCode.Width = 200
        '
        'tabSerialNo
        '
        Me.tabSerialNo.Controls.Add(Me.cboItemCodeSN)
        Me.tabSerialNo.Controls.Add(Me.Label21)
        Me.tabSerialNo.Controls.Add(Me.btnDeleteSN)
        Me.tabSerialNo.Controls.Add(Me.lvSN)
        Me.tabSerialNo.Location = New System.Drawing.Point(4, 22)
        Me.tabSerialNo.Name = "tabSerialNo"
        Me.tabSerialNo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSerialNo.Size = New System.Drawing.Size(380, 301)
        Me.tabSerialNo.TabIndex = 6
        Me.tabSerialNo.Text = "Serial No"
        Me.tabSerialNo.UseVisualStyleBackColor = True
        '
        'cboItemCodeSN
        '
        Me.cboItemCodeSN.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboItemCodeSN.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboItemCodeSN.FormattingEnabled = True
        Me.cboItemCodeSN.Location = New System.Drawing.Point(72, 43)
        Me.cboItemCodeSN.Name = "cboItemCodeSN"
        Me.cboItemCodeSN.Size = New System.Drawing.Size(252, 21)
        Me.cboItemCodeSN.TabIndex = 24
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(70, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Item Code :"
        '
        'btnDeleteSN
        '
        Me.btnDeleteSN.Location = New System.Drawing.Point(249, 250)
        Me.btnDeleteSN.Name = "btnDeleteSN"
        Me.btnDeleteSN.Size = New System.Drawing.Size(75, 23)
        Me.btnDeleteSN.TabIndex = 22
        Me.btnDeleteSN.Text = "Delete"
        Me.btnDeleteSN.UseVisualStyleBackColor = True
        '
        'lvSN
        '
        Me.lvSN.CheckBoxes = True
        Me.lvSN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvSN.FullRowSelect = True
        Me.lvSN.GridLines = True
        Me.lvSN.HideSelection = False
        Me.lvSN.Location = New System.Drawing.Point(72, 76)
        Me.lvSN.MultiSelect = False
        Me.lvSN.Name = "lvSN"
        Me.lvSN.Size = New System.Drawing.Size(252, 162)
        Me.lvSN.TabIndex = 21
        Me.lvSN.UseCompatibleStateImageBehavior = False
        Me.lvSN.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 25
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Serial No"
        Me.ColumnHeader2.Width = 200
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(316, 342)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 24
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'bw
        '
        Me.bw.WorkerSupportsCancellation = True
        '
        'timer
        '
        Me.timer.Interval = 1000
        '
        'lblExpDate
        '
        Me.lblExpDate.AutoSize = True
        Me.lblExpDate.Location = New System.Drawing.Point(40, 54)
        Me.lblExpDate.Name = "lblExpDate"
        Me.lblExpDate.Size = New System.Drawing.Size(57, 13)
        Me.lblExpDate.TabIndex = 27
        Me.lblExpDate.Text = "Exp.Date :"
        '
        'frmBarcodeManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 370)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmBarcodeManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = " "
        Me.Text = "BARCODE MANAGER"
        Me.tabMain.ResumeLayout(False)
        Me.tabUpdate.ResumeLayout(False)
        Me.tabUpdate.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabDelete.ResumeLayout(False)
        Me.tabDelete.PerformLayout()
        Me.tabSerialNo.ResumeLayout(False)
        Me.tabSerialNo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabUpdate As System.Windows.Forms.TabPage
    Friend WithEvents tabDelete As System.Windows.Forms.TabPage
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents cboItemCode As System.Windows.Forms.ComboBox
    Friend WithEvents txtNewBatchCode As System.Windows.Forms.TextBox
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboBatchCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lvDel As System.Windows.Forms.ListView
    Friend WithEvents BatchId As System.Windows.Forms.ColumnHeader
    Friend WithEvents BatchCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboItemCodeDel As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMRP As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSRate As System.Windows.Forms.TextBox
    Friend WithEvents txtPRate As System.Windows.Forms.TextBox
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents tabSerialNo As System.Windows.Forms.TabPage
    Friend WithEvents cboItemCodeSN As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteSN As System.Windows.Forms.Button
    Friend WithEvents lvSN As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtExpDate As System.Windows.Forms.TextBox
    Friend WithEvents lblExpDate As System.Windows.Forms.Label
End Class
