' Loads one saved stock journal voucher into the form. LoadData first calls NewEntry, then reads
' the single header row from tblStockJournal into the text boxes, combos and labels. It then reads
' the detail rows from tblStockJournalDetails, in SlNo order, into grd starting at row 1.
' Quantities, prices, currency and bill amounts are each rounded with their own global digit
' counts and formatted with their own format strings. flgLoad is held True while grid cells are
' written and cleared at the end; System.Math is imported so Round can be called unqualified.
Imports System.Math
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region


#Region "Load Data"

    ''' <summary>
    ''' VchID is joined straight into both queries. Header fields are filled before grid rows, and
    ''' both rely on the state NewEntry leaves behind.
    ''' </summary>
    Public Sub LoadData(ByVal VchID As Integer)
        NewEntry()

        ' The query is expected to match one row. With no match, the loop below never runs and the
        ' header keeps the values NewEntry left. With several matches, the last row's values
        ' remain.
        Dim SQS As String = "SELECT [VchNo],[VchType],[VchDate],[StockDate],[TaxType],[MOP],[TaxMode],[LedgerId],[Party],[State],[BillType],[QtyIN],[QtyOut],[FreeIN],[FreeOut],[GrossAmt],[ItemDiscount],[Amount],[TaxableAmt],[NonTaxableAmt],[IGSTAmt],[CGSTAmt],[SGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[NetAmt],[SalesManId],[SalesMan],[DiscountPer],[Discount],[OtherExp],[InvDisPer],[InvDiscount],[RoundOff],[BillAmount],[Narration],[Supply],[Cancelled],[Address],[MobileNo],[PartyGSTIN],[InvDisPer],[InvDiscount],[UserId],[Date],[Processed],[PrevBalance],[CurrBalance] FROM [tblStockJournal] WHERE [VchID]=" & VchID
        Dim ds As DataSet = obj.ExcuteSelectQuery(SQS)

        For Each row As DataRow In ds.Tables(0).Rows
            txtInvNo.Text = row("VchNo").ToString()
            ' The stored date is turned into text and parsed back with CDate, both using the
            ' current culture.
            dtpDate.Value = CDate(row("VchDate").ToString())
            cboTaxType.Text = row("TaxType").ToString()
            cboMOP.Text = row("MOP").ToString()
            cboState.Text = row("State").ToString()
            cboBillType.Text = row("BillType").ToString()
            lblSupply.Text = row("Supply").ToString()
            ' Round uses the digit count in GQtyRound before formatting; with 2 digits, 12.3456
            ' becomes 12.35.
            lblQtyIn.Text = Round(Val(row("QtyIN")), GQtyRound).ToString(FixQFormat)
            lblQtyOut.Text = Round(Val(row("QtyOut")), GQtyRound).ToString(FixQFormat)
            lblFreeIn.Text = Round(Val(row("FreeIN")), GQtyRound).ToString(FixQFormat)
            lblFreeOut.Text = Round(Val(row("FreeOut")), GQtyRound).ToString(FixQFormat)
            lblGrossAmt.Text = Round(Val(row("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Unlike its neighbours, the item discount skips the currency rounding setting and
            ' uses a fixed two-decimal format, so 4.567 shows as "4.57".
            lblItemDiscount.Text = Val(row("ItemDiscount")).ToString("0.00")
            lblAmount.Text = Round(Val(row("Amount")), GCurrencyRound).ToString(FixCFormat)
            lblTaxableAmt.Text = Round(Val(row("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNonTaxAmt.Text = Round(Val(row("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            lblCGSTAmt.Text = Round(Val(row("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblSGSTAmt.Text = Round(Val(row("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblIGSTAmt.Text = Round(Val(row("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            lblCessAmt.Text = Round(Val(row("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblFloodCessAmt.Text = Round(Val(row("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            lblTaxAmt.Text = Round(Val(row("TaxAmt")), GCurrencyRound).ToString(FixCFormat)
            lblNetAmt.Text = Round(Val(row("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            cboSalesMan.Text = row("SalesMan").ToString()
            ' The discount percent is shown as stored, with no rounding or format.
            txtDiscountPer.Text = row("DiscountPer").ToString()
            txtDiscount.Text = Val(row("Discount")).ToString("0.00")
            txtOtherExpense.Text = Val(row("OtherExp")).ToString("0.00")
            txtRoundOff.Text = row("RoundOff").ToString()
            txtNarration.Text = row("Narration").ToString()
            ' The bill total has its own rounding (GBillAmtRound) and format (FixBFormat),
            ' separate from the currency settings used for the other amounts.
            lblTotal.Text = Round(Val(row("BillAmount")), GBillAmtRound).ToString(FixBFormat)
            ' The branch tests the form's VchType member, not the VchType column from the query.
            ' For a non-credit voucher, the generic party placeholder is not copied into txtParty.
            ' For example, MOP "Cash" with Party "<GENERAL SUPPLIER>" on a non-sales-return form
            ' leaves txtParty as NewEntry set it.
            Select Case VchType
                Case "SalesReturn"
                    ' A credit voucher always shows the party name, even if it is a placeholder.
                    If row("MOP").ToString() = "Credit" Then
                        txtParty.Text = row("Party").ToString()
                    Else
                        If row("Party").ToString() <> "<GENERAL CUSTOMER>" Then
                            txtParty.Text = row("Party").ToString()
                        End If
                    End If
                Case Else
                    If row("MOP").ToString() = "Credit" Then
                        txtParty.Text = row("Party").ToString()
                    Else
                        If row("Party").ToString() <> "<GENERAL SUPPLIER>" Then
                            txtParty.Text = row("Party").ToString()
                        End If
                    End If
            End Select
            ' The ledger ID goes into the Tag even when the party name was skipped above. The
            ' lookup spells it "LedgerID" while the query says "LedgerId"; DataRow column lookup
            ' ignores case.
            txtParty.Tag = row("LedgerID").ToString()
            txtAddress.Text = row("Address").ToString()
            txtMobileNo.Text = row("MobileNo").ToString()
            txtPartyGSTIN.Text = row("PartyGSTIN").ToString()
            ' The salesman's name is in Text and its ID in Tag, the same split used for the party.
            cboSalesMan.Tag = row("SalesManId").ToString()
            ' These four columns may be NULL. When they are, the controls keep their NewEntry
            ' values.
            If Not IsDBNull(row("InvDiscount")) Then
                txtInvDiscount.Text = Round(Val(row("InvDiscount")), GCurrencyRound).ToString(FixCFormat)
            End If
            If Not IsDBNull(row("InvDisPer")) Then
                ' CStr(Val(...)) applies no fixed format, so 5 shows as "5" and 2.5 as "2.5".
                txtInvDisPer.Text = CStr(Val(row("InvDisPer")))
            End If
            If Not IsDBNull(row("PrevBalance")) Then
                lblPrevBalance.Text = row("PrevBalance").ToString()
            End If
            If Not IsDBNull(row("CurrBalance")) Then
                lblCurrBalance.Text = row("CurrBalance").ToString()
            End If
        Next

        ' ORDER BY SlNo fixes the grid order. SlNo itself is selected but not written to any cell.
        SQS = "SELECT [SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[SerialNo],[HSNCode],[QtyIN],[QtyOut],[FreeOut],[FreeIn],[PRate],[CRate],[SRate],[MRP],[GrossAmt],[DiscountPer],[DiscountAmt],[ExpDate],[Amount],[TaxableAmt],[NonTaxableAmt],[TaxPer],[TaxAmount],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[NetAmt],[TaxInclusive],[PIncl],[SIncl],[blnExp],[blnSlab],[ItemType],[ActQty],[SOH],[Unit] FROM [tblStockJournalDetails] WHERE [VchID]=" & VchID & " ORDER BY [SlNo]"
        ds = obj.ExcuteSelectQuery(SQS)
        Dim i As Integer = 1, rMax As Integer
        rMax = ds.Tables(0).Rows.Count
        ' The grid grows by the number of detail rows on top of the rows it already has, and
        ' filling starts at index 1.
        grd.Rows = grd.Rows + rMax
        For Each row As DataRow In ds.Tables(0).Rows
            ' flgLoad is set on every pass and stays True until all rows are written.
            flgLoad = True
            ' BId, BCT and the other column indexes are form members. Every cell is stored as
            ' text.
            grd.Cell(i, BId).Text = row("BatchId").ToString()
            grd.Cell(i, BCT).Text = row("BatchType").ToString()
            grd.Cell(i, BCo).Text = row("BatchCode").ToString()
            grd.Cell(i, IId).Text = row("ItemId").ToString()
            grd.Cell(i, ICo).Text = row("ItemCode").ToString()
            grd.Cell(i, INa).Text = row("ItemName").ToString()
            grd.Cell(i, SNr).Text = row("SerialNo").ToString()
            grd.Cell(i, HSN).Text = row("HSNCode").ToString()
            grd.Cell(i, QtyIn).Text = Round(Val(row("QtyIN")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, QtyOut).Text = Round(Val(row("QtyOut")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, FreeIn).Text = Round(Val(row("FreeIn")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, FreeOut).Text = Round(Val(row("FreeOut")), GQtyRound).ToString(FixQFormat)
            grd.Cell(i, PRate).Text = Round(Val(row("PRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, CRat).Text = Round(Val(row("CRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, SRat).Text = Round(Val(row("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, MRP).Text = Round(Val(row("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(i, GroAmt).Text = Round(Val(row("GrossAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, DisPer).Text = Val(row("DiscountPer")).ToString("0.00")
            grd.Cell(i, DisAmt).Text = Val(row("DiscountAmt")).ToString("0.00")
            ' The expiry date is copied as its raw string, with no date format applied.
            grd.Cell(i, EXD).Text = row("ExpDate").ToString()
            grd.Cell(i, Amt).Text = Round(Val(row("Amount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, txbl).Text = Round(Val(row("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, Ntxbl).Text = Round(Val(row("NonTaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Tax percentages use a fixed "0.00" format, while their amounts use the currency
            ' rounding and format.
            grd.Cell(i, CPer).Text = Val(row("CGSTPer")).ToString("0.00")
            grd.Cell(i, CAmt).Text = Round(Val(row("CGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, SPer).Text = Val(row("SGSTPer")).ToString("0.00")
            grd.Cell(i, SAmt).Text = Round(Val(row("SGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, IPer).Text = Val(row("IGSTPer")).ToString("0.00")
            grd.Cell(i, IAmt).Text = Round(Val(row("IGSTAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CSPer).Text = Val(row("CessPer")).ToString("0.00")
            grd.Cell(i, CSAmt).Text = Round(Val(row("CessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, CCPer).Text = Val(row("CCessPer")).ToString("0.00")
            grd.Cell(i, CCAmt).Text = Round(Val(row("CCessAmt")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, FCPer).Text = Val(row("FloodCessPer")).ToString("0.00")
            grd.Cell(i, FCAmt).Text = Round(Val(row("FloodCessAmt")), GCurrencyRound).ToString(FixCFormat)
            ' The overall tax percent is shown unformatted, unlike the split percentages above.
            grd.Cell(i, TPer).Text = Val(row("TaxPer")).ToString()
            grd.Cell(i, TaxAmt).Text = Round(Val(row("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
            grd.Cell(i, NetAmt).Text = Round(Val(row("NetAmt")), GCurrencyRound).ToString(FixCFormat)
            ' Flag columns are stored as the text form of their values.
            grd.Cell(i, TaxInc).Text = row("TaxInclusive").ToString()
            grd.Cell(i, PInc).Text = row("PIncl").ToString()
            grd.Cell(i, SInc).Text = row("SIncl").ToString()
            grd.Cell(i, Exp).Text = row("blnExp").ToString()
            grd.Cell(i, Slb).Text = row("blnSlab").ToString()
            grd.Cell(i, ItTp).Text = row("ItemType").ToString()
            ' Actual quantity, stock on hand and unit may be NULL; those cells are then left as
            ' they were.
            If Not IsDBNull(row("ActQty")) Then
                grd.Cell(i, AQt).Text = Val(row("ActQty")).ToString()
            End If
            If Not IsDBNull(row("SOH")) Then
                grd.Cell(i, SOH).Text = Val(row("SOH")).ToString()
            End If
            If Not IsDBNull(row("Unit")) Then
                grd.Cell(i, Unt).Text = row("Unit").ToString()
            End If
            ' i moves by one per detail row, so grid row i holds the i-th row in SlNo order.
            i += 1
        Next
        ' The flag is cleared even when no detail rows were found.
        flgLoad = False
    End Sub

#End Region

End Class
