' Runs the purchase voucher form's startup and its navigation between saved vouchers of the
' current VchType. Load sets the default header values and starts the cache worker, then calls
' Bind, NewEntry and, in edit mode, LoadData, in that order. Bind builds dtVoucher, the list of
' saved vouchers plus one extra row at the end for the next unsaved number. The Next and Prev
' buttons and the voucher number box move RowIndex through that list and load the chosen voucher.
' RowIndex, RefID and EditMode are shared by all of these handlers.
Imports zenroRix.LIbrary.Utility
Imports System.Data.SqlClient
Imports zenroRix.Library.Utility.UtilityModule
Imports zenroRix.WinControls
Imports System.Math
Imports Microsoft.Office
Imports zenroRix.Library.DataAccessLayer
Imports Microsoft.SqlServer.Management.Smo.RegisteredServers

Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls are declared WithEvents so that handler methods can attach to their events
    ''' through Handles clauses.
    ''' </summary>
    Public WithEvents chkPrintPreview As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoPrint As System.Windows.Forms.CheckBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Public WithEvents cboPrintScheme As System.Windows.Forms.ComboBox
    Public WithEvents btnPrintDesign As System.Windows.Forms.Button
    Public WithEvents btnBCodePrint As System.Windows.Forms.Button
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents txtRoundOff As System.Windows.Forms.TextBox
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Public WithEvents txtOtherExpense As System.Windows.Forms.TextBox
    Public WithEvents txtNarration As System.Windows.Forms.TextBox
    Public WithEvents cboSalesMan As System.Windows.Forms.ComboBox
    Public WithEvents lblTaxAmt As System.Windows.Forms.Label
    Public WithEvents lblTaxableAmt As System.Windows.Forms.Label
    Public WithEvents lblQty As System.Windows.Forms.Label
    Public WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Public WithEvents cboMOP As System.Windows.Forms.ComboBox
    Public WithEvents txtInvNo As System.Windows.Forms.TextBox
    Public WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Public WithEvents lblGrossAmt As System.Windows.Forms.Label
    Public WithEvents lblNetAmt As System.Windows.Forms.Label
    Public WithEvents lblFree As System.Windows.Forms.Label
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents txtDiscount As System.Windows.Forms.TextBox
    Public WithEvents txtDiscountPer As System.Windows.Forms.TextBox
    Public WithEvents cboBillType As System.Windows.Forms.ComboBox
    Public WithEvents grd As FlexCell.Grid
    Public WithEvents lblDiscount As System.Windows.Forms.Label
    Public WithEvents lblItemDiscount As System.Windows.Forms.Label
    Public WithEvents lblNonTaxAmt As System.Windows.Forms.Label
    Public WithEvents txtParty As System.Windows.Forms.TextBox

#Region "Form Events"

    Private Sub frmPurchase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Escape Key to close, F2 to Save
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' F2 passes this key event's sender and arguments straight on to Save.
        If e.KeyCode = Keys.F2 Then Save(sender, e)
    End Sub

    Private Sub frmPurchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These defaults are set before Bind and NewEntry run: the company's state, bill type
        ' "NONE", the first payment mode and the second tax type.
        Me.cboState.Text = GCompanyState
        Me.cboBillType.Text = "NONE"
        Me.cboMOP.SelectedIndex = 0
        Me.cboTaxType.SelectedIndex = 1
        Me.cboPurchaseOrder.SelectedIndex = 0

        'Fill Cache
        bw.RunWorkerAsync()

        SetWindow()

        'Popup for GridCell based on tblItemMaster
        If AdvancedSearch = False Then FillItemData(grd.ComboBox(ICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True'", True)

        timer.Start()
        'Function to fill text and txtID with the latest count values
        Bind()
        'Function for fresh entry
        NewEntry()
        'Check For EditMode and Calls Function for Loading Existing values
        If EditMode = True Then LoadData(RefID)

        ' Index 0 is set first, so a missing or unrecognised saved print scheme falls back to the
        ' first entry.
        Me.cboPrintScheme.SelectedIndex = 0
        Dim strCurrentPrintScheme As String = GetSettings(VchType & "_CURRENT PRINTSCHEME")
        If strCurrentPrintScheme <> "" Then
            ' Only these three scheme names are applied from the setting, which is stored under a
            ' key made from VchType.
            If strCurrentPrintScheme = "STANDARD" Or strCurrentPrintScheme = "Thermal Print" Or strCurrentPrintScheme = "Line Print" Then Me.cboPrintScheme.Text = strCurrentPrintScheme
        End If
    End Sub

    Public Sub Bind()
        ' Single quotes in VchType are doubled so that it stays inside the SQL string literal.
        Dim StrSql As String = "SELECT [VchID],[VchNo] FROM [tblPurchase] WHERE [VchType]='" & Replace(VchType, "'", "''") & "' ORDER BY [VchID]"
        dtVoucher = obj.GetDataTable(StrSql, False)
        Dim newRow As DataRow = Me.dtVoucher.NewRow
        ' The appended row carries the next ID and voucher number, so the last row of dtVoucher
        ' always stands for the new, unsaved voucher.
        newRow("VchID") = obj.GetMaxID("VchID", "tblPurchase")
        newRow("VchNo") = obj.GetVchID("AN", "tblPurchase", VchType)
        Me.dtVoucher.Rows.Add(newRow)
        ' Column 1 is VchNo, shown as the text, and column 0 is VchID, kept in the Tag.
        Me.txt.Text = dtVoucher.Rows(dtVoucher.Rows.Count - 1)(1).ToString
        Me.txt.Tag = dtVoucher.Rows(dtVoucher.Rows.Count - 1)(0).ToString
        Me.RowIndex = dtVoucher.Rows.Count - 1
        'Tooltip for Count of Records
        Dim tolTip As New System.Windows.Forms.ToolTip
        tolTip.ToolTipTitle = "Count"
        ' The count leaves out the appended row: with 3 saved vouchers the table has 4 rows and
        ' the tooltip shows 3.
        tolTip.SetToolTip(txt, VchType & " Count : " & dtVoucher.Rows.Count - 1)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Stops at the last row, with no wrap to the start.
        If RowIndex < (dtVoucher.Rows.Count - 1) Then
            RowIndex = RowIndex + 1
            txt.Text = dtVoucher.Rows(RowIndex)(1).ToString
            txt.Tag = dtVoucher.Rows(RowIndex)(0).ToString
            RefID = Val(txt.Tag)
            LoadData(txt.Tag)
            ' Arriving on the last row means the unsaved new number, so the form is reset for a
            ' fresh entry after LoadData.
            If RowIndex = dtVoucher.Rows.Count - 1 Then
                NewEntry()
            End If
        End If
        ' For example, with 4 rows, RowIndex 3 gives EditMode False and RowIndex 0 to 2 give True.
        EditMode = IIf(RowIndex = dtVoucher.Rows.Count - 1, False, True)
        SOP = False
    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        EditMode = IIf(RowIndex = dtVoucher.Rows.Count - 1, False, True)
        ' Stops at the first row, with no wrap to the end.
        If RowIndex > 0 Then
            RowIndex = RowIndex - 1
            txt.Text = dtVoucher.Rows(RowIndex)(1).ToString
            txt.Tag = dtVoucher.Rows(RowIndex)(0).ToString
            RefID = Val(txt.Tag)
            LoadData(txt.Tag)
        End If
        EditMode = IIf(RowIndex = dtVoucher.Rows.Count - 1, False, True)
        SOP = False
    End Sub

    ''' <summary>
    ''' Although named KeyDown, it runs on KeyUp.
    ''' </summary>
    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt.KeyUp
        If e.KeyCode = Keys.Enter Then
            'checking for the existing ID
            Dim intID As Integer = 0
            Dim i As Integer = 0
            For Each row As DataRow In dtVoucher.Rows
                ' Voucher numbers are compared without regard to case.
                If row("VchNo").ToString.ToUpper = txt.Text.ToUpper Then
                    intID = row("VchID")
                    Exit For
                End If
                ' When nothing matches, i ends equal to the row count.
                i = i + 1
            Next
            ' An intID of 0 means no voucher number matched, and the last row is the unsaved new
            ' number. In both cases the current entry is left as it is.
            If intID <> 0 AndAlso i < dtVoucher.Rows.Count - 1 Then
                ' The list position and the voucher ID both come from the matched row, so the Next
                ' and Prev buttons continue from the voucher that was found.
                RowIndex = i
                EditMode = True
                RefID = intID
                LoadData(intID)
            End If
        End If
    End Sub

#End Region
End Class
