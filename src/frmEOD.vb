''' <summary>
''' Shows one day's cash and bank balances for checking against counted amounts, and records the
''' day's totals when the day is closed. On load, the ledgers of account group 17 fill the cash grid
''' and those of group 16 fill the bank grid. Each row's Observed value is that ledger's debits
''' minus credits for the selected day. CalC/CalB then set the row's difference, and SumC/SumB
''' rebuild the label totals. A key release in either grid repeats this for the active row, and the
''' close, open and report buttons all require user group 1.
''' </summary>
Public Class frmEOD

    Public Const LI As Short = 1
    Public Const LN As Short = 2
    Public Const OA As Short = 3
    Public Const AA As Short = 4
    Public Const DA As Short = 5
    ''' <summary>
    ''' Shared database helper that runs every query and update on this form.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Private Sub txtSalesCash_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub txtSalesBank_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub frmEOD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strQry As String
        dtpDate.Value = LoginDate
        ' edate becomes 23:59:59 of the selected day, so the BETWEEN filters below cover the whole
        ' day inclusively, for example 00:00:00 through 23:59:59.
        Dim edate As Date = dtpDate.Value.Date
        edate = edate.AddHours(23)
        edate = edate.AddMinutes(59)
        edate = edate.AddSeconds(59)
        Call SetWindow()

        strQry = "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroupID]=17"

        Dim objTab As DataTable = obj.GetDataTable(strQry, False)

        ' i is the row that CalC recalculates. It starts at 1 because row 0 holds the headers
        ' written by SetWindow.
        Dim i As Integer = 1
        For Each dr As DataRow In objTab.Rows
            grdCash.Rows = grdCash.Rows + 1
            grdCash.Cell(grdCash.Rows - 1, 1).Text = dr("LedgerID").ToString
            grdCash.Cell(grdCash.Rows - 1, 2).Text = dr("LedgerName").ToString
            Try
                ' Only entries where this ledger is the debit ledger (DrLID) and that fall within
                ' the selected day are summed.
                strQry = "SELECT SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [tblAccounts].[DrLID]=" & dr("LedgerID").ToString & " AND [TrDate] BETWEEN '" & dtpDate.Value.Date & "' AND '" & edate & "'"
                Dim str As DataTable = obj.GetDataTable(strQry, False)
                For Each ds As DataRow In str.Rows
                    ' Observed and Actual both start with the same rounded balance, so every
                    ' difference starts at zero until the user types into Actual. For example, a
                    ' balance of 1234.567 rounded to 2 places shows as 1234.57 in both cells.
                    grdCash.Cell(grdCash.Rows - 1, 3).Text = Math.Round(Val(ds("Balance")), GCurrencyRound).ToString(FixCFormat)
                    grdCash.Cell(grdCash.Rows - 1, 4).Text = Math.Round(Val(ds("Balance")), GCurrencyRound).ToString(FixCFormat)
                Next
            Catch ex As Exception
                ' If the query or conversion fails, Observed falls back to 0 and Actual stays
                ' blank, so the difference equals zero minus nothing.
                grdCash.Cell(grdCash.Rows - 1, 3).Text = "0"
            End Try
            Call CalC(i)
            i = i + 1
        Next
        ' Reset the row counter so CalB starts at the bank grid's first data row.
        i = 1
        strQry = "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroupID]=16"

        objTab = obj.GetDataTable(strQry, False)

        For Each dr As DataRow In objTab.Rows
            grdBank.Rows = grdBank.Rows + 1
            grdBank.Cell(grdBank.Rows - 1, 1).Text = dr("LedgerID").ToString
            grdBank.Cell(grdBank.Rows - 1, 2).Text = dr("LedgerName").ToString
            Try
                strQry = "SELECT SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [tblAccounts].[DrLID]=" & dr("LedgerID").ToString & " AND [TrDate] BETWEEN '" & dtpDate.Value.Date & "' AND '" & edate & "'"
                Dim str As DataTable = obj.GetDataTable(strQry, False)
                For Each ds As DataRow In str.Rows
                    grdBank.Cell(grdBank.Rows - 1, 3).Text = Math.Round(Val(ds("Balance")), GCurrencyRound).ToString(FixCFormat)
                    grdBank.Cell(grdBank.Rows - 1, 4).Text = Math.Round(Val(ds("Balance")), GCurrencyRound).ToString(FixCFormat)
                Next
            Catch ex As Exception
                grdBank.Cell(grdBank.Rows - 1, 3).Text = "0"
            End Try
            Call CalB(i)
            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Column 1 is hidden and holds the LedgerID. Ledger, Observed and Difference are locked, which
    ''' leaves Actual (column 4) as the only column the user can edit in each grid.
    ''' </summary>
    Sub SetWindow()
        grdCash.Cell(0, 1).Text = "LedgerID"
        grdCash.Cell(0, 2).Text = "Ledger"
        grdCash.Cell(0, 3).Text = "Observed"
        grdCash.Cell(0, 4).Text = "Actual"
        grdCash.Cell(0, 5).Text = "Difference"

        grdCash.Column(2).Width = 200
        grdCash.Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
        grdCash.Column(3).Alignment = FlexCell.AlignmentEnum.RightCenter
        grdCash.Column(4).Alignment = FlexCell.AlignmentEnum.RightCenter
        grdCash.Column(5).Alignment = FlexCell.AlignmentEnum.RightCenter


        grdCash.Column(1).Visible = False
        grdCash.Column(2).Locked = True
        grdCash.Column(3).Locked = True
        grdCash.Column(5).Locked = True
        grdBank.Cell(0, 1).Text = "LedgerID"
        grdBank.Cell(0, 2).Text = "Ledger"
        grdBank.Cell(0, 3).Text = "Observed"
        grdBank.Cell(0, 4).Text = "Actual"
        grdBank.Cell(0, 5).Text = "Difference"

        grdBank.Column(2).Width = 200
        grdBank.Column(2).Alignment = FlexCell.AlignmentEnum.LeftCenter
        grdBank.Column(3).Alignment = FlexCell.AlignmentEnum.RightCenter
        grdBank.Column(4).Alignment = FlexCell.AlignmentEnum.RightCenter
        grdBank.Column(5).Alignment = FlexCell.AlignmentEnum.RightCenter

        grdBank.Column(1).Visible = False
        grdBank.Column(2).Locked = True
        grdBank.Column(3).Locked = True
        grdBank.Column(5).Locked = True
    End Sub

    Private Sub frmEOD_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmEOD_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres this form over frmMain and shifts it up 42 pixels. Because it runs on every
        ' resize, the form recentres whenever its size changes.
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2))
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42)
    End Sub

    Private Sub btnCloseDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseDay.Click
        Dim strQry As String
        Dim count As Boolean

        Dim objTab As DataTable

        ' Only user group 1 may close a day. Every other user gets a message and nothing is
        ' written.
        If Not UserGroupId = 1 Then
            MsgBox("You don't have Permission to do this")
            Exit Sub
        End If
        strQry = "SELECT [Day],[EOD] FROM [tblEOD] WHERE [Day]='" & dtpDate.Value.Date & "'"
        objTab = obj.GetDataTable(strQry, False)

        ' count becomes True if tblEOD already has any row for the selected date, which decides
        ' between UPDATE and INSERT.
        For Each dr As DataRow In objTab.Rows
            count = True
        Next
        If count Then
            ' The label totals are read with Val, so they are stored as plain numbers taken from
            ' the label text.
            strQry = "UPDATE [tblEOD]  SET [EOD] ='True',[OCashAmt]=" & Val(lblTotalCashO.Text) & ",[ACashAmt]=" & Val(lblTotalCashA.Text) & ",[DCashAmt]=" & Val(lblTotalCashD.Text) & ",[OBankAmt]=" & Val(lblTotalBankO.Text) & ",[ABankAmt]=" & Val(lblTotalBankA.Text) & ",[DBankAmt]=" & Val(lblTotalBankD.Text) & " WHERE [Day] ='" & dtpDate.Value.Date & "'"
            obj.ExecuteQuery(strQry)
        Else
            Dim EID As Integer = obj.GetMaxID("[EID]", "[tblEOD]")
            ' A first close inserts the row with the six totals as shown in the labels. Closing a day
            ' that already has a row sets the flag and rewrites its stored amounts.
            strQry = "INSERT INTO  [tblEOD] ([EID],[Day],[EOD],[OCashAmt],[ACashAmt],[DCashAmt],[OBankAmt],[ABankAmt],[DBankAmt]) VALUES (" & EID & ",'" & dtpDate.Value.Date & "','True'," & Val(lblTotalCashO.Text) & "," & Val(lblTotalCashA.Text) & "," & Val(lblTotalCashD.Text) & "," & Val(lblTotalBankO.Text) & "," & Val(lblTotalBankA.Text) & "," & Val(lblTotalBankD.Text) & ")"
            obj.ExecuteQuery(strQry)
        End If
        ' The global EOD flag is set to match the state just stored for the date.
        EOD = True
        MsgBox("Updated")
    End Sub

    ''' <summary>
    ''' Reopens the selected day by storing EOD as False. If the date has no row yet, a row is
    ''' inserted with only the ID, day and flag, and no amounts.
    ''' </summary>
    Private Sub btnOpenDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenDay.Click
        Dim strQry As String
        Dim count As Boolean

        Dim objTab As DataTable

        If Not UserGroupId = 1 Then
            MsgBox("You don't have Permission to do this")
            Exit Sub
        End If
        strQry = "SELECT [Day],[EOD] FROM [tblEOD] WHERE [Day]='" & dtpDate.Value.Date & "'"
        objTab = obj.GetDataTable(strQry, False)

        For Each dr As DataRow In objTab.Rows
            count = True
        Next
        If count Then
            strQry = "UPDATE [tblEOD]  SET [EOD] ='False' WHERE [Day] ='" & dtpDate.Value.Date & "'"
            obj.ExecuteQuery(strQry)
        Else
            Dim EID As Integer = obj.GetMaxID("[EID]", "[tblEOD]")
            strQry = "INSERT INTO  [tblEOD] ([EID],[Day],[EOD]) VALUES (" & EID & ",'" & dtpDate.Value.Date & "','False')"
            obj.ExecuteQuery(strQry)
        End If
        EOD = False
        MsgBox("Updated")
    End Sub

    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        If Not UserGroupId = 1 Then
            MsgBox("You don't have Permission to do this")
            Exit Sub
        End If
        Dim strQry As String
        Dim frm As New frmReports
        ' Lists the Actual cash and bank totals of every stored day within the financial year, in
        ' date order.
        strQry = "SELECT [Day],[ACashAmt] AS [Cash Amount],[ABankAmt] AS [Bank Amount] FROM [tblEOD] WHERE [Day] BETWEEN '" & FyStartDate & "' AND '" & FyEndDate & "' ORDER BY [Day]"
        frm.MdiParent = frmMain
        frm.Show()
        frm.Activate()
        frm.LoadWindow(strQry, "END OF DAY FROM [" & FyStartDate.ToString("dd-MMM-yyyy") & "] TO [" & FyEndDate.ToString("dd-MMM-yyyy") & "]", "", "")

    End Sub

    ''' <summary>
    ''' e is a grid row index. Difference is Observed minus Actual, so Observed 500.00 with Actual
    ''' 480.00 gives 20.00. The totals are then rebuilt.
    ''' </summary>
    Public Sub CalC(ByVal e As Integer)
        grdCash.Cell(e, 5).Text = Math.Round(Val(grdCash.Cell(e, 3).Text) - Val(grdCash.Cell(e, 4).Text), GCurrencyRound).ToString(FixCFormat)
        Call SumC()
    End Sub
    ''' <summary>
    ''' Rebuilds the three cash totals from every data row rather than adjusting them, so calling it
    ''' again after each edit never counts a row twice.
    ''' </summary>
    Public Sub SumC()
        lblTotalCashO.Text = 0
        lblTotalCashA.Text = 0
        lblTotalCashD.Text = 0

        ' Row 0 is the header, so the sum runs from row 1 to the last row. The results are written
        ' unrounded and unformatted.
        For i = 1 To grdCash.Rows - 1
            lblTotalCashO.Text = Val(lblTotalCashO.Text) + Val(grdCash.Cell(i, 3).Text)
            lblTotalCashA.Text = Val(lblTotalCashA.Text) + Val(grdCash.Cell(i, 4).Text)
            lblTotalCashD.Text = Val(lblTotalCashD.Text) + Val(grdCash.Cell(i, 5).Text)

        Next i
    End Sub
    ''' <summary>
    ''' Same as CalC for the bank grid: Observed minus Actual, rounded, followed by a rebuild of the
    ''' bank totals.
    ''' </summary>
    Public Sub CalB(ByVal e As Integer)
        grdBank.Cell(e, 5).Text = Math.Round(Val(grdBank.Cell(e, 3).Text) - Val(grdBank.Cell(e, 4).Text), GCurrencyRound).ToString(FixCFormat)
        Call SumB()
    End Sub
    ''' <summary>
    ''' Same as SumC for the bank grid, rebuilding all three bank labels from rows 1 to the last
    ''' row.
    ''' </summary>
    Public Sub SumB()
        lblTotalBankO.Text = 0
        lblTotalBankA.Text = 0
        lblTotalBankD.Text = 0


        For i = 1 To grdBank.Rows - 1
            lblTotalBankO.Text = Val(lblTotalBankO.Text) + Val(grdBank.Cell(i, 3).Text)
            lblTotalBankA.Text = Val(lblTotalBankA.Text) + Val(grdBank.Cell(i, 4).Text)
            lblTotalBankD.Text = Val(lblTotalBankD.Text) + Val(grdBank.Cell(i, 5).Text)

        Next i
    End Sub

    ''' <summary>
    ''' Wired to KeyUp, so the active cash row's difference and the totals are refreshed after each
    ''' key is released while Actual is being edited.
    ''' </summary>
    Private Sub grdCash_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdCash.KeyUp
        Call CalC(grdCash.ActiveCell.Row)
    End Sub

    ''' <summary>
    ''' The bank grid does the same as the cash grid: each key release recalculates the active row
    ''' and the bank totals.
    ''' </summary>
    Private Sub grdBank_KeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdBank.KeyUp
        Call CalB(grdBank.ActiveCell.Row)
    End Sub

End Class
