' Collects how a bill amount is split between cash, card and UPI, then writes that split back to
' labels on a caller form. A caller first passes the amount, the payment mode and any earlier
' values to LoadWindow. The Load handler then fills the bank list, applies those values and
' restores the last bank used. Typing in the amount boxes recomputes the balance. F2 or OK runs
' Save, which rejects totals below the bill and copies the results to the caller form through late
' binding. Closing the form stores the chosen bank through SetRegValue.
Imports System.Windows.Forms

Public Class frmCashDesk

    ''' <summary>
    ''' Late-bound caller form: Save sets lblCash, lblBalance, lblCardAmount, lblBankLedger,
    ''' lblUPIAmount, lblPayMethod and isCashDesk on it, so any form passed in must expose those
    ''' members.
    ''' </summary>
    Dim frm As Object = Nothing
    Dim Mode As String
    Dim EditMode As Boolean
    Dim CashAmt As Double
    Dim CardAmt As Double
    Dim Balance As Double
    Dim iLoad As Boolean
    Dim Amount As Double
    Dim UPIAmt As Double
    Dim PayMethod As String

    Private Sub frmCashDesk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then Save()
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmCashDesk_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iLoad = True
        ' Only ledgers whose AccountGroupID is "16" are offered, so dtLM must already be filled;
        ' with no such rows the SelectedIndex = 0 below throws.
        For Each r In dtLM.Rows
            If r("AccountGroupID").ToString = "16" Then
                cboBank.Items.Add(New ValueDescriptionPair(r("LedgerID").ToString, r("LedgerName").ToString))
            End If
        Next
        cboBank.SelectedIndex = 0
        cboPaymentMethod.SelectedIndex = 0
        cboBank.Enabled = False
        ' When Mode matches an item this changes the selection, and
        ' cboPaymentMethod_SelectedIndexChanged then enables the matching amount box and the bank
        ' list.
        cboPaymentMethod.Text = Mode
        GetWindow()

        lblAmount.Text = Amount.ToString("0.00")
        ' Edit mode shows the earlier split unchanged. Otherwise Card mode puts the whole bill in
        ' the card box, e.g. Amount 250 gives card 250 and the TextChanged handler sets the
        ' balance to 0.00.
        If EditMode Then
            cboPaymentMethod.Text = PayMethod
            txtCash.Text = CashAmt
            txtCardAmount.Text = CardAmt
            txtUPIAmount.Text = UPIAmt
            lblBalance.Text = Balance
        Else
            If Mode = "Card" Then txtCardAmount.Text = Amount
        End If
        iLoad = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Save()
    End Sub

    Public Sub Save()


        Try
            ' Val gives 0 for empty boxes. For example, bill 500 with cash 200 and card 250 sums
            ' to 450, which is below 500, so Save returns without closing.
            If Val(txtCash.Text) + Val(txtCardAmount.Text) + Val(txtUPIAmount.Text) < Val(lblAmount.Text) Then
                MsgBox("Please don't enter less Amount than Bill Amount")
                Exit Sub
            End If
            ' With no caller form, Save only closes the dialog.
            If frm Is Nothing Then
            Else
                frm.lblCash.Text = Val(txtCash.Text).ToString("0.00")
                frm.lblBalance.Text = Val(lblBalance.Text).ToString("0.00")
                frm.lblCardAmount.Text = Val(txtCardAmount.Text).ToString("0.00")
                ' If any of these assignments throws, the Catch shows the message and the form
                ' still closes, so labels set before the failure keep their new values.
                frm.lblBankLedger.Tag = DirectCast(cboBank.SelectedItem, ValueDescriptionPair).Value
                frm.lblBankLedger.Text = cboBank.Text
                frm.lblUPIAmount.Text = Val(txtUPIAmount.Text).ToString("0.00")
                frm.lblPayMethod.Text = cboPaymentMethod.Text
                frm.isCashDesk = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub frmCashDesk_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Centres the dialog on frmMain, shifted 60 left and 45 up; e.g. main width 1000 and
        ' dialog width 400 give Left = 500 - 200 - 60 = 240.
        Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 60
        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 45

    End Sub

    Sub LoadWindow(ByVal _Amount As Double, ByVal _EditMode As Boolean, ByVal _Mode As String, Optional ByVal _frm As Object = Nothing, Optional ByVal _CashAmt As Double = 0, Optional ByVal _CardAmt As Double = 0, Optional ByVal _Balance As Double = 0, Optional ByVal _UPIAmt As Double = 0, Optional ByVal _PayMethod As String = "Cash")

        frm = _frm
        Mode = _Mode
        EditMode = _EditMode
        CashAmt = _CashAmt
        CardAmt = _CardAmt
        Amount = _Amount
        Balance = _Balance
        UPIAmt = _UPIAmt
        PayMethod = _PayMethod
    End Sub

    Private Sub txtCash_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCash.TextChanged, txtCardAmount.TextChanged, txtUPIAmount.TextChanged
        Dim txt As TextBox

        txt = sender
        ' In Card or UPI mode, editing cash pushes the remainder into the other box, e.g. bill 500
        ' and cash 120 give 380. That edit fires this handler again, and the balance comes out as
        ' 0.00. Cash at or above the bill sets the other box to "0".
        If txt.Name = "txtCash" Then
            If cboPaymentMethod.Text = "Card" Then
                txtCardAmount.Text = Val(lblAmount.Text) - Val(txtCash.Text)
                If Val(lblAmount.Text) <= Val(txtCash.Text) Then txtCardAmount.Text = "0"
            End If
            If cboPaymentMethod.Text = "UPI" Then
                txtUPIAmount.Text = Val(lblAmount.Text) - Val(txtCash.Text)
                If Val(lblAmount.Text) <= Val(txtCash.Text) Then txtUPIAmount.Text = "0"
            End If
        End If
        ' The balance counts the card box unless the method is UPI, where the next line counts UPI
        ' instead. A negative value means change is due, e.g. bill 500 and cash 600 give -100.00.
        lblBalance.Text = (Val(lblAmount.Text) - (Val(txtCash.Text) + Val(txtCardAmount.Text))).ToString("0.00")
        If cboPaymentMethod.Text = "UPI" Then lblBalance.Text = (Val(lblAmount.Text) - (Val(txtCash.Text) + Val(txtUPIAmount.Text))).ToString("0.00")

    End Sub

    Private Sub txtCash_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCash.KeyPress
        ' A key is accepted only if appending it to the current text stays numeric, or if it is
        ' Backspace. The check always appends at the end, whatever the caret position.
        If Not (IsNumeric(txtCash.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True

    End Sub


    Private Sub txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCash.KeyDown, cboBank.KeyDown, txtCardAmount.KeyDown, txtUPIAmount.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtCardAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCardAmount.KeyPress
        If Not (IsNumeric(txtCardAmount.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub

    Private Sub frmCashDesk_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveWindow()
    End Sub


    Private Sub cboPaymentMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPaymentMethod.SelectedIndexChanged
        If cboPaymentMethod.Text = "UPI" Then
            ' Choosing Card or UPI removes the first list item while more than two remain, so that
            ' entry cannot be picked again.
            If cboPaymentMethod.Items.Count > 2 Then cboPaymentMethod.Items.RemoveAt(0)
            txtUPIAmount.Enabled = True
            txtCardAmount.Enabled = False
            txtCardAmount.Text = ""
            cboBank.Enabled = True
            cboPaymentMethod.Enabled = True

        ElseIf cboPaymentMethod.Text = "Card" Then
            If cboPaymentMethod.Items.Count > 2 Then cboPaymentMethod.Items.RemoveAt(0)
            txtUPIAmount.Enabled = False
            txtCardAmount.Enabled = True
            txtUPIAmount.Text = ""
            cboBank.Enabled = True
            cboPaymentMethod.Enabled = True

        Else
            txtUPIAmount.Enabled = False
            txtCardAmount.Enabled = False
            txtCardAmount.Text = ""
            txtUPIAmount.Text = ""
            cboBank.Enabled = False
            ' Any other method also disables this combo, so the method cannot be changed again
            ' while the dialog is open.
            cboPaymentMethod.Enabled = False

        End If

    End Sub

    Private Sub txtUPIAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUPIAmount.KeyPress
        If Not (IsNumeric(txtUPIAmount.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True

    End Sub

    Public Sub SaveWindow()
        Try
            ' Errors from the settings store are swallowed, so closing the form never fails
            ' because of them.
            SetRegValue("CashDesk", "BANK", cboBank.Text)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub GetWindow()
        Dim tmp As String = ""
        Try
            tmp = GetRegValue("CashDesk", "BANK")
            If tmp <> "" Then
                ' Setting Text selects the stored bank only when a list item has that name.
                cboBank.Text = tmp
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
