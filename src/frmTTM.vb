''' <summary>
''' Copies chosen sales or purchase vouchers from the logged-in company's database into a
''' destination company's database under a new voucher type, together with their detail lines, stock
''' history rows and account rows. Loading fills the company list and a default date range. Choosing
''' a source voucher type lists the matching vouchers, Copy moves the ticked ones into the
''' destination list, and Save (or F2) walks that list. For each voucher the rows are read into
''' DataTables, their keys and voucher type are rewritten, and Query turns each row into an INSERT
''' against the destination database. When a sales rate percent is given, CalculationS rebuilds each
''' detail line and SummationS writes the totals back onto the master row through the form-level
''' Double fields.
''' </summary>
Public Class frmTTM
    '' Select Company to copy
    '' Select Voucher Type of destination company
    '' Select voucher Type in source company
    '' Select Voucher No of source company
    '' Insert source record
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Running totals that SummationS fills and copies onto the master row. They are reset at the
    ''' start of each call, so nothing carries over from one voucher to the next.
    ''' </summary>
    Dim Qty, Free, GrossAmt, TaxAmt, ItemDiscount, Amount As Double
    Dim NetAmt, Total, Taxable, NonTaxable As Double
    Dim CGSTAmt, SGSTAmt, IGSTAmt, CessAmt As Double
    ''' <summary>
    ''' Master-level amounts that SummationS reads back from the master row and folds into the bill
    ''' total. They are overwritten on each call rather than reset.
    ''' </summary>
    Dim OtherExpense, Discount, RoundOff As Double

    ''' <summary>
    ''' Puts each voucher-type combo on its first entry, loads the company list from the setup
    ''' database and sets the date range that the listing queries use.
    ''' </summary>
    Private Sub frmTTM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboSVSales.SelectedIndex = 0
        cboSVPurchase.SelectedIndex = 0
        cboDVSales.SelectedIndex = 0
        cboDVPurchase.SelectedIndex = 0
        Dim dt As DataTable
        Dim obj1 As clsServerConnect
        obj1 = New clsServerConnect
        ' CompanyID is kept as each item's value, but only the CompanyCode text is used later, to
        ' build the destination database name.
        Dim sql As String = "SELECT [CompanyID],[CompanyCode] FROM [TSGSETUP].[dbo].[tblCompany] ORDER BY [CompanyID]"
        dt = obj1.GetDataTable(sql)
        cboDestCompany.Items.Clear()
        For Each dr As DataRow In dt.Rows
            cboDestCompany.Items.Add(New ValueDescriptionPair(dr("CompanyID"), dr("CompanyCode").ToString))
        Next dr
        ' Setting Text selects the matching code, so by default the destination is the logged-in
        ' company. In that case Save requires the source and destination voucher types to differ.
        cboDestCompany.Text = GCompanyCode
        '' Date Intialization
        dtpFrom.MinDate = FyStartDate
        dtpFrom.MaxDate = FyEndDate
        dtpFrom.Value = LoginDate.Date
        dtpTo.MinDate = FyStartDate
        dtpTo.MaxDate = FyEndDate
        dtpTo.Value = LoginDate
        ' Before the 16th the previous month is offered when it lies within the financial year,
        ' otherwise the current one. For example, a
        ' login on 10 March gives 01 Feb to 28 or 29 Feb, and a login on 20 March gives 01 Mar to
        ' 31 Mar.
        If (LoginDate.Day < 16) AndAlso LoginDate.Date.AddDays(1 - LoginDate.Day).AddMonths(-1) >= FyStartDate Then
            Dim PrevMonth As Date = LoginDate.AddMonths(-1)
            ' The first day is built as text and parsed with a fixed format and the invariant
            ' culture, so the result does not depend on the machine's date settings.
            dtpFrom.Value = Date.ParseExact("01-" + PrevMonth.Month.ToString("00") + "-" & PrevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            ' DaysInMonth gives the last day, for example 28 or 29 for February. It is padded to
            ' two digits to fit the dd pattern.
            Dim NoOfday As String = Date.DaysInMonth(PrevMonth.Year, PrevMonth.Month).ToString("00")
            dtpTo.Value = Date.ParseExact(NoOfday + "-" + PrevMonth.Month.ToString("00") + "-" & PrevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Else
            dtpFrom.Value = Date.ParseExact("01-" + LoginDate.Month.ToString("00") + "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Dim NoOfday As String = Date.DaysInMonth(LoginDate.Year, LoginDate.Month).ToString("00")
            dtpTo.Value = Date.ParseExact(NoOfday + "-" + LoginDate.Month.ToString("00") + "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        End If

    End Sub

    Private Sub frmTTM_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centres the form over frmMain whenever it is resized. The 10 and 42 pixel offsets shift
        ' it a little left and up.
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 10
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42
    End Sub

    ''' <summary>
    ''' F2 runs the same save path as the Save button, and Escape closes the form. Form-level keys
    ''' only reach this handler ahead of a focused control when KeyPreview is on.
    ''' </summary>
    Private Sub frmTTM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.F2) Then
            btnSave_Click(sender, e)
        End If
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists the sales vouchers of the chosen type whose dates fall between the two pickers. The
    ''' dates are sent as yyyyMMdd text in the invariant culture.
    ''' </summary>
    Private Sub cboSVSales_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSVSales.SelectedIndexChanged
        If (cboSVSales.Text = "-- Choose --") Then
            chkSourceVoucher.Items.Clear()
        Else
            Dim dt As DataTable
            Dim sql As String = "SELECT [InvId],[InvNo] FROM [tblSales] WHERE [InvDate] BETWEEN '" & dtpFrom.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AND '" & dtpTo.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AND [VchType]='" & cboSVSales.Text & "'"
            dt = obj.GetDataTable(sql, False)
            chkSourceVoucher.Items.Clear()
            For Each dr As DataRow In dt.Rows
                chkSourceVoucher.Items.Add(New ValueDescriptionPair(dr("InvId"), dr("InvNo").ToString))
            Next dr
            ' The destination list is emptied whenever the source list is reloaded, so it cannot
            ' keep entries taken from an earlier type or range.
            chkDestVoucher.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Adds every ticked source voucher to the destination list and keeps its id as Value. Pressing
    ''' it twice adds the same voucher twice, and Save would then copy it twice.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        For i As Integer = 0 To chkSourceVoucher.Items.Count - 1
            If (chkSourceVoucher.GetItemChecked(i) = True) Then
                Dim PrimaryKey As Integer = CType(chkSourceVoucher.Items(i), ValueDescriptionPair).Value
                Dim Description As String = CType(chkSourceVoucher.Items(i), ValueDescriptionPair).Description
                chkDestVoucher.Items.Add(New ValueDescriptionPair(PrimaryKey, Description))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the choices, then copies each voucher in the destination list. An exception ends the
    ''' whole run and shows its message. Rows inserted before the failure are not undone by this
    ''' method.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' A missing voucher type for the chosen mode stops the save with a message before
            ' anything is read or written.
            If (rdoSales.Checked = True) Then
                If (cboSVSales.Text = "-- Choose --") Then
                    MsgBox("Choose Source Voucher") : Exit Sub
                End If
            End If

            If (rdoPurchase.Checked = True) Then
                If (cboSVPurchase.Text = "-- Choose --") Then
                    MsgBox("Choose Source Voucher") : Exit Sub
                End If
            End If

            If (rdoSales.Checked = True) Then
                If (cboSVSales.Text = "-- Choose --") Then
                    MsgBox("Choose Source Voucher") : Exit Sub
                End If
            End If

            If (rdoPurchase.Checked = True) Then
                If (cboDVPurchase.Text = "-- Choose --") Then
                    MsgBox("Choose Destination Voucher") : Exit Sub
                End If
            End If

            If (rdoSales.Checked = True) Then
                If (cboDVSales.Text = "-- Choose --") Then
                    MsgBox("Choose Destination Voucher") : Exit Sub
                End If
            End If

            ' Copying within the same company to the same voucher type is refused without a
            ' message.
            If (cboDestCompany.Text = GCompanyCode) Then
                If (rdoSales.Checked = True) Then
                    If (cboSVSales.Text = cboDVSales.Text) Then
                        Exit Sub
                    End If
                End If
                If (rdoPurchase.Checked = True) Then
                    If (cboSVPurchase.Text = cboDVPurchase.Text) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Val reads the leading number, so an empty or non-numeric box gives 0 and leaves the
            ' rates unchanged. For example, 10 cuts each sales line rate by 10%. The purchase path
            ' ignores this value.
            Dim Rate As Double = Val(txtRateDisPer.Text)
            Me.Cursor = Cursors.WaitCursor
            ' Database names are a fixed prefix plus a company code. CName is the destination and
            ' scName is the logged-in source.
            Dim CName As String = "BRARIMEX" & cboDestCompany.Text
            Dim scName As String = "BRARIMEX" & GCompanyCode
            ' This local connection hides the form's obj field and addresses every table by its
            ' full database name.
            Dim obj As clsServerConnect = New clsServerConnect

            ' Each entry's Value is the source voucher id, and every table read below is filtered
            ' by it.
            For j As Integer = 0 To chkDestVoucher.Items.Count - 1

                Dim RefID As Integer = CType(chkDestVoucher.Items(j), ValueDescriptionPair).Value

                If (rdoSales.Checked = True) Then
                    ' If the id no longer exists, Rows(0) throws and the catch reports the error.
                    Dim sql As String = "SELECT * FROM  [" & scName & "].[dbo].[tblSales] WHERE [InvID]=" & RefID
                    Dim dtMaster As DataTable
                    dtMaster = obj.GetDataTable(sql)
                    ' The old type is saved before the row is overwritten, because the stock and
                    ' account rows are found by it.
                    Dim OldVchType As String = dtMaster.Rows(0).Item("VchType").ToString
                    ' The new id comes from GetMaxID and the running number from GetVchID, both
                    ' asked of the destination tables for the chosen type, before any row is
                    ' inserted.
                    Dim newInvID As Integer = obj.GetMaxID("[InvId]", "[" & CName & "].[dbo].[tblSales]")
                    Dim newVchNo As Integer = obj.GetVchID("[AN]", "[" & CName & "].[dbo].[tblSales]", cboDVSales.Text)
                    dtMaster.Rows(0).Item("InvId") = newInvID
                    dtMaster.Rows(0).Item("AN") = newVchNo

                    ' Known types get their prefix and any other type keeps the bare number. For
                    ' example, number 57 with a Sales prefix of INV- gives INV-57.
                    Dim InvNo As String = newVchNo.ToString
                    If cboDVSales.Text = "Sales" Then InvNo = GPrefixSales & newVchNo.ToString
                    If cboDVSales.Text = "PettySales" Then InvNo = GPrefixPettySales & newVchNo.ToString
                    If cboDVSales.Text = "Service" Then InvNo = GPrefixService & newVchNo.ToString
                    If cboDVSales.Text = "POS" Then InvNo = GPrefixPOS & newVchNo.ToString

                    dtMaster.Rows(0).Item("InvNo") = InvNo.ToString
                    dtMaster.Rows(0).Item("VchType") = cboDVSales.Text
                    '' Rate Diff
                    Dim tMode As String = dtMaster.Rows(0).Item("TaxMode").ToString


                    ' Detail lines are inserted before the master row. The master is written after
                    ' the loop because CalculationS may change its totals while the lines are
                    ' processed.
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblSalesDetails] WHERE [InvID]=" & RefID
                    Dim dtDetails As DataTable
                    dtDetails = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtDetails.Rows.Count - 1

                        dtDetails.Rows(i).Item("InvId") = newInvID
                        If (Rate > 0) Then
                            ' For example, a rate of 200 with 10 entered becomes 200 - 20 = 180.
                            ' CalculationS then rebuilds the line's amounts and taxes from that
                            ' rate.
                            dtDetails.Rows(i).Item("Rate") = Val(dtDetails.Rows(i).Item("Rate")) - (Val(dtDetails.Rows(i).Item("Rate")) * (Rate / 100))
                            ' SummationS sums every detail row on each call, including lines not
                            ' yet recalculated. After the last line all rows are updated, so the
                            ' master ends with the final totals. Index 0 is the only master row.
                            CalculationS(i, dtDetails, dtMaster, tMode, 0)
                        End If

                        ' Only InvId is rewritten. All other detail columns go across unchanged.
                        obj.ExecuteQuery(Query(dtDetails, i, "tblSalesDetails", CName))
                    Next

                    obj.ExecuteQuery(Query(dtMaster, 0, "tblSales", CName))

                    '' StockHistory
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblStockHistory] WHERE [VchType]='" & OldVchType & "' AND [RefId]=" & RefID
                    ' Stock rows are matched on the source's old type and id. Each is then given
                    ' the new voucher id, a fresh StockHisId and the new type.
                    Dim dtStock As DataTable
                    dtStock = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtStock.Rows.Count - 1
                        ' GetMaxID is asked again for each row, after the previous row has been
                        ' inserted.
                        Dim newStockID As Integer = obj.GetMaxID("[StockHisId]", "[" & CName & "].[dbo].[tblStockHistory]")
                        dtStock.Rows(i).Item("RefId") = newInvID
                        dtStock.Rows(i).Item("StockHisId") = newStockID
                        dtStock.Rows(i).Item("VchType") = cboDVSales.Text
                        obj.ExecuteQuery(Query(dtStock, i, "tblStockHistory", CName))
                    Next
                    '' Account Transaction
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblAccounts] WHERE [TrType]='" & OldVchType & "' AND [VchId]=" & RefID
                    ' Account rows are matched by TrType and VchId and retagged in the same way as
                    ' the stock rows.
                    Dim dtAccounts As DataTable
                    dtAccounts = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtAccounts.Rows.Count - 1
                        Dim newAccountID As Integer = obj.GetMaxID("[AccountID]", "[" & CName & "].[dbo].[tblAccounts]")
                        dtAccounts.Rows(i).Item("VchId") = newInvID
                        dtAccounts.Rows(i).Item("AccountID") = newAccountID
                        dtAccounts.Rows(i).Item("TrType") = cboDVSales.Text
                        obj.ExecuteQuery(Query(dtAccounts, i, "tblAccounts", CName))
                    Next
                End If
                '' Purchase
                If (rdoPurchase.Checked = True) Then
                    ' Purchase copying follows the sales path with three differences: the master
                    ' is written first, no rate change is applied, and VchNo is the bare running
                    ' number with no prefix.
                    Dim sql As String = "SELECT * FROM  [" & scName & "].[dbo].[tblPurchase] WHERE [VchID]=" & RefID
                    Dim dtMaster As DataTable
                    dtMaster = obj.GetDataTable(sql)
                    Dim OldVchType As String = dtMaster.Rows(0).Item("VchType").ToString
                    Dim newInvID As Integer = obj.GetMaxID("[VchId]", "[" & CName & "].[dbo].[tblPurchase]")
                    Dim newVchNo As Integer = obj.GetVchID("[AN]", "[" & CName & "].[dbo].[tblPurchase]", cboDVPurchase.Text)
                    Dim InvNo As String = newVchNo.ToString
                    dtMaster.Rows(0).Item("VchId") = newInvID
                    dtMaster.Rows(0).Item("AN") = newVchNo
                    dtMaster.Rows(0).Item("VchNo") = InvNo.ToString
                    dtMaster.Rows(0).Item("VchType") = cboDVPurchase.Text

                    obj.ExecuteQuery(Query(dtMaster, 0, "tblPurchase", CName))
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblPurchaseDetails] WHERE [VchID]=" & RefID
                    Dim dtDetails As DataTable
                    dtDetails = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtDetails.Rows.Count - 1
                        dtDetails.Rows(i).Item("VchId") = newInvID
                        obj.ExecuteQuery(Query(dtDetails, i, "tblPurchaseDetails", CName))
                    Next

                    '' StockHistory
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblStockHistory] WHERE [VchType]='" & OldVchType & "' AND [RefId]=" & RefID
                    Dim dtStock As DataTable
                    dtStock = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtStock.Rows.Count - 1
                        Dim newStockID As Integer = obj.GetMaxID("[StockHisId]", "[" & CName & "].[dbo].[tblStockHistory]")
                        dtStock.Rows(i).Item("RefId") = newInvID
                        dtStock.Rows(i).Item("StockHisId") = newStockID
                        dtStock.Rows(i).Item("VchType") = cboDVPurchase.Text
                        obj.ExecuteQuery(Query(dtStock, i, "tblStockHistory", CName))
                    Next
                    '' Account Transaction
                    sql = "SELECT * FROM  [" & scName & "].[dbo].[tblAccounts] WHERE [TrType]='" & OldVchType & "' AND [VchId]=" & RefID
                    Dim dtAccounts As DataTable
                    dtAccounts = obj.GetDataTable(sql)
                    For i As Integer = 0 To dtAccounts.Rows.Count - 1
                        Dim newAccountID As Integer = obj.GetMaxID("[AccountID]", "[" & CName & "].[dbo].[tblAccounts]")
                        dtAccounts.Rows(i).Item("VchId") = newInvID
                        dtAccounts.Rows(i).Item("AccountID") = newAccountID
                        dtAccounts.Rows(i).Item("TrType") = cboDVPurchase.Text
                        obj.ExecuteQuery(Query(dtAccounts, i, "tblAccounts", CName))
                    Next
                End If
            Next
            ' The cursor is reset here and again after the Try, so it also returns to normal on
            ' the error path.
            Me.Cursor = Cursors.Default
            MsgBox("Updated")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cboSVPurchase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSVPurchase.SelectedIndexChanged
        If (cboSVPurchase.Text = "-- Choose --") Then
            chkSourceVoucher.Items.Clear()
        Else
            Dim dt As DataTable
            Dim sql As String = "SELECT [VchId],[VchNo] FROM [tblPurchase] WHERE [VchDate] BETWEEN '" & dtpFrom.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AND '" & dtpTo.Value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' AND [VchType]='" & cboSVPurchase.Text & "'"
            dt = obj.GetDataTable(sql, False)
            chkSourceVoucher.Items.Clear()
            For Each dr As DataRow In dt.Rows
                chkSourceVoucher.Items.Add(New ValueDescriptionPair(dr("VchId"), dr("VchNo").ToString))
            Next dr
            chkDestVoucher.Items.Clear()
        End If
    End Sub

    Private Sub rdoSales_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoSales.CheckedChanged
        cboSVSales.Visible = rdoSales.Checked
        cboSVPurchase.Visible = rdoPurchase.Checked
        cboDVSales.Visible = rdoSales.Checked
        cboDVPurchase.Visible = rdoPurchase.Checked
    End Sub

    Private Sub rdoPurchase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPurchase.CheckedChanged
        cboSVSales.Visible = rdoSales.Checked
        cboSVPurchase.Visible = rdoPurchase.Checked
        cboDVSales.Visible = rdoSales.Checked
        cboDVPurchase.Visible = rdoPurchase.Checked
    End Sub

    Private Sub btnCopyDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        For i As Integer = 0 To chkSourceVoucher.Items.Count - 1
            chkSourceVoucher.SetItemChecked(i, chkSelectAll.Checked)
        Next
    End Sub

    'Generation of insert query
    Function Query(ByVal dt As DataTable, ByVal index As Integer, ByVal tblName As String, ByVal DBName As String) As String
        ' Builds the column list and the value list in step from the row at index. Both lists
        ' therefore keep the same order and length as the DataTable's columns.
        Dim strC As String = ""
        Dim strV As String = ""
        For j As Integer = 0 To dt.Columns.Count - 1
            ' When j is 0, each list starts without a leading comma.
            If (j = 0) Then
                strC = "[" & dt.Columns(j).ColumnName & "]"
            Else
                strC = strC & ",[" & dt.Columns(j).ColumnName & "]"
            End If
            ' Only Decimal, Double and Int32 are written unquoted and a NULL becomes 0. A date is
            ' written as yyyyMMdd text, which the database reads the same way whatever its date
            ' settings. Every other type is written as quoted text and a NULL becomes ''. NULL is
            ' therefore never kept.
            If (dt.Columns(j).DataType.ToString = "System.Decimal" Or dt.Columns(j).DataType.ToString = "System.Double" Or dt.Columns(j).DataType.ToString = "System.Int32") Then
                If (j = 0) Then
                    If (Not IsDBNull(dt.Rows(index)(j))) Then
                        strV = dt.Rows(index)(j).ToString
                    Else
                        strV = "0"
                    End If
                Else
                    If (Not IsDBNull(dt.Rows(index)(j))) Then
                        strV = strV & "," & dt.Rows(index)(j).ToString
                    Else
                        strV = strV & ",0"
                    End If
                End If
            ElseIf dt.Columns(j).DataType.ToString = "System.DateTime" AndAlso Not IsDBNull(dt.Rows(index)(j)) Then
                ' A DateTime column holding NULL does not match this branch and falls through to
                ' the text branch, where it becomes ''.
                strV = If(j = 0, "", strV & ",") & "'" & CDate(dt.Rows(index)(j)).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                If (j = 0) Then
                    If (Not IsDBNull(dt.Rows(index)(j))) Then
                        ' Apostrophes are doubled so that an embedded quote stays part of the text
                        ' value.
                        strV = "'" & dt.Rows(index)(j).ToString.Replace("'", "''") & "'"
                    Else
                        strV = "''"
                    End If
                Else
                    If (Not IsDBNull(dt.Rows(index)(j))) Then
                        strV = strV & ",'" & dt.Rows(index)(j).ToString.Replace("'", "''") & "'"
                    Else
                        strV = strV & ",''"
                    End If
                End If
            End If
        Next j
        ' For example, an Int32 InvId of 12 and a string InvNo of O'K give INSERT INTO
        ' [db].[dbo].[tblSales] ([InvId],[InvNo]) VALUES (12,'O''K').
        Return "INSERT INTO [" & DBName & "].[dbo].[" & tblName & "] (" & strC & ") VALUES (" & strV & ")"
    End Function

    ''' <summary>
    ''' Recomputes detail row i from Qty and Rate and stores each amount as text formatted with
    ''' FixCFormat and rounded to GCurrencyRound places. index names the master row that SummationS
    ''' updates.
    ''' </summary>
    Sub CalculationS(ByVal i As Integer, ByVal dtD As DataTable, ByVal dtM As DataTable, ByVal TaxMode As String, ByVal index As Integer)
        dtD.Rows(i)("GrossAmt") = Math.Round(Val(dtD.Rows(i)("Qty")) * Val(dtD.Rows(i)("Rate")), GCurrencyRound).ToString(FixCFormat)
        ' Tax-inclusive case: the tax is taken out of the amount. For example, an amount of 118 at
        ' 18% gives tax 118*18/118 = 18 and a taxable amount of 100.
        If dtD.Rows(i)("blnTaxInc").ToString = "True" Or TaxMode = "INCL" Then
            Dim tax As Double = Val(dtD.Rows(i)("IGSTPer")) + Val(dtD.Rows(i)("CGSTPer")) + Val(dtD.Rows(i)("SGSTPer")) + Val(dtD.Rows(i)("CessPer")) + Val(dtD.Rows(i)("CCessPer"))
            dtD.Rows(i)("Amount") = Math.Round(Val(dtD.Rows(i)("GrossAmt")) - Val(dtD.Rows(i)("ItemDiscount")), GCurrencyRound).ToString(FixCFormat)
            dtD.Rows(i)("TaxAmount") = Math.Round(Val(dtD.Rows(i)("Amount")) * tax / (100 + tax), GCurrencyRound).ToString(FixCFormat)
            dtD.Rows(i)("TaxableAmt") = Math.Round(Val(dtD.Rows(i)("Amount")) - Val(dtD.Rows(i)("TaxAmount")), GCurrencyRound).ToString(FixCFormat)
            ' NonTaxable holds the taxable amount only on zero-tax lines, which lets the master
            ' keep taxed and untaxed value apart.
            If tax = 0 Then
                dtD.Rows(i)("NonTaxable") = dtD.Rows(i)("TaxableAmt")
            Else
                dtD.Rows(i)("NonTaxable") = 0
            End If
        End If
        ' Tax-exclusive case: the tax is added on top, so 100 at 18% gives tax 18 and a taxable
        ' amount of 100. Both blocks run when blnTaxInc is True and TaxMode is EXCL, and this
        ' result then replaces the inclusive one.
        If dtD.Rows(i)("blnTaxInc").ToString = "False" Or TaxMode = "EXCL" Then
            Dim tax As Double = Val(dtD.Rows(i)("IGSTPer")) + Val(dtD.Rows(i)("CGSTPer")) + Val(dtD.Rows(i)("SGSTPer")) + Val(dtD.Rows(i)("CessPer")) + Val(dtD.Rows(i)("CCessPer"))
            dtD.Rows(i)("Amount") = Math.Round(Val(dtD.Rows(i)("GrossAmt")) - Val(dtD.Rows(i)("ItemDiscount")), GCurrencyRound).ToString(FixCFormat)
            dtD.Rows(i)("TaxAmount") = Math.Round(Val(dtD.Rows(i)("Amount")) * tax / 100, GCurrencyRound).ToString(FixCFormat)
            dtD.Rows(i)("TaxableAmt") = Math.Round(Val(dtD.Rows(i)("Amount")), GCurrencyRound).ToString(FixCFormat)
            If tax = 0 Then
                dtD.Rows(i)("NonTaxable") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")), GCurrencyRound).ToString(FixCFormat)
            Else
                dtD.Rows(i)("NonTaxable") = 0
            End If
        End If
        ' Each tax component is its own percent of the taxable amount and is rounded separately,
        ' so their sum can differ from TaxAmount by rounding.
        dtD.Rows(i)("IGSTAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) * Val(dtD.Rows(i)("IGSTPer")) / 100, GCurrencyRound).ToString(FixCFormat)
        dtD.Rows(i)("CGSTAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) * Val(dtD.Rows(i)("CGSTPer")) / 100, GCurrencyRound).ToString(FixCFormat)
        dtD.Rows(i)("SGSTAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) * Val(dtD.Rows(i)("SGSTPer")) / 100, GCurrencyRound).ToString(FixCFormat)
        dtD.Rows(i)("CessAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) * Val(dtD.Rows(i)("CessPer")) / 100, GCurrencyRound).ToString(FixCFormat)
        dtD.Rows(i)("CCessAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) * Val(dtD.Rows(i)("CCessPer")) / 100, GCurrencyRound).ToString(FixCFormat)
        ' Only NetAmt rounds half away from zero. The other amounts use Math.Round's default
        ' banker's rounding.
        dtD.Rows(i)("NetAmt") = Math.Round(Val(dtD.Rows(i)("TaxableAmt")) + Val(dtD.Rows(i)("TaxAmount")), GCurrencyRound, MidpointRounding.AwayFromZero).ToString(FixCFormat)

        SummationS(dtD, dtM, index)
    End Sub

    ''' <summary>
    ''' Resets the form-level totals, sums every detail row, and writes the totals onto master row
    ''' index. OtherExpense, Discount and RoundOff are always read from row 0.
    ''' </summary>
    Public Sub SummationS(ByVal dtD As DataTable, ByVal dtM As DataTable, ByVal index As Integer)
        Qty = 0 : Free = 0 : GrossAmt = 0 : TaxAmt = 0 : ItemDiscount = 0 : Amount = 0
        NetAmt = 0 : Total = 0 : Taxable = 0 : NonTaxable = 0
        CGSTAmt = 0 : SGSTAmt = 0 : IGSTAmt = 0 : CessAmt = 0

        For i As Integer = 0 To dtD.Rows.Count - 1
            ' The Qty total includes the free quantity. For example, 10 sold plus 2 free adds 12,
            ' while Free adds only the 2.
            Qty = Qty + Val(dtD.Rows(i)("Qty")) + Val(dtD.Rows(i)("Free"))
            Free = Free + Val(dtD.Rows(i)("Free"))
            GrossAmt = GrossAmt + Val(dtD.Rows(i)("GrossAmt"))
            ItemDiscount = ItemDiscount + Val(dtD.Rows(i)("ItemDiscount"))
            Amount = Amount + Val(dtD.Rows(i)("Amount"))
            CGSTAmt = CGSTAmt + Val(dtD.Rows(i)("CGSTAmt"))
            SGSTAmt = SGSTAmt + Val(dtD.Rows(i)("SGSTAmt"))
            IGSTAmt = IGSTAmt + Val(dtD.Rows(i)("IGSTAmt"))
            ' Both cess amounts are added into a single CessAmt total.
            CessAmt = CessAmt + Val(dtD.Rows(i)("CessAmt")) + Val(dtD.Rows(i)("CCessAmt"))
            TaxAmt = TaxAmt + Val(dtD.Rows(i)("TaxAmount"))
            ' A line counts as taxable only when its stored TaxPer is nonzero. CalculationS does
            ' not change TaxPer.
            If Val(dtD.Rows(i)("TaxPer")) <> 0 Then
                Taxable = Taxable + Val(dtD.Rows(i)("TaxableAmt"))
            End If
            NonTaxable = NonTaxable + Val(dtD.Rows(i)("NonTaxable"))
            NetAmt = NetAmt + Val(dtD.Rows(i)("NetAmt"))
        Next i

        OtherExpense = dtM.Rows(0).Item("OtherExpense")
        Discount = dtM.Rows(0).Item("Discount")
        RoundOff = dtM.Rows(0).Item("RoundOff")
        ' For example, a net of 1000 plus an expense of 50, less a discount of 20, plus a
        ' round-off of 0.4 gives a bill amount of 1030.4.
        Total = NetAmt + OtherExpense - Discount + RoundOff

        dtM.Rows(index).Item("Qty") = Qty
        dtM.Rows(index).Item("Free") = Free
        dtM.Rows(index).Item("GrossAmt") = GrossAmt
        dtM.Rows(index).Item("ItemDiscount") = ItemDiscount
        dtM.Rows(index).Item("Amount") = Amount
        dtM.Rows(index).Item("TaxableAmt") = Taxable
        dtM.Rows(index).Item("NonTaxableAmt") = NonTaxable
        dtM.Rows(index).Item("CGSTAmt") = CGSTAmt
        dtM.Rows(index).Item("SGSTAmt") = SGSTAmt
        dtM.Rows(index).Item("IGSTAmt") = IGSTAmt
        dtM.Rows(index).Item("CessAmt") = CessAmt
        dtM.Rows(index).Item("TaxAmt") = TaxAmt
        dtM.Rows(index).Item("NetAmt") = NetAmt
        dtM.Rows(index).Item("BillAmt") = Total

    End Sub
End Class
