Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

#Region "Party"
    ''' <summary>
    ''' Puts the customer on the bill, as frmParty and frmPartySearch call it.
    ''' </summary>
    Public Sub LedgerLoad(ByVal LID As Integer, ByVal LName As String)
        ' The Tag holds the ledger id that SaveBill later saves as the party id, so the name and
        ' the id are set together even when the rest of the load is skipped.
        txtParty.Text = LName
        txtParty.Tag = LID
        ' While iLoad is set, only the name and id are placed on the bill. Ledger fields, balance
        ' and totals are left as they are.
        If iLoad Then Exit Sub
        ' If no ledger row matches, the loop does nothing and the GSTIN, state, price list,
        ' address and credit limit keep the previous party's values.
        For Each Row As DataRow In obj.ExcuteSelectQuery("SELECT [State],[GSTIN],[DiscountPer],[PriceList],[Address],[MobileNo],[CreditLimit] FROM [tblLedger] WHERE [LedgerID]=@p0", LID).Tables(0).Rows
            PartyGSTIN = Row("GSTIN").ToString
            txtPartyGSTIN.Text = PartyGSTIN
            cboState.Text = Row("State").ToString
            ' A zero discount does not clear chkPartyDiscount or lblPartyDisPer, so a discount
            ' from an earlier party stays ticked.
            If Val(Row("DiscountPer").ToString) <> 0 Then
                chkPartyDiscount.Checked = True
                lblPartyDisPer.Text = Val(Row("DiscountPer").ToString)
            End If
            cboPriceList.Text = Row("PriceList").ToString
            txtAddress.Text = Row("Address").ToString
            txtMobileNo.Text = Row("MobileNo").ToString
            CreditLimit = Val(Row("CreditLimit").ToString)
        Next
        ' Debits minus credits on rows where this party is DrLID. With no rows the SUM is NULL,
        ' ToString gives "" and Val gives 0.
        Dim Balance As Double = Val(obj.ExcuteSelectQuery("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [DrLID]=@p0", LID).Tables(0).Rows(0)(0).ToString)
        ' In edit mode the previous balance shown is the one loaded with the bill, not the
        ' ledger's current figure.
        If Not EditMode Then lblPrevBalance.Text = Balance
        ' A balance of -250.5 shows as "250.50 Cr", 1100 shows as "1100.00 Dr", and 0 shows as
        ' blank.
        lblLedgerBalance.Text = If(Balance = 0, "", Math.Abs(Balance).ToString("0.00") & If(Balance > 0, " Dr", " Cr"))
        ' Totals are recomputed last, after the discount, price list and state have been set.
        Summation()
    End Sub

    Private Sub txtParty_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtParty.KeyPress
        ' With GPartySearch off, any letter or digit opens the search and passes that key as its
        ' first character. With it on, typing stays in the box and F7 opens the search.
        If GPartySearch Or Not Char.IsLetterOrDigit(e.KeyChar) Then Exit Sub
        frmPartySearch.MdiParent = Me.MdiParent
        frmPartySearch.LoadWindow("Customer")
        frmPartySearch.Search(e.KeyChar, Me)
        frmPartySearch.Show()
        frmPartySearch.Activate()
    End Sub

    Private Sub txtParty_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtParty.KeyUp
        If GPartySearch And e.KeyCode = Keys.F7 Then
            frmPartySearch.MdiParent = Me.MdiParent
            frmPartySearch.LoadWindow("Customer")
            ' F7 opens the search with no start character.
            frmPartySearch.Search(Nothing, Me)
            frmPartySearch.Show()
            frmPartySearch.Activate()
        End If
    End Sub

    Private Sub txtParty_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtParty.TextChanged
        ' Without a party the bill is the company's own state's walk-in sale.
        If txtParty.Text <> "" Then Exit Sub
        ' Clearing the party also resets the GSTIN and the state, and BillType then works from
        ' those values.
        PartyGSTIN = ""
        cboState.Text = GCompanyState
        BillType()
    End Sub

    Private Sub txtMobileNo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtMobileNo.KeyUp
        ' The lookup starts at 9 characters and runs again on every later key. If several ledgers
        ' share the number, each is loaded in turn and the last one stays on the bill.
        If txtMobileNo.Text.Trim.Length < 9 Then Exit Sub
        For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [MobileNo]=@p0", txtMobileNo.Text.Trim).Tables(0).Rows
            LedgerLoad(CInt(dr("LedgerID")), dr("LedgerName").ToString)
        Next
    End Sub

    Private Sub cboState_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboState.SelectedIndexChanged
        ' Supply is intrastate only on an exact text match with the company state. The tax-type
        ' handler then runs so the taxes follow the new supply.
        lblSupply.Text = If(cboState.Text = GCompanyState, "INTRASTATE", "INTERSTATE")
        cboTaxType_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub cboMOP_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMOP.SelectedIndexChanged
        ' SaveBill zeroes the quick receipt for any mode but Credit, so the box is only shown for
        ' Credit.
        txtQuickReceipt.Visible = cboMOP.Text = "Credit"
        lblQuickReceipt.Visible = cboMOP.Text = "Credit"
    End Sub

    Private Sub cboPriceList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPriceList.SelectedIndexChanged
        ' Every line is priced again, by the list or at its batch's or item's own sale rate.
        For i As Integer = 1 To grd.Rows - 2
            If cboPriceList.Text <> "<NONE>" Then
                If BarCode Then PriceListBatchLoad(i, Val(grd.Cell(i, IId).Text)) Else PriceListLoad(i, Val(grd.Cell(i, IId).Text))
            Else
                ' With BarCode the rate comes from the line's batch by code, otherwise from the
                ' item master. If no row is found, the line keeps its current rate.
                Dim dt As DataTable = If(BarCode, obj.ExcuteSelectQuery("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]=@p0", grd.Cell(i, BCo).Text).Tables(0),
                                         obj.ExcuteSelectQuery("SELECT [SRate] FROM [tblItemMaster] WHERE [ItemID]=@p0", Val(grd.Cell(i, IId).Text)).Tables(0))
                For Each r As DataRow In dt.Rows
                    grd.Cell(i, Rat).Text = r("SRate").ToString
                Next
                ' Calculation is called here only for the <NONE> path.
                Calculation(i)
            End If
        Next
    End Sub
#End Region

#Region "SalesMan"
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' This runs on the worker thread, so it only fetches data. The controls are filled in
        ' RunWorkerCompleted, on the UI thread.
        dtSalesMan = obj.GetDataTable("SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True' AND [Designation]='SALES MAN'")
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        For Each sPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(sPrinter)
        Next
        ' SalesManLoad may still find no rows here. The timer and the drop-down call it again
        ' later.
        SalesManLoad()
    End Sub

    ''' <summary>
    ''' Fills the salesman list once. A new bill takes the salesman last used on this company's POS,
    ''' a loaded bill keeps its own.
    ''' </summary>
    Sub SalesManLoad()
        ' The flag is set only after rows exist, so an empty table lets a later call retry.
        If flgSalesManLoad Or dtSalesMan.Rows.Count = 0 Then Exit Sub
        flgSalesManLoad = True
        ' Name is read before the list is filled. In edit mode it is the salesman already shown
        ' for the loaded bill.
        Dim Name As String = If(EditMode, cboSalesMan.Text, GetRegValue("POSWindow_" & GCompanyCode, "SalesMan"))
        For Each dr As DataRow In dtSalesMan.Rows
            cboSalesMan.Items.Add(New ValueDescriptionPair(dr("EmpID").ToString, dr("EmpCode").ToString))
        Next
        cboSalesMan.SelectedIndex = 0
        ' The first entry is selected as a fallback, then the stored or loaded name is applied
        ' over it.
        If Name <> "" Then cboSalesMan.Text = Name
    End Sub

    Private Sub cboSalesMan_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cboSalesMan.DropDown
        SalesManLoad()
    End Sub

    Private Sub cboSalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboSalesMan.SelectedIndexChanged
        ' The Tag carries the EmpID, which SaveBill checks and saves for edited bills.
        If cboSalesMan.SelectedItem IsNot Nothing Then cboSalesMan.Tag = CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        ' Retries on each tick until the list is filled or 60 ticks have passed.
        interval += 1
        SalesManLoad()
        If flgSalesManLoad Or interval = 60 Then timer.Stop()
    End Sub
#End Region

#Region "Item and batch entry"
    ''' <summary>
    ''' A scanner ends each code with Enter. A 12-character code with the weight or piece prefix
    ''' holds a 4-character batch code and its quantity.
    ''' </summary>
    Private Sub txtBatchCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtBatchCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Suppressing the key keeps Enter from reaching KeyPress. The box is cleared before
        ' loading so the next scan starts empty.
        e.SuppressKeyPress = True
        Dim Code As String = txtBatchCode.Text.Trim
        txtBatchCode.Text = ""
        ' Characters 0-2 are the prefix and 3-6 the batch code. A weight code takes 7-8 as whole
        ' units and 9-11 as decimals, so ...0042 01 250 loads batch 0042 with quantity 01.250.
        If Code.Length = 12 AndAlso Code.Substring(0, 3) = GWeightPrefix Then
            BatchLoad(Code.Substring(3, 4), True, Code.Substring(7, 2) & "." & Code.Substring(9, 3))
        ElseIf Code.Length = 12 AndAlso Code.Substring(0, 3) = GPcsPrefix Then
            ' A piece code takes characters 7-11 as the quantity, so 00003 gives 3 pieces.
            BatchLoad(Code.Substring(3, 4), True, Code.Substring(7, 5))
        Else
            ' Any other code is loaded whole, with no quantity.
            BatchLoad(Code)
        End If
    End Sub

    Private Sub txtBatchCode_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtBatchCode.KeyPress
        If e.KeyChar <> " "c Then Exit Sub
        ' The space opens the batch search and is not typed into the box.
        e.Handled = True
        frmBatchSearch.MdiParent = Me.MdiParent
        frmBatchSearch.Search(e.KeyChar, Me, VchType)
        frmBatchSearch.Show()
        frmBatchSearch.Activate()
    End Sub

    Public Sub BatchSearchLoad(ByVal BatchCode As String)
        ' A picked code takes the same path as a typed code without a prefix, so no quantity is
        ' passed.
        BatchLoad(BatchCode)
    End Sub

    Private Sub txtItemCode_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtItemCode.MouseClick
        frmItemSearch.MdiParent = Me.MdiParent
        frmItemSearch.Search(" "c, Me, VchType)
        frmItemSearch.Show()
        frmItemSearch.Activate()
    End Sub

    Private Sub grd_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grd.MouseDoubleClick
        Dim ID As Integer = Val(grd.Cell(grd.ActiveCell.Row, IId).Text)
        ' Only a double-click on the name column of a line with an item id opens that item.
        If grd.ActiveCell.Col <> INa Or ID = 0 Then Exit Sub
        frmItem.MdiParent = frmMain
        frmItem.LoadWindow(True, ID)
        frmItem.Show()
        frmItem.Activate()
    End Sub
#End Region

#Region "Cell keypad"
    ''' <summary>
    ''' A touch on a line's quantity opens the cell keypad, whose first key replaces the quantity.
    ''' The cell is also where the Enter key of the side keypad writes.
    ''' </summary>
    Private Sub grd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles grd.Click
        gRow = grd.ActiveCell.Row : gCol = grd.ActiveCell.Col
        ' CellEnter marks that the next keypad key replaces the cell instead of appending to it.
        rIndex = gRow : cIndex = gCol : CellEnter = True
        ' The keypad shows only for the quantity column of item rows, not the header or the last
        ' row.
        plCellNumKb.Visible = gCol = Qty And gRow > 0 And gRow < grd.Rows - 1
    End Sub

    Private Sub CellKey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles b0.Click, b1.Click, b2.Click, b3.Click, b4.Click, b5.Click, b6.Click, b7.Click, b8.Click, b9.Click, bDot.Click
        ' Quantity 2, clicked, then 5 and 0 gives "5" and then "50". The line is recalculated
        ' after each key.
        Dim Text As String = If(CellEnter, "", grd.Cell(rIndex, cIndex).Text)
        CellEnter = False
        grd.Cell(rIndex, cIndex).Text = Text & CType(sender, Button).Text
        Calculation(rIndex)
    End Sub

    Private Sub CellClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnC.Click, bClear.Click
        ' Clearing leaves CellEnter unchanged, so later keys append to the empty cell.
        grd.Cell(rIndex, cIndex).Text = ""
        Calculation(rIndex)
    End Sub

    Private Sub bClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bClose.Click
        plCellNumKb.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' A saved bill stays, marked cancelled, without its stock and account rows.
    ''' </summary>
    Private Sub CancelToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelToolStripButton.Click
        ' Only a saved bill loaded for editing can be cancelled.
        If Not EditMode Or RefId = 0 Then Exit Sub
        If CheckPermission(VchType, 4) = False Then Exit Sub
        If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Try
            ' The three statements run one at a time, so if a later one fails the earlier changes
            ' stay.
            obj.ExcuteSelectQuery("UPDATE [tblSales] SET [Cancelled]='True' WHERE [InvId]=@p0", RefId)
            obj.ExcuteSelectQuery("DELETE FROM [tblStockHistory] WHERE [VchType]=@p0 AND [RefId]=@p1", VchType, RefId)
            obj.ExcuteSelectQuery("DELETE FROM [tblAccounts] WHERE [TrType]=@p0 AND [VchId]=@p1", VchType, RefId)
            obj.Log("CANCEL", VchType & " VchNo: " & txtInvNo.Text)
            ' With Cancelled set, a later SaveBill writes no stock or account rows for this bill.
            Cancelled = True
            MsgBox("Cancelled your sales Invoice")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
