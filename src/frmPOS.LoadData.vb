' LoadData shows a saved sale on the POS form, identified by its invoice id. It calls NewEntry
' first, then reads one header row from tblSales into the form's text boxes, labels and combo
' boxes. It then reads the detail rows from tblSalesDetails, in serial-number order, into the
' grid, one grid row per detail row. The iLoad flag is True while the header values are written
' and is cleared after both loops. The Cancelled value read from the header decides whether a
' message is shown once loading ends.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form


    Public Sub LoadData(ByVal ID As Int32)
        Dim Qry As String
        Dim Dt As DataSet
        Dim r As DataRow
        Dim i As Integer, l As Integer
        ' NewEntry runs before any value is read, so the loaded values are written over whatever
        ' state it leaves. The grid rows added later are counted on top of the row count it
        ' leaves.
        NewEntry()
        Qry = "SELECT [InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType],[BillType],[State],[TaxMode]," & _
            "[LedgerId],[Party],[Qty],[Free],[GrossAmt],[ItemDiscount],[Amount],[CGSTAmt],[SGSTAmt]," & _
            "[IGSTAmt],[CessAmt],[TaxAmt],[NetAmt],[DiscountPer],[Discount],[OtherExpense],[RoundOff]," & _
            "[SalesManId],[SalesMan],[TaxableAmt],[NonTaxableAmt],[InvDisPer],[InvDiscount],[BillAmt],[Narration],[Supply],[Cancelled],[Cash]," & _
            "[CardAmount],[UPIAmount],[Balance],[BankLedgerId],[BankLedger],[PayMethod],[Address],[MobileNo],[PartyGSTIN],[PrevBalance]," & _
            "[CurrBalance],[QuickReceipt],[PartyDiscount],[PartyDisPer],[UserId],[Date],[Processed] FROM [tblSales] WHERE [InvId]=" & ID

        ' ID is joined into the WHERE clause as text. If no tblSales row matches, the loop below
        ' does nothing and the header controls keep the values NewEntry left.
        Dt = obj.ExcuteSelectQuery(Qry)
        ' If more than one row matched, each later row would overwrite the earlier one's values.
        ' iLoad is set inside the loop, so with no header row it keeps its earlier value until it
        ' is cleared at the end.
        For Each r In Dt.Tables(0).Rows
            iLoad = True
            dtpDate.Value = CDate(r.Item("InvDate").ToString())
            txtInvNo.Text = r.Item("InvNo").ToString()
            cboMOP.Text = r.Item("MOP").ToString()
            cboTaxType.Text = r.Item("TaxType").ToString()
            cboBillType.Text = r.Item("BillType").ToString()
            cboState.Text = r.Item("State").ToString()
            lblSupply.Text = r.Item("Supply").ToString()
            ' Val turns the column into a Double, and the "0.00" format pads it to two decimals,
            ' so 12.5 shows as "12.50".
            lblQty.Text = Val(r.Item("Qty")).ToString("0.00")
            lblFree.Text = Val(r.Item("Free")).ToString("0.00")
            lblGrossAmt.Text = Val(r.Item("GrossAmt")).ToString("0.00")
            lblItemDiscount.Text = Val(r.Item("ItemDiscount")).ToString("0.00")
            lblAmount.Text = Val(r.Item("Amount")).ToString("0.00")
            lblCGSTAmt.Text = Val(r.Item("CGSTAmt")).ToString("0.00")
            lblSGSTAmt.Text = Val(r.Item("SGSTAmt")).ToString("0.00")
            lblIGSTAmt.Text = Val(r.Item("IGSTAmt")).ToString("0.00")
            lblCessAmt.Text = Val(r.Item("CessAmt")).ToString("0.00")
            lblTaxAmt.Text = Val(r.Item("TaxAmt")).ToString("0.00")
            lblTaxableAmt.Text = Val(r.Item("TaxableAmt")).ToString("0.00")
            lblNonTaxAmt.Text = Val(r.Item("NonTaxableAmt")).ToString("0.00")
            lblNetAmt.Text = Val(r.Item("NetAmt")).ToString("0.00")
            ' DiscountPer is assigned without a format, and so is RoundOff below, so 5 shows as
            ' "5" rather than "5.00".
            txtDisPer.Text = Val(r.Item("DiscountPer"))
            txtDiscount.Text = Val(r.Item("Discount")).ToString("0.00")
            txtOtherExpense.Text = Val(r.Item("OtherExpense")).ToString("0.00")
            txtRoundOff.Text = Val(r.Item("RoundOff"))
            txtNarration.Text = r.Item("Narration").ToString()
            cboSalesMan.Text = r.Item("SalesMan").ToString
            lblTotal.Text = Val(r.Item("BillAmt")).ToString("0.00")
            lblTotal.Tag = Val(r.Item("BillAmt")).ToString
            ' On a Credit bill the party name is always shown. Otherwise the "<GENERAL CUSTOMER>"
            ' placeholder is skipped and the box keeps its reset text. The ledger id goes into the
            ' Tag in both cases.
            If r.Item("MOP").ToString() = "Credit" Then
                txtParty.Text = r.Item("Party").ToString
            Else
                If r.Item("Party").ToString <> "<GENERAL CUSTOMER>" Then txtParty.Text = r.Item("Party").ToString
            End If
            txtParty.Tag = r.Item("LedgerID").ToString
            lblCash.Text = Val(r.Item("Cash")).ToString("0.00")
            lblCardAmount.Text = Val(r.Item("CardAmount")).ToString("0.00")
            lblBalance.Text = Val(r.Item("Balance")).ToString("0.00")
            lblBankLedger.Text = r.Item("BankLedger").ToString()
            lblBankLedger.Tag = r.Item("BankLedgerId").ToString()
            txtAddress.Text = r.Item("Address").ToString
            txtMobileNo.Text = r.Item("MobileNo").ToString
            ' Cancelled receives the column's text. The If at the end converts it to Boolean, so
            ' it must hold text such as "True" or "False".
            Cancelled = r.Item("Cancelled").ToString
            txtPartyGSTIN.Text = r.Item("PartyGSTIN").ToString
            lblPrevBalance.Text = r.Item("PrevBalance").ToString
            lblCurrBalance.Text = r.Item("CurrBalance").ToString
            cboSalesMan.Tag = r.Item("SalesManId").ToString()
            ' Any exception while reading PayMethod or UPIAmount is swallowed, and those two
            ' labels keep their previous values.
            Try
                lblPayMethod.Text = r.Item("PayMethod").ToString
                lblUPIAmount.Text = Val(r.Item("UPIAmount")).ToString("0.00")
            Catch ex As Exception
                'do nothing
            End Try
            ' These nullable columns are written only when not DBNull, so a null leaves the
            ' control as it was. The amount is rounded to GCurrencyRound decimals before
            ' FixCFormat is applied.
            If Not IsDBNull(r.Item("QuickReceipt")) Then
                txtQuickReceipt.Text = Math.Round(Val(r.Item("QuickReceipt")), GCurrencyRound).ToString(FixCFormat)
            End If
            If Not IsDBNull(r.Item("InvDisPer")) Then
                txtInvDisPer.Text = Val(r.Item("InvDisPer"))
            End If
            If Not IsDBNull(r.Item("InvDiscount")) Then
                txtInvDiscount.Text = Math.Round(Val(r.Item("InvDiscount")), GCurrencyRound).ToString(FixCFormat)
            End If
            If Not IsDBNull(r.Item("PartyDiscount")) Then
                ' The column text is converted implicitly to Boolean for the checkbox.
                chkPartyDiscount.Checked = r.Item("PartyDiscount").ToString
            End If
            If Not IsDBNull(r.Item("PartyDisPer")) Then
                lblPartyDisPer.Text = Val(r.Item("PartyDisPer"))
            End If
        Next
        ' ORDER BY SlNo makes the grid rows follow the stored line order.
        Qry = "SELECT [SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[HSNCode],[Qty],[Free],[PRate],[Rate]," & _
                    "[CRate],[MRP],[GrossAmt],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[ItemDiscountPer],[ItemDiscount]," & _
                    "[ExpDate],[Amount] ,[TaxableAmt],[NonTaxable],[TaxPer],[TaxAmount],[NetAmt],[blnTaxInc],[blnExp],[blnSlab],[Unit] FROM [tblSalesDetails]" & _
                    " WHERE [InvId]=" & ID & " ORDER BY [SlNo]"
        Dt = obj.ExcuteSelectQuery(Qry)
        i = 1
        ' All detail rows are added to the grid in one step, and writing starts at row 1. With
        ' three detail rows the grid gains three rows, and i runs through 1, 2 and 3.
        l = Dt.Tables(0).Rows.Count
        grd.Rows += l
        For Each r In Dt.Tables(0).Rows
            With grd
                .Cell(i, BId).Text = r.Item("BatchId").ToString()
                .Cell(i, BCT).Text = r.Item("BatchType").ToString()
                .Cell(i, BCo).Text = r.Item("BatchCode").ToString()
                .Cell(i, IId).Text = r.Item("ItemId").ToString()
                .Cell(i, ICo).Text = r.Item("ItemCode").ToString()
                .Cell(i, INa).Text = r.Item("ItemName").ToString()
                .Cell(i, INa).Text = r.Item("ItemName").ToString()
                .Cell(i, HSN).Text = r.Item("HSNCode").ToString()
                .Cell(i, Qty).Text = r.Item("Qty").ToString()
                .Cell(i, Free).Text = r.Item("Free").ToString()
                .Cell(i, unt).Text = r.Item("Unit").ToString
                .Cell(i, prt).Text = r.Item("PRate").ToString()
                .Cell(i, Rat).Text = r.Item("Rate").ToString()
                .Cell(i, MRP).Text = r.Item("MRP").ToString()
                .Cell(i, CRat).Text = r.Item("CRate").ToString()
                ' The raw column value is rounded to GCurrencyRound decimals but not padded. With
                ' 2 decimals, 123.456 shows as "123.46" and 100 shows as "100", unlike the "0.00"
                ' columns below.
                .Cell(i, groAmt).Text = Math.Round(r.Item("GrossAmt"), GCurrencyRound)
                .Cell(i, DisPer).Text = Val(r.Item("ItemDiscountPer")).ToString("0.00")
                .Cell(i, DisAmt).Text = Math.Round(r.Item("ItemDiscount"), GCurrencyRound)
                .Cell(i, EXD).Text = r.Item("ExpDate").ToString()
                .Cell(i, Amt).Text = Math.Round(r.Item("Amount"), GCurrencyRound)
                .Cell(i, txbl).Text = Math.Round(r.Item("TaxableAmt"), GCurrencyRound)
                .Cell(i, Ntxbl).Text = Math.Round(r.Item("NonTaxable"), GCurrencyRound)
                .Cell(i, CPer).Text = Val(r.Item("CGSTPer")).ToString("0.00")
                .Cell(i, CAmt).Text = Val(r.Item("CGSTAmt")).ToString("0.00")
                .Cell(i, SPer).Text = Val(r.Item("SGSTPer")).ToString("0.00")
                .Cell(i, SAmt).Text = Val(r.Item("SGSTAmt")).ToString("0.00")
                .Cell(i, IPer).Text = Val(r.Item("IGSTPer")).ToString("0.00")
                .Cell(i, IAmt).Text = Val(r.Item("IGSTAmt")).ToString("0.00")
                .Cell(i, CSPer).Text = Val(r.Item("CessPer")).ToString("0.00")
                .Cell(i, CSAmt).Text = Val(r.Item("CessAmt")).ToString("0.00")
                .Cell(i, CCPer).Text = Val(r.Item("CCessPer")).ToString("0.00")
                .Cell(i, CCAmt).Text = Val(r.Item("CCessAmt")).ToString("0.00")
                ' TaxPer and the three flag columns are copied as plain text with no numeric
                ' formatting.
                .Cell(i, TPer).Text = r.Item("TaxPer").ToString
                .Cell(i, TaxAmt).Text = Math.Round(r.Item("TaxAmount"), GCurrencyRound)
                .Cell(i, NetAmt).Text = Math.Round(r.Item("NetAmt"), GCurrencyRound)
                .Cell(i, taxInc).Text = r.Item("blnTaxInc").ToString
                .Cell(i, Exp).Text = r.Item("blnExp").ToString
                .Cell(i, Slb).Text = r.Item("blnSlab").ToString
                i += 1
            End With
        Next
        ' iLoad is cleared only after both the header and the grid have been filled. The
        ' cancellation message comes last, once the whole bill is visible.
        iLoad = False
        If Cancelled Then MsgBox("This Bill is Cancelled")
    End Sub

End Class
