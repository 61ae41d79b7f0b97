' Fills the purchase grid's active row from a batch lookup and reloads the form from a chosen
' purchase order. It also prepares the salesman and supplier lists on a background worker, with a
' timer retrying the salesman list until it can be filled. A bill-level discount, entered as an
' amount or a percentage, is spread over the item rows. Data flows from SQL queries into the grid
' cells and combos, and the per-row recalculation is done by CalculateDisPer and Calculation. The
' flag flgSalesManLoad and the table dtSalesMan are shared by the worker, the timer and the
' salesman loader.
Imports System.ComponentModel
Imports System.Threading
Imports FlexCell
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

#Region "Declaration"
#End Region

#Region "Batch Search Load"
    ''' <summary>
    ''' Joins the batch to its item, limited to stock items or, for a Service voucher, service
    ''' items. Each matching row is written into the active grid row, so if several match, the last
    ''' one's values remain.
    ''' </summary>
    Public Sub BatchSearchLoad(ByVal BatchCode As String)
        Dim ItemType As String = "STOCK ITEM"
        If VchType = "Service" Then ItemType = "SERVICE"
        Dim Ds As New DataSet
        Dim FieldName As String = ""
        Dim ItID As Integer
        ' Quotes in the batch code are doubled so the code stays inside its SQL string literal.
        Dim SQLBatch As String = "SELECT [tblBatch].[BatchId],[tblBatch].[BatchType],[tblBatch].[BatchCode],[tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[HSNCode],[tblBatch].[PRate],[tblBatch].[SRate],[tblBatch].[MRP],[tblBatch].[CRate],[tblBatch].[ExpDate],[tblItemMaster].[PIncl] " & _
            " ,[tblItemMaster].[IGST],[tblItemMaster].[CGST],[tblItemMaster].[SGST],[tblItemMaster].[Cess],[tblItemMaster].[CCess],[tblItemMaster].[Description],[tblItemMaster].[Expiry],[tblItemMaster].[Slab],[tblItemMaster].[BarCodeType],[tblItemMaster].[ItemType]  FROM [tblBatch],[tblItemMaster] WHERE [tblBatch].[ItemID]=[tblItemMaster].[ItemID]" & _
            " AND [tblItemMaster].[ItemType]='" & ItemType & "' AND [tblBatch].[BatchCode]='" & Replace(BatchCode, "'", "''") & "'"
        Ds = obj.ExcuteSelectQuery(SQLBatch)
        Dim TaxP As Double
        For Each Dr As DataRow In Ds.Tables(0).Rows
            ItID = Dr("ItemID").ToString
            grd.Cell(grd.ActiveCell.Row, IId).Text = ItID
            If AdvancedSearch Then grd.Cell(grd.ActiveCell.Row, ICo).Text = Dr("ItemCode").ToString
            grd.Cell(grd.ActiveCell.Row, INa).Text = Dr("ItemName").ToString
            grd.Cell(grd.ActiveCell.Row, MRP).Text = Dr("MRP").ToString
            grd.Cell(grd.ActiveCell.Row, PRate).Text = Dr("PRate").ToString
            grd.Cell(grd.ActiveCell.Row, CRat).Text = Dr("CRate").ToString
            grd.Cell(grd.ActiveCell.Row, Rat).Text = Dr("SRate").ToString
            grd.Cell(grd.ActiveCell.Row, PInc).Text = Dr("PIncl").ToString
            grd.Cell(grd.ActiveCell.Row, HSN).Text = Dr("HSNCode").ToString
            grd.Cell(grd.ActiveCell.Row, Exp).Text = Dr("Expiry").ToString
            ' Items without expiry tracking get their expiry-date cell locked so it can't be
            ' edited.
            If Dr("Expiry").ToString = "False" Then grd.Cell(grd.ActiveCell.Row, EXD).Locked = True Else grd.Cell(grd.ActiveCell.Row, EXD).Locked = False
            grd.Cell(grd.ActiveCell.Row, Slb).Text = Dr("Slab").ToString
            ' Under GST, TPer holds the item's IGST figure as the total rate, whichever split is
            ' used below.
            If cboTaxType.Text = "GST" Then grd.Cell(grd.ActiveCell.Row, TPer).Text = Dr("IGST").ToString Else grd.Cell(grd.ActiveCell.Row, TPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, ItTp).Text = Dr("ItemType").ToString
            ' All tax percentages are zeroed first, so a non-GST tax type leaves IPer, CPer, SPer,
            ' CSPer and FCPer at 0.
            grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, CSPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
            If cboTaxType.Text = "GST" Then
                ' When the party's state matches the company's state, the sale is intra-state and
                ' splits into CGST and SGST. Otherwise the full rate goes to IGST and flood cess
                ' is cleared.
                If cboState.Text = GCompanyState Then
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = Dr("CGST").ToString
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = Dr("SGST").ToString
                    ' For slab-rated items, Slab recomputes this row's tax from the HSN code and
                    ' the purchase rate.
                    If grd.Cell(grd.ActiveCell.Row, Slb).Text = "True" Then Slab(Dr("HSNCode").ToString, Val(Dr("PRate")), grd.ActiveCell.Row)
                    ' Flood cess applies only to Kerala - 32, for bill type NONE or GSTR1 B2CS,
                    ' when the IGST rate exceeds 5. For example, IGST 12 sets FCPer to
                    ' FloodCessPer, while IGST 5 leaves it at 0.
                    If cboState.Text = "Kerala - 32" Then
                        If cboBillType.Text = "NONE" Or cboBillType.Text = "GSTR1 B2CS" Then
                            TaxP = Val(Dr("IGST"))
                            If TaxP > 5 Then
                                grd.Cell(grd.ActiveCell.Row, FCPer).Text = FloodCessPer
                            End If
                        End If
                    End If
                Else
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = Dr("IGST").ToString
                    grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
                End If
                grd.Cell(grd.ActiveCell.Row, CSPer).Text = Dr("Cess").ToString
                grd.Cell(grd.ActiveCell.Row, CCPer).Text = Dr("CCess").ToString
            End If
            grd.Cell(grd.ActiveCell.Row, BId).Text = Dr("BatchId").ToString
            grd.Cell(grd.ActiveCell.Row, BCT).Text = Dr("BarCodeType").ToString
            ' For Normal barcodes, the row is marked and the batch column's combo is refilled with
            ' every batch code of this item, sorted by code.
            If Dr("BarCodeType") = "Normal" Then
                grd.Cell(grd.ActiveCell.Row, NBc).Text = "True"
                Dim BDs As DataSet = obj.ExcuteSelectQuery("SELECT [BatchCode] FROM [tblBatch] WHERE [ItemID]=" & ItID & " ORDER BY [BatchCode]")
                grd.ComboBox(BCo).Items.Clear()
                For Each BDr As DataRow In BDs.Tables(0).Rows
                    grd.ComboBox(BCo).Items.Add(BDr("BatchCode").ToString)
                Next
            End If
            grd.Cell(grd.ActiveCell.Row, BCo).Text = Dr("BatchCode").ToString
            ' A blank row is always kept at the bottom for the next entry. The discount loops
            ' below depend on this by stopping at Rows - 2.
            If grd.ActiveCell.Row = grd.Rows - 1 Then
                grd.Rows = grd.Rows + 1
            End If
            grd.Cell(grd.ActiveCell.Row, Qty).SetFocus()
            ' Stock on hand is the sum of QtyIn - QtyOut + FreeQtyIn - FreeQtyOut over the item's
            ' stock history, rounded to GQtyRound places. For example, in 100, out 30, free in 5
            ' and free out 0 gives 75.
            lblSOH.Text = Round(obj.QOH("SELECT SUM([QtyIN]- " & _
                                        "[QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [ItemId]=" & ItID), GQtyRound).ToString(FixQFormat)
        Next
    End Sub
#End Region

#Region "Purchase Order Load"
    ''' <summary>
    ''' Choosing &lt;NONE&gt; does nothing. Any other choice sets SOP and loads the order whose id
    ''' is stored in the selected pair.
    ''' </summary>
    Private Sub cboPurchaseOrder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPurchaseOrder.SelectedIndexChanged
        If cboPurchaseOrder.Text = "<NONE>" Then
            Exit Sub
        End If
        SOP = True
        LoadData(CInt(CType(cboPurchaseOrder.SelectedItem, ValueDescriptionPair).Value))
    End Sub
#End Region

#Region "Backgroundworker"

    ''' <summary>
    ''' Runs off the UI thread and only fills the two tables: active employees designated SALES MAN,
    ''' and ledgers in the SUPPLIER group or flagged CS.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        dtSalesMan = obj.GetDataTable("SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True' AND [Designation]='SALES MAN'")
        dtLedger = obj.GetDataTable("SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='SUPPLIER' OR [CS]='True'")
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. Any worker error is shown, and then both printer combos receive
    ''' every installed printer.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        Catch ex As Exception

        End Try
        For Each Printer As String In PrinterSettings.InstalledPrinters
            cboBarcodePrinter.Items.Add(Printer)
            cboPrinter.Items.Add(Printer)
        Next
    End Sub
#End Region

#Region "Salesman Display"
    ''' <summary>
    ''' Items are added only while flgSalesManLoad is false. The flag is set only when the table has
    ''' rows, so an empty table lets later calls try again.
    ''' </summary>
    Sub SalesManLoad()
        If Not flgSalesManLoad Then
            For Each Dr As DataRow In dtSalesMan.Rows
                cboSalesMan.Items.Add(New ValueDescriptionPair(Dr.Item("EmpID").ToString, Dr.Item("EmpCode").ToString))
            Next
        End If
        If dtSalesMan.Rows.Count > 0 Then
            flgSalesManLoad = True
            If EditMode Then
                ' In edit mode the salesman already on the bill is kept. Reassigning its text lets
                ' the combo match it against the newly added items.
                Dim s As String = cboSalesMan.Text
                If s.Trim <> "" Then
                    cboSalesMan.Text = s
                End If
            Else
                ' A new bill starts at the first salesman. It is then replaced by the salesman
                ' saved in the registry for this company, if one exists.
                cboSalesMan.SelectedIndex = 0
                Dim Sales As String
                Sales = GetRegValue("PurchaseWindow_" & GCompanyCode, "SalesMan")
                If Sales <> "" Then
                    cboSalesMan.Text = Sales
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the list when the combo is opened, in case the timer has not filled it yet.
    ''' </summary>
    Private Sub cboSalesMan_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        SalesManLoad()
    End Sub
#End Region

#Region "Timer"
    ''' <summary>
    ''' Each tick advances the counter. At ticks 1, 3, 5, 10, 20, 40 and 55, it retries loading
    ''' salesmen if rows have arrived but the list is still unfilled, and it stops the timer at tick
    ''' 60.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        interval = interval + 1
        If interval = 1 Or interval = 3 Or interval = 5 Or _
          interval = 10 Or interval = 20 Or interval = 40 Or interval = 55 Then
            If dtSalesMan.Rows.Count > 0 AndAlso Not flgSalesManLoad Then SalesManLoad()
        End If
        If interval = 60 Then timer.Stop()
    End Sub
#End Region

#Region "Sales Man SelectedIndexChange"
    ''' <summary>
    ''' The Tag holds the EmpID as an integer. It stays 0 when nothing is selected or the value
    ''' can't be read.
    ''' </summary>
    Private Sub cboSalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSalesMan.SelectedIndexChanged
        Dim SalesId As Integer = 0
        Try
            SalesId = CInt(Val(CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value))
        Catch ex As Exception
        End Try
        cboSalesMan.Tag = SalesId
    End Sub
#End Region

#Region "Bill Discount"
    ''' <summary>
    ''' The discount amount is turned into a percentage of gross. For example, 150 on a gross of
    ''' 2000 gives 7.50. A gross of 0 exits early to avoid dividing by zero.
    ''' </summary>
    Private Sub txtInvDiscount_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDiscount.KeyUp
        Dim DiscPer As Double
        If Val(lblGrossAmt.Text) = 0 Then Exit Sub
        DiscPer = CDbl(Round(Val(txtInvDiscount.Text) * 100 / Val(lblGrossAmt.Text), 2).ToString("0.00"))
        txtInvDisPer.Text = DiscPer
        ' Row 0 and the trailing blank row are skipped. Each item row takes the same percentage
        ' and is then recomputed.
        For i As Integer = 1 To grd.Rows - 2
            grd.Cell(i, DisPer).Text = DiscPer
            CalculateDisPer(i)
            Calculation(i)
        Next
    End Sub
#End Region

#Region "Bill Discount Per"
    ''' <summary>
    ''' The amount is worked back from the percentage. For example, 7.5% of a gross of 2000 gives
    ''' 150.00. The rows are then updated as in the amount handler.
    ''' </summary>
    Private Sub txtInvDisPer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDisPer.KeyUp
        txtInvDiscount.Text = Round(Val(lblGrossAmt.Text) * Val(txtInvDisPer.Text) / 100, 2).ToString("0.00")
        For i As Integer = 1 To grd.Rows - 2
            grd.Cell(i, DisPer).Text = Val(txtInvDisPer.Text)
            CalculateDisPer(i)
            Calculation(i)
        Next
    End Sub
#End Region

End Class
