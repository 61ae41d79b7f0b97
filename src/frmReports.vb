''' <summary>
''' Report window: shows the rows of a report query in grd with a TOTAL row, and prints or exports
''' them. Column lists are comma lists: text columns as grid columns (1 = first query column),
''' sum and rate columns as query column positions counted from 0.
''' </summary>
Public Class frmReports
    ''' <summary>
    ''' One data helper serves every query the window runs.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Kind and VchType are set by SetWindow and read only by the double-click handler to choose
    ''' which voucher form to open.
    ''' </summary>
    Dim Kind As String = ""
    Dim VchType As String = ""

    ''' <summary>
    ''' Says what the rows are, so a double-click opens the voucher whose ID is in column 1.
    ''' </summary>
    Public Sub SetWindow(ByVal Kind As String, ByVal VchType As String)
        ' Me. is needed because the parameters have the same names as the fields.
        Me.Kind = Kind
        Me.VchType = VchType
    End Sub

    Public Sub LoadWindow(ByVal strSQL As String, ByVal strHead As String, ByVal TextCols As String, ByVal SumCols As String)
        ' Plain reports pass no rate columns.
        ShowTable(obj.GetDataTable(strSQL), strHead, TextCols, SumCols, "")
    End Sub

    Public Sub LoadStock(ByVal strSQL As String, ByVal strHead As String, ByVal TextCols As String, ByVal SumCols As String, ByVal RateCols As String)
        ShowTable(obj.GetDataTable(strSQL), strHead, TextCols, SumCols, RateCols)
    End Sub

    ''' <summary>
    ''' Batches whose expiry date falls between FromDate and ToDate.
    ''' </summary>
    Public Sub FillExpData(ByVal strSQL As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal TextCols As String)
        ' Rows are filtered in memory instead of in the SQL. Dates are compared without their
        ' time, and both ends are inclusive. A missing or non-date ExpDate drops the row.
        Dim dt As DataTable = obj.GetDataTable(strSQL)
        ' Select() returns an array copy, so deleting rows while looping is allowed. AcceptChanges
        ' then removes them before display.
        For Each dr As DataRow In dt.Select()
            If Not IsDate(dr("ExpDate")) OrElse CDate(dr("ExpDate")).Date < FromDate.Date OrElse CDate(dr("ExpDate")).Date > ToDate.Date Then dr.Delete()
        Next
        dt.AcceptChanges()
        ShowTable(dt, strHead, TextCols, "", "")
    End Sub

    ''' <summary>
    ''' Stock movement of every category, item or manufacturer (Kind "Category", "Item", "Mnf").
    ''' </summary>
    Public Sub FillRowData(ByVal Kind As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date)
        ' Item reports have two text columns, code and name, so TextCols is "1,2" and neither is
        ' treated as an amount. The two dates supply @p0 and @p1.
        ShowTable(obj.ExcuteSelectQuery(StockSQL(Kind, ""), FromDate, ToDate).Tables(0), strHead, If(Kind = "Item", "1,2", "1"), "", "")
    End Sub

    ''' <summary>
    ''' Stock movement of each item of one category or manufacturer (Kind "Category" or "Mnf").
    ''' </summary>
    Public Sub FillGroupData(ByVal ID As Object, ByVal Kind As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date)
        ' The extra filter keeps one manufacturer when Kind is "Mnf"; any other Kind filters by
        ' category. ID supplies @p2.
        Dim strSQL As String = StockSQL("Item", " AND [tblItemMaster].[" & If(Kind = "Mnf", "MnfID", "CategoryID") & "]=@p2")
        ShowTable(obj.ExcuteSelectQuery(strSQL, FromDate, ToDate, ID).Tables(0), strHead, "1,2", "", "")
    End Sub

    ''' <summary>
    ''' Opening is everything before @p0 and the opening vouchers; the other columns are the
    ''' movements from @p0 to @p1, and Balance the stock at @p1.
    ''' </summary>
    Private Function StockSQL(ByVal Kind As String, ByVal Filter As String) As String
        ' Cols is used in GROUP BY and ORDER BY; Heads is the same columns with display aliases
        ' for SELECT. Any Kind other than "Mnf" or "Item" groups by category.
        Dim Cols As String = "[tblItemMaster].[Category]", Heads As String = Cols
        If Kind = "Mnf" Then
            Cols = "[tblItemMaster].[Mnf]" : Heads = Cols & " AS [Manufacturer]"
        ElseIf Kind = "Item" Then
            Cols = "[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]" : Heads = "[tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]"
        End If
        ' A row counts as opening if it is dated before @p0, or if it is an opening voucher of any
        ' date.
        Const Opening As String = "([tblStockHistory].[VchDate]<@p0 OR [tblStockHistory].[VchType] IN ('OpeningStock','Opening'))"
        ' Moved sums Qty over non-opening rows, limited to the listed voucher types when Types is
        ' not empty. For example, Moved("'SalesReturn'","[QtyIN]") sums QtyIN of SalesReturn rows
        ' in the period, and Moved("", "[FreeQtyIn]") sums free quantity of every type.
        Dim Moved = Function(Types As String, Qty As String) "SUM(CASE WHEN NOT " & Opening & If(Types = "", "", " AND [tblStockHistory].[VchType] IN (" & Types & ")") & " THEN " & Qty & " ELSE 0.0 END)"
        ' Balance sums all rows up to @p1, opening included. Opening 10, Purchase 5, Sales 3 and
        ' nothing else give Balance 12. Production and PhysicalStock rows appear in both Other In
        ' and Other Out, from their In and Out quantities respectively.
        Return "SELECT " & Heads & _
            ",SUM(CASE WHEN " & Opening & " THEN [QtyIN]-[QtyOut]+[FreeQtyIn]-[FreeQtyOut] ELSE 0.0 END) AS [Opening]" & _
            "," & Moved("'Purchase','LocalPurchase'", "[QtyIN]") & " AS [Purchase]" & _
            "," & Moved("'Sales','PettySales','POS'", "[QtyOut]") & " AS [Sales]" & _
            "," & Moved("'SalesReturn'", "[QtyIN]") & " AS [Sales Return]" & _
            "," & Moved("'PurchaseReturn'", "[QtyOut]") & " AS [Purch.Return]" & _
            "," & Moved("", "[FreeQtyIn]") & " AS [Free In]" & _
            "," & Moved("", "[FreeQtyOut]") & " AS [Free Out]" & _
            "," & Moved("'Production','ReceiptNote','PhysicalStock'", "[QtyIN]") & " AS [Other In]" & _
            "," & Moved("'Production','DeliveryNote','PhysicalStock'", "[QtyOut]") & " AS [Other Out]" & _
            ",SUM([QtyIN]-[QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS [Balance]" & _
            " FROM [tblStockHistory],[tblItemMaster] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] AND [tblStockHistory].[VchDate]<=@p1" & Filter & _
            " GROUP BY " & Cols & " ORDER BY " & Cols
    End Function

    ''' <summary>
    ''' Taxable value and tax of each voucher by tax rate (Mode "Day"), or of each day (Mode "Sum").
    ''' The conditions name the voucher table, as frmGSTReport builds them.
    ''' </summary>
    Public Sub LoadTaxSplit(ByVal FromDate As Date, ByVal ToDate As Date, ByVal strHead As String, ByVal TaxTypeCon As String, ByVal VchTypeCon As String, ByVal BillTypeCon As String, ByVal VchType As String, ByVal Mode As String, ByVal TextCols As String)
        ' Returns read the stock journal tables, purchases the purchase tables, and every other
        ' VchType the sales tables, whose ID, number and date columns have different names.
        Dim H, D, ID, No, DateCol, NonTax As String
        If VchType = "Purchase" Or VchType = "LocalPurchase" Then
            H = "[tblPurchase]" : D = "[tblPurchaseDetails]" : ID = "[VchID]" : No = "[VchNo]" : DateCol = "[VchDate]" : NonTax = "[NonTaxableAmt]"
        ElseIf VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
            H = "[tblStockJournal]" : D = "[tblStockJournalDetails]" : ID = "[VchID]" : No = "[VchNo]" : DateCol = "[VchDate]" : NonTax = "[NonTaxableAmt]"
        Else
            H = "[tblSales]" : D = "[tblSalesDetails]" : ID = "[InvId]" : No = "[InvNo]" : DateCol = "[InvDate]" : NonTax = "[NonTaxable]"
        End If
        ' Gives one row per voucher and tax rate, with Taxable excluding the non-taxable part. The
        ' condition strings are appended raw after the date test, so a non-empty one has to begin
        ' with its own AND.
        Dim strSQL As String = "SELECT " & H & "." & ID & " AS [ID]," & H & "." & No & " AS [No]," & H & "." & DateCol & " AS [Date]," & H & ".[Party]," & D & ".[TaxPer]," & _
            "SUM(" & D & ".[TaxableAmt]-" & D & "." & NonTax & ") AS [Taxable],SUM(" & D & ".[TaxAmount]) AS [Tax]" & _
            " FROM " & H & "," & D & " WHERE " & H & "." & ID & "=" & D & "." & ID & " AND " & H & "." & DateCol & " BETWEEN @p0 AND @p1" & TaxTypeCon & VchTypeCon & BillTypeCon & _
            " GROUP BY " & H & "." & ID & "," & H & "." & No & "," & H & "." & DateCol & "," & H & ".[Party]," & D & ".[TaxPer] ORDER BY " & H & "." & DateCol & "," & H & "." & ID
        Dim src As DataTable = obj.ExcuteSelectQuery(strSQL, FromDate, ToDate).Tables(0)
        ' Each distinct rate becomes a Taxable/Tax column pair in ascending order. Rates 5, 12 and
        ' 18 give six columns, from "Taxable 5%" to "Tax 18%".
        Dim Rates As New List(Of Double)
        For Each dr As DataRow In src.Rows
            If Not Rates.Contains(Val(dr("TaxPer"))) Then Rates.Add(Val(dr("TaxPer")))
        Next
        Rates.Sort()
        Dim dt As New DataTable
        ' In Day mode, ID and No come before Date, which puts the voucher ID in grid column 1 for
        ' the double-click handler.
        If Mode = "Day" Then
            dt.Columns.Add("ID", GetType(Integer))
            dt.Columns.Add("No", GetType(String))
        End If
        dt.Columns.Add("Date", GetType(Date))
        If Mode = "Day" Then dt.Columns.Add("Party", GetType(String))
        For Each r As Double In Rates
            dt.Columns.Add("Taxable " & r & "%", GetType(Double))
            dt.Columns.Add("Tax " & r & "%", GetType(Double))
        Next
        dt.Columns.Add("Total", GetType(Double))
        Dim row As DataRow = Nothing
        For Each dr As DataRow In src.Rows
            ' Sum mode drops the time, so every voucher of one day merges into one row; Day mode
            ' keeps the full value.
            Dim Key As Date = If(Mode = "Day", CDate(dr("Date")), CDate(dr("Date")).Date)
            ' The query orders by date then ID, so the lines of one voucher, or of one day, are
            ' adjacent. A new row starts whenever the key changes. A voucher with lines at 5% and
            ' 18% yields a single row with both pairs filled.
            If row Is Nothing OrElse row("Date") <> Key OrElse (Mode = "Day" AndAlso row("ID") <> dr("ID")) Then
                row = dt.Rows.Add()
                row("Date") = Key
                If Mode = "Day" Then
                    row("ID") = dr("ID") : row("No") = dr("No") : row("Party") = dr("Party")
                End If
                ' New Double cells start as DBNull, so they are zeroed first to let the += below
                ' work.
                For c As Integer = dt.Columns("Date").Ordinal + 1 To dt.Columns.Count - 1
                    If dt.Columns(c).DataType Is GetType(Double) Then row(c) = 0
                Next
            End If
            ' The column name is rebuilt with the same Val(...) & "%" text used when the columns
            ' were added, so the names always match.
            row("Taxable " & Val(dr("TaxPer")) & "%") += Val(dr("Taxable"))
            row("Tax " & Val(dr("TaxPer")) & "%") += Val(dr("Tax"))
            row("Total") += Val(dr("Taxable")) + Val(dr("Tax"))
        Next
        Dim SumCols As String = ""
        ' Every Double column ordinal is passed as a sum column, so "%" names are still totalled.
        ' In Sum mode with one rate, Date is 0 and Taxable, Tax and Total give "1,2,3,".
        For c As Integer = 0 To dt.Columns.Count - 1
            If dt.Columns(c).DataType Is GetType(Double) Then SumCols &= c & ","
        Next
        ' The ID column is hidden before filling. FillGrid leaves this setting alone and skips the
        ' hidden column when placing the TOTAL label.
        If Mode = "Day" Then grd.Column(1).Visible = False
        ShowTable(dt, strHead, TextCols, SumCols, "")
    End Sub

    Private Sub ShowTable(ByVal dt As DataTable, ByVal strHead As String, ByVal TextCols As String, ByVal SumCols As String, ByVal RateCols As String)
        Me.Text = strHead
        FillGrid(grd, dt, strHead, TextCols, SumCols, RateCols)
    End Sub

    ''' <summary>
    ''' Fills grd from dt and adds a TOTAL row. Amount columns (float and money) are totalled: the
    ''' named SumCols when given, otherwise every amount column that is not a rate or a percentage.
    ''' Column settings made before the call, such as a hidden column 1, are kept.
    ''' </summary>
    Friend Shared Sub FillGrid(ByVal grd As FlexCell.Grid, ByVal dt As DataTable, ByVal strHead As String, ByVal TextCols As String, ByVal SumCols As String, ByVal RateCols As String)
        ' The titles, company name and report heading, appear on printed and exported output.
        grd.ReportTitles.Clear()
        grd.ReportTitles.Add(New FlexCell.ReportTitle(GCompanyName, New Font("Georgia", 16, FontStyle.Bold), HorizontalAlignment.Center, Color.Black, True, 0))
        grd.ReportTitles.Add(New FlexCell.ReportTitle(strHead, New Font("Times New Roman", 11, FontStyle.Bold), HorizontalAlignment.Center, Color.Black, True, 10))
        ' TextCols are already grid columns, so their offset is 0. Sum and rate lists are query
        ' positions from 0, so they are shifted by 1.
        Dim Texts As List(Of Integer) = ColList(TextCols, 0)
        Dim Sums As List(Of Integer) = ColList(SumCols, 1)
        Dim Rates As List(Of Integer) = ColList(RateCols, 1)
        Dim Last As Integer = dt.Rows.Count
        Dim Totalled As Boolean = False
        ' Grid column 0 is left unused; data fills columns 1 to n. The rows are the header, one
        ' per record, and a total row.
        grd.Cols = dt.Columns.Count + 1
        grd.Rows = 1
        grd.Rows = Last + 2
        For c As Integer = 1 To dt.Columns.Count
            Dim Col As DataColumn = dt.Columns(c - 1)
            ' Only float, decimal and money columns not listed in TextCols are amounts. Integer
            ' columns are neither formatted nor totalled.
            Dim Amount As Boolean = Not Texts.Contains(c) AndAlso (Col.DataType Is GetType(Double) OrElse Col.DataType Is GetType(Decimal) OrElse Col.DataType Is GetType(Single))
            ' With SumCols given, only those columns are totalled. Otherwise names containing "%"
            ' or "Rate" are skipped, and rate columns are never totalled.
            Dim Sum As Boolean = Amount AndAlso Not Rates.Contains(c) AndAlso _
                If(Sums.Count > 0, Sums.Contains(c), Not Col.ColumnName.Contains("%") AndAlso Not Col.ColumnName.Contains("Rate"))
            Dim Total As Double = 0
            ' The width starts at the header length in characters and becomes chars × 7 + 14
            ' pixels, capped at 300; 10 characters gives 84.
            Dim Width As Integer = Col.ColumnName.Length
            grd.Cell(0, c).Text = Col.ColumnName
            For r As Integer = 0 To Last - 1
                Dim v As Object = dt.Rows(r)(c - 1)
                Dim s As String = v.ToString
                ' Nulls show blank. Amounts use FixCFormat and add to the total, dates show as
                ' dd-MMM-yyyy, and other values use ToString.
                If IsDBNull(v) Then
                    s = ""
                ElseIf Amount Then
                    s = CDbl(v).ToString(FixCFormat)
                    Total += CDbl(v)
                ElseIf TypeOf v Is Date Then
                    s = CDate(v).ToString("dd-MMM-yyyy")
                End If
                grd.Cell(r + 1, c).Text = s
                Width = Math.Max(Width, s.Length)
            Next
            ' With no data rows there is nothing to total, so the total cell stays empty.
            If Sum AndAlso Last > 0 Then
                grd.Cell(Last + 1, c).Text = Total.ToString(FixCFormat)
                Totalled = True
            End If
            grd.Column(c).Alignment = If(Amount, FlexCell.AlignmentEnum.RightCenter, FlexCell.AlignmentEnum.LeftCenter)
            grd.Column(c).Width = Math.Min(300, Width * 7 + 14)
            grd.Column(c).Locked = True
        Next
        ' If no column was totalled, the empty total row is removed and no label is written.
        If Not Totalled Then
            grd.Rows = Last + 1
            Exit Sub
        End If
        ' "TOTAL" goes in the first visible column whose total cell is empty. If every visible
        ' column has a total, no label is written.
        For c As Integer = 1 To grd.Cols - 1
            If grd.Column(c).Visible AndAlso grd.Cell(Last + 1, c).Text = "" Then
                grd.Cell(Last + 1, c).Text = "TOTAL"
                grd.Column(c).Width = Math.Max(grd.Column(c).Width, "TOTAL".Length * 7 + 14)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Blank entries are skipped and the rest are read with Val. "1, 3" with offset 1 gives 2 and
    ''' 4, and a non-number counts as 0.
    ''' </summary>
    Private Shared Function ColList(ByVal Cols As String, ByVal Offset As Integer) As List(Of Integer)
        Dim List As New List(Of Integer)
        For Each s As String In Cols.Split(","c)
            If s.Trim <> "" Then List.Add(CInt(Val(s)) + Offset)
        Next
        Return List
    End Function

    Private Sub grd_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick
        ' The voucher ID comes from grid column 1 of the active row. Zero or non-numeric text, an
        ' empty VchType, or "<ALL>" opens nothing, since the form needs one voucher type.
        Dim RefId As Integer = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
        If RefId = 0 Or VchType = "" Or VchType = "<ALL>" Then Exit Sub
        ' Declared as Object so that LoadWindow can be called late-bound on whichever of the three
        ' forms is chosen.
        Dim frm As Object
        Select Case Kind
            Case "Sales"
                frm = New frmSales
            Case "Purchase"
                frm = New frmPurchase
            Case "Return"
                frm = New frmStockJournal
            Case Else
                Exit Sub
        End Select
        frm.LoadWindow(VchType, True, RefId)
        ' The voucher opens as a child of the main window, next to this report.
        frm.MdiParent = frmMain
        frm.Show()
        frm.Activate()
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
            saveFileDialog1.FileName = "Report"
            ' Cancelling the dialog exports nothing; export errors are shown in a message box.
            If saveFileDialog1.ShowDialog = DialogResult.OK Then grd.ExportToExcel(saveFileDialog1.FileName, True, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub PDFToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles PDFToolStrip.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = "PDF files (*.PDF)|*.pdf"
            saveFileDialog1.FileName = "Report"
            If saveFileDialog1.ShowDialog = DialogResult.OK Then grd.ExportToPDF(saveFileDialog1.FileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub CloseToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseToolStripButton.Click
        Me.Close()
    End Sub

    Private Sub frmReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window. A form-level KeyDown only fires while a child control has
        ' focus if KeyPreview is on.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
