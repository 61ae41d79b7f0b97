''' <summary>
''' Builds and opens sales reports. The user picks a report in the trvMain tree, sets a date range
''' and filters, and btnShow_Click turns those choices into a SQL SELECT over tblSales and related
''' tables. It then hands that query and a heading to a new frmReports child window. On load, a
''' BackgroundWorker calls AccessControl, which marshals back onto the UI thread to fill the
''' customer, salesman, category, manufacturer, user and item combos, each headed by an &lt;ALL&gt;
''' entry; any error from that fill is shown when the worker completes. trvMain_AfterSelect shows
''' the filter controls that belong to the chosen node, and btnShow_Click reads the combos by node
''' name and treats the text &lt;ALL&gt; as no filter. Node names in both Select Case blocks are
''' compared as plain strings and must match the tree nodes exactly.
''' </summary>
Public Class frmSalesReport

    Dim dtItem As DataTable
    ''' <summary>
    ''' Set True at the end of cboItemLoad; nothing else in this form assigns it.
    ''' </summary>
    Dim itemLoad As Boolean

    ''' <summary>
    ''' Runs the report chosen by the selected tree node. Each case builds optional WHERE fragments
    ''' from the combos, a heading from the filter text and the date pickers, and a SELECT. It then
    ''' shows a fresh frmReports and calls LoadWindow with the SQL, the heading and two strings of
    ''' comma-separated column numbers. The form's KeyDown handler also calls this on F5, passing
    ''' its KeyEventArgs as the EventArgs.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' CheckPermission gates the whole report; when it returns False nothing is built and no
        ' window opens.
        If Not CheckPermission("SalesReport", 0) Then Exit Sub
        ' Each filter string starts with ' AND ' so it can be appended after the fixed WHERE
        ' conditions or left empty. A variable that no branch assigns stays Nothing, which
        ' concatenates as an empty string.
        Dim strSQL, strHead, strCustCode, strMOP, strVchType As String
        Dim dt1, dt2 As DateTime

        ' Both ends are cut back to midnight, and the To end is then moved to 23:59:59 of its own
        ' day so that BETWEEN takes in the sales of that last day. For example, a To value of
        ' 10:15 becomes 00:00:00 and then 23:59:59 of the same date.
        dt1 = dtpFrom.Value.Date
        dt2 = dtpTo.Value.Date
        dt2 = dt2.AddHours(23)
        dt2 = dt2.AddMinutes(59)
        dt2 = dt2.AddSeconds(59)
        ' The dates go into the SQL text in the unseparated yyyyMMdd form, which the database reads
        ' the same way whatever its date settings.
        Dim s1 As String = dt1.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Dim s2 As String = dt2.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)

        ' One report window is created per click. Cases that stop early for an empty item,
        ' category or manufacturer box never show it.
        Dim rptFrm As New frmReports

        ' An exception anywhere in a case skips the rest of that case and is shown by the Catch as
        ' an information box. Examples are a SelectedNode of Nothing, or a cast of a combo's
        ' SelectedItem that fails.
        Try
            ' Node names are matched as exact strings. DaybookCustomerItem must keep its
            ' lower-case b here, on its tree node, and in trvMain_AfterSelect. A node with no case
            ' here does nothing when shown.
            Select Case trvMain.SelectedNode.Name
                Case "DayBookCustomer" 'Sales Report - Customer Wise
                    ' Every filter combo is tested by its Text, so the <ALL> entry that
                    ' AccessControl inserts at index 0 means no filter. Any other text assumes
                    ' SelectedItem is a ValueDescriptionPair, and its Value goes into the SQL
                    ' unquoted, as a number.
                    If cboCustomer.Text = "<ALL>" Then
                        strCustCode = ""
                        ' The heading carries the From and To text as the pickers display it, plus
                        ' [<ALL>] when no customer is chosen.
                        strHead = "Sales Report - Customer Wise [<ALL>]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        ' The ledger key comes from the pair's Value: a Value of 17 yields ' AND
                        ' [LedgerID] =17'.
                        strCustCode = " AND [LedgerID] =" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - Customer Wise" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        ' MOP is quoted as a text literal and matches rows whose MOP equals the
                        ' chosen text exactly, such as Cash, Credit or Mixed added in
                        ' frmSalesReport_Load.
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    ' Rows are the non-cancelled bills in the range, sorted by calendar day and
                    ' then by InvId. The ORDER BY turns InvDate into text with style 101
                    ' (mm/dd/yyyy) and back, which drops the time. A bill at 14:30 therefore sorts
                    ' as midnight of its date, so within one day the order follows InvId, not the
                    ' time of sale.
                    strSQL = "SELECT [InvId],[InvDate],[InvNo],[MOP],[Party] AS [Customer],[Qty],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[NonTaxableAmt] AS [Non Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[Discount],[OtherExpense] AS [Other Expense],[RoundOff],[BillAmt] AS [Bill Amount] " & _
                             " FROM  [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101),[InvId]"
                    ' Column 1 is hidden before the window is shown, and FrozenCols is set after
                    ' LoadWindow; the other invoice-level cases repeat this order.
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    ' Setting MdiParent before Show opens the report as a child window inside
                    ' frmMain.
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    ' The third and fourth LoadWindow arguments are comma-separated column numbers
                    ' that differ with each SELECT's column list. Revise them together with the
                    ' query whenever columns are added, removed or moved.
                    rptFrm.LoadWindow(strSQL, strHead, "5", "")
                    rptFrm.grd.FrozenCols = 3

                ' Uses the same filters as DayBookCustomer, but the SELECT puts the time in its
                ' own column and adds Free and the IGST, CGST, SGST and Cess amounts, so its
                ' LoadWindow column numbers differ.
                Case "DayBookCustomerDetail" 'CustomerWise Detail
                    If cboCustomer.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - Customer Wise [<ALL>] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        ' LedgerID can stay unqualified here because this query reads tblSales
                        ' alone.
                        strCustCode = " AND LedgerID=" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - Customer Wise From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If

                    ' CONVERT with style 108 renders InvDate as hh:mi:ss in eight characters,
                    ' giving the Time column; the Date column keeps the full value.
                    strSQL = "SELECT [InvId],[InvDate] AS [Date],CONVERT(VARCHAR(8),[InvDate],108) AS [Time],[InvNo],[MOP],[Party] AS [Customer],[Qty],[Free],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[NonTaxableAmt] AS [Non Taxable],[IGSTAmt] AS [IGST Amount],[CGSTAmt] AS [CGST Amount],[SGSTAmt] AS [SGST Amount],[CessAmt] AS [Cess Amount],[NetAmt] AS [Net Amount],[SalesMan],[Discount],[OtherExpense] AS [Other Expense],[RoundOff],[BillAmt] AS [Bill Amount] " & _
                             " FROM  [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101),[InvId]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "6", "")
                    rptFrm.grd.FrozenCols = 3

                ' Joins each bill to its tblSalesDetails lines. The result has one row per line,
                ' with the bill's header values repeated on each of its lines.
                Case "DaybookCustomerItem" 'CustomerWise Item Detail
                    If cboCustomer.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - Customer Wise Item Detail [<ALL>] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND [LedgerID] =" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - Customer Wise Item Detail" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    ' This case has no <ALL> branch that resets strMOP, so for <ALL> it stays
                    ' Nothing and adds nothing to the SQL. MOP is qualified with tblSales because
                    ' the query spans two tables. The unqualified LedgerID and VchType depend on
                    ' those names being unambiguous across the join; otherwise SQL Server rejects
                    ' the query.
                    If cboMOP.Text <> "<ALL>" Then
                        strMOP = " AND [tblSales].[MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    ' Taxable is derived per line as TaxableAmt minus NonTaxable. A line with 500
                    ' and 100 shows 400 under Taxable and 100 under NonTaxable.
                    strSQL = "SELECT [tblSales].[InvID],[tblSales].[VchType],[tblSales].[InvNo],[tblSales].[InvDate] AS [Date],[tblSales].[MOP],[tblSales].[Party] AS [Customer],[tblSales].[OtherExpense] AS [Other Expense],[tblSales].[Discount] AS [Cash Discount],[tblSales].[RoundOff],[tblSales].[BillAmt] AS [Bill Amount],[tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name],[tblSalesDetails].[Qty],[tblSalesDetails].[Rate],([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],[tblSalesDetails].[NonTaxable] AS [NonTaxable],[tblSalesDetails].[TaxPer] AS [Tax(%)],[tblSalesDetails].[CessPer] AS [Cess(%)],[tblSalesDetails].[TaxAmount] AS [Tax Amount],[tblSalesDetails].[NetAmt] AS [Net Amount]" & _
                             " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "'" + strMOP + strCustCode + strVchType + " ORDER BY [tblSales].[InvID]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    ' Column 2 is hidden after LoadWindow, whereas column 1 is hidden before it.
                    rptFrm.LoadWindow(strSQL, strHead, "6,11,12", "")
                    rptFrm.grd.FrozenCols = 4
                    rptFrm.grd.Column(2).Visible = False

                ' Gives daily totals. The WHERE matches DayBookCustomer, and rows are then grouped
                ' by the date with its time stripped, so each calendar day has one row with every
                ' amount summed. Two bills of 100 and 250 on one day give a single row with a Bill
                ' Amount of 350.
                Case "SummaryCustomer" 'Sales Report - CustomerWise Summary
                    If cboCustomer.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - Customer Wise [<ALL>] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND LedgerID=" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - Customer Wise From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    ' The same day expression appears in the SELECT, GROUP BY and ORDER BY. SQL
                    ' Server needs the selected expression to match the grouped one, so edit all
                    ' three together.
                    strSQL = "SELECT CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101) AS [Date],SUM([GrossAmt]) AS [Gross Amount],SUM([ItemDiscount]) AS [Item Discount],SUM([TaxableAmt]) AS [Taxable],SUM([NonTaxableAmt]) AS [Non Taxable],SUM([TaxAmt])AS [Tax Amount],SUM([NetAmt])AS [Net Amount],SUM([OtherExpense]) AS [Other Expense],SUM([Discount]) AS [Discount],SUM([RoundOff]) AS [RoundOff],SUM([BillAmt]) AS [Bill Amount] " & _
                             " FROM  [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " GROUP BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101) ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101)"
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "", "")

                ' The salesman filter reuses strCustCode to carry the SalesManID condition, so the
                ' same concatenation order serves this case.
                Case "DayBookSalesMan" 'SalesMan Wise
                    If cboSalesMan.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - SalesMan Wise [<ALL>] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND [SalesManID]=" & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - SalesMan Wise" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If

                    ' The tblSales qualifier is optional here, since only one table is read.
                    strSQL = "SELECT [InvId],[InvDate],[InvNo],[MOP],[Party] AS [Customer],[Qty],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[NonTaxableAmt] AS [Non Taxable],[IGSTAmt] AS [IGST Amount],[CGSTAmt] AS [CGST Amount],[SGSTAmt] AS [SGST Amount],[CessAmt] AS [Cess Amount],[NetAmt] AS [Net Amount],[SalesMan],[Discount],[OtherExpense] AS [Other Expense],[RoundOff],[BillAmt] AS [Bill Amount] " & _
                             " FROM [tblSales] WHERE [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101),[InvId]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    ' The fourth argument fits this wider SELECT with the GST split. DayBookUser
                    ' passes the same two lists because its SELECT has the same columns.
                    rptFrm.LoadWindow(strSQL, strHead, "5", "8,9,10,11,12,14,15,16")
                    rptFrm.grd.FrozenCols = 3

                ' Gives daily totals per calendar day filtered by salesman instead of customer.
                ' When a salesman is chosen, the heading names them in brackets.
                Case "SummarySalesMan" 'Sales Report - SalesMan Wise Summary
                    If cboSalesMan.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - SalesMan Wise [<ALL>] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND [SalesManID] =" & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - SalesMan Wise [" & cboSalesMan.Text & "] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    strSQL = "SELECT CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101) AS [Date],SUM([GrossAmt]) AS [Gross Amount],SUM([ItemDiscount]) AS [Item Discount],SUM([TaxableAmt]) AS [Taxable],SUM([NonTaxableAmt]) AS [Non Taxable],SUM([TaxAmt]) AS [Tax Amount],SUM([NetAmt]) AS [Net Amount],SUM([OtherExpense]) AS [Other Expense],SUM([Discount]) AS [Discount],SUM([RoundOff]) AS [RoundOff],SUM([BillAmt]) AS [Bill Amount] FROM [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " GROUP BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101) ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101)"
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "", "")

                ' The user filter again travels in strCustCode, here as a UserID condition.
                Case "DayBookUser" 'User Wise
                    If cboUser.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - User Wise [<ALL>] From [" & dtpFrom.Text & "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND [UserID] = " & CType(cboUser.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - User Wise [" & cboUser.Text & "] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If


                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    strSQL = "SELECT [InvId],[InvDate],[InvNo],[MOP],[Party] AS [Customer],[Qty],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[NonTaxableAmt] AS [Non Taxable],[IGSTAmt] AS [IGST Amount],[CGSTAmt] AS [CGST Amount],[SGSTAmt] AS [SGST Amount],[CessAmt] AS [Cess Amount],[NetAmt] AS [Net Amount],[SalesMan],[Discount],[OtherExpense] AS [Other Expense],[RoundOff],[BillAmt] AS [Bill Amount] " & _
                             " FROM [tblSales] WHERE [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " ORDER BY  CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101),[InvId]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "5", "8,9,10,11,12,14,15,16")
                    rptFrm.grd.FrozenCols = 3

                ' Splits each bill's payment. Cash PAID adds the Cash and Balance columns, so a
                ' bill with Cash 300 and Balance 20 shows 320, beside its card and UPI amounts and
                ' the bill total.
                Case "CashBookSplit" 'Cash Book Split
                    If cboUser.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Cash Book Split - User Wise [<ALL>] From [" & dtpFrom.Text & "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND [UserID] = " & CType(cboUser.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Cash Book Split - User Wise From [" & dtpFrom.Text & "] To [" + dtpTo.Text + "]"
                    End If


                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    strSQL = "SELECT [InvId],[InvDate],[InvNo],[MOP],([Cash]+[Balance]) AS [Cash PAID],[CardAmount] AS [Card PAID],[UPIAmount] AS [UPI PAID],[BillAmt] AS [Bill Amount]" & _
                             " FROM [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[InvDate],101),101),[InvId]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "", "")
                    rptFrm.grd.FrozenCols = 3

                ' An empty item box stops with a message. <ALL> drops the item condition; any
                ' other choice reads the KeyValuePair bound in AccessControl and uses its Key, the
                ' ItemID, unquoted.
                Case "DayBookItem" 'Sales Report - Item Wise
                    If cboItem.Text = "" Then
                        MsgBox("Please enter Item", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If cboVchType.Text = "<ALL>" Then
                            strVchType = ""
                        Else
                            strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                        End If

                        ' The heading repeats the item text as shown in the box, <ALL> included.
                        strHead = "Sales Report - Item [" & cboItem.Text & "]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                        Dim strItemID As String = ""
                        If cboItem.Text <> "<ALL>" Then
                            strItemID = " AND [tblSalesDetails].[ItemId]=" + CType(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                        End If

                        ' With MultiBatchRate on, MRP is added to both the SELECT and the GROUP
                        ' BY, so one item sold at two MRPs yields two rows. Both insertions come
                        ' from the same variable and must stay in step, or SQL Server rejects the
                        ' grouping.
                        Dim strMultiBatch As String = ""
                        If MultiBatchRate Then strMultiBatch = ",[tblSalesDetails].[MRP]"

                        ' Joins bills, their lines and tblItemMaster. Each row shows an item code
                        ' and name with summed quantity and amounts and the average line Rate;
                        ' Unit comes from the item master and is also grouped on.
                        strSQL = "SELECT [tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name]" + strMultiBatch + ",SUM([tblSalesDetails].[Qty]) AS [Qty],[tblItemMaster].[Unit],AVG([tblSalesDetails].[Rate]) AS Rate,SUM([tblSalesDetails].[GrossAmt]) AS [Gross Amount],SUM([tblSalesDetails].[ItemDiscount]) AS [Item Discount],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [Non Taxable],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                                 " FROM [tblSales],[tblSalesDetails],[tblItemMaster] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSalesDetails].[ItemID]=[tblItemMaster].[ItemID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strItemID & strVchType & _
                                 " GROUP BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName]" + strMultiBatch + ",[tblItemMaster].[Unit] ORDER BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName]"
                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        rptFrm.LoadWindow(strSQL, strHead, "1,2", "")
                    End If

                ' Groups detail lines by item code and name over the bills of the chosen customer,
                ' or of all customers for <ALL>.
                Case "SummaryCustomerItem" 'Sales Report - CustomerWise Summary Item Wise
                    If cboItem.Text = "" Then
                        MsgBox("Please enter Item", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If cboVchType.Text = "<ALL>" Then
                            strVchType = ""
                        Else
                            strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                        End If

                        strHead = "Sales Report - Customer [" & cboCustomer.Text & "]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                        Dim strCust As String = ""
                        If cboCustomer.Text <> "<ALL>" Then
                            ' The customer condition is qualified with tblSales because both
                            ' joined tables are in scope.
                            strCust = " AND [tblSales].[LedgerId]=" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        End If
                        strSQL = "SELECT [tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name],SUM([tblSalesDetails].[Qty]) AS Qty,AVG([tblSalesDetails].[Rate]) AS Rate,SUM([tblSalesDetails].[GrossAmt]) AS [Gross Amount],SUM([tblSalesDetails].[ItemDiscount]) AS [Item Discount],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [Non Taxable],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                                 " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strCust & strVchType & _
                                 " GROUP BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName] ORDER BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName]"
                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        rptFrm.LoadWindow(strSQL, strHead, "1,2", "")
                    End If

                ' cboRate.Text names a tblSalesDetails column that is pasted into the SQL as the
                ' per-unit cost, so the combo's entries must be real column names. Profit sums
                ' Qty*Rate, minus Qty*cost, minus ItemDiscount. For example, 2 units at rate 50
                ' and cost 30 with a discount of 5 give 100-60-5=35.
                Case "ItemWiseProfit" 'Item Wise Profit
                    If cboItem.Text = "" Then
                        MsgBox("Please enter Item", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If cboVchType.Text = "<ALL>" Then
                            strVchType = ""
                        Else
                            strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                        End If
                        strHead = "Sales Report - Item Wise Profit [" & cboItem.Text & "]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                        Dim strItemID As String = ""
                        If cboItem.Text <> "<ALL>" Then
                            strItemID = " AND [tblSalesDetails].[ItemId]=" + CType(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                        End If
                        ' Rows are ordered by total quantity times the average per-line margin
                        ' (Rate minus cost), highest first; 5 units with an average margin of 15
                        ' rank at 75. ItemID is selected first and grouped along with the code and
                        ' name.
                        strSQL = "SELECT [tblSalesDetails].[ItemID],[tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name],SUM([tblSalesDetails].[Qty]) AS [Qty],AVG([tblSalesDetails].[Rate]) AS [Rate],SUM([tblSalesDetails].[Amount]) AS [Amount],SUM([tblSalesDetails].[Qty]*[tblSalesDetails].[Rate])-SUM([tblSalesDetails].[Qty]*[tblSalesDetails].[" + cboRate.Text + "])-SUM([tblSalesDetails].[ItemDiscount]) AS [Profit]" & _
                                 " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strItemID & strVchType & _
                                 " GROUP BY [tblSalesDetails].[ItemID],[tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName] ORDER BY (SUM([tblSalesDetails].[Qty])*AVG([tblSalesDetails].[Rate]-[tblSalesDetails].[" + cboRate.Text + "])) DESC"
                        rptFrm.grd.Column(1).Visible = False
                        ' Window type is Item for this item-level result rather than Sales.
                        rptFrm.SetWindow("Item", "")
                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        rptFrm.LoadWindow(strSQL, strHead, "2,3", "")
                    End If

                ' Gives one row per bill that contains the item, summing only that item's lines.
                ' Bill Amount is the whole bill's total, carried through the GROUP BY. For <ALL>,
                ' every line of each bill is summed.
                Case "DayBookItemBill" 'Sales Report - Itemwise Bill
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "'"
                    End If

                    If cboItem.Text = "" Then
                        MsgBox("Please enter Item", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        Dim strItemID As String = ""
                        If cboItem.Text <> "<ALL>" Then
                            strItemID = " AND [tblSalesDetails].[ItemID]=" + CType(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                        End If
                        ' The GROUP BY must list every non-aggregated tblSales column in the
                        ' SELECT, so a new header column has to be added to both.
                        strSQL = "SELECT [tblSales].[InvID],[tblSales].[InvDate],[tblSales].[InvNo],[tblSales].[Party] AS [Customer],SUM([tblSalesDetails].[Qty]) AS Qty,AVG([tblSalesDetails].[Rate]) AS [Rate],SUM([tblSalesDetails].[GrossAmt]) AS [Gross Amount],SUM([tblSalesDetails].[ItemDiscount]) AS [Item Discount],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount],[tblSales].[BillAmt] AS [Bill Amount]" & _
                                 " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strItemID & strVchType & " GROUP BY [tblSales].[InvID],[tblSales].[InvNo],[tblSales].[InvDate],[tblSales].[Party],[tblSales].[BillAmt] ORDER BY CONVERT(DATETIME, CONVERT(VARCHAR(10),[tblSales].[InvDate],101),101),[tblSales].[InvID]"
                        strHead = "Sales Report - Item [" & cboItem.Text & "]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                        rptFrm.grd.Column(1).Visible = False
                        rptFrm.SetWindow("Sales", cboVchType.Text)
                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        rptFrm.LoadWindow(strSQL, strHead, "4", "")
                    End If

                ' With <ALL>, rows group by category name; with one category chosen, rows group by
                ' item code and name within it. strCat, the select list with aliases, and strCat2,
                ' the GROUP BY and ORDER BY list without aliases, must change together, because
                ' SQL Server does not accept column aliases in GROUP BY.
                Case "DayBookCategory" 'Sales Report - Category Wise
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                    End If
                    If cboCategory.Text = "" Then
                        MsgBox("Please enter Category", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        Dim strCatID As String = ""
                        If cboCategory.Text <> "<ALL>" Then
                            ' The CategoryID compared belongs to tblCategories, which is reached
                            ' from each line through tblItemMaster.CategoryId in the join.
                            strCatID = " AND [tblCategories].[CategoryID]=" & CType(cboCategory.SelectedItem, ValueDescriptionPair).Value
                        End If

                        ' Dates in this heading come from ToShortDateString on the picker values,
                        ' so they follow the current culture, not the pickers' display text.
                        strHead = "Sales Report - Category [" & cboCategory.Text & "] From [" & dtpFrom.Value.Date.ToShortDateString & "] To [" & dtpTo.Value.Date.ToShortDateString & "]"

                        Dim strCat As String
                        strCat = "[tblCategories].[Category]"
                        If cboCategory.Text <> "<ALL>" Then strCat = "[tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]"

                        Dim strCat2 As String
                        strCat2 = "[tblCategories].[Category]"
                        If cboCategory.Text <> "<ALL>" Then strCat2 = "[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"

                        ' Four-way inner join: bill to lines by InvID, line to item by ItemId, and
                        ' item to category by CategoryId. Items with no matching category row drop
                        ' out of the totals.
                        strSQL = "SELECT " & strCat & ",SUM([tblSalesDetails].[Qty]) AS Qty,AVG([tblSalesDetails].[Rate]) AS Rate,SUM([tblSalesDetails].[GrossAmt]) AS [Gross Amount],SUM([tblSalesDetails].[ItemDiscount]) AS [Item Discount],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [Non Taxable],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount] " & _
                                 " FROM [tblSales],[tblSalesDetails],[tblItemMaster],[tblCategories] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] and [tblSalesDetails].[ItemId]=[tblItemMaster].[ItemId] AND [tblItemMaster].[CategoryId] = [tblCategories].[CategoryId] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] between '" & s1 & "' and '" & s2 & "' " & strCatID & strVchType & " GROUP BY " & strCat2 & " ORDER BY " & strCat2

                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        ' The LoadWindow list follows the number of leading name columns: "1,2"
                        ' for item code and name under one category, and "1" for the single
                        ' category column.
                        If cboCategory.Text <> "<ALL>" Then
                            rptFrm.LoadWindow(strSQL, strHead, "1,2", "")
                        Else
                            rptFrm.LoadWindow(strSQL, strHead, "1", "")
                        End If
                    End If

                ' Same shape as DayBookCategory: rows group by manufacturer name for <ALL> or by
                ' item within one manufacturer. strMnf and strMnf2 have to be kept parallel in the
                ' same way.
                Case "DayBookMnf" 'Sales Report - Manufacturer Wise
                    If cboMnf.Text = "" Then
                        MsgBox("Please enter Manufacturer", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If cboVchType.Text = "<ALL>" Then
                            strVchType = ""
                        Else
                            strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                        End If
                        Dim strMnfID As String = ""
                        If cboMnf.Text <> "<ALL>" Then
                            strMnfID = " AND [tblMnf].[MnfID]=" & CType(cboMnf.SelectedItem, ValueDescriptionPair).Value
                        End If

                        strHead = "Sales Report - Manufacturer [" + cboMnf.Text + "] From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"

                        Dim strMnf As String
                        strMnf = "[tblMnf].[Mnf] AS [Manufacturer]"
                        If cboMnf.Text <> "<ALL>" Then strMnf = "[tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]"

                        Dim strMnf2 As String
                        strMnf2 = "[tblMnf].[Mnf]"
                        If cboMnf.Text <> "<ALL>" Then strMnf2 = "[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"

                        ' Items whose MnfId has no row in tblMnf are left out by the inner join.
                        strSQL = "SELECT " & strMnf & ",SUM([tblSalesDetails].[Qty]) AS Qty,AVG([tblSalesDetails].[Rate]) AS Rate,SUM([tblSalesDetails].[GrossAmt]) AS [Gross Amount],SUM([tblSalesDetails].[ItemDiscount]) AS [Item Discount],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [Non Taxable],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                                 " FROM [tblSales],[tblSalesDetails],[tblItemMaster],[tblMnf] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSalesDetails].[ItemId]=[tblItemMaster].[ItemId] and [tblItemMaster].[MnfId]=[tblMnf].[MnfId] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMnfID & strVchType & _
                                 " GROUP BY " & strMnf2 & " ORDER BY " & strMnf2

                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        If cboMnf.Text <> "<ALL>" Then
                            rptFrm.LoadWindow(strSQL, strHead, "1,2", "")
                        Else
                            rptFrm.LoadWindow(strSQL, strHead, "1", "")
                        End If
                    End If

                ' Per-bill gross profit is sales net of tax minus cost, with cost read from the
                ' tblSalesDetails column named by cboRate. For example, lines whose Amount minus
                ' TaxAmount sums to 1000 with a cost of 800 give 200. With a BillAmt of 1180, the
                ' percentage is 200*100/1180, about 16.95.
                Case "BillWiseProfit" 'Sales Report - Billwise Profit
                    ' The heading is set before the voucher filter and shows the raw combo text,
                    ' <ALL> included.
                    strHead = "Sales Report - VchType [" & cboVchType.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"

                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "'"
                    End If

                    ' The CASE returns 0 when BillAmt is 0, so zero-value bills do not divide by
                    ' zero. No customer or MOP filter applies to this report.
                    strSQL = "SELECT [tblSales].[InvID],[tblSales].[InvDate],[tblSales].[InvNo],[tblSales].[VchType],[tblSales].[BillAmt] AS [Bill Amount],SUM([tblSalesDetails].[Amount]-[tblSalesDetails].[TaxAmount]) - SUM([tblSalesDetails].[" + cboRate.Text + "]*[tblSalesDetails].[Qty])  AS [Gross Profit]" & _
                             " ,CASE WHEN ([tblSales].[BillAmt])<>0 THEN ((SUM([tblSalesDetails].[Amount]-[tblSalesDetails].[TaxAmount]) - SUM([tblSalesDetails].[" + cboRate.Text + "]*[tblSalesDetails].[Qty]))*100)/([tblSales].[BillAmt]) ELSE 0 END  AS [Gross Profit(%)]" & _
                             " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvId]=[tblSalesDetails].[InvID]  " & strVchType & " AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "'" & _
                             "GROUP BY [tblSales].[InvID],[tblSales].[InvNo],[tblSales].[InvDate],[tblSales].[VchType],[tblSales].[BillAmt] ORDER BY [tblSales].[InvDate]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "", "4,5")

                ' Lists cancelled bills only, filtered by voucher type alone and ordered by the
                ' full InvDate, time included.
                Case "CancelledBills" 'Sales Report - Cancelled Bill
                    strHead = "Sales Report - Cancelled Bills [" & cboVchType.Text & "] From [" & dtpFrom.Value.Date.ToShortDateString & "] To [" & dtpTo.Value.Date.ToShortDateString & "]"

                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If

                    strSQL = "SELECT [InvId],[InvDate],[InvNo],[MOP],[Party] AS [Customer],[Qty],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable Amount],[NonTaxableAmt] AS [NonTaxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[Discount],[OtherExpense] AS [Other Expense],[RoundOff],[BillAmt] AS [Bill Amount]" & _
                             " FROM [tblSales] WHERE [Cancelled]='True' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strVchType & " ORDER BY [InvDate]"
                    rptFrm.grd.Column(1).Visible = False
                    rptFrm.SetWindow("Sales", cboVchType.Text)
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "5", "7,8,9,10,11,13,14,15")


                ' Ranks customers by summed Bill Amount, highest first. Grouping is by the Party
                ' text stored on each bill, so two ledgers with the same name share a row, and one
                ' ledger billed under different names is split across rows.
                Case "TopCustomer" 'Sales Report - Top Customer
                    If cboCustomer.Text = "<ALL>" Then
                        strCustCode = ""
                        strHead = "Sales Report - Customer Wise [<ALL>]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    Else
                        strCustCode = " AND LedgerID=" & CType(cboCustomer.SelectedItem, ValueDescriptionPair).Value
                        strHead = "Sales Report - Customer Wise" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                    End If
                    If cboMOP.Text = "<ALL>" Then
                        strMOP = ""
                    Else
                        strMOP = " AND [MOP]='" + cboMOP.Text + "' "
                    End If
                    If cboVchType.Text = "<ALL>" Then
                        strVchType = ""
                    Else
                        strVchType = " AND [VchType]='" + cboVchType.Text + "'"
                    End If
                    strSQL = "SELECT [Party] AS [Customer],SUM([Qty]) AS [Qty],SUM([BillAmt]) AS [Bill Amount] FROM [tblSales] WHERE [Cancelled]='False' AND [InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strMOP & strCustCode & strVchType & " GROUP BY [Party] ORDER BY SUM([BillAmt]) DESC"
                    rptFrm.MdiParent = frmMain
                    rptFrm.Show()
                    rptFrm.Activate()
                    rptFrm.LoadWindow(strSQL, strHead, "1", "")
                    rptFrm.grd.FrozenCols = 1

                ' Ranks items by total quantity sold, largest first, grouped by the code and name
                ' on the detail lines.
                Case "TopItem"
                    If cboItem.Text = "" Then
                        MsgBox("Please enter Item", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        If cboVchType.Text = "<ALL>" Then
                            strVchType = ""
                        Else
                            strVchType = " AND [tblSales].[VchType]='" + cboVchType.Text + "' "
                        End If

                        strHead = "Sales Report - Item [" & cboItem.Text & "]" + " From [" + dtpFrom.Text + "] To [" + dtpTo.Text + "]"
                        Dim strItemID As String = ""
                        If cboItem.Text <> "<ALL>" Then
                            strItemID = " AND [tblSalesDetails].[ItemID]=" + CType(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                        End If
                        ' Amount here is the sum of the lines' Amount column, shown beside the
                        ' average Rate.
                        strSQL = "SELECT [tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name],SUM([tblSalesDetails].[Qty]) AS Qty,AVG([tblSalesDetails].[Rate]) AS Rate,SUM([tblSalesDetails].[Amount]) AS [Amount]" & _
                                 " FROM [tblSales],[tblSalesDetails] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[Cancelled]='False' AND [tblSales].[InvDate] BETWEEN '" & s1 & "' AND '" & s2 & "' " & strItemID & strVchType & _
                                 " GROUP BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName] ORDER BY SUM([tblSalesDetails].[Qty]) DESC"
                        rptFrm.MdiParent = frmMain
                        rptFrm.Show()
                        rptFrm.Activate()
                        rptFrm.LoadWindow(strSQL, strHead, "1,2", "")
                    End If


            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)

        End Try

    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reruns the report with the current choices. The form sees keys
    ''' pressed inside its child controls only when its KeyPreview is on.
    ''' </summary>
    Private Sub frmSalesReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then btnShow_Click(sender, e)

    End Sub

    ''' <summary>
    ''' bw is started before the combos below are set up. AccessControl, called from its DoWork,
    ''' moves onto the UI thread through Invoke, so its fill cannot run while this handler is still
    ''' executing.
    ''' </summary>
    Private Sub frmSalesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bw.RunWorkerAsync()
        cboMOP.Items.Add("Cash")
        cboMOP.Items.Add("Credit")
        cboMOP.Items.Add("Mixed")
        ' <ALL> is inserted at index 0 after the three modes, so SelectedIndex 0 picks it.
        cboMOP.Items.Insert(0, "<ALL>")
        cboMOP.SelectedIndex = 0

        cboTaxType.Items.Add("<ALL>")
        cboTaxType.Items.Add("GST")
        cboTaxType.Items.Add("<NONE>")
        cboTaxType.SelectedIndex = 0

        ' Index 0 of cboVchType is selected before PettySales is removed from its list when
        ' GPettySales is False.
        cboVchType.SelectedIndex = 0
        cboRate.SelectedIndex = 0
        If Not GPettySales Then cboVchType.Items.Remove("PettySales")
        trvMain.ExpandAll()
        ' Selecting the first child of the first root node raises AfterSelect, which sets up the
        ' filter controls for that report. The tree needs at least one root node with a child, or
        ' this line throws.
        trvMain.SelectedNode = trvMain.Nodes(0).Nodes(0)
        ' MinDate is set before Value and MaxDate after it. DateTimePicker throws
        ' ArgumentOutOfRangeException when Value falls outside the range in force at that moment,
        ' so LoginDate must not come before FyStartDate.
        dtpFrom.MinDate = FyStartDate
        dtpFrom.Value = LoginDate
        dtpFrom.MaxDate = FyEndDate
        dtpTo.MinDate = FyStartDate
        dtpTo.Value = LoginDate
        dtpTo.MaxDate = FyEndDate

    End Sub

    ''' <summary>
    ''' Fills the filter combos from the database and from the item table dtIM. When called from the
    ''' worker thread, it re-invokes itself on the UI thread, because these controls may only be
    ''' changed on the thread that created them. An exception there passes back through Invoke to
    ''' the worker and reaches bw_RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub AccessControl()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            ' After each FillItemData call, <ALL> is inserted at index 0 and selected, so each
            ' combo opens with no filter. btnShow_Click later casts the other entries to
            ' ValueDescriptionPair.
            FillItemData(cboCustomer, "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [Active]='True' AND [AccountGroup]='CUSTOMER' OR [CS]='True'", False)
            cboCustomer.Items.Insert(0, "<ALL>")
            cboCustomer.SelectedIndex = 0

            FillItemData(cboSalesMan, "SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Designation]='SALES MAN'", False)
            cboSalesMan.Items.Insert(0, "<ALL>")
            cboSalesMan.SelectedIndex = 0

            FillItemData(cboCategory, "SELECT [CategoryID],[Category] FROM [tblCategories]", False)
            cboCategory.Items.Insert(0, "<ALL>")
            cboCategory.SelectedIndex = 0

            FillItemData(cboMnf, "SELECT [MnfID],[Mnf] FROM [tblMnf]", False)
            cboMnf.Items.Insert(0, "<ALL>")
            cboMnf.SelectedIndex = 0

            ' Inactive users and the accounts named trader and dealer are left out of the user
            ' list.
            FillItemData(cboUser, "SELECT [UserId],[DisplayName] FROM [tblUser] WHERE [Active]='True' AND [UserName]<>'trader' AND [UserName]<>'dealer'", False)
            cboUser.Items.Insert(0, "<ALL>")
            cboUser.SelectedIndex = 0

            ' cboItem is bound through a BindingSource to a Dictionary from ItemID to ItemCode, so
            ' its SelectedItem is a KeyValuePair(Of String, String) and its Text is the code. The
            ' <ALL> entry has key 0. A repeated ItemID would make Dictionary.Add throw.
            Dim dict As New Dictionary(Of String, String)
            dict.Add("0", "<ALL>")
            ' dtIM must have Active, ItemID and ItemCode columns, and only rows whose Active
            ' equals the text True are offered.
            For Each dr As DataRow In dtIM.Rows
                If dr("Active") = "True" Then
                    dict.Add(dr("ItemID"), dr("ItemCode"))
                End If
            Next
            cboItem.DataSource = New BindingSource(dict, Nothing)
            ' The code, held in Value, is what the box shows; the ItemID, held in Key, is the
            ' value member.
            cboItem.DisplayMember = "Value"
            cboItem.ValueMember = "Key"
            cboItem.SelectedIndex = 0

        End If
    End Sub

    ''' <summary>
    ''' Shows the filter combos that the chosen report reads and relabels lblWise and lblMode to
    ''' match. Every case sets the visibility of each filter combo and of cboRate, so nothing
    ''' carries over from the previous node. cboVchType and the date pickers are not touched here.
    ''' </summary>
    Private Sub trvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        Select Case trvMain.SelectedNode.Name
            Case "DayBookCustomer"
                ' The five customer cases and TopCustomer set identical visibility: the MOP filter
                ' and cboCustomer are shown, and the rest are hidden.
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DayBookCustomerDetail"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DaybookCustomerItem"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "SummaryCustomer"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "SummaryCustomerItem"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DayBookSalesMan"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = True
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "SalesMan :"
                lblRate.Visible = False
                cboRate.Visible = False


            Case "SummarySalesMan"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = True
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "SalesMan :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DayBookUser"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = True
                lblWise.Visible = True
                lblWise.Text = "User :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "CashBookSplit"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = True
                lblWise.Visible = True
                lblWise.Text = "User :"
                lblRate.Visible = False
                cboRate.Visible = False

            ' Item-based reports hide the MOP filter, which their queries do not read, and show
            ' cboItem.
            Case "DayBookItem"
                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Item :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DayBookItemBill"
                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Item :"
                lblRate.Visible = False
                cboRate.Visible = False

            ' ItemWiseProfit and BillWiseProfit are the cases that show cboRate. btnShow_Click
            ' pastes its text into their profit SQL as a column name.
            Case "ItemWiseProfit"

                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Item :"
                lblRate.Visible = True
                cboRate.Visible = True

            ' Of the filter combos, only cboCategory is shown for the category report.
            Case "DayBookCategory"
                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = True
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Category :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "DayBookMnf"
                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = True
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Manufacturer :"
                lblRate.Visible = False
                cboRate.Visible = False

            ' lblWise is hidden as well: this report is driven only by the voucher type, the dates
            ' and cboRate.
            Case "BillWiseProfit"

                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = False
                lblRate.Visible = True
                cboRate.Visible = True

            Case "CancelledBills"
                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = False
                lblRate.Visible = False
                cboRate.Visible = False


            Case "TopCustomer"
                cboMOP.Visible = True
                lblMode.Visible = True
                lblMode.Text = "MOP :"
                cboTaxType.Visible = False
                cboCustomer.Visible = True
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Customer :"
                lblRate.Visible = False
                cboRate.Visible = False

            Case "TopItem"

                cboMOP.Visible = False
                lblMode.Visible = False
                cboTaxType.Visible = False
                cboCustomer.Visible = False
                cboSalesMan.Visible = False
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboUser.Visible = False
                lblWise.Visible = True
                lblWise.Text = "Item :"
                lblRate.Visible = False
                cboRate.Visible = False

        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recentres the form on frmMain's size each time it is resized, shifted up and left by fixed
    ''' pixel offsets.
    ''' </summary>
    Private Sub frmSalesReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 7
        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 42
    End Sub

    ''' <summary>
    ''' Key presses in the filter combos, the pickers, the tree and cboVchType all go to the shared
    ''' SetFocus helper with their KeyEventArgs.
    ''' </summary>
    Private Sub cboCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCustomer.KeyDown, cboCategory.KeyDown, cboItem.KeyDown
        SetFocus(e)
    End Sub

    Private Sub cboMnf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMnf.KeyDown, cboSalesMan.KeyDown, cboMOP.KeyDown, cboTaxType.KeyDown
        SetFocus(e)
    End Sub

    Private Sub dtpFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpFrom.KeyDown
        SetFocus(e)
    End Sub

    Private Sub dtpTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpTo.KeyDown
        SetFocus(e)

    End Sub

    Private Sub trvMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvMain.KeyDown
        SetFocus(e)
    End Sub

    Private Sub cboVchType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboVchType.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; the actual fill takes place in AccessControl, which moves itself
    ''' onto the UI thread.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        AccessControl()
    End Sub

    ''' <summary>
    ''' Refills cboItem's Items with &lt;ALL&gt; and one ValueDescriptionPair per dtIM row, in row
    ''' order and with inactive rows included. It then selects &lt;ALL&gt; and sets itemLoad.
    ''' </summary>
    Sub cboItemLoad()
        cboItem.Items.Clear()
        cboItem.Items.Add("<ALL>")

        For Each dr As DataRow In dtIM.Rows
            cboItem.Items.Add(New ValueDescriptionPair(dr.Item("ItemID"), dr.Item("ItemCode")))
        Next
        cboItem.SelectedIndex = 0

        itemLoad = True
    End Sub

    ''' <summary>
    ''' Raised after DoWork ends, whether AccessControl finished or threw.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            ' On success e.Error is Nothing, and reading Message throws into the empty Catch. When
            ' AccessControl did fail, its message is read into E1 and shown.
            Dim E1 As String = e.Error.Message
            MsgBox(E1, MsgBoxStyle.Information)
        Catch ex As Exception

        End Try
    End Sub

End Class
