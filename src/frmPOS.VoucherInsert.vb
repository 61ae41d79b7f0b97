Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Only stores the voucher type, edit flag and reference id in the form's fields for later use;
    ''' with the optional arguments left out, the form is set for a new entry with RefId 0.
    ''' </summary>
    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
    End Sub
    ''' <summary>
    ''' Scans dtSalesMan row by row for an EmpCode equal to the given code and returns True on the
    ''' first match; when no row matches, the loop ends without a Return and the function yields the
    ''' Boolean default, False.
    ''' </summary>
    Function CheckSM(ByVal EMPCode As String) As Boolean
        For Each R As DataRow In dtSalesMan.Rows
            If R.Item("EmpCode").ToString = EMPCode Then Return True
        Next
    End Function
#End Region

#Region "Transactions "
#Region "ToolBar, Resize "
    Private Sub txtDisPer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDisPer.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtDisPer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisPer.KeyPress
        ' IsNumeric tests the current text with the new character appended at the end, so a key
        ' that would make the whole text non-numeric is swallowed, while Backspace always passes;
        ' with "12", a '5' passes as "125" but 'a' is blocked.
        If Not (IsNumeric(txtDisPer.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtDisPer_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDisPer.TextChanged
        ' The discount is the net amount times the percentage, rounded to two places: net 1000 at
        ' 5 gives 50.00. Writing txtDiscount raises its TextChanged, which refreshes lblTotal, so
        ' the percentage box reaches the total only through that handler. Blank text reads as 0
        ' through Val.
        txtDiscount.Text = Math.Round(Val(lblNetAmt.Text) * Val(txtDisPer.Text) / 100, 2).ToString("0.00")
    End Sub
    Private Sub txtDiscount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDiscount.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtDiscount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscount.KeyPress
        If Not (IsNumeric(txtDiscount.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtDiscount_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDiscount.TextChanged
        ' The total is net plus other expense minus discount plus round-off, rounded to
        ' GBillAmtRound places and formatted with FixBFormat; net 1000, expense 20, discount 50
        ' and round-off 0.5 give 970.5 before formatting. The same formula is repeated in the
        ' other-expense and round-off handlers, so each of the three boxes refreshes the total on
        ' its own.
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub
    Private Sub txtOtherExpense_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOtherExpense.KeyPress
        If Not (IsNumeric(txtOtherExpense.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub
    Private Sub txtOtherExpense_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherExpense.TextChanged
        ' Same formula as the discount handler; the three copies must be kept identical.
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRoundOff.KeyDown, _
        txtOtherExpense.KeyDown, cboSalesMan.KeyDown, txtNarration.KeyDown
        SetFocus(e)
    End Sub
    Private Sub txtRoundOff_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRoundOff.KeyPress
        ' Unlike the other amount boxes, this one also lets through '-' (45) and '.' (46), since a
        ' lone "-" or "." at the start fails IsNumeric yet is needed to type a negative or
        ' fractional round-off such as -0.25.
        If IsNumeric(txtRoundOff.Text + e.KeyChar) Or Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
            e.Handled = False
        Else : e.Handled = True
        End If
    End Sub
    Private Sub txtRoundOff_TextChanged(sender As Object, e As EventArgs) Handles txtRoundOff.TextChanged
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub
    Private Sub frmPOS_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Nothing is laid out while minimized; the sizes below are computed only for a visible
        ' window.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Wide screens get a form 130 pixels narrower than the screen; at 1024 or less the form is
        ' 10 pixels narrower, and the grid, narration, item and batch boxes are pinned to 545
        ' pixels.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New System.Drawing.Size(My.Computer.Screen.Bounds.Width - 30 - 100, Me.Height)
        Else
            Me.Size = New System.Drawing.Size(My.Computer.Screen.Bounds.Width - 10, Me.Height)
            grd.Width = 545 : txtNarration.Width = 545 : txtItemCode.Width = 545 : txtBatchCode.Width = 545
        End If
        tabDetails.Width = Me.Width - tabDetails.Left - 15
        flpItem.Width = Me.Width - tabDetails.Left - 28
        ' i is Int16, so the tab width must stay within that type's range when assigned here.
        Dim i As Int16 = tabDetails.Width
        ' The party box takes the tab width minus the mobile box and a 5-pixel gap; the mobile
        ' label and box then start 3 pixels after it, and the ledger balance label is
        ' right-aligned 10 pixels inside its right edge, so the next lines all depend on this
        ' width.
        txtParty.Width = i - txtMobileNo.Width - 5
        flpCategory.Width = Me.Width - 25
        txtMobileNo.Location = New System.Drawing.Point(txtParty.Location.X + txtParty.Width + 3, txtMobileNo.Location.Y)
        lblMobileNo.Location = New System.Drawing.Point(txtParty.Location.X + txtParty.Width + 3, lblMobileNo.Location.Y)
        lblLedgerBalance.Left = txtParty.Left + txtParty.Width - lblLedgerBalance.Width - 10

        ' The form is centred on frmMain's size, then moved left by 60 pixels on wide screens or
        ' 10 otherwise, and up by 45; the divisions yield Doubles, which the assignments to Left
        ' and Top round to integers.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 60
        Else
            Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 10
        End If
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 45

    End Sub
#End Region

#Region "New, Save, Delete, Close "
    ''' <summary>
    ''' Builds the ledger postings for the current bill as INSERT statements appended to the shared
    ''' strSql buffer, each followed by a line break, without running them here. Postings come in
    ''' Dr/Cr pairs of equal amount with the two ledgers swapped, and every row takes the next
    ''' AccountID by incrementing AccId; since AccId is passed ByVal, the caller's value does not
    ''' advance.
    ''' </summary>
    Public Function VoucherInsert(ByVal ID As Integer, ByVal AccId As Integer) As Boolean
        Try
            Dim Particulars As String = "To Sales,GST Collected"
            Dim AccountSql As String = ""
            ' Single quotes are doubled because these texts are embedded as SQL string literals;
            ' the bank ledger name below is escaped the same way.
            Dim InvNoText As String = txtInvNo.Text.Replace("'", "''")
            Dim NarrationText As String = txtNarration.Text.Replace("'", "''")
            Dim PartyText As String = txtParty.Text.Replace("'", "''")
            ' yyyyMMdd with the invariant culture keeps the date literal independent of the
            ' machine's regional settings.
            Dim TrDate As String = dtpDate.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
            Dim LTypeCash As Int16 = 0, LTypeCustomer As Integer = 0
            ' For Cash or Mixed bills the Set column is 0 and the counter ledger is ledger id 3
            ' with the sales description; for any other mode Set is 1 and the counter ledger is
            ' the party's id from txtParty.Tag, with the party name as the description.
            If cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then LTypeCash = 0 Else LTypeCash = 1

            If cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then LTypeCustomer = 3 Else LTypeCustomer = Val(txtParty.Tag)
            Dim LTypeTax As Integer = 5
            Dim Particulars1 As String = "Sales"
            Dim Particulars2 As String = ""
            If cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then Particulars2 = Particulars1 Else Particulars2 = PartyText

            ' The card share is the card amount, or the UPI amount when the pay method label reads
            ' UPI.
            Dim _Card As Double = Val(lblCardAmount.Text)
            If lblPayMethod.Text = "UPI" Then _Card = Val(lblUPIAmount.Text)
            ' The sales value leaves out tax and other expense, which get their own pairs below;
            ' for Mixed the card share is removed as well. Total 1180, tax 180, expense 0 and card
            ' 500 give 500 for Mixed and 1000 otherwise.
            Dim _Cash As Double = Val(lblTotal.Text) - Val(lblTaxAmt.Text) - Val(txtOtherExpense.Text)
            If cboMOP.Text = "Mixed" Then _Cash = Val(lblTotal.Text) - Val(lblTaxAmt.Text) - Val(txtOtherExpense.Text) - _Card

            ' A zero sales value writes no sales pair; a negative one is still posted.
            If _Cash <> 0 Then
                ' If no salesman is selected, SelectedItem is Nothing and reading Value throws,
                ' which the Catch below reports.
                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeCustomer & ",'Dr'," & LTypeTax & ",'To Sales','" & Particulars2 & "'," & _Cash & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & "," & LTypeCash & ",'To Sales')"

                strSql &= AccountSql & vbCrLf : AccId += 1

                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeTax & ",'Cr'," & LTypeCustomer & ",'To Sales','" & Particulars1 & "'," & _Cash & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & ",1,'To Sales')"

                strSql &= AccountSql & vbCrLf : AccId += 1
            End If
            ' The bank pair is written only for Mixed bills with a positive card share, debiting
            ' the bank ledger id held in lblBankLedger.Tag against ledger 5.
            If cboMOP.Text = "Mixed" Then
                If _Card > 0 Then
                    Dim BankLedger As Integer = Val(lblBankLedger.Tag)
                    Dim LTypeBank As Integer = 5
                    Dim BankLedgerName As String = lblBankLedger.Text.Replace("'", "''")
                    AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                 "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & BankLedger & ",'Dr'," & LTypeBank & ",'To Sales','" & BankLedgerName & "'," & _Card & "," & _
                  DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & ",1,'To Sales')"

                    strSql &= AccountSql & vbCrLf : AccId += 1

                    AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                      "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeBank & ",'Cr'," & BankLedger & ",'To Sales','Sales'," & _Card & "," & _
                       DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & ",1,'To Sales')"

                    strSql &= AccountSql & vbCrLf : AccId += 1
                End If
            End If

            ' Tax is posted only for GST bills with a positive tax amount, between the customer
            ' side and the GST collected ledger; Particulars1 and Particulars2 are overwritten
            ' here, and later blocks read whatever they hold last.
            If cboTaxType.Text = "GST" Then
                If Val(lblTaxAmt.Text) > 0 Then
                    Particulars1 = "GST COLLECTED"
                    If cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then Particulars2 = Particulars1 Else Particulars2 = PartyText
                    LTypeTax = LI.GSTCollected
                    AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeCustomer & ",'Dr'," & LTypeTax & ",'" & Particulars & "','" & Particulars2 & "'," & Val(lblTaxAmt.Text) & "," & _
                    DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & "," & LTypeCash & ",'To Sales')"
                    strSql &= AccountSql & vbCrLf : AccId += 1

                    AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeTax & ",'Cr'," & LTypeCustomer & ",'" & Particulars & "','" & Particulars1 & "'," & Val(lblTaxAmt.Text) & "," & _
                    DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & ",1,'To Sales')"
                    strSql &= AccountSql & vbCrLf : AccId += 1
                End If
            End If

            ' Other expense gets its own pair against the other-expense ledger when positive, as
            ' it was left out of the sales value above.
            If Val(txtOtherExpense.Text) > 0 Then

                LTypeTax = LI.OtherExpense
                Particulars1 = "OTHER EXPENSE"
                If cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then Particulars2 = Particulars1 Else Particulars2 = PartyText
                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeCustomer & ",'Dr'," & LTypeTax & ",'To Sales,Other Expense','" & Particulars2 & "'," & Val(txtOtherExpense.Text) & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & "," & LTypeCash & ",'To Sales')"

                strSql &= AccountSql & vbCrLf : AccId += 1

                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeTax & ",'Cr'," & LTypeCustomer & ",'To Sales,Other Expense','" & Particulars1 & "'," & Val(txtOtherExpense.Text) & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "'," & ID & ",1,'To Sales')"
                strSql &= AccountSql & vbCrLf : AccId += 1
            End If
            ' A quick receipt applies only to Credit bills: ledger 3 is debited and the party
            ' credited for the amount received. Because the mode is Credit, Particulars2 holds the
            ' party name, and Particulars1 holds the last description set above: "OTHER EXPENSE",
            ' "GST COLLECTED" or "Sales".
            If Val(txtQuickReceipt.Text) > 0 And cboMOP.Text = "Credit" Then
                LTypeTax = 3
                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & "," & ID & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeTax & ",'Dr'," & LTypeCustomer & ",'Quick Receipt','" & Particulars2 & "'," & Val(txtQuickReceipt.Text) & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "',0,'To Sales')"

                strSql &= AccountSql & vbCrLf : AccId += 1

                AccountSql = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES" & _
                    "(" & AccId & "," & ID & ",'" & InvNoText & "','" & VchType & "','" & TrDate & "'," & LTypeCustomer & ",'Cr'," & LTypeTax & ",'Quick Receipt','" & Particulars1 & "'," & Val(txtQuickReceipt.Text) & "," & _
                     DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & NarrationText & "',1,'To Sales')"
                strSql &= AccountSql & vbCrLf : AccId += 1
            End If
            ' Nothing converts to False for a Boolean result, so False means the statements were
            ' built, and True, from the Catch, means an exception was shown.
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try
    End Function
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        ' The form leaves edit mode before NewEntry runs.
        EditMode = False
        NewEntry()
    End Sub
#End Region

#End Region

#Region " Print Design "
    Private Sub btnPrintDesign_Click(sender As Object, e As EventArgs) Handles btnPrintDesign.Click
        ' The chosen scheme is saved per voucher type before any designer opens, so it is kept
        ' even for a scheme that matches none of the cases below.
        SetSettings(VchType + "_CURRENT PRINTSCHEME", cboPrintScheme.Text)
        If cboPrintScheme.Text = "Thermal Print" Then
            frmRollPrint.MdiParent = frmMain
            frmRollPrint.LoadWindow(Me, "ThermalWSPrint", "")
            frmRollPrint.Show()
            frmRollPrint.Activate()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            frmLinePrint.MdiParent = frmMain
            frmLinePrint.LoadWindow(Me)
            frmLinePrint.Show()
            frmLinePrint.Activate()
        End If
        ' STANDARD and WHOLESALE share frmSTDPrint and differ only in the mode string passed to
        ' LoadWindow.
        If cboPrintScheme.Text = "STANDARD" Then
            frmSTDPrint.MdiParent = frmMain
            frmSTDPrint.LoadWindow(Me, "STANDARD", "")
            frmSTDPrint.Show()
            frmSTDPrint.Activate()
        End If
        If cboPrintScheme.Text = "WHOLESALE" Then
            frmSTDPrint.MdiParent = frmMain
            frmSTDPrint.LoadWindow(Me, "WHOLESALE", "")
            frmSTDPrint.Show()
            frmSTDPrint.Activate()
        End If
    End Sub
#End Region

End Class
