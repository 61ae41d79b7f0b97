' Handles the sales form's batch and party loading and several control events that change the grid
' or the party fields. BatchLoad fills the grid's active row from a batch joined to its item
' master record. It sets tax percentages from the tax type and the party's state, and reads the
' batch balance from the stock history. After a load it may open a rate picker when more than one
' MRP or expiry group of the batch has stock, apply a price list, list serial numbers and update
' the pole display. LedgerLoad fills the party details, the pending order and quotation lists, and
' the balances. The state, price-list and invoice-discount handlers loop over grid rows 1 to
' Rows-2, leaving the last row as the blank entry row that BatchLoad appends, and rerun
' Calculation on each changed row so the totals stay in step.
Imports Trader.mdlMain
Imports FlexCell.Grid
Imports FlexCell
Imports Trader.cls
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Net.Mime.MediaTypeNames

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

#Region "Batch Load"
    ''' <summary>
    ''' Loads the batch matching BatchCode into the grid's active row. With WMFlag set, the quantity
    ''' comes from Wt. Otherwise it starts at 1, unless a weighed non-PCS batch is read from the
    ''' serial port. A blank code returns at once. For an unknown code the loop never runs, Flag
    ''' stays False and none of the follow-up steps run.
    ''' </summary>
    Sub BatchLoad(BatchCode As String, Optional WMFlag As Boolean = False, Optional Wt As String = "1")

        If BatchCode.Trim = "" Then Exit Sub

        Dim VType As String = "STOCK ITEM"
        If VchType = "Service" Then VType = "SERVICE"

        Dim dsBatch As New DataSet, Cl As Integer, Sql As String, Expiry As String = "", ItemId As Integer, Flag As Boolean

        ' Joins the batch with its item master row. If several batches share the code, each match
        ' overwrites the same active row and the last one wins. Single quotes are doubled so that
        ' a code such as O'B stays inside the SQL string literal.
        Sql = "SELECT [tblBatch].[BatchId],[tblBatch].[BatchType],[tblBatch].[BatchCode],[tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[HSNCode],[tblBatch].[PRate],[tblBatch].[SRate],[tblBatch].[MRP],[tblBatch].[CRate],[tblBatch].[ExpDate],[tblItemMaster].[SIncl] " & _
            " ,[tblItemMaster].[IGST],[tblItemMaster].[CGST],[tblItemMaster].[SGST],[tblItemMaster].[Cess],[tblItemMaster].[CCess],[tblItemMaster].[Description],[tblItemMaster].[Expiry],[tblItemMaster].[Slab],[tblItemMaster].[ROL],[tblItemMaster].[ItemType],[tblItemMaster].[Unit],[tblBatch].[Active],[tblItemMaster].[Active] AS [iActive],[tblItemMaster].[Category] " & _
            " FROM [tblBatch],[tblItemMaster] WHERE [tblBatch].[ItemID]=[tblItemMaster].[ItemID] AND [tblBatch].[BatchCode]='" & BatchCode.Replace("'", "''") & "'"
        dsBatch = obj.ExcuteSelectQuery(Sql)
        For Each Row As DataRow In dsBatch.Tables(0).Rows

            ' A deactivated batch or item stops the load before that row's cells are written, so
            ' the grid row keeps whatever it held.
            If Row("Active").ToString() <> "True" Then MsgBox("This Batch is deactivated") : Exit Sub
            If Row("iActive").ToString() <> "True" Then MsgBox("This Item is deactivated") : Exit Sub

            grd.Cell(grd.ActiveCell.Row, BId).Text = Row("BatchId").ToString()
            grd.Cell(grd.ActiveCell.Row, IId).Text = Row("ItemID").ToString()
            grd.Cell(grd.ActiveCell.Row, ICo).Text = Row("ItemCode").ToString()
            grd.Cell(grd.ActiveCell.Row, INa).Text = Row("ItemName").ToString()
            grd.Cell(grd.ActiveCell.Row, MRP).Text = Row("MRP").ToString()
            grd.Cell(grd.ActiveCell.Row, prt).Text = Row("PRate").ToString()
            grd.Cell(grd.ActiveCell.Row, Rat).Text = Row("SRate").ToString()
            grd.Cell(grd.ActiveCell.Row, CRat).Text = Row("CRate").ToString()
            grd.Cell(grd.ActiveCell.Row, taxInc).Text = Row("SIncl").ToString()
            grd.Cell(grd.ActiveCell.Row, BCT).Text = Row("BatchType").ToString()
            grd.Cell(grd.ActiveCell.Row, HSN).Text = Row("HSNCode").ToString()
            grd.Cell(grd.ActiveCell.Row, Des).Text = Row("Description").ToString()
            grd.Cell(grd.ActiveCell.Row, Exp).Text = Row("Expiry").ToString()
            grd.Cell(grd.ActiveCell.Row, Slb).Text = Row("Slab").ToString()
            grd.Cell(grd.ActiveCell.Row, ItTp).Text = Row("ItemType").ToString()
            grd.Cell(grd.ActiveCell.Row, ROL).Text = Row("ROL").ToString()
            grd.Cell(grd.ActiveCell.Row, Cat).Text = Row("Category").ToString()
            grd.Cell(grd.ActiveCell.Row, unt).Text = Row("Unit").ToString()
            ItemId = Val(Row("ItemID"))

            ' All four tax percentages are zeroed first, so a non-GST tax type leaves no rate from
            ' an item previously loaded into this row.
            grd.Cell(grd.ActiveCell.Row, IPer).Text = CStr(0)
            grd.Cell(grd.ActiveCell.Row, CPer).Text = CStr(0)
            grd.Cell(grd.ActiveCell.Row, SPer).Text = CStr(0)
            grd.Cell(grd.ActiveCell.Row, TPer).Text = CStr(0)

            ' Under GST, TPer always receives the full IGST rate. A party in the company's own
            ' state gets the item's CGST and SGST split. Any other state gets the whole IGST in
            ' IPer.
            If cboTaxType.Text = "GST" Then

                grd.Cell(grd.ActiveCell.Row, TPer).Text = Row("IGST").ToString

                If cboState.Text = GCompanyState Then
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = CStr(0)
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = Row("CGST").ToString
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = Row("SGST").ToString
                    ' Slab rows are passed to Slab with the HSN code and selling rate only in the
                    ' same-state branch. Interstate rows never call it.
                    If grd.Cell(grd.ActiveCell.Row, Slb).Text = "True" Then Slab(Row("HSNCode").ToString, Val(Row("SRate")), grd.ActiveCell.Row)
                Else
                    grd.Cell(grd.ActiveCell.Row, IPer).Text = Row("IGST").ToString
                    grd.Cell(grd.ActiveCell.Row, CPer).Text = CStr(0)
                    grd.Cell(grd.ActiveCell.Row, SPer).Text = CStr(0)
                End If

                ' Cess percentages are set for both same-state and interstate parties, and only
                ' when the tax type is GST.
                grd.Cell(grd.ActiveCell.Row, CSPer).Text = Row("Cess").ToString
                grd.Cell(grd.ActiveCell.Row, CCPer).Text = Row("CCess").ToString

            End If

            Dim Wh As String = ""
            ' With multiple batch rates on, an MNF batch's balance is limited to stock recorded at
            ' this MRP. For example, a batch with stock at MRP 50 and 55 reports only the MRP 50
            ' stock when the loaded MRP is 50.
            If MultiBatchRate = True And Row("BatchType").ToString = "MNF" Then Wh = " AND [MRP]=" & Row("MRP").ToString

            ' Balance is inward minus outward plus free inward minus free outward, rounded to
            ' GQtyRound places. For example, in 10, out 3, free in 2 and free out 1 give 8. The
            ' same text goes to the label and to the row's SOH cell.
            lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & BatchCode.Replace("'", "''") & "'" & Wh), GQtyRound).ToString(FixQFormat)
            grd.Cell(grd.ActiveCell.Row, SOH).Text = lblSOH.Text

            ' Expiry is only captured here. It reaches the grid later, and only when there is no
            ' choice of MRP or expiry groups to make.
            If GExpiry = True Then Expiry = Row("ExpDate").ToString
            grd.Cell(grd.ActiveCell.Row, Qty).Text = CStr(1)

            Cl = grd.ActiveCell.Row

            'Fixed Weight Scanning Barcode Program 
            If WMFlag = True Then grd.Cell(grd.ActiveCell.Row, Qty).Text = CStr(Val(Wt))

            ' The serial-port read applies only when no fixed weight was passed, so a scanned
            ' weight always takes precedence.
            If WMFlag = False And GWSWithoutBarcode = True And Row("BatchType").ToString = "WS" And Row("Unit").ToString <> "PCS" Then grd.Cell(grd.ActiveCell.Row, Qty).Text = CStr(Val(ReadSerialData(GWSPort)))

            ' Loading into the last row appends a fresh blank row so entry can continue. Loading
            ' into an earlier row leaves the row count unchanged.
            If grd.ActiveCell.Row = (grd.Rows - 1) Then grd.Rows = grd.Rows + 1

            ' Runs after the quantity is final, so the row's amounts use the weighed or scanned
            ' quantity rather than the default 1.
            Calculation(grd.ActiveCell.Row)

            ' Focus moves to the new blank row's first column or stays on the loaded row. Cl keeps
            ' the loaded row because ActiveCell changes after SetFocus.
            If GFocustoNextRow = True Then
                grd.Cell(grd.Rows - 1, SNo).SetFocus()
            Else
                grd.Cell(Cl, CRat).SetFocus()
            End If

            ' Marks that at least one batch row was loaded, which gates every step after the loop.
            Flag = True

            ' Rows for items not tracked by expiry get their expiry cell locked, and other rows
            ' unlocked. Cl is the loaded row, as focus may have moved to the blank row.
            If Row("Expiry").ToString = "False" Then grd.Cell(Cl, EXD).Locked = True Else grd.Cell(Cl, EXD).Locked = False

        Next

        If Flag = True Then

            ' The picker check runs only when MRP or expiry can split a batch into distinct
            ' groups.
            If MultiBatchRate = True Or GExpiry = True Then

                ' The same column fragments are appended to both the SELECT and the GROUP BY, so
                ' each result row is one distinct MRP and/or expiry group.
                Dim MrpCol As String = ""
                If MultiBatchRate = True Then MrpCol = ",[MRP]"

                Dim ExpCol As String = ""
                If GExpiry = True Then ExpCol = ",[ExpDate]"

                Dim HSQty As String
                HSQty = ""
                ' Unless negative stock is to be shown, groups whose inward minus outward is zero
                ' or less are dropped. Unlike the balance above, free quantities are not counted
                ' here.
                If GShowMBRNegativeStock = False Then HSQty = " HAVING SUM([QtyIN]- [QtyOut])>0"

                Sql = "SELECT DISTINCT [BatchCode]" & MrpCol & ExpCol & " FROM [tblStockHistory] WHERE [BatchCode]='" & BatchCode.Replace("'", "''") & "' AND [BatchType]='MNF' AND ([deActMBR] IS NULL OR [deActMBR]='False') GROUP BY [BatchCode]" & MrpCol & ExpCol & HSQty

                Dim dt As DataTable = obj.GetDataTable(Sql, False)

                ' With two or more stocked groups, the user chooses one in frmBatchRate, which is
                ' given this form and row Cl before the batch code is loaded. With one group or
                ' none, the captured expiry is written directly.
                If dt.Rows.Count > 1 Then
                    My.Forms.frmBatchRate.Search(Me, Cl)
                    My.Forms.frmBatchRate.LoadWindow(BatchCode)
                    My.Forms.frmBatchRate.MdiParent = Me.MdiParent
                    My.Forms.frmBatchRate.Show()
                    My.Forms.frmBatchRate.Activate()
                Else
                    If GExpiry = True Then
                        grd.Cell(Cl, EXD).Text = Expiry
                    End If
                End If
            End If

            If GPriceList = True Then
                PriceListBatchLoad(Cl, ItemId)
            End If

            If GSerialNo = True Then

                Dim DsSerialNo As DataSet
                ' Lists only serial numbers of this item and batch whose inward minus outward is
                ' above zero. The column's drop-down is cleared first, so it holds only this
                ' batch's serials.
                DsSerialNo = obj.ExcuteSelectQuery("SELECT DISTINCT [SerialNo] FROM [tblStockHistory] WHERE [ItemId]=" & ItemId & " AND [BatchCode]='" & BatchCode.Replace("'", "''") & "'  GROUP BY [SerialNo] HAVING SUM([QtyIN]-[QtyOut])>0")
                grd.ComboBox(SNr).Items.Clear()
                For Each Row As DataRow In DsSerialNo.Tables(0).Rows
                    grd.ComboBox(SNr).Items.Add(Row("SerialNo").ToString)
                Next

            End If

            If GPoleDisplay = True Then

                ' Builds a 40-character line. The item name is padded with spaces and cut to 20
                ' characters, then rate, "Rs Total" and the bill total are appended and the whole
                ' line is padded and cut to 40. A long rate or total is truncated at the end.
                Dim PString As String = grd.Cell(Cl, INa).Text & "                         "
                PString = PString.Substring(0, 20)
                PString = PString & Val(grd.Cell(Cl, Rat).Text).ToString() & "Rs Total " & Val(lblTotal.Text).ToString() & "                         "
                PString = PString.Substring(0, 40)

                PoleDisplay(PString)
                ' Lets pending window messages run after the display is written.
                System.Windows.Forms.Application.DoEvents()

            End If

        End If

    End Sub

#End Region

    Private Sub cboPrinter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        ' Stores the chosen printer in the user's saved settings under SalesWindow, so the choice
        ' is kept between sessions.
        SaveSetting("BRARIMEX", "SalesWindow", "Printer", cboPrinter.Text)
    End Sub

    Private Sub cboState_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboState.SelectedIndexChanged

        ' Under GST, a same-state party shows the CGST and SGST columns and hides IGST, and other
        ' states do the reverse. Each entered row's percentages are then reloaded from the item
        ' master. Non-GST tax types change nothing here.
        If cboState.Text = GCompanyState Then

            If cboTaxType.Text = "GST" Then

                grd.Column(CPer).Visible = True
                grd.Column(CAmt).Visible = True
                grd.Column(SPer).Visible = True
                grd.Column(SAmt).Visible = True
                grd.Column(IPer).Visible = False
                grd.Column(IAmt).Visible = False

                ' Rows start at 1 and stop before the last row, which stays the blank entry row.
                ' If no master row matches, the percentages stay as they were but Calculation
                ' still runs.
                For Cl As Integer = 1 To grd.Rows - 2

                    Dim dsItem As DataSet, Sql As String

                    Sql = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(Cl, IId).Text)

                    dsItem = obj.ExcuteSelectQuery(Sql)

                    ' Zeroes IGST on each row, so the same-state split never also carries an
                    ' interstate rate.
                    For Each Row As DataRow In dsItem.Tables(0).Rows
                        grd.Cell(Cl, CPer).Text = Val(Row("CGST")).ToString
                        grd.Cell(Cl, SPer).Text = Val(Row("SGST")).ToString
                        grd.Cell(Cl, IPer).Text = CStr(0)
                    Next

                    Calculation(Cl)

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

                For Cl As Integer = 1 To grd.Rows - 2

                    Dim dsItem As DataSet, Sql As String

                    Sql = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(Cl, IId).Text)

                    dsItem = obj.ExcuteSelectQuery(Sql)

                    ' Mirror of the same-state branch: CGST and SGST are zeroed and the whole IGST
                    ' rate is applied before recalculating.
                    For Each Row As DataRow In dsItem.Tables(0).Rows
                        grd.Cell(Cl, CPer).Text = CStr(0)
                        grd.Cell(Cl, SPer).Text = CStr(0)
                        grd.Cell(Cl, IPer).Text = Val(Row("IGST")).ToString
                    Next

                    Calculation(Cl)

                Next

            End If

        End If

    End Sub

#Region "Ledger Load"
    ''' <summary>
    ''' Sets the party name and ID before the iLoad check, so they are kept even when the rest of
    ''' the load is skipped. Otherwise it fills party details, supply type, pending orders,
    ''' quotations and balances.
    ''' </summary>
    Sub LedgerLoad(LID As Integer, LName As String)

        txtParty.Text = LName
        txtParty.Tag = LID

        If iLoad Then Exit Sub

        Dim sql As String, Avg As Double

        sql = "SELECT [LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[CreditLimit],[CreditDays],[DiscountPer],[Address],[MobileNo],[GSTIN],[State],[PriceList] " & _
        " FROM [tblLedger] WHERE [LedgerID]=" & Val(txtParty.Tag)

        Dim ds As DataSet

        ds = obj.ExcuteSelectQuery(sql)

        For Each Row As DataRow In ds.Tables(0).Rows
            cboState.Text = Row("State").ToString
            PartyGSTIN = Row("GSTIN").ToString

            ' A zero party discount leaves the discount fields as they were, so it does not clear
            ' a discount that is already set.
            If Val(Row("DiscountPer")) <> 0 Then
                txtDisPer.Text = Val(Row("DiscountPer"))
                chkPartyDiscount.Checked = True
                lblPartyDisPer.Text = Val(Row("DiscountPer"))
            End If

            cboPriceList.Text = Row("PriceList").ToString
            txtAddress.Text = Row("Address").ToString
            txtMobileNo.Text = Row("MobileNo").ToString
            CreditLimit = Row("CreditLimit").ToString
            txtPartyGSTIN.Text = Row("GSTIN").ToString
        Next

        ' Compares the company state with the party state that was just set from the ledger. A
        ' ledger with no row leaves cboState unchanged.
        If GCompanyState <> cboState.Text Then
            lblSupply.Text = "INTERSTATE"
        Else
            lblSupply.Text = "INTRASTATE"
        End If

        BillType()

        If GOrderProcessing = True Then
            ' The order list is rebuilt only while SOP is False, so a load from an order already
            ' in progress does not reset it.
            If SOP = False Then
                sql = "SELECT [InvId],[InvNo],[InvDate] FROM [tblSales] WHERE [Processed]='False' AND [VchType]='SalesOrder' AND [LedgerId]=" & Val(txtParty.Tag)
                Dim DtSO As DataTable
                DtSO = obj.GetDataTable(sql, False)
                cboSalesOrder.Items.Clear()
                ' Index 0 is a "<NONE>" entry with value 0 and is selected by default. The
                ' quotation handler ignores this entry by its text.
                cboSalesOrder.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                For Each Row As DataRow In DtSO.Rows
                    cboSalesOrder.Items.Add(New ValueDescriptionPair(Row("InvId").ToString, "Vch No :" & Row("InvNo").ToString & " Date :" & CDate(Row("InvDate")).ToString("dd-MMM-yyyy")))
                Next
                cboSalesOrder.SelectedIndex = 0
            End If
        End If

        If GQuotationProcessing = True Then
            ' cboQuotation's handler sets QOP to True before LoadData, so later calls here keep
            ' the quotation list untouched.
            If QOP = False Then
                sql = "SELECT [InvId],[InvNo],[InvDate] FROM [tblSales] WHERE [Processed]='False' AND [VchType]='Quotation' AND [LedgerId]=" & Val(txtParty.Tag)
                Dim DtQ As DataTable
                DtQ = obj.GetDataTable(sql, False)
                cboQuotation.Items.Clear()
                cboQuotation.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                For Each Row As DataRow In DtQ.Rows
                    cboQuotation.Items.Add(New ValueDescriptionPair(Row("InvId").ToString, "Vch No :" & Row("InvNo").ToString & " Date :" & CDate(Row("InvDate")).ToString("dd-MMM-yyyy")))
                Next
                cboQuotation.SelectedIndex = 0
            End If
        End If

        If EditMode = False Then

            ' For new vouchers only, the previous balance is debit minus credit over all the
            ' party's entries. The current balance equals the bill total on credit sales and 0
            ' otherwise.
            sql = "SELECT (SUM([AmountD])-SUM([AmountC])) AS Balance FROM [tblAccounts] WHERE [DrLID]=" & Val(txtParty.Tag)

            lblPrevBalance.Text = Val(obj.GetValue(sql))

            If cboMOP.Text = "Credit" Then
                lblCurrBalance.Text = Val(lblTotal.Text)
            Else
                lblCurrBalance.Text = CStr(0)
            End If

        End If

        ' The same sum is limited to the financial-year start up to the login date. A positive
        ' result shows as Dr and a negative one as Cr, using the absolute value. For example,
        ' -1500 gives "1500.00 Cr", and zero leaves the label empty.
        Avg = obj.GetAmount("SELECT SUM([AmountD])-SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [DrLID]=" & Val(txtParty.Tag) & " AND [TrDate] BETWEEN '" & FyStartDate & "' AND '" & LoginDate & "'")

        If Avg > 0 Then
            lblLedgerBalance.Text = Math.Abs(Avg).ToString("0.00") & " Dr"
        ElseIf Avg < 0 Then
            lblLedgerBalance.Text = Math.Abs(Avg).ToString("0.00") & " Cr"
        Else
            lblLedgerBalance.Text = ""
        End If

    End Sub
#End Region

    Private Sub grd_KeyPress(Sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles grd.KeyPress

        Try

            ' In advanced search with barcode mode off, a letter or digit typed in the item-code
            ' column opens the item search seeded with that key.
            If AdvancedSearch = True Then
                If grd.ActiveCell.Col = ICo Then
                    If Char.IsLetterOrDigit(e.KeyChar) Then
                        If BarCode = False Then
                            With My.Forms.frmItemSearch
                                .MdiParent = Me.MdiParent
                                .Search(e.KeyChar, Me, "Sales")
                                .Show()
                                .Activate()
                            End With
                        End If
                    End If
                End If
            End If

            ' In barcode mode, a space in the batch-code column opens the batch search instead.
            If BarCode = True Then
                If grd.ActiveCell.Col = BCo Then
                    If e.KeyChar = " " Then
                        With My.Forms.frmBatchSearch
                            .MdiParent = Me.MdiParent
                            .Search(e.KeyChar, Me, "Sales")
                            .Show()
                            .Activate()
                        End With
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboPriceList_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboPriceList.SelectedIndexChanged

        ' Runs only when price lists are on. "<NONE>" restores each row's selling rate from its
        ' batch in barcode mode, or from its item master otherwise, then recalculates. Any other
        ' list is applied per row through PriceListBatchLoad or PriceListLoad.
        If GPriceList = True Then

            If BarCode = True Then

                If cboPriceList.Text = "<NONE>" Then

                    For Cl As Integer = 1 To grd.Rows - 2

                        Dim Dt As DataTable

                        Dt = obj.GetDataTable("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='" & Replace(grd.Cell(Cl, BCo).Text, "'", "''") & "'", False)

                        For Each Row As DataRow In Dt.Rows
                            grd.Cell(Cl, Rat).Text = Row("SRate").ToString
                        Next

                        Calculation(Cl)
                    Next

                Else

                    For Cl As Integer = 1 To grd.Rows - 2
                        Dim ItemId As Integer = Val(grd.Cell(Cl, IId).Text)
                        PriceListBatchLoad(Cl, ItemId)
                    Next

                End If

            Else

                If cboPriceList.Text = "<NONE>" Then

                    For cl As Integer = 1 To grd.Rows - 2
                        Dim dtItem As DataTable
                        dtItem = obj.GetDataTable("SELECT [SRate] FROM [tblItemMaster] WHERE [ItemID]='" & Replace(grd.Cell(cl, IId).Text, "'", "''") & "'", False)
                        For Each Row As DataRow In dtItem.Rows
                            grd.Cell(cl, Rat).Text = Row("SRate").ToString
                        Next

                        Calculation(cl)

                    Next

                Else

                    For cl As Integer = 1 To grd.Rows - 2
                        Dim ItemId As Integer = Val(grd.Cell(cl, IId).Text)
                        PriceListLoad(cl, ItemId)
                    Next

                End If

            End If

        End If

    End Sub

    Private Sub cboMOP_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboMOP.SelectedIndexChanged
        ' The quick receipt box and its label are shown only for credit sales.
        If cboMOP.Text = "Credit" Then
            txtQuickReceipt.Visible = True
            lblQuickReceipt.Visible = True
        Else
            txtQuickReceipt.Visible = False
            lblQuickReceipt.Visible = False
        End If
    End Sub

    Private Sub txtInvDiscount_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtInvDiscount.KeyUp

        Dim InvDisPer As Double

        ' A zero gross amount returns before the division.
        If Val(lblGrossAmt.Text) = 0 Then Exit Sub
        ' Turns the discount amount into a percentage of the gross. For example, 50 on a gross of
        ' 1000 gives 5.00. Every entered row gets that percentage, then CalculateDisPer and
        ' Calculation.
        InvDisPer = Math.Round(Val(txtInvDiscount.Text) * 100 / Val(lblGrossAmt.Text), 2).ToString("0.00")
        txtInvDisPer.Text = InvDisPer

        For Cl As Integer = 1 To grd.Rows - 2
            grd.Cell(Cl, DisPer).Text = InvDisPer
            CalculateDisPer(Cl)
            Calculation(Cl)
        Next

    End Sub

    Private Sub txtParty_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtParty.KeyPress

        ' When GPartySearch is True the handler returns at once. Otherwise a letter or digit opens
        ' the customer search seeded with that key.
        If GPartySearch = True Then Exit Sub

        If Char.IsLetterOrDigit(e.KeyChar) = True Then
            If e.KeyChar <> " " Then
                With My.Forms.frmPartySearch
                    .MdiParent = Me.MdiParent
                    .LoadWindow("Customer")
                    .Search(e.KeyChar, Me)
                    .Show()
                    .Activate()
                End With
            End If
        End If

    End Sub

    Private Sub cboQuotation_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboQuotation.SelectedIndexChanged

        If cboQuotation.Text = "<NONE>" Then Exit Sub
        QOP = True
        ' The selected pair's value holds the voucher ID, which LoadData receives after QOP is
        ' set.
        LoadData(CInt(CType(cboQuotation.SelectedItem, ValueDescriptionPair).Value))

    End Sub

    Private Sub ExcelToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ExcelToolStripButton.Click

        Try
            ' Offers an .xls file named after the voucher type, and exports the grid there only on
            ' OK. Any error is shown in a message box.
            Dim Sfd As New SaveFileDialog
            Sfd.Filter = "Excel files (*.XLS)|*.xls"
            Sfd.FileName = VchType
            If Sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim fname As String
                fname = Sfd.FileName
                grd.ExportToExcel(fname, True, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub

    Private Sub cboBillType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboBillType.SelectedIndexChanged

    End Sub

End Class
