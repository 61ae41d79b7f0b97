''' <summary>
''' Receipt, Payment, Credit Note and Debit Note. A Receipt or Credit Note debits the account
''' (cash, bank, sales return ...) and credits the party; a Payment or Debit Note the other way
''' round. With BillWise on, a Receipt or Payment lists the party's open credit bills and the
''' amounts set against them.
''' </summary>
Public Class frmAccounts
    Dim obj As New clsdbConnect("")
    Private VchType As String
    Private EditMode As Boolean
    Private RefId As Integer
    ''' <summary>
    ''' True while code fills the grid or a voucher, so grd_CellChange does not overwrite txtAmount
    ''' with the bill total.
    ''' </summary>
    Private flgLoad As Boolean

    ''' <summary>
    ''' BId holds the hidden bill id, BNo to BDue show read-only bill data, and Amt is the amount
    ''' set against the bill.
    ''' </summary>
    Const BId As Integer = 1
    Const BNo As Integer = 2
    Const BDt As Integer = 3
    Const BAmt As Integer = 4
    Const BDue As Integer = 5
    Const Amt As Integer = 6

    Public Sub LoadWindow(ByVal _VchType As String, ByVal _EditMode As Boolean, ByVal _RefId As Integer)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
        Me.Text = VchType.Replace("Note", " Note")
    End Sub

    Private Sub frmAccounts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Receipt and Payment list parties from every group except 16 and 17 and take the account
        ' from those two; the notes take the party from groups 10 and 11 and the account from
        ' every group outside 10, 11, 16 and 17.
        Dim Parties As String = "NOT IN (16,17)"
        Dim Accounts As String = "IN (16,17)"
        If VchType = "CreditNote" Or VchType = "DebitNote" Then
            Parties = "IN (10,11)"
            Accounts = "NOT IN (10,11,16,17)"
            lblAccount.Text = "Account"
        End If
        FillItemData(cboLedger, "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroupID] " & Parties & " AND [Active]='True' ORDER BY [LedgerName]", False)
        FillItemData(cboAccount, "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroupID] " & Accounts & " AND [Active]='True' ORDER BY [LedgerID]", True)
        FillItemData(cboSalesMan, "SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True'", True)
        ' Whether the grid is visible is the bill-wise switch that LoadData, cboLedger_TextChanged
        ' and Save read later.
        grd.Visible = BillWise And (VchType = "Receipt" Or VchType = "Payment")
        grd.Cell(0, BNo).Text = "Bill No"
        grd.Cell(0, BDt).Text = "Date"
        grd.Cell(0, BAmt).Text = "Bill Amount"
        grd.Cell(0, BDue).Text = "Due"
        grd.Cell(0, Amt).Text = "Amount"
        grd.Column(BId).Visible = False
        For c As Integer = BNo To BDue
            grd.Column(c).Locked = True
        Next
        grd.Column(Amt).Mask = FlexCell.MaskEnum.Decimal
        ' The id is read before NewEntry, which clears EditMode and RefId; LoadData then sets them
        ' again from the loaded voucher.
        Dim ID As Integer = If(EditMode, RefId, 0)
        NewEntry()
        If ID <> 0 Then LoadData(ID)
    End Sub

    Private Sub frmAccounts_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F2 Then Save(sender, e)
    End Sub

    Private Sub NewEntry()
        EditMode = False
        RefId = 0
        ' The shown number is MAX of [AN] + 1 within this voucher type; Save reads it again for a
        ' new voucher.
        txtVchNo.Text = obj.GetVchID("[AN]", "[tblAccountsVoucher]", VchType).ToString
        dtpDate.Value = LoginDate
        cboLedger.SelectedIndex = -1
        cboLedger.Text = ""
        grd.Rows = 1
        txtAmount.Text = ""
        txtNarration.Text = ""
        lblBalance.Text = "0.00"
        If VchType = "CreditNote" Then SelectLedger(cboAccount, LI.SalesReturn)
        If VchType = "DebitNote" Then SelectLedger(cboAccount, LI.PurchaseReturn)
    End Sub

    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        NewEntry()
    End Sub

    Private Sub LoadData(ByVal ID As Integer)
        Dim dt As DataTable = Table("SELECT [VchNo],[VchDate],[LedgerID],[AccLedgerID],[Amount],[SalesMan],[Narration] FROM [tblAccountsVoucher] WHERE [VchId]=@p0", ID)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = dt.Rows(0)
        EditMode = True
        ' RefId is set before the ledgers are selected, because selecting the party runs
        ' cboLedger_TextChanged, whose balance and bill queries leave out this voucher's own rows.
        RefId = ID
        flgLoad = True
        txtVchNo.Text = r("VchNo").ToString
        dtpDate.Value = CDate(r("VchDate"))
        SelectLedger(cboAccount, CInt(r("AccLedgerID")))
        SelectLedger(cboLedger, CInt(r("LedgerID")))
        If grd.Visible Then
            ' Only detail lines with an InvId above 0 belong to bills, since a voucher without
            ' bills is saved as one line with InvId 0; each line fills the grid row holding the
            ' same bill id.
            For Each d As DataRow In Table("SELECT [InvId],[Amount] FROM [tblAccountsVoucherDetails] WHERE [VchId]=@p0 AND [InvId]>0", ID).Rows
                For i As Integer = 1 To grd.Rows - 1
                    If Val(grd.Cell(i, BId).Text) = CInt(d("InvId")) Then grd.Cell(i, Amt).Text = d("Amount").ToString
                Next
            Next
        End If
        ' Set after the grid, so the stored amount replaces any total that cell changes wrote; Val
        ' drops trailing zeros, so 250.0000 shows as 250.
        txtAmount.Text = Val(r("Amount").ToString).ToString
        cboSalesMan.Text = r("SalesMan").ToString
        txtNarration.Text = r("Narration").ToString
        flgLoad = False
    End Sub

    Private Sub MoveTo(ByVal Query As String)
        ' With no voucher open, the current id is Integer.MaxValue, so Previous finds the last
        ' voucher of this type and Next finds none.
        Dim Cur As Integer = If(EditMode, RefId, Integer.MaxValue)
        Dim ID As Object = Table(Query, VchType, Cur).Rows(0)(0)
        ' MAX or MIN over no rows gives NULL: a new entry then stays as it is, while stepping past
        ' the last voucher from an edited one opens a new entry.
        If IsDBNull(ID) Then
            If Not EditMode Then Exit Sub
            NewEntry()
        Else
            LoadData(CInt(ID))
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        MoveTo("SELECT MAX([VchId]) FROM [tblAccountsVoucher] WHERE [VchType]=@p0 AND [VchId]<@p1")
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        MoveTo("SELECT MIN([VchId]) FROM [tblAccountsVoucher] WHERE [VchType]=@p0 AND [VchId]>@p1")
    End Sub

    Private Sub cboLedger_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLedger.TextChanged, cboLedger.SelectedIndexChanged
        Dim LID As Integer = LedgerID(cboLedger)
        ' LedgerID is 0 while the text matches no listed ledger, for example part way through
        ' typing.
        If LID = 0 Then Exit Sub
        ' Debits less credits of the party's ledger rows, leaving out this voucher's own rows;
        ' when there are none the sum is NULL, which Val reads as 0 and which shows as 0.00.
        Dim Bal As Object = Table("SELECT SUM([AmountD])-SUM([AmountC]) FROM [tblAccounts] WHERE [DrLID]=@p0 AND NOT ([TrType]=@p1 AND [VchId]=@p2)", LID, VchType, RefId).Rows(0)(0)
        lblBalance.Text = Format(Val(Bal.ToString), "0.00")
        If grd.Visible Then LoadBills(LID)
    End Sub

    ''' <summary>
    ''' The party's credit bills with what is still due after the other vouchers of this type.
    ''' </summary>
    Private Sub LoadBills(ByVal LID As Integer)
        ' Receipts settle credit sales and service bills, and Payments settle credit purchases;
        ' both queries must return id, number, date and amount in that order, because the loop
        ' reads them by position.
        Dim Sql As String = "SELECT [InvId],[InvNo],[InvDate],[BillAmt] FROM [tblSales] WHERE [LedgerId]=@p0 AND [VchType] IN ('Sales','Service') AND [MOP]='Credit' AND [Cancelled]='False' ORDER BY [InvId]"
        If VchType = "Payment" Then Sql = "SELECT [VchID],[VchNo],[VchDate],[BillAmount] FROM [tblPurchase] WHERE [LedgerID]=@p0 AND [VchType] IN ('Purchase','LocalPurchase') AND [MOP]='Credit' AND [Cancelled]='False' ORDER BY [VchID]"
        flgLoad = True
        grd.Rows = 1
        For Each r As DataRow In Table(Sql, LID).Rows
            ' The amount other vouchers of this type have set against the bill; this voucher's own
            ' lines are left out, so while it is being edited its amounts still count as due.
            Dim Paid As Object = Table("SELECT SUM(D.[Amount]) FROM [tblAccountsVoucherDetails] D INNER JOIN [tblAccountsVoucher] V ON D.[VchId]=V.[VchId] WHERE V.[VchType]=@p0 AND D.[InvId]=@p1 AND D.[VchId]<>@p2", VchType, r(0), RefId).Rows(0)(0)
            ' A bill of 1000 with 600 received elsewhere shows 400 due; a fully settled bill gives
            ' 0 and is not listed.
            Dim Due As Double = Val(r(3).ToString) - Val(Paid.ToString)
            If Due <= 0 Then Continue For
            grd.Rows += 1
            Dim i As Integer = grd.Rows - 1
            grd.Cell(i, BId).Text = r(0).ToString
            grd.Cell(i, BNo).Text = r(1).ToString
            grd.Cell(i, BDt).Text = Format(CDate(r(2)), "dd-MMM-yyyy")
            grd.Cell(i, BAmt).Text = Format(Val(r(3).ToString), "0.00")
            grd.Cell(i, BDue).Text = Format(Due, "0.00")
        Next
        flgLoad = False
    End Sub

    Private Sub grd_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles grd.CellChange
        ' Only user edits to the Amt column of a bill row recompute the total.
        If flgLoad Or e.Row = 0 Or e.Col <> Amt Then Exit Sub
        txtAmount.Text = BillTotal().ToString
    End Sub

    Private Function BillTotal() As Double
        Dim Total As Double = 0
        For i As Integer = 1 To grd.Rows - 1
            Total += Val(grd.Cell(i, Amt).Text)
        Next
        Return Total
    End Function

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        If EditMode Then
            If Not CheckPermission(VchType, PermissionAction.Edit) Then Exit Sub
        Else
            If Not CheckPermission(VchType, PermissionAction.Create) Then Exit Sub
        End If
        If EOD Then MsgBox("Day end Completed", MsgBoxStyle.Information) : Exit Sub
        Dim LID As Integer = LedgerID(cboLedger)
        Dim AID As Integer = LedgerID(cboAccount)
        If LID = 0 Or AID = 0 Then MsgBox("Select the Ledger from the list", MsgBoxStyle.Information) : Exit Sub
        Dim Amount As Double = Val(txtAmount.Text)
        If Amount <= 0 Then MsgBox("Amount should be greater than zero", MsgBoxStyle.Information) : Exit Sub
        ' Amounts set against bills may add up to less than the voucher amount, but not to more.
        If grd.Visible AndAlso BillTotal() > Amount Then MsgBox("Bill amounts exceed the voucher amount", MsgBoxStyle.Information) : Exit Sub
        Dim SalesManID As Integer = 0
        If cboSalesMan.SelectedItem IsNot Nothing Then SalesManID = CInt(CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim ID As Integer = RefId
            If Not EditMode Then
                ' VchId is MAX + 1 across every voucher type, while the shown number runs within
                ' its type and is read again here just before the insert.
                ID = obj.GetMaxID("[VchId]", "[tblAccountsVoucher]")
                txtVchNo.Text = obj.GetVchID("[AN]", "[tblAccountsVoucher]", VchType).ToString
            End If
            ' Both ledger rows take their ids from this one read, as AccId and AccId + 1. These
            ' reads also open the shared connection on this database, which BeginTransaction below
            ' needs.
            Dim AccId As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
            ' From here on each clsdbConnect command enlists Trans, and ExecuteNonQuery passes any
            ' failure on to the Catch, which rolls everything back.
            Trans = cn.BeginTransaction
            If EditMode Then
                obj.ExecuteNonQuery("UPDATE [tblAccountsVoucher] SET [VchDate]=@p0,[LedgerID]=@p1,[Ledger]=@p2,[AccLedgerID]=@p3,[Amount]=@p4,[SalesManID]=@p5,[SalesMan]=@p6,[Narration]=@p7,[PrevBalance]=@p8 WHERE [VchId]=@p9",
                     dtpDate.Value.Date, LID, cboLedger.Text, AID, Amount, SalesManID, cboSalesMan.Text, txtNarration.Text, Val(lblBalance.Text), ID)
                ' An edit deletes and rewrites the voucher's detail lines and its ledger rows
                ' instead of updating them.
                obj.ExecuteNonQuery("DELETE FROM [tblAccountsVoucherDetails] WHERE [VchId]=@p0", ID)
                obj.ExecuteNonQuery("DELETE FROM [tblAccounts] WHERE [TrType]=@p0 AND [VchId]=@p1", VchType, ID)
            Else
                ' [AN] holds the number as an integer; GetVchID takes its MAX to give the next
                ' number.
                obj.ExecuteNonQuery("INSERT INTO [tblAccountsVoucher] ([VchId],[VchNo],[AN],[VchType],[VchDate],[LedgerID],[Ledger],[AccLedgerID],[Amount],[SalesManID],[SalesMan],[Narration],[PrevBalance]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12)",
                     ID, txtVchNo.Text, CInt(txtVchNo.Text), VchType, dtpDate.Value.Date, LID, cboLedger.Text, AID, Amount, SalesManID, cboSalesMan.Text, txtNarration.Text, Val(lblBalance.Text))
            End If
            ' Bill-wise lines carry the bill; otherwise one line holds the whole amount.
            Dim SlNo As Integer = 0
            If grd.Visible Then
                For i As Integer = 1 To grd.Rows - 1
                    If Val(grd.Cell(i, Amt).Text) = 0 Then Continue For
                    SlNo += 1
                    obj.ExecuteNonQuery("INSERT INTO [tblAccountsVoucherDetails] ([VchId],[SlNo],[InvId],[InvNo],[BillAmt],[Amount],[ShortNote]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,'')",
                         ID, SlNo, CInt(Val(grd.Cell(i, BId).Text)), grd.Cell(i, BNo).Text, Val(grd.Cell(i, BAmt).Text), Val(grd.Cell(i, Amt).Text))
                Next
            End If
            ' SlNo is still 0 when the grid is hidden or every bill amount is 0, so one line with
            ' InvId 0 then carries the whole amount.
            If SlNo = 0 Then
                obj.ExecuteNonQuery("INSERT INTO [tblAccountsVoucherDetails] ([VchId],[SlNo],[InvId],[InvNo],[BillAmt],[Amount],[ShortNote]) VALUES (@p0,1,0,'',0,@p1,'')", ID, Amount)
            End If
            ' Receipt and Credit Note debit the account and credit the party; Payment and Debit
            ' Note swap the two.
            Dim DrID As Integer = AID, CrID As Integer = LID
            Dim DrName As String = cboAccount.Text, CrName As String = cboLedger.Text
            If VchType = "Payment" Or VchType = "DebitNote" Then
                DrID = LID : CrID = AID
                DrName = cboLedger.Text : CrName = cboAccount.Text
            End If
            ' Each voucher writes two rows, one for each ledger: DrLID is the row's own ledger,
            ' and CrLID and Particulars name the other side. A receipt of 500 gives the account
            ' AmountD 500 and the party AmountC 500. @p3 fills both TrType and Particulars2.
            Const Acc As String = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,1,@p3)"
            obj.ExecuteNonQuery(Acc, AccId, ID, txtVchNo.Text, VchType, dtpDate.Value.Date, DrID, "Dr", CrID, CrName, DrName, Amount, 0, SalesManID, txtNarration.Text)
            obj.ExecuteNonQuery(Acc, AccId + 1, ID, txtVchNo.Text, VchType, dtpDate.Value.Date, CrID, "Cr", DrID, DrName, CrName, 0, Amount, SalesManID, txtNarration.Text)
            Trans.Commit()
            ' The log is written after Commit, when Trans no longer has a connection, so the log
            ' row goes in outside the transaction and a failure there is ignored.
            obj.Log(If(EditMode, "EDIT", "CREATE"), VchType & " VchNo : " & txtVchNo.Text & ",Date :" & dtpDate.Text & " Amount : " & Amount)
            NewEntry()
        Catch ex As Exception
            ' Only a transaction that is still attached to its connection is rolled back, that is,
            ' one that was begun and not yet committed.
            If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then Trans.Rollback()
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Matches the trimmed text against each item's description, ignoring case; 0 when nothing
    ''' matches.
    ''' </summary>
    Private Function LedgerID(ByVal cbo As ComboBox) As Integer
        For Each Item As ValueDescriptionPair In cbo.Items
            If String.Compare(Item.Description, cbo.Text.Trim, True) = 0 Then Return CInt(Item.Value)
        Next
        Return 0
    End Function

    Private Sub SelectLedger(ByVal cbo As ComboBox, ByVal ID As Integer)
        For Each Item As ValueDescriptionPair In cbo.Items
            If CInt(Item.Value) = ID Then cbo.SelectedItem = Item
        Next
    End Sub

    Private Function Table(ByVal Query As String, ByVal ParamArray Values() As Object) As DataTable
        Return obj.ExcuteSelectQuery(Query, Values).Tables(0)
    End Function
End Class
