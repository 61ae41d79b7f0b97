' Manages stock journal vouchers of the type in VchType, keeping a voucher list that callers step
' through by position. Bind loads the saved vouchers in VchID order into dtVoucher and appends one
' row for the next unsaved number. RowIndex marks the shown row, and the last row always means a
' new entry with EditMode False. The navigation buttons and the Enter key in txt move RowIndex,
' set RefID and EditMode, and call LoadData with the chosen VchID. On load, ErrorCheck deletes
' return-voucher detail, history and account rows whose voucher ID is beyond the last one.
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    Public WithEvents lblCessAmt As System.Windows.Forms.Label
    Public WithEvents lblIGSTAmt As System.Windows.Forms.Label
    Public WithEvents lblSGSTAmt As System.Windows.Forms.Label
    Public WithEvents lblCGSTAmt As System.Windows.Forms.Label
    Public WithEvents cboBillType As System.Windows.Forms.ComboBox
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents lblFloodCessAmt As System.Windows.Forms.Label
    Public WithEvents lblSupply As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents chkPrintPreview As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoPrint As System.Windows.Forms.CheckBox
    Public WithEvents lblPrinter As System.Windows.Forms.Label
    Public WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Public WithEvents cboPrintScheme As System.Windows.Forms.ComboBox
    Public WithEvents btnPrintDesign As System.Windows.Forms.Button
    Public WithEvents lblFree As System.Windows.Forms.Label
    Public WithEvents lblQty As System.Windows.Forms.Label
    Public WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Public WithEvents txtPartyGSTIN As System.Windows.Forms.TextBox
    Public WithEvents txtAddress As System.Windows.Forms.TextBox
    Public WithEvents txtRInvNo As System.Windows.Forms.TextBox
    Public WithEvents txtInvDiscount As System.Windows.Forms.TextBox
    Public WithEvents txtInvDisPer As System.Windows.Forms.TextBox
    Public WithEvents lblQtyIn As System.Windows.Forms.Label
    Public WithEvents txtParty As System.Windows.Forms.TextBox
    Public WithEvents lblCurrBalance As System.Windows.Forms.Label
    Public WithEvents lblPrevBalance As System.Windows.Forms.Label

    ''' <summary>
    ''' Escape closes the form. F2 passes the key event on to Save.
    ''' </summary>
    Private Sub frmStockJournal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        With Me
            If e.KeyCode = Keys.F2 Then
                .Save(sender, e)
            End If
        End With
    End Sub

    Private Sub frmStockJournal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboMOP.SelectedIndex = 0
        Me.cboTaxType.SelectedIndex = 1
        Me.cboState.Text = mdlMain.GCompanyState
        Me.cboBillType.SelectedIndex = 0
        bw.RunWorkerAsync()
        Me.SetWindow()
        ' The item code combo is pre-filled, with active items only, when both barcode mode and
        ' advanced search are off.
        If mdlMain.BarCode = False Then
            If mdlMain.AdvancedSearch = False Then
                mdlMain.FillItemData(Me.grd.ComboBox(ICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True'", True)
            End If
        End If
        Me.timer.Start()
        ' Bind must run first, because it sets txt, its Tag and RowIndex. After NewEntry, edit
        ' mode loads the voucher in RefID over the blank entry.
        Me.Bind()
        Me.NewEntry()
        If Me.EditMode Then
            Me.LoadData(Me.RefID)
        End If
        Me.cboPrintScheme.SelectedIndex = 0
        Me.ErrorCheck()
        Dim str As String
        ' A saved scheme is applied only if it matches one of the six known names. An empty or
        ' unknown setting leaves item 0 selected.
        str = mdlMain.GetSettings(Me.VchType & "_CURRENT PRINTSCHEME")
        If str = "" Then
        Else
            If str = "STANDARD" Or str = "WHOLESALE" Or str = "Thermal Print" Or str = "Line Print" Or str = "A4 PRINT" Or str = "Half A4 Print" Then
                Me.cboPrintScheme.Text = str
            End If
        End If
        ' The two A4 schemes are dropped only after the saved scheme has been applied.
        If mdlMain.DBVersion > 1 Then
            Me.cboPrintScheme.Items.Remove("A4 PRINT")
            Me.cboPrintScheme.Items.Remove("Half A4 Print")
        End If

    End Sub

    Public Sub Bind()
        Dim strSQL As String
        strSQL = "SELECT [VchID],[VchNo] FROM [tblStockJournal] WHERE [VchType]='" & Me.VchType & "' ORDER BY [VchID]"
        Me.dtVoucher = Me.obj.GetDataTable(strSQL, False)
        ' The appended row carries the next ID and number but is not saved. For example, 3 saved
        ' vouchers give 4 rows and a starting RowIndex of 3.
        Dim row As System.Data.DataRow = Me.dtVoucher.NewRow
        row("VchID") = Me.obj.GetMaxID("VchID", "tblStockJournal")
        row("VchNo") = Me.obj.GetVchID("AN", "tblStockJournal", Me.VchType)
        Me.dtVoucher.Rows.Add(row)
        ' txt shows the voucher number (column 1), and its Tag holds the VchID (column 0) that
        ' later loads use.
        Me.txt.Text = Me.dtVoucher.Rows(Me.dtVoucher.Rows.Count - 1).Item(1).ToString
        Me.txt.Tag = Me.dtVoucher.Rows(Me.dtVoucher.Rows.Count - 1).Item(0).ToString
        Me.RowIndex = Me.dtVoucher.Rows.Count - 1
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' There is only a row to move to when RowIndex is below the last index. For example, with
        ' 4 rows, RowIndex 2 becomes 3.
        Dim moved As Boolean = Me.RowIndex < Me.dtVoucher.Rows.Count - 1
        If moved Then
            Me.RowIndex += 1
            Me.txt.Text = Me.dtVoucher.Rows(Me.RowIndex).Item(1).ToString
            Me.txt.Tag = Me.dtVoucher.Rows(Me.RowIndex).Item(0).ToString
            Me.RefID = CInt(Val(Me.txt.Tag))
            Me.LoadData(CInt(Me.txt.Tag))
        End If
        ' Reaching the placeholder row ends edit mode. NewEntry runs only on an actual move, so
        ' pressing Next while already on the last row leaves the form unchanged.
        If Me.RowIndex = Me.dtVoucher.Rows.Count - 1 Then
            Me.EditMode = False
            If moved Then Me.NewEntry()

        Else
            Me.EditMode = True
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If Me.RowIndex = Me.dtVoucher.Rows.Count - 1 Then
            Me.EditMode = False
        Else
            Me.EditMode = True
        End If
        ' At row 0 nothing is loaded. Stepping back from the new-entry row loads the previous
        ' saved voucher, and the check below then sets EditMode True.
        If Me.RowIndex > 0 Then
            Me.RowIndex -= 1
            Me.txt.Text = Me.dtVoucher.Rows(Me.RowIndex).Item(1).ToString
            Me.txt.Tag = Me.dtVoucher.Rows(Me.RowIndex).Item(0).ToString
            Me.RefID = CInt(Val(Me.txt.Tag))
            Me.LoadData(CInt(Me.txt.Tag))
        End If
        If Me.RowIndex = Me.dtVoucher.Rows.Count - 1 Then
            Me.EditMode = False

        Else
            Me.EditMode = True
        End If
    End Sub

    Private Sub txt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt.KeyUp
        Dim ID As Integer
        Dim RowCount As Integer
        If e.KeyCode = Keys.Enter Then
            ID = 0
            RowCount = 0
            ' The match ignores case, so typing "ab12" finds "AB12". RowCount counts the rows
            ' passed, so it ends equal to the matching row's index, or to Rows.Count when nothing
            ' matches.
            For Each row As System.Data.DataRow In Me.dtVoucher.Rows
                If row.Item("VchNo").ToString.ToUpper = Me.txt.Text.ToUpper Then
                    ID = CInt(row.Item("VchID"))
                    Exit For
                Else
                    RowCount += 1
                End If
            Next
            ' An ID of 0 means no row matched, and the last row is the unsaved new number. In both
            ' cases position and mode stay as they were.
            If ID <> 0 AndAlso RowCount < Me.dtVoucher.Rows.Count - 1 Then
                Me.RowIndex = RowCount
                Me.EditMode = True
                Me.RefID = ID
                Me.LoadData(ID)
            End If
        End If
    End Sub


    Public Sub ErrorCheck()
        ' Runs only for new SalesReturn or PurchaseReturn entries, never while editing.
        If Me.EditMode = False And (VchType = "SalesReturn" Or VchType = "PurchaseReturn") Then
            Try
                Dim ID As Integer = obj.GetLastID("VchId", "tblStockJournal")
                ' The detail delete has no type filter. The history and account deletes are
                ' limited to the two return types.
                obj.Execute("DELETE FROM [tblStockJournalDetails] WHERE [VchId]>" & ID, True)
                obj.Execute("DELETE FROM [tblStockHistory] WHERE [RefId]>" & ID & " AND ([VchType]='SalesReturn' OR [VchType]='PurchaseReturn')", True)
                obj.Execute("DELETE FROM [tblAccounts] WHERE [VchId]>" & ID & " AND ([TrType]='SalesReturn' OR [TrType]='PurchaseReturn')", True)
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
