''' <summary>
''' Accounts report window: a ledger or party statement with its running balance, the ledgers of
''' one account group, and the customer or supplier outstanding list.
''' </summary>
Public Class frmAccountsDisplay
    ''' <summary>
    ''' Every query in this form goes through this one connection object, which is created with the
    ''' form.
    ''' </summary>
    Dim obj As New clsdbConnect("")

    ''' <summary>
    ''' CmdStr lists the entries, each with its own Balance; CmdStrOpen gives the Balance before
    ''' FromDate. The Balance column becomes the running balance from that opening line on.
    ''' </summary>
    Public Sub LoadAccounts(ByVal CmdStr As String, ByVal CmdStrOpen As String, ByVal RepFormula As String, ByVal Kind As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal TextCols As String, ByVal Summary As Boolean)
        Dim dt As DataTable = obj.GetDataTable(CmdStr)
        Dim dtOpen As DataTable = obj.GetDataTable(CmdStrOpen)
        ' Or evaluates both sides, so both tables are always fetched. With no columns or no
        ' opening row, the table is shown unchanged, with no running balance and no summed
        ' columns.
        If dt.Columns.Count = 0 Or dtOpen.Rows.Count = 0 Then
            ShowTable(dt, RepFormula, TextCols, "")
            Exit Sub
        End If
        ' Columns 0 and 1 are assumed to be the date and the description, and the two columns just
        ' before Balance are the ones summed in the grid.
        Dim Bal As Integer = dt.Columns("Balance").Ordinal
        Dim Balance As Double = Val(dtOpen.Rows(0)("Balance").ToString)
        ' Each row's own amount is replaced by the cumulative total. For example, an opening of
        ' 100 and rows of 50 and -30 become 150 and 120.
        For Each dr As DataRow In dt.Rows
            Balance += Val(dr(Bal).ToString)
            dr(Bal) = Balance
        Next
        ' Because Balance starts at the opening, the opening line is left out only when there are
        ' no entries and the opening is zero.
        If Balance <> 0 Or dt.Rows.Count > 0 Then
            Dim dr As DataRow = dt.NewRow
            dr(0) = FromDate.Date
            dr(1) = "Opening Balance"
            ' The opening value is read again from dtOpen, because Balance now holds the closing
            ' figure.
            dr(Bal) = Val(dtOpen.Rows(0)("Balance").ToString)
            ' The row is inserted only after the loop, so its amount is not added into the running
            ' total a second time.
            dt.Rows.InsertAt(dr, 0)
        End If
        ' The sum columns are zero-based table ordinals. For example, with Balance at ordinal 5
        ' this passes "3,4".
        ShowTable(dt, RepFormula, TextCols, (Bal - 2) & "," & (Bal - 1))
        ' Grid columns are one more than table ordinals. When the grid has a row below the data,
        ' its Balance cell shows the closing balance, because adding up running balances would
        ' give a meaningless figure.
        If grd.Rows > dt.Rows.Count + 1 Then grd.Cell(grd.Rows - 1, Bal + 1).Text = Balance.ToString(FixCFormat)
        If dt.Columns.Contains("VchID") Then grd.Column(dt.Columns("VchID").Ordinal + 1).Visible = False
        If Summary And dt.Columns.Contains("Narration") Then grd.Column(dt.Columns("Narration").Ordinal + 1).Visible = False
    End Sub

    ''' <summary>
    ''' Each ledger of the group: balance before FromDate, debits and credits up to ToDate, and
    ''' closing balance (debit less credit).
    ''' </summary>
    Public Sub LoadAccountsGroup(ByVal GroupID As Integer, ByVal RepFormula As String, ByVal FromDate As Date, ByVal ToDate As Date)
        ' GroupID, FromDate and ToDate bind to @p0, @p1 and @p2, and each ledger is shown as debit
        ' less credit.
        ShowTable(obj.ExcuteSelectQuery(PartySQL("[AmountD]-[AmountC]", "[tblLedger].[AccountGroupID]", "Ledger"), GroupID, FromDate, ToDate).Tables(0), RepFormula, "1", "")
    End Sub

    ''' <summary>
    ''' Outstanding of every customer (debit less credit) or supplier (credit less debit); with
    ''' Detail, each party's entries follow its opening line with a running balance.
    ''' </summary>
    Public Sub LoadAccountsAll(ByVal Kind As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal RepFormula As String, ByVal Detail As Boolean)
        ' Suppliers are shown as credit less debit so that what is owed to them comes out
        ' positive; every other kind is shown as debit less credit.
        Dim Sign As String = If(Kind = "Supplier", "[AmountC]-[AmountD]", "[AmountD]-[AmountC]")
        ' HAVING drops parties whose balance at ToDate is zero. The group is matched on Kind in
        ' upper case.
        Dim dt As DataTable = obj.ExcuteSelectQuery(PartySQL(Sign, "[tblLedger].[AccountGroup]", Kind) & " HAVING SUM(" & Sign & ")<>0", Kind.ToUpper, FromDate, ToDate).Tables(0)
        If Not Detail Then
            ShowTable(dt, RepFormula, "1", "")
            Exit Sub
        End If
        ' Rows are ordered by ledger and then by date, so each party's entries come in date order.
        ' Only entries from FromDate to ToDate are included.
        Dim Lines As DataTable = obj.ExcuteSelectQuery("SELECT [tblLedger].[LedgerName],[TrDate],[TrType],[VchNo],SUM([AmountD]) AS [Debit],SUM([AmountC]) AS [Credit]" & _
            " FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[DrLID]=[tblLedger].[LedgerID] AND [tblLedger].[AccountGroup]=@p0 AND [TrDate] BETWEEN @p1 AND @p2" & _
            " GROUP BY [tblLedger].[LedgerName],[TrDate],[TrType],[VchNo],[VchId] ORDER BY [tblLedger].[LedgerName],[TrDate]", Kind.ToUpper, FromDate, ToDate).Tables(0)
        Dim dtDetail As New DataTable
        dtDetail.Columns.Add(Kind, GetType(String))
        dtDetail.Columns.Add("Date", GetType(Date))
        dtDetail.Columns.Add("VchType", GetType(String))
        dtDetail.Columns.Add("VchNo", GetType(String))
        dtDetail.Columns.Add("Debit", GetType(Double))
        dtDetail.Columns.Add("Credit", GetType(Double))
        dtDetail.Columns.Add("Balance", GetType(Double))
        Dim Total As Double = 0
        For Each p As DataRow In dt.Rows
            ' The opening is already signed by Sign, and the -1 below keeps the entries in the
            ' same sign. For example, a supplier opening of 200 with a debit of 50 gives 150.
            Dim Balance As Double = Val(p("Opening").ToString)
            dtDetail.Rows.Add(p(0), FromDate.Date, "Opening Balance", "", DBNull.Value, DBNull.Value, Balance)
            For Each l As DataRow In Lines.Rows
                ' Every line is scanned for each party and matched by ledger name, so the work
                ' grows with parties times lines.
                If l("LedgerName").ToString <> p(0).ToString Then Continue For
                Balance += If(Kind = "Supplier", -1, 1) * (Val(l("Debit").ToString) - Val(l("Credit").ToString))
                dtDetail.Rows.Add(p(0), l("TrDate"), l("TrType"), l("VchNo"), l("Debit"), l("Credit"), Balance)
            Next
            ' Total collects each party's closing balance for the grid's last row.
            Total += Balance
        Next
        ' Columns 4 and 5 are Debit and Credit. Opening rows hold DBNull in those columns.
        ShowTable(dtDetail, RepFormula, "1", "4,5")
        ' Column 7 is Balance, at ordinal 6 plus one.
        If grd.Rows > dtDetail.Rows.Count + 1 Then grd.Cell(grd.Rows - 1, 7).Text = Total.ToString(FixCFormat)
    End Sub

    ''' <summary>
    ''' One row per ledger whose GroupColumn is @p0: opening before @p1, debits and credits from
    ''' @p1, and the balance at @p2, both as Sign.
    ''' </summary>
    Private Function PartySQL(ByVal Sign As String, ByVal GroupColumn As String, ByVal Caption As String) As String
        ' Opening applies Sign to entries before @p1. Debit and Credit are raw sums from @p1
        ' onward. Balance applies Sign to every entry up to @p2. Only DrLID ties an entry to a
        ' ledger. The text ends at GROUP BY, so a caller can append HAVING.
        Return "SELECT [tblLedger].[LedgerName] AS [" & Caption & "],SUM(CASE WHEN [TrDate]<@p1 THEN " & Sign & " ELSE 0.0 END) AS [Opening]" & _
            ",SUM(CASE WHEN [TrDate]>=@p1 THEN [AmountD] ELSE 0.0 END) AS [Debit],SUM(CASE WHEN [TrDate]>=@p1 THEN [AmountC] ELSE 0.0 END) AS [Credit]" & _
            ",SUM(" & Sign & ") AS [Balance] FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[DrLID]=[tblLedger].[LedgerID] AND " & GroupColumn & "=@p0" & _
            " AND [TrDate]<=@p2 GROUP BY [tblLedger].[LedgerName]"
    End Function

    Private Sub ShowTable(ByVal dt As DataTable, ByVal strHead As String, ByVal TextCols As String, ByVal SumCols As String)
        ' The window caption takes the report heading before the grid is filled.
        Me.Text = strHead
        frmReports.FillGrid(grd, dt, strHead, TextCols, SumCols, "")
    End Sub

    Private Sub PrintToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripButton.Click
        grd.Print()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        grd.PrintPreview()
    End Sub

    Private Sub ExcelToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles ExcelToolStrip.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "Excel files (*.XLS)|*.xls"
            saveFileDialog1.FileName = "Accounts"
            ' Cancelling the dialog exports nothing. Export errors are caught below and shown
            ' instead of being raised.
            If saveFileDialog1.ShowDialog = DialogResult.OK Then grd.ExportToExcel(saveFileDialog1.FileName, True, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub PDFToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles PDFToolStrip.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "PDF files (*.PDF)|*.pdf"
            saveFileDialog1.FileName = "Accounts"
            If saveFileDialog1.ShowDialog = DialogResult.OK Then grd.ExportToPDF(saveFileDialog1.FileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub CloseToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseToolStripButton.Click
        Me.Close()
    End Sub

    Private Sub frmAccountsDisplay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window the same way as the Close button.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
