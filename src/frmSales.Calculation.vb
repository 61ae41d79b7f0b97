' Works out each sales-grid row's gross, discount, tax split and net amounts, then totals every
' row into the summary labels and picks the GST bill category. Key handlers on grd start the flow:
' an edit to quantity, rate or discount calls Calculation for that row. Calculation may refresh
' the row's tax rates through Slab, fills the row's amount cells, and ends by calling Summation.
' Summation re-totals all rows, applies the party discount, other expense and round-off, and
' finally calls BillType. PriceListBatchLoad and ThirdParty set a row's rate or item before that
' same recalculation runs, and every step shares the grid column indexes and the global rounding
' settings.
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form
#Region "Constants declaration"
#End Region
    ''' <summary>
    ''' Sets the row's rate from the selected price list and then recalculates the row; nothing
    ''' happens when the list is "&lt;NONE&gt;". A fixed-rate list takes the item's rate from the
    ''' detail table. Any other list adds RatePer percent to a base value.
    ''' </summary>
    Public Sub PriceListBatchLoad(ByVal index As Integer, ByVal ItemID As Integer)
        Dim pSql As String = ""
        Dim Fix As Boolean
        Dim Base As String
        Dim PriceListPer As Double
        If cboPriceList.Text <> "<NONE>" Then
            Base = ""
            pSql = "SELECT [PriceList],[FixedRate],[RatePercent],[RatePer],[Base]  FROM [tblPriceList] WHERE [PriceListId]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value
            Dim rData As DataTable
            rData = obj.GetDataTable(pSql, False)
            ' Only the last returned row's values are kept. With no row, Fix stays False and Base
            ' stays empty, so the rate becomes the prt cell value with a 0 % markup.
            For Each row1 As DataRow In rData.Rows
                Fix = CType(row1.Item("FixedRate"), Boolean)
                Base = row1.Item("Base").ToString
                PriceListPer = CDbl(row1.Item("RatePer").ToString)
            Next

            If Fix Then
                pSql = "SELECT [Rate] FROM [tblPriceListDetail] WHERE [PriceListID]=" & CType(cboPriceList.SelectedItem, ValueDescriptionPair).Value & " AND [ItemId]=" & ItemID
                Dim rDataF As DataTable
                rDataF = obj.GetDataTable(pSql, False)
                For Each rowF As DataRow In rDataF.Rows
                    ' Val returns a Double, and any nonzero value counts as True, so a zero or
                    ' blank stored rate leaves the current rate unchanged.
                    If Val(rowF.Item("Rate")) Then
                        grd.Cell(index, Rat).Text = rowF.Item("Rate").ToString
                    End If
                Next
            Else
                If Base = "Based on S.Rate" Then
                    Dim rData1 As DataTable
                    ' Single quotes are doubled before the batch code goes into the SQL text. If
                    ' no batch matches, the rate cell keeps its current value and the markup below
                    ' is applied to that value.
                    rData1 = obj.GetDataTable("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='" & Replace(grd.Cell(index, BCo).Text, "'", "''") & "'", False)
                    For Each row1 As DataRow In rData1.Rows
                        grd.Cell(index, Rat).Text = row1.Item("SRate").ToString
                    Next

                    ' Example: SRate 100 and RatePer 10 give 100 + 100 × 0.10 = 110.
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, Rat).Text) + Val(grd.Cell(index, Rat).Text) * (PriceListPer / 100)
                Else
                    ' Any Base value other than "Based on S.Rate" uses the row's prt cell as the
                    ' base.
                    grd.Cell(index, Rat).Text = Val(grd.Cell(index, prt).Text) + Val(grd.Cell(index, prt).Text) * (PriceListPer / 100)
                End If
            End If
            ' The new rate must flow into the amounts and totals, so the row is recalculated here.
            Calculation(index)
        End If
    End Sub
    Public Sub ThirdParty(ByVal DisplayMember As String, Optional ByVal TpEditMode As Boolean = False)
        ' Any error while looking up or loading the item is shown to the user.
        Try
            Dim ItemID As Integer

            ' The item code is matched with its quotes doubled, and the ItemID that is found is
            ' used both for the combo entry and for ItemLoad.
            ItemID = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Replace(DisplayMember, "'", "''") & "'")

            If Not AdvancedSearch Then grd.ComboBox(ICo).Items.Add(New ValueDescriptionPair(ItemID, DisplayMember))
            grd.Cell(grd.ActiveCell.Row, ICo).Text = DisplayMember
            ItemLoad(ItemID)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Depends on lblTotal, so it runs last in Summation. With no party GSTIN, a total of at least
    ''' 200000 with a party state different from the company state gives B2CL; every other case
    ''' gives B2CS. With a GSTIN but an empty party name, the bill type is left unchanged.
    ''' </summary>
    Public Sub BillType()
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
                If txtParty.Text <> "" Then cboBillType.Text = "GSTR1 B2B"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the slab for this HSN code whose From–To range contains Rate. Only the GST tax type
    ''' fills the row. TPer always receives the IGST rate as the row's total rate. A same-state sale
    ''' splits it into CGST and SGST, and any other sale puts all of it in IGST. If no slab matches,
    ''' the row's rate cells are left unchanged.
    ''' </summary>
    Public Sub Slab(ByVal HSNCode As String, ByVal Rate As Double, ByVal e As Integer)
        Dim rData As DataTable
        rData = obj.GetDataTable("SELECT [tblHSNDetails].[SlabId],[tblHSNDetails].[IGST],[tblHSNDetails].[CGST],[tblHSNDetails].[SGST] FROM [tblHSN],[tblHSNDetails] WHERE [tblHSN].[HSNId]=[tblHSNDetails].[HSNId] AND [tblHSNDetails].[From]<=" & Rate & " AND [tblHSNDetails].[To]>=" & Rate & " AND [tblHSN].[HSNCode]='" & Replace(HSNCode, "'", "''") & "'", False)
        For Each r As DataRow In rData.Rows
            If cboTaxType.Text = "GST" Then
                grd.Cell(e, TPer).Text = r.Item("IGST").ToString
                If cboState.Text = GCompanyState Then
                    grd.Cell(e, CPer).Text = r.Item("CGST").ToString
                    grd.Cell(e, SPer).Text = r.Item("SGST").ToString
                    grd.Cell(e, IPer).Text = 0
                Else
                    grd.Cell(e, CPer).Text = 0
                    grd.Cell(e, SPer).Text = 0
                    grd.Cell(e, IPer).Text = r.Item("IGST").ToString
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The discount amount lives in column DisPer + 1. Example: gross 500 at 10 % gives 50.00.
    ''' </summary>
    Public Sub CalculateDisPer(ByVal e As Integer)
        grd.Cell(e, DisPer + 1).Text = (Math.Round(Val(grd.Cell(e, groAmt).Text) * (Val(grd.Cell(e, DisPer).Text) / 100), GCurrencyRound)).ToString("0.00")
    End Sub
    ''' <summary>
    ''' The reverse of CalculateDisPer, with a guard against a zero gross. Example: 50 off a gross
    ''' of 500 gives 10.00 %.
    ''' </summary>
    Public Sub CalculateRevDis(ByVal e As Integer)
        If Val(grd.Cell(e, groAmt).Text) <> 0 Then grd.Cell(e, DisPer).Text = (Math.Round(Val(grd.Cell(e, DisPer + 1).Text) * 100 / Val(grd.Cell(e, groAmt).Text), GCurrencyRound)).ToString("0.00")
    End Sub
    Public Sub Calculation(ByVal e As Integer)
        ' Division binds before subtraction, so the slab is chosen by the per-unit price after
        ' discount. Example: rate 120, discount 40, quantity 4 → 120 − 10 = 110.
        If grd.Cell(e, Slb).Text = "True" Then Slab(grd.Cell(e, HSN).Text, Val(grd.Cell(e, Rat).Text) - Val(grd.Cell(e, DisPer + 1).Text) / Val(grd.Cell(e, Qty).Text), e)
        grd.Cell(e, groAmt).Text = (Math.Round(Val(grd.Cell(e, Qty).Text) * Val(grd.Cell(e, Rat).Text), GCurrencyRound)).ToString(FixCFormat)
        ' When the user is editing the discount amount itself, the typed amount is kept. grd_KeyUp
        ' has already turned that amount back into a percentage.
        If grd.ActiveCell.Col <> DisPer + 1 Then grd.Cell(e, DisPer + 1).Text = (Math.Round(Val(grd.Cell(e, groAmt).Text) * (Val(grd.Cell(e, DisPer).Text) / 100), GCurrencyRound)).ToString("0.00")
        ' For inclusive pricing, tax is taken out of the discounted amount. Example: Amt 118 at a
        ' total rate of 18 → tax 118 × 18 / 118 = 18, taxable 100.
        If grd.Cell(e, taxInc).Text = "True" Or cboTaxMode.Text = "INCL" Then
            Dim Tot As Double = Val(grd.Cell(e, IPer).Text) + Val(grd.Cell(e, CPer).Text) + Val(grd.Cell(e, SPer).Text) + Val(grd.Cell(e, CSPer).Text) + Val(grd.Cell(e, CCPer).Text)
            grd.Cell(e, Amt).Text = (Math.Round(Val(grd.Cell(e, groAmt).Text) - Val(grd.Cell(e, DisPer + 1).Text), GCurrencyRound)).ToString(FixCFormat)
            grd.Cell(e, TaxAmt).Text = ((Math.Round(Val(grd.Cell(e, Amt).Text) * (Tot) / (100 + Tot), GCurrencyRound)).ToString(FixCFormat))
            grd.Cell(e, txbl).Text = (Math.Round(Val(grd.Cell(e, Amt).Text) - Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound)).ToString(FixCFormat)
            ' Ntxbl holds the taxable value only for rows with no tax rate. Otherwise it is zero,
            ' which keeps lblNonTaxAmt limited to untaxed rows.
            If Tot = 0 Then
                grd.Cell(e, Ntxbl).Text = (Math.Round(Val(grd.Cell(e, txbl).Text), GCurrencyRound)).ToString(FixCFormat)
            Else : grd.Cell(e, Ntxbl).Text = 0 : End If
        End If
        ' For exclusive pricing, tax is added on top of the amount. Example: Amt 100 at 18 → tax
        ' 18, taxable 100, net 118. If taxInc is "True" while the mode is "EXCL", both blocks run
        ' and these values overwrite the inclusive ones.
        If grd.Cell(e, taxInc).Text = "False" Or cboTaxMode.Text = "EXCL" Then
            Dim Tot As Double = Val(grd.Cell(e, IPer).Text) + Val(grd.Cell(e, CPer).Text) + Val(grd.Cell(e, SPer).Text) + Val(grd.Cell(e, CSPer).Text) + Val(grd.Cell(e, CCPer).Text)
            grd.Cell(e, Amt).Text = (Math.Round(Val(grd.Cell(e, groAmt).Text) - Val(grd.Cell(e, DisPer + 1).Text), GCurrencyRound)).ToString(FixCFormat)
            grd.Cell(e, TaxAmt).Text = ((Math.Round(Val(grd.Cell(e, Amt).Text) * (Tot) / 100, GCurrencyRound)).ToString(FixCFormat))
            grd.Cell(e, txbl).Text = (Math.Round(Val(grd.Cell(e, Amt).Text), GCurrencyRound)).ToString(FixCFormat)
            If Tot = 0 Then
                grd.Cell(e, Ntxbl).Text = (Math.Round(Val(grd.Cell(e, txbl).Text), GCurrencyRound)).ToString(FixCFormat)
            Else : grd.Cell(e, Ntxbl).Text = 0 : End If
        End If
        ' Each component amount is taken from the taxable value and its own percentage, so the
        ' components can differ from TaxAmt by rounding.
        grd.Cell(e, IAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, IPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, SAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, SPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CSAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CSPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(e, CCAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CCPer).Text) / 100, GCurrencyRound).ToString(FixCFormat)
        ' Net is taxable plus TaxAmt, rounded half away from zero. In the inclusive case this
        ' gives back Amt.
        grd.Cell(e, NetAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) + Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        Summation()
    End Sub
    ''' <summary>
    ''' Rebuilds every summary label from the grid. Row 0 and the last row are skipped; these are
    ''' the same rows that F8 refuses to delete and the row that Enter moves focus back to for the
    ''' next entry.
    ''' </summary>
    Public Sub Summation()
        'Reset Labels
        lblQty.Text = 0
        lblFree.Text = 0
        lblGrossAmt.Text = 0
        lblTaxAmt.Text = 0
        lblItemDiscount.Text = 0
        lblAmount.Text = 0
        lblNetAmt.Text = 0
        lblTotal.Text = 0
        lblProfit.Text = 0
        lblTaxableAmt.Text = 0
        lblNonTaxAmt.Text = 0
        lblCGSTAmt.Text = 0
        lblSGSTAmt.Text = 0
        lblIGSTAmt.Text = 0
        lblCessAmt.Text = 0
        'Sum So Far
        For i As Integer = 1 To grd.Rows - 2
            ' The quantity total includes free quantity, while lblFree also shows the free
            ' quantity on its own.
            lblQty.Text = Val(lblQty.Text) + Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text)
            lblFree.Text = Val(lblFree.Text) + Val(grd.Cell(i, Free).Text)
            lblGrossAmt.Text = Val(lblGrossAmt.Text) + Val(grd.Cell(i, groAmt).Text)
            lblItemDiscount.Text = Val(lblItemDiscount.Text) + Val(grd.Cell(i, DisPer + 1).Text)
            lblAmount.Text = Val(lblAmount.Text) + Val(grd.Cell(i, Amt).Text)
            lblCGSTAmt.Text = Val(lblCGSTAmt.Text) + Val(grd.Cell(i, CAmt).Text)
            lblSGSTAmt.Text = Val(lblSGSTAmt.Text) + Val(grd.Cell(i, SAmt).Text)
            lblIGSTAmt.Text = Val(lblIGSTAmt.Text) + Val(grd.Cell(i, IAmt).Text)
            lblCessAmt.Text = Val(lblCessAmt.Text) + Val(grd.Cell(i, CSAmt).Text) + Val(grd.Cell(i, CCAmt).Text)
            lblTaxAmt.Text = Val(lblTaxAmt.Text) + Val(grd.Cell(i, TaxAmt).Text)
            ' Taxable value is only added for rows whose TPer is nonzero.
            If Val(grd.Cell(i, TPer).Text) Then lblTaxableAmt.Text = Val(lblTaxableAmt.Text) + Val(grd.Cell(i, txbl).Text)
            lblNonTaxAmt.Text = Val(lblNonTaxAmt.Text) + Val(grd.Cell(i, Ntxbl).Text)
            lblNetAmt.Text = Val(lblNetAmt.Text) + Val(grd.Cell(i, NetAmt).Text)
            ' Profit is each row's amount less prt times the billed quantity; free quantity adds
            ' no cost.
            lblProfit.Text = Val(lblProfit.Text) + Val(grd.Cell(i, Amt).Text) - (Val(grd.Cell(i, prt).Text) * Val(grd.Cell(i, Qty).Text))
        Next
        ' With party discount on, the discount box is overwritten with that percentage of the net
        ' total, rounded to 2 decimals.
        If chkPartyDiscount.Checked = True Then txtDiscount.Text = (Math.Round((Val(lblNetAmt.Text) * Val(lblPartyDisPer.Text) / 100), 2)).ToString("0.00")
        ' The total uses the round-off already in the box and is rounded to GBillAmtRound places.
        lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        lblTotal.Text = (Math.Round(Val(lblTotal.Text), GBillAmtRound, MidpointRounding.AwayFromZero)).ToString(FixBFormat)
        ' Auto round-off replaces that total. It rounds to a whole number and stores the
        ' difference. Example: 1234.56 → total 1235.00, round-off 0.44.
        If GAutoRoundoff Then
            lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text)
            Dim GTotal As Double = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text), 0, MidpointRounding.AwayFromZero)
            txtRoundOff.Text = (GTotal - Val(lblTotal.Text)).ToString("0.00")
            lblTotal.Text = GTotal.ToString("0.00")
        End If

        'Cosmetic
        lblQty.Text = (Math.Round(Val(lblQty.Text), GQtyRound, MidpointRounding.AwayFromZero)).ToString(FixQFormat)
        ' These display roundings happen after the total is set, so lblTotal is built from the
        ' unrounded sums.
        lblFree.Text = (Math.Round(Val(lblFree.Text), GQtyRound, MidpointRounding.AwayFromZero)).ToString(FixQFormat)
        lblGrossAmt.Text = (Math.Round(Val(lblGrossAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblItemDiscount.Text = (Math.Round(Val(lblItemDiscount.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString("0.00")
        lblAmount.Text = (Math.Round(Val(lblAmount.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblCGSTAmt.Text = (Math.Round(Val(lblCGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblSGSTAmt.Text = (Math.Round(Val(lblSGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblIGSTAmt.Text = (Math.Round(Val(lblIGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblCessAmt.Text = (Math.Round(Val(lblCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblTaxAmt.Text = (Math.Round(Val(lblTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblTaxableAmt.Text = (Math.Round(Val(lblTaxableAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblNonTaxAmt.Text = (Math.Round(Val(lblNonTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        lblNetAmt.Text = (Math.Round(Val(lblNetAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero)).ToString(FixCFormat)
        ' Runs only now, because the bill category depends on the final lblTotal.
        Call BillType()
    End Sub
    ''' <summary>
    ''' F3 in the item column opens a new item window, and F4 opens the row's item when its IId cell
    ''' is nonzero; both windows are MDI children and are given this form. F8 deletes the current
    ''' data row and re-totals.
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
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
                grd.Row(grd.ActiveCell.Row).Delete()
                Call Summation()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the taxable column moves focus to the last row's barcode or item cell, chosen by
    ''' BarCode. Edits then recalculate only as far as needed: quantity, rate and percentage redo
    ''' the whole row. A discount amount is first turned back into a percentage. Free quantity
    ''' changes only the totals.
    ''' </summary>
    Private Sub grd_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        If e.KeyCode = Keys.Enter Then
            If grd.ActiveCell.Col = txbl Then
                If BarCode Then
                    grd.Cell(grd.Rows - 1, BCo).SetFocus()
                Else
                    grd.Cell(grd.Rows - 1, ICo).SetFocus()
                End If
            End If
        End If
        If grd.ActiveCell.Col = Qty Or grd.ActiveCell.Col = Rat Or grd.ActiveCell.Col = DisPer Then
            Call Calculation(grd.ActiveCell.Row)
        End If
        If grd.ActiveCell.Col = DisPer + 1 Then
            Call CalculateRevDis(grd.ActiveCell.Row)
            Call Calculation(grd.ActiveCell.Row)
        End If
        If grd.ActiveCell.Col = Free Then Call Summation()
        If grd.ActiveCell.Col = Qty Then
            ' The stock warning is skipped in edit mode.
            If Not EditMode Then ReorderLevel(grd.ActiveCell.Row)
        End If

    End Sub
    ''' <summary>
    ''' Colours the quantity cell when GROLReminder is on and the row has a positive ROL. The cell
    ''' turns pink when stock after the sale would drop below 1, and yellow when it would fall below
    ''' ROL. Example: SOH 10, ROL 8, Qty 4 → 6 remain → yellow; Qty 10 → 0 remain → pink.
    ''' </summary>
    Public Sub ReorderLevel(ByVal e As Integer)
        If GROLReminder = True Then
            If Val((grd.Cell(e, ROL).Text)) > 0 Then
                ' The cell is reset to white first, so a colour from an earlier quantity does not
                ' linger.
                grd.Cell(e, Qty).BackColor = Color.White
                If Val(grd.Cell(e, SOH).Text) - Val(grd.Cell(e, Qty).Text) < 1 Then
                    grd.Cell(e, Qty).BackColor = Color.LightPink
                    Exit Sub
                End If
                If Val(grd.Cell(e, ROL).Text) > Val(grd.Cell(e, SOH).Text) - Val(grd.Cell(e, Qty).Text) Then
                    grd.Cell(e, Qty).BackColor = Color.Yellow
                End If
            End If
        End If
    End Sub
#Region " Controls "
#End Region
End Class
