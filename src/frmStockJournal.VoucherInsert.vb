' Handles the footer, party lookup, totals, layout, grid code entry and ledger posting of a
' stock-journal voucher form that works in "SalesReturn" and "PurchaseReturn" modes. LoadWindow
' stores VchType, EditMode and RefID, and VchType then decides whether the party is a customer or
' a supplier and which ledger IDs each posted row uses. The other-expense, discount and round-off
' boxes each recompute lblTotal from lblNetAmt, and the discount-percent box feeds the discount
' box, so the footer total follows every edit. VoucherInsert reads lblTotal, lblTaxAmt,
' txtOtherExpense, cboMOP, cboTaxType and cboSalesMan, so these must hold the final values before
' it is called. It then writes paired debit and credit rows into tblAccounts.
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    Friend WithEvents VchId As System.Data.DataColumn


#Region "Footer Events"

    ''' <summary>
    ''' The date, payment-mode and tax-type controls share SetFocus for key handling.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpDate.KeyDown, cboMOP.KeyDown, cboTaxType.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' F3 opens frmParty with the current form, in customer mode for sales returns and supplier
    ''' mode otherwise. F4 opens the party already chosen, and Enter or Tab moves into the grid.
    ''' </summary>
    Private Sub txtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyDown
        Dim PartyID As Integer

        If e.KeyCode = Keys.F3 Then
            If VchType = "SalesReturn" Then
                Dim frm1 As New frmParty
                frm1.LoadWindow("Customer", False, 0, True, Me)
                frm1.ShowDialog()
            Else
                Dim frm1 As New frmParty
                frm1.LoadWindow("Supplier", False, 0, True, Me)
                frm1.ShowDialog()
            End If
        End If

        If e.KeyCode = Keys.F4 Then
            ' The party ID comes from txtParty.Tag, not from its text. Any exception while reading
            ' it is swallowed, so PartyID stays 0 and F4 does nothing.
            PartyID = 0
            Try
                If Not txtParty.Text = "" Then
                    PartyID = Val(txtParty.Tag)
                End If
            Catch ex As Exception
            End Try
            If Not PartyID = 0 Then
                Dim frm1 As New frmParty
                If VchType = "SalesReturn" Then
                    frm1.LoadWindow("Customer", True, PartyID, True, Me.txtParty)
                Else
                    frm1.LoadWindow("Supplier", True, PartyID, True, Me.txtParty)
                End If
                frm1.ShowDialog()
            End If
        End If

        ' Focus goes to the last grid row, either the batch/barcode column (BCo) or the item
        ' column (ICo), depending on the BarCode setting.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            If BarCode = True Then
                grd.Cell(grd.Rows - 1, BCo).SetFocus()
            Else
                grd.Cell(grd.Rows - 1, ICo).SetFocus()
            End If
        End If
    End Sub

#Region "Calculation"

    Private Sub txtOtherExpense_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOtherExpense.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' A key is accepted only if the current text with the key added at the end still parses as a
    ''' number, or if it is Backspace (Keys.Back is 8, the backspace character code). For example,
    ''' "12" plus "a" gives "12a", so the key is dropped. The caret position is not considered.
    ''' </summary>
    Private Sub txtOtherExpense_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOtherExpense.KeyPress
        If Not (IsNumeric(txtOtherExpense.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The footer total is net + other expense − discount + round-off, rounded to GBillAmtRound
    ''' places and formatted with FixBFormat. For example, 1000 + 50 − 20 + (−0.5) gives 1029.5. The
    ''' same formula appears in all three TextChanged handlers and must be changed in each of them
    ''' together.
    ''' </summary>
    Private Sub txtOtherExpense_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherExpense.TextChanged
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub


    Private Sub txtDiscount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDiscount.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Uses the same numeric-only key filter as the other-expense box.
    ''' </summary>
    Private Sub txtDiscount_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscount.KeyPress
        If Not (IsNumeric(txtDiscount.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the total with the same formula whenever the discount changes, including when
    ''' txtDiscountPer_TextChanged writes the discount itself.
    ''' </summary>
    Private Sub txtDiscount_TextChanged(sender As Object, e As System.EventArgs) Handles txtDiscount.TextChanged
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub

    Private Sub txtRoundOff_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRoundOff.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtRoundOff_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRoundOff.KeyPress
        ' Unlike the other amount boxes, round-off also lets through '-' (45) and '.' (46) even
        ' when the text with them is not yet numeric.
        If IsNumeric(txtRoundOff.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the total after the round-off changes. A lone "-" or "." passed by the key filter
    ''' gives Val 0 until more digits follow.
    ''' </summary>
    Private Sub txtRoundOff_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRoundOff.TextChanged
        lblTotal.Text = Math.Round(Val(lblNetAmt.Text) + Val(txtOtherExpense.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text), GBillAmtRound).ToString(FixBFormat)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Only stores the mode. VchType must be "SalesReturn" or "PurchaseReturn" for VoucherInsert to
    ''' pick ledger IDs and labels.
    ''' </summary>
    Public Sub LoadWindow(ByVal _VchType As String, Optional ByVal _EditMode As Boolean = False, Optional ByVal _RefId As Integer = 0)
        VchType = _VchType
        EditMode = _EditMode
        RefID = _RefId
    End Sub

    Private Sub cboSalesMan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSalesMan.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtDiscountPer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDiscountPer.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Uses the same numeric-only key filter as the amount boxes.
    ''' </summary>
    Private Sub txtDiscountPer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDiscountPer.KeyPress
        If Not (IsNumeric(txtDiscountPer.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Turns the percentage into an amount: net × percent / 100, rounded to 2 places. For example,
    ''' net 1000 at 5 gives "50.00". Writing txtDiscount.Text raises its TextChanged, which then
    ''' updates lblTotal.
    ''' </summary>
    Private Sub txtDiscountPer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDiscountPer.TextChanged
        txtDiscount.Text = Math.Round((Val(lblNetAmt.Text) * Val(txtDiscountPer.Text)) / 100, 2).ToString("0.00")
    End Sub

    Private Sub txtNarration_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNarration.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Sizes the form from the screen, not from its own size. On screens wider than 1024 the width
    ''' is the screen width − 130, otherwise the screen width − 10, and the height is the screen
    ''' height − 120 in both cases. For example, a 1366-wide screen gives 1236.
    ''' </summary>
    Private Sub frmStockJournal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New System.Drawing.Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 120)
        Else
            Me.Size = New System.Drawing.Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)
        End If

        grd.Size = New System.Drawing.Size(Me.Width - 20, grd.Size.Height)

        txtParty.Width = Me.Width - txtParty.Location.X - 15
        tabFooter.Size = New System.Drawing.Size(Me.Width - 18, tabFooter.Height)
        txtNarration.Width = Me.Width - txtNarration.Location.X - 15

        ' The amount boxes are right-aligned 30 px from the form's right edge. Each percentage box
        ' sits just left of its amount box, with a 3 px gap.
        txtOtherExpense.Left = Me.Width - txtOtherExpense.Width - 30
        txtRoundOff.Left = Me.Width - txtRoundOff.Width - 30
        txtDiscount.Left = Me.Width - txtDiscount.Width - 30
        txtDiscountPer.Left = Me.Width - txtDiscount.Width - txtDiscountPer.Width - 30 - 3
        txtInvDiscount.Left = Me.Width - txtInvDiscount.Width - 30
        txtInvDisPer.Left = Me.Width - txtInvDiscount.Width - txtInvDisPer.Width - 30 - 3

        ' The labels are placed left of the amount column using txtOtherExpense's width as the
        ' column width for all three.
        lblOtherExpense.Left = Me.Width - lblOtherExpense.Width - txtOtherExpense.Width - 30
        lblRoundOff.Left = Me.Width - lblRoundOff.Width - txtOtherExpense.Width - 30
        lblDiscount.Left = Me.Width - lblDiscount.Width - txtOtherExpense.Width - 30

        lblNarration.Left = Me.Width / 2 - lblNarration.Width / 2
        lblTotal.Left = Me.Width / 2 - lblTotal.Width / 2
        lblTotal1.Left = Me.Width / 2 - lblTotal1.Width / 2

        ' The layout is stacked upward from the bottom: narration 35 px above the bottom edge, its
        ' label 2 px above that, the footer tabs 2 px higher, and the grid filling the space down
        ' to 4 px above the tabs.
        txtNarration.Top = Me.Height - txtNarration.Height - 35
        lblNarration.Top = txtNarration.Top - lblNarration.Height - 2
        tabFooter.Top = lblNarration.Top - tabFooter.Height - 2

        grd.Height = tabFooter.Top - grd.Top - 4

        ' Centres the form on frmMain, then shifts it 60 px (wide screens) or 10 px left and 45 px
        ' up.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Left = (frmMain.Size.Width / 2 - Me.Size.Width / 2) - 60
        Else
            Me.Left = (frmMain.Size.Width / 2 - Me.Size.Width / 2) - 10
        End If

        Me.Top = (frmMain.Size.Height / 2 - Me.Size.Height / 2) - 45

    End Sub

    ''' <summary>
    ''' Posts the voucher's ledger rows for voucher ID, each as a Dr/Cr pair. There is always a main
    ''' pair for the amount without tax, a GST pair only when the tax type is "GST", and an
    ''' other-expense pair only when that amount is above zero. Returns True if any ExecuteQuery
    ''' call returns 0, or if an exception is raised (after showing its message); otherwise it
    ''' returns False.
    ''' </summary>
    Public Function VoucherInsert(ByVal ID As Integer) As Boolean
        Dim DtTime As Date
        ' The date comes from the picker and the time of day from the clock, so rows posted for
        ' the same date still carry the time of entry.
        DtTime = dtpDate.Value.Date
        DtTime = DtTime.AddHours(Now.Hour)
        DtTime = DtTime.AddMinutes(Now.Minute)
        DtTime = DtTime.AddSeconds(Now.Second)

        Dim Flg As Boolean
        Dim strParticulars, strParticulars3 As String
        Dim strParticulars1 As String = ""
        Dim strParticulars02 As String = ""
        Dim DrLID, CrLID As Integer
        Dim Cashorcredit As Int16
        Try
            ' Cashorcredit goes into the [Set] column of every credit row: 0 for "Cash", 1 for any
            ' other payment mode. Debit rows always get 1.
            If cboMOP.Text = "Cash" Then
                Cashorcredit = 0
            Else
                Cashorcredit = 1
            End If

            If VchType = "PurchaseReturn" Then
                strParticulars = "By Purchase,GST Paid"
                strParticulars1 = "PURCHASE RETURN"
                strParticulars3 = "By Purchase"
            End If

            If VchType = "SalesReturn" Then
                strParticulars = "To Sales,GST Collected"
                strParticulars1 = "SALES RETURN"
                strParticulars3 = "To Sales"
            End If

            ' For both supported modes, this preliminary CrLID is overwritten in the mode blocks
            ' below.
            If cboMOP.Text = "Cash" Then
                CrLID = 3
            Else
                CrLID = Val(txtParty.Tag)
            End If

            ' Sales return: the fixed ledger ID 7 is debited. The credit side is ledger ID 3 for
            ' cash or the party for credit. The credit row's Particulars1 is the voucher label for
            ' cash and the party name otherwise.
            If VchType = "SalesReturn" Then
                If cboMOP.Text = "Cash" Then
                    CrLID = 3
                Else
                    CrLID = Val(txtParty.Tag)
                End If

                If cboMOP.Text = "Cash" Then
                    strParticulars02 = strParticulars1
                Else
                    strParticulars02 = txtParty.Text
                End If

                DrLID = 7
            End If

            ' Purchase return mirrors the sales case: cash (ID 3) or the party is debited and the
            ' fixed ledger ID 8 is credited.
            If VchType = "PurchaseReturn" Then
                If cboMOP.Text = "Cash" Then
                    DrLID = 3
                Else
                    DrLID = Val(txtParty.Tag)
                End If

                If cboMOP.Text = "Cash" Then
                    strParticulars02 = strParticulars1
                Else
                    strParticulars02 = txtParty.Text
                End If

                CrLID = 8
            End If

            ' ID1 is looked up again with GetMaxID before every insert. Each row's AccountID is
            ' therefore read after the previous row has been written, so the inserts must stay in
            ' sequence.
            Dim ID1 As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")

            ' The amount is total − tax − other expense. VB evaluates the arithmetic before the &
            ' concatenation, so a total of 1180 with tax 180 and no expense posts 1000. Doubling
            ' single quotes keeps the invoice number and narration inside their SQL string
            ' literals.
            Dim strQ As String = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                "[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & DrLID & ",'Dr'," & CrLID & ",'" & strParticulars & "','" & strParticulars1 & "'," _
                    & Val(lblTotal.Text) - Val(lblTaxAmt.Text) - Val(txtOtherExpense.Text) & "," & _
                    DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "',1,'" & strParticulars3 & "')"



            If obj.ExecuteQuery(strQ) = 0 Then
                Flg = True
            End If

            ID1 = obj.GetMaxID("[AccountID]", "[tblAccounts]")
            ' The credit row swaps the two ledger IDs: CrLID goes into [DrLID], DrLID goes into
            ' [CrLID], and the amount goes into [AmountC]. A missing salesman selection makes the
            ' DirectCast value access throw, which ends in the Catch block.
            strQ = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                               "[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                                VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & CrLID & ",'Cr'," & DrLID & ",'" & strParticulars & "','" & Replace(strParticulars02, "'", "''") & "'," _
                                    & Val(lblTotal.Text) - Val(lblTaxAmt.Text) - Val(txtOtherExpense.Text) & "," & _
                                                DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "'," & Cashorcredit & ",'" & strParticulars3 & "')"

            If obj.ExecuteQuery(strQ) = 0 Then
                Flg = True
            End If


            ' In the GST pair, the tax ledger takes the place of the fixed sales/purchase ledger
            ' and the amount is lblTaxAmt. For sales returns the tax ledger is debited; for
            ' purchase returns it is credited.
            If cboTaxType.Text = "GST" Then
                If VchType = "SalesReturn" Then
                    If cboMOP.Text = "Cash" Then
                        CrLID = 3
                    Else
                        CrLID = Val(txtParty.Tag)
                    End If

                    If cboMOP.Text = "Cash" Then
                        strParticulars02 = strParticulars1
                    Else
                        strParticulars02 = txtParty.Text
                    End If

                    DrLID = LI.GSTCollected
                ElseIf VchType = "PurchaseReturn" Then
                    If cboMOP.Text = "Cash" Then
                        DrLID = 3
                    Else
                        DrLID = Val(txtParty.Tag)
                    End If

                    If cboMOP.Text = "Cash" Then
                        strParticulars02 = strParticulars1
                    Else
                        strParticulars02 = txtParty.Text
                    End If

                    CrLID = LI.GSTPaid
                End If
                ' strParticulars02 has already been copied from strParticulars1 above. A cash
                ' credit row therefore keeps the "SALES RETURN"/"PURCHASE RETURN" label, while the
                ' debit row gets the GST label.
                If VchType = "PurchaseReturn" Then
                    strParticulars1 = "GST PAID"
                End If
                If VchType = "SalesReturn" Then
                    strParticulars1 = "GST COLLECTED"
                End If


                ID1 = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                strQ = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                                          "[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                                           VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & DrLID & ",'Dr'," & CrLID & ",'" & strParticulars & "','" & strParticulars1 & "'," _
                                               & Val(lblTaxAmt.Text) & "," & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "',1,'" & strParticulars3 & "')"

                If obj.ExecuteQuery(strQ) = 0 Then
                    Flg = True
                End If
                ID1 = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                strQ = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                                          "[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                                           VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & CrLID & ",'Cr'," & DrLID & ",'" & strParticulars & "','" & Replace(strParticulars02, "'", "''") & "'," _
                                               & Val(lblTaxAmt.Text) & "," & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "'," & Cashorcredit & ",'" & strParticulars3 & "')"

                If obj.ExecuteQuery(strQ) = 0 Then
                    Flg = True
                End If
            End If

            ' This pair posts the raw txtOtherExpense value to LI.OtherExpense: on the debit side
            ' for sales returns, on the credit side for purchase returns. If the GST block ran,
            ' strParticulars1 already holds the GST label, so a cash credit row here carries that
            ' label.
            If Val(txtOtherExpense.Text) > 0 Then
                If VchType = "SalesReturn" Then
                    If cboMOP.Text = "Cash" Then
                        CrLID = 3
                    Else
                        CrLID = Val(txtParty.Tag)
                    End If

                    If cboMOP.Text = "Cash" Then
                        strParticulars02 = strParticulars1
                    Else
                        strParticulars02 = txtParty.Text
                    End If

                    DrLID = LI.OtherExpense
                ElseIf VchType = "PurchaseReturn" Then
                    If cboMOP.Text = "Cash" Then
                        DrLID = 3
                    Else
                        DrLID = Val(txtParty.Tag)
                    End If

                    If cboMOP.Text = "Cash" Then
                        strParticulars02 = strParticulars1
                    Else
                        strParticulars02 = txtParty.Text
                    End If

                    CrLID = LI.OtherExpense
                End If

                ' The label is set after strParticulars02 was copied, so only the debit row shows
                ' "OTHER EXPENSE".
                strParticulars1 = "OTHER EXPENSE"
                ID1 = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                strQ = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                                          "[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                                           VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & DrLID & ",'Dr'," & CrLID & ",'" & strParticulars & "','" & strParticulars1 & "'," _
                                               & Val(txtOtherExpense.Text) & "," & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "',1,'" & strParticulars3 & "')"

                If obj.ExecuteQuery(strQ) = 0 Then
                    Flg = True
                End If
                ID1 = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                strQ = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1]," & _
                                          "[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & ID1 & "," & ID & ",'" & Replace(txtInvNo.Text, "'", "''") & "','" & _
                                           VchType & "','" & DtTime.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & CrLID & ",'Cr'," & DrLID & ",'" & strParticulars & "','" & Replace(strParticulars02, "'", "''") & "'," _
                                               & Val(txtOtherExpense.Text) & "," & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(txtNarration.Text, "'", "''") & "'," & Cashorcredit & ",'" & strParticulars3 & "')"

                If obj.ExecuteQuery(strQ) = 0 Then
                    Flg = True
                End If
            End If

            Return Flg


        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try
    End Function

    Private Sub txtVchNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvNo.KeyDown
        SetFocus(e)
    End Sub

    Private Sub grd_Load(sender As Object, e As System.EventArgs) Handles grd.Load

    End Sub

    ''' <summary>
    ''' EditMode is cleared before NewEntry runs, so the form leaves edit mode before the fresh
    ''' entry starts.
    ''' </summary>
    Private Sub NewToolStripButton_Click(sender As Object, e As System.EventArgs) Handles NewToolStripButton.Click
        EditMode = False
        NewEntry()
    End Sub

    ''' <summary>
    ''' Reacts only to a non-blank cell in the batch/barcode column, outside header row 0 and while
    ''' flgLoad is not set. The check on flgLoad keeps rows filled during loading from being parsed
    ''' again.
    ''' </summary>
    Private Sub grd_CellChange(Sender As Object, e As FlexCell.Grid.CellChangeEventArgs) Handles grd.CellChange
        If Trim(grd.Cell(e.Row, e.Col).Text) = "" Then Exit Sub
        If flgLoad = True Then Exit Sub
        If e.Row = 0 Then Exit Sub

        If e.Col = BCo Then
            ' For non-barcode codes QtyText stays "1" and the code is passed on unchanged.
            Dim QtyText As String = "1"
            Dim ItemCd As String = grd.Cell(e.Row, BCo).Text
            Dim ItemOriginalCd As String = grd.Cell(e.Row, BCo).Text
            Dim IsBarcode As Boolean
            ' A 12-character code that starts with "222" or "111" is read as a barcode. Index 3 to
            ' 6 is the batch code and index 7 to 11 the quantity, as in sales and POS.
            ' Example: "222123401500" gives batch "1234" and QtyText "01.500", while "111123401500"
            ' gives "1234" and "01500".
            If Len(ItemCd) = 12 Then
                If ItemCd.Substring(0, 3) = "222" Then
                    IsBarcode = True
                    ItemOriginalCd = ItemCd.Substring(3, 4)
                    QtyText = ItemCd.Substring(7, 2) & "." & ItemCd.Substring(9, 3)
                End If
                If ItemCd.Substring(0, 3) = "111" Then
                    IsBarcode = True
                    ItemOriginalCd = ItemCd.Substring(3, 4)
                    QtyText = ItemCd.Substring(7, 5)
                End If
            End If
            ' For a barcode only the 4-character batch part goes to BatchLoad, together with the
            ' decoded quantity text and the barcode flag.
            If IsBarcode Then ItemCd = ItemOriginalCd
            BatchLoad(ItemCd, IsBarcode, QtyText)
        End If
    End Sub

    ''' <summary>
    ''' Puts the chosen batch code into the batch/barcode column of the grid's active row.
    ''' </summary>
    Public Sub BatchSearchLoad(ByVal BatchCode As String)
        grd.Cell(grd.ActiveCell.Row, BCo).Text = BatchCode
    End Sub
End Class
