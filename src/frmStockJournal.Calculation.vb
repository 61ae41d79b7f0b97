' Fills and prices the item lines of a stock journal grid and keeps the footer totals and bill
' type in step with them. ItemLoad reads an item master row into the active grid row and sets its
' tax rates, optionally through Slab for rate-banded HSN codes, then calls Calculation.
' Calculation derives the line amounts and always ends in Summation, which rebuilds every footer
' label from the grid and then calls BillType, so each line edit refreshes the whole footer. The
' key handlers send grid edits through this chain, and row 0 and the last, blank entry row are
' kept out of totals and deletion.
Imports System.Data.SqlClient
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form
#Region " Windows Code "

    'Grid Columns
#End Region
    Public Sub ItemLoad(ByVal ItemID As Integer) 'Common Item Loading Code to All Items Load
        ' Any error ends the load with a message, and cells already written to the row keep their
        ' values.
        Try
            ' The row is read once here, before focus moves, and it is the row every cell below is
            ' written to.
            Dim R As Integer = grd.ActiveCell.Row
            Dim qry As String = "SELECT [ItemCode],[ItemName],[HSNCode],[MRP],[PRate],[CRate],[SRate],[IGST],[CGST],[SGST],[Cess],[PIncl],[SIncl],[CCess],[Expiry],[Slab],[ItemType],[Unit] FROM [tblItemMaster] WHERE [ItemID]=" & ItemID
            Dim mDs As DataSet = obj.ExcuteSelectQuery(qry)
            ' ItemID is matched with equality, so an unknown ID returns no rows and the method
            ' does nothing.
            For Each mDr As DataRow In mDs.Tables(0).Rows()
                grd.Cell(R, IId).Text = ItemID
                ' With advanced search off, ThirdParty fills the code cell before calling this
                ' method.
                If AdvancedSearch = True Then grd.Cell(R, ICo).Text = mDr("ItemCode").ToString
                grd.Cell(R, INa).Text = mDr("ItemName").ToString
                grd.Cell(R, MRP).Text = mDr("MRP").ToString
                grd.Cell(R, PRate).Text = mDr("PRate").ToString
                grd.Cell(R, CRat).Text = mDr("CRate").ToString
                grd.Cell(R, SRat).Text = mDr("SRate").ToString
                grd.Cell(R, PInc).Text = mDr("PIncl").ToString
                grd.Cell(R, SInc).Text = mDr("SIncl").ToString
                grd.Cell(R, HSN).Text = mDr("HSNCode").ToString
                grd.Cell(R, Exp).Text = mDr("Expiry").ToString
                grd.Cell(R, Slb).Text = mDr("Slab").ToString
                grd.Cell(R, ItTp).Text = mDr("ItemType").ToString
                grd.Cell(R, Unt).Text = mDr("Unit").ToString
                ' Every rate is cleared first so a non-GST voucher keeps zero tax, and the GST
                ' branch below only sets the rates that apply.
                grd.Cell(R, IPer).Text = 0
                grd.Cell(R, CPer).Text = 0
                grd.Cell(R, SPer).Text = 0
                grd.Cell(R, CSPer).Text = 0
                grd.Cell(R, FCPer).Text = 0
                grd.Cell(R, TPer).Text = 0
                If cboTaxType.Text = "GST" Then 'Picks the GST Details from the Newly Selected Item
                    grd.Cell(R, TPer).Text = mDr("IGST").ToString
                    ' Same state as the company gives a CGST plus SGST split with IGST at zero;
                    ' any other state puts the full IGST rate in IPer instead.
                    If cboState.Text = GCompanyState Then
                        grd.Cell(R, IPer).Text = 0
                        grd.Cell(R, CPer).Text = mDr("CGST").ToString
                        grd.Cell(R, SPer).Text = mDr("SGST").ToString
                        ' Returns re-rate slab items at the rate the return uses: the sales rate
                        ' for sales returns and the purchase rate for purchase returns.
                        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                            Dim rt As Double
                            If VchType = "SalesReturn" Then
                                rt = grd.Cell(R, SRat).Text
                            End If
                            If VchType = "PurchaseReturn" Then
                                rt = grd.Cell(R, PRate).Text
                            End If
                            If grd.Cell(R, Slb).Text = "True" Then Slab(mDr("HSNCode").ToString, rt, R)
                        End If
                        'Get Slab Wise Cess
                        If cboState.Text = "Kerala - 32" Then
                            ' The flood cess percentage is applied only for this state, on return
                            ' vouchers with these two bill types and a total rate above 5;
                            ' otherwise FCPer stays at zero.
                            If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                                If cboBillType.Text = "NONE" Or cboBillType.Text = "GSTR1 B2CS" Then
                                    Dim Tax As Double = Val(grd.Cell(R, TPer).Text)
                                    If Tax > 5 Then
                                        grd.Cell(R, FCPer).Text = FloodCessPer
                                    End If
                                End If
                            End If
                        End If
                    Else
                        grd.Cell(R, CPer).Text = 0
                        grd.Cell(R, SPer).Text = 0
                        grd.Cell(R, IPer).Text = mDr("IGST").ToString
                        grd.Cell(R, FCPer).Text = 0
                    End If
                    ' Both cess rates are copied from the item whether or not the state matches.
                    grd.Cell(R, CSPer).Text = mDr("Cess").ToString
                    grd.Cell(R, CCPer).Text = mDr("CCess").ToString
                End If
                ' Loading an item into the last row adds a new blank row, so a blank entry row is
                ' always left below the filled lines.
                If grd.ActiveCell.Row = grd.Rows - 1 Then grd.Rows = grd.Rows + 1
                If GSerialNo = True Then
                    grd.Cell(grd.ActiveCell.Row, SNr).SetFocus()
                Else
                    grd.Cell(grd.ActiveCell.Row, Qty).SetFocus()
                End If
                ' Calculation runs after the rates are set, because it reads them to split the
                ' tax.
                Calculation(grd.ActiveCell.Row)
                ' Stock on hand is all recorded quantity in minus quantity out, free quantities
                ' included, summed over the item's history rows.
                lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]-[QtyOut] + [FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItemID), GQtyRound).ToString(FixQFormat)
                grd.Cell(grd.ActiveCell.Row, SOH).Text = lblSOH.Text
                If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                    If GSerialNo = True Then
                        ' Returns with serial numbers get the item's serials in the serial
                        ' column's drop-down, replacing the list left by the previous item.
                        Dim mDs1 As DataSet = obj.ExcuteSelectQuery("SELECT [SID],[SerialNo] FROM [tblSerialNo] WHERE [ItemID]=" & ItemID & " ORDER BY [SerialNo]")
                        grd.ComboBox(SNr).Items.Clear()
                        For Each mDr1 As DataRow In mDs1.Tables(0).Rows()
                            grd.ComboBox(SNr).Items.Add(mDr1("SerialNo").ToString)
                        Next
                    End If
                End If
                ' A sales return for an item whose master purchase rate is zero takes the average
                ' purchase and cost rates from its past purchases. If there are no such purchases,
                ' AVG gives NULL and the master values stay in place.
                If VchType = "SalesReturn" And Val(mDr("PRate")) = 0 Then
                    Dim dt As DataTable = obj.GetDataTable("SELECT AVG([PRate]) AS [PRate],AVG([CRate]) AS [CRate] FROM [tblStockHistory] WHERE [ItemID]=" & ItemID & " AND ([VchType]='Purchase' OR [VchType]='LocalPurchase')", False)
                    For Each dr As DataRow In dt.Rows
                        If IsDBNull(dr("PRate")) = False Then grd.Cell(R, PRate).Text = Math.Round(Val(dr("PRate")), GPriceRound).ToString(FixPFormat)
                        If IsDBNull(dr("CRate")) = False Then grd.Cell(R, CRat).Text = Math.Round(Val(dr("CRate")), GPriceRound).ToString(FixPFormat)
                    Next
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Reads lblTotal, so it must run after Summation has set the total.
    ''' </summary>
    Public Sub BillType() 'Gives the Details Bill Type
        If cboTaxType.Text = "<NONE>" Then
            cboBillType.Text = "NONE"
        Else
            'Active GSTR Setting - New GST Rules
            If PartyGSTIN = "" Then
                ' An unregistered party gets B2CL only when the total is at least 200000 and the
                ' state differs from the company's; every other case gives B2CS.
                If Val(lblTotal.Text) >= 200000 And GCompanyState <> cboState.Text Then
                    cboBillType.Text = "GSTR1 B2CL"
                Else
                    cboBillType.Text = "GSTR1 B2CS"
                End If
            Else
                ' A party with a GSTIN but an empty party name leaves the bill type as it was.
                If txtParty.Text <> "" Then cboBillType.Text = "GSTR1 B2B"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks up the tax band of the HSN code whose From and To limits contain Rate, and writes its
    ''' rates to row C. No match, or a tax type other than GST, leaves the row's rates unchanged. If
    ''' several bands match, the last one read wins.
    ''' </summary>
    Public Sub Slab(ByVal HSNCode As String, ByVal Rate As Double, ByVal C As Integer) 'Slab Calculations
        Dim dt As DataTable = obj.GetDataTable("SELECT [tblHSNDetails].[SlabId],[tblHSNDetails].[IGST],[tblHSNDetails].[CGST],[tblHSNDetails].[SGST] FROM [tblHSN],[tblHSNDetails] WHERE [tblHSN].[HSNId]=[tblHSNDetails].[HSNId] And [tblHSNDetails].[From]<=" & Rate & " And [tblHSNDetails].[To]>=" & Rate & " And [tblHSN].[HSNCode]='" & Replace(HSNCode, "'", "''") & "'", False)
        For Each dr As DataRow In dt.Rows
            If cboTaxType.Text = "GST" Then
                grd.Cell(C, TPer).Text = dr("IGST").ToString
                If cboState.Text = GCompanyState Then
                    grd.Cell(C, CPer).Text = dr("CGST").ToString
                    grd.Cell(C, SPer).Text = dr("SGST").ToString
                    grd.Cell(C, IPer).Text = 0
                Else
                    grd.Cell(C, CPer).Text = 0
                    grd.Cell(C, SPer).Text = 0
                    grd.Cell(C, IPer).Text = dr("IGST").ToString
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resolves an item code to its ID, shows the code in the active row and loads the item.
    ''' </summary>
    Public Sub ThirdParty(ByVal DisplayMember As String, Optional ByVal TpEditMode As Boolean = False)
        Try
            Dim ValueMember As Integer = obj.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Replace(DisplayMember, "'", "''") & "'")
            ' With advanced search off, the code is added to the code column's drop-down as an ID
            ' and code pair.
            If AdvancedSearch = False Then grd.ComboBox(ICo).Items.Add(New ValueDescriptionPair(ValueMember, DisplayMember))
            grd.Cell(grd.ActiveCell.Row, ICo).Text = DisplayMember
            ItemLoad(ValueMember)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Derives the sales rate from the purchase rate and the markup percentage in SRP, then derives
    ''' MRP from that new sales rate and the percentage in MEP. For example, purchase rate 100 with
    ''' SRP 20 gives sales rate 120, and MEP 10 then gives MRP 132. A zero percentage leaves its
    ''' target unchanged.
    ''' </summary>
    Public Sub AutoPerCal(ByVal R As Integer)
        If Val(grd.Cell(R, SRP).Text) <> 0 Then grd.Cell(R, SRat).Text = Val(grd.Cell(R, PRate).Text) + (Val(grd.Cell(R, PRate).Text) * (Val(grd.Cell(R, SRP).Text) / 100))
        If Val(grd.Cell(R, MEP).Text) <> 0 Then grd.Cell(R, MRP).Text = Val(grd.Cell(R, SRat).Text) + (Val(grd.Cell(R, SRat).Text) * (Val(grd.Cell(R, MEP).Text) / 100))
        Calculation(R)
    End Sub
    ''' <summary>
    ''' Discount amount from percentage: gross 500 at 10 percent gives 50.00.
    ''' </summary>
    Public Sub CalculateDisPer(ByVal R As Integer)
        grd.Cell(R, DisAmt).Text = Math.Round(Val(grd.Cell(R, GroAmt).Text) * (Val(grd.Cell(R, DisPer).Text) / 100), GCurrencyRound).ToString("0.00")
    End Sub
    ''' <summary>
    ''' The reverse of CalculateDisPer: discount 50 on gross 500 gives 10.00 percent. A zero gross
    ''' is skipped to avoid dividing by zero, and the old percentage stays.
    ''' </summary>
    Public Sub CalculateRevDis(ByVal R As Integer)
        If Val(grd.Cell(R, GroAmt).Text) <> 0 Then grd.Cell(R, DisPer).Text = Math.Round(Val(grd.Cell(R, DisAmt).Text) * 100 / Val(grd.Cell(R, GroAmt).Text), GCurrencyRound).ToString("0.00")
    End Sub
    ''' <summary>
    ''' Turns a counted quantity into a movement. Stock on hand 10 with a count of 7 gives 3, which
    ''' goes to QtyOut; a count of 12 gives 3 in QtyIn; an equal count clears both.
    ''' </summary>
    Public Sub StockAdjust(ByVal R As Integer)
        Dim Qty As Double = Math.Round(Val(grd.Cell(R, SOH).Text) - Val(grd.Cell(R, AQt).Text), GQtyRound)
        If Qty > 0 Then 'Positive
            grd.Cell(R, QtyOut).Text = Math.Abs(Qty)
            ' Me is needed because the local Qty hides the field. The field is the column index
            ' that Calculation and Summation read as quantity, and each nonzero branch sets it to
            ' its own fixed value.
            Me.Qty = 8
            grd.Cell(R, QtyIn).Text = 0
            Calculation(R)
        ElseIf Qty < 0 Then 'Negative
            grd.Cell(R, QtyIn).Text = Math.Abs(Qty)
            Me.Qty = 7
            grd.Cell(R, QtyOut).Text = 0
            Calculation(R)
        Else
            grd.Cell(R, QtyIn).Text = 0
            grd.Cell(R, QtyOut).Text = 0
            Calculation(R)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes one row from quantity, rate, discount and tax rates, then refreshes the footer.
    ''' </summary>
    Public Sub Calculation(ByVal R As Integer)
        ' Slab items are banded again on each change, so a rate edit can move the line into
        ' another tax band.
        If grd.Cell(R, Slb).Text = "True" Then Slab(grd.Cell(R, HSN).Text, Val(grd.Cell(R, Rat).Text), R)
        grd.Cell(R, GroAmt).Text = Math.Round(Val(grd.Cell(R, Qty).Text) * Val(grd.Cell(R, Rat).Text), GCurrencyRound).ToString(FixCFormat) 'GroAmt=Qty*Rate
        ' While the discount amount column is being edited, the typed amount is kept instead of
        ' being recomputed from the percentage.
        If grd.ActiveCell.Col <> DisAmt Then grd.Cell(R, DisAmt).Text = Math.Round(Val(grd.Cell(R, GroAmt).Text) * (Val(grd.Cell(R, DisPer).Text) / 100), GCurrencyRound).ToString("0.00")
        If grd.Cell(R, TaxInc).Text = "True" Then
            ' Tax-inclusive lines take the tax out of the amount. With amount 118 and combined
            ' rate 18, tax is 118*18/118 = 18 and taxable is 100, before rounding to
            ' GCurrencyRound places.
            Dim GST As Double = Val(grd.Cell(R, IPer).Text) + Val(grd.Cell(R, CPer).Text) + Val(grd.Cell(R, SPer).Text) + Val(grd.Cell(R, CSPer).Text) + Val(grd.Cell(R, CCPer).Text) + Val(grd.Cell(R, FCPer).Text)
            grd.Cell(R, Amt).Text = Math.Round(Val(grd.Cell(R, GroAmt).Text) - Val(grd.Cell(R, DisAmt).Text), GCurrencyRound).ToString(FixCFormat) 'Amt=GroAmt-DisAmt
            grd.Cell(R, TaxAmt).Text = Math.Round((Val(grd.Cell(R, Amt).Text) * GST) / (100 + GST), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(R, txbl).Text = Math.Round(Val(grd.Cell(R, Amt).Text) - Val(grd.Cell(R, TaxAmt).Text), GCurrencyRound).ToString(FixCFormat)
            ' Ntxbl carries the taxable value only for lines whose combined rate is zero; taxed
            ' lines get zero.
            If GST = 0 Then
                grd.Cell(R, Ntxbl).Text = Math.Round(Val(grd.Cell(R, txbl).Text), GCurrencyRound).ToString(FixCFormat)
            Else
                grd.Cell(R, Ntxbl).Text = 0
            End If
        Else 'Tax Exclusive
            ' Tax-exclusive lines add tax on top: amount 100 at 18 gives tax 18, taxable 100 and
            ' net 118.
            Dim GST As Double = Val(grd.Cell(R, IPer).Text) + Val(grd.Cell(R, CPer).Text) + Val(grd.Cell(R, SPer).Text) + Val(grd.Cell(R, CSPer).Text) + Val(grd.Cell(R, CCPer).Text) + Val(grd.Cell(R, FCPer).Text)
            grd.Cell(R, Amt).Text = Math.Round(Val(grd.Cell(R, GroAmt).Text) - Val(grd.Cell(R, DisAmt).Text), GCurrencyRound).ToString(FixCFormat) 'Amt=GroAmt-DisAmt
            grd.Cell(R, TaxAmt).Text = Math.Round(Val(grd.Cell(R, Amt).Text) * GST / 100, GCurrencyRound).ToString(FixCFormat)
            grd.Cell(R, txbl).Text = Math.Round(Val(grd.Cell(R, Amt).Text), GCurrencyRound).ToString(FixCFormat)
            If GST = 0 Then
                grd.Cell(R, Ntxbl).Text = Math.Round(Val(grd.Cell(R, txbl).Text), GCurrencyRound).ToString(FixCFormat)
            Else
                grd.Cell(R, Ntxbl).Text = 0
            End If
        End If
        ' Each tax head is charged on the taxable value at its own rate. Rounding each head on its
        ' own means the heads can differ from TaxAmt by a rounding step.
        grd.Cell(R, IAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, IPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(R, CAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, CPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(R, SAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, SPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(R, CSAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, CSPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(R, CCAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, CCPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        grd.Cell(R, FCAmt).Text = Math.Round((Val(grd.Cell(R, txbl).Text) * Val(grd.Cell(R, FCPer).Text)) / 100, GCurrencyRound).ToString(FixCFormat)
        ' Net uses away-from-zero rounding, so a half unit rounds up in size, not to the even
        ' digit.
        grd.Cell(R, NetAmt).Text = Math.Round(Val(grd.Cell(R, txbl).Text) + Val(grd.Cell(R, TaxAmt).Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat) 'NetAmt=txbl+Tax
        Summation()
    End Sub

    Public Sub Summation()
        ' Every total is reset and rebuilt from the grid on each call, so nothing carries over
        ' between calls.
        lblQtyIn.Text = 0
        lblQtyOut.Text = 0
        lblFreeIn.Text = 0
        lblFreeOut.Text = 0
        lblQty.Text = 0
        lblFree.Text = 0
        lblGrossAmt.Text = 0
        lblItemDiscount.Text = 0
        lblAmount.Text = 0
        lblTaxableAmt.Text = 0
        lblNonTaxAmt.Text = 0
        lblCGSTAmt.Text = 0
        lblSGSTAmt.Text = 0
        lblIGSTAmt.Text = 0
        lblCessAmt.Text = 0
        lblFloodCessAmt.Text = 0
        lblTaxAmt.Text = 0
        lblNetAmt.Text = 0
        lblTotal.Text = 0
        ' Row 0 and the last, blank entry row are left out of the totals.
        For i As Integer = 1 To grd.Rows - 2
            lblQtyIn.Text = Val(lblQtyIn.Text) + Val(grd.Cell(i, QtyIn).Text)
            lblQtyOut.Text = Val(lblQtyOut.Text) + Val(grd.Cell(i, QtyOut).Text)
            lblFreeIn.Text = Val(lblFreeIn.Text) + Val(grd.Cell(i, FreeIn).Text)
            lblFreeOut.Text = Val(lblFreeOut.Text) + Val(grd.Cell(i, FreeOut).Text)
            ' lblQty and lblFree are the hidden totals the print layouts read: the quantity of the
            ' voucher type's own column, free quantity included.
            lblQty.Text = Val(lblQty.Text) + Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text)
            lblFree.Text = Val(lblFree.Text) + Val(grd.Cell(i, Free).Text)
            lblGrossAmt.Text = Val(lblGrossAmt.Text) + Val(grd.Cell(i, GroAmt).Text)
            lblItemDiscount.Text = Val(lblItemDiscount.Text) + Val(grd.Cell(i, DisAmt).Text)
            lblAmount.Text = Val(lblAmount.Text) + Val(grd.Cell(i, Amt).Text)
            lblCGSTAmt.Text = Val(lblCGSTAmt.Text) + Val(grd.Cell(i, CAmt).Text)
            lblSGSTAmt.Text = Val(lblSGSTAmt.Text) + Val(grd.Cell(i, SAmt).Text)
            lblIGSTAmt.Text = Val(lblIGSTAmt.Text) + Val(grd.Cell(i, IAmt).Text)
            ' Both cess amount columns are summed into one cess total.
            lblCessAmt.Text = Val(lblCessAmt.Text) + Val(grd.Cell(i, CSAmt).Text) + Val(grd.Cell(i, CCAmt).Text)
            lblFloodCessAmt.Text = Val(lblFloodCessAmt.Text) + Val(grd.Cell(i, FCAmt).Text)
            lblTaxAmt.Text = Val(lblTaxAmt.Text) + Val(grd.Cell(i, TaxAmt).Text)
            ' Only lines with a tax rate in TPer count as taxable; the others are in Ntxbl.
            If Val(grd.Cell(i, TPer).Text) <> 0 Then lblTaxableAmt.Text = Val(lblTaxableAmt.Text) + Val(grd.Cell(i, txbl).Text)
            lblNonTaxAmt.Text = Val(lblNonTaxAmt.Text) + Val(grd.Cell(i, Ntxbl).Text)
            lblNetAmt.Text = Val(lblNetAmt.Text) + Val(grd.Cell(i, NetAmt).Text)
        Next
        ' The bill total is the net amount plus other expense, minus the bill discount, plus the
        ' typed round-off.
        lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        lblTotal.Text = Math.Round(Val(lblTotal.Text), GBillAmtRound, MidpointRounding.AwayFromZero).ToString(FixBFormat)
        ' Auto round-off replaces any typed round-off and rounds the total to a whole unit.
        If GAutoRoundoff = True Then
            ' The total is first set without round-off, so the round-off can be worked out as the
            ' gap to the rounded value. Net 1234.56 with no expense or discount gives 1235, and
            ' txtRoundOff becomes 0.44.
            lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text)
            Dim TotAmt As Double = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text), 0, MidpointRounding.AwayFromZero)
            txtRoundOff.Text = (TotAmt - Val(lblTotal.Text)).ToString("0.00")
            lblTotal.Text = TotAmt.ToString("0.00")
        End If
        ' The totals are added unrounded and formatted only after the loop, so the rounding is
        ' applied once to each sum.
        lblQtyIn.Text = Math.Round(Val(lblQtyIn.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblQtyOut.Text = Math.Round(Val(lblQtyOut.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblFreeIn.Text = Math.Round(Val(lblFreeIn.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblFreeOut.Text = Math.Round(Val(lblFreeOut.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblQty.Text = Math.Round(Val(lblQty.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblFree.Text = Math.Round(Val(lblFree.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString(FixQFormat)
        lblGrossAmt.Text = Math.Round(Val(lblGrossAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblItemDiscount.Text = Math.Round(Val(lblItemDiscount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblAmount.Text = Math.Round(Val(lblAmount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblTaxableAmt.Text = Math.Round(Val(lblTaxableAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblNonTaxAmt.Text = Math.Round(Val(lblNonTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblCGSTAmt.Text = Math.Round(Val(lblCGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblSGSTAmt.Text = Math.Round(Val(lblSGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblIGSTAmt.Text = Math.Round(Val(lblIGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblCessAmt.Text = Math.Round(Val(lblCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblFloodCessAmt.Text = Math.Round(Val(lblFloodCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblTaxAmt.Text = Math.Round(Val(lblTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        lblNetAmt.Text = Math.Round(Val(lblNetAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)
        ' The bill type is refreshed last, because BillType reads the final lblTotal.
        BillType()
    End Sub

    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        ' F3 in the item code column opens the item window as a child of the main window, passing
        ' this form to it.
        If grd.ActiveCell.Col = ICo Then
            If e.KeyCode = Keys.F3 Then
                Dim frm As New frmItem
                frm.MdiParent = frmMain
                frm.LoadWindow(False, 0, True, Me)
                frm.Show()
                frm.Activate()
            End If
        End If
        If e.KeyCode = Keys.F8 Then
            ' F8 deletes the active row only between row 0 and the blank entry row, then rebuilds
            ' the totals.
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
                grd.Row(grd.ActiveCell.Row).Delete()
                Summation()
            End If
        End If
    End Sub

    Private Sub grd_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter that reaches the taxable column ends the line and goes to the blank entry row.
            If grd.ActiveCell.Col = txbl Then
                If BarCode = True Then
                    ' Focus goes to the barcode column when barcode entry is on, otherwise to the
                    ' item code column.
                    grd.Cell(grd.Rows - 1, BCo).SetFocus()
                Else
                    grd.Cell(grd.Rows - 1, ICo).SetFocus()
                End If
            End If
        End If
        ' This runs on every key release, so the figures are recalculated as each character is
        ' typed in these columns.
        Dim R As Integer = grd.ActiveCell.Row
        If grd.ActiveCell.Col = Qty Or grd.ActiveCell.Col = Rat Or grd.ActiveCell.Col = DisPer Then
            Calculation(R)
        End If
        ' The percentage is derived from the typed amount first, then Calculation keeps that
        ' amount because DisAmt is the active column.
        If grd.ActiveCell.Col = DisAmt Then
            CalculateRevDis(R)
            Calculation(R)
        End If
        If grd.ActiveCell.Col = SRP Or grd.ActiveCell.Col = MEP Then AutoPerCal(R)
        ' Free quantity does not enter any line amount, so only the totals need rebuilding.
        If grd.ActiveCell.Col = Free Then Summation()
        ' A physical count posts the difference from stock on hand as quantity in or out.
        If VchType = "PhysicalStock" And grd.ActiveCell.Col = AQt Then StockAdjust(R)
    End Sub
End Class
