' Fills the stock journal grid from batch, item and ledger records and keeps each row's tax
' columns in step with the chosen tax type and party state. BatchLoad writes a batch's item, rate
' and tax data into the active row, sums stock on hand, keeps a blank entry row at the bottom and
' calls Calculation. For physical stock with several MNF price or expiry combinations it opens
' frmBatchRate for this form and row. BatchRateLoad applies a chosen rate set, expiry and stock to
' a given row. A background worker loads the salesman and ledger tables, and a timer retries
' filling the salesman list while that data arrives. Rows 1 to Rows-2 are data rows and the last
' row is the empty entry row.
Imports BarcodeLib.Barcode
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing.Printing

Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies a chosen MRP, expiry and stock on hand to row _index and recomputes it. The MRP and
    ''' the three rate cells change only when MultiBatchRate is on, and the expiry only when GExpiry
    ''' is on.
    ''' </summary>
    Public Sub BatchRateLoad(ByVal _SRate As Double, ByVal _MRP As Double, ByVal _SOH As Double, ByVal _index As Integer, ByVal _ExpDate As String)

        If MultiBatchRate = True Then grd.Cell(_index, MRP).Text = _MRP

        Dim dtBR As DataTable = obj.GetDataTable("SELECT [PRate],[CRate],[SRate] FROM [tblStockHistory] WHERE [BatchCode]='" & Replace(grd.Cell(_index, BCo).Text, "'", "''") & "' AND [MRP]=" & Val(grd.Cell(_index, MRP).Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " ORDER BY [StockHisId]", False)

        ' Rows come ordered by StockHisId, so each pass overwrites the rates and the last history
        ' row wins. With no matching rows the rate cells keep their old values.
        For Each dr As DataRow In dtBR.Rows
            If MultiBatchRate = True Then grd.Cell(_index, Rat).Text = dr("SRate").ToString
            If MultiBatchRate = True Then grd.Cell(_index, CRat).Text = dr("CRate").ToString
            If MultiBatchRate = True Then grd.Cell(_index, PRate).Text = dr("PRate").ToString
        Next

        If GExpiry = True Then grd.Cell(_index, EXD).Text = _ExpDate

        lblSOH.Text = _SOH
        grd.Cell(_index, SOH).Text = _SOH

        ' Runs last so the amounts are computed from the rates, expiry and stock just set.
        Calculation(_index)

    End Sub

    ''' <summary>
    ''' Loads the batch with this code into the active row. When WMFlag is set, the quantity comes
    ''' from Val(Wt) instead of 1, and the batch code cell is written with flgLoad True only during
    ''' that write.
    ''' </summary>
    Public Sub BatchLoad(ByVal BatchCode As String, Optional ByVal WMFlag As Boolean = False, Optional Wt As String = "1")

        Dim ds As New DataSet
        Dim flg As Boolean
        Dim _index As Integer
        Dim _expDate As String = ""

        Dim Qry As String = "SELECT [tblBatch].[BatchId],[tblBatch].[BatchType],[tblBatch].[BatchCode],[tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[HSNCode],[tblBatch].[PRate],[tblBatch].[CRate],[tblBatch].[SRate],[tblBatch].[MRP],[tblBatch].[ExpDate],[tblItemMaster].[SIncl],[tblItemMaster].[Unit] ,[tblItemMaster].[PIncl],[tblItemMaster].[Expiry],[tblItemMaster].[IGST],[tblItemMaster].[SGST],[tblItemMaster].[CGST],[tblItemMaster].[Cess],[tblItemMaster].[CCess],[tblItemMaster].[Slab],[tblItemMaster].[ItemType] FROM [tblBatch],[tblItemMaster] WHERE [tblBatch].[ItemID]=[tblItemMaster].[ItemID] AND [tblBatch].[BatchCode]='" & Replace(BatchCode, "'", "''") & "'"

        ds = obj.ExcuteSelectQuery(Qry)

        ' When no batch matches, nothing is written and flg stays False, so the physical stock
        ' step below is skipped.
        For Each dr As DataRow In ds.Tables(0).Rows
            grd.Cell(grd.ActiveCell.Row, BId).Text = dr("BatchId").ToString
            grd.Cell(grd.ActiveCell.Row, BCT).Text = dr("BatchType").ToString
            grd.Cell(grd.ActiveCell.Row, IId).Text = dr("ItemID").ToString
            grd.Cell(grd.ActiveCell.Row, ICo).Text = dr("ItemCode").ToString
            grd.Cell(grd.ActiveCell.Row, INa).Text = dr("ItemName").ToString
            grd.Cell(grd.ActiveCell.Row, MRP).Text = dr("MRP").ToString
            grd.Cell(grd.ActiveCell.Row, PRate).Text = dr("PRate").ToString
            grd.Cell(grd.ActiveCell.Row, CRat).Text = dr("CRate").ToString
            grd.Cell(grd.ActiveCell.Row, SRat).Text = dr("SRate").ToString
            grd.Cell(grd.ActiveCell.Row, PInc).Text = dr("PIncl").ToString
            grd.Cell(grd.ActiveCell.Row, SInc).Text = dr("SIncl").ToString
            grd.Cell(grd.ActiveCell.Row, HSN).Text = dr("HSNCode").ToString
            grd.Cell(grd.ActiveCell.Row, Exp).Text = dr("Expiry").ToString
            grd.Cell(grd.ActiveCell.Row, Slb).Text = dr("Slab").ToString
            grd.Cell(grd.ActiveCell.Row, ItTp).Text = dr("ItemType").ToString
            grd.Cell(grd.ActiveCell.Row, Unt).Text = dr("Unit").ToString
            ' All tax percentages start at zero, so under any tax type other than GST they stay
            ' zero. The GST branch overwrites the ones it uses.
            grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, CSPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, TPer).Text = 0
            grd.Cell(grd.ActiveCell.Row, Qty).Text = 1
            ' Keeps this row's number for the steps after focus moves to the last row at the end
            ' of the loop.
            _index = grd.ActiveCell.Row
            ' The expiry is only held here. It is written to the cell later, in the physical stock
            ' branch when there is a single combination.
            If GExpiry = True Then
                _expDate = dr("ExpDate").ToString
            End If
            If WMFlag = True Then
                grd.Cell(grd.ActiveCell.Row, Qty).Text = Val(Wt)
                flgLoad = True
                grd.Cell(grd.ActiveCell.Row, BCo).Text = BatchCode
                flgLoad = False
            End If

            ' Under GST, TPer always takes the item's full IGST. Within the company's state the
            ' rate is split into CGST and SGST with IPer 0. Otherwise it all goes to IPer, and the
            ' split and flood cess are zeroed.
            If cboTaxType.Text = "GST" Then
                grd.Cell(grd.ActiveCell.Row, TPer).Text = dr("IGST").ToString
                If cboState.Text = GCompanyState Then
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = dr("CGST").ToString
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = dr("SGST").ToString

                    If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then

                        Dim Rate As Double

                        ' Sales returns use the sales rate and purchase returns the purchase rate.
                        ' Slab gets that rate with the HSN code and row only when the Slab cell
                        ' reads "True".
                        If VchType = "SalesReturn" Then Rate = grd.Cell(grd.ActiveCell.Row, SRat).Text
                        If VchType = "PurchaseReturn" Then Rate = grd.Cell(grd.ActiveCell.Row, PRate).Text

                        If grd.Cell(grd.ActiveCell.Row, Slb).Text = "True" Then Slab(dr("HSNCode").ToString, Rate, grd.ActiveCell.Row)
                    End If

                    If cboState.Text = "Kerala - 32" Then
                        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                            If cboBillType.Text = "NONE" Or cboBillType.Text = "GSTR1 B2CS" Then
                                Dim FC As Double = Val(grd.Cell(grd.ActiveCell.Row, TPer).Text)
                                If FC > 5 Then
                                    grd.Cell(grd.ActiveCell.Row, FCPer).Text = FloodCessPer
                                End If
                            End If
                        End If
                    End If

                Else
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = 0
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = dr("IGST").ToString
                    grd.Cell(grd.ActiveCell.Row, FCPer).Text = 0
                End If

                grd.Cell(grd.ActiveCell.Row, CSPer).Text = dr("Cess").ToString
                grd.Cell(grd.ActiveCell.Row, CCPer).Text = dr("CCess").ToString

            End If

            Dim _BType As String = ""
            ' For MNF batches under MultiBatchRate, stock is summed only over history rows at this
            ' batch's MRP.
            If MultiBatchRate = True And dr("BatchType").ToString = "MNF" Then _BType = " AND [MRP]=" & dr("MRP").ToString

            ' Balance is in minus out plus free in minus free out, rounded to GQtyRound places.
            ' For example, in 10, out 3, free in 2, free out 1 gives 8.
            lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & Replace(BatchCode, "'", "''") & "'" & _BType), GQtyRound).ToString(FixQFormat)
            ' The grid cell copies the formatted label text, so both show the same rounded figure.
            grd.Cell(grd.ActiveCell.Row, SOH).Text = lblSOH.Text

            ' Appends a row when the last row was filled, so an empty entry row always stays at
            ' the bottom.
            If grd.ActiveCell.Row = grd.Rows - 1 Then grd.Rows = grd.Rows + 1

            Calculation(grd.ActiveCell.Row)

            ' Moves focus to the serial number cell of the bottom entry row for the next item.
            grd.Cell(grd.Rows - 1, SNo).SetFocus()

            If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                If GSerialNo = True Then
                    ' For returns with serial numbers enabled, the serial combo is cleared and
                    ' refilled with this batch's serials in order, so no serials from the previous
                    ' batch remain.
                    Dim ds2 As DataSet = obj.ExcuteSelectQuery("SELECT [SID],[SerialNo] FROM [tblSerialNo] WHERE [BatchCode]='" & Replace(BatchCode, "'", "''") & "' ORDER BY [SerialNo]")
                    grd.ComboBox(SNr).Items.Clear()
                    For Each dr2 As DataRow In ds2.Tables(0).Rows
                        grd.ComboBox(SNr).Items.Add(dr2("SerialNo").ToString)
                    Next
                End If
            End If

            ' Marks that at least one batch record was found.
            flg = True
            ' Items without expiry get their expiry cell locked, and other items unlocked.
            If dr("Expiry").ToString = "False" Then grd.Cell(_index, EXD).Locked = True Else grd.Cell(_index, EXD).Locked = False

        Next

        ' For physical stock, lists the distinct active MNF combinations of this batch with MRP
        ' and/or expiry. For example, one batch held at two MRPs gives two rows and opens
        ' frmBatchRate for this row. A single combination writes the held expiry directly.
        If flg = True And VchType = "PhysicalStock" Then
            If MultiBatchRate = True Or GExpiry = True Then
                Dim _mrp As String = ""
                If MultiBatchRate = True Then _mrp = ",[MRP]"
                Dim _ExpDte As String = ""
                If GExpiry = True Then _ExpDte = ",[ExpDate]"
                Qry = "SELECT DISTINCT [BatchCode]" & _mrp & _ExpDte & " FROM [tblStockHistory] WHERE [BatchCode]='" & Replace(BatchCode, "'", "''") & "' AND [BatchType]='MNF' AND  [deActMBR] IS NULL GROUP BY [BatchCode]" & _mrp & _ExpDte & "" & ""
                Dim dtMR As DataTable = obj.GetDataTable(Qry, False)
                If dtMR.Rows.Count > 1 Then
                    frmBatchRate.Search(Me, _index)
                    frmBatchRate.LoadWindow(BatchCode)
                    frmBatchRate.MdiParent = Me.MdiParent
                    frmBatchRate.Show()
                    frmBatchRate.Activate()
                Else
                    If GExpiry = True Then grd.Cell(_index, EXD).Text = _expDate
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Under GST, a party in the company's state shows the CGST/SGST columns and hides IGST, and
    ''' any other state does the reverse. Every data row then rereads its item's rates by ItemID and
    ''' recomputes. With any other tax type nothing changes.
    ''' </summary>
    Private Sub cboState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged

        If cboState.Text = GCompanyState Then
            If cboTaxType.Text = "GST" Then
                grd.Column(CPer).Visible = True
                grd.Column(CAmt).Visible = True
                grd.Column(SPer).Visible = True
                grd.Column(SAmt).Visible = True
                grd.Column(IPer).Visible = False
                grd.Column(IAmt).Visible = False
                For i = 1 To grd.Rows - 2
                    ' A row with an empty item id gives Val 0 and finds no item, so its
                    ' percentages stay as they were, yet Calculation still runs for it.
                    Dim Qry As String = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                    Dim ds As DataSet = obj.ExcuteSelectQuery(Qry)
                    For Each dr As DataRow In ds.Tables(0).Rows
                        grd.Cell(i, CPer).Text = Val(dr("CGST")).ToString
                        grd.Cell(i, SPer).Text = Val(dr("SGST")).ToString
                        grd.Cell(i, IPer).Text = 0
                    Next
                    Calculation(i)
                Next
            End If
        Else
            If cboTaxType.Text = "GST" Then
                grd.Column(CPer).Visible = False
                grd.Column(CAmt).Visible = False
                grd.Column(SPer).Visible = False
                grd.Column(SAmt).Visible = False
                grd.Column(IPer).Visible = True
                grd.Column(IAmt).Visible = True
                For i = 1 To grd.Rows - 2
                    Dim Qry As String = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                    Dim ds As DataSet = obj.ExcuteSelectQuery(Qry)
                    For Each dr As DataRow In ds.Tables(0).Rows
                        grd.Cell(i, CPer).Text = 0
                        grd.Cell(i, SPer).Text = 0
                        grd.Cell(i, IPer).Text = Val(dr("IGST")).ToString
                    Next
                    Calculation(i)
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the party name and id, then copies the ledger's state, GSTIN, address and mobile number
    ''' into the form. It then updates the supply label and bill type and, for new entries, the
    ''' balances.
    ''' </summary>
    Public Sub LedgerLoad(ByVal LID As Integer, ByVal LName As String)

        txtParty.Text = LName
        txtParty.Tag = LID

        ' Reads the id back from Tag, which was just set from LID.
        Dim Qry As String = "SELECT [LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[CreditLimit],[CreditDays],[Address],[MobileNo],[GSTIN],[State]  FROM [tblLedger] WHERE [LedgerID]=" & Val(txtParty.Tag)

        Dim ds As DataSet = obj.ExcuteSelectQuery(Qry)

        For Each dr As DataRow In ds.Tables(0).Rows
            cboState.Text = dr("State").ToString
            PartyGSTIN = dr("GSTIN").ToString
            txtAddress.Text = dr("Address").ToString
            txtMobileNo.Text = dr("MobileNo").ToString
            txtPartyGSTIN.Text = dr("GSTIN").ToString
        Next

        If GCompanyState <> cboState.Text Then
            lblSupply.Text = "INTERSTATE"
        Else
            lblSupply.Text = "INTRASTATE"
        End If

        ' Runs after the party's state and PartyGSTIN are set, so it sees the new party's values.
        BillType()

        ' Only for new entries: the previous balance is debits minus credits on this ledger. The
        ' current balance equals the bill total on Credit and is 0 for any other payment mode.
        If EditMode = False Then
            Qry = "SELECT (SUM([AmountD])-SUM([AmountC])) AS Balance FROM [tblAccounts] WHERE [DrLID]=" & Val(txtParty.Tag)
            lblPrevBalance.Text = Val(obj.GetValue(Qry))
            If cboMOP.Text = "Credit" Then
                lblCurrBalance.Text = Val(lblTotal.Text)
            Else
                lblCurrBalance.Text = "0"
            End If
        End If

    End Sub

    ''' <summary>
    ''' With AdvancedSearch on, a letter or digit typed in the item code column opens item search
    ''' seeded with that key. With BarCode on, a space in the batch code column opens batch search.
    ''' Any exception is discarded and the grid is left as it was.
    ''' </summary>
    Private Sub grd_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grd.KeyPress
        Try
            If AdvancedSearch = True Then
                If grd.ActiveCell.Col = ICo Then
                    If Char.IsLetterOrDigit(e.KeyChar) Then
                        frmItemSearch.MdiParent = MdiParent
                        frmItemSearch.Search(e.KeyChar, Me, "StockJournal")
                        frmItemSearch.Show()
                        frmItemSearch.Activate()
                    End If
                End If
            End If
            If BarCode = True Then
                If grd.ActiveCell.Col = BCo Then
                    If e.KeyChar = " " Then
                        frmBatchSearch.MdiParent = MdiParent
                        frmBatchSearch.Search(e.KeyChar, Me, "StockJournal")
                        frmBatchSearch.Show()
                        frmBatchSearch.Activate()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' "&lt;NONE&gt;" zeroes every tax percentage and marks HSN "&lt;NONE&gt;". Otherwise each row
    ''' rereads its item, but only "GST" writes values, so other tax types leave the cells
    ''' unchanged. Every row is recomputed and BillType runs once at the end.
    ''' </summary>
    Private Sub cboTaxType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxType.SelectedIndexChanged

        For i = 1 To grd.Rows - 2
            If cboTaxType.Text = "<NONE>" Then
                grd.Cell(i, CPer).Text = 0
                grd.Cell(i, SPer).Text = 0
                grd.Cell(i, IPer).Text = 0
                grd.Cell(i, CSPer).Text = 0
                grd.Cell(i, FCPer).Text = 0
                grd.Cell(i, CCPer).Text = 0
                grd.Cell(i, TPer).Text = 0
                grd.Cell(i, HSN).Text = "<NONE>"
            Else
                Dim Qry As String = "SELECT [HSNCode],[IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [tblItemMaster].[ItemID]=" & Val(grd.Cell(i, IId).Text)
                Dim ds As DataSet = obj.ExcuteSelectQuery(Qry)
                For Each dr As DataRow In ds.Tables(0).Rows
                    If cboTaxType.Text = "GST" Then
                        grd.Cell(i, HSN).Text = dr("HSNCode").ToString
                        grd.Cell(i, TPer).Text = dr("IGST").ToString
                        If cboState.Text = GCompanyState Then
                            grd.Cell(i, IPer).Text = 0
                            grd.Cell(i, CPer).Text = Val(dr("CGST")).ToString
                            grd.Cell(i, SPer).Text = Val(dr("SGST")).ToString
                        Else
                            grd.Cell(i, IPer).Text = Val(dr("IGST")).ToString
                            grd.Cell(i, CPer).Text = 0
                            grd.Cell(i, SPer).Text = 0
                            grd.Cell(i, FCPer).Text = 0
                        End If
                        grd.Cell(i, CSPer).Text = Val(dr("Cess")).ToString
                        grd.Cell(i, CCPer).Text = dr("CCess").ToString
                    End If
                Next
            End If
            Calculation(i)
        Next

        BillType()

    End Sub

    ''' <summary>
    ''' Opens the item master for the double-clicked item name. Rows with no item id are ignored.
    ''' </summary>
    Private Sub grd_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick

        If grd.ActiveCell.Col = INa Then
            Dim ItemId As Integer = Val(grd.Cell(grd.ActiveCell.Row, IId).Text)
            If ItemId = 0 Then Exit Sub
            frmItem.LoadWindow(True, ItemId, True, Me)
            frmItem.MdiParent = frmMain
            frmItem.Show()
            frmItem.Activate()
        End If

    End Sub

    ''' <summary>
    ''' Toggles RatePerCal and shows or hides the SRP and MEP columns together to match it.
    ''' </summary>
    Private Sub btnRateAutoCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRateAutoCal.Click

        If RatePerCal = True Then
            RatePerCal = False
        Else
            RatePerCal = True
        End If
        grd.Column(SRP).Visible = RatePerCal
        grd.Column(MEP).Visible = RatePerCal

    End Sub

    ''' <summary>
    ''' With barcode entry on, every activation puts focus back on the batch code cell of the bottom
    ''' entry row.
    ''' </summary>
    Private Sub frmStockJournal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If BarCode = True Then
            grd.Cell(grd.Rows - 1, BCo).SetFocus()
        End If

    End Sub

    Private Sub cboBillType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBillType.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clearing the party resets the state to the company's own state and clears PartyGSTIN. The
    ''' supply label is then recomputed before BillType runs.
    ''' </summary>
    Private Sub txtParty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParty.TextChanged
        If txtParty.Text = "" Then
            cboState.Text = GCompanyState
            PartyGSTIN = ""
            If GCompanyState <> cboState.Text Then
                lblSupply.Text = "INTERSTATE"
            Else
                lblSupply.Text = "INTRASTATE"
            End If
            BillType()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a background thread and only fills dtSalesMan and dtLedger; it does not touch any
    ''' controls. Ledgers are customers for sales returns and suppliers otherwise, plus any ledger
    ''' with CS set to 'True'.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork

        dtSalesMan = obj.GetDataTable("SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True' AND [Designation]='SALES MAN'")
        If VchType = "SalesReturn" Then
            dtLedger = obj.GetDataTable("SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='CUSTOMER' OR [CS]='True'")
        Else
            dtLedger = obj.GetDataTable("SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='SUPPLIER' OR [CS]='True'")
        End If

    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted

        Try
            ' A worker error is reported, and the printer list is still filled afterwards.
            If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        Catch ex As Exception

        End Try

        For Each PrinterName As String In PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(PrinterName)
        Next

    End Sub

    ''' <summary>
    ''' Fills the salesman combo once, guarded by flgSalesManLoad. The flag is set only when the
    ''' table has rows, so an empty table lets later calls retry. In edit mode the current text is
    ''' assigned again to pick the matching entry. New entries select the first salesman, then the
    ''' one saved in the registry if any.
    ''' </summary>
    Public Sub SalesManLoad()

        If flgSalesManLoad = False Then
            For Each dr As DataRow In dtSalesMan.Rows
                cboSalesMan.Items.Add(New ValueDescriptionPair(dr("EmpID").ToString, dr("EmpCode").ToString))
            Next
        End If

        If dtSalesMan.Rows.Count > 0 Then
            flgSalesManLoad = True
            If EditMode = True Then
                Dim _SearchCode As String = cboSalesMan.Text
                If _SearchCode.Trim = "" Then Exit Sub
                cboSalesMan.Text = _SearchCode
            Else
                cboSalesMan.SelectedIndex = 0
                Dim _CIL As String = GetRegValue("StockJournalWindow", "SalesMan")
                If _CIL <> "" Then cboSalesMan.Text = _CIL
            End If
        End If

    End Sub

    ''' <summary>
    ''' Delegates to SalesManLoad, whose flag makes repeated calls add no duplicates.
    ''' </summary>
    Private Sub cboSalesMan_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        SalesManLoad()
    End Sub

    ''' <summary>
    ''' On Enter with a non-empty number, finds a Sales, POS or PettySales invoice with that number.
    ''' If several match, the last row's id is used, and when none is found nothing loads.
    ''' </summary>
    Private Sub txtRInvNo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRInvNo.KeyUp
        If txtRInvNo.Text.Trim = "" Then Exit Sub
        If e.KeyCode = Keys.Enter Then
            Dim InvId As Integer = 0
            Dim dt As DataTable = obj.GetDataTable("SELECT [InvId] FROM [tblSales] WHERE ([VchType]='Sales' OR [VchType]='POS' OR [VchType]='PettySales') AND [InvNo] = '" & Replace(txtRInvNo.Text, "'", "''") & "'", False)
            For Each dr As DataRow In dt.Rows
                InvId = Val(dr("InvID"))
            Next
            If InvId = 0 Then Exit Sub
            LoadInvoice(InvId)
        End If

    End Sub

    ''' <summary>
    ''' Counts ticks and retries filling the salesman list at ticks 1, 3, 5, 10, 20, 40 and 55, but
    ''' only while data has arrived and the list is unfilled. The timer stops at tick 60.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick

        interval = interval + 1
        If interval = 1 Or interval = 3 Or interval = 5 Or interval = 10 Or interval = 20 Or interval = 40 Or interval = 55 Then
            If dtSalesMan.Rows.Count > 0 AndAlso Not flgSalesManLoad Then SalesManLoad()
        End If
        If interval = 60 Then timer.Stop()

    End Sub

End Class
