' Runs the accounts reports. The user picks a report kind from the trvMain tree and a ledger,
' group, customer, supplier or salesman from a combo box. btnShow_Click then builds SQL text for
' that choice and gives it to a new frmAccountsDisplay window, shown as an MDI child of frmMain.
' Load fills the combos, limits both date pickers to the financial year and restores the
' Summary/Detail choice saved on closing. The tree node names must match the cases in both
' trvMain_AfterSelect and btnShow_Click.
Imports System.Data.SqlClient
Imports System.Object

Public Class frmAccountsReports
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the view permission first. It then builds two queries for the chosen node: an opening
    ''' query that totals every row dated before FromDate, and a period query that lists the rows
    ''' between FromDate and the end of ToDate.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim CmdStrAcc As String, CmdStrAccOpen As String = ""
        Dim RepFormula As String
        Try
            If CheckPermission("AccountsReport", PermissionAction.View) = False Then Exit Sub
            ' FromDate stays at midnight, so the opening query's "< FromDate" leaves out the whole
            ' first day and the period query picks it up.
            Dim FromDate As Date = dtpFrom.Value.Date
            Dim ToDate As Date = dtpTo.Value.Date
            ' Moves ToDate to 23:59:59 so BETWEEN covers the whole last day. For example, a To
            ' date of 31 March becomes 31 March 23:59:59, and rows timed later that day are still
            ' included.
            ToDate = ToDate.AddHours(23)
            ToDate = ToDate.AddMinutes(59)
            ToDate = ToDate.AddSeconds(59)

            ' The window is created before the Select. Case Else returns before Show, so a node
            ' with no report branch opens nothing.
            Dim f As New frmAccountsDisplay
            Select Case trvMain.SelectedNode.Name
                Case "Ledger"
                    RepFormula = "Accounts Report - Ledger [" & cboLedger.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    ' A ledger is matched on the debit side (DrLID). Balance is debit minus
                    ' credit, so a negative opening balance means credits exceeded debits before
                    ' FromDate.
                    CmdStrAccOpen = "SELECT SUM([AmountD]) AS Debit,SUM([AmountC]) AS Credit,SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [DrLID]=" & DirectCast(cboLedger.SelectedItem, ValueDescriptionPair).Value & " AND [TrDate]<'" & FromDate & "'"
                    ' The detail query also groups by Particulars, so one voucher with several
                    ' particulars gives several rows. The summary query below drops Particulars
                    ' and collapses each voucher to one row per date, type, number, ID and
                    ' narration.
                    CmdStrAcc = "SELECT [TrDate] AS Date,[Particulars],[TrType] AS [VchType],[VchNo] AS [VchNo],SUM([AmountD]) AS Debit,SUM([AmountC]) AS Credit,SUM([AmountD])- SUM([AmountC]) AS Balance,[VchID],[Narration] FROM [tblAccounts] WHERE [DrLID]=" & DirectCast(cboLedger.SelectedItem, ValueDescriptionPair).Value & " AND [TrDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [TrDate],[TrType],[VchNo],[Particulars],[VchID],[Narration] ORDER BY [TrDate]"
                    If rdoSummary.Checked = True Then
                        CmdStrAcc = "SELECT [TrDate] AS Date,[TrType] AS [VchType],[VchNo] AS [VchNo],SUM([AmountD]) AS Debit,SUM([AmountC]) AS Credit,SUM([AmountD])- SUM([AmountC]) AS Balance,[VchID],[Narration] FROM [tblAccounts] WHERE [DrLID]=" & DirectCast(cboLedger.SelectedItem, ValueDescriptionPair).Value & " AND [TrDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [TrDate],[TrType],[VchNo],[VchID],[Narration] ORDER BY [TrDate]"
                    End If

                    ' Only the Ledger branch passes a non-empty string and the rdoSummary flag.
                    ' The customer, salesman and supplier calls pass "" and False.
                    f.LoadAccounts(CmdStrAcc, CmdStrAccOpen, RepFormula, "Ledger", FromDate, ToDate, "2", rdoSummary.Checked)
                Case "Group"
                    RepFormula = "Accounts Reports - Group [" & cboGroup.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    ' Only the group ID is passed, and LoadAccountsGroup builds its own queries
                    ' from it.
                    Dim GroupID As Integer = DirectCast(cboGroup.SelectedItem, ValueDescriptionPair).Value
                    f.LoadAccountsGroup(GroupID, RepFormula, FromDate, ToDate)

                Case "OutstandCustWise"
                    ' Tests the Text against the "<ALL>" entry added in Load. That entry is a
                    ' plain String, not a ValueDescriptionPair, so the DirectCast in the Else
                    ' branch would fail if it were reached with "<ALL>" selected.
                    If cboCustomer.Text = "<ALL>" Then
                        RepFormula = "Accounts Report - Customer [ALL] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                        f.LoadAccountsAll("Customer", FromDate, ToDate, RepFormula, rdoDetail.Checked)
                    Else

                        RepFormula = "Accounts Report - Customer [" & cboCustomer.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                        ' A customer is matched on CrLID, and purchase-side voucher types are left
                        ' out. Amount is the credit total and Paid is the debit total, so Balance
                        ' = Paid - Amount. For example, 1000 billed and 600 received gives -400.
                        CmdStrAccOpen = "SELECT SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [CrLID]=" & DirectCast(cboCustomer.SelectedItem, ValueDescriptionPair).Value & " AND [TrType]<>'Purchase' AND [TrType]<>'PurchaseReturn' AND [TrDate]<'" & FromDate & "'"
                        CmdStrAcc = "SELECT [TrDate] AS [Date],[TrType] AS [VchType],[VchNo] AS [VchNo],SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountD])- SUM([AmountC]) AS Balance,[VchID],[Narration] FROM [tblAccounts] WHERE [CrLID]=" & DirectCast(cboCustomer.SelectedItem, ValueDescriptionPair).Value & " AND [TrType]<>'Purchase' AND [TrType]<>'PurchaseReturn' AND [TrDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [TrDate],[TrType],[VchNo],[VchID],[Narration] ORDER BY [TrDate]"

                        f.LoadAccounts(CmdStrAcc, CmdStrAccOpen, RepFormula, "Customer", FromDate, ToDate, "", False)
                    End If

                Case "OutstandSalesManWise"
                    RepFormula = "Accounts Report - SalesMan [" & cboSalesMan.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    ' A salesman report joins each row's credit ledger to tblLedger and keeps only
                    ' ledgers whose AccountGroupID is 10, filtered by the selected salesman's ID.
                    ' cboSalesMan has no "<ALL>" entry, so there is no all-salesmen branch.
                    CmdStrAccOpen = "SELECT SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[CrLID]=[tblLedger].[LedgerID] AND [tblLedger].[AccountGroupID]=10 AND [SalesManID]=" & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & " AND  [TrDate]<'" & FromDate & "'"
                    CmdStrAcc = "SELECT [TrDate] AS [Date],[TrType] AS [VchType],[VchNo] AS [VchNo],SUM([AmountC]) AS Amount,SUM([AmountD]) AS Paid,SUM([AmountD])- SUM([AmountC]) AS Balance,[VchID],[Narration] FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[CrLID]=[tblLedger].[LedgerID] AND [tblLedger].[AccountGroupID]=10 AND [SalesManID]=" & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & " AND  [TrDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [TrDate],[TrType],[VchNo],[VchID],[Narration] ORDER BY [TrDate]"

                    RepFormula = "Accounts Report - SalesMan [" & cboSalesMan.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    f.LoadAccounts(CmdStrAcc, CmdStrAccOpen, RepFormula, "SalesMan", FromDate, ToDate, "", False)

                Case "OutstandSuppWise"
                    If cboSupplier.Text = "<ALL>" Then
                        RepFormula = "Accounts Report - Supplier [ALL] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                        f.LoadAccountsAll("Supplier", FromDate, ToDate, RepFormula, rdoDetail.Checked)

                    Else
                        ' Mirrors the customer branch for a supplier. It excludes the sales-side
                        ' types Sales, PettySales, POS and SalesReturn instead of the purchase
                        ' types.
                        CmdStrAccOpen = "SELECT SUM([AmountC]) AS [Amount],SUM([AmountD]) AS Paid,SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [CrLID]=" & DirectCast(cboSupplier.SelectedItem, ValueDescriptionPair).Value & " AND [TrType]<>'Sales' AND [TrType]<>'PettySales' AND [TrType]<>'POS' AND [TrType]<>'SalesReturn' AND [TrDate]<'" & FromDate & "'"
                        CmdStrAcc = "SELECT [TrDate] AS [Date],[TrType] AS [VchType],[VchNo] AS [VchNo],SUM([AmountC]) AS [Amount],SUM([AmountD]) AS PAID,SUM([AmountD])- SUM([AmountC]) AS Balance,[VchID],[Narration] FROM [tblAccounts] WHERE [CrLID]=" & DirectCast(cboSupplier.SelectedItem, ValueDescriptionPair).Value & " AND [TrType]<>'Sales' AND [TrType]<>'PettySales' AND [TrType]<>'POS' AND [TrType]<>'SalesReturn' AND [TrDate] BETWEEN '" & FromDate & "' AND '" & ToDate & "' GROUP BY [TrDate],[TrType],[VchNo],[VchID],[Narration] ORDER BY [TrDate]"
                        RepFormula = "Accounts Report - Supplier [" & cboSupplier.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                        f.LoadAccounts(CmdStrAcc, CmdStrAccOpen, RepFormula, "Supplier", FromDate, ToDate, "", False)
                    End If

                Case Else
                    Return
            End Select

            ' Makes the report window a child of frmMain, then brings it to the front.
            f.MdiParent = frmMain
            f.Show()
            f.Activate()

        Catch ex As Exception
            ' Any failure ends up here, for example no tree node or no combo item selected, since
            ' .Value on Nothing throws. The message is shown and no report window opens.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 runs the report. The KeyEventArgs is passed on as e, which
    ''' btnShow_Click does not use.
    ''' </summary>
    Private Sub frmAccountsReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            btnShow_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Fills every combo before the tree selection is set, so the first AfterSelect finds the lists
    ''' ready.
    ''' </summary>
    Private Sub frmAccountsReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillItemData(cboSalesMan, "SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Designation]='SALES MAN'", True)
        FillItemData(cboSupplier, "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='SUPPLIER'", False)
        ' "<ALL>" is inserted after the fill so it sits at index 0 and is the default selection.
        cboSupplier.Items.Insert(0, "<ALL>")
        cboSupplier.SelectedIndex = 0

        FillItemData(cboCustomer, "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='CUSTOMER'", False)
        cboCustomer.Items.Insert(0, "<ALL>")
        cboCustomer.SelectedIndex = 0

        FillItemData(cboLedger, "SELECT [LedgerID],[LedgerName] FROM [tblLedger]", True)
        FillItemData(cboGroup, "SELECT [AccountGroupID],[AccountGroup] FROM [tblAccountGroup]", True)

        trvMain.ExpandAll()

        Try
            ' Selecting the first child of the first root node raises AfterSelect, which sets
            ' which combo is visible at startup.
            trvMain.SelectedNode = trvMain.Nodes(0).Nodes(0)

            ' MinDate and MaxDate are set before Value. Assigning LoginDate outside the financial
            ' year, or a range that does not fit, throws. That is reported by the Catch, and the
            ' rest of Load still runs.
            dtpFrom.MinDate = FyStartDate
            dtpFrom.MaxDate = FyEndDate

            dtpTo.MinDate = FyStartDate
            dtpTo.MaxDate = FyEndDate
            dtpTo.Value = LoginDate

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

        ' The stored string is converted implicitly to Boolean when assigned to Checked. An empty
        ' value means nothing was saved yet, so the designer default stays.
        Dim rr As String = GetRegValue("AccountsReports", "Summary")
        If rr <> "" Then rdoSummary.Checked = rr

        rr = GetRegValue("AccountsReports", "Detail")
        If rr <> "" Then rdoDetail.Checked = rr
    End Sub

    Private Sub frmAccountsReports_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each resize re-centres the form on frmMain's outer size. The "/" results are Doubles,
        ' converted implicitly to integer pixel positions.
        Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 7
        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 42
    End Sub

    ''' <summary>
    ''' Shows only the combo that the selected node needs and sets the caption of lblWise to match.
    ''' Group uses lblGroup instead of lblWise. The bill-wise nodes show the same combos as their
    ''' counterparts, but btnShow_Click has no case for them. Any other node, such as a parent node,
    ''' leaves the controls as they were.
    ''' </summary>
    Private Sub trvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        Select Case trvMain.SelectedNode.Name
            Case "Ledger"
                cboCustomer.Visible = False
                cboLedger.Visible = True
                cboSalesMan.Visible = False
                cboSupplier.Visible = False
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Ledger :"
            Case "Group"
                cboCustomer.Visible = False
                cboLedger.Visible = False
                cboSalesMan.Visible = False
                cboSupplier.Visible = False
                lblWise.Visible = False
                cboGroup.Visible = True
                lblGroup.Visible = True
            Case "OutstandCustWise"
                cboCustomer.Visible = True
                cboLedger.Visible = False
                cboSalesMan.Visible = False
                cboSupplier.Visible = False
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
            Case "OutstandCustBillWise"
                cboCustomer.Visible = True
                cboLedger.Visible = False
                cboSalesMan.Visible = False
                cboSupplier.Visible = False
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
            Case "OutstandSuppWise"
                cboCustomer.Visible = False
                cboLedger.Visible = False
                cboSalesMan.Visible = False
                cboSupplier.Visible = True
                lblWise.Visible = True
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Text = "Supplier :"
            Case "OutstandSuppBillWise"
                cboCustomer.Visible = False
                cboLedger.Visible = False
                cboSalesMan.Visible = False
                cboSupplier.Visible = True
                lblWise.Visible = True
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Text = "Supplier :"
            Case "OutstandSalesManWise"
                cboCustomer.Visible = False
                cboLedger.Visible = False
                cboSalesMan.Visible = True
                cboSupplier.Visible = False
                cboGroup.Visible = False
                lblGroup.Visible = False
                lblWise.Visible = True
                lblWise.Text = "SalesMan :"
            Case Else
                Return
        End Select


    End Sub

    ''' <summary>
    ''' One shared key handler for all the inputs and the tree, so each one moves focus the same way
    ''' through SetFocus.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSupplier.KeyDown, dtpFrom.KeyDown, dtpTo.KeyDown, cboSalesMan.KeyDown, cboCustomer.KeyDown, cboLedger.KeyDown, trvMain.KeyDown, cboGroup.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Saves both radio states whenever the form closes, whether by the Close button, Escape or the
    ''' window itself. Load reads them back on the next open.
    ''' </summary>
    Private Sub frmAccountsReports_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SetRegValue("AccountsReports", "Summary", rdoSummary.Checked)
        SetRegValue("AccountsReports", "Detail", rdoDetail.Checked)
    End Sub
End Class
