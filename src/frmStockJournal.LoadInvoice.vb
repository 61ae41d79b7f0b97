' Loads a saved sale into the stock journal form and spreads invoice-level discounts over the item
' grid. LoadInvoice clears the form with NewEntry, then reads the header row from tblSales into
' the form's boxes and labels. It then reads the matching lines from tblSalesDetails into grd, one
' grid row per line. The two KeyUp handlers keep the discount amount and discount percent boxes in
' step. They push the resulting percent into every grid row except the last, then have
' CalculateDisPer and Calculation recompute that row.
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form


    Sub LoadInvoice(ByVal ID As Integer)

        ' Runs before any value is loaded, so each field the header row leaves unset, such as a
        ' null flood cess or a general-customer party, keeps whatever NewEntry leaves.
        NewEntry()

        Dim ds As DataSet
        Dim strQuery As String

        ' ID is an Integer, so the concatenated WHERE clause can only carry a number. The same
        ' invoice id keys both this query and the detail query below.
        strQuery = "SELECT [InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType],[TaxMode],[BillType]," & _
                "[State],[LedgerId],[Party],[PriceList],[Qty],[Free],[GrossAmt],[ItemDiscount]," & _
                "[Amount],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[NetAmt],[DiscountPer]," & _
                "[Discount],[OtherExpense],[RoundOff],[SalesManId],[SalesMan],[TaxableAmt],[NonTaxableAmt]," & _
                "[BillAmt],[Narration],[Supply],[Address],[MobileNo],[PartyGSTIN],[PlaceOfSupply]," & _
                "[VehicleNo],[Cancelled],[Cash],[CardAmount],[UPIAmount],[Balance],[BankLedgerId]," & _
                "[BankLedger],[PayMethod],[Address],[MobileNo],[DeliveryAddress],[QuickReceipt]," & _
                "[UserId],[Date],[Processed],[PrevBalance],[CurrBalance] FROM [tblSales] WHERE [InvId]=" & ID

        ds = obj.ExcuteSelectQuery(strQuery)

        Dim i As Integer, l As Integer

        ' The header is meant to be one row. With no row the header fields stay as NewEntry left
        ' them. With several rows, the last one wins.
        For Each eRow As DataRow In ds.Tables(0).Rows

            ' Errors from setting the mode-of-payment text are swallowed, so the rest of the
            ' header still loads.
            Try
                cboMOP.Text = eRow("MOP").ToString
            Catch ex As Exception

            End Try


            cboTaxType.Text = eRow("TaxType").ToString
            cboBillType.Text = eRow("BillType").ToString
            cboState.Text = eRow("State").ToString
            lblSupply.Text = eRow("Supply").ToString
            ' Quantities use GQtyRound and FixQFormat, while money uses GCurrencyRound and
            ' FixCFormat. ItemDiscount, Discount and OtherExpense are only formatted to two
            ' decimals.
            lblQty.Text = Math.Round(Val(eRow("Qty")), GQtyRound).ToString(FixQFormat)
            lblFree.Text = Math.Round(Val(eRow("Free")), GQtyRound).ToString(FixQFormat)
            lblGrossAmt.Text = Math.Round(Val(eRow("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            lblItemDiscount.Text = Val(eRow("ItemDiscount")).ToString("0.00")
            lblAmount.Text = Math.Round(Val(eRow("Amount")), GCurrencyRound).ToString(FixCFormat)
            lblCGSTAmt.Text = Math.Round(Val(eRow("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblSGSTAmt.Text = Math.Round(Val(eRow("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblIGSTAmt.Text = Math.Round(Val(eRow("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblCessAmt.Text = Math.Round(Val(eRow("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxAmt.Text = Math.Round(Val(eRow("TaxAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxableAmt.Text = Math.Round(Val(eRow("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNonTaxAmt.Text = Math.Round(Val(eRow("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNetAmt.Text = Math.Round(Val(eRow("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            txtDiscountPer.Text = Val(eRow("DiscountPer"))
            txtDiscount.Text = Val(eRow("Discount")).ToString("0.00")
            txtOtherExpense.Text = Val(eRow("OtherExpense")).ToString("0.00")
            txtRoundOff.Text = Val(eRow("RoundOff"))
            txtNarration.Text = eRow("Narration").ToString
            cboSalesMan.Text = eRow("SalesMan").ToString
            ' The label shows BillAmt rounded with GBillAmtRound, while the Tag keeps the
            ' unrounded stored value.
            lblTotal.Text = Math.Round(Val(eRow("BillAmt")), GBillAmtRound).ToString(FixBFormat)
            lblTotal.Tag = Val(eRow("BillAmt")).ToString

            ' A credit sale always shows the stored party. For other modes the "<GENERAL
            ' CUSTOMER>" placeholder is not copied in, so txtParty keeps its prior text.
            If eRow("MOP").ToString = "Credit" Then
                txtParty.Text = eRow("Party").ToString
            Else
                If Not eRow("Party").ToString = "<GENERAL CUSTOMER>" Then
                    txtParty.Text = eRow("Party").ToString
                End If
            End If

            ' FloodCessAmt may be null in the table. A null skips the label and leaves its earlier
            ' text.
            If Not IsDBNull(eRow("FloodCessAmt")) Then
                lblFloodCessAmt.Text = Math.Round(Val(eRow("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            End If

            txtAddress.Text = eRow("Address").ToString
            txtMobileNo.Text = eRow("MobileNo").ToString
            txtPartyGSTIN.Text = eRow("PartyGSTIN").ToString

            ' The salesman id travels in the combo's Tag alongside the displayed name.
            cboSalesMan.Tag = eRow("SalesManId").ToString
        Next

        ' Sorting by SlNo keeps grid rows in the order the lines were saved.
        strQuery = "SELECT [SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode]," & _
                "[ItemName],[SerialNo],[HSNCode],[Description],[Qty],[Free],[PRate],[Rate],[CRate],[MRP]," & _
                "[GrossAmt],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt]," & _
                "[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[ItemDiscountPer],[ItemDiscount],[ExpDate],[Amount]," & _
                "[TaxableAmt],[NonTaxable],[TaxPer],[TaxAmount],[NetAmt],[blnTaxInc],[blnExp],[blnSlab],[ItemType]" & _
                " FROM [tblSalesDetails] WHERE [InvId]=" & ID & " ORDER BY [SlNo]"

        ds = obj.ExcuteSelectQuery(strQuery)

        i = 1
        l = ds.Tables(0).Rows.Count

        ' The grid grows by one row per detail line before filling. Filling starts at row 1, so
        ' detail n lands in row n. For example, 3 lines fill rows 1 to 3.
        grd.Rows = grd.Rows + l

        For Each eRow As DataRow In ds.Tables(0).Rows

            ' flgLoad stays True while cells are written and is cleared only after the last row.
            flgLoad = True
            With grd
                .Cell(i, BId).Text = eRow("BatchId").ToString
                .Cell(i, BCT).Text = eRow("BatchType").ToString
                .Cell(i, BCo).Text = eRow("BatchCode").ToString
                .Cell(i, IId).Text = eRow("ItemId").ToString
                .Cell(i, ICo).Text = eRow("ItemCode").ToString
                .Cell(i, INa).Text = eRow("ItemName").ToString
                .Cell(i, SNr).Text = eRow("SerialNo").ToString
                .Cell(i, HSN).Text = eRow("HSNCode").ToString

                .Cell(i, Qty).Text = Math.Round(Val(eRow("Qty")), GQtyRound).ToString(FixQFormat)
                .Cell(i, Free).Text = Math.Round(Val(eRow("Free")), GQtyRound).ToString(FixQFormat)

                .Cell(i, PRate).Text = Math.Round(Val(eRow("PRate")), GPriceRound).ToString(FixPFormat)
                .Cell(i, Rat).Text = Math.Round(Val(eRow("Rate")), GPriceRound).ToString(FixPFormat)

                .Cell(i, MRP).Text = Math.Round(Val(eRow("MRP")), GPriceRound).ToString(FixPFormat)
                .Cell(i, CRat).Text = Math.Round(Val(eRow("CRate")), GPriceRound).ToString(FixPFormat)
                .Cell(i, GroAmt).Text = Math.Round(Val(eRow("GrossAmt")), GCurrencyRound).ToString(FixCFormat)

                .Cell(i, DisPer).Text = eRow("ItemDiscountPer").ToString
                .Cell(i, DisAmt).Text = Math.Round(Val(eRow("ItemDiscount")), GCurrencyRound).ToString(FixCFormat)

                .Cell(i, EXD).Text = eRow("ExpDate").ToString

                .Cell(i, Amt).Text = Math.Round(Val(eRow("Amount")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, txbl).Text = Math.Round(Val(eRow("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, Ntxbl).Text = Math.Round(Val(eRow("NonTaxable")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CPer).Text = Val(eRow("CGSTPer")).ToString("0.00")
                .Cell(i, CAmt).Text = Math.Round(Val(eRow("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, SPer).Text = Val(eRow("SGSTPer")).ToString("0.00")
                .Cell(i, SAmt).Text = Math.Round(Val(eRow("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, IPer).Text = Val(eRow("IGSTPer")).ToString("0.00")
                .Cell(i, IAmt).Text = Math.Round(Val(eRow("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CSPer).Text = Val(eRow("CessPer")).ToString("0.00")
                .Cell(i, CSAmt).Text = Math.Round(Val(eRow("CessAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, CCPer).Text = Val(eRow("CCessPer")).ToString("0.00")
                .Cell(i, CCAmt).Text = Math.Round(Val(eRow("CCessAmt")), GCurrencyRound).ToString(FixCFormat)
                ' Flood cess columns may be null. A null leaves those two cells untouched, while
                ' the other per-line fields are always written.
                If Not IsDBNull(eRow("FloodCessPer")) Then .Cell(i, FCPer).Text = Val(eRow("FloodCessPer")).ToString("0.00")
                If Not IsDBNull(eRow("FloodCessAmt")) Then .Cell(i, FCAmt).Text = Math.Round(Val(eRow("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, TPer).Text = eRow("TaxPer").ToString
                .Cell(i, TaxAmt).Text = Math.Round(Val(eRow("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
                .Cell(i, NetAmt).Text = Math.Round(Val(eRow("NetAmt")), GCurrencyRound).ToString(FixCFormat)

                ' The flag columns are stored as their ToString text, for example "True" or
                ' "False".
                .Cell(i, TaxInc).Text = eRow("blnTaxInc").ToString
                .Cell(i, Exp).Text = eRow("blnExp").ToString
                .Cell(i, Slb).Text = eRow("blnSlab").ToString
                .Cell(i, ItTp).Text = eRow("ItemType").ToString

                i = i + 1
            End With
        Next
        flgLoad = False

    End Sub

    Private Sub txtInvDiscount_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDiscount.KeyUp
        Dim dblIPer As Double
        ' A zero or blank gross amount returns early, which avoids dividing by zero.
        If Val(lblGrossAmt.Text) = 0 Then Exit Sub
        ' Turns the amount into a percent of gross, rounded to two places. For example, a discount
        ' of 50 on a gross of 1000 gives 5.00.
        dblIPer = Math.Round(Val(txtInvDiscount.Text) * 100 / Val(lblGrossAmt.Text), 2).ToString("0.00")

        txtInvDisPer.Text = dblIPer

        ' Every row except the last grid row gets the same percent. CalculateDisPer runs before
        ' Calculation so that row totals are rebuilt from the new discount.
        For lRow As Integer = 1 To grd.Rows - 2
            grd.Cell(lRow, DisPer).Text = dblIPer
            CalculateDisPer(lRow)
            Calculation(lRow)
        Next
    End Sub

    Private Sub txtInvDisPer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDisPer.KeyUp
        Dim dblI As Double
        ' Works the other way, from percent to amount. For example, 5 percent of 1000 gives 50.00.
        ' Multiplying cannot divide by zero, so no gross check is needed.
        dblI = Math.Round(Val(lblGrossAmt.Text) * Val(txtInvDisPer.Text) / 100, 2)

        txtInvDiscount.Text = dblI.ToString("0.00")

        For lRow As Integer = 1 To grd.Rows - 2
            ' Rows receive the typed percent unrounded, unlike the amount handler, which writes
            ' the rounded percent.
            grd.Cell(lRow, DisPer).Text = Val(txtInvDisPer.Text)
            CalculateDisPer(lRow)
            Calculation(lRow)
        Next
    End Sub

End Class
