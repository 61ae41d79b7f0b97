<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchRate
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.MRP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExpDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SOH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MRP, Me.ExpDate, Me.SRate, Me.SOH})
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.MultiSelect = False
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(380, 180)
        Me.dgv.TabIndex = 0
        '
        'ExpDate
        '
        Me.ExpDate.DataPropertyName = "ExpDate"
        Me.ExpDate.HeaderText = "Exp Date"
        Me.ExpDate.Name = "ExpDate"
        Me.ExpDate.Width = 100
        '
        'MRP
        '
        Me.MRP.DataPropertyName = "MRP"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.MRP.DefaultCellStyle = DataGridViewCellStyle1
        Me.MRP.HeaderText = "MRP"
        Me.MRP.Name = "MRP"
        Me.MRP.Width = 90
        '
        'SRate
        '
        Me.SRate.DataPropertyName = "SRate"
        Me.SRate.DefaultCellStyle = DataGridViewCellStyle1
        Me.SRate.HeaderText = "Rate"
        Me.SRate.Name = "SRate"
        Me.SRate.Width = 90
        '
        'SOH
        '
        Me.SOH.DataPropertyName = "SOH"
        Me.SOH.DefaultCellStyle = DataGridViewCellStyle1
        Me.SOH.HeaderText = "Stock"
        Me.SOH.Name = "SOH"
        Me.SOH.Width = 90
        '
        'frmBatchRate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 180)
        Me.Controls.Add(Me.dgv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchRate"
        Me.Text = "Batch Rates"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents MRP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExpDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SOH As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
