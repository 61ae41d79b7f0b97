Imports System.Data.SqlClient
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the voucher on the form in one database transaction. It runs the checks first, then
    ''' writes the header row to tblStockJournal, then one tblStockJournalDetails row per grid line
    ''' and one tblStockHistory row per stock line, and for returns it also writes account entries.
    ''' Each write that returns 0 sets Err, and Commit runs only if none did.
    ''' </summary>
    Public Sub SaveVoucher()
        ' The network and server checks run only in client mode. They come before Savings is set,
        ' so their early exits leave Savings unchanged.
        If ServerModel.ToUpper = "CLIENT" Then
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("Network failure !!!; Check your network cable or Wi-Fi", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ' If ServerTest returns False, the save stops with a message and nothing is opened
                ' on the connection.
                Dim objCT As New CT
                If objCT.ServerTest = False Then
                    MsgBox("Server is not Responding !!!" & vbCrLf & "1.Check your Network (Cable or Wi-Fi)" & vbCrLf & "2.Check your Server Computer is Active" & vbCrLf & "3.Make sure SQL Server is running", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If
        Savings = True
        If EditMode = True Then
            ' The permission checked depends on the mode: Edit for an existing voucher, Create for
            ' a new one.
            If CheckPermission(VchType, PermissionAction.Edit) = False Then Savings = False : Exit Sub
        Else
            If CheckPermission(VchType, PermissionAction.Create) = False Then Savings = False : Exit Sub
        End If
        If EOD Then MsgBox("Day end Completed", MsgBoxStyle.Information) : Savings = False : Exit Sub
        If txtInvNo.Text = "" Then MsgBox("Please enter Voucher No", MsgBoxStyle.Information) : Savings = False : Exit Sub
        ' Row 0 is the header and the last row is the blank entry row, so fewer than 3 rows means
        ' there are no item lines.
        If grd.Rows < 3 Then MsgBox("Please enter items to save", MsgBoxStyle.Information) : Savings = False : Exit Sub
        If EditMode = True Then
            ' In edit mode the salesman is taken from cboSalesMan.Tag. In create mode it comes
            ' from SelectedItem, and the INSERT reads its Value the same way, so each mode checks
            ' the source it later writes.
            If Val(cboSalesMan.Tag) = 0 Then
                MsgBox("Choose SalesMan Properly from Drop down List", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        ElseIf cboSalesMan.SelectedItem Is Nothing Then
            MsgBox("Choose SalesMan Properly from Drop down List", MsgBoxStyle.Information) : Savings = False : Exit Sub
        End If
        Dim blnBar As Boolean = False
        Dim blnQty As Boolean = False
        Dim blnRat As Boolean = False
        Dim blnExd As Boolean = False
        ' Each flag is set if any item row fails that check. The messages after the loop report
        ' only the first failed check, in the order batch, qty, item, expiry.
        For i As Integer = 1 To grd.Rows - 2
            ' With barcode entry every row needs a batch code.
            If BarCode = True Then
                If grd.Cell(i, BCo).Text = "" Then blnBar = True
            End If
            If VchType = "OpeningStock" Or VchType = "PhysicalStock" Then
                ' Opening and physical stock add all four quantity columns. Other types add Qty
                ' and Free, which SetWindow maps to the columns that type edits. For example, Qty
                ' 0 with Free 2 passes, and both 0 fails.
                If Val(grd.Cell(i, QtyIn).Text) + Val(grd.Cell(i, QtyOut).Text) + Val(grd.Cell(i, FreeIn).Text) + Val(grd.Cell(i, FreeOut).Text) = 0 Then blnQty = True
            Else
                If Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text) = 0 Then blnQty = True
            End If
            ' A row whose item id cell is 0 or blank has no item picked from the list.
            If Val(grd.Cell(i, IId).Text) = 0 Then blnRat = True
            ' This flag is acted on only for returns when GExpiry is on.
            If grd.Cell(i, Exp).Text = "True" And Trim(grd.Cell(i, EXD).Text) = "" Then blnExd = True
        Next
        If blnBar = True Then MsgBox("You should enter Batch Code") : Savings = False : Exit Sub
        If blnQty = True Then MsgBox("Qty should be greater than zero") : Savings = False : Exit Sub
        If blnRat = True Then MsgBox("Select Items Propertly") : Savings = False : Exit Sub
        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
            If GExpiry = True Then
                If blnExd = True Then MsgBox("You should enter Expiry Date for Expiry Item") : Savings = False : Exit Sub
            End If
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim LID As Integer, LName As String, Qry As String
            ' Blank party: the general ledger is used, 100 for SalesReturn and 101 for other
            ' types, and the state is reset to the company state. A known party name takes its id
            ' from txtParty.Tag. An unknown name is refused on Credit; otherwise it is stored
            ' under the general ledger id with the typed name.
            If txtParty.Text = "" Then
                LID = 101 : LName = "<GENERAL SUPPLIER>"
                If VchType = "SalesReturn" Then LID = 100 : LName = "<GENERAL CUSTOMER>"
                cboState.Text = GCompanyState
            Else
                If obj.isExist("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='" & Replace(txtParty.Text, "'", "''") & "'") = True Then
                    LID = Val(txtParty.Tag) : LName = txtParty.Text
                Else
                    ' Before the transaction has begun, this exit has to restore the cursor
                    ' itself.
                    If cboMOP.Text = "Credit" Then MsgBox("Party does not exist;Create new Party Press F3") : Savings = False : Me.Cursor = Cursors.Default : Exit Sub
                    LID = 101 : LName = txtParty.Text
                    If VchType = "SalesReturn" Then LID = 100 : LName = txtParty.Text
                End If
            End If
            ' The transaction begins only after all checks pass. From here every early exit rolls
            ' it back, and the end commits or rolls it back according to Err.
            Trans = cn.BeginTransaction
            Dim Err As Boolean
            Dim RID As Integer, DID As Integer
            If EditMode = True Then
                RID = RefID
                ' Both dates are written as yyyyMMdd text with the invariant culture. VchDate and
                ' StockDate both take the picker's date. The row is matched on VchID = RefID, so
                ' VchType and AN are not changed by an edit.
                Qry = "UPDATE [tblStockJournal] SET [VchNo] ='" & Replace(txtInvNo.Text, "'", "''") & "',[VchDate] ='" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "',[StockDate]='" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "',[LedgerID] =" & LID & ",[Party] ='" & Replace(LName, "'", "''") & "',[State]='" & Replace(Me.cboState.Text, "'", "''") & "',[BillType]='" & Replace(cboBillType.Text, "'", "''") & "',[QtyIN]=" & Val(lblQtyIn.Text) & ",[QtyOut]=" & Val(lblQtyOut.Text) & ",[FreeIN]=" & Val(lblFreeIn.Text) & ",[FreeOut]=" & Val(lblFreeOut.Text) & ",[GrossAmt]=" & Val(lblGrossAmt.Text) & ",[OtherExp] =" & Val(txtOtherExpense.Text) & ",[Amount] =" & Val(lblAmount.Text) & ",[MOP] ='" & Replace(cboMOP.Text, "'", "''") & "',[CGSTAmt]=" & Val(lblCGSTAmt.Text) & ",[SGSTAmt]=" & Val(lblSGSTAmt.Text) & ",[IGSTAmt]=" & Val(lblIGSTAmt.Text) & ",[CessAmt]=" & Val(lblCessAmt.Text) & ",[FloodCessAmt]=" & Val(lblFloodCessAmt.Text) & ",[TaxAmt] =" & Val(lblTaxAmt.Text) & ",[TaxType] = '" & Replace(Me.cboTaxType.Text, "'", "''") & "',[TaxMode]='<NA>',[Narration] ='" & Replace(Me.txtNarration.Text, "'", "''") & "',[Supply]='" & Replace(lblSupply.Text, "'", "''") & "',[SalesManID] =" & Val(cboSalesMan.Tag) & ",[SalesMan] ='" & Replace(cboSalesMan.Text, "'", "''") & "',[DiscountPer]=" & Val(txtDiscountPer.Text) & ",[Discount] =" & Val(txtDiscount.Text) & ",[TaxableAmt] =" & Val(lblTaxableAmt.Text) & ",[NonTaxableAmt]=" & Val(lblNonTaxAmt.Text) & ",[ItemDiscount]=" & lblItemDiscount.Text & ",[NetAmt]=" & Val(lblNetAmt.Text) & ",[RoundOff] =" & Val(txtRoundOff.Text) & ",[InvDisPer]=" & Val(txtInvDisPer.Text) & ",[InvDiscount]=" & Val(txtInvDiscount.Text) & ",[BillAmount] =" & Val(lblTotal.Text) & ",[Address]='" & Replace(txtAddress.Text, "'", "''") & "',[MobileNo]='" & Replace(txtMobileNo.Text, "'", "''") & "',[PartyGSTIN]='" & Replace(txtPartyGSTIN.Text, "'", "''") & "' WHERE [VchID] =" & RID
            Else
                ' A new voucher gets its VchID from GetMaxID, and its AN from the per-type running
                ' number that NewEntry also uses to propose the voucher number.
                RID = obj.GetMaxID("VchID", "tblStockJournal")
                ' RID is an Integer, so Nothing here means 0. A zero id rolls back and stops the
                ' save silently.
                If RID = Nothing Then Savings = False : Trans.Rollback() : Me.Cursor = Cursors.Default : Exit Sub
                DID = obj.GetVchID("AN", "tblStockJournal", VchType)
                If DID = Nothing Then Savings = False : Trans.Rollback() : Me.Cursor = Cursors.Default : Exit Sub
                ' A new header is stored with Cancelled and Processed set to 'False', the current
                ' user, and the current time to the second.
                Qry = "INSERT INTO [tblStockJournal]([VchID],[VchNo],[AN],[VchType],[VchDate],[StockDate],[LedgerID],[Party],[State],[BillType]," _
                & "[QtyIN],[QtyOut],[FreeIN],[FreeOut],[GrossAmt],[OtherExp],[Amount],[MOP],[CGSTAmt],[SGSTAmt],[IGSTAmt]," _
                & "[CessAmt],[FloodCessAmt],[TaxAmt],[TaxType],[TaxMode],[Narration],[Supply],[SalesManID],[SalesMan],[DiscountPer]," _
                & "[Discount],[TaxableAmt],[NonTaxableAmt],[ItemDiscount],[NetAmt],[RoundOff],[InvDisPer],[InvDiscount],[BillAmount]," _
                & "[Cancelled],[Address],[MobileNo],[PartyGSTIN],[UserId],[Date],[Processed],[PrevBalance],[CurrBalance]) " _
                & " VALUES (" & RID & ",'" & Replace(txtInvNo.Text, "'", "''") _
                & "'," & DID & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & LID & ",'" & Replace(LName, "'", "''") & "','" & Replace(Me.cboState.Text, "'", "''") & "','" & Replace(cboBillType.Text, "'", "''") & "'," _
                & "" & Val(lblQtyIn.Text) & "," & Val(lblQtyOut.Text) & "," & Val(lblFreeIn.Text) & "," & Val(lblFreeOut.Text) & "," & Val(lblGrossAmt.Text) & "," & Val(txtOtherExpense.Text) _
                & "," & Val(lblAmount.Text) & ",'" & Replace(cboMOP.Text, "'", "''") & "'," & Val(lblCGSTAmt.Text) & "," & Val(lblSGSTAmt.Text) & "," & Val(lblIGSTAmt.Text) _
                & "," & Val(lblCessAmt.Text) & "," & Val(lblFloodCessAmt.Text) & "," & Val(lblTaxAmt.Text) & ",'" & Replace(Me.cboTaxType.Text, "'", "''") & "','" & "<NA>" & "','" & Replace(Me.txtNarration.Text, "'", "''") _
                & "','" & Replace(lblSupply.Text, "'", "''") & "'," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & "" _
                & ",'" & Replace(cboSalesMan.Text, "'", "''") & "'," & Val(txtDiscountPer.Text) & "," & Val(txtDiscount.Text) _
                & "," & Val(lblTaxableAmt.Text) _
                & "," & Val(lblNonTaxAmt.Text) & "," & Val(lblItemDiscount.Text) & "," & Val(lblNetAmt.Text) _
                & "," & Val(txtRoundOff.Text) & "," & Val(txtInvDisPer.Text) & "," & Val(txtInvDiscount.Text) _
                & "," & Val(lblTotal.Text) & ",'False','" & Replace(txtAddress.Text, "'", "''") & "','" & Replace(txtMobileNo.Text, "'", "''") & "','" & Replace(txtPartyGSTIN.Text, "'", "''") & "'," & UserID & ",'" & Date.Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','False'," & Val(lblPrevBalance.Text) & "," & Val(lblCurrBalance.Text) & ")"
            End If
            If obj.ExecuteQuery(Qry) = 0 Then Err = True
            Dim VDate As Date, I As Integer
            VDate = FyEndDate.Date
            If EditMode = True Then
                ' An edit removes all detail rows of the voucher and rewrites them from the grid.
                ' A delete that returns 0 sets Err like any other write.
                Qry = "DELETE FROM [tblStockJournalDetails] WHERE [VchID]=" & RefID
                If obj.ExecuteQuery(Qry) = 0 Then Err = True
            End If

            ' SlNo is the grid row index, so lines are renumbered 1..n on every save, in grid
            ' order.
            For I = 1 To grd.Rows - 2
                Qry = "INSERT INTO [tblStockJournalDetails]([VchID],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemID],[ItemCode],[ItemName],[SerialNo],[HSNCode]" _
                & ",[QtyIN],[QtyOut],[FreeIn],[FreeOut],[PRate],[CRate],[SRate],[MRP],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt]" _
                & ",[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[TaxPer],[TaxAmount],[Amount]" _
                & ",[DiscountPer],[DiscountAmt],[ExpDate],[TaxInclusive],[GrossAmt],[TaxableAmt],[NonTaxableAmt],[NetAmt],[PIncl],[SIncl]" _
                & ",[blnExp],[blnSlab],[ItemType],[ActQty],[SOH],[Unit]) VALUES " _
                & "(" & RID & "," & I & "," & Val(grd.Cell(I, BId).Text) & ",'" & Replace(grd.Cell(I, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(I, BCo).Text, "'", "''") & "'" _
                & "," & Val(grd.Cell(I, IId).Text) & ",N'" & Replace(grd.Cell(I, ICo).Text, "'", "''") & "',N'" & Replace(grd.Cell(I, INa).Text, "'", "''") & "','" & Replace(grd.Cell(I, SNr).Text, "'", "''") & "','" & Replace(grd.Cell(I, HSN).Text, "'", "''") & "'" _
                & "," & Val(grd.Cell(I, QtyIn).Text) & "," & Val(grd.Cell(I, QtyOut).Text) & "," & Val(grd.Cell(I, FreeIn).Text) & "," & Val(grd.Cell(I, FreeOut).Text) & "," & Val(grd.Cell(I, PRate).Text) & "," & Val(grd.Cell(I, CRat).Text) & "" _
                & "," & Val(grd.Cell(I, SRat).Text) & "," & Val(grd.Cell(I, MRP).Text) & "," & Val(grd.Cell(I, CPer).Text) & "," & Val(grd.Cell(I, CAmt).Text) & "," & Val(grd.Cell(I, SPer).Text) & "," & Val(grd.Cell(I, SAmt).Text) & "," & Val(grd.Cell(I, IPer).Text) & "," & Val(grd.Cell(I, IAmt).Text) & "" _
                & "," & Val(grd.Cell(I, CSPer).Text) & "," & Val(grd.Cell(I, CSAmt).Text) & "," & Val(grd.Cell(I, CCPer).Text) & "," & Val(grd.Cell(I, CCAmt).Text) & "," & Val(grd.Cell(I, FCPer).Text) & "," & Val(grd.Cell(I, FCAmt).Text) & "," & Val(grd.Cell(I, TPer).Text) & "," & Val(grd.Cell(I, TaxAmt).Text) & "," & Val(grd.Cell(I, Amt).Text) & "" _
                & "," & Val(grd.Cell(I, DisPer).Text) & "," & Val(grd.Cell(I, DisAmt).Text) & ",'" & Replace(grd.Cell(I, EXD).Text, "'", "''") & "','" & Replace(grd.Cell(I, TaxInc).Text, "'", "''") & "'," & Val(grd.Cell(I, GroAmt).Text) & "," & Val(grd.Cell(I, txbl).Text) & "," & Val(grd.Cell(I, Ntxbl).Text) & "" _
                & "," & Val(grd.Cell(I, NetAmt).Text) & ",'" & Replace(grd.Cell(I, PInc).Text, "'", "''") & "','" & Replace(grd.Cell(I, SInc).Text, "'", "''") & "','" & Replace(grd.Cell(I, Exp).Text, "'", "''") & "','" & Replace(grd.Cell(I, Slb).Text, "'", "''") & "','" & Replace(grd.Cell(I, ItTp).Text, "'", "''") & "'" _
                & "," & Val(grd.Cell(I, AQt).Text) & "," & Val(grd.Cell(I, SOH).Text) & ",'" & Replace(grd.Cell(I, Unt).Text, "'", "''") & "')"
                If obj.ExecuteQuery(Qry) = 0 Then Err = True
                ' Only opening stock with GUpdateItemRate writes rates back to the item master.
                ' CRate there takes the grid's PRate, and a failed update does not set Err.
                If GUpdateItemRate = True Then
                    If VchType = "OpeningStock" Then
                        Qry = "UPDATE [tblItemMaster] SET [MRP] =" & Val(grd.Cell(I, MRP).Text) & ",[SRate] =" & Val(grd.Cell(I, SRat).Text) & ",[PRate] =" & Val(grd.Cell(I, PRate).Text) & ",[CRate] =" & Val(grd.Cell(I, PRate).Text) & "  WHERE  [ItemID] = " & Val(grd.Cell(I, IId).Text)
                        obj.ExecuteQuery(Qry)
                    End If
                End If
            Next

            If EditMode = True Then
                ' Old stock history for this voucher is removed by type and id. Its result is not
                ' checked, so a voucher with no history rows still saves.
                Qry = "DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefID]=" & RefID
                obj.ExecuteNonQuery(Qry)
            End If
            For I = 1 To grd.Rows - 2
                ' Only rows typed "STOCK ITEM" move stock. PValue is (QtyIn − QtyOut) × PRate: for
                ' example, 10 in at 25 gives 250, and 4 out at 25 gives −100.
                If grd.Cell(I, ItTp).Text = "STOCK ITEM" Then
                    ' The history id is fetched per row, just before that row's insert.
                    Dim SLID As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                    Qry = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate],[QtyIN]" _
                                 & ",[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[SerialNo],[PValue])  " _
                                 & "VALUES (" & SLID & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & RID & "," & Val(grd.Cell(I, IId).Text) & "," & Val(grd.Cell(I, BId).Text) & ",'" & Replace(grd.Cell(I, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(I, BCo).Text, "'", "''") & "','" & Replace(grd.Cell(I, EXD).Text, "'", "''") & "'" _
                                 & "," & Val(grd.Cell(I, QtyIn).Text) & "," & Val(grd.Cell(I, QtyOut).Text) & "" _
                                 & "," & Val(grd.Cell(I, FreeIn).Text) & "," & Val(grd.Cell(I, FreeOut).Text) & "," & Val(grd.Cell(I, PRate).Text) _
                                 & "," & Val(grd.Cell(I, SRat).Text) & "," & Val(grd.Cell(I, CRat).Text) & "," & Val(grd.Cell(I, MRP).Text) & ",'" & Replace(grd.Cell(I, SNr).Text, "'", "''") & "'," & (Val(grd.Cell(I, QtyIn).Text) - Val(grd.Cell(I, QtyOut).Text)) * Val(grd.Cell(I, PRate).Text) & ")"
                    If obj.ExecuteQuery(Qry) = 0 Then Err = True
                End If
            Next
            ' Only returns post to tblAccounts. An edit first removes the entries with this type
            ' and id, then VoucherInsert writes them again, and a True result from it counts as
            ' failure.
            If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                If EditMode = True Then
                    Qry = "DELETE FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchID]=" & RefID
                    If obj.ExecuteQuery(Qry) = 0 Then Err = True
                End If
                If VoucherInsert(RID) = True Then Err = True
            End If
            If Err = False Then
                ' The log entry is written only after a successful commit.
                Trans.Commit()
                If EditMode = True Then
                    obj.Log("EDIT", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
                Else
                    obj.Log("CREATE", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
                End If
                If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
                    ' Print and preview errors are swallowed, because the voucher is already
                    ' committed by now.
                    Try
                        If chkPrintPreview.Checked = True Then PrintPreview()
                        If chkAutoPrint.Checked = True Then Print()
                    Catch ex As Exception

                    End Try
                End If
                ' The form returns to a blank new voucher and Bind is called.
                EditMode = False : NewEntry() : Bind()
            Else
                ' The form keeps its contents and mode, so the user can correct the entries and
                ' save again.
                Trans.Rollback()
                MsgBox("Voucher could not be saved", MsgBoxStyle.Exclamation)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' A committed or rolled-back SqlTransaction has no Connection. This test stops a
            ' second rollback when the error comes after Commit, for example from NewEntry or
            ' Bind.
            If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then Trans.Rollback()
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        Savings = False
    End Sub

    Sub NewEntry()
        ' Setting Rows to 1 drops every line, and setting it to 2 adds back one blank entry row
        ' under the header.
        grd.Rows = 1
        grd.Rows = 2
        ' Quantity totals use FixQFormat, money totals use FixCFormat, and the bill total uses
        ' FixBFormat.
        lblQtyIn.Text = Val("0").ToString(FixQFormat)
        lblQtyOut.Text = Val("0").ToString(FixQFormat)
        lblFreeIn.Text = Val("0").ToString(FixQFormat)
        lblFreeOut.Text = Val("0").ToString(FixQFormat)
        lblQty.Text = Val("0").ToString(FixQFormat)
        lblFree.Text = Val("0").ToString(FixQFormat)
        lblGrossAmt.Text = Val("0").ToString(FixCFormat)
        lblItemDiscount.Text = "0.00"
        lblAmount.Text = Val("0").ToString(FixCFormat)
        lblCGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblSGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblIGSTAmt.Text = Val("0").ToString(FixCFormat)
        lblCessAmt.Text = Val("0").ToString(FixCFormat)
        lblFloodCessAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblTaxableAmt.Text = Val("0").ToString(FixCFormat)
        lblNonTaxAmt.Text = Val("0").ToString(FixCFormat)
        lblNetAmt.Text = Val("0").ToString(FixCFormat)
        lblSOH.Text = Val("0").ToString(FixQFormat)

        txtOtherExpense.Text = "0.00"
        txtDiscountPer.Text = "0.00"
        txtDiscount.Text = "0.00"
        txtInvDisPer.Text = "0.00"
        txtInvDiscount.Text = "0.00"
        txtRoundOff.Text = "0.00"
        lblTotal.Text = Val("0").ToString(FixBFormat)
        txtNarration.Text = ""

        ' The voucher number is the next running number of this voucher type.
        txtInvNo.Text = obj.GetVchID("AN", "tblStockJournal", VchType).ToString()

        ' The date gets focus first. With barcode entry the batch code cell of the blank row then
        ' takes focus. Otherwise the item code cell takes it only when GSetFocusonItem is set.
        dtpDate.Focus()
        If BarCode Then
            grd.Cell(grd.Rows - 1, BCo).SetFocus()
        Else
            If GSetFocusonItem Then grd.Cell(grd.Rows - 1, ICo).SetFocus()
        End If

        ' Supply goes back to INTRASTATE and every party field is cleared, so an empty party means
        ' the general ledger on the next save.
        lblSupply.Text = "INTRASTATE"
        txtParty.Text = ""
        txtParty.Tag = ""
        txtAddress.Text = ""
        txtMobileNo.Text = ""
        txtPartyGSTIN.Text = ""
        PartyGSTIN = ""
        lblPrevBalance.Text = "0"
        lblCurrBalance.Text = "0"
        ' This Tag feeds the edit-mode salesman check in SaveVoucher, where 0 fails. A loaded
        ' voucher must set it again.
        cboSalesMan.Tag = "0"

        ' If LoginDate cannot be applied, the error is ignored and the picker keeps its previous
        ' date.
        Try
            dtpDate.Value = LoginDate
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' A click while Savings is True does nothing.
        If Not Savings Then SaveVoucher()
    End Sub
End Class
