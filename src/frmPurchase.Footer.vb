' Handles the footer and keyboard side of the purchase form: expense, discount and round-off
' entry, supplier lookup, layout on resize, resetting for a new bill and a supplier credit check.
' Edits to the other-expense or discount box spread the footer charges across grid rows in
' proportion to each row's PRate, rewrite the CRat column, then rebuild lblTotal from lblNetAmt,
' discount and round-off. The discount-percent box writes into the discount box, so a percent edit
' flows through that same recalculation. NewEntry clears grid, labels and boxes; its text
' assignments fire these handlers, which is why lblTotal is set after them. The toolbar Save click
' hands off to SaveBill.
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves several footer controls, so each of them passes its key events to
    ''' SetFocus.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOtherExpense.KeyDown, cboTaxType.KeyDown, cboMOP.KeyDown, dtpDate.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtParty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyDown
        ' F3 opens the supplier window with False and 0, while F4 opens it with True and the
        ' current supplier id.
        If e.KeyCode = Keys.F3 Then
            Dim o As New frmParty
            o.LoadWindow("Supplier", False, 0, True, Me)
            o.ShowDialog()
        End If
        If e.KeyCode = Keys.F4 Then
            Dim I As Integer = 0
            Try
                If txtParty.Text <> "" Then I = Val(txtParty.Tag)
            Catch ex As Exception
            End Try
            If I Then
                Dim o As New frmParty
                o.LoadWindow("Supplier", True, I, True, Me)
                o.ShowDialog()
            End If
        End If
        ' Enter or Tab jumps straight to the ICo cell of the last grid row.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then grd.Cell(grd.Rows - 1, ICo).SetFocus()
    End Sub
    ''' <summary>
    ''' Returns True when any row of dtSalesMan has a matching EmpCode. It returns False when
    ''' nothing matches or the table is empty.
    ''' </summary>
    Function CheckSM(ByVal EMPCode As String) As Boolean
        For Each dr As DataRow In dtSalesMan.Rows
            If dr("EmpCode").ToString = EMPCode Then CheckSM = True
        Next
    End Function
    Private Sub txtOtherExpense_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOtherExpense.KeyPress
        ' The test appends the typed character to the end of the current text. Any key that would
        ' make that string non-numeric is swallowed, except Backspace.
        If Not (IsNumeric(txtOtherExpense.Text + e.KeyChar)) Then If Not (Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtOtherExpense_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherExpense.TextChanged
        Try
            Dim GrossAmt As Double = Val(lblGrossAmt.Text)
            ' Row 0 and the last row are skipped; the last row is the blank row that NewEntry
            ' leaves for entry.
            For i As Integer = 1 To grd.Rows - 2
                If GrossAmt > 0 Then
                    ' Each charge is shared out by the row's PRate over the gross amount. For
                    ' example, gross 1000, other expense 50 and PRate 200 give 50 / 1000 * 200 =
                    ' 10 added to that row's cost rate.
                    Dim OthExp As Double = Val(txtOtherExpense.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim DiscAmt As Double = Val(txtDiscount.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim FrieChrg As Double = Val(txtFreightCharge.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim CstmDty As Double = Val(txtCustomsDuty.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    ' When PInc reads "True", CRat starts from Amt / Qty alone. Otherwise TaxAmt /
                    ' Qty is added as well, so for Amt 500, Qty 5 and TaxAmt 90 the base is 100 +
                    ' 18 = 118.
                    If grd.Cell(i, PInc).Text = "True" Then
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + OthExp + FrieChrg + CstmDty - DiscAmt, GPriceRound).ToString(FixPFormat)
                    Else
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, TaxAmt).Text) / Val(grd.Cell(i, Qty).Text) + OthExp + FrieChrg + CstmDty - DiscAmt, GPriceRound).ToString(FixPFormat)
                    End If
                Else
                    ' With no gross amount there is nothing to divide by, so each row's CRat is
                    ' set to 0.
                    grd.Cell(i, CRat).Text = 0
                End If
            Next
        Catch ex As Exception
        End Try
        ' For example, net 1000, discount 50 and round-off 0.5 give a total of 950.5.
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        ' Customs duty is never added to the total here; it only feeds CRat. With other expense 20
        ' and freight 30, the 950.5 above becomes 1000.5.
        If GIncludeExpense Then lblTotal.Text = Val(lblTotal.Text) + Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
    End Sub
    Private Sub txtRoundOff_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRoundOff.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtRoundOff_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoundOff.KeyPress
        ' Minus (45) and period (46) are let through even when the result is not yet numeric, so a
        ' negative or decimal round-off can be typed from an empty box.
        If IsNumeric(txtRoundOff.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub txtRoundOff_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRoundOff.TextChanged
        ' A round-off change only moves the total. It does not re-spread charges into CRat.
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        If GIncludeExpense Then lblTotal.Text = Val(lblTotal.Text) + Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
    End Sub

    ''' <summary>
    ''' Only records the voucher type, edit mode and reference id; other code reads VchType,
    ''' EditMode and RefID.
    ''' </summary>
    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)
        VchType = _VchType
        EditMode = _EditMode
        RefID = _RefId
    End Sub

    Private Sub cboSalesMan_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSalesMan.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtDiscountPer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDiscountPer.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtDisPer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscountPer.KeyPress
        If Not (IsNumeric(txtDiscountPer.Text + e.KeyChar)) Then If Not (Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtDisPer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountPer.TextChanged
        ' Rounds to 4 places, so net 2500 at 2 percent gives 50. Writing txtDiscount raises its
        ' TextChanged handler, which redoes the row costs and the total.
        txtDiscount.Text = Math.Round(Val(lblNetAmt.Text) * Val(txtDiscountPer.Text) / 100, 4)
    End Sub

    Private Sub txtDiscount_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDiscount.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtDiscount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscount.KeyPress
        If Not (IsNumeric(txtDiscount.Text + e.KeyChar)) Then If Not (Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtDiscount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscount.TextChanged
        ' Same allocation as the other-expense handler. Typing an amount here does not update the
        ' discount-percent box.
        Try
            Dim GrossAmt As Double = Val(lblGrossAmt.Text)
            For i As Integer = 1 To grd.Rows - 2
                If GrossAmt > 0 Then
                    Dim OthExp As Double = Val(txtOtherExpense.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim DiscAmt As Double = Val(txtDiscount.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim FrieChrg As Double = Val(txtFreightCharge.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    Dim CstmDty As Double = Val(txtCustomsDuty.Text) / GrossAmt * Val(grd.Cell(i, PRate).Text)
                    If grd.Cell(i, PInc).Text = "True" Then
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + OthExp + FrieChrg + CstmDty - DiscAmt, GPriceRound).ToString(FixPFormat)
                    Else
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, TaxAmt).Text) / Val(grd.Cell(i, Qty).Text) + OthExp + FrieChrg + CstmDty - DiscAmt, GPriceRound).ToString(FixPFormat)
                    End If
                Else
                    grd.Cell(i, CRat).Text = 0
                End If
            Next
        Catch ex As Exception
        End Try
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        If GIncludeExpense Then lblTotal.Text = Val(lblTotal.Text) + Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
    End Sub

    Private Sub txtNarration_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNarration.KeyDown
        SetFocus(e)
    End Sub

    Private Sub frmPurchase_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The form size is forced from the screen size on every resize, and setting Me.Size here
        ' can raise this handler again with the same result.
        If Me.WindowState <> FormWindowState.Minimized Then
            If My.Computer.Screen.Bounds.Width > 1024 Then
                ' On a 1366 by 768 screen the form becomes 1236 by 648. At 1024 wide or less it
                ' becomes 1014 by 648.
                Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 120)
            Else
                Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)
            End If
            grd.Size = New Size(Me.Width - 20, grd.Size.Height)
            txtParty.Width = Me.Width - txtParty.Location.X - 15
            lblLedgerBalance.Left = txtParty.Left + txtParty.Width - lblLedgerBalance.Width - 10
            tabFooter.Size = New Size(Me.Width - 18, tabFooter.Height)
            txtNarration.Width = Me.Width - txtNarration.Location.X - 15
            txtOtherExpense.Left = Me.Width - txtOtherExpense.Width - 30
            txtRoundOff.Left = Me.Width - txtRoundOff.Width - 30
            txtDiscount.Left = Me.Width - txtDiscount.Width - 30
            ' The percent box sits just left of the discount box, 3 pixels apart, with both
            ' right-aligned 30 pixels from the edge.
            txtDiscountPer.Left = Me.Width - txtDiscount.Width - txtDiscountPer.Width - 30 - 3
            txtInvDiscount.Left = Me.Width - txtInvDiscount.Width - 30
            txtInvDisPer.Left = Me.Width - txtInvDiscount.Width - txtInvDisPer.Width - 30 - 3
            lblOtherExpense.Left = Me.Width - lblOtherExpense.Width - txtOtherExpense.Width - 30
            lblDiscount.Left = Me.Width - lblDiscount.Width - txtOtherExpense.Width - 30
            lblRoundOff.Left = Me.Width - lblRoundOff.Width - txtOtherExpense.Width - 30
            lblNarration.Left = Me.Width / 2 - lblNarration.Width / 2
            lblTotal.Left = Me.Width / 2 - lblTotal.Width / 2
            lblTotal1.Left = Me.Width / 2 - lblTotal1.Width / 2
            ' Vertical layout is built upward from the bottom: narration box, its label, the
            ' footer tabs, and then the grid takes whatever height remains.
            txtNarration.Top = Me.Height - txtNarration.Height - 35
            lblNarration.Top = txtNarration.Top - lblNarration.Height - 2
            tabFooter.Top = lblNarration.Top - tabFooter.Height - 2
            grd.Height = tabFooter.Top - grd.Top - 4
            If My.Computer.Screen.Bounds.Width > 1024 Then
                ' Centres the form on frmMain, with a larger left shift on screens wider than
                ' 1024.
                Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 60
            Else
                Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 10
            End If
            Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 45
        End If
    End Sub

    Sub NewEntry()
        ' Setting Rows to 1 and then 2 clears the lines of the last bill and leaves one blank row.
        grd.Rows = 1
        grd.Rows = 2

        ' Zeros are written through the quantity and currency formats, so the labels match the
        ' digits used elsewhere.
        lblQty.Text = Val("0").ToString(FixQFormat)
        lblFree.Text = Val("0").ToString(FixQFormat)
        lblGrossAmt.Text = Val("0").ToString(FixCFormat)
        lblItemDiscount.Text = "0.00"
        lblAmount.Text = Val("0").ToString(FixCFormat)
        lblCGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblSGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblIGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblCessAmt.Text = Val("0").ToString(FixCFormat)
        lblFloodCessAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxableAmt.Text = Val("0").ToString(FixCFormat)
        lblNonTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblNetAmt.Text = Val("0").ToString(FixCFormat)
        lblSOH.Text = Val("0").ToString(FixQFormat)

        ' These assignments raise the TextChanged handlers. With only two grid rows, their loops
        ' do no work and only lblTotal is rewritten.
        txtOtherExpense.Text = "0.00"
        txtCustomsDuty.Text = "0.00"
        txtFreightCharge.Text = "0.00"
        txtDiscountPer.Text = "0.00"
        txtDiscount.Text = "0.00"
        txtInvDisPer.Text = "0.00"
        txtInvDiscount.Text = "0.00"
        txtRoundOff.Text = "0.00"
        ' Set after the footer boxes, so the formatted zero is not overwritten by the handlers
        ' raised above.
        lblTotal.Text = Val("0").ToString(FixBFormat)
        txtNarration.Text = ""

        ' SaveBill asks for the invoice number, so a new bill starts without one.
        txtInvNo.Text = ""
        ' Needs cboMOP to hold at least one item, or setting index 0 throws.
        cboMOP.SelectedIndex = 0
        txtParty.Text = ""
        txtParty.Tag = ""
        PartyGSTIN = ""
        CreditLimit = 0
        ' A new bill starts in the company's own state, so supply is shown as INTRASTATE.
        cboState.Text = GCompanyState
        lblSupply.Text = "INTRASTATE"
        lblLedgerBalance.Text = ""
        cboSalesMan.Tag = "0"
        strSql = ""

        ' The date gets focus first; GSetFocusonItem then moves focus on to the item cell of the
        ' blank row.
        dtpDate.Focus()
        If GSetFocusonItem Then grd.Cell(grd.Rows - 1, ICo).SetFocus()

        Try
            ' A LoginDate outside the picker's allowed range would throw, and the catch keeps the
            ' picker's current date instead.
            dtpDate.Value = LoginDate
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a warning was shown: a credit bill that takes the supplier past a
    ''' positive credit limit.
    ''' </summary>
    Function CreditManager(ByVal LID As Integer) As Boolean
        ' Cash bills and suppliers with a zero or negative limit return False without querying.
        If cboMOP.Text <> "Credit" Then Exit Function
        If CreditLimit <= 0 Then Exit Function
        ' Sums every account entry whose CrLID is this supplier, giving a single aggregate row.
        Dim strSql As String = "SELECT SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountC])- SUM([AmountD]) AS Balance FROM [tblAccounts] WHERE [CrLID]=" & LID

        Dim rsTemp As DataTable = obj.GetDataTable(strSql, False)
        Dim BalAmt As Double
        ' If Balance cannot be read, for example when the supplier has no entries, the empty catch
        ' leaves BalAmt at 0.
        For Each r As DataRow In rsTemp.Rows
            ' Balance is payments less purchases, so what is owed is its negative and an advance
            ' lowers it.
            Try : BalAmt -= Val(r.Item("Balance")) : Catch : End Try
        Next

        ' With limit 10000, 8000 owed and a bill total of 2500, 10500 exceeds the limit and a
        ' warning is shown. A total that lands exactly on the limit passes.
        If BalAmt + Val(lblTotal.Text) > CreditLimit Then
            MsgBox("Credit Limit Exceeded !!!")
            CreditManager = True
        End If
    End Function

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' SaveBill runs only while Savings is False; a click while it is set does nothing.
        If Not Savings Then SaveBill()
    End Sub
End Class
