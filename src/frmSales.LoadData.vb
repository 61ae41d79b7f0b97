' Fills the sales form from a stored invoice and switches the profit display on or off. LoadData
' reads one header row from tblSales into the form's boxes and labels, then reads the matching
' tblSalesDetails rows, in SlNo order, into grd one cell at a time. Numbers pass through Val, are
' rounded to the digit counts held in GQtyRound, GCurrencyRound, GPriceRound or GBillAmtRound, and
' are shown with the matching Fix format string. The iLoad field is set while the header is copied
' and cleared once the grid is filled, and Cancelled carries the header's cancel flag to the
' closing message.
Imports Trader.mdlMain

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

#Region "Constants"
#End Region
#Region "Genral declareation"
#End Region

    ''' <summary>
    ''' Starts from NewEntry and then overwrites the form with invoice ID. A header field skipped
    ''' below keeps whatever NewEntry left. An ID with no header row still loads any detail rows
    ''' into the grid.
    ''' </summary>
    Public Sub LoadData(ByVal ID As Integer)
        NewEntry()
        Dim strSQL As String = "SELECT [InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType]," & _
                                "[TaxMode],[BillType],[State],[LedgerId],[Party],[PriceList],[Qty]," & _
                                "[Free],[GrossAmt],[ItemDiscount],[Amount],[CGSTAmt],[SGSTAmt]," & _
                                "[IGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[NetAmt],[DiscountPer]," & _
                                "[Discount],[OtherExpense],[RoundOff],[SalesManId],[SalesMan]," & _
                                "[TaxableAmt],[NonTaxableAmt],[BillAmt],[Narration],[Supply]," & _
                                "[Address],[MobileNo],[PartyGSTIN],[PlaceOfSupply],[VehicleNo]," & _
                                "[Cancelled],[Cash],[CardAmount],[UPIAmount],[Balance],[BankLedgerId],[BankLedger]," & _
                                "[PayMethod],[Address],[MobileNo],[DeliveryAddress],[QuickReceipt]," & _
                                "[InvDisPer],[InvDiscount],[PartyDiscount],[PartyDisPer]," & _
                                "[UserId],[Date],[Processed],[PrevBalance],[CurrBalance],[Profit] " & _
                              "FROM [tblSales] WHERE [InvId]=" & ID
        Dim ds As DataSet = obj.ExcuteSelectQuery(strSQL)
        ' Matching on InvId normally gives one row. If more rows match, each later row overwrites
        ' the controls set by the one before it.
        For Each dR As DataRow In ds.Tables(0).Rows
            ' Set only when a header row exists. With no row it keeps its prior value until it is
            ' cleared at the end.
            iLoad = True
            ' Date and invoice number are copied only when SOP and QOP are both False. Otherwise
            ' the date and number already on the form are kept.
            If SOP = False And QOP = False Then
                dtpDate.Value = dR("InvDate").ToString
                txtInvNo.Text = dR("InvNo").ToString
            End If
            cboMOP.Text = dR("MOP").ToString
            cboTaxType.Text = dR("TaxType").ToString
            cboTaxMode.Text = dR("TaxMode").ToString
            cboBillType.Text = dR("BillType").ToString
            cboState.Text = dR("State").ToString
            cboPriceList.Text = dR("PriceList").ToString
            lblSupply.Text = dR("Supply").ToString
            ' With 2 as GQtyRound, a stored 12.347 rounds to 12.35 before FixQFormat is applied.
            ' Math.Round sends exact halves to the even digit, so 2.5 with 0 digits gives 2.
            lblQty.Text = Math.Round(Val(dR("Qty")), GQtyRound).ToString(FixQFormat)
            lblFree.Text = Math.Round(Val(dR("Free")), GQtyRound).ToString(FixQFormat)
            lblGrossAmt.Text = Math.Round(Val(dR("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Formatting with 0.00 rounds to two places by itself, whatever GCurrencyRound is, so
            ' 4.567 shows as 4.57.
            lblItemDiscount.Text = Val(dR("ItemDiscount")).ToString("0.00")
            lblAmount.Text = Math.Round(Val(dR("Amount")), GCurrencyRound).ToString(FixCFormat)
            lblCGSTAmt.Text = Math.Round(Val(dR("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblSGSTAmt.Text = Math.Round(Val(dR("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblIGSTAmt.Text = Math.Round(Val(dR("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblCessAmt.Text = Math.Round(Val(dR("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxAmt.Text = Math.Round(Val(dR("TaxAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxableAmt.Text = Math.Round(Val(dR("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNonTaxAmt.Text = Math.Round(Val(dR("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNetAmt.Text = Math.Round(Val(dR("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            ' The percent and the round-off are shown as Val returns them, with no fixed decimals,
            ' so 5 shows as 5 and 2.5 shows as 2.5.
            txtDisPer.Text = Val(dR("DiscountPer"))
            txtDiscount.Text = Val(dR("Discount")).ToString("0.00")
            txtOtherExpense.Text = Val(dR("OtherExpense")).ToString("0.00")
            txtRoundOff.Text = Val(dR("RoundOff"))
            txtNarration.Text = dR("Narration").ToString
            cboSalesMan.Text = dR("SalesMan").ToString
            ' The label shows the rounded bill amount, but the Tag keeps the unrounded value as
            ' text, so the Tag holds full precision. For example, with 0 digits, 1234.6 rounds to
            ' 1235 for display, while the Tag keeps 1234.6.
            lblTotal.Text = Math.Round(Val(dR("BillAmt")), GBillAmtRound).ToString(FixBFormat)
            lblTotal.Tag = Val(dR("BillAmt")).ToString
            ' A credit bill always shows its party. Any other mode skips the general-customer
            ' placeholder and leaves the box as it was.
            If dR("MOP").ToString = "Credit" Then
                txtParty.Text = dR("Party").ToString
            Else
                If dR("Party").ToString <> "<GENERAL CUSTOMER>" Then txtParty.Text = dR("Party").ToString
            End If
            ' The ledger ID goes into the Tag even when the party name was skipped above.
            txtParty.Tag = dR("LedgerID").ToString
            lblCash.Text = Val(dR("Cash")).ToString("0.00")
            lblCardAmount.Text = Val(dR("CardAmount")).ToString("0.00")
            lblBalance.Text = Val(dR("Balance")).ToString("0.00")
            lblBankLedger.Text = dR("BankLedger").ToString
            lblBankLedger.Tag = dR("BankLedgerId").ToString
            txtAddress.Text = dR("Address").ToString
            txtMobileNo.Text = dR("MobileNo").ToString
            ' The stored flag is assigned as text. A true value triggers the cancelled-bill
            ' message after the grid is filled.
            Cancelled = dR("Cancelled").ToString
            lblPrevBalance.Text = dR("PrevBalance").ToString
            lblCurrBalance.Text = dR("CurrBalance").ToString
            txtPartyGSTIN.Text = dR("PartyGSTIN").ToString
            cboSalesMan.Tag = dR("SalesManId").ToString
            txtDeliveryAddress.Text = dR("DeliveryAddress").ToString
            ' Any exception while reading these two fields is discarded, so the remaining fields
            ' still load.
            Try
                lblPayMethod.Text = dR("PayMethod").ToString
                lblUPIAmount.Text = Val(dR("UPIAmount")).ToString("0.00")
            Catch ex As Exception

            End Try
            txtPlaceOfSupply.Text = dR("PlaceOfSupply").ToString
            txtVehicleNo.Text = dR("VehicleNo").ToString
            ' These six fields are filled only when the column is not null. Otherwise each control
            ' keeps its prior content.
            If Not IsDBNull(dR("QuickReceipt")) Then txtQuickReceipt.Text = Math.Round(Val(dR("QuickReceipt")), GCurrencyRound).ToString(FixCFormat)
            If Not IsDBNull(dR("InvDisPer")) Then txtInvDisPer.Text = Val(dR("InvDisPer"))
            If Not IsDBNull(dR("InvDiscount")) Then txtInvDiscount.Text = Math.Round(Val(dR("InvDiscount")), GCurrencyRound).ToString(FixCFormat)
            ' The stored text is converted to Boolean on assignment, so it has to read as True or
            ' False.
            If Not IsDBNull(dR("PartyDiscount")) Then chkPartyDiscount.Checked = dR("PartyDiscount").ToString
            If Not IsDBNull(dR("PartyDisPer")) Then lblPartyDisPer.Text = Val(dR("PartyDisPer"))
            If Not IsDBNull(dR("Profit")) Then lblProfit.Text = Val(dR("Profit")).ToString("0.00")
        Next
        strSQL = "SELECT [SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[SerialNo]," & _
                    "[HSNCode],[Description],[Qty],[Free],[PRate],[Rate],[CRate],[MRP],[GrossAmt],[CGSTPer],[CGSTAmt]," & _
                    "[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[ItemDiscountPer],[ItemDiscount]," & _
                    "[ExpDate],[Amount],[TaxableAmt],[NonTaxable],[TaxPer],[TaxAmount],[NetAmt],[blnTaxInc],[blnExp]" & _
                    ",[blnSlab],[ItemType],[Category],[Unit] " & _
                 "FROM [tblSalesDetails] " & _
                 "WHERE [InvId]=" & ID & " " & _
                 "ORDER BY [SlNo]"
        ' The header dataset is replaced. From here on ds holds only the detail rows.
        ds = obj.ExcuteSelectQuery(strSQL)
        ' Writing starts at grid row 1 whatever rows the grid already had. For example, three
        ' detail rows fill rows 1, 2 and 3.
        Dim i As Integer = 1
        Dim cnt As Integer = ds.Tables(0).Rows.Count
        ' The grid grows by the number of detail rows. A grid of 2 rows loading 3 details ends
        ' with 5 rows.
        grd.Rows = grd.Rows + cnt
        With grd
            For Each dr As DataRow In ds.Tables(0).Rows
                .Cell(i, BId).Text = dr("BatchId").ToString
                .Cell(i, BCT).Text = dr("BatchType").ToString
                .Cell(i, BCo).Text = dr("BatchCode").ToString
                .Cell(i, IId).Text = dr("ItemId").ToString
                .Cell(i, ICo).Text = dr("ItemCode").ToString
                .Cell(i, INa).Text = dr("ItemName").ToString
                .Cell(i, SNr).Text = dr("SerialNo").ToString
                .Cell(i, HSN).Text = dr("HSNCode").ToString
                .Cell(i, Des).Text = dr("Description").ToString
                .Cell(i, Qty).Text = Math.Round(Val(dr("Qty")), GQtyRound).ToString(FixQFormat)
                .Cell(i, Free).Text = Math.Round(Val(dr("Free")), GQtyRound).ToString(FixQFormat)
                .Cell(i, unt).Text = dr("Unit").ToString
                .Cell(i, prt).Text = Math.Round(Val(dr("PRate")), GPriceRound).ToString(FixPFormat)
                .Cell(i, Rat).Text = Math.Round(Val(dr("Rate")), GPriceRound).ToString(FixPFormat)
                .Cell(i, MRP).Text = Math.Round(Val(dr("MRP")), GPriceRound).ToString(FixPFormat)
                .Cell(i, CRat).Text = Math.Round(Val(dr("CRate")), GPriceRound).ToString(FixPFormat)
                .Cell(i, groAmt).Text = Math.Round(Val(dr("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
                ' The discount percent and the tax percent are copied as raw text. The other
                ' percentages are fixed to two places.
                .Cell(i, DisPer).Text = dr("ItemDiscountPer").ToString
                .Cell(i, DisAmt).Text = Math.Round(Val(dr("ItemDiscount")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, EXD).Text = dr("ExpDate").ToString
                .Cell(i, Amt).Text = Math.Round(Val(dr("Amount")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, txbl).Text = Math.Round(Val(dr("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, Ntxbl).Text = Math.Round(Val(dr("NonTaxable")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CPer).Text = Val(dr("CGSTPer")).ToString("0.00")
                .Cell(i, CAmt).Text = Math.Round(Val(dr("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, SPer).Text = Val(dr("SGSTPer")).ToString("0.00")
                .Cell(i, SAmt).Text = Math.Round(Val(dr("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, IPer).Text = Val(dr("IGSTPer")).ToString("0.00")
                .Cell(i, IAmt).Text = Math.Round(Val(dr("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CSPer).Text = Val(dr("CessPer")).ToString("0.00")
                .Cell(i, CSAmt).Text = Math.Round(Val(dr("CessAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CCPer).Text = Val(dr("CCessPer")).ToString("0.00")
                .Cell(i, CCAmt).Text = Math.Round(Val(dr("CCessAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, TPer).Text = dr("TaxPer").ToString
                .Cell(i, TaxAmt).Text = Math.Round(Val(dr("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, NetAmt).Text = Math.Round(Val(dr("NetAmt")), GCurrencyRound).ToString(FixCFormat)
                ' These flags go into the grid as the text of the stored value.
                .Cell(i, taxInc).Text = dr("blnTaxInc").ToString
                .Cell(i, Exp).Text = dr("blnExp").ToString
                .Cell(i, Slb).Text = dr("blnSlab").ToString
                .Cell(i, ItTp).Text = dr("ItemType").ToString
                .Cell(i, Cat).Text = dr("Category").ToString
                i = i + 1
            Next
        End With
        ' Cleared whether or not a header row was found.
        iLoad = False
        ' Shown only after both header and details are on screen.
        If Cancelled Then MsgBox("This Bill is Cancelled")
    End Sub
    ''' <summary>
    ''' Flips both profit labels together, using lblProfit's current visibility as the guide, so
    ''' lblProfit1 always ends in the same state as lblProfit.
    ''' </summary>
    Public Sub ShowProfit()
        If lblProfit.Visible Then
            lblProfit.Visible = False
            lblProfit1.Visible = False
        Else
            lblProfit.Visible = True
            lblProfit1.Visible = True
        End If
    End Sub
End Class
