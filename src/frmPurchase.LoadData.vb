' Loads one saved purchase voucher into the form and lays out the item grid that shows it.
' LoadData first calls NewEntry. It then reads the voucher's header row from tblPurchase into the
' header controls, and its detail rows from tblPurchaseDetails, in SlNo order, into grid rows
' starting at 1. SetWindow does the layout: it sets the caption from VchType, writes the headings
' in grid row 0, and sets widths, visibility, locking and masks from global setting flags. It then
' calls SetSum, limits the date picker to FyStartDate..FyEndDate, and ends with NewEntry and
' GetWindow. Both methods rely on the shared column-index fields and on the rounding and format
' globals, so LoadData's number formats match the masks that SetWindow sets.
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VchID picks one voucher and is added as an integer literal to the WHERE clause of both
    ''' queries.
    ''' </summary>
    Public Sub LoadData(ByVal VchID As Integer)
        Dim strSql As String
        Dim rsData As DataSet
        Dim dRow As DataRow
        ' NewEntry runs before anything is read. Whatever it sets stays in place unless a later
        ' assignment below overwrites it.
        NewEntry()
        strSql = "SELECT [VchID],[VchNo],[VchType],[VchDate],[LedgerID],[Party],[Qty],[Free],[State],[BillType],[OtherExp],[GrossAmt],[Amount],[MOP],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[Free],[TaxType],[ItemDiscount],[NetAmt],[Narration],[Supply],[SalesManID],[SalesMan],[DiscountPer],[Discount],[TaxableAmt],[NonTaxableAmt],[CustomsDuty],[FreightCharge],[RoundOff],[InvDisPer],[InvDiscount],[BillAmount],[Cancelled] FROM [tblPurchase] WHERE [VchID]=" & VchID

        ' The header query should return at most one row. If no row matches, the loop does nothing
        ' and the header controls keep their NewEntry values. If several rows match, each one
        ' overwrites the last.
        rsData = obj.ExcuteSelectQuery(strSql)
        For Each dRow In rsData.Tables(0).Rows
            ' When SOP is True, the stored invoice number and date are skipped, so txtInvNo and
            ' dtpDate keep the values they already hold.
            If SOP = False Then
                txtInvNo.Text = dRow.Item("VchNo").ToString
                ' The date reaches the picker as text, so it relies on VB's implicit
                ' String-to-Date conversion under the current culture.
                dtpDate.Value = dRow.Item("VchDate").ToString
            End If

            cboMOP.Text = dRow.Item("MOP").ToString
            cboTaxType.Text = dRow.Item("TaxType").ToString
            cboState.Text = dRow.Item("State").ToString
            cboBillType.Text = dRow.Item("BillType").ToString
            lblSupply.Text = dRow.Item("Supply").ToString
            ' Each amount is turned into a number with Val, rounded to the configured number of
            ' places, then formatted. For example, 12.3456 with GQtyRound = 2 rounds to 12.35
            ' before FixQFormat is applied.
            lblQty.Text = Math.Round(Val(dRow.Item("Qty")), GQtyRound).ToString(FixQFormat)
            lblFree.Text = Math.Round(Val(dRow.Item("Free")), GQtyRound).ToString(FixQFormat)
            lblGrossAmt.Text = Math.Round(Val(dRow.Item("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Unlike the totals around it, ItemDiscount is not rounded by a setting. It always
            ' shows two decimals, as do OtherExp, CustomsDuty, FreightCharge and Discount further
            ' down.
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
            ' DiscountPer and RoundOff are shown exactly as stored, with no rounding or
            ' formatting.
            txtDiscountPer.Text = dRow.Item("DiscountPer").ToString
            txtDiscount.Text = Val(dRow.Item("Discount")).ToString("0.00")
            txtRoundOff.Text = dRow.Item("RoundOff").ToString
            txtNarration.Text = dRow.Item("Narration").ToString
            ' The bill total has its own rounding setting (GBillAmtRound) and format (FixBFormat),
            ' separate from the currency rounding used for the other totals.
            lblTotal.Text = Math.Round(Val(dRow.Item("BillAmount")), GBillAmtRound).ToString(FixBFormat)
            ' On a "Credit" voucher the party name is always shown. Under any other mode of
            ' payment the "<GENERAL SUPPLIER>" name is not copied, so txtParty keeps its earlier
            ' text.
            If dRow.Item("MOP").ToString = "Credit" Then
                txtParty.Text = dRow.Item("Party").ToString
            Else
                If dRow.Item("Party").ToString <> "<GENERAL SUPPLIER>" Then
                    txtParty.Text = dRow.Item("Party").ToString
                End If
            End If
            ' The ledger and salesman IDs go into the Tag properties no matter which branch above
            ' ran, so the party's ID is restored even when its name is not shown.
            txtParty.Tag = dRow.Item("LedgerID").ToString
            cboSalesMan.Tag = dRow.Item("SalesManId").ToString
            ' Invoice discount fields may be null. The boxes are overwritten only when a value
            ' exists. The percentage is assigned as a plain number, while the amount gets currency
            ' rounding.
            If Not IsDBNull(dRow.Item("InvDisPer")) Then
                txtInvDisPer.Text = Val(dRow.Item("InvDisPer"))
            End If
            If Not IsDBNull(dRow.Item("InvDiscount")) Then
                txtInvDiscount.Text = Math.Round(Val(dRow.Item("InvDiscount")), GCurrencyRound).ToString(FixCFormat)
            End If
        Next

        ' Ordering by SlNo rebuilds the grid lines in the order they were saved.
        strSql = "SELECT [VchID],[ItemID],[ItemCode],[ItemName],[SerialNo],[HSNCode],[BatchId],[BatchType],[BatchCode],[ExpDate],[Qty],[PRate],[CRate],[SRate],[MRP],[TaxPer],[TaxAmount],[Amount],[Free],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[TaxInclusive],[blnExp],[DiscountPer],[DiscountAmt],[TaxableAmt],[NonTaxableAmt],[NetAmt],[GrossAmt],[blnSlab],[ItemType] FROM [tblPurchaseDetails] WHERE [VchID]=" & VchID & " ORDER BY [SlNo]"
        rsData = obj.ExcuteSelectQuery(strSql)
        ' i starts at 1 because row 0 of the grid holds the headings written by SetWindow.
        Dim i As Integer = 1
        Dim nRowCount As Integer = rsData.Tables(0).Rows.Count
        ' The grid is extended by the number of detail rows rather than set to that number, so any
        ' rows it already had are kept. Data is written from row 1 downward.
        grd.Rows = grd.Rows + nRowCount
        For Each dRow In rsData.Tables(0).Rows
            ' flgLoad is set True on every pass and is cleared only after the last row is filled.
            ' It therefore stays True the whole time the grid cells are being written.
            flgLoad = True
            ' SRP, MEP, SMP, NBc and SOH are not filled by the load.
            grd.Cell(i, IId).Text = dRow.Item("ItemID").ToString
            grd.Cell(i, ICo).Text = dRow.Item("ItemCode").ToString
            grd.Cell(i, INa).Text = dRow.Item("ItemName").ToString
            grd.Cell(i, SNr).Text = dRow.Item("SerialNo").ToString
            grd.Cell(i, HSN).Text = dRow.Item("HSNCode").ToString
            grd.Cell(i, BId).Text = dRow.Item("BatchId").ToString
            grd.Cell(i, BCT).Text = dRow.Item("BatchType").ToString
            grd.Cell(i, BCo).Text = dRow.Item("BatchCode").ToString
            ' Prices use GPriceRound and FixPFormat, quantities use GQtyRound and FixQFormat, and
            ' amounts use GCurrencyRound and FixCFormat. This matches the header formatting above.
            grd.Cell(i, PRate).Text = Math.Round(Val(dRow.Item("Prate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, CRat).Text = Math.Round(Val(dRow.Item("CRate")), GPriceRound).ToString(FixPFormat)
            ' The sale rate goes to Rat, not to SRP.
            grd.Cell(i, Rat).Text = Math.Round(Val(dRow.Item("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, MRP).Text = Math.Round(Val(dRow.Item("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, Qty).Text = Math.Round(Val(dRow.Item("Qty")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, Free).Text = Math.Round(Val(dRow.Item("Free")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, GroAmt).Text = Math.Round(Val(dRow.Item("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            ' The discount percent and TPer are copied as stored, without rounding. The other
            ' percentage columns are formatted to two decimals.
            grd.Cell(i, DisPer).Text = dRow.Item("DiscountPer").ToString
            grd.Cell(i, DisAmt).Text = Val(dRow.Item("DiscountAmt")).ToString("0.00")
            grd.Cell(i, EXD).Text = dRow.Item("ExpDate").ToString
            grd.Cell(i, Amt).Text = Math.Round(Val(dRow.Item("Amount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, txbl).Text = Math.Round(Val(dRow.Item("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, Ntxbl).Text = Math.Round(Val(dRow.Item("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CPer).Text = Val(dRow.Item("CGSTPer")).ToString("0.00")
            grd.Cell(i, CAmt).Text = Math.Round(Val(dRow.Item("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, SPer).Text = Val(dRow.Item("SGSTPer")).ToString("0.00")
            grd.Cell(i, SAmt).Text = Math.Round(Val(dRow.Item("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, IPer).Text = Val(dRow.Item("IGSTPer")).ToString("0.00")
            grd.Cell(i, IAmt).Text = Math.Round(Val(dRow.Item("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CSPer).Text = Val(dRow.Item("CessPer")).ToString("0.00")
            grd.Cell(i, CSAmt).Text = Math.Round(Val(dRow.Item("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CCPer).Text = Val(dRow.Item("CCessPer")).ToString("0.00")
            grd.Cell(i, CCAmt).Text = Math.Round(Val(dRow.Item("CCessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, FCPer).Text = Val(dRow.Item("FloodCessPer")).ToString("0.00")
            grd.Cell(i, FCAmt).Text = Math.Round(Val(dRow.Item("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, TPer).Text = dRow.Item("TaxPer").ToString
            grd.Cell(i, TaxAmt).Text = Math.Round(Val(dRow.Item("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, NetAmt).Text = Math.Round(Val(dRow.Item("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            ' TaxInclusive, blnExp, blnSlab and ItemType are copied as their string form, with no
            ' conversion, into columns that SetWindow hides.
            grd.Cell(i, PInc).Text = dRow.Item("TaxInclusive").ToString
            grd.Cell(i, Exp).Text = dRow.Item("blnExp").ToString
            grd.Cell(i, Slb).Text = dRow.Item("blnSlab").ToString
            grd.Cell(i, ItTp).Text = dRow.Item("ItemType").ToString

            i = i + 1
        Next
        flgLoad = False
    End Sub

    Public Sub SetWindow()
        ' Any exception in the layout shows its message and skips every later step, including
        ' SetSum, NewEntry and GetWindow.
        Try
            With grd
                ' Only these three VchType values change the caption. Any other value leaves
                ' Me.Text as it was.
                If VchType = "PurchaseOrder" Then
                    Me.Text = "Purchase Order"
                End If
                If VchType = "ReceiptNote" Then
                    Me.Text = "Receipt Note"
                End If
                If VchType = "LocalPurchase" Then
                    Me.Text = "Local Purchase"
                End If

                ' Row 0 is the heading row. LoadData never writes to it.
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "BatchCode"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, SNr).Text = "Serial No"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, Free).Text = "Free"
                .Cell(0, PRate).Text = "P.Rate"
                .Cell(0, CRat).Text = "C.Rate"
                .Cell(0, Rat).Text = "S.Rate"
                .Cell(0, GroAmt).Text = "GrossAmt"
                .Cell(0, DisPer).Text = "Dis(%)"
                .Cell(0, DisAmt).Text = "Discount"
                .Cell(0, EXD).Text = "ExpDate"
                .Cell(0, Amt).Text = "Amount"
                .Cell(0, txbl).Text = "Taxable"
                .Cell(0, Ntxbl).Text = "NonTax.Amt"
                .Cell(0, CPer).Text = "CGST(%)"
                .Cell(0, CAmt).Text = "CGST Amt"
                .Cell(0, SPer).Text = "SGST(%)"
                .Cell(0, SAmt).Text = "SGST Amt"
                .Cell(0, IPer).Text = "IGST(%)"
                .Cell(0, IAmt).Text = "IGST Amt"
                .Cell(0, CSPer).Text = "Cess(%)"
                .Cell(0, CSAmt).Text = "Cess Amt"
                .Cell(0, CCPer).Text = "CCess(%)"
                .Cell(0, CCAmt).Text = "CCess Amt"
                .Cell(0, FCPer).Text = "Flood Cess(%)"
                .Cell(0, FCAmt).Text = "F.Cess Amt"
                .Cell(0, TaxAmt).Text = "Tax Amt"
                .Cell(0, NetAmt).Text = "Net Amount"
                .Cell(0, BCT).Text = "BarCode Type"
                .Cell(0, NBc).Text = "New BatchCode"
                .Cell(0, PInc).Text = "PInc"
                .Cell(0, HSN).Text = "HSN Code"
                ' SRP and MEP both get "%" as their heading and SMP gets "-%". All three are
                ' hidden below and not filled by LoadData.
                .Cell(0, SRP).Text = "%"
                .Cell(0, MEP).Text = "%"
                .Cell(0, SMP).Text = "-%"
                .Cell(0, SOH).Text = "SOH"
                .Cell(0, ItTp).Text = "ItemType"


                ' Widths are set only for these columns. The rest keep the grid's defaults.
                .Column(ICo).Width = 200
                .Column(INa).Width = 150
                .Column(SNr).Width = 130
                .Column(BCo).Width = 125
                .Column(NetAmt).Width = 100
                .Column(IPer).Width = 65
                .Column(CPer).Width = 65
                .Column(SPer).Width = 65
                .Column(CSPer).Width = 60
                .Column(FCPer).Width = 90
                .Column(FCAmt).Width = 80
                .Column(SRP).Width = 50
                .Column(MEP).Width = 50
                .Column(SMP).Width = 50
                .Column(DisPer).Width = 70
                ' Hidden columns still hold data. LoadData writes IDs, batch fields, flags and
                ' item type into several of them.
                .Column(PInc).Visible = False
                .Column(IId).Visible = False
                .Column(BCT).Visible = False
                .Column(NBc).Visible = False
                .Column(BId).Visible = False
                .Column(GroAmt).Visible = False
                .Column(SRP).Visible = False
                .Column(MEP).Visible = False
                .Column(SMP).Visible = False
                .Column(Ntxbl).Visible = False
                ' BCo, Free, DisPer, DisAmt, EXD, SNr, IPer, IAmt, FCPer and FCAmt are hidden here
                ' first. The flag checks that follow may show some of them again. Because those
                ' checks run after this blanket hiding, moving them above it would leave the
                ' columns hidden regardless of the settings.
                .Column(BCo).Visible = False
                .Column(Amt).Visible = False
                .Column(Free).Visible = False
                .Column(DisPer).Visible = False
                .Column(DisAmt).Visible = False
                .Column(TaxAmt).Visible = False
                .Column(HSN).Visible = False
                .Column(CCPer).Visible = False
                .Column(CCAmt).Visible = False
                .Column(EXD).Visible = False
                .Column(Exp).Visible = False
                .Column(Slb).Visible = False
                .Column(TPer).Visible = False
                .Column(FCPer).Visible = False
                .Column(FCAmt).Visible = False
                .Column(SNr).Visible = False
                .Column(SOH).Visible = False
                .Column(ItTp).Visible = False
                .Column(IPer).Visible = False
                .Column(IAmt).Visible = False

                ' With BarCode on, the batch code column is shown as an autocomplete combo box.
                If BarCode = True Then
                    .Column(BCo).Visible = True
                    .Column(BCo).CellType = FlexCell.CellTypeEnum.ComboBox
                    .ComboBox(BCo).AutoComplete = True
                End If
                ' Free and the item discount columns are shown or hidden directly from the GFree
                ' and GItemDiscount settings.
                .Column(Free).Visible = GFree
                .Column(DisPer).Visible = GItemDiscount
                .Column(DisAmt).Visible = GItemDiscount
                ' The item code column becomes an autocomplete combo box only when AdvancedSearch
                ' is off. Otherwise it stays a plain cell.
                If AdvancedSearch = False Then
                    .Column(ICo).CellType = FlexCell.CellTypeEnum.ComboBox
                    .ComboBox(ICo).AutoComplete = True
                End If
                ' With GExpiry on, the expiry column is shown and edited through a calendar cell.
                If GExpiry = True Then
                    .Column(EXD).Visible = True
                    .Column(EXD).CellType = FlexCell.CellTypeEnum.Calendar
                End If
                .Column(SNr).Visible = GSerialNo
                .Column(CSPer).Visible = GShowCess
                .Column(CSAmt).Visible = GShowCess
                ' Locked columns cannot be edited in the grid. Qty, Free, PRate, Rat, DisPer and
                ' DisAmt stay editable and get the decimal masks below.
                .Column(INa).Locked = True
                .Column(GroAmt).Locked = True
                .Column(Amt).Locked = True
                .Column(CPer).Locked = True
                .Column(CAmt).Locked = True
                .Column(SPer).Locked = True
                .Column(SAmt).Locked = True
                .Column(IPer).Locked = True
                .Column(IAmt).Locked = True
                .Column(CSPer).Locked = True
                .Column(CSAmt).Locked = True
                .Column(TaxAmt).Locked = True
                .Column(NetAmt).Locked = True
                .Column(CRat).Locked = True
                .Column(FCPer).Locked = True
                .Column(FCAmt).Locked = True
                ' Every editable numeric column accepts at most 10 characters. Quantities allow
                ' GQtyRound decimal places and rates allow GPriceRound, the same precision
                ' LoadData uses. The discount columns allow exactly 2.
                .Column(Qty).MaxLength = 10
                .Column(Qty).Mask = FlexCell.MaskEnum.Decimal
                .Column(Qty).DecimalLength = GQtyRound
                .Column(Free).MaxLength = 10
                .Column(Free).Mask = FlexCell.MaskEnum.Decimal
                .Column(Free).DecimalLength = GQtyRound
                .Column(PRate).MaxLength = 10
                .Column(PRate).Mask = FlexCell.MaskEnum.Decimal
                .Column(PRate).DecimalLength = GPriceRound
                .Column(Rat).MaxLength = 10
                .Column(Rat).Mask = FlexCell.MaskEnum.Decimal
                .Column(Rat).DecimalLength = GPriceRound
                .Column(DisPer).MaxLength = 10
                .Column(DisPer).Mask = FlexCell.MaskEnum.Decimal
                .Column(DisPer).DecimalLength = 2
                .Column(DisAmt).MaxLength = 10
                .Column(DisAmt).Mask = FlexCell.MaskEnum.Decimal
                .Column(DisAmt).DecimalLength = 2
                ' Numeric columns are right-aligned so the decimal points line up.
                .Column(Qty).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Free).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(PRate).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Rat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MRP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(GroAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(IAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CSPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CSAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(TaxAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Amt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(DisPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(DisAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(txbl).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(NetAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FCPer).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(FCAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MEP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SRP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SMP).Alignment = FlexCell.AlignmentEnum.RightCenter

            End With
            ' Both invoice discount boxes are shown or hidden together by GInvoiceDiscount.
            txtInvDisPer.Visible = GInvoiceDiscount
            txtInvDiscount.Visible = GInvoiceDiscount
            ' SetSum runs after the grid is laid out and before the date limits are applied.
            SetSum()
            ' The inner Try catches only date-picker errors. For example, if FyStartDate is later
            ' than the picker's current MaxDate, the MinDate assignment throws and the remaining
            ' date steps are skipped, yet NewEntry and GetWindow still run.
            Try
                dtpDate.MinDate = FyStartDate
                dtpDate.MaxDate = FyEndDate

                ' A LoginDate outside the financial-year range throws here. The exception is
                ' swallowed, and the picker keeps its earlier value.
                dtpDate.Value = LoginDate

            Catch ex As Exception

            End Try
            ' NewEntry runs after the layout is finished, and GetWindow runs last.
            NewEntry()
            GetWindow()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

End Class
