' Backs the footer and layout of the sales entry form. It stores the voucher settings, merges
' duplicate grid lines and filters keystrokes in the footer amount boxes so that only numeric text
' gets in. Their TextChanged handlers recompute lblTotal from lblNetAmt, so the net amount must be
' set before these boxes change. A change to the discount percent rewrites the discount, which in
' turn raises the total recalculation. Enter-key movement between fields goes through SetFocus.
Imports BarcodeLib.Barcode
Imports Key.Key
Imports FlexCell
Imports System.Data.SqlClient
Imports System.Deployment

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the voucher type, edit flag and reference id into form-level fields and does nothing
    ''' else.
    ''' </summary>
    Public Sub LoadWindow(_VchType As String, Optional ByVal _EditMode As Boolean = False, Optional _RefId As Integer = 0)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
    End Sub

    ''' <summary>
    ''' Folds each later matching row into the earlier one by adding its quantity, deleting it and
    ''' rerunning Calculation for the kept row. In barcode mode a match needs equal barcode, numeric
    ''' rate, numeric MRP and trimmed expiry, so "10" and "10.00" as rates still match.
    ''' </summary>
    Public Sub Summarize()
        Dim I As Integer, J As Integer, rc As Integer
        If BarCode Then
            ' Row 0 is the header and rc is the last row index. VB evaluates a For end value only
            ' once, so decrementing rc never shortens the loop; the J >= rc exit does that. For
            ' example, with Rows = 6 (rc = 5), J runs 2 to 4 for I = 1, so the last row is never
            ' merged. After one deletion rc = 4, and J then stops at 3.
            rc = (grd.Rows - 1)
            For I = 1 To rc - 1
                For J = I + 1 To rc
                    If J >= rc Then Exit For
                    If (grd.Cell(I, BCo).Text = grd.Cell(J, BCo).Text And (Val(grd.Cell(I, Rat).Text) = Val(grd.Cell(J, Rat).Text) And Val(grd.Cell(I, MRP).Text) = Val(grd.Cell(J, MRP).Text)) And Trim$(grd.Cell(I, EXD).Text) = Trim$(grd.Cell(J, EXD).Text)) Then
                        grd.Cell(I, Qty).Text = Val(grd.Cell(I, Qty).Text) + Val(grd.Cell(J, Qty).Text)
                        grd.Row(J).Delete()
                        ' Deleting row J shifts the next row up into index J, so J is stepped back
                        ' and the same index gets checked again.
                        rc = rc - 1 : J = J - 1
                        Call Calculation(I)
                    End If
                Next
            Next
        Else
            rc = (grd.Rows - 1)
            For I = 1 To rc - 1
                For J = I + 1 To rc
                    If J >= rc Then Exit For
                    ' Without barcodes only the item code is compared, so one item at different
                    ' rates still merges into a single line.
                    If grd.Cell(I, ICo).Text = grd.Cell(J, ICo).Text Then
                        grd.Cell(I, Qty).Text = Val(grd.Cell(I, Qty).Text) + Val(grd.Cell(J, Qty).Text)
                        grd.Row(J).Delete()
                        rc = rc - 1 : J = J - 1
                        Call Calculation(I)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any dtSalesMan row has an EmpCode exactly equal to the argument, and False
    ''' otherwise. It scans every row without stopping at the first match.
    ''' </summary>
    Public Function CheckSM(EMPCode As String) As Boolean
        For Each DR As DataRow In dtSalesMan.Rows
            If DR("EmpCode").ToString = EMPCode Then CheckSM = True
        Next
    End Function

    Private Sub txtDisPer_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDisPer.KeyDown
        Call SetFocus(e)
    End Sub

    Private Sub txtDisPer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDisPer.KeyPress
        ' The key is tested as if appended at the end of the text, whatever the caret position.
        ' "12" plus "." passes because "12." is numeric, while "12" plus "a" is dropped. Backspace
        ' is always let through.
        If Not IsNumeric(txtDisPer.Text & e.KeyChar) = True And Asc(e.KeyChar) <> Keys.Back Then e.Handled = True
    End Sub

    Private Sub txtDisPer_TextChanged(sender As Object, e As EventArgs) Handles txtDisPer.TextChanged
        ' Discount is net times percent / 100, rounded to 2 places. For example, net 250 at 10
        ' gives 25.00, and that assignment raises txtDiscount_TextChanged, which updates the
        ' total.
        txtDiscount.Text = Math.Round((Val(lblNetAmt.Text) * Val(txtDisPer.Text) / 100), 2).ToString("0.00")
    End Sub

    Private Sub txtDiscount_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDiscount.KeyDown
        Call SetFocus(e)
    End Sub

    Private Sub txtDiscount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDiscount.KeyPress
        If Not IsNumeric(txtDiscount.Text & e.KeyChar) = True And Asc(e.KeyChar) <> Keys.Back Then e.Handled = True
    End Sub

    Private Sub txtDiscount_TextChanged(sender As Object, e As EventArgs) Handles txtDiscount.TextChanged
        ' Total is net + other expense − discount + round-off, rounded to GBillAmtRound places.
        ' For example, 250 + 10 − 25 + 0.4 gives 235.4 before rounding.
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub

    Private Sub txtOtherExpense_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtOtherExpense.KeyPress
        If Not IsNumeric(txtOtherExpense.Text & e.KeyChar) = True And Asc(e.KeyChar) <> Keys.Back Then e.Handled = True
    End Sub

    Private Sub txtOtherExpense_TextChanged(sender As Object, e As EventArgs) Handles txtOtherExpense.TextChanged
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub

    Private Sub txtOtherExpense_MouseClick(sender As Object, e As MouseEventArgs) Handles txtOtherExpense.MouseClick
        ' Selecting all on click lets typing replace the whole amount, and a double click clears
        ' the selection for in-place editing.
        txtOtherExpense.SelectAll()
    End Sub

    Private Sub txtOtherExpense_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txtOtherExpense.MouseDoubleClick
        txtOtherExpense.DeselectAll()
    End Sub

    Private Sub SF_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNarration.KeyDown, cboSalesMan.KeyDown, txtRoundOff.KeyDown, txtOtherExpense.KeyDown
        Call SetFocus(e)
    End Sub

    Private Sub txtRoundOff_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRoundOff.KeyPress
        ' '-' (45) and '.' (46) are accepted even when the result is not numeric, so that a
        ' negative or fractional value such as "-" or "-." can be started.
        If IsNumeric(txtRoundOff.Text & e.KeyChar) = True Or Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
            e.Handled = False
        Else : e.Handled = True
        End If
    End Sub

    Private Sub txtRoundOff_TextChanged(sender As Object, e As EventArgs) Handles txtRoundOff.TextChanged
        ' When GAutoRoundoff is set, editing the round-off leaves the total untouched.
        If Not GAutoRoundoff Then lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub

    Private Sub frmSales_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Sizes the form to the screen, with extra margin above 1024 px width, and skips all of
        ' this while minimized. Footer boxes are anchored 30 px from the right edge.
        If Not Me.WindowState = FormWindowState.Minimized Then
            If My.Computer.Screen.Bounds.Width > 1024 Then
                Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 120)
            Else
                Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)
            End If
            grd.Size = New Size(Me.Width - 20, grd.Size.Height)
            txtParty.Width = Me.Width - txtParty.Location.X - 15 - txtMobileNo.Width
            txtMobileNo.Location = New Point(txtParty.Location.X + txtParty.Width + 3, txtMobileNo.Location.Y)
            lblMobileNo.Location = New Point(txtParty.Location.X + txtParty.Width + 3, lblMobileNo.Location.Y)
            lblLedgerBalance.Left = txtParty.Left + txtParty.Width - lblLedgerBalance.Width - 10
            tabFooter.Size = New Size(Me.Width - 18, tabFooter.Height)
            txtNarration.Width = Me.Width - txtNarration.Location.X - 15
            txtOtherExpense.Left = Me.Width - txtOtherExpense.Width - 30
            txtRoundOff.Left = Me.Width - txtRoundOff.Width - 30
            txtDiscount.Left = Me.Width - txtDiscount.Width - 30
            txtDisPer.Left = Me.Width - txtDiscount.Width - txtDisPer.Width - 30 - 1
            txtInvDiscount.Left = Me.Width - txtInvDiscount.Width - 30
            txtInvDisPer.Left = Me.Width - txtInvDiscount.Width - txtInvDisPer.Width - 30 - 1
            lblOtherExpense.Left = Me.Width - lblOtherExpense.Width - txtOtherExpense.Width - 30
            lblDiscount.Left = Me.Width - lblDiscount.Width - txtOtherExpense.Width - 30
            lblRoundOff.Left = Me.Width - lblRoundOff.Width - txtOtherExpense.Width - 30
            lblNarration.Left = Me.Width / 2 - lblNarration.Width / 2
            lblTotal.Left = Me.Width / 2 - lblTotal.Width / 2
            lblTotal1.Left = Me.Width / 2 - lblTotal1.Width / 2
            ' Stacks from the bottom up. Each Top depends on the one set just before it, and the
            ' grid takes whatever height is left above tabFooter.
            txtNarration.Top = Me.Height - txtNarration.Height - 35
            lblNarration.Top = txtNarration.Top - lblNarration.Height - 2
            tabFooter.Top = lblNarration.Top - tabFooter.Height - 2
            grd.Height = tabFooter.Top - grd.Top - 4
            If My.Computer.Screen.Bounds.Width > 1024 Then
                ' Centers the form on frmMain, shifted left and up by fixed offsets.
                Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 60
            Else
                Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 10
            End If
            Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 45
        End If
    End Sub

End Class
