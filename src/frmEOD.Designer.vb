<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEOD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEOD))
        Me.lblTotalCashO = New System.Windows.Forms.Label()
        Me.lblTotalCashA = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnOpenDay = New System.Windows.Forms.Button()
        Me.btnCloseDay = New System.Windows.Forms.Button()
        Me.lblTotalCashD = New System.Windows.Forms.Label()
        Me.lblTotalBankO = New System.Windows.Forms.Label()
        Me.lblTotalBankA = New System.Windows.Forms.Label()
        Me.lblTotalBankD = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grdCash = New FlexCell.Grid()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grdBank = New FlexCell.Grid()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTotalCashO
        '
        Me.lblTotalCashO.BackColor = System.Drawing.Color.Black
        Me.lblTotalCashO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalCashO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCashO.ForeColor = System.Drawing.Color.White
        Me.lblTotalCashO.Location = New System.Drawing.Point(213, 122)
        Me.lblTotalCashO.Name = "lblTotalCashO"
        Me.lblTotalCashO.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalCashO.TabIndex = 20
        Me.lblTotalCashO.Text = "0"
        Me.lblTotalCashO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalCashA
        '
        Me.lblTotalCashA.BackColor = System.Drawing.Color.Black
        Me.lblTotalCashA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalCashA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCashA.ForeColor = System.Drawing.Color.White
        Me.lblTotalCashA.Location = New System.Drawing.Point(314, 122)
        Me.lblTotalCashA.Name = "lblTotalCashA"
        Me.lblTotalCashA.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalCashA.TabIndex = 21
        Me.lblTotalCashA.Text = "0"
        Me.lblTotalCashA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dtpDate
        '
        Me.dtpDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(85, 23)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpDate.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(48, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Day :"
        '
        'btnOpenDay
        '
        Me.btnOpenDay.Location = New System.Drawing.Point(288, 20)
        Me.btnOpenDay.Name = "btnOpenDay"
        Me.btnOpenDay.Size = New System.Drawing.Size(100, 25)
        Me.btnOpenDay.TabIndex = 30
        Me.btnOpenDay.Text = "Open Day"
        Me.btnOpenDay.UseVisualStyleBackColor = True
        '
        'btnCloseDay
        '
        Me.btnCloseDay.Location = New System.Drawing.Point(451, 431)
        Me.btnCloseDay.Name = "btnCloseDay"
        Me.btnCloseDay.Size = New System.Drawing.Size(100, 25)
        Me.btnCloseDay.TabIndex = 31
        Me.btnCloseDay.Text = "End Day"
        Me.btnCloseDay.UseVisualStyleBackColor = True
        '
        'lblTotalCashD
        '
        Me.lblTotalCashD.BackColor = System.Drawing.Color.Black
        Me.lblTotalCashD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalCashD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCashD.ForeColor = System.Drawing.Color.White
        Me.lblTotalCashD.Location = New System.Drawing.Point(416, 122)
        Me.lblTotalCashD.Name = "lblTotalCashD"
        Me.lblTotalCashD.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalCashD.TabIndex = 48
        Me.lblTotalCashD.Text = "0"
        Me.lblTotalCashD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalBankO
        '
        Me.lblTotalBankO.BackColor = System.Drawing.Color.Black
        Me.lblTotalBankO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalBankO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalBankO.ForeColor = System.Drawing.Color.White
        Me.lblTotalBankO.Location = New System.Drawing.Point(212, 172)
        Me.lblTotalBankO.Name = "lblTotalBankO"
        Me.lblTotalBankO.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalBankO.TabIndex = 49
        Me.lblTotalBankO.Text = "0"
        Me.lblTotalBankO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalBankA
        '
        Me.lblTotalBankA.BackColor = System.Drawing.Color.Black
        Me.lblTotalBankA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalBankA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalBankA.ForeColor = System.Drawing.Color.White
        Me.lblTotalBankA.Location = New System.Drawing.Point(314, 172)
        Me.lblTotalBankA.Name = "lblTotalBankA"
        Me.lblTotalBankA.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalBankA.TabIndex = 50
        Me.lblTotalBankA.Text = "0"
        Me.lblTotalBankA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalBankD
        '
        Me.lblTotalBankD.BackColor = System.Drawing.Color.Black
        Me.lblTotalBankD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalBankD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalBankD.ForeColor = System.Drawing.Color.White
        Me.lblTotalBankD.Location = New System.Drawing.Point(416, 172)
        Me.lblTotalBankD.Name = "lblTotalBankD"
        Me.lblTotalBankD.Size = New System.Drawing.Size(100, 22)
        Me.lblTotalBankD.TabIndex = 51
        Me.lblTotalBankD.Text = "0"
        Me.lblTotalBankD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grdCash)
        Me.GroupBox1.Controls.Add(Me.lblTotalCashD)
        Me.GroupBox1.Controls.Add(Me.lblTotalCashO)
        Me.GroupBox1.Controls.Add(Me.lblTotalCashA)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 51)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(535, 160)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CASH"
        '
        'grdCash
        '
        Me.grdCash.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdCash.CheckedImage = CType(resources.GetObject("grdCash.CheckedImage"), System.Drawing.Bitmap)
        Me.grdCash.DisplayRowArrow = True
        Me.grdCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCash.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.grdCash.Location = New System.Drawing.Point(16, 19)
        Me.grdCash.Name = "grdCash"
        Me.grdCash.NullText = ""
        Me.grdCash.Rows = 1
        Me.grdCash.Size = New System.Drawing.Size(500, 100)
        Me.grdCash.TabIndex = 55
        Me.grdCash.UncheckedImage = CType(resources.GetObject("grdCash.UncheckedImage"), System.Drawing.Bitmap)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grdBank)
        Me.GroupBox2.Controls.Add(Me.lblTotalBankD)
        Me.GroupBox2.Controls.Add(Me.lblTotalBankA)
        Me.GroupBox2.Controls.Add(Me.lblTotalBankO)
        Me.GroupBox2.Location = New System.Drawing.Point(35, 217)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(535, 208)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "BANK"
        '
        'grdBank
        '
        Me.grdBank.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdBank.CheckedImage = CType(resources.GetObject("grdBank.CheckedImage"), System.Drawing.Bitmap)
        Me.grdBank.DisplayRowArrow = True
        Me.grdBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdBank.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.grdBank.Location = New System.Drawing.Point(16, 19)
        Me.grdBank.Name = "grdBank"
        Me.grdBank.NullText = ""
        Me.grdBank.Rows = 1
        Me.grdBank.Size = New System.Drawing.Size(500, 150)
        Me.grdBank.TabIndex = 56
        Me.grdBank.UncheckedImage = CType(resources.GetObject("grdBank.UncheckedImage"), System.Drawing.Bitmap)
        '
        'btnReport
        '
        Me.btnReport.Location = New System.Drawing.Point(451, 20)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(100, 25)
        Me.btnReport.TabIndex = 54
        Me.btnReport.Text = "Report"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'frmEOD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 475)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnCloseDay)
        Me.Controls.Add(Me.btnOpenDay)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEOD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "End of Day"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalCashO As System.Windows.Forms.Label
    Friend WithEvents lblTotalCashA As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnOpenDay As System.Windows.Forms.Button
    Friend WithEvents btnCloseDay As System.Windows.Forms.Button
    Friend WithEvents lblTotalCashD As System.Windows.Forms.Label
    Friend WithEvents lblTotalBankO As System.Windows.Forms.Label
    Friend WithEvents lblTotalBankA As System.Windows.Forms.Label
    Friend WithEvents lblTotalBankD As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents grdCash As FlexCell.Grid
    Friend WithEvents grdBank As FlexCell.Grid
End Class
