' Builds a label-print screen that loads the item lines of one purchase, production or
' opening-stock voucher into a FlexCell grid. Each line shows the quantity and a Label count that
' starts equal to it and can be edited, with a running total kept in lblQty. Voucher combos are
' filled on load, and each combo's selection handler clears the grid, queries that voucher's
' detail rows and refills it. Every fill leaves a blank last row, and Sum and the F8 delete both
' rely on it. The chosen printer is saved to the registry when the form closes and restored on
' load.
Imports System.Drawing.Printing
Public Class frmLabelPrint

    ''' <summary>
    ''' Column indexes into grd. Row 0 is the header, so data rows start at 1.
    ''' </summary>
    Public Const SNo = 0
    Public Const IId = 1
    Public Const BCo = 2
    Public Const ICo = 3
    Public Const INa = 4
    Public Const BId = 5
    Public Const BCT = 6
    Public Const Qty = 7
    Public Const lbl = 8
    Public Const PRate = 9
    Public Const CRat = 10
    Public Const SRate = 11
    Public Const MRP = 12
    ''' <summary>
    ''' Shared database helper used by the load and selection handlers to run the voucher and detail
    ''' queries.
    ''' </summary>
    Dim obj As New clsdbConnect("")

    Private Sub frmLabelPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' "<NONE>" is added first, at index 0, so it is the default selection. The selection
        ' handlers treat it as "no voucher" and leave the grid empty.
        cboPurchase.Items.Add("<NONE>")
        cboProduction.Items.Add("<NONE>")
        cboOpening.Items.Add("<NONE>")
        cboPurchase.SelectedIndex = 0
        cboProduction.SelectedIndex = 0
        cboOpening.SelectedIndex = 0
        ' Each combo item is a ValueDescriptionPair with VchId as value and VchNo as description.
        ' The selection handlers cast SelectedItem back to read VchId. Purchases cover both the
        ' Purchase and LocalPurchase voucher types.
        Dim dt As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo] FROM [tblPurchase] WHERE [VchType]='Purchase' OR [VchType]='LocalPurchase'", False)
        For Each dr As DataRow In dt.Rows
            cboPurchase.Items.Add(New ValueDescriptionPair(dr.Item("VchId").ToString, dr.Item("VchNo").ToString))
        Next
        dt = obj.GetDataTable("SELECT [VchId],[VchNo] FROM [tblProduction]", False)
        For Each dr As DataRow In dt.Rows
            cboProduction.Items.Add(New ValueDescriptionPair(dr.Item("VchId").ToString, dr.Item("VchNo").ToString))
        Next
        dt = obj.GetDataTable("SELECT [VchId],[VchNo] FROM [tblStockJournal] WHERE [VchType]='OpeningStock'", False)
        For Each dr As DataRow In dt.Rows
            cboOpening.Items.Add(New ValueDescriptionPair(dr.Item("VchId").ToString, dr.Item("VchNo").ToString))
        Next
        ' Lists installed printer names so that GetWindow can restore the saved one by text.
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(strPrinter)
        Next
        ' Runs last, after the combos and printer list are filled, so the restored printer name
        ' can match an existing item.
        SetWindow()
    End Sub
    ''' <summary>
    ''' Sets header captions and column layout, then restores the saved printer. Any error is shown
    ''' as a message box instead of stopping the load.
    ''' </summary>
    Sub SetWindow()
        Try
            With grd
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "BatchCode"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, lbl).Text = "Label"
                .Cell(0, PRate).Text = "P.Rate"
                .Cell(0, CRat).Text = "C.Rate"
                .Cell(0, SRate).Text = "S.Rate"
                .Cell(0, BCT).Text = "BatchType"
            End With
            With grd
                .Column(ICo).Width = 200
                .Column(INa).Width = 200
                .Column(BCo).Width = 125
                ' Item id, batch type, batch id and item code stay hidden but are still written
                ' for each row.
                .Column(IId).Visible = False
                .Column(BCT).Visible = False
                .Column(BId).Visible = False
                .Column(ICo).Visible = False
                ' Of the visible columns, only serial number, C.Rate and Label are left unlocked
                ' here.
                .Column(INa).Locked = True
                .Column(BCo).Locked = True
                .Column(Qty).Locked = True
                .Column(PRate).Locked = True
                .Column(SRate).Locked = True
                .Column(MRP).Locked = True
                ' The Label column accepts whole numbers only, up to 10 characters.
                .Column(lbl).MaxLength = 10
                .Column(lbl).Mask = FlexCell.MaskEnum.Numeric
                .Column(lbl).DecimalLength = 0
                .Column(Qty).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(lbl).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(PRate).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SRate).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MRP).Alignment = FlexCell.AlignmentEnum.RightCenter
            End With
            GetWindow()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Totals the Label column over data rows 1 to Rows-2, which skips the header and the blank
    ''' last row. For example, three loaded lines give Rows = 5, so rows 1 to 3 are summed. Val
    ''' turns non-numeric text into 0.
    ''' </summary>
    Sub Sum()
        lblQty.Text = "0"
        For i As Integer = 1 To grd.Rows - 2
            lblQty.Text = Val(lblQty.Text) + Val(grd.Cell(i, lbl).Text)
        Next
    End Sub
    ''' <summary>
    ''' Registry write errors are ignored so that closing the form never fails.
    ''' </summary>
    Sub SaveWindow()
        Try
            SetRegValue("LabelPrint", "Printer", cboPrinter.Text)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Restores the printer saved under LabelPrint/Printer. An empty or failed read leaves the
    ''' combo unchanged.
    ''' </summary>
    Sub GetWindow()
        Dim strPrinter As String = ""
        Try
            strPrinter = GetRegValue("LabelPrint", "Printer")
            If strPrinter <> "" Then
                cboPrinter.Text = strPrinter
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected purchase voucher's lines into the grid.
    ''' </summary>
    Private Sub cboPurchase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPurchase.SelectedIndexChanged
        ' Dropping to 1 row removes all data rows, then raising to 2 adds one fresh empty row. The
        ' fill loop writes into that row first.
        grd.Rows = 1
        grd.Rows = 2
        lblQty.Text = "0"
        ' Choosing "<NONE>" leaves the grid just cleared and the total at 0.
        If cboPurchase.Text = "<NONE>" Then Exit Sub
        ' VchId from the selected pair is appended to the WHERE clause.
        Dim dt As DataTable = obj.GetDataTable("SELECT [SlNo],[ItemId],[ItemCode],[ItemName],[BatchId],[BatchType],[BatchCode],[Qty],[Free],[PRate],[CRate],[SRate],[MRP] FROM [tblPurchaseDetails] WHERE [VchId]=" & DirectCast(cboPurchase.SelectedItem, ValueDescriptionPair).Value, False)
        Dim i As Integer = 1
        For Each dr As DataRow In dt.Rows
            ' Serial numbers follow load order with two digits, so 1 becomes "01" and 12 becomes
            ' "12".
            grd.Cell(i, SNo).Text = i.ToString("00")
            grd.Cell(i, IId).Text = dr.Item("ItemID").ToString
            grd.Cell(i, ICo).Text = dr.Item("ItemCode").ToString
            grd.Cell(i, INa).Text = dr.Item("ItemName").ToString
            grd.Cell(i, BId).Text = dr.Item("BatchId").ToString
            grd.Cell(i, BCT).Text = dr.Item("BatchType").ToString
            grd.Cell(i, BCo).Text = dr.Item("BatchCode").ToString
            grd.Cell(i, PRate).Text = Math.Round(Val(dr.Item("PRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, CRat).Text = Math.Round(Val(dr.Item("CRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, SRate).Text = Math.Round(Val(dr.Item("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, MRP).Text = Math.Round(Val(dr.Item("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, Qty).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            ' Label count defaults to the line quantity, with the same rounding and format.
            grd.Cell(i, lbl).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            i = i + 1
            ' Adding a row after each record keeps one blank row below the last filled row.
            grd.Rows = grd.Rows + 1
        Next
        Sum()
    End Sub

    ''' <summary>
    ''' Opens the default frmLabelDesigner instance as a child of this form's MDI parent.
    ''' </summary>
    Private Sub btnDesigner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesigner.Click
        With frmLabelDesigner
            .MdiParent = Me.MdiParent
            .LoadWindow(Me, "STANDARD", "")
            .Show()
            .Activate()
        End With
    End Sub

    ''' <summary>
    ''' Persists the printer choice.
    ''' </summary>
    Private Sub frmLabelPrint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveWindow()
    End Sub

    ''' <summary>
    ''' Runs on every resize. It centres the form on frmMain's width and height, shifted by fixed
    ''' offsets of 7 and 43.
    ''' </summary>
    Private Sub frmLabelPrint_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 43
    End Sub

    Private Sub frmLabelPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' All three radio handlers run the same code, so each voucher combo is visible only while its
    ''' own radio is checked.
    ''' </summary>
    Private Sub rdoPurchase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPurchase.CheckedChanged
        cboPurchase.Visible = rdoPurchase.Checked
        cboProduction.Visible = rdoProduction.Checked
        cboOpening.Visible = rdoOpening.Checked
    End Sub

    Private Sub rdoProduction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoProduction.CheckedChanged
        cboPurchase.Visible = rdoPurchase.Checked
        cboProduction.Visible = rdoProduction.Checked
        cboOpening.Visible = rdoOpening.Checked
    End Sub

    ''' <summary>
    ''' Same flow as the purchase handler, but the lines come from tblSalesItem for the chosen
    ''' production VchId.
    ''' </summary>
    Private Sub cboProduction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProduction.SelectedIndexChanged
        grd.Rows = 1
        grd.Rows = 2
        lblQty.Text = "0"
        If cboProduction.Text = "<NONE>" Then Exit Sub
        Dim dt As DataTable = obj.GetDataTable("SELECT [SlNo],[BatchId],[BatchCode],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[BatchType] FROM [tblSalesItem] WHERE [VchId]=" & DirectCast(cboProduction.SelectedItem, ValueDescriptionPair).Value, False)
        Dim i As Integer = 1
        For Each dr As DataRow In dt.Rows
            grd.Cell(i, SNo).Text = i.ToString("00")
            grd.Cell(i, IId).Text = dr.Item("ItemID").ToString
            grd.Cell(i, ICo).Text = dr.Item("ItemCode").ToString
            grd.Cell(i, INa).Text = dr.Item("ItemName").ToString
            grd.Cell(i, BId).Text = dr.Item("BatchId").ToString
            grd.Cell(i, BCT).Text = dr.Item("BatchType").ToString
            grd.Cell(i, BCo).Text = dr.Item("BatchCode").ToString
            grd.Cell(i, PRate).Text = Math.Round(Val(dr.Item("PRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, CRat).Text = Math.Round(Val(dr.Item("CRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, SRate).Text = Math.Round(Val(dr.Item("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, MRP).Text = Math.Round(Val(dr.Item("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, Qty).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, lbl).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            i = i + 1
            grd.Rows = grd.Rows + 1
        Next
        Sum()
    End Sub

    ''' <summary>
    ''' F8 deletes the active row only when it is a data row, never the header (row 0) or the blank
    ''' last row. The total is then recomputed.
    ''' </summary>
    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        If e.KeyCode = Keys.F8 Then
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
                grd.Row(grd.ActiveCell.Row).Delete()
                Sum()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the total after each key released in the Label column, so lblQty follows the
    ''' typing.
    ''' </summary>
    Private Sub grd_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        If grd.ActiveCell.Col = lbl Then
            Sum()
        End If
    End Sub

    Private Sub rdoOpening_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoOpening.CheckedChanged
        cboPurchase.Visible = rdoPurchase.Checked
        cboProduction.Visible = rdoProduction.Checked
        cboOpening.Visible = rdoOpening.Checked
    End Sub

    ''' <summary>
    ''' Same flow as the purchase handler, using stock journal detail rows.
    ''' </summary>
    Private Sub cboOpening_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOpening.SelectedIndexChanged
        grd.Rows = 1
        grd.Rows = 2
        lblQty.Text = "0"
        If cboOpening.Text = "<NONE>" Then Exit Sub
        ' QtyIN is aliased as Qty, so the shared fill code reads the "Qty" column unchanged.
        Dim dt As DataTable = obj.GetDataTable("SELECT [SlNo],[ItemID],[BatchId],[BatchType],[BatchCode],[ItemCode],[ItemName],[QtyIN] AS [Qty],[PRate],[CRate],[SRate],[MRP] FROM [tblStockJournalDetails] WHERE [VchId]=" & DirectCast(cboOpening.SelectedItem, ValueDescriptionPair).Value, False)
        Dim i As Integer = 1
        For Each dr As DataRow In dt.Rows
            grd.Cell(i, SNo).Text = i.ToString("00")
            grd.Cell(i, IId).Text = dr.Item("ItemID").ToString
            grd.Cell(i, ICo).Text = dr.Item("ItemCode").ToString
            grd.Cell(i, INa).Text = dr.Item("ItemName").ToString
            grd.Cell(i, BId).Text = dr.Item("BatchId").ToString
            grd.Cell(i, BCT).Text = dr.Item("BatchType").ToString
            grd.Cell(i, BCo).Text = dr.Item("BatchCode").ToString
            grd.Cell(i, PRate).Text = Math.Round(Val(dr.Item("PRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, CRat).Text = Math.Round(Val(dr.Item("CRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, SRate).Text = Math.Round(Val(dr.Item("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, MRP).Text = Math.Round(Val(dr.Item("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, Qty).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, lbl).Text = Math.Round(Val(dr.Item("Qty")), GQtyRound).ToString(FixQFormat)
            i = i + 1
            grd.Rows = grd.Rows + 1
        Next
        Sum()
    End Sub
End Class
