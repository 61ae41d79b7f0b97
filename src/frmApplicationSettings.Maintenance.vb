' Maintenance actions for the settings form: clearing master and transaction data, renumbering
' vouchers, switching every item between sales-inclusive and sales-exclusive, carrying batch
' balances into another year's stock history, and removing rows for invoice ids beyond the last
' sales header. Each destructive handler first shows frmPassword and goes on only if the
' Authenticate flag is True after the dialog closes. Most of them set Authenticate back to False
' when done, so the next action asks for the password again. All database work goes through obj,
' except the opening-stock insert, which uses a clsServerConnect, and the cleanup, which uses a
' clsdbConnect.
Imports System.IO
Partial Public Class frmApplicationSettings
    Inherits System.Windows.Forms.Form

#Region "Masters"

    ''' <summary>
    ''' Keeps account groups with AccountGroupID up to 100, ledgers with LedgerID up to 101, and
    ''' rows marked '&lt;NONE&gt;' or '&lt;DEFAULT&gt;'. Every other row in these master tables is
    ''' deleted. It then calls ClearTrans(True), so transactions are removed as well.
    ''' </summary>
    Private Sub btnClearMasters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMasters.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        ' Any answer other than No goes on to the deletes.
        If MsgBox("This Operation will Clear All the Data.Please Backup your Data before perform this Operation", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = vbNo Then Exit Sub
        obj.ExecuteQuery("DELETE FROM [tblAccountGroup] WHERE [AccountGroupID]>100")
        obj.ExecuteQuery("DELETE FROM [tblCategories] WHERE Category <> '<NONE>' ")
        obj.ExecuteQuery("DELETE FROM [tblEmployeeMaster] WHERE [EmpCode]<>'<DEFAULT>'")
        obj.ExecuteQuery("DELETE FROM [tblItemMaster]")
        obj.ExecuteQuery("DELETE FROM [tblLedger] WHERE [LedgerID]>101")
        obj.ExecuteQuery("DELETE FROM [tblMnf] WHERE [Mnf]<>'<NONE>'")
        obj.ExecuteQuery("DELETE FROM [tblArea] WHERE [Area]<>'<NONE>'")
        obj.ExecuteQuery("DELETE FROM [tblBatch]")
        obj.ExecuteQuery("DELETE FROM [tblHSN] WHERE [HSNCode]<>'<NONE>'")
        obj.ExecuteQuery("DELETE FROM [tblHSNDetails]")
        obj.ExecuteQuery("DELETE FROM [tblPriceList]")
        obj.ExecuteQuery("DELETE FROM [tblSerialNo]")
        ClearTrans(True)
        MsgBox("Data Cleard Successfully", MsgBoxStyle.Information)
    End Sub

#End Region

    Private Sub frmApplicationSettings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Places the form near the middle of frmMain, shifted left and up by fixed amounts. For
        ' example, with frmMain 1000 wide and this form 600 wide, Left = 500 - 300 - 105 = 95.
        Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 105
        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 65
    End Sub

    Private Sub btnBackupPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupPath.Click
        ' Makes sure the default backup folder exists whenever the path picker is opened.
        If Directory.Exists("C:\TSDATA\BRARIMEX\Backup") = False Then Directory.CreateDirectory("C:\TSDATA\BRARIMEX\Backup")
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        ' The browser opens at the path already in the text box. The box changes only when the
        ' user confirms with OK.
        FolderBrowserDialog1.SelectedPath = txtBackupPath.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtBackupPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub chkAutoBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoBackup.CheckedChanged
        If Directory.Exists("C:\TSDATA\BRARIMEX\Backup") = False Then Directory.CreateDirectory("C:\TSDATA\BRARIMEX\Backup")
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        UpdateDB(True, "", False)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub chkEditSaleRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub chkBarcode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBarcode.CheckedChanged

    End Sub

    Private Sub btnReindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReindex.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        Try
            ' Sales-type vouchers are renumbered in InvId order starting at the entered number.
            ' Each number gets that type's global prefix and suffix. For example, with a prefix of
            ' "INV-", a suffix of "/A" and start 5, the first three rows get InvNo "INV-5/A",
            ' "INV-6/A" and "INV-7/A", and AN 5, 6 and 7.
            If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or cboVchType.Text = "Service" Or cboVchType.Text = "POS" Then
                Dim StartNo As Integer = 1
                Try
                    ' Text that is not a number throws and is caught, and nothing is renumbered.
                    ' Cancelling the box also stops the renumbering.
                    StartNo = InputBox("Enter Starting Invoice No", "Invoice", "1")
                Catch ex As Exception
                    Authenticate = False
                    Exit Sub
                End Try
                ' Only a zero start is changed to 1. Negative numbers are used as entered.
                If StartNo = 0 Then StartNo = 1
                Dim dtSales As DataTable = obj.GetDataTable("SELECT [InvId],[InvNo],[AN] FROM [tblSales] WHERE [VchType]='" & cboVchType.Text & "' ORDER BY [InvId]", False)
                For Each r As DataRow In dtSales.Rows
                    Dim InvID As Integer = Val(r("InvId"))
                    Dim AN As String = StartNo.ToString
                    If cboVchType.Text = "Sales" Then AN = GPrefixSales + StartNo.ToString + GSuffixSales
                    If cboVchType.Text = "PettySales" Then AN = GPrefixPettySales + StartNo.ToString + GSuffixPettySales
                    If cboVchType.Text = "Service" Then AN = GPrefixService + StartNo.ToString + GSuffixService
                    If cboVchType.Text = "POS" Then AN = GPrefixPOS + StartNo.ToString + GSuffixPOS
                    ' The header gets the formatted number in InvNo and the bare counter in AN.
                    ' The matching tblAccounts rows, found by TrType and VchId = InvId, get the
                    ' same formatted text, so ledger entries show the new number.
                    obj.ExecuteQuery("UPDATE [tblSales] SET [InvNo] ='" & AN & "',[AN] =" & StartNo & " WHERE [InvId] =" & InvID)
                    obj.ExecuteQuery("UPDATE [tblAccounts] SET [VchNo]='" & AN & "' WHERE [TrType]='" & cboVchType.Text & "' AND [VchId]=" & InvID)
                    StartNo += 1
                Next
                MsgBox("Reindexing Completed", MsgBoxStyle.OkOnly)
            End If

            ' Sales returns live in tblStockJournal. They are renumbered with plain numbers, with
            ' no prefix or suffix.
            If cboVchType.Text = "SalesReturn" Then
                Dim StartNo As Integer = 1
                Try
                    StartNo = InputBox("Enter Starting Voucher No", "Voucher", "1")
                Catch ex As Exception
                    Authenticate = False
                    Exit Sub
                End Try
                If StartNo = 0 Then StartNo = 1
                Dim dtSales As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[AN] FROM [tblStockJournal] WHERE [VchType]='" & cboVchType.Text & "' ORDER BY [VchId]", False)
                For Each r As DataRow In dtSales.Rows
                    Dim VchId As Integer = Val(r("VchId"))
                    Dim AN As String = StartNo.ToString
                    obj.ExecuteQuery("UPDATE [tblStockJournal] SET [VchNo] ='" & AN & "',[AN] =" & StartNo & " WHERE [VchId] =" & VchId)
                    obj.ExecuteQuery("UPDATE [tblAccounts] SET [VchNo]='" & AN & "' WHERE [TrType]='" & cboVchType.Text & "' AND [VchId]=" & VchId)
                    StartNo += 1
                Next
                MsgBox("Reindexing Completed", MsgBoxStyle.OkOnly)
            End If

            ' Receipts and payments are renumbered in tblAccountsVoucher in VchId order, and
            ' tblAccounts is kept in step through VchId.
            If cboVchType.Text = "Receipt" Or cboVchType.Text = "Payment" Then
                Dim StartNo As Integer = 1
                Try
                    StartNo = InputBox("Enter Starting Voucher No", "Voucher", "1")
                Catch ex As Exception
                    Authenticate = False
                    Exit Sub
                End Try
                If StartNo = 0 Then StartNo = 1
                Dim dtPayments As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[AN] FROM [tblAccountsVoucher] WHERE [VchType]='" & cboVchType.Text & "' ORDER BY [VchId]", False)
                For Each r As DataRow In dtPayments.Rows
                    Dim VchId As Integer = Val(r("VchId"))
                    Dim AN As String = StartNo.ToString
                    obj.ExecuteQuery("UPDATE [tblAccountsVoucher] SET [VchNo] ='" & AN & "',[AN] =" & StartNo & " WHERE [VchId] =" & VchId)
                    obj.ExecuteQuery("UPDATE [tblAccounts] SET [VchNo]='" & AN & "' WHERE [TrType]='" & cboVchType.Text & "' AND [VchId]=" & VchId)
                    StartNo += 1
                Next
                MsgBox("Reindexing Completed", MsgBoxStyle.OkOnly)
            End If

            ' Journal and contra vouchers follow the same pattern against tblJournal.
            If cboVchType.Text = "Journal" Or cboVchType.Text = "Contra" Then
                Dim StartNo As Integer = 1
                Try
                    StartNo = InputBox("Enter Starting Voucher No", "Voucher", "1")
                Catch ex As Exception
                    Authenticate = False
                    Exit Sub
                End Try
                If StartNo = 0 Then StartNo = 1
                Dim dtPayments As DataTable = obj.GetDataTable("SELECT [VchId],[VchNo],[AN] FROM [tblJournal] WHERE [VchType]='" & cboVchType.Text & "' ORDER BY [VchId]", False)
                For Each r As DataRow In dtPayments.Rows
                    Dim VchId As Integer = Val(r("VchId"))
                    Dim AN As String = StartNo.ToString
                    obj.ExecuteQuery("UPDATE [tblJournal] SET [VchNo] ='" & AN & "',[AN] =" & StartNo & " WHERE [VchId] =" & VchId)
                    obj.ExecuteQuery("UPDATE [tblAccounts] SET [VchNo]='" & AN & "' WHERE [TrType]='" & cboVchType.Text & "' AND [VchId]=" & VchId)
                    StartNo += 1
                Next
                MsgBox("Reindexing Completed", MsgBoxStyle.OkOnly)
            End If
            ' Reached whether or not the selected type matched any branch. If nothing matched, no
            ' rows change.
            Authenticate = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSalesExcl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesExcl.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        Try
            ' Updates item by item, using the ItemIDs read here. The end result is that every item
            ' has SIncl 'False'.
            Dim dtI As DataTable = obj.GetDataTable("SELECT [ItemID],[ItemCode],[ItemName] FROM [tblItemMaster]", False)
            For Each r As DataRow In dtI.Rows
                Dim ItemID As Integer = Val(r("ItemID"))
                obj.ExecuteQuery("UPDATE [tblItemMaster] SET [SIncl] ='False' WHERE [ItemID] =" & ItemID)
            Next
            MsgBox("Exclusive Upadted", MsgBoxStyle.OkOnly)
            Authenticate = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSalesIncl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalesIncl.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        Try
            ' Same loop as the exclusive button, but sets SIncl to 'True' for every item.
            Dim dtI As DataTable = obj.GetDataTable("SELECT [ItemID],[ItemCode],[ItemName] FROM [tblItemMaster]", False)
            For Each r As DataRow In dtI.Rows
                Dim ItemID As Integer = Val(r("ItemID"))
                obj.ExecuteQuery("UPDATE [tblItemMaster] SET [SIncl] ='True' WHERE [ItemID] =" & ItemID)
            Next
            MsgBox("Inclusive Upadted", MsgBoxStyle.OkOnly)
            Authenticate = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

#Region "Clear Transactions"

    Private Sub btnClearTransWithBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTransWithBatch.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        If MsgBox("This Operation will delete All the Transactions,Please Backup your Data before perform this Operation", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = vbNo Then Exit Sub
        ' Deletes all transactions through ClearTrans(True) and leaves the master data in place.
        ClearTrans(True)
        MsgBox("Transactions deleted Successfully", MsgBoxStyle.Information)
    End Sub

    Private Sub btnClearSales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSales.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        If MsgBox("This Operation will delete All the Sales", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = vbNo Then Exit Sub
        ' Removes Sales, PettySales and POS entries from accounts and stock history first.
        obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE ([TrType]='Sales' OR [TrType]='PettySales' OR [TrType]='POS')")
        obj.ExecuteQuery("DELETE FROM [tblStockHistory] WHERE ([VchType]='Sales' OR [VchType]='PettySales' OR [VchType]='POS')")
        ' Detail rows are found by joining to their headers on InvID and the header VchType. They
        ' must be deleted before the headers, or the join could no longer find them.
        obj.ExecuteQuery("DELETE SD FROM [tblSales] S " & _
                                        "INNER JOIN [tblSalesDetails] SD ON S.[InvID] = SD.[InvID] " & _
                                             "AND (S.[VchType]='Sales' OR S.[VchType]='PettySales' OR S.[VchType]='POS')")
        obj.ExecuteQuery("DELETE FROM [tblSales] WHERE ([VchType]='Sales' OR [VchType]='PettySales' OR [VchType]='POS')")
        MsgBox("Sales deleted Successfully", MsgBoxStyle.Information)
        Authenticate = False
    End Sub

    Private Sub btnSetupTax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetupTax.Click
        ' The button stays disabled while the loop runs, so a second click cannot start another
        ' copy. It is re-enabled after both success and a caught error.
        btnSetupTax.Enabled = False
        Try
            Dim cServer As New clsServerConnect
            Dim Str As String = "SELECT  [BatchId],[BatchType],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[PLUNo],[Active] FROM [TSGGREENH22].[dbo].[tblBatch]"
            ' Batches are read through obj, while the inserts below are sent through cServer, so
            ' reads and writes can target different connections.
            Dim dtBth As DataSet = obj.ExcuteSelectQuery(Str)
            Application.DoEvents()
            Dim RowCount As Integer = 0
            Dim MaxRowCount As Integer = dtBth.Tables(0).Rows.Count
            ' New StockHisId values start from what GetMaxID returns and go up by one after each
            ' inserted row.
            Dim HisId As Integer = obj.GetMaxID("[StockHisId]", "[TSGGREENH22_2023_2024].[dbo].[tblStockHistory]")
            For Each r As DataRow In dtBth.Tables(0).Rows
                Try
                    ' For one batch, stock movements are grouped by MRP. Each group gives a
                    ' balance quantity (QtyIN minus QtyOut) and the summed PValue. For example, in
                    ' 100 and out 30 at one MRP gives an opening quantity of 70.
                    Str = "SELECT [MRP],(SUM(QtyIN)-SUM(QtyOut)) AS Balance,SUM([PValue]) AS Value  FROM [TSGGREENH22].[dbo].[tblStockHistory] WHERE [BatchCode]='" & Replace(r("BatchCode").ToString, "'", "''") & "' GROUP BY [MRP]"
                    Dim dta As DataSet = obj.ExcuteSelectQuery(Str)
                    For Each rd As DataRow In dta.Tables(0).Rows
                        ' Groups whose balance is NULL are skipped and use no StockHisId.
                        If IsDBNull(rd("Balance")) = False Then
                            ' Each row is written as an 'Opening' voucher dated the day after
                            ' FyEndDate. It carries the batch's rates, the group's MRP and
                            ' balance, an empty ExpDate, and the group's value as PValue.
                            Str = "INSERT INTO [TSGGREENH22_2023_2024].[dbo].[tblStockHistory] " & _
                                      " ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[QtyIN],[PRate],[SRate],[CRate],[MRP],[ExpDate],[PValue]) " & _
                                      "VALUES(" & HisId & ",'Opening','" & FyEndDate.Date.AddDays(1) & "'," & r("ItemID") & "," & r("ItemID") & "," & r("BatchId") & ",'" & Replace(r("BatchType").ToString, "'", "''") & "','" & Replace(r("BatchCode").ToString, "'", "''") & "'," & Val(rd("Balance")) & "" & "," & Val(r("PRate")) & "," & Val(r("SRate")) & "," & Val(r("CRate")) & "," & Val(rd("MRP")) & ",'',"
                            Str &= Val(rd("Value")) & ")"
                            cServer.ExecuteQuery(Str)
                            HisId = HisId + 1
                            Application.DoEvents()
                        End If
                    Next
                    ' DoEvents lets the progress label repaint and keeps the window responsive
                    ' during the long loop.
                    Application.DoEvents()
                    RowCount = RowCount + 1
                    lblMsg.Text = RowCount.ToString & "/" & MaxRowCount.ToString
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Next
            MsgBox("Updated")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        btnSetupTax.Enabled = True
    End Sub

    Private Sub btnSolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSolve.Click
        Dim frmPassword As New frmPassword
        frmPassword.LoadWindow(Me)
        frmPassword.ShowDialog()
        If Authenticate = False Then Exit Sub
        Dim OBJ1 As New clsdbConnect("")
        ' Details, stock history and account rows whose invoice id is above the highest InvId in
        ' tblSales are deleted. For example, if LastId is 250, rows pointing to 251 and above are
        ' removed. Only Sales, PettySales and Service rows are affected in history and accounts.
        Dim LastId As Integer = OBJ1.GetLastID("InvId", "tblSales")
        OBJ1.Execute("DELETE FROM [tblSalesDetails] WHERE [InvId]>" & LastId, True)
        OBJ1.Execute("DELETE FROM [tblStockHistory] WHERE [RefId]>" & LastId & " AND ([VchType]='Sales' OR [VchType]='PettySales' OR [VchType]='Service')", True)
        OBJ1.Execute("DELETE FROM [tblAccounts] WHERE [VchId]>" & LastId & " AND ([TrType]='Sales' OR [TrType]='PettySales' OR [TrType]='Service')", True)
        MsgBox("Solved")
        Authenticate = False
    End Sub

#End Region

End Class
