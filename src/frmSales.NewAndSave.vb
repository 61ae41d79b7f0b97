' Resets the sales form for a new invoice, handles keyboard shortcuts on the header fields, checks
' a customer's credit limit and starts a save. NewEntry clears the item grid and every total, then
' takes the next voucher number from obj.GetVchID for the current VchType. For the Sales,
' PettySales and Service types it wraps that number in the matching prefix and suffix and sets
' that type's default payment mode. CreditManager returns True only when a Credit bill would push
' the ledger's outstanding balance over CreditLimit. Save calls SaveBill only while Savings is not
' set.
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form




    Sub NewEntry()
        ' Shrinking to 1 row and then growing to 2 drops all item rows, leaving the top row plus
        ' one blank entry row at index grd.Rows - 1.
        grd.Rows = 1
        grd.Rows = 2

        lblQty.Text = Val("0").ToString(FixQFormat)
        lblFree.Text = Val("0").ToString(FixQFormat)
        lblGrossAmt.Text = Val("0").ToString(FixCFormat)
        lblItemDiscount.Text = "0.00"
        lblAmount.Text = Val("0").ToString(FixCFormat)
        lblCGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblSGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblIGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblCessAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxableAmt.Text = Val("0").ToString(FixCFormat)
        lblNonTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblNetAmt.Text = Val("0").ToString(FixCFormat)
        lblSOH.Text = Val("0").ToString(FixQFormat)

        txtOtherExpense.Text = "0.00"
        txtDisPer.Text = "0.00"
        txtDiscount.Text = "0.00"
        txtInvDisPer.Text = "0.00"
        txtInvDiscount.Text = "0.00"
        txtRoundOff.Text = "0.00"
        lblTotal.Text = Val("0").ToString(FixBFormat)
        txtNarration.Text = ""

        cboPriceList.SelectedIndex = 0

        ' Any other VchType keeps the bare number and leaves cboMOP unchanged. For example, ID 15
        ' with prefix P and suffix X shows as P15X.
        Dim ID As Integer = obj.GetVchID("AN", "tblSales", VchType)
        txtInvNo.Text = ID.ToString()
        If VchType = "Sales" Then
            txtInvNo.Text = GPrefixSales & ID.ToString() & GSuffixSales
            cboMOP.Text = GDefaultMOPSales
        End If
        If VchType = "PettySales" Then
            txtInvNo.Text = GPrefixPettySales & ID.ToString() & GSuffixPettySales
            cboMOP.Text = GDefaultMOPPettySales
        End If
        If VchType = "Service" Then
            txtInvNo.Text = GPrefixService & ID.ToString() & GSuffixService
            cboMOP.Text = GDefaultMOPService
        End If

        ' The date gets focus first. If BarCode is set, focus moves to the barcode cell; otherwise
        ' it moves to the item cell only when GSetFocusonItem is set, so the date can keep focus.
        dtpDate.Focus()
        If BarCode Then
            grd.Cell(grd.Rows - 1, BCo).SetFocus()

        Else
            If GSetFocusonItem Then grd.Cell(grd.Rows - 1, ICo).SetFocus()
        End If

        lblCash.Text = "0.00"
        lblBalance.Text = "0.00"
        lblCardAmount.Text = "0.00"
        lblBankLedger.Text = "BANK"
        lblBankLedger.Tag = "4" '4->BANK As In Group-All Master Table
        lblPayMethod.Text = "Cash"
        lblUPIAmount.Text = "0.00"
        lblSupply.Text = "INTRASTATE"
        txtParty.Text = ""
        txtParty.Tag = ""
        txtAddress.Text = ""
        txtMobileNo.Text = ""
        Cancelled = False
        lblPrevBalance.Text = "0"
        lblCurrBalance.Text = "0"
        ' This overrides the type's default payment mode set above with the third list entry.
        If GLockMixedMode Then cboMOP.SelectedIndex = 2
        lblTotal.Tag = "0"
        isCashDesk = False
        strSql = ""
        cboSalesMan.Tag = "0"
        txtDeliveryAddress.Text = ""
        txtPlaceOfSupply.Text = ""
        txtVehicleNo.Text = ""
        txtQuickReceipt.Text = "0.00"
        lblLedgerBalance.Text = ""
        chkPartyDiscount.Checked = False
        lblPartyDisPer.Text = "0"
        lblProfit.Text = "0.00"

        ' If LoginDate cannot be assigned to the picker, the exception is ignored and the picker
        ' keeps its previous date.
        Try
            dtpDate.Value = LoginDate
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SF_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtInvNo.KeyDown, dtpDate.KeyDown, cboTaxType.KeyDown, cboMOP.KeyDown, cboTaxMode.KeyDown

        SetFocus(e)
    End Sub

    Private Sub txtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim F As New frmParty
            F.LoadWindow("Customer", False, 0, True, Me)
            F.ShowDialog()
        End If

        If e.KeyCode = Keys.F4 Then
            ' A blank party name or a non-numeric Tag leaves ID at 0, so F4 opens the edit window
            ' only for a party that has a known ID.
            Dim ID As Integer = 0
            Try
                If txtParty.Text <> "" Then ID = CInt(Val(txtParty.Tag))
            Catch ex As Exception
            End Try
            If ID <> 0 Then
                Dim F As New frmParty
                F.LoadWindow("Customer", True, ID, True, Me)
                F.ShowDialog()
            End If
        End If

        ' Unlike NewEntry, this always jumps to the item cell when BarCode is off, whatever
        ' GSetFocusonItem says.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If BarCode Then
                grd.Cell(grd.Rows - 1, BCo).SetFocus()
            Else
                grd.Cell(grd.Rows - 1, ICo).SetFocus()
            End If

            Exit Sub
        End If
    End Sub


    Function CreditManager(ByVal LID As Integer) As Boolean
        If cboMOP.Text <> "Credit" Then Exit Function
        If CreditLimit <= 0 Then Exit Function
        ' Balance is the credit total minus the debit total for ledger LID. A value that fails to
        ' convert is skipped, so it counts as 0.
        Dim strSql As String = "SELECT SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountC])- SUM([AmountD]) AS Balance FROM [tblAccounts] WHERE [CrLID]=" & LID

        Dim rsTemp As DataTable = obj.GetDataTable(strSql, False)
        Dim BalAmt As Double
        For Each r As DataRow In rsTemp.Rows
            Try : BalAmt += Val(r.Item("Balance")) : Catch : End Try
        Next

        ' With a balance of 800, a bill of 300 and a limit of 1000, 1100 exceeds the limit, so the
        ' user is warned and the result is True. All other paths return the default False.
        If BalAmt + Val(lblTotal.Text) > CreditLimit Then
            MsgBox("Credit Limit Exceeded !!!")
            CreditManager = True

        End If

    End Function

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        ' While Savings is set, further clicks do nothing.
        If Not Savings Then SaveBill()
    End Sub


End Class
