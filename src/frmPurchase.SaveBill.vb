' Saves the purchase-type voucher entered on the form: it validates the header and grid, then
' builds one multi-statement SQL text in strSql and runs it through a single SP_ExecBulkQuery
' call. A new bill inserts a tblPurchase row; an edit updates that row and first deletes its old
' details, stock history, account and serial rows so they can be rewritten from the grid. Item
' rows are grid rows 1 to Rows - 2, and each produces a detail row plus, depending on voucher type
' and settings, stock-history, item-rate, batch and serial-number statements. The two batch
' helpers search dtBatch, which SaveBill fills with the tblBatch rows whose codes appear in the
' grid, so they only give useful answers after that load. Savings is raised once the connection
' checks pass and lowered again on every later exit.
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows one message and leaves; nothing is
    ''' written until every check has passed, because all writes are only queued into strSql and
    ''' executed together near the end.
    ''' </summary>
    Sub SaveBill()
        Dim sSql As String
        ' The model name is compared upper-cased, so "client" and "Client" both take this path;
        ' other models skip the network and server checks.
        If mdlMain.ServerModel.ToUpper = "CLIENT" Then
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("Network failure !!!; Check your network cable or Wi-Fi", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim objCT As New CT
            ' A False ServerTest result ends the save before Savings is set, so this exit leaves
            ' Savings untouched.
            If objCT.ServerTest = False Then
                MsgBox("Server is not Responding !!!" & vbCrLf & "1.Check your Network (Cable or Wi-Fi)" & vbCrLf & "2.Check your Server Computer is Active" & vbCrLf & "3.Make sure SQL Server is running", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If
        ' From here on each early exit sets Savings back to False itself, because Exit Sub inside
        ' or before the Try never reaches the final reset at the end.
        Savings = True
        ' Editing needs the Edit right and a new bill needs the Create right for the current
        ' VchType.
        If EditMode Then
            If CheckPermission(VchType, PermissionAction.Edit) = False Then
                Savings = False
                Exit Sub
            End If
        Else
            If CheckPermission(VchType, PermissionAction.Create) = False Then
                Savings = False
                Exit Sub
            End If
        End If

        If EOD = True Then
            MsgBox("Day end Completed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        ' A purchase order always needs a party; other voucher types need one only when the mode
        ' of payment is Credit.
        If VchType = "PurchaseOrder" Then
            If txtParty.Text = "" Then
                MsgBox("You must select a Party for Purchase Order", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        Else
            If cboMOP.Text = "Credit" And txtParty.Text = "" Then
                MsgBox("You must select a Party for Credit Purchase", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If
        ' The grid keeps a row before and after the item rows, so fewer than 3 rows means no
        ' items; with Rows = 3 the loops below cover row 1 only.
        If grd.Rows < 3 Then
            MsgBox("Please enter items to save", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        If txtInvNo.Text.Trim = "" Then
            MsgBox("Please enter Invoice No", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        ' Val of the total label is compared, so a blank or non-numeric total also counts as zero.
        If Val(lblTotal.Text) = 0 And GAllowZeroBill = False Then
            MsgBox("Zero invoice is not allowed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        If EditMode Then
            ' In edit mode the salesman must carry a nonzero Tag from the list; a blank name is
            ' then replaced by "<DEFAULT>" with Tag "1" before CheckSM checks that the name
            ' exists.
            If Val(cboSalesMan.Tag) = 0 Then
                MsgBox("Choose SalesMan Properly from Drop down List", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If
        If cboSalesMan.Text.Trim = "" Then
            cboSalesMan.Text = "<DEFAULT>"
            cboSalesMan.Tag = "1"
        End If
        If CheckSM(cboSalesMan.Text) = False Then
            MsgBox("This SalesMan does not exist", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If


        Dim BlnBlankBatch As Boolean
        Dim BlnZeroQty As Boolean
        Dim blnNoItems As Boolean
        Dim blnNoExpDate As Boolean


        ' One pass sets four flags for all item rows; the first three are reported below in a
        ' fixed priority (blank batch, then zero quantity, then missing item), while the expiry
        ' flag is only acted on later for Purchase and LocalPurchase.
        For i = 1 To grd.Rows - 2
            If BarCode = True Then
                If grd.Cell(i, BCo).Text = "" Then
                    BlnBlankBatch = True
                End If
            End If

            ' Paid and free quantities are summed, so a row with Qty 0 and Free 2 passes.
            If Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text) = 0 Then
                BlnZeroQty = True
            End If

            If Val(grd.Cell(i, IId).Text) = 0 Then
                blnNoItems = True
            End If
            ' The expiry column holds the text "True" for items that track expiry; only those rows
            ' need a date.
            If grd.Cell(i, Exp).Text = "True" And Trim(grd.Cell(i, EXD).Text) = "" Then blnNoExpDate = True
        Next

        If BlnBlankBatch Then
            MsgBox("You should enter Batch Code", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        ElseIf BlnZeroQty Then
            MsgBox("Qty should be greater than zero", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        ElseIf blnNoItems Then
            MsgBox("Select Items Propertly", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        End If
        ' With the price limit on, each row must satisfy C.Rate <= S.Rate <= MRP; for example MRP
        ' 100 with S.Rate 105 stops the save at that row's name.
        If GPriceRangeLimit Then
            For i = 1 To grd.Rows - 2
                If Val(grd.Cell(i, Rat).Text) > Val(grd.Cell(i, MRP).Text) Then
                    MsgBox("Item Name :" & grd.Cell(i, INa).Text & ";S.Rate should be less than or equal to MRP", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
                If Val(grd.Cell(i, CRat).Text) > Val(grd.Cell(i, Rat).Text) Then
                    MsgBox("Item Name :" & grd.Cell(i, INa).Text & ";S.Rate should be greater than or equal to C.Rate", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            Next
        End If

        Dim blnUpdateRate As Boolean
        'YES FOR UPDATE RATE
        If BarCode = True Then
            If EditMode = True Then
                ' The batch-rate question is only asked when editing a barcode bill; a new bill
                ' always writes batches further down.
                If MessageBox.Show("Do you want to update Batch Rate ?", "Batch Update", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    blnUpdateRate = True
                End If
            End If
        End If

        If mdlMain.BarCode Then
            ' Builds a quoted, comma-separated list of the grid's batch codes with repeats
            ' skipped; codes A, B, A give 'A','B'. Because each entry is quoted, the list is never
            ' empty once the grid has an item row.
            Dim strItem As String = ""
            For i = 1 To grd.Rows - 2
                If strItem = "" Then
                    strItem = "'" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'"
                Else
                    If strItem.Contains("'" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'") = False Then
                        strItem = strItem & ",'" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'"
                    End If
                End If
            Next
            ' dtBatch is loaded here from the codes as typed, before Normal rows get generated
            ' codes, so generated codes are never found in it and count as new later on.
            sSql = "SELECT [ItemID],[BatchCode] FROM [tblBatch] WHERE [BatchCode] IN (" & strItem & ")"
            dtBatch = obj.GetDataTable(sSql, False)
            Dim StartBatchaNo, BatchCnt As Integer
            ''' NORMAL BATCH IS ASSIGNED HERE
            StartBatchaNo = obj.GetBatchID("AN", "tblBatch", "Normal")
            ' BatchCnt starts at 999 and is raised before use, so with a starting number of 5 the
            ' first new Normal batch becomes GPrefixBatch & "1005", the next "1006".
            BatchCnt = 999
            Dim blnBatchEXits As Boolean
            For i = 1 To grd.Rows - 2
                ' Only Normal rows are renumbered; a Normal row whose code already exists keeps it
                ' and has its NBc cell marked "False".
                If grd.Cell(i, BCT).Text = "Normal" Then
                    blnBatchEXits = CheckBatchExist(grd.Cell(i, BCo).Text)
                    If blnBatchEXits Then
                        grd.Cell(i, NBc).Text = "False"
                    Else
                        BatchCnt = BatchCnt + 1
                        grd.Cell(i, BCo).Text = mdlMain.GPrefixBatch & (StartBatchaNo + BatchCnt).ToString
                    End If
                End If
            Next
            ' Rejects a code that tblBatch already holds for a different ItemID; the message shows
            ' the row as two digits, e.g. SlNo:03.
            For i = 1 To grd.Rows - 2
                Dim blnDuplicateExists As Boolean
                blnDuplicateExists = CheckDuplicateExist(grd.Cell(i, BCo).Text, CInt(Val(grd.Cell(i, IId).Text)))
                If blnDuplicateExists Then
                    MsgBox("This Batch Code (" & grd.Cell(i, BCo).Text & ") assigned for another Item(SlNo:" & i.ToString("00") & ")", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            Next
        End If

        'TO FIND ITEMS WITHOUT EXP DATE
        If VchType = "Purchase" Or VchType = "LocalPurchase" Then
            If GExpiry = True Then
                If blnNoExpDate = True Then
                    MsgBox("You should enter Expiry Date for Expiry Item", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            End If
        End If

        Try
            Dim VchId As Integer
            Dim LedID As Integer
            Dim Ledger As String
            ' A blank party saves against ledger 101 under the name "<GENERAL SUPPLIER>" and
            ' forces the state to the company's state.
            If txtParty.Text = "" Then
                LedID = 101
                Ledger = "<GENERAL SUPPLIER>"
                cboState.Text = GCompanyState
            Else
                ' The name is only checked for existence; the ledger ID written is the one already
                ' held in txtParty.Tag.
                If obj.isExist("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='" & Replace(txtParty.Text, "'", "''") & "'") Then
                    LedID = Val(txtParty.Tag)
                    Ledger = txtParty.Text
                Else
                    MsgBox("Supplier does not exist;Create new supplier Press F3", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            End If

            ' The credit limit is checked for new bills only, and only when GLimitCredit is on; a
            ' True result from CreditManager aborts.
            If EditMode = False Then
                If GLimitCredit Then
                    If CreditManager(LedID) Then
                        Savings = False
                        Exit Sub
                    End If
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            Dim bln As Boolean
            Dim AN As Integer

            If EditMode Then
                ' An edit keeps the existing voucher ID, so the update and every delete and
                ' re-insert below share RefID.
                VchId = RefID
                sSql = "UPDATE [tblPurchase] SET" & _
                      " [VchNo] ='" & Replace(txtInvNo.Text, "'", "''") & _
                      "',[VchType] ='" & VchType & _
                      "',[VchDate] ='" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & _
                      "',[StockDate]='" & dtpDate.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & _
                      "',[LedgerID] =" & LedID & _
                      ",[Qty]=" & lblQty.Text & _
                      ",[Free]=" & lblFree.Text & _
                      ",[Party] ='" & Replace(Ledger, "'", "''") & _
                      "',[GrossAmt]=" & lblGrossAmt.Text & _
                      ",[OtherExp] =" & Val(txtOtherExpense.Text) & _
                      ",[Amount] =" & Val(lblAmount.Text) & _
                      ",[MOP] ='" & Replace(cboMOP.Text, "'", "''") & _
                      "',[CGSTAmt]=" & Val(lblCGSTAmt.Text) & _
                      ",[SGSTAmt]=" & Val(lblSGSTAmt.Text) & _
                      ",[IGSTAmt]=" & Val(lblIGSTAmt.Text) & _
                      ",[CessAmt]=" & Val(lblCessAmt.Text) & _
                      ",[FloodCessAmt]=" & Val(lblFloodCessAmt.Text) & _
                      ",[TaxAmt] =" & Val(lblTaxAmt.Text) & _
                      ",[TaxType] = '" & Replace(cboTaxType.Text, "'", "''") & _
                      "',[State]='" & Replace(cboState.Text, "'", "''") & _
                      "',[BillType]='" & Replace(cboBillType.Text, "'", "''") & _
                      "',[TaxMode]='<NA>" & _
                      "',[Narration] ='" & Replace(txtNarration.Text, "'", "''") & _
                      "',[Supply]='" & Replace(lblSupply.Text, "'", "''") & _
                      "',[SalesManID] =" & Val(cboSalesMan.Tag) & _
                      ",[SalesMan] ='" & Replace(cboSalesMan.Text, "'", "''") & _
                      "',[DiscountPer]=" & Val(txtDiscountPer.Text) & _
                      ",[Discount] =" & Val(txtDiscount.Text) & _
                      ",[TaxableAmt] =" & Val(lblTaxableAmt.Text) & _
                      ",[NonTaxableAmt]=" & Val(lblNonTaxAmt.Text) & _
                      ",[ItemDiscount]=" & Val(lblItemDiscount.Text) & _
                      ",[NetAmt]=" & Val(lblNetAmt.Text) & _
                      ",[CustomsDuty]=" & Val(txtCustomsDuty.Text) & _
                      ",[FreightCharge]=" & Val(txtFreightCharge.Text) & _
                      ",[RoundOff] =" & Val(txtRoundOff.Text) & _
                      ",[InvDisPer]=" & Val(txtInvDisPer.Text) & _
                      ",[InvDiscount]=" & Val(txtInvDiscount.Text) & _
                      ",[BillAmount] =" & Val(lblTotal.Text) & _
                      ",[Cancelled] ='False' WHERE [VchID] =" & RefID

                strSql = strSql & sSql & vbCrLf
            Else
                ' A new voucher's ID and its AN value are both fetched before the insert is
                ' queued; a zero from either aborts with the cursor restored.
                VchId = obj.GetMaxID("VchID", "tblPurchase")
                If VchId = 0 Then
                    Savings = False
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                AN = obj.GetVchID("AN", "tblPurchase", VchType)
                If AN = 0 Then
                    Savings = False
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' New headers start unlinked (RefId 0, RefVch 'None'), unpaid, not cancelled and
                ' not processed, and are stamped with the user and the current time; the salesman
                ' ID here comes from the selected list item rather than the Tag used by the
                ' update.
                sSql = _
                "INSERT INTO [tblPurchase]" & _
                "([VchID],[VchNo],[AN],[VchType],[VchDate],[StockDate],[LedgerID],[Party],[State],[BillType]" & _
                ",[RefId],[RefVch],[Qty],[Free],[GrossAmt],[OtherExp],[Amount],[MOP]" & _
                ",[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[FloodCessAmt],[TaxAmt],[TaxType],[TaxMode],[Narration],[Supply],[SalesManID],[SalesMan],[DiscountPer],[Discount]" & _
                ",[TaxableAmt],[NonTaxableAmt],[ItemDiscount],[NetAmt],[CustomsDuty],[FreightCharge]" & _
                ",[RoundOff],[InvDisPer],[InvDiscount],[BillAmount],[PaymentId],[PaymentAmt],[Cancelled]" & _
                ",[UserId],[Date],[Processed]) " & _
                " VALUES (" & VchId & ",'" & Replace(txtInvNo.Text, "'", "''") & "'," & AN & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "','" & dtpDate.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'," & LedID & ",'" & Replace(Ledger, "'", "''") & "','" & Replace(cboState.Text, "'", "''") & "','" & Replace(cboBillType.Text, "'", "''") & _
                "',0,'None'," & Val(lblQty.Text) & "," & Val(lblFree.Text) & "," & Val(lblGrossAmt.Text) & "," & Val(txtOtherExpense.Text) & _
                "," & Val(lblAmount.Text) & ",'" & Replace(cboMOP.Text, "'", "''") & "'," & Val(lblCGSTAmt.Text) & "," & Val(lblSGSTAmt.Text) & "," & Val(lblIGSTAmt.Text) & "," & Val(lblCessAmt.Text) & "," & Val(lblFloodCessAmt.Text) & "," & Val(lblTaxAmt.Text) & ",'" & Replace(cboTaxType.Text, "'", "''") & "','" & "<NA>" & "','" & Replace(txtNarration.Text, "'", "''") & "','" & Replace(lblSupply.Text, "'", "''") & "'," & _
                DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & "" & ",'" & Replace(cboSalesMan.Text, "'", "''") & "'," & Val(txtDiscountPer.Text) & "," & Val(txtDiscount.Text) & "," & Val(lblTaxableAmt.Text) & "," & Val(lblNonTaxAmt.Text) & "," & Val(lblItemDiscount.Text) & "," & Val(lblNetAmt.Text) & "," & Val(txtCustomsDuty.Text) & "," & Val(txtFreightCharge.Text) & _
                "," & Val(txtRoundOff.Text) & "," & Val(txtInvDisPer.Text) & "," & Val(txtInvDiscount.Text) & "," & Val(lblTotal.Text) & ",0" & _
                ",0,'False'," & UserID & ",'" & Date.Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','False')"
                strSql = strSql & sSql & vbCrLf
            End If

            'DELEITING PREVIOUS PURCHASE DETAILS
            If EditMode Then
                ' These deletes are queued ahead of the re-inserts in the same text, so old
                ' detail, stock, account and serial rows are cleared before the grid's rows are
                ' written again.
                sSql = "DELETE FROM [tblPurchaseDetails] WHERE [VchID]=" & VchId
                strSql = strSql & sSql & vbCrLf

                'TO REFLECT BATCH VALUE IF ALTERED
                If VchType = "Purchase" Or VchType = "LocalPurchase" Or VchType = "ReceiptNote" Then
                    ' Stock history is matched by voucher type and RefId, the same pair the
                    ' inserts below use, so only this voucher's movements are removed.
                    sSql = "DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefID]=" & RefID
                    strSql = strSql & sSql & vbCrLf
                End If
                If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                    sSql = "DELETE FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchID]=" & VchId
                    strSql = strSql & sSql & vbCrLf
                End If

                If GSerialNo = True And (VchType = "Purchase" Or VchType = "LocalPurchase") Then
                    sSql = "DELETE FROM [tblSerialNo] WHERE [VchID]=" & VchId
                    strSql = strSql & sSql & vbCrLf
                End If

            End If

            ' SlNo is the grid row index, so saved details are numbered 1, 2, 3 in grid order.
            For i = 1 To grd.Rows - 2
                sSql = _
            "INSERT INTO [tblPurchaseDetails] " & _
                    " ([VchID],[SlNo],[ItemID],[ItemCode],[ItemName],[SerialNo],[HSNCode],[BatchId],[BatchType],[BatchCode],[Qty],[PRate],[CRate]" & _
                    ",[SRate],[MRP]" & _
                    ",[CGSTPer],[CGSTAmt],[SGSTPer],[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[FloodCessPer],[FloodCessAmt],[TaxPer],[TaxAmount]" & _
                    ",[Amount],[Free],[DiscountPer],[DiscountAmt],[ExpDate],[NetAmt],[TaxInclusive],[blnExp]" & _
                    ",[GrossAmt],[TaxableAmt],[NonTaxableAmt],[blnSlab],[ItemType]) VALUES(" & VchId & "," & i & "," & Val(grd.Cell(i, IId).Text) & _
                    ",N'" & Replace(grd.Cell(i, ICo).Text, "'", "''") & "',N'" & Replace(grd.Cell(i, INa).Text, "'", "''") & _
                    "','" & Replace(grd.Cell(i, SNr).Text, "'", "''") & "','" & Replace(grd.Cell(i, HSN).Text, "'", "''") & "'," & Val(grd.Cell(i, BId).Text) & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'," & _
                    Val(grd.Cell(i, Qty).Text) & "," & _
                    Val(grd.Cell(i, PRate).Text) & "," & _
                    Val(grd.Cell(i, CRat).Text) & "," & _
                    Val(grd.Cell(i, Rat).Text) & "," & _
                    Val(grd.Cell(i, MRP).Text) & "," & _
                    Val(grd.Cell(i, CPer).Text) & "," & Val(grd.Cell(i, CAmt).Text) & "," & _
                    Val(grd.Cell(i, SPer).Text) & "," & Val(grd.Cell(i, SAmt).Text) & "," & _
                    Val(grd.Cell(i, IPer).Text) & "," & Val(grd.Cell(i, IAmt).Text) & "," & _
                    Val(grd.Cell(i, CSPer).Text) & "," & Val(grd.Cell(i, CSAmt).Text) & "," & _
                    Val(grd.Cell(i, CCPer).Text) & "," & Val(grd.Cell(i, CCAmt).Text) & "," & _
                    Val(grd.Cell(i, FCPer).Text) & "," & Val(grd.Cell(i, FCAmt).Text) & "," & _
                    Val(grd.Cell(i, TPer).Text) & "," & Val(grd.Cell(i, TaxAmt).Text) & "," & _
                    Val(grd.Cell(i, Amt).Text) & "," & Val(grd.Cell(i, Free).Text) & "," & Val(grd.Cell(i, DisPer).Text) & "," & Val(grd.Cell(i, DisAmt).Text) & ",'" & _
                    Replace(grd.Cell(i, EXD).Text, "'", "''") & "'," & Val(grd.Cell(i, NetAmt).Text) & ",'" & _
                    Replace(grd.Cell(i, PInc).Text, "'", "''") & "','" & Replace(grd.Cell(i, Exp).Text, "'", "''") & "'," & Val(grd.Cell(i, GroAmt).Text) & "," & Val(grd.Cell(i, txbl).Text) & "," & Val(grd.Cell(i, Ntxbl).Text) & ",'" & Replace(grd.Cell(i, Slb).Text, "'", "''") & "','" & Replace(grd.Cell(i, ItTp).Text, "'", "''") & "')"


                strSql = strSql & sSql & vbCrLf

                ' The item master takes each row's rates; when one item appears on several rows
                ' the statements run in order, so the last row's rates remain.
                If GUpdateItemRate = True Then
                    sSql = "UPDATE [tblItemMaster] SET [MRP] =" & Val(grd.Cell(i, MRP).Text) & _
                    ",[SRate] =" & Val(grd.Cell(i, Rat).Text) & _
                    ",[PRate] =" & Val(grd.Cell(i, PRate).Text) & _
                    ",[CRate] =" & Val(grd.Cell(i, CRat).Text) & _
                    " " & " WHERE  [ItemID] = " & Val(grd.Cell(i, IId).Text)

                    strSql = strSql & sSql & vbCrLf
                End If
            Next

            'TO DO ALL THE ACTIONS OF PURCHASE IN STOCKHISTORY TABLE
            If VchType = "Purchase" Or VchType = "LocalPurchase" Or VchType = "ReceiptNote" Then
                Dim StockHisID As Integer
                ' The stock-history ID is fetched once and then raised locally for each queued
                ' insert, so this voucher's rows get consecutive IDs.
                StockHisID = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")

                For i = 1 To grd.Rows - 2
                    ' With serial numbers on, a colon-separated list such as "S1:S2:S3" becomes
                    ' three stock rows of quantity 1 each, and the row's Qty column is not used;
                    ' the value column is PRate times 1.
                    If GSerialNo = True And grd.Cell(i, SNr).Text.Trim <> "" Then
                        Dim ary() As String = grd.Cell(i, SNr).Text.Split(":"c)
                        For Each str As String In ary
                            Dim SerialNo As String
                            Dim iQty As Integer
                            SerialNo = str
                            iQty = 1
                            ' Only rows typed "STOCK ITEM", or with no type, produce stock
                            ' movements; other item types are left out of stock history.
                            If grd.Cell(i, ItTp).Text = "STOCK ITEM" Or Trim(grd.Cell(i, ItTp).Text) = "" Then
                                sSql = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate]" & _
                                                "" & ",[QtyIN],[FreeQtyIn],[PRate],[CRate],[SRate],[MRP],[SerialNo],[PValue])  VALUES (" & StockHisID & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & VchId & "," & Val(grd.Cell(i, IId).Text) & _
                                                "," & Val(grd.Cell(i, BId).Text) & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "','" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "'" & _
                                                "," & iQty & "," & Val(grd.Cell(i, Free).Text) & "," & Val(grd.Cell(i, PRate).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & _
                                                Val(grd.Cell(i, Rat).Text) & "," & Val(grd.Cell(i, MRP).Text) & ",'" & Replace(SerialNo, "'", "''") & "'," & Val(grd.Cell(i, PRate).Text) * iQty & ")"
                                strSql = strSql & sSql & vbCrLf
                                StockHisID = StockHisID + 1
                            End If
                        Next
                    Else
                        ' Without serials one stock row carries the paid and free quantities, with
                        ' the value PRate times Qty, e.g. 10 at 12.5 gives 125.
                        If grd.Cell(i, ItTp).Text = "STOCK ITEM" Or Trim(grd.Cell(i, ItTp).Text) = "" Then
                            sSql = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate]" & _
                                            "" & ",[QtyIN],[FreeQtyIn],[PRate],[CRate],[SRate],[MRP],[SerialNo],[PValue])  VALUES (" & StockHisID & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & VchId & "," & Val(grd.Cell(i, IId).Text) & _
                                            "," & Val(grd.Cell(i, BId).Text) & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "','" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "'" & _
                                            "," & Val(grd.Cell(i, Qty).Text) & "," & Val(grd.Cell(i, Free).Text) & "," & Val(grd.Cell(i, PRate).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & _
                                            Val(grd.Cell(i, Rat).Text) & "," & Val(grd.Cell(i, MRP).Text) & ",'" & Replace(grd.Cell(i, SNr).Text, "'", "''") & "'," & Val(grd.Cell(i, PRate).Text) * Val(grd.Cell(i, Qty).Text) & ")"
                            strSql = strSql & sSql & vbCrLf
                            StockHisID = StockHisID + 1
                        End If
                    End If
                Next
            End If

            'INSERT IN TO TBLACCOUNTS
            If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                Dim AccID As Integer
                ' Account rows are only written for Purchase and LocalPurchase; a zero starting ID
                ' aborts before VoucherInsert is given the voucher ID and that starting account
                ' ID.
                AccID = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                If AccID = 0 Then
                    Savings = False
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                VoucherInsert(VchId, AccID)
            End If

            If mdlMain.BarCode Then
                ' Batches are written for every new bill, but on an edit only when the user
                ' answered Yes to the batch-rate question.
                If EditMode = False Or blnUpdateRate = True Then
                    'BATCH CREATION FROM PURCHASE
                    'UPDATE ITEM VALUES
                    'INSERT NEW BATCH AT THE FIRST ONLY(INCLUD BATCH RATE UPDATION IN MIDDLE)

                    Dim BatchID, StartprefCode As Integer
                    BatchID = obj.GetMaxID("BatchId", "tblBatch")
                    '''NORMAL BATCH IS ASSIGNED HERE
                    StartprefCode = obj.GetBatchID("AN", "tblBatch", "Normal")
                    Dim AvlBatches As String = ""
                    For i = 1 To grd.Rows - 2
                        Dim blnBatchEXits As Boolean
                        ' The same dtBatch snapshot decides between updating an existing batch by
                        ' its code and inserting a new one.
                        blnBatchEXits = CheckBatchExist(grd.Cell(i, BCo).Text)
                        If blnBatchEXits Then
                            ' Existing batches get the row's purchase, cost and selling rates, MRP
                            ' and expiry date, matched on code alone.
                            sSql = "UPDATE [tblBatch] SET [PRate] = " & Val(grd.Cell(i, PRate).Text) & _
                            ",[CRate]=" & Val(grd.Cell(i, CRat).Text) & _
                            ",[SRate] = " & Val(grd.Cell(i, Rat).Text) & _
                            ",[MRP] = " & Val(grd.Cell(i, MRP).Text) & _
                            ",[ExpDate]='" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "' WHERE [BatchCode] ='" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'"

                            strSql = strSql & sSql & vbCrLf
                        Else
                            sSql = "INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate]" & _
                                  ",[MRP],[ExpDate],[Active],[ItemCode],[ItemName],[Rack],[iActive]) VALUES (" & BatchID & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "'," & _
                        StartprefCode & ",'" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'," & _
                        Val(grd.Cell(i, IId).Text) & _
                        "," & Val(grd.Cell(i, PRate).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & Val(grd.Cell(i, Rat).Text) & "," & Val(grd.Cell(i, MRP).Text) & _
                        "," & "'" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "','True',N'" & Replace(grd.Cell(i, ICo).Text, "'", "''") & "',N'" & Replace(grd.Cell(i, INa).Text, "'", "''") & "','0','True')"
                            strSql = strSql & sSql & vbCrLf

                            ' BatchID goes up for every inserted batch, but the AN counter only
                            ' for Normal batches.
                            BatchID = BatchID + 1
                            If grd.Cell(i, BCT).Text = "Normal" Then
                                StartprefCode = StartprefCode + 1
                            End If
                        End If
                    Next
                End If
            End If

            ' Each colon-separated serial number on a row becomes its own tblSerialNo row, marked
            ' active and not out, tied to the row's item, batch code and voucher.
            If GSerialNo = True And (VchType = "Purchase" Or VchType = "LocalPurchase") Then
                'TO SAVE SERIAL NO
                For i = 1 To grd.Rows - 2
                    If grd.Cell(i, SNr).Text.Trim <> "" Then
                        Dim ary() As String = grd.Cell(i, SNr).Text.Split(":"c)
                        For Each str As String In ary
                            Dim SID As Integer
                            SID = obj.GetMaxID("SID", "tblSerialNo")

                            sSql = "INSERT INTO [tblSerialNo] ([SID],[SerialNo],[ItemId],[BatchCode],[VchID],[Active],[Out])" & _
                                    " " & "VALUES(" & SID & ",'" & Replace(str, "'", "''") & "'," & Val(grd.Cell(i, IId).Text) & ",'" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'," & VchId & ",'True','False')"
                            strSql = strSql & sSql & vbCrLf
                        Next
                    End If
                Next
            End If

            ' Every statement queued above runs in this single call; a False result ends the save
            ' without the purchase-order link, logging or form reset.
            bln = obj.SP_ExecBulkQuery(strSql)
            If bln = False Then
                Me.Cursor = Cursors.Default
                Savings = False
                Exit Sub
            End If

            If EditMode = False Then
                ' When the bill came from a purchase order, that order is marked processed and the
                ' new purchase is pointed at it; these two updates run separately, after the main
                ' batch has succeeded.
                If SOP Then
                    'PURCHASE ORDER TO PURCHASE CONVERSION
                    ' SET PROCESSED PROPERTY AS TRUE IN TBLPURCHASEORDER
                    sSql = "UPDATE [tblPurchase] SET [Processed] = 'True' WHERE [VchId]=" & DirectCast(cboPurchaseOrder.SelectedItem, ValueDescriptionPair).Value
                    obj.ExecuteQuery(sSql)

                    sSql = "UPDATE [tblPurchase] SET [RefId] =" & DirectCast(cboPurchaseOrder.SelectedItem, ValueDescriptionPair).Value & _
                    ",[RefVch] = 'PurchaseOrder' WHERE [VchId]=" & VchId
                    obj.ExecuteQuery(sSql)

                    ' The order list is cut back to the single <NONE> entry and SOP is cleared so
                    ' the next bill starts unlinked.
                    cboPurchaseOrder.Items.Clear()
                    cboPurchaseOrder.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                    cboPurchaseOrder.SelectedIndex = 0
                    SOP = False

                End If
            End If

            ' The log entry is EDIT or CREATE by mode, with voucher type, invoice number, date and
            ' total.
            If EditMode Then
                obj.Log("EDIT", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
            Else
                obj.Log("CREATE", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
            End If
            ' Pending UI messages are processed before the optional barcode print and the reset of
            ' the form for a new entry.
            Application.DoEvents()
            If chkBarcodeAutoPrint.Checked Then
                BarcodePrint()
            End If
            EditMode = False
            NewEntry()
            Bind()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any exception is only shown to the user; execution then falls through to the final
            ' Savings reset.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        Savings = False
    End Sub

    ''' <summary>
    ''' Whether tblBatch already holds this code, as read into dtBatch by SaveBill.
    ''' </summary>
    Function CheckBatchExist(ByVal BatchCode As String) As Boolean
        ' The comparison ignores case, so "ab12" matches a stored "AB12".
        For Each dr As DataRow In dtBatch.Rows
            If String.Equals(dr("BatchCode").ToString, BatchCode, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Whether the code already belongs to a batch of another item.
    ''' </summary>
    Function CheckDuplicateExist(ByVal BatchCode As String, ByVal ItemId As Integer) As Boolean
        ' Only a case-insensitive code match on a different ItemID counts; the same code on the
        ' same item is not a duplicate.
        For Each dr As DataRow In dtBatch.Rows
            If String.Equals(dr("BatchCode").ToString, BatchCode, StringComparison.OrdinalIgnoreCase) And Val(dr("ItemID")) <> ItemId Then Return True
        Next
        Return False
    End Function
End Class
