<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtAuthentication = New System.Windows.Forms.TextBox()
        Me.gbSerialKey = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSKey = New System.Windows.Forms.TextBox()
        Me.txtPKey = New System.Windows.Forms.TextBox()
        Me.cmsClipboard = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolStripPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.txtActivation = New System.Windows.Forms.TextBox()
        Me.cboBusiness = New System.Windows.Forms.ComboBox()
        Me.btnOnlineRegister = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMailID = New System.Windows.Forms.TextBox()
        Me.txtMobileNo = New System.Windows.Forms.TextBox()
        Me.txtContactName = New System.Windows.Forms.TextBox()
        Me.txtCustomerName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabOnline = New System.Windows.Forms.TabPage()
        Me.tabOffline = New System.Windows.Forms.TabPage()
        Me.tabReReg = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnReReg = New System.Windows.Forms.Button()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.bwUO = New System.ComponentModel.BackgroundWorker()
        Me.gbSerialKey.SuspendLayout()
        Me.cmsClipboard.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabOnline.SuspendLayout()
        Me.tabOffline.SuspendLayout()
        Me.tabReReg.SuspendLayout()
        Me.SuspendLayout()
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(17, 76)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(88, 13)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Activation Code :"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(17, 20)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(109, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Authentication Code :"
        '
        'txtAuthentication
        '
        Me.txtAuthentication.Location = New System.Drawing.Point(17, 36)
        Me.txtAuthentication.MaxLength = 50
        Me.txtAuthentication.Name = "txtAuthentication"
        Me.txtAuthentication.ReadOnly = True
        Me.txtAuthentication.Size = New System.Drawing.Size(230, 20)
        Me.txtAuthentication.TabIndex = 1
        '
        'gbSerialKey
        '
        Me.gbSerialKey.Controls.Add(Me.Label4)
        Me.gbSerialKey.Controls.Add(Me.txtSKey)
        Me.gbSerialKey.Controls.Add(Me.txtPKey)
        Me.gbSerialKey.ForeColor = System.Drawing.Color.White
        Me.gbSerialKey.Location = New System.Drawing.Point(15, 8)
        Me.gbSerialKey.Name = "gbSerialKey"
        Me.gbSerialKey.Size = New System.Drawing.Size(290, 61)
        Me.gbSerialKey.TabIndex = 0
        Me.gbSerialKey.TabStop = False
        Me.gbSerialKey.Text = "Serial Key"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(73, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "-"
        '
        'txtSKey
        '
        Me.txtSKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSKey.Location = New System.Drawing.Point(85, 30)
        Me.txtSKey.MaxLength = 10
        Me.txtSKey.Name = "txtSKey"
        Me.txtSKey.Size = New System.Drawing.Size(177, 20)
        Me.txtSKey.TabIndex = 3
        '
        'txtPKey
        '
        Me.txtPKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPKey.ContextMenuStrip = Me.cmsClipboard
        Me.txtPKey.Location = New System.Drawing.Point(32, 30)
        Me.txtPKey.MaxLength = 5
        Me.txtPKey.Name = "txtPKey"
        Me.txtPKey.Size = New System.Drawing.Size(40, 20)
        Me.txtPKey.TabIndex = 1
        '
        'cmsClipboard
        '
        Me.cmsClipboard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripPaste})
        Me.cmsClipboard.Name = "cmsClipBoard"
        Me.cmsClipboard.Size = New System.Drawing.Size(96, 26)
        '
        'toolStripPaste
        '
        Me.toolStripPaste.Name = "toolStripPaste"
        Me.toolStripPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.toolStripPaste.ShowShortcutKeys = False
        Me.toolStripPaste.Size = New System.Drawing.Size(95, 22)
        Me.toolStripPaste.Text = "Paste"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.txtAuthentication)
        Me.groupBox2.Controls.Add(Me.label2)
        Me.groupBox2.Controls.Add(Me.btnRegister)
        Me.groupBox2.Controls.Add(Me.label3)
        Me.groupBox2.Controls.Add(Me.txtActivation)
        Me.groupBox2.Location = New System.Drawing.Point(11, 19)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(264, 166)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(17, 130)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(75, 23)
        Me.btnRegister.TabIndex = 6
        Me.btnRegister.Text = "Activate"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'txtActivation
        '
        Me.txtActivation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtActivation.Location = New System.Drawing.Point(17, 92)
        Me.txtActivation.MaxLength = 50
        Me.txtActivation.Name = "txtActivation"
        Me.txtActivation.Size = New System.Drawing.Size(230, 20)
        Me.txtActivation.TabIndex = 5
        '
        'cboBusiness
        '
        Me.cboBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBusiness.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBusiness.FormattingEnabled = True
        Me.cboBusiness.Items.AddRange(New Object() {"-- Select --", "Super Market", "Textiles", "Grocery", "Mobile Shop", "Computer Hardware", "Hardware Shop", "Electrical Shop", "Paint Shop", "Other"})
        Me.cboBusiness.Location = New System.Drawing.Point(30, 250)
        Me.cboBusiness.Name = "cboBusiness"
        Me.cboBusiness.Size = New System.Drawing.Size(229, 22)
        Me.cboBusiness.TabIndex = 16
        '
        'btnOnlineRegister
        '
        Me.btnOnlineRegister.Location = New System.Drawing.Point(30, 283)
        Me.btnOnlineRegister.Name = "btnOnlineRegister"
        Me.btnOnlineRegister.Size = New System.Drawing.Size(75, 25)
        Me.btnOnlineRegister.TabIndex = 19
        Me.btnOnlineRegister.Text = "Register"
        Me.btnOnlineRegister.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(84, 157)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(15, 16)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(72, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(15, 16)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(26, 95)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Address :"
        '
        'txtAddress
        '
        Me.txtAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress.Location = New System.Drawing.Point(28, 111)
        Me.txtAddress.MaxLength = 200
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(230, 40)
        Me.txtAddress.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Business :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Mail ID :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Mobile No :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Contact Name :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Company/Shop Name :"
        '
        'txtMailID
        '
        Me.txtMailID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMailID.Location = New System.Drawing.Point(29, 210)
        Me.txtMailID.MaxLength = 50
        Me.txtMailID.Name = "txtMailID"
        Me.txtMailID.Size = New System.Drawing.Size(230, 20)
        Me.txtMailID.TabIndex = 14
        '
        'txtMobileNo
        '
        Me.txtMobileNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMobileNo.Location = New System.Drawing.Point(29, 171)
        Me.txtMobileNo.MaxLength = 20
        Me.txtMobileNo.Name = "txtMobileNo"
        Me.txtMobileNo.Size = New System.Drawing.Size(230, 20)
        Me.txtMobileNo.TabIndex = 11
        '
        'txtContactName
        '
        Me.txtContactName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtContactName.Location = New System.Drawing.Point(28, 72)
        Me.txtContactName.MaxLength = 50
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(230, 20)
        Me.txtContactName.TabIndex = 5
        '
        'txtCustomerName
        '
        Me.txtCustomerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCustomerName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCustomerName.Location = New System.Drawing.Point(28, 32)
        Me.txtCustomerName.MaxLength = 50
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(230, 20)
        Me.txtCustomerName.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(140, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "*"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(78, 236)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 16)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "*"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabOnline)
        Me.tabMain.Controls.Add(Me.tabOffline)
        Me.tabMain.Controls.Add(Me.tabReReg)
        Me.tabMain.Location = New System.Drawing.Point(11, 75)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(298, 344)
        Me.tabMain.TabIndex = 4
        '
        'tabOnline
        '
        Me.tabOnline.Controls.Add(Me.cboBusiness)
        Me.tabOnline.Controls.Add(Me.Label8)
        Me.tabOnline.Controls.Add(Me.btnOnlineRegister)
        Me.tabOnline.Controls.Add(Me.Label7)
        Me.tabOnline.Controls.Add(Me.txtCustomerName)
        Me.tabOnline.Controls.Add(Me.Label9)
        Me.tabOnline.Controls.Add(Me.Label6)
        Me.tabOnline.Controls.Add(Me.txtContactName)
        Me.tabOnline.Controls.Add(Me.txtAddress)
        Me.tabOnline.Controls.Add(Me.Label13)
        Me.tabOnline.Controls.Add(Me.Label5)
        Me.tabOnline.Controls.Add(Me.txtMobileNo)
        Me.tabOnline.Controls.Add(Me.Label10)
        Me.tabOnline.Controls.Add(Me.txtMailID)
        Me.tabOnline.Controls.Add(Me.Label11)
        Me.tabOnline.Controls.Add(Me.Label14)
        Me.tabOnline.Controls.Add(Me.Label12)
        Me.tabOnline.Location = New System.Drawing.Point(4, 22)
        Me.tabOnline.Name = "tabOnline"
        Me.tabOnline.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnline.Size = New System.Drawing.Size(290, 318)
        Me.tabOnline.TabIndex = 0
        Me.tabOnline.Text = "Registration"
        Me.tabOnline.UseVisualStyleBackColor = True
        '
        'tabOffline
        '
        Me.tabOffline.Controls.Add(Me.groupBox2)
        Me.tabOffline.Location = New System.Drawing.Point(4, 22)
        Me.tabOffline.Name = "tabOffline"
        Me.tabOffline.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOffline.Size = New System.Drawing.Size(290, 318)
        Me.tabOffline.TabIndex = 1
        Me.tabOffline.Text = "Offline"
        Me.tabOffline.UseVisualStyleBackColor = True
        '
        'tabReReg
        '
        Me.tabReReg.Controls.Add(Me.Label17)
        Me.tabReReg.Controls.Add(Me.btnReReg)
        Me.tabReReg.Location = New System.Drawing.Point(4, 22)
        Me.tabReReg.Name = "tabReReg"
        Me.tabReReg.Padding = New System.Windows.Forms.Padding(3)
        Me.tabReReg.Size = New System.Drawing.Size(290, 318)
        Me.tabReReg.TabIndex = 2
        Me.tabReReg.Text = "Re-Registration"
        Me.tabReReg.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(11, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(268, 39)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Only relevant to consumers who have registered online." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The entire computer change is not supported" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "       " & _
    "               by this functionality." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnReReg
        '
        Me.btnReReg.Location = New System.Drawing.Point(95, 148)
        Me.btnReReg.Name = "btnReReg"
        Me.btnReReg.Size = New System.Drawing.Size(100, 25)
        Me.btnReReg.TabIndex = 20
        Me.btnReReg.Text = "Re-Register"
        Me.btnReReg.UseVisualStyleBackColor = True
        '
        'bw
        '
        '
        'bwUO
        '
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(321, 429)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.gbSerialKey)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Register"
        Me.gbSerialKey.ResumeLayout(False)
        Me.gbSerialKey.PerformLayout()
        Me.cmsClipboard.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabOnline.ResumeLayout(False)
        Me.tabOnline.PerformLayout()
        Me.tabOffline.ResumeLayout(False)
        Me.tabReReg.ResumeLayout(False)
        Me.tabReReg.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents txtAuthentication As System.Windows.Forms.TextBox
    Private WithEvents gbSerialKey As System.Windows.Forms.GroupBox
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents txtSKey As System.Windows.Forms.TextBox
    Private WithEvents txtActivation As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents txtPKey As System.Windows.Forms.TextBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents txtAddress As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents txtMailID As System.Windows.Forms.TextBox
    Private WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Private WithEvents txtContactName As System.Windows.Forms.TextBox
    Private WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Private WithEvents Label14 As System.Windows.Forms.Label
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnOnlineRegister As System.Windows.Forms.Button
    Friend WithEvents cboBusiness As System.Windows.Forms.ComboBox
    Private WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabOnline As System.Windows.Forms.TabPage
    Friend WithEvents tabOffline As System.Windows.Forms.TabPage
    Private WithEvents cmsClipboard As System.Windows.Forms.ContextMenuStrip
    Private WithEvents toolStripPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents tabReReg As System.Windows.Forms.TabPage
    Friend WithEvents btnReReg As System.Windows.Forms.Button
    Private WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents bwUO As System.ComponentModel.BackgroundWorker
End Class
