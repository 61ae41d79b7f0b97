Imports Microsoft.Office.Interop
''' <summary>
''' Form for the GSTR-1 outward-supply return. Show fills one grid per section from sales and
''' sales-return vouchers in the chosen range, and the three buttons export those grids.
''' </summary>
Public Class frmGSTR1Report
    ''' <summary>
    ''' The one connection helper behind every query in btnShow_Click, built once with an empty
    ''' string when the form is created. Each GetDataTable call returns a DataTable that the fill
    ''' loops walk row by row, so every grid on the form reads through this single instance.
    ''' </summary>
    Dim obj As New clsdbConnect("")

    ''' <summary>
    ''' Setup runs in a fixed order: item 0 of the type list is checked, then the grid headers are
    ''' built, then the date pickers are set. Because SetWindow runs before the Try, a date
    ''' exception further down still leaves every header row in place for Show and the exports.
    ''' </summary>
    Private Sub frmGSTR1Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only Sales is checked at start. If the user unchecks every type, Show leaves all grids
        ' unchanged.
        clbVchType.SetItemChecked(0, True)
        ' SetWindow has to run before any Show or export, since both fill and copy cells by fixed
        ' column index under the headers it writes.
        SetWindow()
        ' Any assignment outside a picker's MinDate..MaxDate throws. The empty Catch then skips
        ' the rest of this setup, leaving the pickers as far as they got. This happens, for
        ' example, when the previous month begins before FyStartDate.
        Try
            ' MinDate is assigned before Value so that FyStartDate is already inside the allowed
            ' range when it becomes the Value. MaxDate is set only after that.
            dtpFrom.MinDate = FyStartDate
            dtpFrom.Value = FyStartDate
            dtpFrom.MaxDate = FyEndDate
            dtpTo.MinDate = FyStartDate
            ' The pair FyStartDate..LoginDate is only a fallback. The month defaults below
            ' overwrite both Values. If LoginDate falls before FyStartDate, this assignment throws
            ' first and the month logic never runs.
            dtpTo.Value = LoginDate
            dtpTo.MaxDate = FyEndDate
            ' Before the 16th the report defaults to the whole previous month; from the 16th on it
            ' defaults to the current month. A login on the 10th of January gives the whole of
            ' December, and AddMonths carries the year back.
            If LoginDate.Day < 16 Then
                ' The day is below 16 here, so AddMonths never has to clamp it. For example, the
                ' 10th of March becomes the 10th of February, and only its Month and Year are
                ' used.
                Dim prevMonth As Date = LoginDate.AddMonths(-1)
                ' ParseExact with the invariant culture rebuilds the first day from "01-MM-yyyy",
                ' whatever the user's regional date format.
                dtpFrom.Value = Date.ParseExact("01" & "-" & prevMonth.Month.ToString("00") & "-" & prevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
                ' DaysInMonth follows leap years, so February ends on the 28th or 29th.
                Dim lastDay As String = Date.DaysInMonth(prevMonth.Year, prevMonth.Month).ToString("00")
                ' For a login on the 10th of March in a leap year, prevMonth is February. lastDay
                ' is "29" and the string "29-02-yyyy" parses to the last day of February, so the
                ' range covers the whole month.
                dtpTo.Value = Date.ParseExact(lastDay & "-" & prevMonth.Month.ToString("00") & "-" & prevMonth.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Else
                ' From the 16th on, both ends come from LoginDate's own month. A login on the 20th
                ' therefore sets dtpTo to the month's last day, which lies after the login. If
                ' that day is past FyEndDate, the MaxDate set above makes the assignment throw
                ' into the empty Catch.
                dtpFrom.Value = Date.ParseExact("01" & "-" & LoginDate.Month.ToString("00") & "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
                Dim lastDay As String = Date.DaysInMonth(LoginDate.Year, LoginDate.Month).ToString("00")
                ' dtpFrom and dtpTo are set independently, and nothing here checks that From is
                ' not later than To.
                dtpTo.Value = Date.ParseExact(lastDay & "-" & LoginDate.Month.ToString("00") & "-" & LoginDate.Year, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Row 0 holds the headers and data columns start at 1, matching Cols = used columns + 1 in the
    ''' designer (grdb2b: 14 columns, 13 used). The exports copy row 0, so these texts become the
    ''' header row of every CSV and Excel file.
    ''' </summary>
    Sub SetWindow()
        ' Column indexes in this block must line up with the Cell(xRow, n) writes in btnShow_Click
        ' and with the "A1:M1" range in the single-workbook export. A column added here needs all
        ' three changed together.
        With grdb2b
            .Cell(0, 1).Text = "GSTIN/UIN of Recipient"
            .Cell(0, 2).Text = "Receiver Name"
            .Cell(0, 3).Text = "Invoice Number"
            .Cell(0, 4).Text = "Invoice date"
            .Cell(0, 5).Text = "Invoice Value"
            .Cell(0, 6).Text = "Place Of Supply"
            .Cell(0, 7).Text = "Reverse Charge"
            .Cell(0, 8).Text = "Applicable % of Tax Rate"
            .Cell(0, 9).Text = "Invoice Type"
            .Cell(0, 10).Text = "E-Commerce GSTIN"
            .Cell(0, 11).Text = "Rate"
            .Cell(0, 12).Text = "Taxable Value"
            .Cell(0, 13).Text = "Cess Amount"

            ' Widths are in pixels. The single-workbook export divides each by 6 to set the Excel
            ' column width, so a width changed here also changes that sheet.
            .Column(1).Width = 140
            .Column(2).Width = 130
            .Column(3).Width = 90
            .Column(4).Width = 80
            .Column(5).Width = 100
            .Column(6).Width = 120
            .Column(7).Width = 100
            .Column(8).Width = 150
            .Column(9).Width = 100
            .Column(10).Width = 120
            .Column(11).Width = 70
            .Column(12).Width = 100
            .Column(13).Width = 100

            ' Every data column is locked, so the grid is for display only; what the exports copy
            ' is exactly what Show wrote.
            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True
            .Column(11).Locked = True
            .Column(12).Locked = True
            .Column(13).Locked = True

            ' Right alignment is set on the amount columns, which Show fills as text formatted
            ' "0.00", e.g. "800.00".
            .Column(5).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(11).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(12).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(13).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' The b2cl header order is not the query's column order: Invoice Value is column 3 here
        ' while the SELECT lists TaxPer third. The fill loop maps each field to its column by
        ' index, so keep the two in step.
        With grdb2cl
            .Cell(0, 1).Text = "Invoice Number"
            .Cell(0, 2).Text = "Invoice date"
            .Cell(0, 3).Text = "Invoice Value"
            .Cell(0, 4).Text = "Place Of Supply"
            .Cell(0, 5).Text = "Applicable % of Tax Rate"
            .Cell(0, 6).Text = "Rate"
            .Cell(0, 7).Text = "Taxable Value"
            .Cell(0, 8).Text = "Cess Amount"
            .Cell(0, 9).Text = "E-Commerce GSTIN"
            .Cell(0, 10).Text = "Sale from Bonded WH"

            ' These ten widths also set the b2cl sheet's column widths in the single-workbook
            ' export (for example 130 / 6 ≈ 21.7).
            .Column(1).Width = 90
            .Column(2).Width = 80
            .Column(3).Width = 130
            .Column(4).Width = 120
            .Column(5).Width = 150
            .Column(6).Width = 70
            .Column(7).Width = 100
            .Column(8).Width = 100
            .Column(9).Width = 140
            .Column(10).Width = 140

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True

            .Column(3).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(6).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(7).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(8).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' b2cs has seven data columns, which matches the "A1:G1" header range in the
        ' single-workbook export.
        With grdb2cs
            .Cell(0, 1).Text = "Type"
            .Cell(0, 2).Text = "Place Of Supply"
            .Cell(0, 3).Text = "Applicable % of Tax Rate"
            .Cell(0, 4).Text = "Rate"
            .Cell(0, 5).Text = "Taxable Value"
            .Cell(0, 6).Text = "Cess Amount"
            .Cell(0, 7).Text = "E-Commerce GSTIN"

            ' Column 7 (E-Commerce GSTIN) is set wide, though Show always writes an empty string
            ' into it.
            .Column(1).Width = 100
            .Column(2).Width = 120
            .Column(3).Width = 150
            .Column(4).Width = 60
            .Column(5).Width = 100
            .Column(6).Width = 100
            .Column(7).Width = 140

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True

            .Column(3).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(4).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(5).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(6).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' grdcdnr has thirteen data columns, matching the "A1:M1" range of the cdnr sheet.
        With grdcdnr
            .Cell(0, 1).Text = "GSTIN/UIN of Recipient"
            .Cell(0, 2).Text = "Receiver Name"
            .Cell(0, 3).Text = "Note Number"
            .Cell(0, 4).Text = "Note Date"
            .Cell(0, 5).Text = "Note Type"
            .Cell(0, 6).Text = "Place of Supply"
            .Cell(0, 7).Text = "Reverse Charge"
            .Cell(0, 8).Text = "Note Supply Type"
            .Cell(0, 9).Text = "Note Value"
            .Cell(0, 10).Text = "Application % of Tax Rate"
            .Cell(0, 11).Text = "Rate"
            .Cell(0, 12).Text = "Taxable Value"
            .Cell(0, 13).Text = "Cess Amount"

            ' Only columns 1 to 11 get a width here. Columns 12 and 13 keep whatever width the
            ' grid already has, and the export copies that width into Excel.
            .Column(1).Width = 150
            .Column(2).Width = 120
            .Column(3).Width = 100
            .Column(4).Width = 100
            .Column(5).Width = 80
            .Column(6).Width = 110
            .Column(7).Width = 100
            .Column(8).Width = 130
            .Column(9).Width = 110
            .Column(10).Width = 150
            .Column(11).Width = 100

            ' All thirteen columns are locked, including the two that get no width above.
            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True
            .Column(11).Locked = True
            .Column(12).Locked = True
            .Column(13).Locked = True

            .Column(7).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(9).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(10).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(11).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(12).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(13).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' grdcdnur uses the same header texts, widths, locks and alignments as grdcdnr, and Show
        ' fills it with an identical loop. Keep the two blocks matched when either changes.
        With grdcdnur
            .Cell(0, 1).Text = "GSTIN/UIN of Recipient"
            .Cell(0, 2).Text = "Receiver Name"
            .Cell(0, 3).Text = "Note Number"
            .Cell(0, 4).Text = "Note Date"
            .Cell(0, 5).Text = "Note Type"
            .Cell(0, 6).Text = "Place of Supply"
            .Cell(0, 7).Text = "Reverse Charge"
            .Cell(0, 8).Text = "Note Supply Type"
            .Cell(0, 9).Text = "Note Value"
            .Cell(0, 10).Text = "Application % of Tax Rate"
            .Cell(0, 11).Text = "Rate"
            .Cell(0, 12).Text = "Taxable Value"
            .Cell(0, 13).Text = "Cess Amount"

            ' As in grdcdnr, columns 12 and 13 take no width here.
            .Column(1).Width = 150
            .Column(2).Width = 120
            .Column(3).Width = 100
            .Column(4).Width = 100
            .Column(5).Width = 80
            .Column(6).Width = 110
            .Column(7).Width = 100
            .Column(8).Width = 130
            .Column(9).Width = 110
            .Column(10).Width = 150
            .Column(11).Width = 100

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True
            .Column(11).Locked = True
            .Column(12).Locked = True
            .Column(13).Locked = True

            .Column(7).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(9).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(10).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(11).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(12).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(13).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' grdhsnb2b and grdhsnb2c share one eleven-column HSN layout, and Show fills both the same
        ' way. Column 2 (Description) gets a header and width but no data.
        With grdhsnb2b
            .Cell(0, 1).Text = "HSN"
            .Cell(0, 2).Text = "Description"
            .Cell(0, 3).Text = "UQC"
            .Cell(0, 4).Text = "Total Quantity"
            .Cell(0, 5).Text = "Rate"
            .Cell(0, 6).Text = "Total Value"
            .Cell(0, 7).Text = "Taxable Value"
            .Cell(0, 8).Text = "Integrated Tax Amount"
            .Cell(0, 9).Text = "Central Tax Amount"
            .Cell(0, 10).Text = "State/UT Tax Amount"
            .Cell(0, 11).Text = "Cess Amount"

            ' These widths divided by 6 become the column widths of the hsnb2b sheet in the single
            ' workbook.
            .Column(1).Width = 120
            .Column(2).Width = 150
            .Column(3).Width = 100
            .Column(4).Width = 100
            .Column(5).Width = 80
            .Column(6).Width = 110
            .Column(7).Width = 110
            .Column(8).Width = 140
            .Column(9).Width = 120
            .Column(10).Width = 130
            .Column(11).Width = 100

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True
            .Column(11).Locked = True

            ' Quantity, rate and every amount column are right-aligned. HSN, Description and UQC
            ' stay at the grid's default alignment.
            .Column(4).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(5).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(6).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(7).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(8).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(9).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(10).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(11).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' This block repeats the grdhsnb2b layout for the B2C HSN totals.
        With grdhsnb2c
            .Cell(0, 1).Text = "HSN"
            .Cell(0, 2).Text = "Description"
            .Cell(0, 3).Text = "UQC"
            .Cell(0, 4).Text = "Total Quantity"
            .Cell(0, 5).Text = "Rate"
            .Cell(0, 6).Text = "Total Value"
            .Cell(0, 7).Text = "Taxable Value"
            .Cell(0, 8).Text = "Integrated Tax Amount"
            .Cell(0, 9).Text = "Central Tax Amount"
            .Cell(0, 10).Text = "State/UT Tax Amount"
            .Cell(0, 11).Text = "Cess Amount"

            .Column(1).Width = 120
            .Column(2).Width = 150
            .Column(3).Width = 100
            .Column(4).Width = 100
            .Column(5).Width = 80
            .Column(6).Width = 110
            .Column(7).Width = 110
            .Column(8).Width = 140
            .Column(9).Width = 120
            .Column(10).Width = 130
            .Column(11).Width = 100

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True
            .Column(7).Locked = True
            .Column(8).Locked = True
            .Column(9).Locked = True
            .Column(10).Locked = True
            .Column(11).Locked = True

            .Column(4).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(5).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(6).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(7).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(8).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(9).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(10).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(11).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With

        ' grddocs has six data columns, exported through "A1:F1". Show fills columns 1 to 5;
        ' column 6 (Place of Supply) is never written.
        With grddocs
            .Cell(0, 1).Text = "Nature of Document"
            .Cell(0, 2).Text = "Sr.No.From"
            .Cell(0, 3).Text = "Sr.No.To"
            .Cell(0, 4).Text = "Total Number"
            .Cell(0, 5).Text = "Total Cancelled"
            .Cell(0, 6).Text = "Place of Supply"

            ' Column 1 is the widest at 200 pixels because every row carries the fixed text
            ' "Invoices for outward supply".
            .Column(1).Width = 200
            .Column(2).Width = 110
            .Column(3).Width = 110
            .Column(4).Width = 100
            .Column(5).Width = 110
            .Column(6).Width = 110

            .Column(1).Locked = True
            .Column(2).Locked = True
            .Column(3).Locked = True
            .Column(4).Locked = True
            .Column(5).Locked = True
            .Column(6).Locked = True

            .Column(2).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(3).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(4).Alignment = FlexCell.AlignmentEnum.CellRightCenter
            .Column(5).Alignment = FlexCell.AlignmentEnum.CellRightCenter
        End With
    End Sub
    ''' <summary>
    ''' Re-entry guard for the Resize handler. While it is True, the Resize events raised by the
    ''' handler's own Me.Size and position changes return at once instead of running the layout
    ''' again.
    ''' </summary>
    Dim Resizing As Boolean
    ''' <summary>
    ''' The form width follows the screen. Above 1024 pixels it is screen width - 130 (1366 gives
    ''' 1236); otherwise it is screen width - 10. The tab control takes all but 260 pixels so the
    ''' 230-wide GroupBox fits beside it. Setting Me.Size raises Resize again only if the size
    ''' changes, so the second pass computes the same values and stops.
    ''' </summary>
    Private Sub frmGSTR1Report_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Layout is skipped while minimized. After a restore, the next Resize event runs it with
        ' the real window size.
        If WindowState <> FormWindowState.Minimized And Not Resizing Then
            Resizing = True
            If My.Computer.Screen.Bounds.Width > 1024 Then
                Me.Size = New Size((My.Computer.Screen.Bounds.Width) - 30 - 100, Me.Height)
            Else
                Me.Size = New Size((My.Computer.Screen.Bounds.Width) - 10, Me.Height)
            End If
            ' Worked example on a 1366-pixel screen: the form is 1236 wide, so the tab control
            ' becomes 976 wide and GroupBox1 starts at 982.
            tab.Size = New Size(Me.Width - 260, tab.Size.Height)
            GroupBox1.Left = tab.Width + 6
            If My.Computer.Screen.Bounds.Width > 1024 Then
                ' Centres the form on frmMain with a fixed offset left and up. The halves can be
                ' fractional and are converted to Integer on assignment.
                Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 60
            Else
                ' The position is computed from frmMain's Size only, not from its Left or Top. On
                ' a 1024 screen the form is 1014 wide, and a frmMain 1024 wide gives 512 - 507 -
                ' 10 = -5.
                Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 10
            End If
            ' The vertical offset is the same 45 pixels at every screen width, e.g. frmMain 768
            ' high and the form 600 high give 384 - 300 - 45 = 39.
            Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 45
            Resizing = False
        End If
    End Sub
    ''' <summary>
    ''' Show reads the picker range and the checked voucher types, then rebuilds grids in a fixed
    ''' order: the three invoice grids, the two return grids, the three HSN grids and the docs grid.
    ''' Each grid is cleared, sized from its query's row count, and filled cell by cell.
    ''' </summary>
    Private Sub btnShow_Click(sender As System.Object, e As System.EventArgs) Handles btnShow.Click
        Dim xLastDate As Date
        ' .Date strips any time part the picker holds, so the range starts at midnight of the
        ' chosen first day.
        xLastDate = dtpFrom.Value.Date
        ' Despite the names, xLastDate holds the start of the range (dtpFrom) and xFirstDate the
        ' end (dtpTo). Every query below uses them as BETWEEN xLastDate AND xFirstDate, so keep
        ' that order if they are renamed.
        Dim xFirstDate As Date
        xFirstDate = dtpTo.Value.Date
        ' Pushing the end to 23:59:59 lets BETWEEN include entries timed during the last day. With
        ' midnight alone, an invoice stamped mid-morning on the end day would fall outside the
        ' range.
        xFirstDate = xFirstDate.AddHours(23)
        xFirstDate = xFirstDate.AddMinutes(59)
        xFirstDate = xFirstDate.AddSeconds(59)
        Dim strSQL As String = ""
        Dim strWhereClause As String = ""
        ' Assigning Nothing to a Boolean gives False. All three flags therefore start False and
        ' become True only for checked items whose text matches exactly.
        Dim Sales As Boolean = Nothing
        Dim PettySales As Boolean = Nothing
        Dim SalesReturn As Boolean = Nothing
        ' Item texts are compared case-sensitively with "Sales", "PettySales" and "SalesReturn".
        ' An item whose text differs in any way sets no flag and changes nothing.
        For i As Integer = 0 To clbVchType.Items.Count - 1
            If clbVchType.GetItemChecked(i) = True Then
                If clbVchType.Items(i).ToString = "Sales" Then
                    Sales = True
                End If
                If clbVchType.Items(i).ToString = "PettySales" Then
                    PettySales = True
                End If
                If clbVchType.Items(i).ToString = "SalesReturn" Then
                    SalesReturn = True
                End If
            End If
        Next

        ' Builds the VchType filter shared by all sales queries: Sales alone, PettySales alone, or
        ' both joined with OR. SalesReturn does not touch it.
        If Sales = True Then
            ' The clause starts with " AND " because every sales query appends it directly after
            ' conditions it already has. When only SalesReturn is checked it stays empty, but then
            ' no sales query runs.
            strWhereClause = " AND [tblSales].[VchType]='Sales' "
        End If
        If PettySales = True Then
            If Sales = True Then
                strWhereClause = " AND ([tblSales].[VchType]='Sales' OR [tblSales].[VchType]='PettySales') "
            Else
                strWhereClause = " AND [tblSales].[VchType]='PettySales' "
            End If
        End If
        ' xRow is shared by every fill loop below, and each block resets it to 1 before writing
        ' its first data row.
        Dim xRow As Integer = 1
        ' The sales grids are rebuilt only when Sales or PettySales is checked; otherwise they
        ' keep whatever an earlier Show left in them. The returns grids follow the same rule with
        ' SalesReturn.
        If Sales = True Or PettySales = True Then
            ' Shrinking to the header row drops every row from an earlier Show. The grid is then
            ' grown to 2 + count, so rows 1..count hold data and one blank row stays at the end;
            ' the exports copy that blank row too.
            grdb2b.Rows = 1
            ' Rows = 2 leaves exactly one empty data row. Adding dt.Rows.Count below then gives
            ' room for every result row plus that trailing blank.
            grdb2b.Rows = 2
            ' Both dates are concatenated as text in the current culture's default Date format, so
            ' the database must read that format as a date for the range to match. Rows are
            ' grouped per invoice and tax rate. An invoice with items at 5% and 12% gives two
            ' rows, and both carry the invoice's BillAmt. Taxable is TaxableAmt minus NonTaxable,
            ' e.g. 1000 - 200 = 800.
            strSQL = "SELECT [tblSales].[InvNo],[tblSales].[InvDate],[tblSales].[State],[tblSales].[Party],[tblSales].[PartyGSTIN],[tblSales].[BillAmt] AS [BillAmt]," & _
                     "[tblSalesDetails].[TaxPer],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable]," & _
                     "SUM([tblSalesDetails].[CessAmt]) AS [CessAmt] " & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[TaxType]='GST' AND [tblSales].[BillType]='GSTR1 B2B' " & strWhereClause & " " & _
                     "AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                     "GROUP BY [tblSales].[InvNo],[tblSales].[InvDate],[tblSales].[State],[tblSales].[Party],[tblSales].[PartyGSTIN],[tblSales].[BillAmt],[tblSalesDetails].[TaxPer] ORDER BY [tblSales].[InvDate],[tblSales].[InvNo]"
            ' If the query returns 3 rows, Rows becomes 2 + 3 = 5: row 0 holds the headers, rows 1
            ' to 3 the data, and row 4 stays blank.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grdb2b.Rows = grdb2b.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Each result row fills columns 1 to 13 in header order. The two GSTIN and name
                ' fields come straight from the invoice header through ToString.
                grdb2b.Cell(xRow, 1).Text = dr("PartyGSTIN").ToString
                grdb2b.Cell(xRow, 2).Text = dr("Party").ToString
                grdb2b.Cell(xRow, 3).Text = dr("InvNo").ToString
                ' The invoice date is shown as "dd-MMM-yyyy" in the current culture, so the month
                ' part is an abbreviated month name, not a number.
                grdb2b.Cell(xRow, 4).Text = Convert.ToDateTime(dr("InvDate")).ToString("dd-MMM-yyyy")
                ' Math.Round defaults to round-half-to-even, so 2.125 becomes 2.12. The "0.00"
                ' format then pads whole amounts, e.g. 800 becomes "800.00".
                grdb2b.Cell(xRow, 5).Text = Math.Round(Val(dr("BillAmt")), 2).ToString("0.00")
                grdb2b.Cell(xRow, 6).Text = dr("State").ToString
                ' Reverse Charge, Invoice Type and the two blank columns are written as constants
                ' on every row, not read from the invoice.
                grdb2b.Cell(xRow, 7).Text = "N"
                grdb2b.Cell(xRow, 8).Text = ""
                grdb2b.Cell(xRow, 9).Text = "Regular"
                grdb2b.Cell(xRow, 10).Text = ""
                ' TaxPer is shown as stored, without rounding.
                grdb2b.Cell(xRow, 11).Text = dr("TaxPer").ToString
                ' Taxable is the per-rate sum computed in the query, so an invoice's rows at
                ' different rates each show only their own slice.
                grdb2b.Cell(xRow, 12).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdb2b.Cell(xRow, 13).Text = Math.Round(Val(dr("CessAmt")), 2).ToString("0.00")
                xRow = xRow + 1
            Next

            ' The b2cl grid is cleared and rebuilt the same way as b2b, from bills typed 'GSTR1
            ' B2CL'.
            grdb2cl.Rows = 1
            grdb2cl.Rows = 2
            ' b2cl groups per invoice, state and tax rate and orders by date only. Invoices of the
            ' same day therefore come in the database's order.
            strSQL = "SELECT [tblSales].[InvNo],[tblSales].[InvDate],[tblSalesDetails].[TaxPer]," & _
                     "[tblSales].[State],SUM([tblSales].[BillAmt]) AS [BillAmt]," & _
                     "SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable]," & _
                     "SUM([tblSalesDetails].[CessAmt]) AS [CessAmt] " & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] And [tblSales].[TaxType]='GST' AND [tblSales].[BillType]='GSTR1 B2CL' " & strWhereClause & "  " & _
                     "AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                     "GROUP BY [tblSales].[InvNo],[tblSales].[InvDate],[tblSales].[State],[tblSalesDetails].[TaxPer] ORDER BY [tblSales].[InvDate]"
            ' dt is reused here; the b2b table it held is no longer needed once its loop has
            ' finished.
            dt = obj.GetDataTable(strSQL, False)
            grdb2cl.Rows = grdb2cl.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Column 5 (Applicable % of Tax Rate) and columns 9 and 10 are written as empty
                ' strings on every row.
                grdb2cl.Cell(xRow, 1).Text = dr("InvNo").ToString
                grdb2cl.Cell(xRow, 2).Text = Convert.ToDateTime(dr("InvDate")).ToString("dd-MMM-yyyy")
                grdb2cl.Cell(xRow, 3).Text = Math.Round(Val(dr("BillAmt")), 2).ToString("0.00")
                grdb2cl.Cell(xRow, 4).Text = dr("State").ToString
                grdb2cl.Cell(xRow, 5).Text = ""
                grdb2cl.Cell(xRow, 6).Text = dr("TaxPer").ToString
                grdb2cl.Cell(xRow, 7).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdb2cl.Cell(xRow, 8).Text = Math.Round(Val(dr("CessAmt")), 2).ToString("0.00")
                grdb2cl.Cell(xRow, 9).Text = ""
                grdb2cl.Cell(xRow, 10).Text = ""
                xRow = xRow + 1
            Next

            ' b2cs is rebuilt from bills typed 'GSTR1 B2CS'. There is no ORDER BY, so rows come in
            ' whatever order the database groups them.
            grdb2cs.Rows = 1
            grdb2cs.Rows = 2
            ' b2cs rows are totals per state and tax rate, not per invoice, and each carries the
            ' fixed type "E".
            strSQL = "SELECT [tblSales].[State],[tblSalesDetails].[TaxPer],SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable]," & _
                     "SUM([tblSalesDetails].[CessAmt]) AS [CessAmt] " & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] AND [tblSales].[TaxType]='GST' AND [tblSales].[BillType]='GSTR1 B2CS' " & strWhereClause & " " & _
                     "AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                     "GROUP BY [tblSales].[State],[tblSalesDetails].[TaxPer]"
            dt = obj.GetDataTable(strSQL, False)
            grdb2cs.Rows = grdb2cs.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Only state, rate and the two sums vary per row. Columns 3 and 7 are left empty.
                grdb2cs.Cell(xRow, 1).Text = "E"
                grdb2cs.Cell(xRow, 2).Text = dr("State").ToString
                grdb2cs.Cell(xRow, 3).Text = ""
                grdb2cs.Cell(xRow, 4).Text = dr("TaxPer").ToString
                grdb2cs.Cell(xRow, 5).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdb2cs.Cell(xRow, 6).Text = Math.Round(Val(dr("CessAmt")), 2).ToString("0.00")
                grdb2cs.Cell(xRow, 7).Text = ""
                xRow = xRow + 1
            Next
        End If
        ' The return grids are rebuilt only when SalesReturn is checked. Their queries never use
        ' strWhereClause, so the Sales and PettySales choices do not affect them.
        If SalesReturn = True Then
            grdcdnr.Rows = 1
            grdcdnr.Rows = 2
            ' Sales returns come from tblStockJournal with VchType 'SalesReturn' and are grouped
            ' per voucher and tax rate, like b2b. The Sales/PettySales filter does not apply here.
            strSQL = "SELECT [tblStockJournal].[VchNo],[tblStockJournal].[VchDate],[tblStockJournal].[State],[tblStockJournal].[Party],[tblStockJournal].[PartyGSTIN],[tblStockJournal].[BillAmount] AS [BillAmt]," & _
                     "[tblStockJournalDetails].[TaxPer],SUM([tblStockJournalDetails].[TaxableAmt]-[tblStockJournalDetails].[NonTaxableAmt]) AS [Taxable]," & _
                     "SUM([tblStockJournalDetails].[CessAmt]) AS [CessAmt] " & _
                     "FROM [tblStockJournal],[tblStockJournalDetails] " & _
                     "WHERE [tblStockJournal].[VchID]=[tblStockJournalDetails].[VchID] AND [tblStockJournal].[TaxType]='GST'  AND [tblStockJournal].[VchType]='SalesReturn' " & _
                     "AND [tblStockJournal].[VchDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "'  " & _
                     "GROUP BY [tblStockJournal].[VchNo],[tblStockJournal].[VchDate],[tblStockJournal].[State],[tblStockJournal].[Party],[tblStockJournal].[PartyGSTIN],[tblStockJournal].[BillAmount],[tblStockJournalDetails].[TaxPer] ORDER BY [tblStockJournal].[VchDate],[tblStockJournal].[VchNo]"
            ' Row count works as in the sales grids: 2 rows plus one per voucher and rate group,
            ' leaving one blank row at the end.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grdcdnr.Rows = grdcdnr.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' The cells are written in the same column positions and with the same constants
                ' as the b2b loop, with VchNo and VchDate in place of InvNo and InvDate.
                grdcdnr.Cell(xRow, 1).Text = dr("PartyGSTIN").ToString
                grdcdnr.Cell(xRow, 2).Text = dr("Party").ToString
                grdcdnr.Cell(xRow, 3).Text = dr("VchNo").ToString
                grdcdnr.Cell(xRow, 4).Text = Convert.ToDateTime(dr("VchDate")).ToString("dd-MMM-yyyy")
                grdcdnr.Cell(xRow, 5).Text = Math.Round(Val(dr("BillAmt")), 2).ToString("0.00")
                grdcdnr.Cell(xRow, 6).Text = dr("State").ToString
                grdcdnr.Cell(xRow, 7).Text = "N"
                grdcdnr.Cell(xRow, 8).Text = ""
                grdcdnr.Cell(xRow, 9).Text = "Regular"
                grdcdnr.Cell(xRow, 10).Text = ""
                grdcdnr.Cell(xRow, 11).Text = dr("TaxPer").ToString
                grdcdnr.Cell(xRow, 12).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdcdnr.Cell(xRow, 13).Text = Math.Round(Val(dr("CessAmt")), 2).ToString("0.00")
                xRow = xRow + 1
            Next
            ' grdcdnur is cleared and refilled with the same steps as grdcdnr.
            grdcdnur.Rows = 1
            grdcdnur.Rows = 2
            strSQL = "SELECT [tblStockJournal].[VchNo],[tblStockJournal].[VchDate],[tblStockJournal].[State],[tblStockJournal].[Party],[tblStockJournal].[PartyGSTIN],[tblStockJournal].[BillAmount] AS [BillAmt]," & _
                     "[tblStockJournalDetails].[TaxPer],SUM([tblStockJournalDetails].[TaxableAmt]-[tblStockJournalDetails].[NonTaxableAmt]) AS [Taxable]," & _
                     "SUM([tblStockJournalDetails].[CessAmt]) AS [CessAmt] " & _
                     "FROM [tblStockJournal],[tblStockJournalDetails] " & _
                     "WHERE [tblStockJournal].[VchID]=[tblStockJournalDetails].[VchID] AND [tblStockJournal].[TaxType]='GST' AND [tblStockJournal].[VchType]='SalesReturn' " & _
                     "AND [tblStockJournal].[VchDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                     " GROUP BY [tblStockJournal].[VchNo],[tblStockJournal].[VchDate],[tblStockJournal].[State],[tblStockJournal].[Party],[tblStockJournal].[PartyGSTIN],[tblStockJournal].[BillAmount],[tblStockJournalDetails].[TaxPer] ORDER BY [tblStockJournal].[VchDate],[tblStockJournal].[VchNo]"
            ' dt was declared in the cdnr step of this same If block and is reused here.
            dt = obj.GetDataTable(strSQL, False)
            grdcdnur.Rows = grdcdnur.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' The column mapping matches the cdnr loop field for field.
                grdcdnur.Cell(xRow, 1).Text = dr("PartyGSTIN").ToString
                grdcdnur.Cell(xRow, 2).Text = dr("Party").ToString
                grdcdnur.Cell(xRow, 3).Text = dr("VchNo").ToString
                grdcdnur.Cell(xRow, 4).Text = Convert.ToDateTime(dr("VchDate")).ToString("dd-MMM-yyyy")
                grdcdnur.Cell(xRow, 5).Text = Math.Round(Val(dr("BillAmt")), 2).ToString("0.00")
                grdcdnur.Cell(xRow, 6).Text = dr("State").ToString
                grdcdnur.Cell(xRow, 7).Text = "N"
                grdcdnur.Cell(xRow, 8).Text = ""
                grdcdnur.Cell(xRow, 9).Text = "Regular"
                grdcdnur.Cell(xRow, 10).Text = ""
                grdcdnur.Cell(xRow, 11).Text = dr("TaxPer").ToString
                grdcdnur.Cell(xRow, 12).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdcdnur.Cell(xRow, 13).Text = Math.Round(Val(dr("CessAmt")), 2).ToString("0.00")
                xRow = xRow + 1
            Next
        End If
        ' HSN totals group by HSN code, unit and rate, so one code sold at two rates or in two
        ' units gives two rows.
        If Sales = True Or PettySales = True Then
            grdhsnb2b.Rows = 1
            grdhsnb2b.Rows = 2
            ' The alias [Net Amount] runs straight into FROM without a space. It parses only
            ' because the closing bracket ends the alias, so keep the bracket when editing. This
            ' summary counts only 'GSTR1 B2B' bills.
            strSQL = "SELECT [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],SUM([tblSalesDetails].[Qty]) AS [Qty],[tblSalesDetails].[TaxPer]" & _
                     ",SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [NonTaxable]" & _
                     ",SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[IGSTAmt]) AS [IGST Amount],SUM([tblSalesDetails].[CGSTAmt]) AS [CGST Amount] " & _
                     ",SUM([tblSalesDetails].[SGSTAmt]) AS [SGST Amount],SUM([tblSalesDetails].[CessAmt]) AS [Cess Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] " & strWhereClause & " AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                    "AND [tblSales].[TaxType]='GST' AND [tblSales].[BillType]='GSTR1 B2B' GROUP BY [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],[tblSalesDetails].[TaxPer] " & _
                    "ORDER BY [tblSalesDetails].[HSNCode]"
            ' A new dt is declared here because each If block has its own scope; the tables from
            ' the blocks above are not visible here.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grdhsnb2b.Rows = grdhsnb2b.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Qty is the raw SUM turned into text without rounding or "0.00" formatting, so it
                ' shows the stored precision, e.g. "12" or "2.5".
                grdhsnb2b.Cell(xRow, 1).Text = dr("HSNCode").ToString 'Code
                grdhsnb2b.Cell(xRow, 3).Text = dr("Unit").ToString
                grdhsnb2b.Cell(xRow, 4).Text = dr("Qty").ToString
                ' Column 2 (Description) is never filled. Rate is rounded to two places here,
                ' while the invoice grids show TaxPer as stored.
                grdhsnb2b.Cell(xRow, 5).Text = Math.Round(Val(dr("TaxPer")), 2).ToString("0.00")
                ' Total Value is the sum of line NetAmt, while Taxable is TaxableAmt minus
                ' NonTaxable. The query's Tax Amount and NonTaxable sums are never displayed.
                grdhsnb2b.Cell(xRow, 6).Text = Math.Round(Val(dr("Net Amount")), 2).ToString("0.00")
                grdhsnb2b.Cell(xRow, 7).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdhsnb2b.Cell(xRow, 8).Text = Math.Round(Val(dr("IGST Amount")), 2).ToString("0.00")
                grdhsnb2b.Cell(xRow, 9).Text = Math.Round(Val(dr("CGST Amount")), 2).ToString("0.00")
                grdhsnb2b.Cell(xRow, 10).Text = Math.Round(Val(dr("SGST Amount")), 2).ToString("0.00")
                grdhsnb2b.Cell(xRow, 11).Text = Math.Round(Val(dr("Cess Amount")), 2).ToString("0.00")
                xRow = xRow + 1
            Next
        End If
        ' This block runs under the same condition as the one above and fills grdhsnb2c in the
        ' same shape.
        If Sales = True Or PettySales = True Then
            grdhsnb2c.Rows = 1
            grdhsnb2c.Rows = 2
            ' Same totals as hsnb2b, but for bills typed 'GSTR1 B2CS' or 'GSTR1 B2CL'.
            strSQL = "SELECT [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],SUM([tblSalesDetails].[Qty]) AS [Qty],[tblSalesDetails].[TaxPer]" & _
                     ",SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [NonTaxable]" & _
                     ",SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[IGSTAmt]) AS [IGST Amount],SUM([tblSalesDetails].[CGSTAmt]) AS [CGST Amount] " & _
                     ",SUM([tblSalesDetails].[SGSTAmt]) AS [SGST Amount],SUM([tblSalesDetails].[CessAmt]) AS [Cess Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] " & strWhereClause & " AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                    "AND [tblSales].[TaxType]='GST' AND ([tblSales].[BillType]='GSTR1 B2CS' OR [tblSales].[BillType]='GSTR1 B2CL') GROUP BY [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],[tblSalesDetails].[TaxPer] " & _
                    "ORDER BY [tblSalesDetails].[HSNCode]"
            ' The OR on BillType is wrapped in parentheses so it does not bind with the AND
            ' conditions around it.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grdhsnb2c.Rows = grdhsnb2c.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Column 2 (Description) is left untouched here as well.
                grdhsnb2c.Cell(xRow, 1).Text = dr("HSNCode").ToString 'Code
                grdhsnb2c.Cell(xRow, 3).Text = dr("Unit").ToString
                grdhsnb2c.Cell(xRow, 4).Text = dr("Qty").ToString
                grdhsnb2c.Cell(xRow, 5).Text = Math.Round(Val(dr("TaxPer")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 6).Text = Math.Round(Val(dr("Net Amount")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 7).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 8).Text = Math.Round(Val(dr("IGST Amount")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 9).Text = Math.Round(Val(dr("CGST Amount")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 10).Text = Math.Round(Val(dr("SGST Amount")), 2).ToString("0.00")
                grdhsnb2c.Cell(xRow, 11).Text = Math.Round(Val(dr("Cess Amount")), 2).ToString("0.00")
                xRow = xRow + 1
            Next
        End If
        ' grdhsn is the combined HSN grid, and only the two folder exports write it out.
        If Sales = True Or PettySales = True Then
            grdhsn.Rows = 1
            grdhsn.Rows = 2
            ' No BillType filter here, so grdhsn covers every GST bill of the checked voucher
            ' types, including any BillType outside the three GSTR1 ones.
            strSQL = "SELECT [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],SUM([tblSalesDetails].[Qty]) AS [Qty],[tblSalesDetails].[TaxPer]" & _
                     ",SUM([tblSalesDetails].[TaxableAmt]-[tblSalesDetails].[NonTaxable]) AS [Taxable],SUM([tblSalesDetails].[NonTaxable]) AS [NonTaxable]" & _
                     ",SUM([tblSalesDetails].[TaxAmount]) AS [Tax Amount],SUM([tblSalesDetails].[IGSTAmt]) AS [IGST Amount],SUM([tblSalesDetails].[CGSTAmt]) AS [CGST Amount] " & _
                     ",SUM([tblSalesDetails].[SGSTAmt]) AS [SGST Amount],SUM([tblSalesDetails].[CessAmt]) AS [Cess Amount],SUM([tblSalesDetails].[NetAmt]) AS [Net Amount]" & _
                     "FROM [tblSales],[tblSalesDetails] " & _
                     "WHERE [tblSales].[InvID]=[tblSalesDetails].[InvID] " & strWhereClause & " AND [tblSales].[InvDate] BETWEEN '" & xLastDate & "' AND '" & xFirstDate & "' " & _
                    "AND [tblSales].[TaxType]='GST' GROUP BY [tblSalesDetails].[HSNCode],[tblSalesDetails].[Unit],[tblSalesDetails].[TaxPer] " & _
                    "ORDER BY [tblSalesDetails].[HSNCode]"
            ' Like the other HSN grids, rows are ordered by HSN code only, so rows for the same
            ' code at different rates or units come in the database's order.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grdhsn.Rows = grdhsn.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' The fill matches the two HSN loops above column for column.
                grdhsn.Cell(xRow, 1).Text = dr("HSNCode").ToString 'Code
                grdhsn.Cell(xRow, 3).Text = dr("Unit").ToString
                grdhsn.Cell(xRow, 4).Text = dr("Qty").ToString
                grdhsn.Cell(xRow, 5).Text = Math.Round(Val(dr("TaxPer")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 6).Text = Math.Round(Val(dr("Net Amount")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 7).Text = Math.Round(Val(dr("Taxable")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 8).Text = Math.Round(Val(dr("IGST Amount")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 9).Text = Math.Round(Val(dr("CGST Amount")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 10).Text = Math.Round(Val(dr("SGST Amount")), 2).ToString("0.00")
                grdhsn.Cell(xRow, 11).Text = Math.Round(Val(dr("Cess Amount")), 2).ToString("0.00")
                xRow = xRow + 1
            Next
        End If

        ' The docs grid gets one row per voucher type that has at least one invoice not marked
        ' cancelled.
        If Sales = True Or PettySales = True Then
            grddocs.Rows = 1
            grddocs.Rows = 2
            ' One row per VchType. Cancelled is compared with the strings 'True' and 'False'.
            strSQL = " SELECT [VchType],COUNT([tblSales].[InvID]) AS TotalNumber FROM [tblSales] WHERE [tblSales].[Cancelled]='False' " & strWhereClause & " GROUP BY [VchType]"
            ' The count drives the row total, so a type with only cancelled invoices gets no row
            ' at all.
            Dim dt As DataTable = obj.GetDataTable(strSQL, False)
            grddocs.Rows = grddocs.Rows + dt.Rows.Count
            xRow = 1
            For Each dr As DataRow In dt.Rows
                ' Column 1 carries the same fixed text on every row, whatever the VchType.
                grddocs.Cell(xRow, 1).Text = "Invoices for outward supply"
                ' Column 4 is the non-cancelled count from the grouping query.
                grddocs.Cell(xRow, 4).Text = dr("TotalNumber").ToString
                ' Each lookup has its own empty Catch. A failed query leaves just that cell blank,
                ' and the next lookup still runs.
                Try
                    '***********Minimum Number*******************
                    strSQL = " SELECT Min([tblSales].[AN]) AS TotalNumber FROM [tblSales] WHERE [tblSales].[VchType]='" & dr("VchType").ToString.Replace("'", "''") & "'"
                    ' MIN of AN over every invoice of this VchType becomes Sr.No.From. If no
                    ' invoice has an AN value, the aggregate is DBNull and the cell stays empty.
                    Dim dtMin As DataTable = obj.GetDataTable(strSQL, False)
                    For Each drMin As DataRow In dtMin.Rows
                        If IsDBNull(drMin("TotalNumber")) = False Then
                            grddocs.Cell(xRow, 2).Text = drMin("TotalNumber").ToString
                        End If
                    Next
                Catch ex As Exception
                End Try
                Try
                    '***********Maximum Number*******************
                    strSQL = " SELECT Max([tblSales].[AN]) AS TotalNumber FROM [tblSales] WHERE [tblSales].[VchType]='" & dr("VchType").ToString.Replace("'", "''") & "'"
                    ' MAX of AN gives Sr.No.To in the same way. The query has no Cancelled filter,
                    ' so cancelled invoices can set either end of the range.
                    Dim dtMax As DataTable = obj.GetDataTable(strSQL, False)
                    For Each drMax As DataRow In dtMax.Rows
                        If IsDBNull(drMax("TotalNumber")) = False Then
                            grddocs.Cell(xRow, 3).Text = drMax("TotalNumber").ToString
                        End If
                    Next
                Catch ex As Exception
                End Try
                Try
                    '***********Total Cancelled*******************
                    strSQL = " SELECT Count([tblSales].[InvID]) AS TotalNumber FROM [tblSales] WHERE [tblSales].[VchType]='" & dr("VchType").ToString.Replace("'", "''") & "'  AND [tblSales].[Cancelled]='True' "
                    ' COUNT returns a number even when no rows match, so Total Cancelled shows 0
                    ' rather than staying blank.
                    Dim dtMax As DataTable = obj.GetDataTable(strSQL, False)
                    For Each drMax As DataRow In dtMax.Rows
                        If IsDBNull(drMax("TotalNumber")) = False Then
                            grddocs.Cell(xRow, 5).Text = drMax("TotalNumber").ToString
                        End If
                    Next
                Catch ex As Exception
                End Try
                ' xRow moves on only after all three lookups, so every lookup writes to the row of
                ' the current VchType.
                xRow = xRow + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds one workbook with a sheet per grid, in the order b2b, b2cl, b2cs, cdnr, cdnur,
    ''' hsnb2b, hsnb2c, docs. Each sheet gets the grid's header row, widths and every data row.
    ''' grdhsn has no sheet here.
    ''' </summary>
    Private Sub btnExporttoSingleExcel_Click(sender As System.Object, e As System.EventArgs) Handles btnExporttoSingleExcel.Click
        Try
            Dim dlgSaveFile As New SaveFileDialog()
            dlgSaveFile.Filter = "Excel files (*.xlsx)|*.xlsx"
            ' The default name carries no extension; the dialog's Filter adds .xlsx when the user
            ' keeps it.
            dlgSaveFile.FileName = "GSTR-1"
            If dlgSaveFile.ShowDialog() = DialogResult.OK Then
                Dim strPath As String = dlgSaveFile.FileName
                ' This starts a new Excel process through COM automation. Where Excel is not
                ' installed, creating it throws and the Catch shows the message.
                Dim objExcel As New Microsoft.Office.Interop.Excel.Application()
                Dim ObjBook As Microsoft.Office.Interop.Excel.Workbook = objExcel.Workbooks.Add()
                ' The sheet lookups by name assume Excel's new workbook starts with Sheet1 to
                ' Sheet3. With fewer default sheets, Sheets("Sheet2") throws and the Catch shows
                ' the message.
                Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet1")
                objSheet.Name = "b2b"
                Dim range As Microsoft.Office.Interop.Excel.Range
                ' The bordered header range spans exactly the data columns. A to M is the 13
                ' columns of grdb2b (Cols 14 minus column 0); the later ranges follow the same
                ' rule: J for 10, G for 7, K for 11, F for 6.
                range = objSheet.Range("A1:M1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdb2b.Cols - 1
                    ' Assigning to Cells(row, col) sets that cell's value. Sheet indexes start at
                    ' 1, matching grid data columns 1 and up.
                    objSheet.Cells(1, intCol) = grdb2b.Cell(0, intCol).Text
                    ' Dividing the pixel width by 6 gives an approximate Excel character width, so
                    ' 140 pixels becomes about 23.3.
                    objSheet.Columns(intCol).ColumnWidth = (grdb2b.Column(intCol).Width) / 6
                Next
                ' After any Show, Rows is at least 2, so this loop runs and copies the blank
                ' trailing row along with the data.
                If grdb2b.Rows > 1 Then
                    ' Each cell is written with its own COM call into Excel, so export time grows
                    ' with rows times columns.
                    For iRowCnt As Integer = 1 To grdb2b.Rows - 1
                        For intCol As Integer = 1 To grdb2b.Cols - 1
                            ' Grid row r lands on sheet row r + 1 because sheet row 1 already
                            ' holds the headers. The trailing blank grid row becomes an empty
                            ' sheet row.
                            objSheet.Cells(iRowCnt + 1, intCol) = grdb2b.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ' The second default sheet holds b2cl, with headers bordered across "A1:J1" for
                ' its ten columns.
                Dim objSheet1 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet2")
                objSheet1.Name = "b2cl"
                range = objSheet1.Range("A1:J1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdb2cl.Cols - 1
                    objSheet1.Cells(1, intCol) = grdb2cl.Cell(0, intCol).Text
                    objSheet1.Columns(intCol).ColumnWidth = (grdb2cl.Column(intCol).Width) / 6
                Next
                If grdb2cl.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdb2cl.Rows - 1
                        For intCol As Integer = 1 To grdb2cl.Cols - 1
                            objSheet1.Cells(iRowCnt + 1, intCol) = grdb2cl.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ' The third default sheet becomes b2cs; "A1:G1" covers its seven columns.
                Dim objSheet2 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet3")
                objSheet2.Name = "b2cs"
                range = objSheet2.Range("A1:G1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdb2cs.Cols - 1
                    objSheet2.Cells(1, intCol) = grdb2cs.Cell(0, intCol).Text
                    objSheet2.Columns(intCol).ColumnWidth = (grdb2cs.Column(intCol).Width) / 6
                Next
                If grdb2cs.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdb2cs.Rows - 1
                        For intCol As Integer = 1 To grdb2cs.Cols - 1
                            objSheet2.Cells(iRowCnt + 1, intCol) = grdb2cs.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ' Each sheet added after the last one is looked up as Sheet4, Sheet5 and so on.
                ' That naming holds when the workbook started with three default sheets.
                ObjBook.Worksheets.Add(After:=objSheet2)
                ' The new sheet sits right after b2cs and is renamed cdnr, so sheet tabs follow
                ' the grid order.
                Dim objSheet3 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet4")
                objSheet3.Name = "cdnr"
                ' cdnr has thirteen data columns, so the bordered header runs A to M as on the b2b
                ' sheet.
                range = objSheet3.Range("A1:M1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdcdnr.Cols - 1
                    objSheet3.Cells(1, intCol) = grdcdnr.Cell(0, intCol).Text
                    objSheet3.Columns(intCol).ColumnWidth = (grdcdnr.Column(intCol).Width) / 6
                Next
                If grdcdnr.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdcdnr.Rows - 1
                        For intCol As Integer = 1 To grdcdnr.Cols - 1
                            objSheet3.Cells(iRowCnt + 1, intCol) = grdcdnr.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ' Each new sheet is added after the one just filled, keeping the tabs in the order
                ' they are written.
                ObjBook.Worksheets.Add(After:=objSheet3)
                ' The cdnur sheet has the same thirteen-column layout as cdnr.
                Dim objSheet4 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet5")
                objSheet4.Name = "cdnur"
                range = objSheet4.Range("A1:M1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdcdnur.Cols - 1
                    objSheet4.Cells(1, intCol) = grdcdnur.Cell(0, intCol).Text
                    objSheet4.Columns(intCol).ColumnWidth = (grdcdnur.Column(intCol).Width) / 6
                Next
                If grdcdnur.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdcdnur.Rows - 1
                        For intCol As Integer = 1 To grdcdnur.Cols - 1
                            objSheet4.Cells(iRowCnt + 1, intCol) = grdcdnur.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ObjBook.Worksheets.Add(After:=objSheet4)
                ' hsnb2b uses "A1:K1" for its eleven columns.
                Dim objSheet5 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet6")
                objSheet5.Name = "hsnb2b"
                range = objSheet5.Range("A1:K1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdhsnb2b.Cols - 1
                    objSheet5.Cells(1, intCol) = grdhsnb2b.Cell(0, intCol).Text
                    objSheet5.Columns(intCol).ColumnWidth = (grdhsnb2b.Column(intCol).Width) / 6
                Next
                If grdhsnb2b.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdhsnb2b.Rows - 1
                        For intCol As Integer = 1 To grdhsnb2b.Cols - 1
                            objSheet5.Cells(iRowCnt + 1, intCol) = grdhsnb2b.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ObjBook.Worksheets.Add(After:=objSheet5)
                ' hsnb2c repeats the hsnb2b layout on its own sheet.
                Dim objSheet6 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet7")
                objSheet6.Name = "hsnb2c"
                range = objSheet6.Range("A1:K1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grdhsnb2c.Cols - 1
                    objSheet6.Cells(1, intCol) = grdhsnb2c.Cell(0, intCol).Text
                    objSheet6.Columns(intCol).ColumnWidth = (grdhsnb2c.Column(intCol).Width) / 6
                Next
                If grdhsnb2c.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grdhsnb2c.Rows - 1
                        For intCol As Integer = 1 To grdhsnb2c.Cols - 1
                            objSheet6.Cells(iRowCnt + 1, intCol) = grdhsnb2c.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If
                ObjBook.Worksheets.Add(After:=objSheet6)
                ' docs is the last sheet, with "A1:F1" for its six columns, the Place of Supply
                ' column included though Show leaves it empty.
                Dim objSheet7 As Microsoft.Office.Interop.Excel.Worksheet = ObjBook.Sheets("Sheet8")
                objSheet7.Name = "docs"
                range = objSheet7.Range("A1:F1")
                range.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
                For intCol As Integer = 1 To grddocs.Cols - 1
                    objSheet7.Cells(1, intCol) = grddocs.Cell(0, intCol).Text
                    objSheet7.Columns(intCol).ColumnWidth = (grddocs.Column(intCol).Width) / 6
                Next
                If grddocs.Rows > 1 Then
                    For iRowCnt As Integer = 1 To grddocs.Rows - 1
                        For intCol As Integer = 1 To grddocs.Cols - 1
                            objSheet7.Cells(iRowCnt + 1, intCol) = grddocs.Cell(iRowCnt, intCol).Text
                        Next
                    Next
                End If

                ' SaveAs writes to the path chosen in the dialog. Quit then ends the Excel
                ' instance started above, and the references are dropped.
                ObjBook.SaveAs(strPath)
                ' The workbook is closed only after SaveAs has written it, so the file on disk
                ' holds every sheet filled above.
                ObjBook.Close()

                ' Quit is called after Close, once the workbook is saved.
                objExcel.Quit()
                objSheet = Nothing
                ObjBook = Nothing
                objExcel = Nothing
            End If
        Catch ex As Exception
            ' Any failure from the dialog through SaveAs lands here. The message is shown and the
            ' rest of the export stops.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one CSV per grid into the chosen folder under fixed names, including hsn.csv for the
    ''' combined HSN grid. The path uses "/", which Windows accepts as a separator.
    ''' </summary>
    Private Sub btnExporttoCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnExporttoCSV.Click
        Try
            Dim folderPath As String
            Dim fDialog As New FolderBrowserDialog
            ' Cancelling the folder dialog writes nothing and shows no message.
            If (fDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                folderPath = fDialog.SelectedPath
                ' The files are written one by one in this order. If one call throws, the files
                ' already written stay in the folder, the later ones are not written, and the
                ' Catch shows the error.
                grdb2b.ExportToCSV(folderPath & "/b2b.csv", True, False)
                grdb2cl.ExportToCSV(folderPath & "/b2cl.csv", True, False)
                grdb2cs.ExportToCSV(folderPath & "/b2cs.csv", True, False)
                grdcdnr.ExportToCSV(folderPath & "/cdnr.csv", True, False)
                grdcdnur.ExportToCSV(folderPath & "/cdnur.csv", True, False)
                grdhsnb2b.ExportToCSV(folderPath & "/hsnb2b.csv", True, False)
                grdhsnb2c.ExportToCSV(folderPath & "/hsnb2c.csv", True, False)
                grdhsn.ExportToCSV(folderPath & "/hsn.csv", True, False)
                grddocs.ExportToCSV(folderPath & "/docs.csv", True, False)
                ' The message appears only after all nine calls have returned without an
                ' exception.
                MsgBox("CSV file Saved")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Same set of files as the CSV export, but written as separate .xls files by FlexCell.
    ''' </summary>
    Private Sub btnExporttoExcel_Click(sender As System.Object, e As System.EventArgs) Handles btnExporttoExcel.Click
        Try
            Dim folderPath As String
            Dim fDialog As New FolderBrowserDialog
            ' As with the CSV export, Cancel leaves the folder untouched.
            If (fDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                folderPath = fDialog.SelectedPath
                ' Each grid goes to its own .xls file under a fixed name, so the set of files
                ' matches the CSV export name for name.
                grdb2b.ExportToExcel(folderPath & "/b2b.xls", True, False)
                grdb2cl.ExportToExcel(folderPath & "/b2cl.xls", True, False)
                grdb2cs.ExportToExcel(folderPath & "/b2cs.xls", True, False)
                grdcdnr.ExportToExcel(folderPath & "/cdnr.xls", True, False)
                grdcdnur.ExportToExcel(folderPath & "/cdnur.xls", True, False)
                grdhsnb2b.ExportToExcel(folderPath & "/hsnb2b.xls", True, False)
                grdhsnb2c.ExportToExcel(folderPath & "/hsnb2c.xls", True, False)
                grdhsn.ExportToExcel(folderPath & "/hsn.xls", True, False)
                grddocs.ExportToExcel(folderPath & "/docs.xls", True, False)
                ' The confirmation appears only when all nine exports have finished without an
                ' exception.
                MsgBox("Excel file Saved")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
End Class
