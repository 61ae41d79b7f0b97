' Validates the bill on this point-of-sale form, writes it to the sales tables and then prints it
' and clears the form for the next bill. Checks run in a fixed order: connection (client mode
' only), permission, day end, invoice number, party, item lines, salesman and credit limit.
' Payment dialogs follow. Statements are then built into the shared strSql string and run together
' by obj.SQLBulkQuery. The master row, detail lines, stock rows and account vouchers all share the
' same InvId. Savings is set True for the duration of the save, and every exit after that point
' sets it back to False.
Imports BarcodeLib.Barcode
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Public Class frmPOS
    Inherits Form

    Public Sub SaveBill()
        ' The test ignores case, so "client" and "Client" also trigger the network and server
        ' checks; these exits happen before Savings is set.
        If ServerModel.ToUpper = "CLIENT" Then
            'check your network
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("Network failure !!!; Check your network cable or Wi-Fi", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                Dim ctTest As New CT
                If ctTest.ServerTest = False Then
                    MsgBox("Server is not Responding !!!" & vbCrLf & "1.Check your Network (Cable or Wi-Fi)" & vbCrLf & "2.Check your Server Computer is Active" & vbCrLf &
                           "3.Make sure SQL Server is running", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        Savings = True
        Dim InvDt As Date
        InvDt = dtpDate.Value.Date

        ' Editing checks permission level 2 for this voucher type and a new bill checks level 1.
        If EditMode = True Then
            If CheckPermission(VchType, 2) = False Then
                Savings = False
                Exit Sub
            End If
        Else
            If CheckPermission(VchType, 1) = False Then
                Savings = False
                Exit Sub
            End If
        End If

        If EOD Then
            MsgBox("Day end Completed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        ' For a new bill this text is replaced by the generated number further down, so here it
        ' only has to be non-empty.
        If txtInvNo.Text = "" Then
            MsgBox("Please enter a valid Invoice No", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        'check party
        If VchType = "SalesOrder" Then
            If txtParty.Text = "" Then
                MsgBox("You must select a Party for Sales Order", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        Else
            ' Outside sales orders, a party is required only when the payment mode is "Credit".
            If cboMOP.Text = "Credit" And txtParty.Text = "" Then
                MsgBox("You must select a Party for Credit Sales", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If

        'check item detail
        If grd.Rows < 3 Then
            MsgBox("Please Enter Items to Save", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If
        If Val(lblTotal.Text) = 0 And Not GAllowZeroBill Then
            MsgBox("Zero Bill Amount is not allowed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        Dim n As Integer
        Dim blnBarCode, blnQty, blnRate As Boolean
        ' The three flags gather problems across all lines. Only the first failing check below is
        ' reported, in the order batch code, quantity, then item.
        For n = 1 To grd.Rows - 2
            If BarCode = True Then
                If grd.Cell(n, BCo).Text = "" Then blnBarCode = True
            End If
            If Val(grd.Cell(n, Qty).Text) = 0 Then blnQty = True
            ' A line whose item id reads as zero raises the "Select Items" message.
            If Val(grd.Cell(n, IId).Text) = 0 Then blnRate = True
        Next

        If blnBarCode = True Then
            MsgBox("You should enter Batch Code")
            Savings = False
            Exit Sub
        End If

        If blnQty = True Then
            MsgBox("Qty should be greater than zero")
            Savings = False
            Exit Sub
        End If

        If blnRate = True Then
            MsgBox("Select Items Propertly")
            Savings = False
            Exit Sub
        End If

        If EditMode = True Then
            ' In edit mode the salesman's Tag must already hold a non-zero id. A new bill with a
            ' blank salesman falls through to the default below.
            If Val(cboSalesMan.Tag) = 0 Then
                MsgBox("Choose SalesMan Properly from Drop down List", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If

        ' A blank salesman becomes "<DEFAULT>" with id "1", which must then pass CheckSM like any
        ' typed name.
        If cboSalesMan.Text.Trim = "" Then
            cboSalesMan.Text = "<DEFAULT>"
            cboSalesMan.Tag = "1"
        End If

        If CheckSM(cboSalesMan.Text) = False Then
            MsgBox("This SalesMan does not exist", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        ' Quick receipt is kept only on credit bills; any other mode stores 0.
        If cboMOP.Text <> "Credit" Then txtQuickReceipt.Text = "0"

        Dim PartyId As Integer
        Dim Party As String
        Try
            If txtParty.Text = "" Then
                ' With no party, the bill goes to the fixed ledger id 100. The state is forced to
                ' the company state.
                PartyId = 100
                Party = "<GENERAL CUSTOMER>"
                cboState.Text = GCompanyState
            Else
                ' The query only confirms the name exists with single quotes doubled; the id saved
                ' is the one already held in txtParty.Tag.
                If obj.isExist("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='" & Replace(txtParty.Text, "'", "''") & "'") Then
                    PartyId = Val(txtParty.Tag)
                    Party = txtParty.Text

                Else
                    MsgBox("Customer does not exist;Create new customer Press F3")
                    Savings = False
                    Exit Sub
                End If
            End If


            ' The nested single-line Ifs run CreditManager only for new bills when GLimitCredit is
            ' on. A True result ends the save.
            If EditMode = False Then If GLimitCredit Then If CreditManager(PartyId) = True Then Savings = False : Exit Sub

            ' A credit bill records no cash or card amount and a zero balance.
            If cboMOP.Text = "Credit" Then
                lblCash.Text = ""
                lblCardAmount.Text = ""
                lblBalance.Text = "0.00"
            End If

            If cboMOP.Text = "Mixed" Then
                Dim CashForm As New frmCashDesk
                ' Mixed payment opens the cash desk in "Card" mode, seeded with the current cash,
                ' card, balance, UPI amounts and pay method.
                CashForm.LoadWindow(Val(lblTotal.Text), EditMode,
                           "Card", Me, Val(lblCash.Text),
                             Val(lblCardAmount.Text), Val(lblBalance.Text), Val(lblUPIAmount.Text), lblPayMethod.Text)
                CashForm.ShowDialog()
            End If

            ' Plain cash bills open the cash desk only when GCashDesk is enabled, with card and
            ' UPI passed as 0.
            If GCashDesk = True And cboMOP.Text = "Cash" Then
                Dim CashForm As New frmCashDesk
                CashForm.LoadWindow(Val(lblTotal.Text), EditMode, "Cash", Me,
                                Val(lblCash.Text), 0,
                              Val(lblBalance.Text), 0, "Cash")
                CashForm.ShowDialog()
            End If


            ' And binds tighter than Or, so this reads as (GCashDesk and Cash) or Mixed. A mixed
            ' bill therefore always needs isCashDesk, and when it is False the save ends without a
            ' message.
            If GCashDesk = True And cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then
                If isCashDesk Then
                    If GPoleDisplay Then
                        Dim lstr As String
                        ' Each part is padded with 25 spaces before Substring, so the cut cannot
                        ' run past the end. The first part is cut to 20 characters and the whole
                        ' line to 40.
                        lstr = "Cash/Card " & (Val(lblCash.Text) + Val(lblCardAmount.Text)).ToString & Space(25)
                        lstr = lstr.Substring(0, 20)
                        ' Worked case: cash 500 and card 200 give "Cash/Card 700" plus 7 spaces.
                        ' Adding "Balance  0.00" gives 33 characters, which the next cut pads to
                        ' 40.
                        lstr = lstr & "Balance  " & lblBalance.Text & Space(25)
                        lstr = lstr.Substring(0, 40)
                        PoleDisplay(lstr)
                        ' Lets the form process pending messages before the database work starts.
                        Application.DoEvents()
                    End If

                Else
                    Savings = False
                    Exit Sub
                End If
            End If
            Cursor = Cursors.WaitCursor
            ' The batch is built afresh, so statements queued by a save that stopped are not run.
            strSql = ""
            Dim Res As Boolean = True
            Dim sSql As String
            Dim InvId As Integer

            'Main Master
            If EditMode Then
                ' An edited bill keeps its existing id, RefId, as InvId.
                InvId = RefId
                ' The stored time is the picker's date plus the current hour, minute and second. A
                ' save at 14:05:09 stores that time on the chosen day.
                InvDt = InvDt.AddHours(Now.Hour)
                InvDt = InvDt.AddMinutes(Now.Minute)
                InvDt = InvDt.AddSeconds(Now.Second)


                ' Text fields go in with single quotes doubled and numbers go through Val, so an
                ' empty box is written as 0. Dates use the invariant "yyyyMMdd HH:mm:ss" form.
                sSql = "UPDATE [tblSales] SET " _
                    & "[InvDate] ='" & InvDt.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," _
                    & "[MOP] ='" & Replace(cboMOP.Text, "'", "''") & "'," _
                    & "[TaxType] ='" & Replace(cboTaxType.Text, "'", "''") & "'," _
                    & "[State]='" & Replace(cboState.Text, "'", "''") & "'," _
                    & "[BillType]='" & Replace(cboBillType.Text, "'", "''") & "'," _
                    & "[LedgerId] =" & PartyId & "," _
                    & "[Party] ='" & Replace(Party, "'", "''") & "'," _
                    & "[Qty]=" & Val(lblQty.Text) & "," _
                    & "[Free]=" & Val(lblFree.Text) & "," _
                    & "[DiscountPer]=" & Val(txtDisPer.Text) & "," _
                    & "[Discount] =" & Val(txtDiscount.Text) & "," _
                    & "[CGSTAmt]=" & Val(lblCGSTAmt.Text) & "," _
                    & "[SGSTAmt]=" & Val(lblSGSTAmt.Text) & "," _
                    & "[IGSTAmt]=" & Val(lblIGSTAmt.Text) & "," _
                    & "[CessAmt]=" & Val(lblCessAmt.Text) & "," _
                    & "[TaxAmt] =" & Val(lblTaxAmt.Text) & "," _
                    & "[GrossAmt] =" & Val(lblGrossAmt.Text) & "," _
                    & "[NetAmt] =" & Val(lblNetAmt.Text) & "," _
                    & "[BillAmt] =" & Val(lblTotal.Text) & "," _
                    & "[Cancelled] ='False' ," _
                    & "[OtherExpense] =" & Val(txtOtherExpense.Text) & "," _
                    & "[SalesMan] ='" & Replace(cboSalesMan.Text, "'", "''") & "'," _
                    & "[SalesManId] =" & Val(cboSalesMan.Tag) & "," _
                    & "[TaxableAmt] =" & Val(lblTaxableAmt.Text) & " ," _
                    & "[NonTaxableAmt] = " & Val(lblNonTaxAmt.Text) & "," _
                    & "[ItemDiscount] =" & Val(lblItemDiscount.Text) & "," _
                    & "[Narration] ='" & Replace(txtNarration.Text, "'", "''") & "'," _
                    & "[Supply]='" & Replace(lblSupply.Text, "'", "''") & "'," _
                    & "[RoundOff] =" & Val(txtRoundOff.Text) & "," _
                    & "[Amount] =" & Val(lblAmount.Text) & "," _
                    & "[Address]='" & Replace(txtAddress.Text, "'", "''") & "'," _
                    & "[MobileNo]='" & Replace(txtMobileNo.Text, "'", "''") & "'," _
                    & "[DeliveryAddress]='" & "" & "'," _
                    & "[PartyGSTIN]='" & Replace(txtPartyGSTIN.Text, "'", "''") & "'," _
                    & "[Cash] =" & Val(lblCash.Text) & "," _
                    & "[CardAmount] =" & Val(lblCardAmount.Text) & "," _
                    & "[Balance] = " & Val(lblBalance.Text) & "," _
                    & "[BankLedgerId]=" & Val(lblBankLedger.Tag) & "," _
                    & "[BankLedger]='" & Replace(lblBankLedger.Text, "'", "''") & "'," _
                    & "[UPIAmount]=" & Val(lblUPIAmount.Text) & "," _
                    & "[PayMethod]='" & Replace(lblPayMethod.Text, "'", "''") & "'," _
                    & "[InvDisPer]=" & Val(txtInvDisPer.Text) & "," _
                    & "[InvDiscount]=" & Val(txtInvDiscount.Text) & "," _
                    & "[QuickReceipt]=" & Val(txtQuickReceipt.Text) & "," _
                    & "[PartyDiscount]='" & chkPartyDiscount.Checked & "'," _
                    & "[PartyDisPer]=" & Val(lblPartyDisPer.Text) & " " _
                    & "WHERE [InvId] =" & InvId
                ' Unlike the new-bill insert, the master update runs at once on its own. If it
                ' fails, nothing has been queued yet and the save stops.
                Res = obj.SQLSingleQuery(sSql)
                If Not Res Then Savings = False : Cursor = Cursors.Default : Exit Sub

            Else
                ' A zero from GetMaxID or GetVchID stops the save before any statement is built.
                InvId = obj.GetMaxID("InvId", "tblSales")
                If InvId = 0 Then Savings = False : Cursor = Cursors.Default : Exit Sub
                Dim vchID As Integer
                vchID = obj.GetVchID("AN", "tblSales", VchType) : If vchID = 0 Then Savings = False : Cursor = Cursors.Default : Exit Sub
                ' The shown invoice number becomes GPrefixPOS followed by the voucher number, e.g.
                ' prefix "POS" and 57 give "POS57".
                txtInvNo.Text = GPrefixPOS & vchID.ToString

                If IsRegistered = False Then
                    Dim no As Integer
                    ' When IsRegistered is False, saving stops once 100 or more bills of this
                    ' voucher type exist.
                    no = obj.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='" & VchType & "'")
                    If no > 99 Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Product expired")
                        Savings = False
                        Exit Sub
                    End If
                End If

                InvDt = InvDt.AddHours(Now.Hour)
                InvDt = InvDt.AddMinutes(Now.Minute)
                InvDt = InvDt.AddSeconds(Now.Second)


                ' New bills store fixed values for the unused links: TaxMode "<NA>", RefId 0,
                ' RefVch "None", price list 0 "<NONE>", receipt 0 and an empty delivery address.
                ' Date holds the save time, not the bill date. The salesman id comes from the
                ' combo's selected item, while the edit path reads its Tag.
                sSql = "INSERT INTO [tblSales] " _
                             & "([InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType],[TaxMode],[BillType],[State],[LedgerId],[Party],[RefId],[RefVch]," _
                             & "[PriceListID],[PriceList],[Qty],[Free],[DiscountPer],[Discount],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[TaxAmt],[GrossAmt],[ItemDiscount],[NetAmt],[BillAmt],[RoundOff]," _
                             & "[Amount],[Cancelled],[OtherExpense],[SalesMan],[SalesManId],[TaxableAmt],[NonTaxableAmt],[ReceiptId],[ReceiptAmt],[Narration],[Supply],[Cash],[CardAmount],[Balance]," _
                             & "[BankLedgerId],[BankLedger],[UPIAmount],[PayMethod],[Address],[MobileNo],[DeliveryAddress],[PartyGSTIN],[PrevBalance],[CurrBalance],[QuickReceipt],[InvDisPer],[InvDiscount],[PartyDiscount],[PartyDisPer]" _
                             & ",[UserId],[Date],[Processed]) VALUES " _
                             & "(" & InvId & ",'" & Replace(txtInvNo.Text, "'", "''") & "'," & vchID & ",'" & InvDt.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','" & VchType & "','" & Replace(cboMOP.Text, "'", "''") & "','" & Replace(cboTaxType.Text, "'", "''") & "','" & "<NA>" & "','" & Replace(cboBillType.Text, "'", "''") & "','" & Replace(cboState.Text, "'", "''") _
                             & "'," & PartyId & ",'" & Replace(Party, "'", "''") & "'" _
                             & ",0,'None',0,'<NONE>'," & Val(lblQty.Text) & "," & Val(lblFree.Text) & "," & Val(txtDisPer.Text) & "," & Val(txtDiscount.Text) & "," _
                             & "" & Val(lblCGSTAmt.Text) & "," & Val(lblSGSTAmt.Text) & "," & Val(lblIGSTAmt.Text) & "," & Val(lblCessAmt.Text) & "," & Val(lblTaxAmt.Text) & "," _
                             & "" & Val(lblGrossAmt.Text) & "," & Val(lblItemDiscount.Text) & "," & Val(lblNetAmt.Text) & "," & Val(lblTotal.Text) & "," & Val(txtRoundOff.Text) & "," & Val(lblAmount.Text) & "," _
                             & "" & ("'False'") & "," & Val(txtOtherExpense.Text) & ",'" & Replace(cboSalesMan.Text, "'", "''") & "'," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & "," & Val(lblTaxableAmt.Text) & "," & Val(lblNonTaxAmt.Text) _
                             & "" & "" & ",0,0,'" & Replace(txtNarration.Text, "'", "''") & "','" & Replace(lblSupply.Text, "'", "''") & "'," _
                             & "" & Val(lblCash.Text) & "," & Val(lblCardAmount.Text) & "," & Val(lblBalance.Text) & "," _
                             & Val(lblBankLedger.Tag) & ",'" & Replace(lblBankLedger.Text, "'", "''") & "'," & Val(lblUPIAmount.Text) & ",'" & Replace(lblPayMethod.Text, "'", "''") & "'" & ",'" & Replace(txtAddress.Text, "'", "''") & "','" & Replace(txtMobileNo.Text, "'", "''") & "','" & "" & "','" & Replace(txtPartyGSTIN.Text, "'", "''") & "'," _
                             & Val(lblPrevBalance.Text) & "," & Val(lblCurrBalance.Text) & "," _
                             & Val(txtQuickReceipt.Text) & "," & Val(txtInvDisPer.Text) & "," & Val(txtInvDiscount.Text) & ",'" & chkPartyDiscount.Checked & "'," & Val(lblPartyDisPer.Text) & "," _
                             & UserID & ",'" & Date.Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','False')"

                ' The insert is only queued, so it runs in the same batch as the lines and stock
                ' rows that use InvId.
                strSql = strSql & sSql & vbCrLf
            End If

            'Detail Master - Delete
            If EditMode Then
                ' Old lines are removed before the inserts below re-create every line from the
                ' grid, with numbering restarting at 1.
                sSql = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & InvId
                strSql = strSql & sSql & vbCrLf

                ' Stock and account rows are removed and rebuilt under the same Cancelled test, so
                ' a cancelled bill gets neither.
                If Cancelled = False Then

                    sSql = "DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & RefId
                    strSql = strSql & sSql & vbCrLf
                    sSql = "DELETE FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchId]=" & RefId
                    strSql = strSql & sSql & vbCrLf
                End If


                ' The deletes stay queued in strSql so they run in the same batch as the new
                ' rows.
            End If

            'Details Save
            For iCount As Integer = 1 To grd.Rows - 2
                ' SlNo is the grid row number and Description is always stored empty.
                sSql = "INSERT INTO [tblSalesDetails](" _
                     & "[InvId],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode],[ItemName],[HSNCode],[Description],[Qty],[Free]," _
                     & "[Unit],[Rate],[PRate],[CRate],[MRP],[GrossAmt],[ItemDiscountPer],[ItemDiscount],[ExpDate],[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt]," _
                     & "[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[TaxPer],[TaxAmount],[NetAmt],[Amount],[TaxableAmt],[NonTaxable]" _
                     & ",[blnTaxInc],[blnExp],[blnSlab]) VALUES" _
                     & "(" & "" & InvId & "," & iCount & "," _
                     & "" & Val(grd.Cell(iCount, BId).Text) & ",'" & Replace(grd.Cell(iCount, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, BCo).Text, "'", "''") & "'," _
                     & "" & Val(grd.Cell(iCount, IId).Text) & ",'" & Replace(grd.Cell(iCount, ICo).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, INa).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, HSN).Text, "'", "''") & "','" & "" & "'," _
                     & "" & Val(grd.Cell(iCount, Qty).Text) & "," & Val(grd.Cell(iCount, Free).Text) & ",'" & Replace(grd.Cell(iCount, unt).Text, "'", "''") & "'," _
                     & "" & Val(grd.Cell(iCount, Rat).Text) & "," & Val(grd.Cell(iCount, prt).Text) & "," & Val(grd.Cell(iCount, CRat).Text) & "," _
                     & "" & Val(grd.Cell(iCount, MRP).Text) & "," & Val(grd.Cell(iCount, groAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, DisPer).Text) & "," & Val(grd.Cell(iCount, DisAmt).Text) & ",'" & Replace(grd.Cell(iCount, EXD).Text, "'", "''") & "'," _
                     & "" & Val(grd.Cell(iCount, CPer).Text) & "," & Val(grd.Cell(iCount, CAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, SPer).Text) & "," & Val(grd.Cell(iCount, SAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, IPer).Text) & "," & Val(grd.Cell(iCount, IAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, CSPer).Text) & "," & Val(grd.Cell(iCount, CSAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, CCPer).Text) & "," & Val(grd.Cell(iCount, CCAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, TPer).Text) & "," & Val(grd.Cell(iCount, TaxAmt).Text) & "," _
                     & "" & Val(grd.Cell(iCount, NetAmt).Text) & "," & Val(grd.Cell(iCount, Amt).Text) & "," & Val(grd.Cell(iCount, txbl).Text) & "," _
                     & "" & Val(grd.Cell(iCount, Ntxbl).Text) & ",'" & Replace(grd.Cell(iCount, taxInc).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, Exp).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, Slb).Text, "'", "''") & "'" _
                     & ")"

                strSql = strSql & sSql & vbCrLf

                ' With GUpdateItemRate on, each line writes its MRP and rate back to the item
                ' master. When one item appears on several lines, the last line's values remain
                ' because the batch runs in order.
                If GUpdateItemRate Then
                    sSql = "UPDATE [tblItemMaster] SET " _
                        & "[MRP] =" & Val(grd.Cell(iCount, MRP).Text) & "," _
                        & "[SRate] =" & Val(grd.Cell(iCount, Rat).Text) _
                        & " WHERE  [ItemID] = " _
                        & "" & Val(grd.Cell(iCount, IId).Text) & ""

                    strSql = strSql & sSql & vbCrLf
                End If

            Next iCount

            'Stock Out
            If Cancelled = False Then
                ' The starting id is fetched once and raised by one per line, e.g. 40 with three
                ' lines gives 40, 41 and 42.
                Dim StockHisId As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                For iCount As Integer = 1 To grd.Rows - 2
                    ' VchDate carries the bill date without time. PValue is quantity times
                    ' purchase rate, e.g. 3 × 12.5 = 37.5.
                    sSql = "INSERT INTO [tblStockHistory]" _
                        & "([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate],[QtyOut],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[PValue])VALUES " _
                        & "(" & StockHisId & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & InvId & "," & Val(grd.Cell(iCount, IId).Text) & "," _
                        & Val(grd.Cell(iCount, BId).Text) & ",'" & Replace(grd.Cell(iCount, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, BCo).Text, "'", "''") & "','" & Replace(grd.Cell(iCount, EXD).Text, "'", "''") & "'," & Val(grd.Cell(iCount, Qty).Text) & "," & Val(grd.Cell(iCount, Free).Text) & "," _
                        & Val(grd.Cell(iCount, prt).Text) & "," & Val(grd.Cell(iCount, Rat).Text) & "," & Val(grd.Cell(iCount, CRat).Text) & "," & Val(grd.Cell(iCount, MRP).Text) & "," & Val(grd.Cell(iCount, Qty).Text) * Val(grd.Cell(iCount, prt).Text) & ")"
                    strSql = strSql & sSql & vbCrLf
                    StockHisId = StockHisId + 1
                Next
            End If


            'Save Vouchers
            If Not Cancelled Then
                ' VoucherInsert gets the bill id and the first free account id. A True result is
                ' treated as failure and ends the save.
                Dim AccId As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                If AccId = 0 Then Cursor = Cursors.Default : Savings = False : Exit Sub
                If VoucherInsert(InvId, AccId) Then Cursor = Cursors.Default : Savings = False : Exit Sub
            End If



            ' This batch carries the edit deletes or the new-bill master row, the lines, any
            ' item-rate updates and the stock rows. If it fails, the form is not reset and the
            ' bill stays on screen.
            Res = obj.SQLBulkQuery(strSql)
            If Not Res Then Cursor = Cursors.Default : Savings = False : Exit Sub

            If EditMode Then
                ' The log entry is tagged EDIT or CREATE and records the voucher type, invoice
                ' number, date text and amount.
                obj.Log("EDIT", VchType & " InvNo : " & txtInvNo.Text & "," & "Date :" & dtpDate.Text & " Amount : " & lblAmount.Text)
            Else
                obj.Log("CREATE", VchType & " InvNo : " & txtInvNo.Text & "," & "Date :" & dtpDate.Text & " Amount : " & lblAmount.Text)
            End If

            ' Errors from preview or printing are caught and ignored, so a saved bill still resets
            ' the form.
            Try

                Dim DoPrint As Boolean = True


                If chkPrintPreview.Checked Then PrintPreview()

                ' When GPrintMessage is on, the user's answer decides printing even if auto print
                ' is ticked. With only auto print ticked, it prints without asking.
                If chkAutoPrint.Checked Or GPrintMessage Then
                    If GPrintMessage Then
                        If MsgBox("do you want to print this Bill", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = vbYes Then DoPrint = True Else DoPrint = False
                    End If

                    If DoPrint Then

                        ' The copy count comes from cboCopy, e.g. "2" prints twice; empty or "0"
                        ' prints nothing.
                        Dim nn As Integer = Val(cboCopy.Text)
                        For i As Integer = 1 To nn
                            Print()
                        Next
                    End If

                End If
            Catch ex As Exception

            End Try

            ' Reached only after the batch succeeded, leaving edit mode and preparing the form for
            ' a new bill.
            EditMode = False
            NewEntry()
            Bind()
            Cursor = Cursors.Default

        Catch ex As Exception
            ' Any other exception shows its message. The bill stays on screen and the form is not
            ' reset.
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

        ' Both the success path and the caught-error path end here, so Savings is always cleared.
        Savings = False

    End Sub


End Class
