' Works out the money figures for each item row of a point-of-sale bill grid, totals them into the
' form's summary labels, and sets the bill's GST return category. A KeyUp on the quantity, rate or
' discount-amount column calls Calculation for that row. Calculation may first refresh the row's
' tax percentages through Slab, then fills the amount cells and calls Summation, which rebuilds
' every total and ends with BillType. All values move as text through grid cells and labels and
' are read back with Val, so each step relies on the cells the step before it wrote. NewEntry
' clears the grid and totals for a new invoice number.
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' e is the grid row index. Each value is written as rounded text and read back with Val, so
    ''' each step works from the already rounded figure of the step before.
    ''' </summary>
    Public Sub Calculation(ByVal e As Integer)
        ' Slab runs only for rows whose Slb cell is "True". It runs before Rate is summed so that
        ' the percentages it writes are the ones used below.
        If grd.Cell(e, Slb).Text = "True" Then
            Slab(grd.Cell(e, HSN).Text, Val(grd.Cell(e, Rat).Text), e)
        End If
        Dim Rate As Double
        ' For example, qty 2 at rate 59 gives a gross of 118.00. Math.Round without a mode rounds
        ' midpoints to even.
        grd.Cell(e, groAmt).Text = Math.Round(Val(grd.Cell(e, Qty).Text) * Val(grd.Cell(e, Rat).Text), GCurrencyRound).ToString("0.00")
        If grd.Cell(e, taxInc).Text = "True" Then
            ' Rate is the sum of the five percentage columns. Tax here is already inside the
            ' amount, so it is taken out as Amt*Rate/(100+Rate): Amt 118 at Rate 18 gives tax
            ' 18.00 and taxable 100.00.
            Rate = Val(grd.Cell(e, IPer).Text) + Val(grd.Cell(e, CPer).Text) + Val(grd.Cell(e, SPer).Text) + Val(grd.Cell(e, CSPer).Text) + Val(grd.Cell(e, CCPer).Text)
            grd.Cell(e, Amt).Text = Math.Round(Val(grd.Cell(e, groAmt).Text) - Val(grd.Cell(e, DisAmt).Text), GCurrencyRound).ToString("0.00")
            grd.Cell(e, TaxAmt).Text = Math.Round(Val(grd.Cell(e, Amt).Text) * Rate / (100 + Rate), GCurrencyRound).ToString("0.00")
            grd.Cell(e, txbl).Text = Math.Round(Val(grd.Cell(e, Amt).Text) - Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound).ToString("0.00")
            ' A row with a total rate of 0 puts its whole taxable value into Ntxbl. Any taxed row
            ' puts 0 there.
            If Rate = 0 Then
                grd.Cell(e, Ntxbl).Text = Math.Round(Val(grd.Cell(e, txbl).Text), GCurrencyRound).ToString("0.00")
            Else
                grd.Cell(e, Ntxbl).Text = 0
            End If
        End If
        ' If taxInc is neither "True" nor "False", neither block runs. Amt, TaxAmt, txbl and Ntxbl
        ' then keep their old values, while the lines below still recompute from the old txbl.
        If grd.Cell(e, taxInc).Text = "False" Then
            Rate = Val(grd.Cell(e, IPer).Text) + Val(grd.Cell(e, CPer).Text) + Val(grd.Cell(e, SPer).Text) + Val(grd.Cell(e, CSPer).Text) + Val(grd.Cell(e, CCPer).Text)
            grd.Cell(e, Amt).Text = Math.Round(Val(grd.Cell(e, groAmt).Text) - Val(grd.Cell(e, DisAmt).Text), GCurrencyRound).ToString("0.00")
            ' Tax is added on top of the amount: Amt 100 at Rate 18 gives tax 18.00, and taxable
            ' stays 100.00.
            grd.Cell(e, TaxAmt).Text = Math.Round(Val(grd.Cell(e, Amt).Text) * Rate / 100, GCurrencyRound).ToString("0.00")
            grd.Cell(e, txbl).Text = Math.Round(Val(grd.Cell(e, Amt).Text), GCurrencyRound).ToString("0.00")
            If Rate = 0 Then
                grd.Cell(e, Ntxbl).Text = Math.Round(Val(grd.Cell(e, txbl).Text), GCurrencyRound).ToString("0.00")
            Else
                grd.Cell(e, Ntxbl).Text = 0
            End If
        End If
        ' Each component is rounded on its own from the taxable value, so their sum can differ
        ' from TaxAmt by a rounding step.
        grd.Cell(e, IAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, IPer).Text) / 100, GCurrencyRound).ToString("0.00")
        grd.Cell(e, CAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CPer).Text) / 100, GCurrencyRound).ToString("0.00")
        grd.Cell(e, SAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, SPer).Text) / 100, GCurrencyRound).ToString("0.00")
        grd.Cell(e, CSAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CSPer).Text) / 100, GCurrencyRound).ToString("0.00")
        grd.Cell(e, CCAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) * Val(grd.Cell(e, CCPer).Text) / 100, GCurrencyRound).ToString("0.00")
        ' Net is taxable plus tax. For tax-inclusive rows this gives back Amt; otherwise it adds
        ' the tax. Only this line rounds midpoints away from zero.
        grd.Cell(e, NetAmt).Text = Math.Round(Val(grd.Cell(e, txbl).Text) + Val(grd.Cell(e, TaxAmt).Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        Summation()
    End Sub

    ''' <summary>
    ''' Reads lblTotal, so it must run after Summation has set the final total. A party with a GSTIN
    ''' but an empty party name leaves cboBillType unchanged.
    ''' </summary>
    Public Sub BillType()
        If cboTaxType.Text = "<NONE>" Then
            cboBillType.Text = "NONE"
        Else
            If PartyGSTIN = "" Then
                ' With no GSTIN, a total of 250000 shipped to another state gives B2CL. The same
                ' total within the company's state gives B2CS.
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
    ''' The query joins the HSN header and detail tables and keeps detail rows whose From..To band
    ''' holds the rate. Quotes in the code are doubled to fit the string literal. If several rows
    ''' match, the last one wins; if none match, the percentages are left as they were.
    ''' </summary>
    Public Sub Slab(ByVal HSNCode As String, ByVal Rate As Double, ByVal e As Integer)
        Dim dt As DataTable = obj.GetDataTable("SELECT [tblHSNDetails].[SlabId],[tblHSNDetails].[IGST],[tblHSNDetails].[CGST],[tblHSNDetails].[SGST] FROM [tblHSN],[tblHSNDetails] WHERE [tblHSN].[HSNId]=[tblHSNDetails].[HSNId] AND [tblHSNDetails].[From]<=" & Rate & " AND [tblHSNDetails].[To]>=" & Rate & " AND [tblHSN].[HSNCode]='" & Replace(HSNCode, "'", "''") & "'", False)
        For Each R As DataRow In dt.Rows
            ' TPer always gets the full IGST figure. Within the company's state, CGST and SGST are
            ' used and IGST is set to 0; otherwise only IGST is used.
            If cboTaxType.Text = "GST" Then
                grd.Cell(e, TPer).Text = (R("IGST")).ToString
                If cboState.Text = GCompanyState Then
                    grd.Cell(e, CPer).Text = (R("CGST")).ToString
                    grd.Cell(e, SPer).Text = (R("SGST")).ToString
                    grd.Cell(e, IPer).Text = 0
                Else
                    grd.Cell(e, CPer).Text = 0
                    grd.Cell(e, SPer).Text = 0
                    grd.Cell(e, IPer).Text = (R("IGST")).ToString
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every total is reset to 0 and rebuilt from the grid, so repeated calls never double-count.
    ''' </summary>
    Public Sub Summation()
        lblQty.Text = 0
        lblFree.Text = 0
        lblGrossAmt.Text = 0
        lblTaxAmt.Text = 0
        lblItemDiscount.Text = 0
        lblAmount.Text = 0
        lblNetAmt.Text = 0
        lblTotal.Text = 0
        lblCGSTAmt.Text = 0
        lblSGSTAmt.Text = 0
        lblIGSTAmt.Text = 0
        lblCessAmt.Text = 0
        lblTaxableAmt.Text = 0
        lblNonTaxAmt.Text = 0
        ' Skips row 0 and the last row, the same range F8 may delete. With only two rows, the loop
        ' body never runs.
        For e As Integer = 1 To grd.Rows - 2
            ' The quantity total includes free quantity, which is also kept separately in lblFree.
            lblQty.Text = Val(lblQty.Text) + Val(grd.Cell(e, Qty).Text) + Val(grd.Cell(e, Free).Text)
            lblFree.Text = Val(lblFree.Text) + Val(grd.Cell(e, Free).Text)
            lblGrossAmt.Text = Val(lblGrossAmt.Text) + Val(grd.Cell(e, groAmt).Text)
            lblItemDiscount.Text = Val(lblItemDiscount.Text) + Val(grd.Cell(e, DisAmt).Text)
            lblAmount.Text = Val(lblAmount.Text) + Val(grd.Cell(e, Amt).Text)
            lblCGSTAmt.Text = Val(lblCGSTAmt.Text) + Val(grd.Cell(e, CAmt).Text)
            lblSGSTAmt.Text = Val(lblSGSTAmt.Text) + Val(grd.Cell(e, SAmt).Text)
            lblIGSTAmt.Text = Val(lblIGSTAmt.Text) + Val(grd.Cell(e, IAmt).Text)
            lblCessAmt.Text = Val(lblCessAmt.Text) + Val(grd.Cell(e, CSAmt).Text) + Val(grd.Cell(e, CCAmt).Text)
            lblTaxAmt.Text = Val(lblTaxAmt.Text) + Val(grd.Cell(e, TaxAmt).Text)
            ' Only rows with a nonzero TPer add to the taxable total, while every row adds its
            ' Ntxbl.
            If Val(grd.Cell(e, TPer).Text) <> 0 Then lblTaxableAmt.Text = Val(lblTaxableAmt.Text) + Val(grd.Cell(e, txbl).Text)
            lblNonTaxAmt.Text = Val(lblNonTaxAmt.Text) + Val(grd.Cell(e, Ntxbl).Text)
            lblNetAmt.Text = Val(lblNetAmt.Text) + Val(grd.Cell(e, NetAmt).Text)
        Next
        ' The party discount overwrites any typed discount: net 1000 at 5% gives 50.00.
        If chkPartyDiscount.Checked Then txtDiscount.Text = Math.Round((Val(lblNetAmt.Text) * Val(lblPartyDisPer.Text) / 100), 2).ToString("0.00")

        ' This uses the unrounded running sum in lblNetAmt, because that label is only rounded
        ' further down.
        lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        lblTotal.Text = Math.Round(Val(lblTotal.Text), GBillAmtRound, MidpointRounding.AwayFromZero).ToString(FixBFormat)
        ' Auto round-off leaves out the old round-off and rounds to a whole number: 1234.56
        ' becomes 1235.00 with a round-off of 0.44, and 1234.50 rounds away from zero to 1235.00.
        If GAutoRoundoff = True Then
            lblTotal.Text = Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text)
            Dim TotAmt As Double = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text), 0, MidpointRounding.AwayFromZero)
            txtRoundOff.Text = (TotAmt - Val(lblTotal.Text)).ToString("0.00")
            lblTotal.Text = TotAmt.ToString("0.00")
        End If
        lblQty.Text = Math.Round(Val(lblQty.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblFree.Text = Math.Round(Val(lblFree.Text), GQtyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblGrossAmt.Text = Math.Round(Val(lblGrossAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblItemDiscount.Text = Math.Round(Val(lblItemDiscount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblAmount.Text = Math.Round(Val(lblAmount.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblCGSTAmt.Text = Math.Round(Val(lblCGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblSGSTAmt.Text = Math.Round(Val(lblSGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblIGSTAmt.Text = Math.Round(Val(lblIGSTAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblCessAmt.Text = Math.Round(Val(lblCessAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblTaxAmt.Text = Math.Round(Val(lblTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblTaxableAmt.Text = Math.Round(Val(lblTaxableAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblNonTaxAmt.Text = Math.Round(Val(lblNonTaxAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        lblNetAmt.Text = Math.Round(Val(lblNetAmt.Text), GCurrencyRound, MidpointRounding.AwayFromZero).ToString("0.00")
        BillType()
    End Sub

    ''' <summary>
    ''' F3 in the item-code column opens the item window as an MDI child, passing this form to
    ''' LoadWindow.
    ''' </summary>
    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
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
            ' F8 never deletes row 0 or the last row. The totals are rebuilt after the delete.
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
                grd.Row(grd.ActiveCell.Row).Delete()
                Summation()
            End If
        End If
    End Sub

    ''' <summary>
    ''' KeyUp fires for every key, not only Enter, so totals refresh as the user types in the
    ''' watched columns.
    ''' </summary>
    Private Sub grd_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter in the tax-amount column ends the row: the scan box (barcode mode) or the
            ' item-code box is cleared and focused for the next item.
            If grd.ActiveCell.Col = TaxAmt Then
                If BarCode = True Then
                    txtBatchCode.Text = ""
                    txtBatchCode.Focus()
                Else
                    txtItemCode.Text = ""
                    txtItemCode.Focus()
                End If
            End If
        End If
        ' On the discount-amount column, Calculation runs first and CalculateRevDis after it, in
        ' that order.
        If grd.ActiveCell.Col = Qty Or grd.ActiveCell.Col = Rat Or grd.ActiveCell.Col = DisAmt Then
            Calculation(grd.ActiveCell.Row)
        End If
        If grd.ActiveCell.Col = DisPer Then
            CalculateDisPer(grd.ActiveCell.Row)
        End If
        If grd.ActiveCell.Col = DisAmt Then
            CalculateRevDis(grd.ActiveCell.Row)
        End If
        If grd.ActiveCell.Col = Free Then
            Summation()
        End If
    End Sub

    Public Sub NewEntry()
        ' Setting Rows to 1 and then 2 drops every item row and leaves a single empty entry row.
        grd.Rows = 1
        grd.Rows = 2
        lblQty.Text = "0.00"
        lblFree.Text = "0.00"
        lblGrossAmt.Text = "0.00"
        lblItemDiscount.Text = "0.00"
        lblAmount.Text = "0.00"
        lblCGSTAmt.Text = "0.00"
        lblSGSTAmt.Text = "0.00"
        lblIGSTAmt.Text = "0.00"
        lblCessAmt.Text = "0.00"
        lblTaxAmt.Text = "0.00"
        lblTaxableAmt.Text = "0.00"
        lblNonTaxAmt.Text = "0.00"
        lblNetAmt.Text = "0.00"
        lblSOH.Text = "0.00"
        txtOtherExpense.Text = "0.00"
        txtDisPer.Text = "0.00"
        txtDiscount.Text = "0.00"
        txtInvDisPer.Text = "0.00"
        txtInvDiscount.Text = "0.00"
        txtRoundOff.Text = "0.00"
        lblTotal.Text = "0.00"
        txtNarration.Text = ""
        Dim m As Integer
        ' The next voucher number comes from obj.GetVchID and gets the POS prefix.
        m = obj.GetVchID("AN", "tblSales", VchType)
        txtInvNo.Text = GPrefixPOS & m.ToString
        cboMOP.Text = GDefaultMOPPOS
        dtpDate.Focus()
        txtItemCode.Text = ""
        lblCash.Text = "0.00"
        lblBalance.Text = "0.00"
        lblCardAmount.Text = "0.00"
        lblBankLedger.Text = "BANK"
        lblBankLedger.Tag = "4"
        lblSupply.Text = "INTRASTATE"
        txtParty.Text = ""
        txtParty.Tag = ""
        txtMobileNo.Text = ""
        txtAddress.Text = ""
        txtPartyGSTIN.Text = ""
        Cancelled = False
        lblPrevBalance.Text = "0"
        lblCurrBalance.Text = "0"
        cboSalesMan.Tag = "0"
        lblTotal.Tag = "0"
        If GLockMixedMode Then cboMOP.SelectedIndex = 2
        txtQuickReceipt.Text = "0.00"
        lblLedgerBalance.Text = ""
        isCashDesk = False
        chkPartyDiscount.Checked = False
        lblPartyDisPer.Text = "0"
        strSql = ""
        ' Any exception from setting the date is ignored, and the picker keeps its current value.
        Try
            dtpDate.Value = LoginDate
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' These header controls share a single key handler, SetFocus.
    ''' </summary>
    Private Sub SF_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpDate.KeyDown, txtInvNo.KeyDown, _
        cboMOP.KeyDown, cboTaxType.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyDown
        ' F3 opens the customer form in modal mode to add a new party.
        If e.KeyCode = Keys.F3 Then
            Dim frm As New frmParty
            frm.LoadWindow("Customer", False, 0, True, Me)
            frm.ShowDialog()
        End If
        ' F4 opens an existing customer only when the party text is filled and its Tag gives a
        ' nonzero ID. Conversion errors leave ID at 0.
        If e.KeyCode = Keys.F4 Then
            Dim ID As Integer = 0
            Try
                If txtParty.Text <> "" Then ID = Val(txtParty.Tag)
            Catch ex As Exception
            End Try
            If ID <> 0 Then
                Dim frm As New frmParty
                frm.LoadWindow("Customer", True, ID, True, Me)
                frm.ShowDialog()
            End If
        End If
        ' Enter or Tab jumps to the entry row's barcode or item-code column, depending on the
        ' BarCode flag.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If BarCode = True Then
                grd.Cell(grd.Rows - 1, BCo).SetFocus()
            Else
                grd.Cell(grd.Rows - 1, ICo).SetFocus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exit Function returns the default False, so the check is skipped unless the payment mode is
    ''' Credit and a positive limit is set.
    ''' </summary>
    Public Function CreditManager(LID As Integer) As Boolean
        If cboMOP.Text <> "Credit" Then Exit Function
        If CreditLimit <= 0 Then Exit Function
        ' Balance is credits minus debits for this ledger. Any error while reading it, such as a
        ' NULL sum when there are no entries, is swallowed and leaves TotCrAmt at 0.
        Dim m As String = "SELECT SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountC])- SUM([AmountD]) AS Balance FROM [tblAccounts] WHERE [CrLID]=" & LID
        Dim TotCrAmt As Double, dt As DataTable = obj.GetDataTable(m, False)
        For Each R As DataRow In dt.Rows
            Try
                TotCrAmt += Val(R("Balance"))
            Catch ex As Exception
            End Try
        Next
        ' The comparison is strict: a balance of 8000 plus a bill of 3000 against a 10000 limit
        ' gives 11000, which fails with a message and returns True, while reaching the limit
        ' exactly is allowed.
        If TotCrAmt + Val(lblTotal.Text) > CreditLimit Then
            MsgBox("Credit Limit Exceeded !!!")
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Both save buttons come here. SaveBill is called only while Savings is not True.
    ''' </summary>
    Private Sub Save(sender As System.Object, e As System.EventArgs) Handles btnSave.Click, SaveToolStripButton.Click
        If Savings = True Then
        Else
            SaveBill()
        End If
    End Sub

End Class
