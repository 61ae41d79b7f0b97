' Sets up the point-of-sale line grid and the controls around it from global settings, and adds
' item lines read from tblItemMaster. SetWindow runs first: it captions, sizes, hides, locks,
' masks and aligns the grid columns, switches entry controls, and ends by calling GetWindow.
' SetSum then packs the totals labels in one row to match the visible columns. ItemLoad either
' adds 1 to a matching line or fills the grid's last row, picks GST percentages by tax type and
' state, grows the grid and calls Calculation. PriceListLoad can then override that line's Rate,
' and ThirdParty turns an item code into an ItemID before handing it to ItemLoad.
Imports System.Data.SqlClient
Imports FlexCell

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters: captions and column behaviour are applied first, then entry controls are
    ''' switched by the global flags, then the date picker is bounded and GetWindow is called last,
    ''' so GetWindow sees the finished grid setup. An exception in the outer block skips every later
    ''' step, including GetWindow, and is shown as an information box.
    ''' </summary>
    Public Sub SetWindow()
        Try
            With grd
                ' Row 0 is the header row; item lines start at row 1, which is where ItemLoad's
                ' duplicate search begins.
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "Batch Code"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, Free).Text = "Free"
                .Cell(0, unt).Text = "Unit"
                .Cell(0, Rat).Text = "Rate"
                .Cell(0, groAmt).Text = "Gross Amt"
                .Cell(0, DisPer).Text = "Dis(%)"
                .Cell(0, DisAmt).Text = "Discount"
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
                .Cell(0, TaxAmt).Text = "Tax Amt"
                .Cell(0, NetAmt).Text = "Net Amt"
                .Cell(0, HSN).Text = "HSN Code"
                .Cell(0, CCPer).Text = "CCess(%)"
                .Cell(0, CCAmt).Text = "CCess Amt"
            End With
            With grd
                ' Only these columns get explicit widths; the others keep the grid's default
                ' width.
                .Column(ICo).Width = 200
                .Column(INa).Width = 200
                .Column(BCo).Width = 150
                .Column(Qty).Width = 65
                .Column(Rat).Width = 70
                .Column(TaxAmt).Width = 70
                .Column(NetAmt).Width = 80
                .Column(DisPer).Width = 60
                .Column(DisAmt).Width = 65
                ' Hiding a column only removes it from view. ItemLoad still writes ItemID,
                ' purchase rate, tax-inclusive flag, tax percentages, slab flag and unit into
                ' these hidden cells, and the rest of the form reads them from there.
                .Column(BId).Visible = False
                .Column(BCo).Visible = False
                .Column(IId).Visible = False
                .Column(ICo).Visible = False
                .Column(taxInc).Visible = False
                .Column(prt).Visible = False

                .Column(BCT).Visible = False
                .Column(Amt).Visible = False
                .Column(Free).Visible = False
                ' The discount pair follows GItemDiscount, and SetSum copies the DisAmt column's
                ' visibility onto the item-discount total labels.
                .Column(DisPer).Visible = GItemDiscount
                .Column(DisAmt).Visible = GItemDiscount
                .Column(Ntxbl).Visible = False
                .Column(groAmt).Visible = False
                .Column(CRat).Visible = False
                .Column(MRP).Visible = False
                .Column(txbl).Visible = False
                .Column(CPer).Visible = False
                .Column(CAmt).Visible = False
                .Column(SPer).Visible = False
                .Column(SAmt).Visible = False
                .Column(IPer).Visible = False
                .Column(IAmt).Visible = False
                .Column(CSPer).Visible = False
                .Column(CSAmt).Visible = False
                .Column(HSN).Visible = False
                .Column(CCPer).Visible = False
                .Column(CCAmt).Visible = False
                .Column(Slb).Visible = False
                .Column(TPer).Visible = False
                .Column(EXD).Visible = False
                .Column(Exp).Visible = False
                .Column(unt).Visible = False

                .Column(INa).Locked = True
                .Column(MRP).Locked = True
                ' Rate is the only locked column controlled by a flag; when GLockSaleRate is off
                ' the cashier can type over the rate that ItemLoad or the price list put there.
                .Column(Rat).Locked = GLockSaleRate
                .Column(groAmt).Locked = True
                .Column(Amt).Locked = True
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

                ' Each numeric entry column takes decimals only, up to 10 characters. Quantities
                ' allow GQtyRound decimal places, the rate allows GPriceRound, and both discount
                ' columns allow 2. With GQtyRound = 3, for example, 1.250 can be typed as a
                ' quantity.
                .Column(Qty).MaxLength = 10
                .Column(Qty).Mask = (MaskEnum.ffDecimal)
                .Column(Qty).DecimalLength = GQtyRound
                .Column(Free).MaxLength = 10
                .Column(Free).Mask = (MaskEnum.ffDecimal)
                .Column(Free).DecimalLength = GQtyRound
                .Column(Rat).MaxLength = 10
                .Column(Rat).Mask = (MaskEnum.ffDecimal)
                .Column(Rat).DecimalLength = GPriceRound
                .Column(DisPer).MaxLength = 10
                .Column(DisPer).Mask = (MaskEnum.ffDecimal)
                .Column(DisPer).DecimalLength = 2
                .Column(DisAmt).MaxLength = 10
                .Column(DisAmt).Mask = (MaskEnum.ffDecimal)
                .Column(DisAmt).DecimalLength = 2

                .Column(Qty).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Free).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Rat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(MRP).Alignment = FlexCell.AlignmentEnum.RightCenter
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
                ' In barcode mode the batch-code box replaces the item-code box. flpCategory is
                ' enabled only in the item-code branch, and nothing here disables it.
                If BarCode = True Then
                    txtBatchCode.Visible = True
                    txtItemCode.Visible = False
                Else
                    txtBatchCode.Visible = False
                    txtItemCode.Visible = True
                    flpCategory.Enabled = True
                End If
                ' The price-list selector and the bill-type selector never show together;
                ' PriceListLoad reads cboPriceList, so price lists work only while GPriceList is
                ' on.
                If GPriceList Then
                    cboPriceList.Visible = True
                    lblPriceList.Visible = True
                    cboBillType.Visible = False
                    lblBillType.Visible = False
                Else
                    cboPriceList.Visible = False
                    lblPriceList.Visible = False
                    cboBillType.Visible = True
                    lblBillType.Visible = True
                End If
                ' The lock flags can only disable these controls. Nothing here re-enables them, so
                ' running SetWindow again after a flag is cleared leaves them disabled.
                If GLockDate Then
                    dtpDate.Enabled = False
                End If
                If GLockMixedMode Then
                    cboMOP.Enabled = False
                End If
                txtInvDiscount.Visible = GInvoiceDiscount
                txtInvDisPer.Visible = GInvoiceDiscount
                ' The inner Try keeps a bad date from stopping setup, so GetWindow still runs.
                ' MinDate is set before MaxDate, and Value is set last. A DateTimePicker throws if
                ' Value falls outside that range, for example a LoginDate outside the financial
                ' year.
                Try
                    dtpDate.MinDate = FyStartDate
                    dtpDate.MaxDate = FyEndDate
                    dtpDate.Value = LoginDate
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


                ' GetWindow runs only after every setting above, and only if no earlier step in
                ' the outer block threw.
                GetWindow()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Public Sub SetSum()
        ' Free, gross, item-discount and amount totals show only when their grid column shows. The
        ' taxable, non-taxable, tax and net totals keep whatever visibility they already had.
        lblFree.Visible = grd.Column(Free).Visible
        lblFree1.Visible = grd.Column(Free).Visible
        lblGrossAmt.Visible = grd.Column(groAmt).Visible
        lblGrossAmt1.Visible = grd.Column(groAmt).Visible
        lblItemDiscount.Visible = grd.Column(DisAmt).Visible
        lblItemDiscount1.Visible = grd.Column(DisAmt).Visible
        lblAmount.Visible = grd.Column(Amt).Visible
        lblAmount1.Visible = grd.Column(Amt).Visible
        ' Width is the running x position. Each visible label box is placed at it and then pushes
        ' it on by its own width plus a 1-pixel gap, so hidden boxes leave no holes. For example,
        ' if lblQty is 100 wide, the next box starts at 110; if Free is hidden and lblGrossAmt is
        ' 120 wide, gross starts at 110 and the cursor moves to 231.
        Dim Width As Integer = 9
        lblQty.Location = New Point(Width, 485)
        Width += lblQty.Width + 1
        If lblFree.Visible Then
            lblFree.Location = New Point(Width, 485)
            ' The value label is centred over its partner and sits 6 pixels higher. With Width
            ' 110, partner width 120 and value width 80, x = 110 + 60 − 40 = 130. CInt rounds
            ' halves to even.
            lblFree1.Location = New Point(CInt(Width + ((lblFree.Width / 2) - (lblFree1.Width / 2))), 479)
            Width += lblFree.Width + 1
        End If
        If lblGrossAmt.Visible Then
            lblGrossAmt.Location = New Point(Width, 485)
            lblGrossAmt1.Location = New Point(CInt(Width + ((lblGrossAmt.Width / 2) - (lblGrossAmt1.Width / 2))), 479)
            Width += lblGrossAmt.Width + 1
        End If
        If lblItemDiscount.Visible Then
            lblItemDiscount.Location = New Point(Width, 485)
            lblItemDiscount1.Location = New Point(CInt(Width + ((lblItemDiscount.Width / 2) - (lblItemDiscount1.Width / 2))), 479)
            Width += lblItemDiscount.Width + 1
        End If
        If lblAmount.Visible Then
            lblAmount.Location = New Point(Width, 485)
            lblAmount1.Location = New Point(CInt(Width + ((lblAmount.Width / 2) - (lblAmount1.Width / 2))), 479)
            Width += lblAmount.Width + 1
        End If
        If lblTaxableAmt.Visible Then
            lblTaxableAmt.Location = New Point(Width, 485)
            lblTaxableAmt1.Location = New Point(CInt(Width + ((lblTaxableAmt.Width / 2) - (lblTaxableAmt1.Width / 2))), 479)
            Width += lblTaxableAmt.Width + 1
        End If
        If lblNonTaxAmt.Visible Then
            lblNonTaxAmt.Location = New Point(Width, 485)
            lblNonTaxAmt1.Location = New Point(CInt(Width + ((lblNonTaxAmt.Width / 2) - (lblNonTaxAmt1.Width / 2))), 479)
            Width += lblNonTaxAmt.Width + 1
        End If
        If lblTaxAmt.Visible Then
            lblTaxAmt.Location = New Point(Width, 485)
            lblTaxAmt1.Location = New Point(CInt(Width + ((lblTaxAmt.Width / 2) - (lblTaxAmt1.Width / 2))), 479)
            Width += lblTaxAmt.Width + 1
        End If
        If lblNetAmt.Visible Then
            lblNetAmt.Location = New Point(Width, 485)
            lblNetAmt1.Location = New Point(CInt(Width + ((lblNetAmt.Width / 2) - (lblNetAmt1.Width / 2))), 479)
            Width += lblNetAmt.Width + 1
        End If
        ' The stock-on-hand pair always follows the last visible total; lblSOH1 sits 5 pixels
        ' right of and 5 below lblSOH.
        lblSOH.Location = New Point(Width, 485)
        lblSOH1.Location = New Point(Width + 5, 490)
        ' Brings these two value labels above any control they overlap after the repositioning.
        lblGrossAmt1.BringToFront()
        lblAmount1.BringToFront()
    End Sub
    Public Sub grd_ComboClick(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboClickEventArgs) Handles grd.ComboClick

    End Sub
    Public Sub ItemLoad(ByVal ItemID As Integer)
        Dim SQL As String, dt As DataTable, r As DataRow
        Dim Found As Boolean, i As Integer
        Try
            ' There is at most one master row per ItemID in practice. The loop body runs once for
            ' each row returned.
            SQL = "SELECT [ItemCode],[ItemName],[HSNCode],[MRP],[SRate],[SIncl],[PRate],[CRate],[Unit],[CGST],[SGST],[IGST],[Cess],[CCess],[Slab],[BatchCode] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID
            dt = obj.GetDataTable(SQL, False)
            ' An ItemID with no master row adds nothing. Errors are reported and the keypad is
            ' still hidden.
            For Each r In dt.Rows
                Found = False
                ' The search stops at Rows − 2 because the last row is the open entry line that a
                ' new item is written into. When no line matches, the For loop leaves i at Rows −
                ' 1, but then Found is False and i is not used.
                For i = 1 To grd.Rows - 2
                    If Val(grd.Cell(i, IId).Text) = ItemID Then
                        Found = True
                        Exit For
                    End If
                Next
                ' Without GSummarizeInvoice, an item that is already on the bill still gets a
                ' separate new line.
                If Found And GSummarizeInvoice = True Then
                    ' The quantity goes up by exactly 1 whatever it held: "2.5" becomes 3.5, and
                    ' blank text counts as 0.
                    grd.Cell(i, Qty).Text = Val(grd.Cell(i, Qty).Text) + 1
                    Calculation(i)
                Else

                    ' A new line is always written into the last row, not into the row holding the
                    ' active cell.
                    grd.Cell(grd.Rows - 1, IId).Text = ItemID.ToString
                    grd.Cell(grd.Rows - 1, ICo).Text = r.Item("ItemCode").ToString
                    grd.Cell(grd.Rows - 1, INa).Text = r.Item("ItemName").ToString
                    grd.Cell(grd.Rows - 1, MRP).Text = r.Item("MRP").ToString
                    grd.Cell(grd.Rows - 1, prt).Text = r.Item("PRate").ToString
                    grd.Cell(grd.Rows - 1, Rat).Text = r.Item("SRate").ToString
                    grd.Cell(grd.Rows - 1, CRat).Text = r.Item("CRate").ToString
                    grd.Cell(grd.Rows - 1, taxInc).Text = r.Item("SIncl").ToString
                    grd.Cell(grd.Rows - 1, HSN).Text = r.Item("HSNCode").ToString
                    grd.Cell(grd.Rows - 1, Slb).Text = r.Item("Slab").ToString
                    If BarCode Then
                        grd.Cell(grd.Rows - 1, BCo).Text = r.Item("BatchCode").ToString
                    End If

                    grd.Cell(grd.Rows - 1, unt).Text = r.Item("Unit").ToString
                    ' All tax percentages start at 0, so a tax type other than GST leaves the line
                    ' untaxed. CSPer and CCPer are not cleared here and are written only under
                    ' GST.
                    grd.Cell(grd.Rows - 1, IPer).Text = 0
                    grd.Cell(grd.Rows - 1, CPer).Text = 0
                    grd.Cell(grd.Rows - 1, SPer).Text = 0
                    grd.Cell(grd.Rows - 1, TPer).Text = 0
                    ' TPer always gets the item's full IGST rate under GST. If the selected state
                    ' equals the company state, the tax is split into CGST and SGST; otherwise it
                    ' all goes to IGST. Slab is called only for flagged items in the same-state
                    ' case, with the HSN code, the sale rate and this row.
                    If cboTaxType.Text = "GST" Then
                        grd.Cell(grd.Rows - 1, TPer).Text = r.Item("IGST").ToString
                        If cboState.Text = GCompanyState Then
                            grd.Cell(grd.Rows - 1, IPer).Text = 0
                            grd.Cell(grd.Rows - 1, CPer).Text = r.Item("CGST").ToString
                            grd.Cell(grd.Rows - 1, SPer).Text = r.Item("SGST").ToString
                            ' The slab flag is compared as the text "True", which is how a Boolean
                            ' field converts with ToString.
                            If grd.Cell(grd.Rows - 1, Slb).Text = "True" Then
                                Slab(r.Item("HSNCode").ToString, Val(r.Item("SRate")), grd.Rows - 1)
                            End If
                        Else
                            grd.Cell(grd.Rows - 1, IPer).Text = r.Item("IGST").ToString
                            grd.Cell(grd.Rows - 1, CPer).Text = 0
                            grd.Cell(grd.Rows - 1, SPer).Text = 0
                        End If
                        grd.Cell(grd.Rows - 1, CSPer).Text = r.Item("Cess").ToString
                        grd.Cell(grd.Rows - 1, CCPer).Text = r.Item("CCess").ToString
                    End If
                    grd.Cell(grd.Rows - 1, Qty).Text = "1"

                    ' SetFocus followed by DoEvents lets the focus change finish before ActiveCell
                    ' is read. The grid gains a fresh entry row only while focus is on the last
                    ' row. Calculation then targets Rows − 2, which after that growth is the line
                    ' just filled.
                    grd.Cell(grd.Rows - 1, Qty).SetFocus()
                    Application.DoEvents()
                    If grd.ActiveCell.Row = grd.Rows - 1 Then
                        grd.Rows = grd.Rows + 1
                    End If
                    Calculation(grd.Rows - 2)
                    ' Stock on hand is the sum of paid and free quantities in, minus paid and free
                    ' quantities out. For example, in 10, out 3, free in 1, free out 0 gives 8,
                    ' rounded to GQtyRound places and shown with FixQFormat. It is refreshed only
                    ' when a new line is added, not when a summarised line's quantity is raised.
                    lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItemID), GQtyRound).ToString(FixQFormat)
                End If

                ' Runs after Calculation and overwrites the Rate that ItemLoad set. It addresses
                ' the matched line i when summarising, otherwise Rows - 2.
                If GPriceList Then
                    If Found And GSummarizeInvoice = True Then
                        PriceListLoad(i, ItemID)
                    Else
                        PriceListLoad(grd.Rows - 2, ItemID)
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        plCellNumKb.Visible = False
    End Sub
    ''' <summary>
    ''' Does nothing, not even Calculation, while "&lt;NONE&gt;" is selected. Otherwise it reads the
    ''' selected list's header and, for the line at index, either takes a fixed per-item rate or
    ''' applies a percentage to a base rate, then recalculates the line.
    ''' </summary>
    Public Sub PriceListLoad(index As Integer, ItemID As Integer)
        Dim SQL, Base As String, dt As DataTable, r As DataRow, FixRate As Boolean, PerOrAmt As Double

        SQL = ""
        If cboPriceList.Text <> "<NONE>" Then
            Base = ""
            SQL = "SELECT [PriceList],[FixedRate],[RatePercent],[RatePer],[Base]  FROM [tblPriceList] WHERE [PriceListId]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value
            dt = obj.GetDataTable(SQL, False)
            ' If the header query returns several rows, the last one wins. If it returns none,
            ' FixRate stays False, Base stays empty and PerOrAmt stays 0, so the percentage branch
            ' runs with no change in price.
            For Each r In dt.Rows
                ' FixedRate is converted to Boolean implicitly, and the RatePer text is converted
                ' to Double implicitly; text that is not numeric throws here, and the exception
                ' goes to the caller.
                FixRate = r.Item("FixedRate")
                Base = r.Item("Base").ToString
                PerOrAmt = r.Item("RatePer").ToString
            Next
            ' In fixed mode the rate is replaced only by a non-zero detail rate. A missing row or
            ' a zero rate keeps whatever Rate the line already had.
            If (FixRate) Then
                SQL = "SELECT [Rate] FROM [tblPriceListDetail] WHERE [PriceListID]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value & " And [ItemId]=" & ItemID
                dt = obj.GetDataTable(SQL, False)
                For Each r In dt.Rows
                    If Val(r.Item("Rate")) <> 0 Then
                        grd.Cell(index, Rat).Text = r.Item("Rate").ToString
                    End If
                Next
            Else
                ' Base must match "Based on S.Rate" exactly. Any other text, including the empty
                ' text left when no header row was found, uses the purchase-rate branch.
                If Base = "Based on S.Rate" Then
                    ' The batch lookup uses the line's batch-code cell, which ItemLoad fills only
                    ' in barcode mode. With no matching batch, Rate keeps its current value and
                    ' the percentage is applied to that.
                    dt = obj.GetDataTable("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='" & grd.Cell(index, BCo).Text.Replace("'", "''") & "'", False)
                    For Each r In dt.Rows
                        grd.Cell(index, Rat).Text = r.Item("SRate").ToString
                    Next
                    ' RatePer is a percentage added to the base. A sale rate of 200 with RatePer
                    ' 10 gives 200 + 20 = 220, and RatePer −5 gives 190.
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, Rat).Text) + (Val(grd.Cell(index, Rat).Text) * (PerOrAmt / 100))
                Else
                    ' Here the hidden purchase-rate cell is the base: a purchase rate of 80 with
                    ' RatePer 25 gives 80 + 20 = 100.
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, prt).Text) + (Val(grd.Cell(index, prt).Text) * (PerOrAmt / 100))
                End If
            End If
            ' Recalculates the line so its amounts and taxes reflect the new rate.
            Calculation(index)
        End If
    End Sub

    ''' <summary>
    ''' Takes exactly the same steps as PriceListLoad for the line at index, down to the queries,
    ''' the base choice and the closing Calculation.
    ''' </summary>
    Public Sub PriceListBatchLoad(index As Integer, ItemID As Integer)
        Dim SQL, Base As String, dt As DataTable, r As DataRow, FixRate As Boolean, PerOrAmt As Double

        SQL = ""
        If cboPriceList.Text <> "<NONE>" Then
            Base = ""
            SQL = "SELECT [PriceList],[FixedRate],[RatePercent],[RatePer],[Base]  FROM [tblPriceList] WHERE [PriceListId]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value
            dt = obj.GetDataTable(SQL, False)
            For Each r In dt.Rows
                FixRate = r.Item("FixedRate")
                Base = r.Item("Base").ToString
                PerOrAmt = r.Item("RatePer").ToString
            Next
            If (FixRate) Then
                SQL = "SELECT [Rate] FROM [tblPriceListDetail] WHERE [PriceListID]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value & " AND [ItemId]=" & ItemID
                dt = obj.GetDataTable(SQL, False)
                For Each r In dt.Rows
                    If Val(r.Item("Rate")) <> 0 Then
                        grd.Cell(index, Rat).Text = r.Item("Rate").ToString
                    End If
                Next
            Else
                If Base = "Based on S.Rate" Then
                    dt = obj.GetDataTable("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='" & grd.Cell(index, BCo).Text.Replace("'", "''") & "'", False)
                    For Each r In dt.Rows
                        grd.Cell(index, Rat).Text = r.Item("SRate").ToString
                    Next
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, Rat).Text) + (Val(grd.Cell(index, Rat).Text) * (PerOrAmt / 100))
                Else
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, prt).Text) + (Val(grd.Cell(index, prt).Text) * (PerOrAmt / 100))
                End If
            End If
            Calculation(index)
        End If
    End Sub

    ''' <summary>
    ''' Resolves the code to an ItemID and adds that pair to the item-code combo list. It writes the
    ''' code into the active row's item-code cell, then lets ItemLoad add or summarise the line by
    ''' its own row rules. Failures are shown as an information box.
    ''' </summary>
    Public Sub ThirdParty(DisplayMember As String, Optional TpEditMode As Boolean = False)
        Try
            Dim ID As Integer = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & DisplayMember.Replace("'", "''") & "'")
            grd.ComboBox(ICo).Items.Add(New ValueDescriptionPair(ID, DisplayMember))
            grd.Cell(grd.ActiveCell.Row, ICo).Text = DisplayMember
            ItemLoad(ID)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Public Sub CalculateDisPer(ByVal index As Integer)
        ' The discount amount is the gross amount times the percent, rounded to GCurrencyRound
        ' places and then shown with exactly two decimals. A gross of 250 at 8% gives 20.00.
        ' Calculation then recomputes the line with that amount.
        grd.Cell(index, DisAmt).Text = Math.Round(Val(grd.Cell(index, groAmt).Text) * (Val(grd.Cell(index, DisPer).Text) / 100), GCurrencyRound).ToString("0.00")
        Calculation(index)
    End Sub
    Public Sub CalculateRevDis(ByVal index As Integer)
        ' This is the reverse of CalculateDisPer: 20 off a gross of 250 gives 8.00. A zero gross
        ' leaves the percent as it is. Calculation is not called here.
        If Val(grd.Cell(index, groAmt).Text) <> 0 Then grd.Cell(index, DisPer).Text = Math.Round((Val(grd.Cell(index, DisAmt).Text) * 100 / Val(grd.Cell(index, groAmt).Text)), GCurrencyRound).ToString("0.00")
    End Sub

End Class
