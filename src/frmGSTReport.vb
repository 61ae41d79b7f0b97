''' <summary>
''' Builds and opens GST report windows for a chosen date range, voucher type, tax type and bill
''' type, with Show or F5 starting the run. The click handler reads the selected tree node to pick
''' one of six report kinds, and the voucher type to pick which of three source tables to query:
''' tblSales, tblPurchase or tblStockJournal. It turns the combo box choices into SQL filter
''' fragments. It then either passes a full SQL text to a new frmReports window through LoadWindow,
''' or passes the fragments and the dates to LoadTaxSplit. The Load handler fills the filters and
''' presets the dates within the financial year, and the other handlers deal with closing, centring
''' and keyboard focus.
''' </summary>
Public Class frmGSTReport

    ''' <summary>
    ''' Every run creates a new frmReports instance, so each click opens another report window
    ''' rather than refreshing an earlier one. The source table is chosen by three separate If
    ''' blocks on cboVchType.Text. Their value sets do not overlap, so at most one block runs per
    ''' report kind. If the text fits none of them, set31 stays False and the window is never shown.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' The permission check comes before any object is built or any query is run, so a user
        ' without view rights gets no window and no database access.
        If CheckPermission("GSTReport", PermissionAction.View) = False Then Exit Sub
        ' Of all the report kinds, only SummaryItem runs a query through this connection object
        ' directly; the other kinds hand their SQL or filters to the report window.
        Dim db As clsdbConnect = New clsdbConnect("")
        Dim sql As String, vch As String, vchTpe As String
        ' Taking .Date drops any time part from the picker, so the range always starts at midnight
        ' of the chosen first day.
        Dim dtFrom As Date = dtpFrom.Value.Date
        Dim dtTo As Date = dtpTo.Value.Date
        ' The three additions move the upper bound to the last second of the chosen day, because
        ' BETWEEN is inclusive and rows are stored with times. For example, a To day at 00:00:00
        ' becomes 23:59:59 of that day, so an invoice stamped 18:30 that day is still included.
        ' Without this, only rows at exactly midnight on the last day would match.
        dtTo = dtTo.AddHours(23)
        dtTo = dtTo.AddMinutes(59)
        dtTo = dtTo.AddSeconds(59)
        ' The dates go into the SQL text in the unseparated yyyyMMdd form, which the database reads
        ' the same way whatever its date settings.
        Dim sFrom As String = dtFrom.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Dim sTo As String = dtTo.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        ' The window is built before the branch is known so that each branch can set up its grid
        ' and window mode before the shared show-and-load steps run.
        Dim rpt As New frmReports
        Try
            ' The tree node's Name, not its caption, selects the report. A node with any other
            ' name, such as a group node, falls through the Select and nothing happens. If no node
            ' is selected, the resulting exception is caught below and shown as a message.
            Select Case trvMain.SelectedNode.Name
                Case "Daybook"
                    ' set31 records whether any voucher-type block matched. Only then are the
                    ' shared show and load steps run for this report kind.
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    Dim ds As New DataSet
                    ' Sales, PettySales, POS and Service all live in tblSales and are told apart
                    ' only by the VchType filter added below.
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        ' "<ALL>" in a filter combo means no condition: the fragment stays empty
                        ' and adds nothing to the WHERE clause. Any other text becomes an equality
                        ' test on that column.
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        ' The bill type filter follows the same empty-or-equality rule and is
                        ' appended after the date range.
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' The title shows the picker texts as displayed, not the yyyyMMdd strings,
                        ' so it follows the user's date format.
                        vch = "GST Report - Tax Type [" & cboTaxType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                        dtpTo.Text & "]"
                        ' Only invoices whose LedgerId matches a row in tblLedger are listed,
                        ' because the two tables are joined in the WHERE clause.
                        sql = "SELECT [tblSales].[InvID],[tblSales].[InvNo],[tblSales].[InvDate] AS [Date],[tblSales].[Party]," & _
                              "[tblLedger].[GSTIN] AS [GSTIN],[tblSales].[BillType] AS [GST Type],[tblSales].[TaxableAmt] AS [Taxable],[tblSales].[NonTaxableAmt] AS [NonTaxable],[tblSales].[IGSTAmt] AS [IGST Amount],[tblSales].[CGSTAmt] AS [CGST Amount],[tblSales].[SGSTAmt] AS [SGST Amount]," & _
                              "[tblSales].[CessAmt] AS [Cess Amount],[tblSales].[OtherExpense],[tblSales].[Discount] AS [Cash Discount],[tblSales].[RoundOff],[tblSales].[BillAmt] AS [Bill Amount] " & _
                              "  FROM [tblSales],[tblLedger] WHERE [tblSales].[LedgerId]=[tblLedger].[LedgerId] AND [tblSales].[InvDate]" & _
                              " BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " ORDER BY [tblSales].[InvDate],[tblSales].[InvID]"
                        ' Column(1) is hidden and the window mode is set here, before LoadWindow
                        ' fills the grid further down.
                        rpt.grd.Column(1).Visible = False
                        ' The value 5 set here does not last, because the shared block below sets
                        ' FrozenCols to 2 after loading.
                        rpt.grd.FrozenCols = 5
                        rpt.SetWindow("Sales", cboVchType.Text)
                    End If

                    ' Purchase and LocalPurchase share tblPurchase. The voucher-type fragment is
                    ' placed before the date test here, which does not change the result because
                    ' every condition is joined with AND.
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' The column list differs from the sales daybook: there is no
                        ' other-expense column, and the bill total comes from BillAmount rather
                        ' than BillAmt, so grid positions after the discount shift by one.
                        sql = "SELECT [tblPurchase].[VchID],[tblPurchase].[VchNo],[tblPurchase].[VchDate] AS [Date],[tblPurchase].[Party]," & _
                              "[tblLedger].[GSTIN] as [GSTIN],[tblPurchase].[BillType] AS [GST Type],[tblPurchase].[TaxableAmt] AS [Taxable],[tblPurchase].[NonTaxableAmt] AS [NonTaxable],[tblPurchase].[IGSTAmt] as [IGST Amount],[tblPurchase].[CGSTAmt] as [CGST Amount],[tblPurchase].[SGSTAmt] as [SGST Amount]," & _
                              "[tblPurchase].[CessAmt] AS [Cess Amount],[tblPurchase].[Discount] AS [Cash Discount],[tblPurchase].[RoundOff],[tblPurchase].[BillAmount] as [Bill Amount] " & _
                              " FROM [tblPurchase],[tblLedger] WHERE [tblPurchase].[LedgerID]=[tblLedger].[LedgerID] " & vchTpe & _
                              " AND [tblPurchase].[VchDate] BETWEEN '" & sFrom _
                              & "' AND '" & sTo & "' " & taxTypCon & billTypCon & " ORDER BY [tblPurchase].[VchDate],[tblPurchase].[VchID]"
                        ' The purchase title says "Purchase Tax Report", unlike the sales and
                        ' return titles, which start with "GST Report".
                        vch = "Purchase Tax Report - Tax Type [" & cboTaxType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                        dtpTo.Text & "]"
                        rpt.grd.Column(1).Visible = False
                        rpt.SetWindow("Purchase", cboVchType.Text)
                    End If

                    ' Sales returns and purchase returns both come from tblStockJournal. Only the
                    ' VchType condition keeps one kind out of the other's report.
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        vch = "GST Report - Tax Mode [" & cboTaxType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                        dtpTo.Text & "]"
                        ' This select includes OtherExp as an Other Expense column, so the return
                        ' daybook has one more column than the purchase daybook.
                        sql = "SELECT [tblStockJournal].[VchID],[tblStockJournal].[VchNo],[tblStockJournal].[VchDate] AS [Date],[tblStockJournal].[Party]," & _
                              "[tblLedger].[GSTIN] as [GSTIN],[tblStockJournal].[BillType] AS [GST Type],[tblStockJournal].[TaxableAmt] AS [Taxable],[tblStockJournal].[NonTaxableAmt] AS [NonTaxable],[tblStockJournal].[IGSTAmt] AS [IGST Amount],[tblStockJournal].[CGSTAmt] AS [CGST Amount],[tblStockJournal].[SGSTAmt] AS [SGST Amount]," & _
                              "[tblStockJournal].[CessAmt] AS [Cess Amount],[tblStockJournal].[OtherExp] AS [Other Expense],[tblStockJournal].[Discount] AS [Cash Discount],[tblStockJournal].[RoundOff],[tblStockJournal].[BillAmount] AS [Bill Amount] " & _
                              " FROM [tblStockJournal],[tblLedger] WHERE [tblStockJournal].[LedgerId]=[tblLedger].[LedgerId] AND [tblStockJournal].[VchDate] BETWEEN '" & sFrom & _
                              "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " ORDER BY [tblStockJournal].[VchDate],[tblStockJournal].[VchID]"
                        rpt.grd.Column(1).Visible = False
                        rpt.SetWindow("Return", cboVchType.Text)
                    End If
                    ' The shared steps run in a fixed order: attach the window to frmMain, show
                    ' and activate it, then load it. Freezing columns comes last, so it applies to
                    ' the grid after it has been filled.
                    If set31 Then
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        ' The same title and SQL text go to the window for whichever table
                        ' matched. The two string arguments after the title are fixed per report
                        ' kind, for example "4,5" here and "1" for HSN.
                        rpt.LoadWindow(sql, vch, "4,5", "")
                        ' Two frozen columns keep the leading columns in view while the many
                        ' amount columns scroll, whichever table was queried.
                        rpt.grd.FrozenCols = 2
                    End If
                ' The tax-split reports build no SQL here. The window receives the raw Date values
                ' and the filter fragments through LoadTaxSplit and builds its own query from
                ' them.
                Case "DaybookTaxSplit"
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    ' The title is built before the voucher-type test, so it is set even when no
                    ' block matches, though it is then never shown.
                    vch = "GST Report Daybook Tax Split - Voucher Type [" & cboVchType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                            dtpTo.Text & "]"
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or _
                       cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' In this report kind each block shows and loads the window itself, with
                        ' "Day" as the mode and "4" as the last argument.
                        rpt.SetWindow("Sales", cboVchType.Text)
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        ' dtFrom and dtTo are passed as Date values, already widened to the whole
                        ' last day, rather than as the yyyyMMdd strings used for inline SQL.
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Day", "4")
                        rpt.grd.FrozenCols = 2
                    End If
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        rpt.SetWindow("Purchase", cboVchType.Text)
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Day", "4")
                        rpt.grd.FrozenCols = 2
                    End If
                    ' The return block also calls SetWindow with "Return" before showing, so the
                    ' window knows which kind of voucher it holds before LoadTaxSplit runs.
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        rpt.SetWindow("Return", cboVchType.Text)
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Day", "4")
                        rpt.grd.FrozenCols = 2
                    End If
                    If set31 Then
                    End If
                ' Summary gives one aggregated row per day instead of one row per voucher, with
                ' every amount column summed.
                Case "Summary"
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    Dim ds As New DataSet
                    vch = "GST Report Summary - Tax Type [" & cboTaxType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                        dtpTo.Text & "]"
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or _
                       cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' CONVERT style 105 turns InvDate into dd-mm-yyyy text, so invoices at
                        ' different times on the same day fall into one group. The groups are
                        ' ordered by MIN(InvDate) instead of by that text, because dd-mm-yyyy text
                        ' sorts by day first: day 31 of one month would come before day 1 of the
                        ' next month as text.
                        sql = "SELECT CONVERT(VARCHAR(10),[tblSales].[InvDate],105) AS [Date],SUM([tblSales].[TaxableAmt]) AS [Taxable],SUM([tblSales].[NonTaxableAmt]) AS [NonTaxable]," & _
                              "SUM([tblSales].[IGSTAmt]) AS [IGST Amount],SUM([tblSales].[CGSTAmt]) AS [CGST Amount],SUM([tblSales].[SGSTAmt]) AS [SGST Amount],SUM([tblSales].[CessAmt]) AS [Cess Amount],SUM([tblSales].[OtherExpense]) AS [Other Expense]," & _
                              "SUM([tblSales].[Discount]) AS [Cash Discount],SUM([tblSales].[Roundoff]) AS [Roundoff],SUM([tblSales].[BillAmt]) AS [Bill Amount]   FROM [tblSales],[tblLedger] WHERE" & _
                              " [tblSales].[LedgerId]=[tblLedger].[LedgerId] AND [tblSales].[InvDate]" & _
                              " BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY CONVERT(VARCHAR(10),[tblSales].[InvDate],105) ORDER BY MIN([tblSales].[InvDate])"
                    End If
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' The purchase summary groups on the stored VchDate value itself, not on
                        ' its day text. Each distinct stored value therefore gives its own row,
                        ' ordered by that value.
                        sql = "SELECT [tblPurchase].[VchDate] AS [Date],SUM([tblPurchase].[TaxableAmt]) AS [Taxable],SUM([tblPurchase].[NonTaxableAmt]) AS [NonTaxable],SUM([tblPurchase].[IGSTAmt]) as [IGST Amount]," & _
                             "SUM([tblPurchase].[CGSTAmt]) as [CGST Amount],SUM([tblPurchase].[SGSTAmt]) as [SGST Amount],SUM([tblPurchase].[CessAmt]) AS [Cess Amount],SUM([tblPurchase].[OtherExp]) AS [Other Expense],SUM([tblPurchase].[Discount]) AS [Cash Discount]," & _
                             "SUM([tblPurchase].[Roundoff]) AS [Roundoff],SUM([tblPurchase].[BillAmount]) AS [Bill Amount]  FROM [tblPurchase],[tblLedger] WHERE [tblPurchase].[LedgerID]=[tblLedger].[LedgerID] " & vchTpe & _
                             " AND [tblPurchase].[VchDate] BETWEEN '" & sFrom _
                             & "' AND '" & sTo & "' " & taxTypCon & billTypCon & " GROUP BY [tblPurchase].[VchDate] ORDER BY [tblPurchase].[VchDate]"
                    End If
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' The return summary also groups on the raw VchDate. Its discount column
                        ' is named Discount rather than Cash Discount as in the sales and purchase
                        ' summaries.
                        sql = "SELECT [tblStockJournal].[VchDate] AS [Date],SUM([tblStockJournal].[TaxableAmt]) AS [Taxable]," & _
                              "SUM([tblStockJournal].[NonTaxableAmt]) AS [NonTaxable],SUM([tblStockJournal].[IGSTAmt]) as [IGST Amount]," & _
                              "SUM([tblStockJournal].[CGSTAmt]) AS [CGST Amount],SUM([tblStockJournal].[SGSTAmt]) AS [SGST Amount],SUM([tblStockJournal].[CessAmt]) AS [Cess Amount]," & _
                              "SUM([tblStockJournal].[OtherExp]) AS [Other Expense],SUM([tblStockJournal].[Discount]) AS [Discount],SUM([tblStockJournal].[Roundoff]) AS [Roundoff]," & _
                              "SUM([tblStockJournal].[BillAmount]) as [Bill Amount]  FROM [tblStockJournal],[tblLedger] WHERE [tblStockJournal].[LedgerId]=[tblLedger].[LedgerId] AND [tblStockJournal].[VchDate] BETWEEN '" & sFrom & _
                              "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY [tblStockJournal].[VchDate] ORDER BY [tblStockJournal].[VchDate]"
                    End If
                    If set31 Then
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        ' Both string arguments are empty for the summary, and one frozen column
                        ' keeps the Date column visible.
                        rpt.LoadWindow(sql, vch, "", "")
                        rpt.grd.FrozenCols = 1
                    End If
                ' SummaryTaxSplit mirrors DaybookTaxSplit but passes "Sum" as the mode and an
                ' empty last argument. Its blocks do not call SetWindow before loading.
                Case "SummaryTaxSplit"
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    vch = "GST Report Summary Tax Split - Voucher Type [" & cboVchType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                            dtpTo.Text & "]"
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or _
                       cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' Show and Activate come before LoadTaxSplit, the same order the daybook
                        ' tax split uses.
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Sum", "")
                        rpt.grd.FrozenCols = 1
                    End If
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Sum", "")
                        rpt.grd.FrozenCols = 1
                    End If
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        rpt.LoadTaxSplit(dtFrom, dtTo, vch, taxTypCon, vchTpe, billTypCon, cboVchType.Text, "Sum", "")
                        rpt.grd.FrozenCols = 1
                    End If
                    If set31 Then
                    End If
                ' The HSN reports join header, detail and item master rows, so figures are summed
                ' per detail line rather than per voucher.
                Case "SummaryHSNCode"
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    Dim ds As New DataSet
                    vch = "GST Report Summary HSN Code Wise - Vch Type [" & cboVchType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                        dtpTo.Text & "]"
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or _
                       cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' Taxable is the line's TaxableAmt minus its non-taxable part, summed: a
                        ' line with 1000 taxable and 200 non-taxable adds 800 here and 200 to
                        ' NonTaxable. Cess Amount adds CessAmt and CCessAmt per line. Because
                        ' every rate column is in the GROUP BY, one HSN code with two different
                        ' rates gives two rows.
                        sql = "SELECT [tblSalesDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM([tblSalesDetails].[Qty]) AS [Qty],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable]," & _
                              "SUM([tblSalesDetails].[NonTaxable]) AS [NonTaxable],[tblSalesDetails].[IGSTPer] AS [IGST(%)],SUM([tblSalesDetails].[IGSTAmt]) AS [IGST Amount],[tblSalesDetails].[CGSTPer] AS [CGST(%)]," & _
                              "SUM([tblSalesDetails].[CGSTAmt]) AS [CGST Amount] ,[tblSalesDetails].[SGSTPer] AS [SGST(%)],SUM([tblSalesDetails].[SGSTAmt]) AS [SGST Amount],[tblSalesDetails].[CessPer] AS [Cess(%)]," & _
                              "SUM([tblSalesDetails].[CessAmt]+[tblSalesDetails].[CCessAmt]) AS [Cess Amount],[tblSalesDetails].[TaxPer] AS [Tax(%)],SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount]," & _
                              "SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]FROM [tblSales],[tblSalesDetails],[tblItemMaster] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSalesDetails].[ItemID]=[tblItemMaster].[ItemID] AND [tblSales].[InvDate]" & _
                              " BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY [tblSalesDetails].[HSNCode],[tblItemMaster].[Unit],[tblSalesDetails].[IGSTPer],[tblSalesDetails].[CGSTPer],[tblSalesDetails].[SGSTPer]," & _
                              "[tblSalesDetails].[CessPer],[tblSalesDetails].[TaxPer] ORDER BY [tblSalesDetails].[HSNCode]"
                    End If
                    ' The purchase HSN filters test tblPurchase header columns, while the sums
                    ' come from tblPurchaseDetails through the VchID join.
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' The purchase detail table names its non-taxable column NonTaxableAmt,
                        ' where the sales detail table uses NonTaxable, so the two queries are not
                        ' interchangeable.
                        sql = "SELECT [tblPurchaseDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM([tblPurchaseDetails].[Qty]) AS [Qty],SUM([tblPurchaseDetails].[TaxableAmt]-[tblPurchaseDetails].[NonTaxableAmt]) AS [Taxable]," & _
                              "SUM([tblPurchaseDetails].[NonTaxableAmt]) AS [NonTaxable],[tblPurchaseDetails].[IGSTPer] AS [IGST(%)],SUM([tblPurchaseDetails].[IGSTAmt]) AS [IGST Amount],[tblPurchaseDetails].[CGSTPer] AS [CGST(%)]," & _
                              "SUM([tblPurchaseDetails].[CGSTAmt]) AS [CGST Amount] ,[tblPurchaseDetails].[SGSTPer] AS [SGST(%)],SUM([tblPurchaseDetails].[SGSTAmt]) AS [SGST Amount],[tblPurchaseDetails].[CessPer] AS [Cess(%)]," & _
                              "SUM([tblPurchaseDetails].[CessAmt]+[tblPurchaseDetails].[CCessAmt]) AS [Cess Amount],[tblPurchaseDetails].[TaxPer] AS [Tax(%)],SUM([tblPurchaseDetails].[TaxAmount]) AS [Tax Amount]," & _
                              "SUM([tblPurchaseDetails].[NetAmt]) AS [Net Amount]FROM [tblPurchase],[tblPurchaseDetails],[tblItemMaster] WHERE [tblPurchase].[VchID]=[tblPurchaseDetails].[VchID] AND [tblPurchaseDetails].[ItemID]=[tblItemMaster].[ItemID] AND [tblPurchase].[VchDate] BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY [tblPurchaseDetails].[HSNCode],[tblItemMaster].[Unit],[tblPurchaseDetails].[IGSTPer],[tblPurchaseDetails].[CGSTPer],[tblPurchaseDetails].[SGSTPer]," & _
                              "[tblPurchaseDetails].[CessPer],[tblPurchaseDetails].[TaxPer] ORDER BY [tblPurchaseDetails].[HSNCode]"
                    End If
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' Return detail rows keep quantity in two columns. SalesReturn sums QtyIn
                        ' and PurchaseReturn sums QtyOut. This block only runs for those two
                        ' types, so qty is always set before it is placed into SUM().
                        Dim qty As String
                        qty = ""
                        If cboVchType.Text = "SalesReturn" Then
                            qty = "[tblStockJournalDetails].[QtyIn]"
                        End If
                        If cboVchType.Text = "PurchaseReturn" Then
                            qty = "[tblStockJournalDetails].[QtyOut]"
                        End If
                        ' Apart from the quantity column, this follows the purchase HSN query,
                        ' grouping by HSN code, unit and the rate columns. It does not select a
                        ' Cess(%) column, though CessPer is still part of the grouping.
                        sql = "SELECT [tblStockJournalDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM(" & qty & ") AS [Qty],SUM([tblStockJournalDetails].[TaxableAmt]-[tblStockJournalDetails].[NonTaxableAmt]) AS [Taxable]," & _
                              "SUM([tblStockJournalDetails].[NonTaxableAmt]) AS [NonTaxable],[tblStockJournalDetails].[IGSTPer] AS [IGST(%)],SUM([tblStockJournalDetails].[IGSTAmt]) AS [IGST Amount],[tblStockJournalDetails].[CGSTPer] AS [CGST(%)]," & _
                              "SUM([tblStockJournalDetails].[CGSTAmt]) AS [CGST Amount] ,[tblStockJournalDetails].[SGSTPer] AS [SGST(%)],SUM([tblStockJournalDetails].[SGSTAmt]) AS [SGST Amount]," & _
                              "SUM([tblStockJournalDetails].[CessAmt]+[tblStockJournalDetails].[CCessAmt]) AS [Cess Amount],[tblStockJournalDetails].[TaxPer] AS [Tax(%)],SUM([tblStockJournalDetails].[TaxAmount]) AS [Tax Amount]," & _
                              "SUM([tblStockJournalDetails].[NetAmt]) AS [Net Amount]FROM [tblStockJournal],[tblStockJournalDetails],[tblItemMaster] WHERE [tblStockJournal].[VchID]=[tblStockJournalDetails].[VchID] AND [tblStockJournalDetails].[ItemID]=[tblItemMaster].[ItemID] AND [tblStockJournal].[VchDate] BETWEEN '" & sFrom _
                              & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & " GROUP BY [tblStockJournalDetails].[HSNCode],[tblItemMaster].[Unit],[tblStockJournalDetails].[IGSTPer],[tblStockJournalDetails].[CGSTPer],[tblStockJournalDetails].[SGSTPer]," & _
                              "[tblStockJournalDetails].[CessPer],[tblStockJournalDetails].[TaxPer] ORDER BY [tblStockJournalDetails].[HSNCode]"
                    End If
                    If set31 Then
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        ' The HSN report passes "1" where the daybook passed "4,5" and freezes
                        ' only the HSN Code column.
                        rpt.LoadWindow(sql, vch, "1", "")
                        rpt.grd.FrozenCols = 1
                    End If
                ' The item-wise report adds item code and name to the HSN grouping, so each item
                ' gets its own row for each distinct combination of unit and rates.
                Case "SummaryItem"
                    Dim set31 As Boolean = False
                    vch = ""
                    sql = ""
                    Dim ds As New DataSet
                    vch = "GST Report Item Wise - Voucher Type [" & cboVchType.Text & "] From [" & dtpFrom.Text & "] To [" & _
                    dtpTo.Text & "]"
                    If cboVchType.Text = "Sales" Or cboVchType.Text = "PettySales" Or _
                       cboVchType.Text = "POS" Or cboVchType.Text = "Service" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblSales].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblSales].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblSales].[BillType]='" & cboBillType.Text & "'"
                        End If
                        ' Rows are ordered by item code, then name, then HSN. This keeps all rate
                        ' splits of one item together.
                        sql = "SELECT [tblSalesDetails].[ItemCode] AS [Item Code],[tblSalesDetails].[ItemName] AS [Item Name],[tblSalesDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM([tblSalesDetails].[Qty]) AS [Qty],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable]," & _
                              "SUM([tblSalesDetails].[NonTaxable]) AS [NonTaxable],[tblSalesDetails].[IGSTPer] AS [IGST(%)],SUM([tblSalesDetails].[IGSTAmt]) AS [IGST Amount],[tblSalesDetails].[CGSTPer] AS [CGST(%)]," & _
                              "SUM([tblSalesDetails].[CGSTAmt]) AS [CGST Amount] ,[tblSalesDetails].[SGSTPer] AS [SGST(%)],SUM([tblSalesDetails].[SGSTAmt]) AS [SGST Amount],[tblSalesDetails].[CessPer] AS [Cess(%)]," & _
                              "SUM([tblSalesDetails].[CessAmt]+[tblSalesDetails].[CCessAmt]) AS [Cess Amount]," & _
                              "SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]FROM [tblSales],[tblSalesDetails],[tblItemMaster] WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblItemMaster].[ItemID]=[tblSalesDetails].[ItemID] AND [tblSales].[InvDate]" & _
                              " BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName],[tblSalesDetails].[HSNCode],[tblItemMaster].[Unit],[tblSalesDetails].[IGSTPer],[tblSalesDetails].[CGSTPer],[tblSalesDetails].[SGSTPer]," & _
                              "[tblSalesDetails].[CessPer],[tblSalesDetails].[TaxPer] ORDER BY [tblSalesDetails].[ItemCode],[tblSalesDetails].[ItemName],[tblSalesDetails].[HSNCode]"
                        ' Running the query here means an error in the SQL text is raised before
                        ' the window is shown and lands in the Catch below.
                        ds = db.ExcuteSelectQuery(sql)
                    End If
                    If cboVchType.Text = "Purchase" Or cboVchType.Text = "LocalPurchase" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblPurchase].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblPurchase].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblPurchase].[BillType]='" & cboBillType.Text & "'"
                        End If
                        sql = "SELECT [tblPurchaseDetails].[ItemCode] AS [Item Code],[tblPurchaseDetails].[ItemName] AS [Item Name],[tblPurchaseDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM([tblPurchaseDetails].[Qty]) AS [Qty],SUM([tblPurchaseDetails].[TaxableAmt]-[tblPurchaseDetails].[NonTaxableAmt]) AS [Taxable]," & _
                              "SUM([tblPurchaseDetails].[NonTaxableAmt]) AS [NonTaxable],[tblPurchaseDetails].[IGSTPer] AS [IGST(%)],SUM([tblPurchaseDetails].[IGSTAmt]) AS [IGST Amount],[tblPurchaseDetails].[CGSTPer] AS [CGST(%)]," & _
                              "SUM([tblPurchaseDetails].[CGSTAmt]) AS [CGST Amount] ,[tblPurchaseDetails].[SGSTPer] AS [SGST(%)],SUM([tblPurchaseDetails].[SGSTAmt]) AS [SGST Amount],[tblPurchaseDetails].[CessPer] AS [Cess(%)]," & _
                              "SUM([tblPurchaseDetails].[CessAmt]+[tblPurchaseDetails].[CCessAmt]) AS [Cess Amount],[tblPurchaseDetails].[TaxPer] AS [Tax(%)],SUM([tblPurchaseDetails].[TaxAmount]) AS [Tax Amount]," & _
                              "SUM([tblPurchaseDetails].[NetAmt]) AS [Net Amount]FROM [tblPurchase],[tblPurchaseDetails],[tblItemMaster] WHERE [tblPurchase].[VchID]=[tblPurchaseDetails].[VchID] AND [tblItemMaster].[ItemID]=[tblPurchaseDetails].[ItemID] AND [tblPurchase].[VchDate] BETWEEN '" & sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & _
                              " GROUP BY [tblPurchaseDetails].[ItemCode],[tblPurchaseDetails].[ItemName],[tblPurchaseDetails].[HSNCode],[tblItemMaster].[Unit],[tblPurchaseDetails].[IGSTPer],[tblPurchaseDetails].[CGSTPer],[tblPurchaseDetails].[SGSTPer]," & _
                              "[tblPurchaseDetails].[CessPer],[tblPurchaseDetails].[TaxPer] ORDER BY [tblPurchaseDetails].[ItemCode],[tblPurchaseDetails].[ItemName],[tblPurchaseDetails].[HSNCode]"
                        ds = db.ExcuteSelectQuery(sql)
                    End If
                    If cboVchType.Text = "SalesReturn" Or cboVchType.Text = "PurchaseReturn" Then
                        set31 = True
                        Dim taxTypCon, billTypCon As String
                        taxTypCon = ""
                        If cboTaxType.Text <> "<ALL>" Then
                            taxTypCon = " AND [tblStockJournal].[TaxType]='" & cboTaxType.Text & "' "
                        End If
                        If cboVchType.Text = "<ALL>" Then
                            vchTpe = ""
                        Else
                            vchTpe = " AND [tblStockJournal].[VchType]='" & cboVchType.Text & "'"
                        End If
                        If cboBillType.Text = "<ALL>" Then
                            billTypCon = ""
                        Else
                            billTypCon = " AND [tblStockJournal].[BillType]='" & cboBillType.Text & "'"
                        End If
                        Dim qty As String
                        qty = ""
                        If cboVchType.Text = "SalesReturn" Then
                            qty = "[tblStockJournalDetails].[QtyIn]"
                        End If
                        If cboVchType.Text = "PurchaseReturn" Then
                            qty = "[tblStockJournalDetails].[QtyOut]"
                        End If
                        sql = "SELECT [tblStockJournalDetails].[ItemCode] AS [Item Code],[tblStockJournalDetails].[ItemName] AS [Item Name],[tblStockJournalDetails].[HSNCode] AS [HSN Code],[tblItemMaster].[Unit],SUM(" & qty & ") AS [Qty],SUM([tblStockJournalDetails].[TaxableAmt]-[tblStockJournalDetails].[NonTaxableAmt]) AS [Taxable]," & _
                              "SUM([tblStockJournalDetails].[NonTaxableAmt]) AS [NonTaxable],[tblStockJournalDetails].[IGSTPer] AS [IGST(%)],SUM([tblStockJournalDetails].[IGSTAmt]) AS [IGST Amount],[tblStockJournalDetails].[CGSTPer] " & _
                              " AS [CGST(%)],SUM([tblStockJournalDetails].[CGSTAmt]) AS [CGST Amount] ,[tblStockJournalDetails].[SGSTPer] AS [SGST(%)],SUM([tblStockJournalDetails].[SGSTAmt]) AS [SGST Amount]," & _
                              "[tblStockJournalDetails].[CessPer] AS [Cess(%)],SUM([tblStockJournalDetails].[CessAmt]+[tblStockJournalDetails].[CCessAmt]) AS [Cess Amount],[tblStockJournalDetails].[TaxPer] AS [Tax(%)],SUM([tblStockJournalDetails].[TaxAmount]) AS [Tax Amount]," & _
                              "SUM([tblStockJournalDetails].[NetAmt]) AS [Net Amount]FROM [tblStockJournal],[tblStockJournalDetails],[tblItemMaster] WHERE [tblStockJournal].[VchID]=[tblStockJournalDetails].[VchID] AND [tblItemMaster].[ItemID]=[tblStockJournalDetails].[ItemID] AND [tblStockJournal].[VchDate] BETWEEN '" & _
                              sFrom & "' AND '" & sTo & "'" & taxTypCon & vchTpe & billTypCon & " GROUP BY [tblStockJournalDetails].[ItemCode],[tblStockJournalDetails].[ItemName]," & _
                              "[tblStockJournalDetails].[HSNCode],[tblItemMaster].[Unit],[tblStockJournalDetails].[IGSTPer],[tblStockJournalDetails].[CGSTPer],[tblStockJournalDetails].[SGSTPer]," & _
                              "[tblStockJournalDetails].[CessPer],[tblStockJournalDetails].[TaxPer] ORDER BY [tblStockJournalDetails].[ItemCode],[tblStockJournalDetails].[ItemName],[tblStockJournalDetails].[HSNCode]"
                        ds = db.ExcuteSelectQuery(sql)
                    End If
                    If set31 Then
                        rpt.MdiParent = frmMain
                        rpt.Show()
                        rpt.Activate()
                        ' "1,2" is passed here where the HSN report passes "1", matching the two
                        ' extra leading item columns. FrozenCols is still 1.
                        rpt.LoadWindow(sql, vch, "1,2", "")
                        rpt.grd.FrozenCols = 1
                    End If
            End Select
        Catch ex As Exception
            ' Any failure in building, running or loading a report ends up as an information box
            ' with the exception text. A window already shown before the failure stays open.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' F5 reruns the report through the same handler as the Show button, passing the key event
    ''' arguments as its EventArgs.
    ''' </summary>
    Private Sub frmGSTReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then btnShow_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The filters are filled and the dates preset here. The pickers are bounded to FyStartDate and
    ''' FyEndDate, so reports stay within the financial year.
    ''' </summary>
    Private Sub frmGSTReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboTaxType.Items.Add("<ALL>")
        cboTaxType.Items.Add("GST")
        cboTaxType.Items.Add("<NONE>")
        ' Index 1 selects "GST", provided the list was empty before these three adds, so tax-type
        ' filtering is on by default.
        cboTaxType.SelectedIndex = 1
        cboVchType.SelectedIndex = 0
        cboBillType.SelectedIndex = 0
        ' The vchType selection is made before PettySales is removed, so if the removed entry was
        ' the selected one, the combo's selection changes with the removal.
        If GPettySales = False Then cboVchType.Items.Remove("PettySales")
        trvMain.ExpandAll()
        ' The first child of the first root node is selected, so Show works at once without the
        ' user picking a node.
        trvMain.SelectedNode = trvMain.Nodes(0).Nodes(0)
        ' Setting a picker Value outside its MinDate and MaxDate raises
        ' ArgumentOutOfRangeException. The empty Catch then stops the remaining steps and keeps
        ' whatever values were already set, at first FyStartDate and LoginDate.
        Try
            dtpFrom.MinDate = FyStartDate
            dtpFrom.Value = FyStartDate
            dtpFrom.MaxDate = FyEndDate
            dtpTo.MinDate = FyStartDate
            dtpTo.Value = LoginDate
            dtpTo.MaxDate = FyEndDate
            ' Before day 16 the range defaults to the whole previous month, otherwise to the whole
            ' current month. For example, a login on day 10 gives the first to last day of the
            ' month before, while day 20 gives the first to last day of the login month, including
            ' days after the login date.
            If LoginDate.Day < 16 Then
                Dim prevMonth As Date = LoginDate.AddMonths(-1)
                ' The date is built as dd-MM-yyyy text and parsed with the invariant culture, so
                ' the day and month order does not depend on the machine's settings.
                dtpFrom.Value = Date.ParseExact("01-" & prevMonth.Month.ToString("00") & "-" & prevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
                ' DaysInMonth gives the real length of the month, 28 to 31, leap years included,
                ' so the To date is the month's last day.
                Dim Day1 As String = Date.DaysInMonth(prevMonth.Year, prevMonth.Month).ToString("00")
                dtpTo.Value = Date.ParseExact(Day1 & "-" & prevMonth.Month.ToString("00") & "-" & prevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Else
                dtpFrom.Value = Date.ParseExact("01-" & LoginDate.Month.ToString("00") & "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
                Dim day1 As String = Date.DaysInMonth(LoginDate.Year, LoginDate.Month).ToString("00")
                dtpTo.Value = Date.ParseExact(day1 & "-" & LoginDate.Month.ToString("00") & "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the node named "VATReports" is singled out, and it simply exits. No node selection does
    ''' anything here; the report kind is read from SelectedNode.Name when Show runs.
    ''' </summary>
    Private Sub trvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        Select Case trvMain.SelectedNode.Name
            Case "VATReports"
                Exit Sub
        End Select
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form recentres itself against frmMain's outer size on every resize, with fixed offsets
    ''' subtracted from the left and top.
    ''' </summary>
    Private Sub frmGSTReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42)
    End Sub

    Private Sub cboCategory_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub cboCustomer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub cboItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub cboMnf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub cboMOP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub cboSalesMan_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is attached to cboTaxType.KeyDown.
    ''' </summary>
    Private Sub cboTaxMode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboTaxType.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Both date pickers, the tree and the voucher-type combo pass their key events to the same
    ''' SetFocus helper.
    ''' </summary>
    Private Sub dtpFrom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpFrom.KeyDown
        SetFocus(e)
    End Sub
    Private Sub dtpTo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpTo.KeyDown
        SetFocus(e)
    End Sub
    Private Sub trvMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvMain.KeyDown
        SetFocus(e)
    End Sub
    Private Sub cboVchType_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboVchType.KeyDown
        SetFocus(e)
    End Sub

End Class
