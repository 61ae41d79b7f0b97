' Sets up the sales-entry grid and its totals strip for the current voucher type and the global
' option flags, and fills a grid row when the user picks an item. SetWindow sets the column
' headers, widths, visibility, locking and numeric masks first, then calls SetSum, which places
' the summary labels to match the visible columns, and then calls GetWindow. Choosing from the
' item-code combo sends the selected ID through grd_ComboClick to ItemLoad. ItemLoad reads the
' item master, sets tax rates by tax type and state, loads stock and serial numbers, and fills in
' missing purchase rates. It then hands off to PriceListLoad, which may replace the sale rate.
' Both ItemLoad and PriceListLoad end by calling Calculation for the row.
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: every visibility flag is settled before SetSum runs, because SetSum copies
    ''' column visibility onto the total labels. Any exception in the outer Try shows a message and
    ''' skips the remaining steps, including GetWindow.
    ''' </summary>
    Public Sub SetWindow()
        Try
            With Me.grd
                ' Row 0 is the header row, so each header caption is written to row 0 at that
                ' column's index field.
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "Batch Code"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, SNr).Text = "Serial No"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, CRat).Text = "C.Rate"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, Free).Text = "Free"
                .Cell(0, unt).Text = "Unit"
                .Cell(0, Rat).Text = "Rate"
                .Cell(0, groAmt).Text = "Gross Amt"
                .Cell(0, DisPer).Text = "Dis(%)"
                .Cell(0, DisAmt).Text = "Discount"
                .Cell(0, EXD).Text = "ExpDate"
                .Cell(0, Amt).Text = "Amount"
                .Cell(0, txbl).Text = "Taxable"
                .Cell(0, Ntxbl).Text = "NonTaxable"
                .Cell(0, CPer).Text = "CGST(%)"
                .Cell(0, CAmt).Text = "CGST Amt"
                .Cell(0, SPer).Text = "SGST(%)"
                .Cell(0, SAmt).Text = "SGST Amt"
                .Cell(0, IPer).Text = "IGST(%)"
                .Cell(0, IAmt).Text = "IGST Amt"
                .Cell(0, CSPer).Text = "Cess(%)"
                .Cell(0, CSAmt).Text = "Cess Amt"
                .Cell(0, TaxAmt).Text = "Tax Amount"
                .Cell(0, NetAmt).Text = "Net Amount"
                .Cell(0, HSN).Text = "HSN Code"
                .Cell(0, CCPer).Text = "CCess(%)"
                .Cell(0, CCAmt).Text = "CCess Amt"
                .Cell(0, Des).Text = "Description"
                .Cell(0, ROL).Text = "ROL"
                .Cell(0, SOH).Text = "SOH"
                .Cell(0, Cat).Text = "Category"

            End With
            ' The caption defaults to the raw voucher type. Only the listed multi-word types get
            ' spaced captions, so "SalesReturn" shows "Sales Return", while "Sales" or "Service"
            ' appear unchanged.
            Me.Text = VchType
            If VchType = "PettySales" Then Me.Text = "Petty Sales"
            If VchType = "Quotation" Then Me.Text = "Quotation"
            If VchType = "SalesReturn" Then Me.Text = "Sales Return"
            If VchType = "SalesOrder" Then Me.Text = "Sales Order"
            If VchType = "DeliveryNote" Then Me.Text = "Delivery Note"
            With Me.grd
                .Column(ICo).Width = 200
                .Column(INa).Width = 150
                .Column(SNr).Width = 130
                .Column(BCo).Width = 150
                .Column(NetAmt).Width = 100
                .Column(Des).Width = 150
                .Column(IPer).Width = 70
                .Column(CPer).Width = 70
                .Column(SPer).Width = 70
                .Column(CSPer).Width = 60
                .Column(DisPer).Width = 70
                .Column(IAmt).Width = 80
                .Column(CAmt).Width = 80
                .Column(SAmt).Width = 80
                .Column(CSAmt).Width = 70
                ' These columns are hidden unconditionally. Several (BCo, Free, DisPer, DisAmt,
                ' Des, EXD, SNr) are shown again below by option flags, so the later assignments
                ' win and this block must stay ahead of them.
                .Column(BId).Visible = False
                .Column(BCo).Visible = False
                .Column(IId).Visible = False
                .Column(taxInc).Visible = False
                .Column(prt).Visible = False
                .Column(BCT).Visible = False
                .Column(Amt).Visible = False
                .Column(Free).Visible = False
                .Column(DisPer).Visible = False
                .Column(DisAmt).Visible = False
                .Column(Ntxbl).Visible = False
                .Column(groAmt).Visible = False
                .Column(CRat).Visible = GShowCRate
                .Column(HSN).Visible = False
                .Column(CCPer).Visible = False
                .Column(CCAmt).Visible = False
                .Column(Des).Visible = False
                .Column(EXD).Visible = False
                .Column(Exp).Visible = False
                .Column(Slb).Visible = False
                .Column(TPer).Visible = False
                .Column(ROL).Visible = False
                .Column(SOH).Visible = False
                .Column(ItTp).Visible = False
                .Column(SNr).Visible = False
                .Column(Cat).Visible = False
                .Column(unt).Visible = False
                .Column(TaxAmt).Visible = False
                ' In barcode mode the batch-code column is shown and item code is locked, so items
                ' are not picked by code. Otherwise, without AdvancedSearch, item code becomes an
                ' autocomplete combo whose picks arrive in grd_ComboClick; with AdvancedSearch,
                ' ItemLoad writes the code text itself.
                If BarCode Then
                    .Column(BCo).Visible = True
                    .Column(ICo).Locked = True
                Else
                    If AdvancedSearch = False Then
                        .Column(ICo).CellType = FlexCell.CellTypeEnum.ComboBox
                        .ComboBox(ICo).AutoComplete = True
                    End If
                End If
                .Column(Free).Visible = GFree
                .Column(DisPer).Visible = GItemDiscount
                .Column(DisAmt).Visible = GItemDiscount
                ' With single-line Ifs, both colon-separated statements belong to the inner If.
                ' The expiry column becomes a visible date picker only for Sales, PettySales or
                ' DeliveryNote, and only when GExpiry is set.
                If VchType = "Sales" Or VchType = "PettySales" Or VchType = "DeliveryNote" Then If GExpiry Then .Column(EXD).Visible = True : .Column(EXD).CellType = FlexCell.CellTypeEnum.DatePicker
                ' All three statements after Then belong to the If, so without GSerialNo the
                ' serial column stays hidden and keeps its default cell type.
                If GSerialNo Then .Column(SNr).Visible = True : .Column(SNr).CellType = FlexCell.CellTypeEnum.ComboBox : .ComboBox(SNr).AutoComplete = True
                .Column(CSPer).Visible = GShowCess
                .Column(CSAmt).Visible = GShowCess
                .Column(Des).Visible = GItemDescription


                ' Looked-up and computed columns are locked, so the user edits only the entry
                ' columns; whether the sale rate is editable follows GLockSaleRate.
                .Column(INa).Locked = True
                .Column(MRP).Locked = True
                .Column(CRat).Locked = True
                .Column(Rat).Locked = GLockSaleRate
                .Column(groAmt).Locked = True
                .Column(txbl).Locked = True
                .Column(Ntxbl).Locked = True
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
                .Column(SOH).Locked = True
                ' Entry columns take numbers only, up to 10 characters. Quantity and free quantity
                ' use GQtyRound decimals, rate uses GPriceRound, and both discount columns use a
                ' fixed 2.
                .Column(Qty).MaxLength = 10
                .Column(Qty).Mask = FlexCell.MaskEnum.Numeric
                .Column(Qty).DecimalLength = GQtyRound
                .Column(Free).MaxLength = 10
                .Column(Free).Mask = FlexCell.MaskEnum.Numeric
                .Column(Free).DecimalLength = GQtyRound
                .Column(Rat).MaxLength = 10
                .Column(Rat).Mask = FlexCell.MaskEnum.Numeric
                .Column(Rat).DecimalLength = GPriceRound
                .Column(DisPer).MaxLength = 10
                .Column(DisPer).Mask = FlexCell.MaskEnum.Numeric
                .Column(DisPer).DecimalLength = 2
                .Column(DisAmt).MaxLength = 10
                .Column(DisAmt).Mask = FlexCell.MaskEnum.Numeric
                .Column(DisAmt).DecimalLength = 2

                ' Every numeric column is right-aligned so decimal values line up down the grid.
                .Column(Qty).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Free).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Rat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MRP).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(groAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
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
                .Column(Ntxbl).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(NetAmt).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SOH).Alignment = FlexCell.AlignmentEnum.RightCenter
            End With
            ' Price-list and invoice-discount controls follow their option flags.
            lblPriceList.Visible = GPriceList
            cboPriceList.Visible = GPriceList
            txtInvDisPer.Visible = GInvoiceDiscount
            txtInvDiscount.Visible = GInvoiceDiscount
            ' When the price list is shown, the party box and its label move 105 pixels right of
            ' the price-list combo and label, on the same rows.
            If GPriceList Then txtParty.Location = New Point(cboPriceList.Location.X + 105, cboPriceList.Location.Y)
            If GPriceList Then lblParty.Location = New Point(lblPriceList.Location.X + 105, lblPriceList.Location.Y)
            ' SetSum must follow all the column visibility changes above, since it mirrors them
            ' onto the totals strip.
            SetSum()
            btnPrev.BackColor = Color.FromArgb(236, 233, 216)
            btnNext.BackColor = Color.FromArgb(236, 233, 216)
            ' Locking the date also removes it from the tab order so keyboard entry skips it.
            If GLockDate Then Me.dtpDate.Enabled = False : Me.dtpDate.TabStop = False
            If GLockTaxType Then Me.cboTaxType.Enabled = False
            If GLockMixedMode Then Me.cboMOP.Enabled = False
            ' The inner Try lets GetWindow still run if the picker rejects the financial-year
            ' bounds or the login date, which DateTimePicker reports by throwing.
            Try
                Me.dtpDate.MinDate = FyStartDate
                Me.dtpDate.MaxDate = FyEndDate
                Me.dtpDate.Value = LoginDate
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Call GetWindow()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Lays out the totals strip left to right, one slot per visible total. Each pair has a value
    ''' label at Y 13 and a caption label at Y 6, centred over the value. Only the free, gross,
    ''' item-discount and amount pairs take their visibility from grid columns; the other pairs keep
    ''' whatever visibility they already have. Because SetWindow always hides groAmt and Amt, those
    ''' two pairs are hidden after SetWindow.
    ''' </summary>
    Public Sub SetSum()
        Me.lblFree.Visible = Me.grd.Column(Free).Visible
        Me.lblFree1.Visible = Me.grd.Column(Free).Visible
        Me.lblGrossAmt.Visible = Me.grd.Column(groAmt).Visible
        Me.lblGrossAmt1.Visible = Me.grd.Column(groAmt).Visible
        Me.lblItemDiscount.Visible = Me.grd.Column(DisAmt).Visible
        Me.lblItemDiscount1.Visible = Me.grd.Column(DisAmt).Visible
        Me.lblAmount.Visible = Me.grd.Column(Amt).Visible
        Me.lblAmount1.Visible = Me.grd.Column(Amt).Visible
        Dim X1 As Integer = 9
        ' The value labels sit at Y 13.
        Dim Y1 As Integer = 13
        ' Y2 is the caption row, above the value row Y1.
        Dim Y2 As Integer = 6
        lblQty.Location = New Point(X1, Y1)
        ' Each visible label advances X1 by its width plus a 1-pixel gap. For example, starting at
        ' 9 with lblQty 80 wide, the next slot starts at 90.
        X1 = X1 + lblQty.Width + 1
        If lblFree.Visible Then
            lblFree.Location = New Point(X1, Y1)
            ' Centres the caption over its value. With X1 90, lblFree 70 wide and lblFree1 30
            ' wide: 90 + 35 - 15 = 110. The halves are Double values, which are rounded when
            ' converted for Point.
            lblFree1.Location = New Point(X1 + lblFree.Width / 2 - lblFree1.Width / 2, Y2)
            X1 = X1 + lblFree.Width + 1
        End If
        If lblGrossAmt.Visible Then
            lblGrossAmt.Location = New Point(X1, Y1)
            lblGrossAmt1.Location = New Point(X1 + lblGrossAmt.Width / 2 - lblGrossAmt1.Width / 2, Y2)
            X1 = X1 + lblGrossAmt.Width + 1
        End If
        If lblItemDiscount.Visible Then
            lblItemDiscount.Location = New Point(X1, Y1)
            lblItemDiscount1.Location = New Point(X1 + lblItemDiscount.Width / 2 - lblItemDiscount1.Width / 2, Y2)
            X1 = X1 + lblItemDiscount.Width + 1
        End If
        If lblAmount.Visible Then
            lblAmount.Location = New Point(X1, Y1)
            lblAmount1.Location = New Point(X1 + lblAmount.Width / 2 - lblAmount1.Width / 2, Y2)
            X1 = X1 + lblAmount.Width + 1
        End If
        If lblTaxableAmt.Visible Then
            lblTaxableAmt.Location = New Point(X1, Y1)
            lblTaxableAmt1.Location = New Point(X1 + lblTaxableAmt.Width / 2 - lblTaxableAmt1.Width / 2, Y2)
            X1 = X1 + lblTaxableAmt.Width + 1
        End If
        If lblNonTaxAmt.Visible Then
            lblNonTaxAmt.Location = New Point(X1, Y1)
            lblNonTaxAmt1.Location = New Point(X1 + lblNonTaxAmt.Width / 2 - lblNonTaxAmt1.Width / 2, Y2)
            X1 = X1 + lblNonTaxAmt.Width + 1
        End If
        If lblTaxAmt.Visible Then
            lblTaxAmt.Location = New Point(X1, Y1)
            lblTaxAmt1.Location = New Point(X1 + lblTaxAmt.Width / 2 - lblTaxAmt1.Width / 2, Y2)
            X1 = X1 + lblTaxAmt.Width + 1
        End If
        If lblNetAmt.Visible Then
            lblNetAmt.Location = New Point(X1, Y1)
            lblNetAmt1.Location = New Point(X1 + lblNetAmt.Width / 2 - lblNetAmt1.Width / 2, Y2)
            X1 = X1 + lblNetAmt.Width + 1
        End If
        ' Stock on hand always goes after the last visible total, with its caption at Y 18.
        lblSOH.Location = New Point(X1, Y1)
        ' The stock caption is offset 5 pixels right of its value instead of being centred like
        ' the other captions.
        lblSOH1.Location = New Point(X1 + 5, 18)
        ' Centred captions can be wider than their value labels and overlap neighbouring slots;
        ' bringing these to the front keeps them drawn on top.
        lblGrossAmt1.BringToFront()
        lblAmount1.BringToFront()
    End Sub

    ''' <summary>
    ''' Handles combo picks in two columns. An item-code pick loads the item into the active row. A
    ''' serial-number pick sets that row's quantity to 1, moves focus to quantity and recalculates.
    ''' </summary>
    Public Sub grd_ComboClick(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboClickEventArgs) Handles grd.ComboClick
        If grd.ActiveCell.Col = ICo Then
            Try
                ' Each combo entry is a ValueDescriptionPair whose Value holds the item ID. Any
                ' failure, such as no selected entry, is swallowed, and the row stays unchanged.
                Dim itemID As Integer = CType(CType(grd.ComboBox(ICo).Items.Item(grd.ComboBox(ICo).SelectedIndex), ValueDescriptionPair).Value, Integer)
                Call ItemLoad(itemID)
            Catch ex As Exception
            End Try
        End If
        If grd.ActiveCell.Col = SNr Then
            ' The integer 1 is converted to the text "1" for the cell.
            grd.Cell(grd.ActiveCell.Row, Qty).Text = 1
            grd.Cell(grd.ActiveCell.Row, Qty).SetFocus()
            Call Calculation(grd.ActiveCell.Row)
        End If
    End Sub

    ''' <summary>
    ''' Fills the active row from the item master, then sets stock on hand, price-list rate and
    ''' serial choices. Any error is shown in a message, and a failed load may leave the row
    ''' partly filled.
    ''' </summary>
    Public Sub ItemLoad(ByVal ItemID As Integer)
        Try
            Dim sItemType As String = "STOCK ITEM"
            ' The row is captured before any focus change, so every later write goes to the row
            ' the pick was made in.
            Dim Index As Integer = grd.ActiveCell.Row
            If VchType = "Service" Then sItemType = "SERVICE"
            ' The item ID is concatenated into the query text. If no item matches, the loop body
            ' never runs and the row is left untouched without a message.
            Dim sSQL1 As String = "SELECT [ItemCode],[ItemName],[HSNCode],[MRP],[SRate],[PRate],[CRate],[Unit],[SIncl]," & _
                                     "[PIncl],[IGST],[SGST],[CGST],[Cess],[CCess],[Description],[Expiry],[Slab],[ROL]," & _
                                     "[ItemType],[Category] FROM [tblItemMaster] WHERE [tblItemMaster].[ItemID]=" & ItemID
            Dim dt As DataTable = obj.GetDataTable(sSQL1, False)
            For Each dtr As DataRow In dt.Rows
                grd.Cell(Index, IId).Text = ItemID.ToString
                If AdvancedSearch = True Then grd.Cell(Index, ICo).Text = dtr("ItemCode").ToString
                grd.Cell(Index, INa).Text = dtr("ItemName").ToString
                grd.Cell(Index, MRP).Text = dtr("MRP").ToString
                grd.Cell(Index, prt).Text = dtr("PRate").ToString
                grd.Cell(Index, CRat).Text = dtr("CRate").ToString
                grd.Cell(Index, Rat).Text = dtr("SRate").ToString
                grd.Cell(Index, taxInc).Text = dtr("SIncl").ToString
                grd.Cell(Index, HSN).Text = dtr("HSNCode").ToString
                grd.Cell(Index, Des).Text = dtr("Description").ToString
                grd.Cell(Index, Exp).Text = dtr("Expiry").ToString
                grd.Cell(Index, Slb).Text = dtr("Slab").ToString
                grd.Cell(Index, ItTp).Text = dtr("ItemType").ToString
                grd.Cell(Index, Cat).Text = dtr("Category").ToString
                grd.Cell(Index, unt).Text = dtr("Unit").ToString
                ' The tax percentages are reset to 0 so that a tax type other than GST leaves the
                ' row with no IGST, CGST or SGST.
                grd.Cell(Index, IPer).Text = 0
                grd.Cell(Index, CPer).Text = 0
                grd.Cell(Index, SPer).Text = 0
                grd.Cell(Index, TPer).Text = 0
                ' Under GST, TPer always takes the IGST rate. A party in the company's state gets
                ' the CGST and SGST split; any other state gets the full IGST. For example, with
                ' IGST 18, CGST 9 and SGST 9, a same-state sale gives CPer 9, SPer 9 and IPer 0,
                ' while an out-of-state sale gives IPer 18.
                If cboTaxType.Text = "GST" Then
                    grd.Cell(Index, TPer).Text = dtr("IGST").ToString
                    If cboState.Text = GCompanyState Then
                        grd.Cell(Index, IPer).Text = 0
                        grd.Cell(Index, CPer).Text = dtr("CGST").ToString
                        grd.Cell(Index, SPer).Text = dtr("SGST").ToString
                        ' The Slab cell holds the Boolean's text, so "True" marks a slab item.
                        ' Slab is called only on the same-state branch, with the HSN code, sale
                        ' rate and row.
                        If grd.Cell(Index, Slb).Text = "True" Then Slab(dtr("HSNCode").ToString, Val(dtr("SRate")), Index)
                    Else
                        grd.Cell(Index, IPer).Text = dtr("IGST").ToString
                        grd.Cell(Index, CPer).Text = 0
                        grd.Cell(Index, SPer).Text = 0
                    End If
                    grd.Cell(Index, CSPer).Text = dtr("Cess").ToString
                    grd.Cell(Index, CCPer).Text = dtr("CCess").ToString

                End If
                ' Focus goes to the serial column when serial numbers are in use, otherwise to
                ' quantity.
                If GSerialNo Then
                    grd.Cell(Index, SNr).SetFocus()
                Else
                    grd.Cell(Index, Qty).SetFocus()
                End If

                ' Rows - 1 is the last row index, so loading into the last row appends a row and
                ' keeps an empty line below for the next item.
                If grd.ActiveCell.Row = grd.Rows - 1 Then grd.Rows = grd.Rows + 1
                ' The balance sums inward minus outward quantity, plus free in minus free out,
                ' over the item's whole history. For example, 10 in, 3 out, 2 free in and 1 free
                ' out gives 8. The rounded, formatted result feeds both the label and the row's
                ' SOH cell.
                Dim sSQL2 As String = "SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) As Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItemID
                lblSOH.Text = Math.Round(obj.QOH(sSQL2), GQtyRound).ToString(FixQFormat)
                grd.Cell(Index, ROL).Text = dtr("ROL").ToString
                grd.Cell(Index, SOH).Text = lblSOH.Text
                ' Calculation runs here with the master rate; PriceListLoad recalculates again if
                ' it changes the rate.
                Call Calculation(Index)

                If GSerialNo = True Then
                    Dim pSerialDt As DataSet
                    ' Lists only serial numbers with a positive net of inward minus outward
                    ' quantity; free quantities are not counted here. The combo belongs to the
                    ' whole column, so it is cleared and refilled with the latest item's serials.
                    pSerialDt = obj.ExcuteSelectQuery("SELECT DISTINCT [SerialNo] FROM [tblStockHistory] WHERE [ItemId]=" & ItemID & " GROUP BY [SerialNo] HAVING SUM([QtyIN]-[QtyOut])>0")
                    grd.ComboBox(SNr).Items.Clear()
                    For Each dtrSerial As DataRow In pSerialDt.Tables(0).Rows
                        grd.ComboBox(SNr).Items.Add(dtrSerial("SerialNo").ToString)
                    Next
                End If
                ' When the master purchase rate is 0, or not numeric so that Val gives 0, the
                ' purchase and cost rates are replaced by averages from Purchase and LocalPurchase
                ' history. With no such history AVG yields NULL, and the IsDBNull checks keep the
                ' master values.
                If Val(dtr("PRate")) = 0 Then
                    Dim ssql As String = "SELECT AVG([PRate]) AS [PRate],AVG([CRate]) AS [CRate] FROM [tblStockHistory]" & _
                                         " WHERE [ItemID]=" & ItemID & " AND ([VchType]='Purchase' OR [VchType]='LocalPurchase')"
                    Dim dt0 As DataTable = obj.GetDataTable(ssql, False)
                    For Each dtr0 As DataRow In dt0.Rows
                        If IsDBNull(dtr0("PRate")) = False Then grd.Cell(Index, prt).Text = Math.Round(Val(dtr0("PRate")), GPriceRound).ToString(FixPFormat)
                        If IsDBNull(dtr0("CRate")) = False Then grd.Cell(Index, CRat).Text = Math.Round(Val(dtr0("CRate")), GPriceRound).ToString(FixPFormat)
                    Next
                End If
                ' Runs after the purchase-rate fill above, so a purchase-based price list uses the
                ' averaged rate when one was found.
                If GPriceList Then PriceListLoad(Index, ItemID)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when "&lt;NONE&gt;" is selected. Otherwise it applies the selected list's rule
    ''' to the row's sale rate and recalculates the row.
    ''' </summary>
    Public Sub PriceListLoad(ByVal index As Integer, ByVal ItemID As Integer)
        Dim sSQL As String = ""
        If cboPriceList.Text <> "<NONE>" Then
            Dim Fix As Boolean
            Dim Bse As String
            Dim RatePer As Double
            Bse = ""
            sSQL = "Select [PriceList],[FixedRate],[RatePercent],[RatePer],[Base] " & _
            " FROM [tblPriceList] WHERE [PriceListId]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value
            Dim dt As DataTable = obj.GetDataTable(sSQL, False)
            ' If several header rows match, the last one wins. If none match, Fix stays False, Bse
            ' stays empty and RatePer stays 0, so the rate becomes the row's purchase rate
            ' unchanged.
            For Each dtr As DataRow In dt.Rows
                Fix = CType(dtr("FixedRate"), Boolean)
                Bse = dtr("Base").ToString
                ' A null RatePer becomes empty text, and converting that to Double throws. The
                ' exception surfaces through ItemLoad's message box.
                RatePer = CType(dtr("RatePer").ToString, Double)
            Next
            ' A fixed list takes the item's own rate from the detail table. A zero or missing rate
            ' leaves the current sale rate in place.
            If Fix = True Then
                sSQL = "Select [Rate] FROM [tblPriceListDetail] WHERE [PriceListID]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value & " And [ItemId]=" & ItemID
                dt = obj.GetDataTable(sSQL, False)
                For Each dtr As DataRow In dt.Rows
                    If Not Val(dtr("Rate")) = 0 Then grd.Cell(index, Rat).Text = dtr("Rate").ToString
                Next
            Else
                ' A percentage list marks up either the master sale rate or the row's purchase
                ' rate. For example, S.Rate 100 with RatePer 10 gives 110; a negative RatePer such
                ' as -5 gives 95; purchase rate 80 with RatePer 25 gives 100.
                If Bse = "Based on S.Rate" Then
                    dt = obj.GetDataTable("Select [SRate] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID, False)
                    For Each dtr As DataRow In dt.Rows
                        grd.Cell(index, Rat).Text = dtr("SRate").ToString
                    Next
                    ' The Double result is written as text without rounding to GPriceRound.
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, Rat).Text) + Val(grd.Cell(index, Rat).Text) * (RatePer / 100)
                Else
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, prt).Text) + Val(grd.Cell(index, prt).Text) * (RatePer / 100)
                End If
            End If
            ' Recalculates the row so the amounts and taxes reflect the new rate.
            Calculation(index)
        End If
    End Sub

End Class
