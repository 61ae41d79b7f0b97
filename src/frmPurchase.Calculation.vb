' Keeps a purchase form's item grid and its footer totals in step. Choosing an item or batch fills
' the active row from the item and batch tables. Calculation then works that row's gross,
' discount, tax split, net and cost rate from its cells, and Summation adds the filled rows into
' the footer labels, works the bill total and round-off, and sets the bill type. Key handlers
' re-run these steps after each edit, and SetSum lays the footer labels out under the visible
' columns. All steps work on the grid's active row and on rows 1 to Rows-2, because the last row
' is kept blank for the next item.
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the free, gross, discount and amount label pairs only when their grid columns are
    ''' visible. It then places each visible value label from x 7, each one after the previous
    ''' label's width plus a 1 pixel gap, and centres its caption label (the name ending in 1) above
    ''' it at y 6. For example, with lblQty 80 wide, lblFree starts at 88; with lblFree 60 wide and
    ''' lblFree1 40 wide, the caption goes to 88 + 30 - 20 = 98. The taxable, non-tax, tax and net
    ''' labels keep whatever visibility they already have.
    ''' </summary>
    Public Sub SetSum()
        lblFree.Visible = grd.Column(Free).Visible
        lblFree1.Visible = grd.Column(Free).Visible
        lblGrossAmt.Visible = grd.Column(GroAmt).Visible
        lblGrossAmt1.Visible = grd.Column(GroAmt).Visible
        lblItemDiscount.Visible = grd.Column(DisAmt).Visible
        lblItemDiscount1.Visible = grd.Column(DisAmt).Visible
        lblAmount.Visible = grd.Column(Amt).Visible
        lblAmount1.Visible = grd.Column(Amt).Visible
        Dim i1, h As Integer
        ' The value labels sit at y 13.
        i1 = 7 : h = 13
        lblQty.Location = New Point(i1, h)
        i1 += (lblQty.Width + 1)
        If lblFree.Visible Then
            lblFree.Location = New Point(i1, h)
            ' Width / 2 is floating division, so the x here is a Double that becomes an Integer
            ' when it is passed to Point.
            lblFree1.Location = New Point(i1 + lblFree.Width / 2 - lblFree1.Width / 2, 6)
            i1 += lblFree.Width + 1
        End If
        If lblGrossAmt.Visible = True Then
            lblGrossAmt.Location = New Point(i1, h)
            lblGrossAmt1.Location = New Point(i1 + lblGrossAmt.Width / 2 - lblGrossAmt1.Width / 2, 6)
            i1 += lblGrossAmt.Width + 1
        End If
        If lblItemDiscount.Visible = True Then
            lblItemDiscount.Location = New Point(i1, h)
            lblItemDiscount1.Location = New Point(i1 + lblItemDiscount.Width / 2 - lblItemDiscount1.Width / 2, 6)
            i1 += lblItemDiscount.Width + 1
        End If
        If lblAmount.Visible = True Then
            lblAmount.Location = New Point(i1, h)
            lblAmount1.Location = New Point(i1 + lblAmount.Width / 2 - lblAmount1.Width / 2, 6)

            i1 += lblAmount.Width + 1
        End If
        If lblTaxableAmt.Visible = True Then
            lblTaxableAmt.Location = New Point(i1, h)
            lblTaxableAmt1.Location = New Point(i1 + lblTaxableAmt.Width / 2 - lblTaxableAmt1.Width / 2, 6)
            i1 += lblTaxableAmt.Width + 1
        End If
        If lblNonTaxAmt.Visible = True Then
            lblNonTaxAmt.Location = New Point(i1, h)
            lblNonTaxAmt1.Location = New Point(i1 + lblNonTaxAmt.Width / 2 - lblNonTaxAmt1.Width / 2, 6)
            i1 += lblNonTaxAmt.Width + 1
        End If
        If lblTaxAmt.Visible = True Then
            lblTaxAmt.Location = New Point(i1, h)
            lblTaxAmt1.Location = New Point(i1 + lblTaxAmt.Width / 2 - lblTaxAmt1.Width / 2, 6)
            i1 += lblTaxAmt.Width + 1
        End If
        If lblNetAmt.Visible = True Then
            lblNetAmt.Location = New Point(i1, h)
            lblNetAmt1.Location = New Point(i1 + lblNetAmt.Width / 2 - lblNetAmt1.Width / 2, 6)
            i1 += lblNetAmt.Width + 1
        End If
        ' The stock-on-hand label follows the last visible total. Its caption is shifted 5 pixels
        ' right at y 18 rather than centred.
        lblSOH.Location = New Point(i1, h)
        lblSOH1.Location = New Point(i1 + 5, 18)
        ' After the moves, these two captions are put above any sibling controls they overlap.
        lblGrossAmt1.BringToFront()
        lblAmount1.BringToFront()
    End Sub
    ''' <summary>
    ''' Handles a choice made in the item-code or batch-code dropdown of the active cell. Item
    ''' entries are ValueDescriptionPair objects whose Value is the item ID passed to ItemLoad. For
    ''' a batch, the text is passed to BatchLoad. Any exception is caught and dropped without a
    ''' message, for example the one Items(-1) throws when nothing is selected.
    ''' </summary>
    Private Sub grd_ComboClick(ByVal Sender As Object, ByVal e As FlexCell.Grid.ComboClickEventArgs) Handles grd.ComboClick
        Try
            If grd.ActiveCell.Col = ICo Then
                Dim id As Integer
                id = CType(grd.ComboBox(ICo).Items(grd.ComboBox(ICo).SelectedIndex), ValueDescriptionPair).Value
                ItemLoad(id)
            End If
            If grd.ActiveCell.Col = BCo Then
                Dim bcode As String
                bcode = grd.ComboBox(BCo).GetItemText(grd.ComboBox(BCo).SelectedIndex)
                BatchLoad(bcode)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies the MRP, purchase, cost and sale rates of the batch with this code into the active
    ''' row, then recalculates the row and the totals. It then shows the batch's stock as the sum of
    ''' quantity in minus out, plus free in minus free out, over its stock history. Quotes in the
    ''' code are doubled so the value stays inside the SQL string literal. If no batch matches,
    ''' nothing changes. Errors are shown in a message box.
    ''' </summary>
    Sub BatchLoad(ByVal BatchCode As String)
        Try
            Dim ds As DataSet
            ds = obj.ExcuteSelectQuery("SELECT [BatchId],[BatchCode],[PRate],[CRate],[SRate],[MRP] FROM [tblBatch] WHERE [BatchCode]='" & Replace(BatchCode, "'", "''") & "'")
            For Each drw As DataRow In ds.Tables(0).Rows
                grd.Cell(grd.ActiveCell.Row, MRP).Text = drw("MRP").ToString
                grd.Cell(grd.ActiveCell.Row, PRate).Text = drw("PRate").ToString
                ' This cost rate lasts only while the row's quantity is 0, because Calculation
                ' rewrites CRat from the amount whenever the quantity is nonzero.
                grd.Cell(grd.ActiveCell.Row, CRat).Text = drw("CRate").ToString
                grd.Cell(grd.ActiveCell.Row, Rat).Text = drw("SRate").ToString
                Calculation(grd.ActiveCell.Row)
                ' The stock is rounded to GQtyRound places and formatted with FixQFormat, in the
                ' same way as the quantity total.
                lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & Replace(BatchCode, "'", "''") & "'"), GQtyRound).ToString(FixQFormat)
            Next drw
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Fills the active row from the item master for ItemID: rates, tax-inclusive flag, HSN, expiry
    ''' and slab flags, then tax percentages chosen by tax type and state, then the batch code when
    ''' barcodes are on. Afterwards it adds a blank row if the active row was the last one, moves
    ''' focus, recalculates, and shows the stock over all of the item's batches. With TpEditMode
    ''' True, the row's existing batch code and barcode type are left alone.
    ''' </summary>
    Sub ItemLoad(ByVal ItemID As Integer,Optional ByVal TpEditMode As Boolean = False)
        Try
            Dim ds As DataSet
            Dim dsBatch As DataSet
            ds = obj.ExcuteSelectQuery("SELECT [ItemCode],[ItemName],[HSNCode],[MRP],[PRate],[CRate],[SRate],[IGST],[CGST],[SGST],[Cess],[CCess],[BarCodeType],[BatchCode],[PIncl],[SIncl],[Expiry],[Slab],[ItemType] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID)
            For Each drw As DataRow In ds.Tables(0).Rows
                grd.Cell(grd.ActiveCell.Row, IId).Text = ItemID
                ' Without advanced search, the code cell is already set by the dropdown choice or
                ' by ThirdParty.
                If AdvancedSearch = True Then
                    grd.Cell(grd.ActiveCell.Row, ICo).Text = drw("ItemCode").ToString
                End If
                grd.Cell(grd.ActiveCell.Row, INa).Text = drw("ItemName").ToString
                grd.Cell(grd.ActiveCell.Row, MRP).Text = drw("MRP").ToString
                grd.Cell(grd.ActiveCell.Row, PRate).Text = drw("PRate").ToString
                grd.Cell(grd.ActiveCell.Row, CRat).Text = drw("CRate").ToString
                grd.Cell(grd.ActiveCell.Row, Rat).Text = drw("SRate").ToString
                grd.Cell(grd.ActiveCell.Row, PInc).Text = drw("PIncl").ToString
                grd.Cell(grd.ActiveCell.Row, HSN).Text = drw("HSNCode").ToString
                grd.Cell(grd.ActiveCell.Row, Exp).Text = drw("Expiry").ToString
                grd.Cell(grd.ActiveCell.Row, Slb).Text = drw("Slab").ToString
                grd.Cell(grd.ActiveCell.Row, ItTp).Text = drw("ItemType").ToString
                ' These are cleared before the tax type is checked, so with any tax type other
                ' than GST they stay 0.
                grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
                grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
                grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
                grd.Cell(grd.ActiveCell.Row, CSPer).Text = 0
                grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
                grd.Cell(grd.ActiveCell.Row, TPer).Text = 0
                ' TPer holds the item's full integrated rate in both state cases. Calculation
                ' leaves it out of the row's rate, while Summation uses it to decide whether a row
                ' counts as taxable.
                If cboTaxType.Text = "GST" Then
                    grd.Cell(grd.ActiveCell.Row, TPer).Text = drw("IGST").ToString
                    ' Within the company's own state, tax is split into central and state parts
                    ' and the integrated part is 0. From another state, the whole integrated rate
                    ' applies, and central, state and flood cess are 0.
                    If cboState.Text = GCompanyState Then
                        grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
                        grd.Cell(grd.ActiveCell.Row, CPer).Text = drw("CGST").ToString
                        grd.Cell(grd.ActiveCell.Row, SPer).Text = drw("SGST").ToString
                        If grd.Cell(grd.ActiveCell.Row, Slb).Text = "True" Then
                            ' Slab items replace these percentages with the slab whose range
                            ' contains the item's purchase rate; see Slab.
                            Slab(drw("HSNCode").ToString, Val(drw("PRate")), grd.ActiveCell.Row)
                        End If
                        ' Flood cess at FloodCessPer is added only when all of these hold: the
                        ' bill is in-state, the state is "Kerala - 32", the bill type is NONE or
                        ' GSTR1 B2CS, and the integrated rate is above 5. For example, a rate of
                        ' 12 qualifies and a rate of 5 does not.
                        If cboState.Text = "Kerala - 32" Then
                            If cboBillType.Text = "NONE" Or cboBillType.Text = "GSTR1 B2CS" Then
                                Dim Rate As Double
                                Rate = Val((drw("IGST")))
                                If Rate > 5 Then
                                    grd.Cell(grd.ActiveCell.Row, FCPer).Text = FloodCessPer
                                End If
                            End If
                        End If
                    Else
                        grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
                        grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
                        grd.Cell(grd.ActiveCell.Row, IPer).Text = drw("IGST").ToString
                        grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
                    End If
                    grd.Cell(grd.ActiveCell.Row, CSPer).Text = drw("Cess").ToString
                    grd.Cell(grd.ActiveCell.Row, CCPer).Text = drw("CCess").ToString
                End If
                If BarCode = True Then
                    If TpEditMode = False Then
                        grd.Cell(grd.ActiveCell.Row, BCT).Text = drw("BarCodeType").ToString
                        If drw("BarCodeType") = "Normal" Then
                            ' A "Normal" barcode item gets a new batch code: GPrefixBatch followed
                            ' by 1000 + the GetBatchID result + the number of grid rows already
                            ' flagged in NBc. For example, 25 with two flagged rows gives the
                            ' prefix and 1027. Counting the flagged rows moves the number past
                            ' codes already handed out earlier in this unsaved bill.
                            Dim id As Integer = obj.GetBatchID("AN", "tblBatch", "Normal")
                            Dim inc As Integer = 1000
                            Dim cnt As Integer = 0
                            For i As Integer = 1 To grd.Rows - 2
                                If grd.Cell(i, NBc).Text = "True" Then
                                    cnt += 1
                                End If
                            Next
                            grd.Cell(grd.ActiveCell.Row, BCo).Text = GPrefixBatch & (inc + id + cnt)
                            grd.Cell(grd.ActiveCell.Row, NBc).Text = "True"
                            ' The batch dropdown is cleared and then refilled with this item's
                            ' active batch codes in code order, so batches of a previously chosen
                            ' item do not stay in the list.
                            dsBatch = obj.ExcuteSelectQuery("SELECT [BatchCode] FROM [tblBatch] WHERE [Active]='True' AND [ItemID]=" & ItemID & " ORDER BY [BatchCode]")
                            grd.ComboBox(BCo).Items.Clear()
                            For Each batchdrw As DataRow In dsBatch.Tables(0).Rows
                                grd.ComboBox(BCo).Items.Add(batchdrw("BatchCode").ToString)
                            Next
                        Else
                            ' Other barcode types take the item's single batch code from the
                            ' master.
                            grd.Cell(grd.ActiveCell.Row, BCo).Text = drw("BatchCode").ToString
                        End If
                    End If
                    ' The expiry cell is locked for items without expiry and unlocked otherwise.
                    If drw("Expiry").ToString = "False" Then
                        grd.Cell(grd.ActiveCell.Row, EXD).Locked = True
                    Else
                        grd.Cell(grd.ActiveCell.Row, EXD).Locked = False
                    End If
                End If
                ' A blank row is always kept at the end for the next entry, so filling it adds
                ' another. Summation and the F8 handler both stop at Rows-2 because of this.
                If grd.ActiveCell.Row = grd.Rows - 1 Then
                    grd.Rows = grd.Rows + 1
                End If
                If GSerialNo = True Then
                    grd.Cell(grd.ActiveCell.Row, SNr).SetFocus()
                Else
                    grd.Cell(grd.ActiveCell.Row, Qty).SetFocus()
                End If
                ' This runs after focus has moved and every cell is filled. Calculation checks
                ' ActiveCell.Col, and with focus on the quantity or serial cell the discount
                ' amount is worked out again from the percent.
                Calculation(grd.ActiveCell.Row)
                lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItemID), GQtyRound).ToString(FixQFormat)
                ' The row keeps the stock figure as the label formatted it.
                grd.Cell(grd.ActiveCell.Row, SOH).Text = lblSOH.Text
            Next drw
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads an item into the active row from its item code. It looks up the ID, and when advanced
    ''' search is off it adds an ID/code pair to the item-code dropdown so the cell can show that
    ''' code. It then writes the code into the cell and passes the same edit-mode flag on to
    ''' ItemLoad.
    ''' </summary>
    Sub ThirdParty(ByVal DisplayMember As String,Optional ByVal TpEditMode As Boolean = False)
        Try
            Dim ID As Integer
            ID = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Replace(DisplayMember, "'", "''") & "'")
            If AdvancedSearch = False Then
                grd.ComboBox(ICo).Items.Add(New ValueDescriptionPair(ID, DisplayMember))
            End If
            grd.Cell(grd.ActiveCell.Row, ICo).Text = DisplayMember
            ItemLoad(ID,TpEditMode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the HSN slab whose From to To range contains Rate for the given code, and writes that
    ''' slab's total, central, state and integrated percentages into row e, split by state as in
    ''' ItemLoad. This happens only when the tax type is GST. With no matching slab, the row keeps
    ''' its percentages. If several slabs match, the last row read is the one that stays. For
    ''' example, a rate of 800 against slabs of 0 to 1000 and 1001 to 99999 takes the first slab.
    ''' </summary>
    Sub Slab(HSNCode As String, Rate As Double, e As Integer)
        Dim dt As DataTable = obj.GetDataTable("SELECT [tblHSNDetails].[SlabId],[tblHSNDetails].[IGST],[tblHSNDetails].[CGST],[tblHSNDetails].[SGST] FROM [tblHSN],[tblHSNDetails] WHERE [tblHSN].[HSNId]=[tblHSNDetails].[HSNId] AND [tblHSNDetails].[From]<=" & Rate & " AND [tblHSNDetails].[To]>=" & Rate & " AND [tblHSN].[HSNCode]='" & Replace(HSNCode, "'", "''") & "'", False)

        For Each drw As DataRow In dt.Rows

            If cboTaxType.Text = "GST" Then
                grd.Cell(e, TPer).Text = drw("IGST").ToString
                If cboState.Text = GCompanyState Then
                    grd.Cell(e, CPer).Text = drw("CGST").ToString
                    grd.Cell(e, SPer).Text = drw("SGST").ToString
                    grd.Cell(e, IPer).Text = 0
                Else
                    grd.Cell(e, CPer).Text = 0
                    grd.Cell(e, SPer).Text = 0
                    grd.Cell(e, IPer).Text = drw("IGST").ToString
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets the return category. With no tax type it is NONE. Without a party GSTIN, it is B2CL
    ''' when the total is at least 200000 and the state differs from the company's, and B2CS
    ''' otherwise. With a GSTIN, it is B2B only when a party name has been entered; otherwise the
    ''' bill type is left unchanged. For example, 250000 from another state with no GSTIN gives
    ''' B2CL, and the same amount in-state gives B2CS.
    ''' </summary>
    Sub BillType()
        If cboTaxType.Text = "<NONE>" Then
            cboBillType.Text = "NONE"
        Else
            If PartyGSTIN = "" Then
                If Val(lblTotal.Text) >= 200000 And GCompanyState <> cboState.Text Then
                    cboBillType.Text = "GSTR1 B2CL"
                Else
                    cboBillType.Text = "GSTR1 B2CS"
                End If
            Else
                If txtParty.Text <> "" Then
                    cboBillType.Text = "GSTR1 B2B"
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works prices out from percentages in a fixed order: sale rate from purchase rate plus SRP,
    ''' then MRP from that sale rate plus MEP, then sale rate from MRP minus SMP. A 0 percent skips
    ''' its step. Each step reads the one before it, so with all three set the final sale rate comes
    ''' from MRP. For example, PRate 100 with SRP 20 gives Rat 120; MEP 10 then gives MRP 132; SMP 5
    ''' then gives Rat 125.4.
    ''' </summary>
    Sub AutoPerCal(ByVal e As Integer)
        If Val(grd.Cell(e, SRP).Text) <> 0 Then
            grd.Cell(e, Rat).Text = Val(grd.Cell(e, PRate).Text) + Val(grd.Cell(e, PRate).Text) * (Val(grd.Cell(e, SRP).Text) / 100)
        End If
        If Val(grd.Cell(e, MEP).Text) <> 0 Then
            grd.Cell(e, MRP).Text = Val(grd.Cell(e, Rat).Text) + Val(grd.Cell(e, Rat).Text) * (Val(grd.Cell(e, MEP).Text) / 100)
        End If
        If Val(grd.Cell(e, SMP).Text) <> 0 Then
            grd.Cell(e, Rat).Text = Val(grd.Cell(e, MRP).Text) - Val(grd.Cell(e, MRP).Text) * (Val(grd.Cell(e, SMP).Text) / 100)
        End If
        Calculation(e)
    End Sub
    ''' <summary>
    ''' Works the three percentages back from the current prices, each rounded to 2 places. SRP is
    ''' the sale rate's margin over the purchase rate. MEP is MRP's markup over the sale rate. SMP
    ''' is the gap between MRP and the sale rate as a share of MRP. For example, PRate 100, Rat 120
    ''' and MRP 132 give SRP 20, MEP 10 and SMP 9.09.
    ''' </summary>
    Sub RevAutoPerCal(ByVal e As Integer)
        grd.Cell(e, SRP).Text = Math.Round((Val(grd.Cell(e, Rat).Text) - Val(grd.Cell(e, PRate).Text)) / Val(grd.Cell(e, PRate).Text) * 100, 2).ToString
        grd.Cell(e, MEP).Text = Math.Round((Val(grd.Cell(e, MRP).Text) - Val(grd.Cell(e, Rat).Text)) / Val(grd.Cell(e, Rat).Text) * 100, 2).ToString
        grd.Cell(e, SMP).Text = Math.Round((Val(grd.Cell(e, MRP).Text) - Val(grd.Cell(e, Rat).Text)) / Val(grd.Cell(e, MRP).Text) * 100, 2).ToString
    End Sub
    ''' <summary>
    ''' Discount amount is gross times percent over 100, rounded to GCurrencyRound places. This is
    ''' the same formula Calculation uses; for example, 10 percent of 500 gives 50.00.
    ''' </summary>
    Sub CalculateDisPer(ByVal e As Integer)
        grd.Cell(e, DisAmt).Text = Math.Round(Val(grd.Cell(e, GroAmt).Text) * (Val(grd.Cell(e, DisPer).Text) / 100), GCurrencyRound).ToString("0.00")
    End Sub
    ''' <summary>
    ''' Works the percent back from a typed discount amount as amount times 100 over gross; for
    ''' example, 25 on 500 gives 5.00.
    ''' </summary>
    Sub CalculateRevDis(ByVal e As Integer)
        ' A gross of 0 leaves the percent as it is.
        If Val(grd.Cell(e, GroAmt).Text) <> 0 Then grd.Cell(e, DisPer).Text = Math.Round(Val(grd.Cell(e, DisAmt).Text) * 100 / Val(grd.Cell(e, GroAmt).Text), GCurrencyRound).ToString("0.00")
    End Sub
    ''' <summary>
    ''' Recomputes row e, then refreshes the totals. The order matters: gross comes before discount,
    ''' discount before amount, amount before tax, and tax before the taxable and net values. Each
    ''' step reads the cell the step before it wrote back as rounded text, so a later step sees the
    ''' rounded value.
    ''' </summary>
    Public Sub Calculation(ByVal e As Integer)
        If grd.Cell(e, Slb).Text = "True" Then Slab(grd.Cell(e, HSN).Text, Val(grd.Cell(e, PRate).Text), e)
        grd.Cell(e, GroAmt).Text = Math.Round(Val(grd.Cell(e, Qty).Text) * Val(grd.Cell(e, PRate).Text), GCurrencyRound).ToString(FixCFormat)
        ' While the discount amount itself is being typed it is kept as it is.
        If grd.ActiveCell.Col <> DisAmt Then grd.Cell(e, DisAmt).Text = Math.Round(Val(grd.Cell(e, GroAmt).Text) * (Val(grd.Cell(e, DisPer).Text) / 100), GCurrencyRound).ToString("0.00")
        ' The row's combined rate is integrated + central + state + cess + compensation cess +
        ' flood cess. TPer is left out of it.
        Dim Tot As Double = Val(grd.Cell(e, IPer).Text) + Val(grd.Cell(e, CPer).Text) + Val(grd.Cell(e, SPer).Text) + Val(grd.Cell(e, CSPer).Text) + Val(grd.Cell(e, CCPer).Text) + Val(grd.Cell(e, FCPer).Text)
        grd.Cell(e, Amt).Text = Math.Round(Val(grd.Cell(e, GroAmt).Text) - Val(grd.Cell(e, DisAmt).Text), GCurrencyRound).ToString(FixCFormat)
        ' For example, with a combined rate of 12: if the rate includes tax, an amount of 1120
        ' gives tax 1120 × 12 / 112 = 120 and a taxable value of 1000. If it excludes tax, an
        ' amount of 1000 gives tax 120 and a taxable value of 1000.
        If grd.Cell(e, PInc).Text = "True" Then
            ' The purchase rate includes the tax, so it is taken back out of the amount.
            grd.Cell(e, TaxAmt).Text = Math.Round(Val(grd.Cell(e, Amt).Text) * Tot / (100 + Tot), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(e, txbl).Text = Math.Round(Val(grd.Cell(e, Amt).Text) - Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound).ToString(FixCFormat)
        Else
            grd.Cell(e, TaxAmt).Text = Math.Round(Val(grd.Cell(e, Amt).Text) * Tot / 100, GCurrencyRound).ToString(FixCFormat)
            grd.Cell(e, txbl).Text = Math.Round(Val(grd.Cell(e, Amt).Text), GCurrencyRound).ToString(FixCFormat)
        End If
        ' Only rows with no rate at all carry a non-taxable value. Every other row gets 0, so the
        ' non-tax total covers only zero-rated rows.
        If Tot = 0 Then
            grd.Cell(e, Ntxbl).Text = Math.Round(Val(grd.Cell(e, txbl).Text), GCurrencyRound).ToString(FixCFormat)
        Else
            grd.Cell(e, Ntxbl).Text = 0
        End If
        ' Each tax part is taxable value times its own percent, rounded separately, so the parts
        ' can add up to a few hundredths more or less than TaxAmt.
        grd.Cell(e, IAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, IPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, SAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, SPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CSAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CSPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CCAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CCPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, FCAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, FCPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        ' Net rounds midpoints away from zero. The steps above use Math.Round's default, which
        ' rounds midpoints to even.
        grd.Cell(e, NetAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) + Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        ' The cost rate is the line's cost per unit, tax included, as the expense boxes work it out.
        If Val(grd.Cell(e, Qty).Text) <> 0 Then
            ' With tax included, the cost rate is amount over quantity; otherwise it is amount
            ' plus tax over quantity. For example, 1000 plus 120 over 10 gives 112. A quantity of
            ' 0 leaves the previous cost rate in place.
            If grd.Cell(e, PInc).Text = "True" Then
                grd.Cell(e, CRat).Text = Math.Round(Val(grd.Cell(e, Amt).Text) / Val(grd.Cell(e, Qty).Text), GPriceRound).ToString(FixPFormat)
            Else
                grd.Cell(e, CRat).Text = Math.Round((Val(grd.Cell(e, Amt).Text) + Val(grd.Cell(e, TaxAmt).Text)) / Val(grd.Cell(e, Qty).Text), GPriceRound).ToString(FixPFormat)
            End If
        End If
        Summation()
    End Sub
    ''' <summary>
    ''' Resets every footer label to 0, then adds up rows 1 to Rows-2, using each label's text as
    ''' its running sum; row 0 and the blank last row are skipped. After the loop it works the bill
    ''' total from the still unrounded sums, then rounds and formats each label.
    ''' </summary>
    Public Sub Summation()
        lblQty.Text = 0
        lblFree.Text = 0
        lblGrossAmt.Text = 0
        lblItemDiscount.Text = 0
        lblAmount.Text = 0
        lblCGSTAmt.Text = 0
        lblSGSTAmt.Text = 0
        lblIGSTAmt.Text = 0
        lblCessAmt.Text = 0
        lblFloodCessAmt.Text = 0
        lblTaxAmt.Text = 0
        lblTaxableAmt.Text = 0
        lblNonTaxAmt.Text = 0
        lblNetAmt.Text = 0
        For i As Integer = 1 To grd.Rows - 2
            ' The quantity total includes free quantity, which is also kept on its own.
            lblQty.Text = Val(lblQty.Text) + Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text)
            lblFree.Text = Val(lblFree.Text) + Val(grd.Cell(i, Free).Text)
            lblGrossAmt.Text = Val(lblGrossAmt.Text) + Val(grd.Cell(i, GroAmt).Text)
            lblItemDiscount.Text = Val(lblItemDiscount.Text) + Val(grd.Cell(i, DisAmt).Text)
            lblAmount.Text = Val(lblAmount.Text) + Val(grd.Cell(i, Amt).Text)
            lblCGSTAmt.Text = Val(lblCGSTAmt.Text) + Val(grd.Cell(i, CAmt).Text)
            lblSGSTAmt.Text = Val(lblSGSTAmt.Text) + Val(grd.Cell(i, SAmt).Text)
            lblIGSTAmt.Text = Val(lblIGSTAmt.Text) + Val(grd.Cell(i, IAmt).Text)
            ' Cess and compensation cess are added into one label.
            lblCessAmt.Text = Val(lblCessAmt.Text) + Val(grd.Cell(i, CSAmt).Text) + Val(grd.Cell(i, CCAmt).Text)
            lblFloodCessAmt.Text = Val(lblFloodCessAmt.Text) + Val(grd.Cell(i, FCAmt).Text)
            lblTaxAmt.Text = Val(lblTaxAmt.Text) + Val(grd.Cell(i, TaxAmt).Text)
            ' Val's Double counts as True here when it is nonzero, so a row adds to the taxable
            ' total only when its TPer is not 0.
            If Val(grd.Cell(i, TPer).Text) Then lblTaxableAmt.Text = Val(lblTaxableAmt.Text) + Val(grd.Cell(i, txbl).Text)
            lblNonTaxAmt.Text = Val(lblNonTaxAmt.Text) + Val(grd.Cell(i, Ntxbl).Text)
            lblNetAmt.Text = Val(lblNetAmt.Text) + Val(grd.Cell(i, NetAmt).Text)
        Next
        ' The same total as the discount, round-off and expense boxes give.
        Dim Expense As Double = 0
        If GIncludeExpense Then Expense = Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
        ' The total is net minus bill discount plus round-off, plus expenses when GIncludeExpense
        ' is set, rounded to GBillAmtRound places.
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text) + Expense
        lblTotal.Text = Math.Round(Val(lblTotal.Text), GBillAmtRound, MidpointRounding.AwayFromZero).ToString(FixBFormat)
        ' With auto round-off, the total before round-off is rounded to a whole number, and
        ' txtRoundOff is overwritten with the difference. For example, net 1234.56 less a discount
        ' of 10 is 1224.56, which rounds to 1225, giving a round-off of 0.44. This total is
        ' formatted with "0.00" rather than FixBFormat.
        If GAutoRoundoff Then
            Dim GTotal As Double = Math.Round(Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Expense, 0, MidpointRounding.AwayFromZero)
            txtRoundOff.Text = (GTotal - (Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Expense)).ToString("0.00")
            lblTotal.Text = GTotal.ToString("0.00")
        End If

        lblQty.Text = Math.Round(Val(lblQty.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblFree.Text = Math.Round(Val(lblFree.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblGrossAmt.Text = Math.Round(Val(lblGrossAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblItemDiscount.Text = Math.Round(Val(lblItemDiscount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblAmount.Text = Math.Round(Val(lblAmount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblCGSTAmt.Text = Math.Round(Val(lblCGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblSGSTAmt.Text = Math.Round(Val(lblSGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblIGSTAmt.Text = Math.Round(Val(lblIGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblCessAmt.Text = Math.Round(Val(lblCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblFloodCessAmt.Text = Math.Round(Val(lblFloodCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblTaxAmt.Text = Math.Round(Val(lblTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblTaxableAmt.Text = Math.Round(Val(lblTaxableAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblNonTaxAmt.Text = Math.Round(Val(lblNonTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblNetAmt.Text = Math.Round(Val(lblNetAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        ' BillType reads lblTotal, so it runs once the total is final.
        Call BillType()
    End Sub
    ''' <summary>
    ''' On the item-code column, F3 opens the item form for a new item. F4 opens the same form for
    ''' the row's item, but only when the row holds a nonzero item ID. Both are opened as MDI
    ''' children of frmMain, with this form passed in. F8 deletes the active row and then works the
    ''' totals out again.
    ''' </summary>
    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        If grd.ActiveCell.Col = ICo Then
            If e.KeyCode = Keys.F3 Then
                Dim oForm As New frmItem
                oForm.MdiParent = frmMain
                oForm.LoadWindow(False, 0, True, Me)
                oForm.Show()
                oForm.Activate()
            End If
            If e.KeyCode = Keys.F4 Then
                Dim ItemID As Integer = Val(grd.Cell(grd.ActiveCell.Row, IId).Text)
                If ItemID Then
                    Dim oForm As New frmItem
                    oForm.MdiParent = frmMain
                    oForm.LoadWindow(True, ItemID, True, Me)
                    oForm.Show()
                    oForm.Activate()
                End If
            End If
        End If
        If e.KeyCode = Keys.F8 Then
            ' Row 0 and the blank last row cannot be deleted.
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
                grd.Row(grd.ActiveCell.Row).Delete()
                Call Summation()
            End If
        End If
    End Sub
    ''' <summary>
    ''' After each key release, it recalculates according to the column. Quantity, purchase rate or
    ''' discount percent re-run Calculation. A typed discount amount first sets the percent from
    ''' that amount, and Calculation then keeps the typed amount because the active column is
    ''' DisAmt. Free quantity only changes the totals.
    ''' </summary>
    Private Sub grd_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        Dim c As Integer = grd.ActiveCell.Col
        ' Enter that lands on the taxable column goes on to the item code of the blank last row.
        If e.KeyCode = Keys.Enter And c = txbl Then grd.Cell(grd.Rows - 1, ICo).SetFocus()
        If c = Qty Or c = PRate Or c = DisPer Then Call Calculation(grd.ActiveCell.Row)
        If c = DisAmt Then
            Call CalculateRevDis(grd.ActiveCell.Row)
            Call Calculation(grd.ActiveCell.Row)
        End If
        If c = Free Then Call Summation()
        ' The price calculator keeps the sale rate and MRP in step with the percentages.
        If chkRatePerCal.Checked Then
            ' A purchase rate edit runs Calculation above and then AutoPerCal, which runs
            ' Calculation again. Edits to the sale rate or MRP only change the percentages,
            ' because Calculation reads neither of them.
            If c = PRate Or c = SRP Or c = MEP Or c = SMP Then Call AutoPerCal(grd.ActiveCell.Row)
            If c = Rat Or c = MRP Then Call RevAutoPerCal(grd.ActiveCell.Row)
        End If
    End Sub
End Class
