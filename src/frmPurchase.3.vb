Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the form from a saved voucher. The header comes from tblPurchase and the lines from
    ''' tblPurchaseDetails. NewEntry runs first, so any field skipped below keeps the value NewEntry
    ''' gave it.
    ''' </summary>
    Public Sub LoadData(ByVal VchID As Integer)
        Dim strSql As String
        Dim rsData As DataSet
        Dim dRow As DataRow
        NewEntry()
        strSql = "SELECT [VchID],[VchNo],[VchType],[VchDate],[LedgerID],[Party],[Qty],[Free],[State],[BillType],[OtherExp],[GrossAmt],[Amount],[MOP],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[Free],[TaxType],[ItemDiscount],[NetAmt],[Narration],[Supply],[SalesManID],[SalesMan],[DiscountPer],[Discount],[TaxableAmt],[NonTaxableAmt],[CustomsDuty],[FreightCharge],[RoundOff],[InvDisPer],[InvDiscount],[BillAmount],[Cancelled] FROM [tblPurchase] WHERE [VchID]=" & VchID

        rsData = obj.ExcuteSelectQuery(strSql)
        ' One header row is expected for a VchID. With none, the header fields stay as NewEntry
        ' left them. With several, the last one wins.
        For Each dRow In rsData.Tables(0).Rows
            ' When SOP is True, the number and date already on the form are kept and only the
            ' voucher's content is copied in.
            If SOP = False Then
                txtInvNo.Text = dRow.Item("VchNo").ToString
                ' The string is converted to a date implicitly. The result must fall within the
                ' MinDate/MaxDate range set in SetWindow, or DateTimePicker throws.
                dtpDate.Value = dRow.Item("VchDate").ToString
            End If

            cboMOP.Text = dRow.Item("MOP").ToString
            cboTaxType.Text = dRow.Item("TaxType").ToString
            cboState.Text = dRow.Item("State").ToString
            cboBillType.Text = dRow.Item("BillType").ToString
            lblSupply.Text = dRow.Item("Supply").ToString
            ' Math.Round uses banker's rounding on exact midpoints. At 0 places, 2.5 becomes 2 and
            ' 3.5 becomes 4, so a shown total can differ from half-up rounding.
            lblQty.Text = Math.Round(Val(dRow.Item("Qty")), GQtyRound).ToString(FixQFormat)
            lblFree.Text = Math.Round(Val(dRow.Item("Free")), GQtyRound).ToString(FixQFormat)
            lblGrossAmt.Text = Math.Round(Val(dRow.Item("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            ' This always shows two decimals, whatever GCurrencyRound is set to.
            lblItemDiscount.Text = Val(dRow.Item("ItemDiscount")).ToString("0.00")
            lblAmount.Text = Math.Round(Val(dRow.Item("Amount")), GCurrencyRound).ToString(FixCFormat)
            lblCGSTAmt.Text = Math.Round(Val(dRow.Item("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblSGSTAmt.Text = Math.Round(Val(dRow.Item("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblIGSTAmt.Text = Math.Round(Val(dRow.Item("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblCessAmt.Text = Math.Round(Val(dRow.Item("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblFloodCessAmt.Text = Math.Round(Val(dRow.Item("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxableAmt.Text = Math.Round(Val(dRow.Item("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNonTaxAmt.Text = Math.Round(Val(dRow.Item("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxAmt.Text = Math.Round(Val(dRow.Item("TaxAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNetAmt.Text = Math.Round(Val(dRow.Item("NetAmt")), GCurrencyRound).ToString(FixCFormat)

            cboSalesMan.Text = dRow.Item("SalesMan").ToString
            txtOtherExpense.Text = Val(dRow.Item("OtherExp")).ToString("0.00")
            txtCustomsDuty.Text = Val(dRow.Item("CustomsDuty")).ToString("0.00")
            txtFreightCharge.Text = Val(dRow.Item("FreightCharge")).ToString("0.00")
            ' Discount percent and round-off are shown as stored, without rounding or formatting.
            txtDiscountPer.Text = dRow.Item("DiscountPer").ToString
            txtDiscount.Text = Val(dRow.Item("Discount")).ToString("0.00")
            txtRoundOff.Text = dRow.Item("RoundOff").ToString
            txtNarration.Text = dRow.Item("Narration").ToString
            lblTotal.Text = Math.Round(Val(dRow.Item("BillAmount")), GBillAmtRound).ToString(FixBFormat)
            ' Credit purchases always show the party name. Other modes leave the placeholder
            ' "<GENERAL SUPPLIER>" out of the textbox, but the ledger id still goes into Tag.
            If dRow.Item("MOP").ToString = "Credit" Then
                txtParty.Text = dRow.Item("Party").ToString
            Else
                If dRow.Item("Party").ToString <> "<GENERAL SUPPLIER>" Then
                    txtParty.Text = dRow.Item("Party").ToString
                End If
            End If
            txtParty.Tag = dRow.Item("LedgerID").ToString
            ' DataRow column lookup falls back to a case-insensitive match, so "SalesManId" finds
            ' the selected SalesManID column, and "Prate" below finds PRate.
            cboSalesMan.Tag = dRow.Item("SalesManId").ToString
            ' These two columns may be NULL. When they are, the invoice discount fields keep what
            ' NewEntry set.
            If Not IsDBNull(dRow.Item("InvDisPer")) Then
                txtInvDisPer.Text = Val(dRow.Item("InvDisPer"))
            End If
            If Not IsDBNull(dRow.Item("InvDiscount")) Then
                txtInvDiscount.Text = Math.Round(Val(dRow.Item("InvDiscount")), GCurrencyRound).ToString(FixCFormat)
            End If
        Next

        ' ORDER BY SlNo keeps the grid in the saved line order.
        strSql = "SELECT [VchID],[ItemID],[ItemCode],[ItemName],[SerialNo],[HSNCode],[BatchId],[BatchType],[BatchCode],[ExpDate],[Qty],[PRate],[CRate],[SRate],[MRP],[TaxPer],[TaxAmount],[Amount],[Free],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[TaxInclusive],[blnExp],[DiscountPer],[DiscountAmt],[TaxableAmt],[NonTaxableAmt],[NetAmt],[GrossAmt],[blnSlab],[ItemType] FROM [tblPurchaseDetails] WHERE [VchID]=" & VchID & " ORDER BY [SlNo]"
        rsData = obj.ExcuteSelectQuery(strSql)
        Dim i As Integer = 1
        Dim nRowCount As Integer = rsData.Tables(0).Rows.Count
        ' The row count grows by the number of detail rows rather than being set. Items are
        ' written to rows 1 to n, and row 0 stays the header, so any rows that existed beyond the
        ' header before the load end up after the loaded items.
        grd.Rows = grd.Rows + nRowCount
        For Each dRow In rsData.Tables(0).Rows
            ' This flag is True the whole time cells are being written and is cleared once after
            ' the last row.
            flgLoad = True
            ' The literals match the named constants. For example, 7 is Qty, 9 is PRate, 10 is
            ' CRat, 14 is MRP, 19 is EXD (ExpDate), 35 is PInc (TaxInclusive), 41 is Exp (blnExp),
            ' 42 is Slb (blnSlab) and 43 is TPer (TaxPer). Columns 11, 13, 15, 37 and 44 are not
            ' filled by the load.
            grd.Cell(i, 1).Text = dRow.Item("ItemID").ToString
            grd.Cell(i, 2).Text = dRow.Item("ItemCode").ToString
            grd.Cell(i, 3).Text = dRow.Item("ItemName").ToString
            grd.Cell(i, 6).Text = dRow.Item("SerialNo").ToString
            grd.Cell(i, 38).Text = dRow.Item("HSNCode").ToString
            grd.Cell(i, 4).Text = dRow.Item("BatchId").ToString
            grd.Cell(i, 36).Text = dRow.Item("BatchType").ToString
            grd.Cell(i, 5).Text = dRow.Item("BatchCode").ToString
            grd.Cell(i, 9).Text = Math.Round(Val(dRow.Item("Prate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, 10).Text = Math.Round(Val(dRow.Item("CRate")), GPriceRound).ToString(FixPFormat)
            ' The sale rate goes to column 12 (Rat), not to SRP.
            grd.Cell(i, 12).Text = Math.Round(Val(dRow.Item("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, 14).Text = Math.Round(Val(dRow.Item("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, 7).Text = Math.Round(Val(dRow.Item("Qty")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, 8).Text = Math.Round(Val(dRow.Item("Free")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, 16).Text = Math.Round(Val(dRow.Item("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 17).Text = dRow.Item("DiscountPer").ToString
            grd.Cell(i, 18).Text = Val(dRow.Item("DiscountAmt")).ToString("0.00")
            grd.Cell(i, 19).Text = dRow.Item("ExpDate").ToString
            grd.Cell(i, 20).Text = Math.Round(Val(dRow.Item("Amount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 21).Text = Math.Round(Val(dRow.Item("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 22).Text = Math.Round(Val(dRow.Item("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CPer).Text = Val(dRow.Item("CGSTPer")).ToString("0.00")
            grd.Cell(i, CAmt).Text = Math.Round(Val(dRow.Item("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, SPer).Text = Val(dRow.Item("SGSTPer")).ToString("0.00")
            grd.Cell(i, SAmt).Text = Math.Round(Val(dRow.Item("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, IPer).Text = Val(dRow.Item("IGSTPer")).ToString("0.00")
            grd.Cell(i, IAmt).Text = Math.Round(Val(dRow.Item("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Columns 29/30 are CSPer/CSAmt, 39/40 are CCPer/CCAmt and 31/32 are FCPer/FCAmt.
            grd.Cell(i, 29).Text = Val(dRow.Item("CessPer")).ToString("0.00")
            grd.Cell(i, 30).Text = Math.Round(Val(dRow.Item("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 39).Text = Val(dRow.Item("CCessPer")).ToString("0.00")
            grd.Cell(i, 40).Text = Math.Round(Val(dRow.Item("CCessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 31).Text = Val(dRow.Item("FloodCessPer")).ToString("0.00")
            grd.Cell(i, 32).Text = Math.Round(Val(dRow.Item("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            ' The tax percent is written as stored, unlike the other percents, which are forced to
            ' "0.00".
            grd.Cell(i, 43).Text = dRow.Item("TaxPer").ToString
            grd.Cell(i, 33).Text = Math.Round(Val(dRow.Item("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 34).Text = Math.Round(Val(dRow.Item("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, 35).Text = dRow.Item("TaxInclusive").ToString
            grd.Cell(i, 41).Text = dRow.Item("blnExp").ToString
            grd.Cell(i, 42).Text = dRow.Item("blnSlab").ToString
            grd.Cell(i, ItTp).Text = dRow.Item("ItemType").ToString

            i = i + 1
        Next
        flgLoad = False
    End Sub

    ''' <summary>
    ''' Configures the grid and header controls from the shop settings, then resets the form through
    ''' NewEntry and GetWindow.
    ''' </summary>
    Public Sub SetWindow()
        Try
            With grd
                ' Any other VchType leaves the window title unchanged.
                If VchType = "PurchaseOrder" Then
                    Me.Text = "Purchase Order"
                End If
                If VchType = "ReceiptNote" Then
                    Me.Text = "Receipt Note"
                End If
                If VchType = "LocalPurchase" Then
                    Me.Text = "Local Purchase"
                End If

                ' Row 0 is the heading row. LoadData writes data from row 1.
                .Cell(0, 0).Text = "SlNo"
                .Cell(0, 5).Text = "BatchCode"
                .Cell(0, 2).Text = "Item Code"
                .Cell(0, 3).Text = "Item Name"
                .Cell(0, 6).Text = "Serial No"
                .Cell(0, 14).Text = "MRP"
                .Cell(0, 7).Text = "Qty"
                .Cell(0, 8).Text = "Free"
                .Cell(0, 9).Text = "P.Rate"
                .Cell(0, 10).Text = "C.Rate"
                .Cell(0, 12).Text = "S.Rate"
                .Cell(0, 16).Text = "GrossAmt"
                .Cell(0, 17).Text = "Dis(%)"
                .Cell(0, 18).Text = "Discount"
                .Cell(0, 19).Text = "ExpDate"
                .Cell(0, 20).Text = "Amount"
                .Cell(0, 21).Text = "Taxable"
                .Cell(0, 22).Text = "NonTax.Amt"
                .Cell(0, CPer).Text = "CGST(%)"
                .Cell(0, CAmt).Text = "CGST Amt"
                .Cell(0, SPer).Text = "SGST(%)"
                .Cell(0, SAmt).Text = "SGST Amt"
                .Cell(0, IPer).Text = "IGST(%)"
                .Cell(0, IAmt).Text = "IGST Amt"
                .Cell(0, 29).Text = "Cess(%)"
                .Cell(0, 30).Text = "Cess Amt"
                .Cell(0, 39).Text = "CCess(%)"
                .Cell(0, 40).Text = "CCess Amt"
                .Cell(0, FCPer).Text = "Flood Cess(%)"
                .Cell(0, FCAmt).Text = "F.Cess Amt"
                .Cell(0, 33).Text = "Tax Amt"
                .Cell(0, 34).Text = "Net Amount"
                .Cell(0, 36).Text = "BarCode Type"
                .Cell(0, 37).Text = "New BatchCode"
                .Cell(0, 35).Text = "PInc"
                .Cell(0, 38).Text = "HSN Code"
                .Cell(0, 11).Text = "%"
                .Cell(0, 13).Text = "%"
                .Cell(0, 15).Text = "-%"
                .Cell(0, 44).Text = "SOH"
                .Cell(0, 45).Text = "ItemType"


                .Column(2).Width = 200
                .Column(3).Width = 150
                .Column(6).Width = 130
                .Column(5).Width = 125
                .Column(NetAmt).Width = 100
                .Column(IPer).Width = 65
                .Column(CPer).Width = 65
                .Column(SPer).Width = 65
                .Column(29).Width = 60
                .Column(31).Width = 90
                .Column(FCAmt).Width = 80
                .Column(11).Width = 50
                .Column(13).Width = 50
                .Column(15).Width = 50
                .Column(17).Width = 70
                ' Every optional column is hidden first. The settings checks below then turn some
                ' back on, so they must run after this block or the blanket hide would undo them.
                .Column(PInc).Visible = False
                .Column(1).Visible = False
                .Column(BCT).Visible = False
                .Column(NBc).Visible = False
                .Column(4).Visible = False
                .Column(16).Visible = False
                .Column(11).Visible = False
                .Column(MEP).Visible = False
                .Column(15).Visible = False
                .Column(Ntxbl).Visible = False
                .Column(5).Visible = False
                .Column(20).Visible = False
                .Column(8).Visible = False
                .Column(17).Visible = False
                .Column(18).Visible = False
                .Column(33).Visible = False
                .Column(HSN).Visible = False
                .Column(CCPer).Visible = False
                .Column(40).Visible = False
                .Column(19).Visible = False
                .Column(Exp).Visible = False
                .Column(Slb).Visible = False
                .Column(TPer).Visible = False
                .Column(FCPer).Visible = False
                .Column(32).Visible = False
                .Column(6).Visible = False
                .Column(SOH).Visible = False
                .Column(ItTp).Visible = False
                .Column(IPer).Visible = False
                .Column(IAmt).Visible = False

                ' With BarCode on, the batch code column becomes a visible autocomplete combo.
                If BarCode = True Then
                    .Column(5).Visible = True
                    .Column(5).CellType = FlexCell.CellTypeEnum.ComboBox
                    .ComboBox(5).AutoComplete = True
                End If
                .Column(8).Visible = GFree
                .Column(17).Visible = GItemDiscount
                .Column(18).Visible = GItemDiscount
                ' Without advanced search, the item code is picked from an autocomplete combo.
                If AdvancedSearch = False Then
                    .Column(2).CellType = FlexCell.CellTypeEnum.ComboBox
                    .ComboBox(2).AutoComplete = True
                End If
                ' The expiry column becomes visible and uses a calendar editor only when GExpiry
                ' is set. Otherwise it stays hidden.
                If GExpiry = True Then
                    .Column(19).Visible = True
                    .Column(19).CellType = FlexCell.CellTypeEnum.Calendar
                End If
                .Column(6).Visible = GSerialNo
                .Column(29).Visible = GShowCess
                .Column(30).Visible = GShowCess
                ' Item name and all computed amounts, rates and tax columns are locked, including
                ' column 10 (CRate). Qty, Free, PRate, SRate and the discount columns remain
                ' editable.
                .Column(3).Locked = True
                .Column(16).Locked = True
                .Column(20).Locked = True
                .Column(CPer).Locked = True
                .Column(CAmt).Locked = True
                .Column(SPer).Locked = True
                .Column(SAmt).Locked = True
                .Column(IPer).Locked = True
                .Column(IAmt).Locked = True
                .Column(29).Locked = True
                .Column(30).Locked = True
                .Column(33).Locked = True
                .Column(34).Locked = True
                .Column(10).Locked = True
                .Column(31).Locked = True
                .Column(32).Locked = True
                .Column(7).MaxLength = 10
                .Column(7).Mask = FlexCell.MaskEnum.Decimal
                ' Entry precision follows the quantity rounding setting. For example, with
                ' GQtyRound = 3, a value like 1.250 can be typed, and the same precision is used
                ' when LoadData formats the values.
                .Column(7).DecimalLength = GQtyRound
                .Column(8).MaxLength = 10
                .Column(8).Mask = FlexCell.MaskEnum.Decimal
                .Column(8).DecimalLength = GQtyRound
                .Column(9).MaxLength = 10
                .Column(9).Mask = FlexCell.MaskEnum.Decimal
                .Column(9).DecimalLength = GPriceRound
                .Column(12).MaxLength = 10
                .Column(12).Mask = FlexCell.MaskEnum.Decimal
                .Column(12).DecimalLength = GPriceRound
                .Column(17).MaxLength = 10
                .Column(17).Mask = FlexCell.MaskEnum.Decimal
                ' Discount entry is fixed at two decimals, matching the "0.00" format LoadData
                ' uses for the discount columns.
                .Column(17).DecimalLength = 2
                .Column(18).MaxLength = 10
                .Column(18).Mask = FlexCell.MaskEnum.Decimal
                .Column(18).DecimalLength = 2
                .Column(7).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(8).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(9).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(10).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(12).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(14).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(16).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                ' CSPer is the same column as the literal 29 used elsewhere.
                .Column(CSPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(30).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(33).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(20).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(17).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(18).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(21).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(34).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(31).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(32).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(13).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(11).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(15).Alignment = FlexCell.AlignmentEnum.RightCenter

            End With
            txtInvDisPer.Visible = GInvoiceDiscount
            txtInvDiscount.Visible = GInvoiceDiscount
            ' The totals are recomputed once the grid layout is in place.
            SetSum()
            ' Setting MinDate above the current MaxDate throws, as does a Value outside the range.
            ' Any such failure is swallowed here so NewEntry and GetWindow still run, and the
            ' picker keeps whatever limits were applied before the throw.
            Try
                dtpDate.MinDate = FyStartDate
                dtpDate.MaxDate = FyEndDate

                ' LoginDate has to lie within the financial year set just above for this
                ' assignment to succeed.
                dtpDate.Value = LoginDate

            Catch ex As Exception

            End Try
            ' NewEntry runs after the layout is built, so the blank entry starts from the
            ' configured grid.
            NewEntry()
            GetWindow()
        Catch ex As Exception
            ' Any other failure is shown to the user, and the form keeps whatever setup was
            ' completed before it.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

End Class
