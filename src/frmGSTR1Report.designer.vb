<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmGSTR1Report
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGSTR1Report))
        Me.tab = New System.Windows.Forms.TabControl()
        Me.tabb2b = New System.Windows.Forms.TabPage()
        Me.grdb2b = New FlexCell.Grid()
        Me.tabb2cl = New System.Windows.Forms.TabPage()
        Me.grdb2cl = New FlexCell.Grid()
        Me.tabb2cs = New System.Windows.Forms.TabPage()
        Me.grdb2cs = New FlexCell.Grid()
        Me.tabcdnr = New System.Windows.Forms.TabPage()
        Me.grdcdnr = New FlexCell.Grid()
        Me.tabcdnur = New System.Windows.Forms.TabPage()
        Me.grdcdnur = New FlexCell.Grid()
        Me.tabdocs = New System.Windows.Forms.TabPage()
        Me.grddocs = New FlexCell.Grid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnExporttoExcel = New System.Windows.Forms.Button()
        Me.btnExporttoCSV = New System.Windows.Forms.Button()
        Me.clbVchType = New System.Windows.Forms.CheckedListBox()
        Me.btnExporttoSingleExcel = New System.Windows.Forms.Button()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.tabhsnb2b = New System.Windows.Forms.TabPage()
        Me.hsnb2c = New System.Windows.Forms.TabPage()
        Me.grdhsnb2b = New FlexCell.Grid()
        Me.grdhsnb2c = New FlexCell.Grid()
        Me.grdhsn = New FlexCell.Grid()
        Me.tab.SuspendLayout()
        Me.tabb2b.SuspendLayout()
        Me.tabb2cl.SuspendLayout()
        Me.tabb2cs.SuspendLayout()
        Me.tabcdnr.SuspendLayout()
        Me.tabcdnur.SuspendLayout()
        Me.tabdocs.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabhsnb2b.SuspendLayout()
        Me.hsnb2c.SuspendLayout()
        Me.SuspendLayout()
        '
        'tab
        '
        Me.tab.Controls.Add(Me.tabb2b)
        Me.tab.Controls.Add(Me.tabb2cl)
        Me.tab.Controls.Add(Me.tabb2cs)
        Me.tab.Controls.Add(Me.tabcdnr)
        Me.tab.Controls.Add(Me.tabcdnur)
        Me.tab.Controls.Add(Me.tabhsnb2b)
        Me.tab.Controls.Add(Me.hsnb2c)
        Me.tab.Controls.Add(Me.tabdocs)
        Me.tab.Location = New System.Drawing.Point(3, 3)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(756, 616)
        Me.tab.TabIndex = 0
        '
        'tabb2b
        '
        Me.tabb2b.Controls.Add(Me.grdb2b)
        Me.tabb2b.Location = New System.Drawing.Point(4, 22)
        Me.tabb2b.Name = "tabb2b"
        Me.tabb2b.Padding = New System.Windows.Forms.Padding(3)
        Me.tabb2b.Size = New System.Drawing.Size(748, 590)
        Me.tabb2b.TabIndex = 0
        Me.tabb2b.Text = "b2b"
        Me.tabb2b.UseVisualStyleBackColor = True
        '
        'grdb2b
        '
        Me.grdb2b.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdb2b.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdb2b.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdb2b.CheckedImage = CType(resources.GetObject("grdb2b.CheckedImage"), System.Drawing.Bitmap)
        Me.grdb2b.Cols = 14
        Me.grdb2b.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdb2b.DefaultRowHeight = CType(21, Short)
        Me.grdb2b.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdb2b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdb2b.GridColor = System.Drawing.Color.LightGray
        Me.grdb2b.Location = New System.Drawing.Point(3, 3)
        Me.grdb2b.MultiSelect = False
        Me.grdb2b.Name = "grdb2b"
        Me.grdb2b.NullText = ""
        Me.grdb2b.Rows = 2
        Me.grdb2b.Size = New System.Drawing.Size(742, 584)
        Me.grdb2b.TabIndex = 1
        Me.grdb2b.UncheckedImage = CType(resources.GetObject("grdb2b.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tabb2cl
        '
        Me.tabb2cl.Controls.Add(Me.grdb2cl)
        Me.tabb2cl.Location = New System.Drawing.Point(4, 22)
        Me.tabb2cl.Name = "tabb2cl"
        Me.tabb2cl.Padding = New System.Windows.Forms.Padding(3)
        Me.tabb2cl.Size = New System.Drawing.Size(748, 590)
        Me.tabb2cl.TabIndex = 1
        Me.tabb2cl.Text = "b2cl"
        Me.tabb2cl.UseVisualStyleBackColor = True
        '
        'grdb2cl
        '
        Me.grdb2cl.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdb2cl.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdb2cl.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdb2cl.CheckedImage = CType(resources.GetObject("grdb2cl.CheckedImage"), System.Drawing.Bitmap)
        Me.grdb2cl.Cols = 11
        Me.grdb2cl.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdb2cl.DefaultRowHeight = CType(21, Short)
        Me.grdb2cl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdb2cl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdb2cl.GridColor = System.Drawing.Color.LightGray
        Me.grdb2cl.Location = New System.Drawing.Point(3, 3)
        Me.grdb2cl.MultiSelect = False
        Me.grdb2cl.Name = "grdb2cl"
        Me.grdb2cl.NullText = ""
        Me.grdb2cl.Rows = 2
        Me.grdb2cl.Size = New System.Drawing.Size(742, 584)
        Me.grdb2cl.TabIndex = 2
        Me.grdb2cl.UncheckedImage = CType(resources.GetObject("grdb2cl.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tabb2cs
        '
        Me.tabb2cs.Controls.Add(Me.grdb2cs)
        Me.tabb2cs.Location = New System.Drawing.Point(4, 22)
        Me.tabb2cs.Name = "tabb2cs"
        Me.tabb2cs.Size = New System.Drawing.Size(748, 590)
        Me.tabb2cs.TabIndex = 2
        Me.tabb2cs.Text = "b2cs"
        Me.tabb2cs.UseVisualStyleBackColor = True
        '
        'grdb2cs
        '
        Me.grdb2cs.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdb2cs.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdb2cs.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdb2cs.CheckedImage = CType(resources.GetObject("grdb2cs.CheckedImage"), System.Drawing.Bitmap)
        Me.grdb2cs.Cols = 8
        Me.grdb2cs.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdb2cs.DefaultRowHeight = CType(21, Short)
        Me.grdb2cs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdb2cs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdb2cs.GridColor = System.Drawing.Color.LightGray
        Me.grdb2cs.Location = New System.Drawing.Point(0, 0)
        Me.grdb2cs.MultiSelect = False
        Me.grdb2cs.Name = "grdb2cs"
        Me.grdb2cs.NullText = ""
        Me.grdb2cs.Rows = 2
        Me.grdb2cs.Size = New System.Drawing.Size(748, 590)
        Me.grdb2cs.TabIndex = 3
        Me.grdb2cs.UncheckedImage = CType(resources.GetObject("grdb2cs.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tabcdnr
        '
        Me.tabcdnr.Controls.Add(Me.grdcdnr)
        Me.tabcdnr.Location = New System.Drawing.Point(4, 22)
        Me.tabcdnr.Name = "tabcdnr"
        Me.tabcdnr.Size = New System.Drawing.Size(748, 590)
        Me.tabcdnr.TabIndex = 3
        Me.tabcdnr.Text = "cdnr"
        Me.tabcdnr.UseVisualStyleBackColor = True
        '
        'grdcdnr
        '
        Me.grdcdnr.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdcdnr.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdcdnr.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdcdnr.CheckedImage = CType(resources.GetObject("grdcdnr.CheckedImage"), System.Drawing.Bitmap)
        Me.grdcdnr.Cols = 14
        Me.grdcdnr.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdcdnr.DefaultRowHeight = CType(21, Short)
        Me.grdcdnr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdcdnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdcdnr.GridColor = System.Drawing.Color.LightGray
        Me.grdcdnr.Location = New System.Drawing.Point(0, 0)
        Me.grdcdnr.MultiSelect = False
        Me.grdcdnr.Name = "grdcdnr"
        Me.grdcdnr.NullText = ""
        Me.grdcdnr.Rows = 2
        Me.grdcdnr.Size = New System.Drawing.Size(748, 590)
        Me.grdcdnr.TabIndex = 4
        Me.grdcdnr.UncheckedImage = CType(resources.GetObject("grdcdnr.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tabcdnur
        '
        Me.tabcdnur.Controls.Add(Me.grdcdnur)
        Me.tabcdnur.Location = New System.Drawing.Point(4, 22)
        Me.tabcdnur.Name = "tabcdnur"
        Me.tabcdnur.Size = New System.Drawing.Size(748, 590)
        Me.tabcdnur.TabIndex = 4
        Me.tabcdnur.Text = "cdnur"
        Me.tabcdnur.UseVisualStyleBackColor = True
        '
        'grdcdnur
        '
        Me.grdcdnur.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdcdnur.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdcdnur.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdcdnur.CheckedImage = CType(resources.GetObject("grdcdnur.CheckedImage"), System.Drawing.Bitmap)
        Me.grdcdnur.Cols = 14
        Me.grdcdnur.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdcdnur.DefaultRowHeight = CType(21, Short)
        Me.grdcdnur.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdcdnur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdcdnur.GridColor = System.Drawing.Color.LightGray
        Me.grdcdnur.Location = New System.Drawing.Point(0, 0)
        Me.grdcdnur.MultiSelect = False
        Me.grdcdnur.Name = "grdcdnur"
        Me.grdcdnur.NullText = ""
        Me.grdcdnur.Rows = 2
        Me.grdcdnur.Size = New System.Drawing.Size(748, 590)
        Me.grdcdnur.TabIndex = 5
        Me.grdcdnur.UncheckedImage = CType(resources.GetObject("grdcdnur.UncheckedImage"), System.Drawing.Bitmap)
        '
        'tabdocs
        '
        Me.tabdocs.Controls.Add(Me.grddocs)
        Me.tabdocs.Location = New System.Drawing.Point(4, 22)
        Me.tabdocs.Name = "tabdocs"
        Me.tabdocs.Size = New System.Drawing.Size(748, 590)
        Me.tabdocs.TabIndex = 7
        Me.tabdocs.Text = "docs"
        Me.tabdocs.UseVisualStyleBackColor = True
        '
        'grddocs
        '
        Me.grddocs.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grddocs.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grddocs.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grddocs.CheckedImage = CType(resources.GetObject("grddocs.CheckedImage"), System.Drawing.Bitmap)
        Me.grddocs.Cols = 7
        Me.grddocs.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grddocs.DefaultRowHeight = CType(21, Short)
        Me.grddocs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grddocs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grddocs.GridColor = System.Drawing.Color.LightGray
        Me.grddocs.Location = New System.Drawing.Point(0, 0)
        Me.grddocs.MultiSelect = False
        Me.grddocs.Name = "grddocs"
        Me.grddocs.NullText = ""
        Me.grddocs.Rows = 2
        Me.grddocs.Size = New System.Drawing.Size(748, 590)
        Me.grddocs.TabIndex = 4
        Me.grddocs.UncheckedImage = CType(resources.GetObject("grddocs.UncheckedImage"), System.Drawing.Bitmap)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnExporttoExcel)
        Me.GroupBox1.Controls.Add(Me.btnExporttoCSV)
        Me.GroupBox1.Controls.Add(Me.clbVchType)
        Me.GroupBox1.Controls.Add(Me.btnExporttoSingleExcel)
        Me.GroupBox1.Controls.Add(Me.btnShow)
        Me.GroupBox1.Controls.Add(Me.lblTo)
        Me.GroupBox1.Controls.Add(Me.dtpTo)
        Me.GroupBox1.Controls.Add(Me.lblFrom)
        Me.GroupBox1.Controls.Add(Me.dtpFrom)
        Me.GroupBox1.Location = New System.Drawing.Point(764, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 280)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'btnExporttoExcel
        '
        Me.btnExporttoExcel.Location = New System.Drawing.Point(23, 239)
        Me.btnExporttoExcel.Name = "btnExporttoExcel"
        Me.btnExporttoExcel.Size = New System.Drawing.Size(90, 25)
        Me.btnExporttoExcel.TabIndex = 27
        Me.btnExporttoExcel.Text = "Export to Excel"
        Me.btnExporttoExcel.UseVisualStyleBackColor = True
        '
        'btnExporttoCSV
        '
        Me.btnExporttoCSV.Location = New System.Drawing.Point(117, 239)
        Me.btnExporttoCSV.Name = "btnExporttoCSV"
        Me.btnExporttoCSV.Size = New System.Drawing.Size(90, 25)
        Me.btnExporttoCSV.TabIndex = 21
        Me.btnExporttoCSV.Text = "Export to CSV"
        Me.btnExporttoCSV.UseVisualStyleBackColor = True
        '
        'clbVchType
        '
        Me.clbVchType.CheckOnClick = True
        Me.clbVchType.FormattingEnabled = True
        Me.clbVchType.Items.AddRange(New Object() {"Sales", "PettySales", "SalesReturn"})
        Me.clbVchType.Location = New System.Drawing.Point(23, 67)
        Me.clbVchType.Name = "clbVchType"
        Me.clbVchType.Size = New System.Drawing.Size(185, 94)
        Me.clbVchType.TabIndex = 26
        '
        'btnExporttoSingleExcel
        '
        Me.btnExporttoSingleExcel.Location = New System.Drawing.Point(23, 200)
        Me.btnExporttoSingleExcel.Name = "btnExporttoSingleExcel"
        Me.btnExporttoSingleExcel.Size = New System.Drawing.Size(185, 25)
        Me.btnExporttoSingleExcel.TabIndex = 20
        Me.btnExporttoSingleExcel.Text = "Export to Single Excel File"
        Me.btnExporttoSingleExcel.UseVisualStyleBackColor = True
        '
        'btnShow
        '
        Me.btnShow.Location = New System.Drawing.Point(23, 168)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(185, 25)
        Me.btnShow.TabIndex = 17
        Me.btnShow.Text = "Show"
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(113, 25)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(26, 13)
        Me.lblTo.TabIndex = 18
        Me.lblTo.Text = "To :"
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = "dd-MMM-yyyy"
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(117, 41)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(90, 20)
        Me.dtpTo.TabIndex = 19
        Me.dtpTo.Value = New Date(2010, 1, 18, 0, 0, 0, 0)
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(23, 25)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 13)
        Me.lblFrom.TabIndex = 16
        Me.lblFrom.Text = "From :"
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = "dd-MMM-yyyy"
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(23, 41)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(90, 20)
        Me.dtpFrom.TabIndex = 17
        Me.dtpFrom.Value = New Date(2010, 1, 18, 0, 0, 0, 0)
        '
        'tabhsnb2b
        '
        Me.tabhsnb2b.Controls.Add(Me.grdhsnb2b)
        Me.tabhsnb2b.Controls.Add(Me.grdhsn)
        Me.tabhsnb2b.Location = New System.Drawing.Point(4, 22)
        Me.tabhsnb2b.Name = "tabhsnb2b"
        Me.tabhsnb2b.Padding = New System.Windows.Forms.Padding(3)
        Me.tabhsnb2b.Size = New System.Drawing.Size(748, 590)
        Me.tabhsnb2b.TabIndex = 8
        Me.tabhsnb2b.Text = "hsn( b2b )"
        Me.tabhsnb2b.UseVisualStyleBackColor = True
        '
        'hsnb2c
        '
        Me.hsnb2c.Controls.Add(Me.grdhsnb2c)
        Me.hsnb2c.Location = New System.Drawing.Point(4, 22)
        Me.hsnb2c.Name = "hsnb2c"
        Me.hsnb2c.Padding = New System.Windows.Forms.Padding(3)
        Me.hsnb2c.Size = New System.Drawing.Size(748, 590)
        Me.hsnb2c.TabIndex = 9
        Me.hsnb2c.Text = "hsn( b2c )"
        Me.hsnb2c.UseVisualStyleBackColor = True
        '
        'grdhsnb2b
        '
        Me.grdhsnb2b.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdhsnb2b.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdhsnb2b.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdhsnb2b.CheckedImage = CType(resources.GetObject("grdhsnb2b.CheckedImage"), System.Drawing.Bitmap)
        Me.grdhsnb2b.Cols = 12
        Me.grdhsnb2b.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdhsnb2b.DefaultRowHeight = CType(21, Short)
        Me.grdhsnb2b.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdhsnb2b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdhsnb2b.GridColor = System.Drawing.Color.LightGray
        Me.grdhsnb2b.Location = New System.Drawing.Point(3, 3)
        Me.grdhsnb2b.MultiSelect = False
        Me.grdhsnb2b.Name = "grdhsnb2b"
        Me.grdhsnb2b.NullText = ""
        Me.grdhsnb2b.Rows = 2
        Me.grdhsnb2b.Size = New System.Drawing.Size(742, 584)
        Me.grdhsnb2b.TabIndex = 4
        Me.grdhsnb2b.UncheckedImage = CType(resources.GetObject("grdhsnb2b.UncheckedImage"), System.Drawing.Bitmap)
        '
        'grdhsnb2c
        '
        Me.grdhsnb2c.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdhsnb2c.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdhsnb2c.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdhsnb2c.CheckedImage = CType(resources.GetObject("grdhsnb2c.CheckedImage"), System.Drawing.Bitmap)
        Me.grdhsnb2c.Cols = 12
        Me.grdhsnb2c.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdhsnb2c.DefaultRowHeight = CType(21, Short)
        Me.grdhsnb2c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdhsnb2c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdhsnb2c.GridColor = System.Drawing.Color.LightGray
        Me.grdhsnb2c.Location = New System.Drawing.Point(3, 3)
        Me.grdhsnb2c.MultiSelect = False
        Me.grdhsnb2c.Name = "grdhsnb2c"
        Me.grdhsnb2c.NullText = ""
        Me.grdhsnb2c.Rows = 2
        Me.grdhsnb2c.Size = New System.Drawing.Size(742, 584)
        Me.grdhsnb2c.TabIndex = 5
        Me.grdhsnb2c.UncheckedImage = CType(resources.GetObject("grdhsnb2c.UncheckedImage"), System.Drawing.Bitmap)
        '
        'grdhsn
        '
        Me.grdhsn.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.grdhsn.BackColorBkg = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(134, Byte), Integer))
        Me.grdhsn.BorderStyle = FlexCell.BorderStyleEnum.FlatBorder3D
        Me.grdhsn.CheckedImage = CType(resources.GetObject("grdhsn.CheckedImage"), System.Drawing.Bitmap)
        Me.grdhsn.Cols = 12
        Me.grdhsn.DefaultFont = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grdhsn.DefaultRowHeight = CType(21, Short)
        Me.grdhsn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdhsn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdhsn.GridColor = System.Drawing.Color.LightGray
        Me.grdhsn.Location = New System.Drawing.Point(3, 3)
        Me.grdhsn.MultiSelect = False
        Me.grdhsn.Name = "grdhsn"
        Me.grdhsn.NullText = ""
        Me.grdhsn.Rows = 2
        Me.grdhsn.Size = New System.Drawing.Size(742, 584)
        Me.grdhsn.TabIndex = 5
        Me.grdhsn.UncheckedImage = CType(resources.GetObject("grdhsn.UncheckedImage"), System.Drawing.Bitmap)
        '
        'frmGSTR1Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 621)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tab)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGSTR1Report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GSTR1 Report"
        Me.tab.ResumeLayout(False)
        Me.tabb2b.ResumeLayout(False)
        Me.tabb2cl.ResumeLayout(False)
        Me.tabb2cs.ResumeLayout(False)
        Me.tabcdnr.ResumeLayout(False)
        Me.tabcdnur.ResumeLayout(False)
        Me.tabdocs.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabhsnb2b.ResumeLayout(False)
        Me.hsnb2c.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tab As System.Windows.Forms.TabControl
    Friend WithEvents tabb2b As System.Windows.Forms.TabPage
    Friend WithEvents tabb2cl As System.Windows.Forms.TabPage
    Friend WithEvents tabb2cs As System.Windows.Forms.TabPage
    Friend WithEvents tabcdnr As System.Windows.Forms.TabPage
    Friend WithEvents tabcdnur As System.Windows.Forms.TabPage
    Friend WithEvents tabdocs As System.Windows.Forms.TabPage
    Friend WithEvents grdb2b As FlexCell.Grid
    Friend WithEvents grdb2cl As FlexCell.Grid
    Friend WithEvents grdb2cs As FlexCell.Grid
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents btnExporttoSingleExcel As System.Windows.Forms.Button
    Friend WithEvents btnExporttoCSV As System.Windows.Forms.Button
    Friend WithEvents grdcdnr As FlexCell.Grid
    Friend WithEvents grdcdnur As FlexCell.Grid
    Friend WithEvents grddocs As FlexCell.Grid
    Friend WithEvents clbVchType As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnExporttoExcel As System.Windows.Forms.Button
    Friend WithEvents tabhsnb2b As System.Windows.Forms.TabPage
    Friend WithEvents grdhsnb2b As FlexCell.Grid
    Friend WithEvents hsnb2c As System.Windows.Forms.TabPage
    Friend WithEvents grdhsnb2c As FlexCell.Grid
    Friend WithEvents grdhsn As FlexCell.Grid
End Class
