' Saves the sales voucher shown on the form. It first checks the connection, permissions, header
' fields and grid rows. It then builds one batch of SQL text in strSql: a header insert or update,
' delete statements when editing, detail rows, optional item price updates, stock history rows and
' account entries. The whole batch runs in a single SP_ExecBulkQuery call, and the header's InvId
' links every row it writes. After that call succeeds, a linked sales order or quotation is marked
' processed, the action is logged, the bill may be previewed and printed, and NewEntry and Bind
' reset the form. The Savings flag is raised while a save is in progress and lowered again on the
' exits that follow.
Imports System.Management
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports FlexCell
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns nothing. The outcome shows in the form state instead: on success the form is cleared
    ''' by NewEntry and Bind; on any early exit the entered bill stays on screen so the user can
    ''' correct it and save again.
    ''' </summary>
    Public Sub SaveBill()

        Dim PartyID As Integer
        Dim PartyName As String
        Dim InvDate As Date
        ' These flags gather problems from every grid row in one pass. They are then tested in a
        ' fixed order, so only the first kind of problem found is reported.
        Dim blnEmptyCode As Boolean
        Dim blnZeroQty As Boolean
        Dim blnZeroitemID As Boolean
        Dim blnNoExp As Boolean
        ' In client mode the network and the server are checked before anything else. These two
        ' exits happen before Savings is raised, so they leave that flag as it was.
        If ServerModel.ToUpper = "CLIENT" Then
            If My.Computer.Network.IsAvailable = False Then
                MsgBox("Network failure !!!; Check your network cable or Wi-Fi", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim Test As New CT
            If Test.ServerTest = False Then
                MsgBox("Server is not Responding !!!" & vbCrLf & "1.Check your Network (Cable or Wi-Fi)" & vbCrLf & "2.Check your Server Computer is Active" & vbCrLf & "3.Make sure SQL Server is running", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' Savings stays True for the whole save. Each validation exit below sets it back to False.
        Savings = True
        ' Only the calendar date is kept here. The time of day is added from Now just before the
        ' SQL is built, so the stored InvDate is the chosen day at the clock time of saving.
        InvDate = dtpDate.Value.Date
        ' A different permission level is asked for: 2 when an existing voucher is edited, 1 when
        ' a new one is created.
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

        If EOD = True Then
            MsgBox("Day end Completed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        If txtInvNo.Text = "" Then
            MsgBox("Please enter a valid Invoice No", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If
        ' A party is required for every SalesOrder. For the other voucher types it is required
        ' only when the mode of payment is Credit.
        If VchType = "SalesOrder" Then
            If txtParty.Text = "" Then
                MsgBox("You must select a Party for Sales Order", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        Else
            If cboMOP.Text = "Credit" And txtParty.Text = "" Then
                MsgBox("You must select a Party for Credit Sales", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If
        ' Item rows run from 1 to Rows - 2 in every loop below, so fewer than 3 rows means there
        ' is no item row. For example, Rows = 3 gives exactly one item row, row 1.
        If grd.Rows < 3 Then
            MsgBox("Please Enter Items to Save", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If
        ' Val returns 0 for blank or non-numeric text, so an empty total is also treated as a zero
        ' bill.
        If Val(lblTotal.Text) = 0 And Not GAllowZeroBill Then
            MsgBox("Zero Bill Amount is not allowed", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If
        'SalesMan
        If EditMode = True Then
            ' In edit mode the salesman's Tag must already hold a nonzero id. A name typed without
            ' picking it from the list would leave the Tag unchanged.
            If Val(cboSalesMan.Tag) = 0 Then
                MsgBox("Choose SalesMan Properly from Drop down List", MsgBoxStyle.Information)
                Savings = False
                Exit Sub
            End If
        End If
        ' A blank salesman falls back to the <DEFAULT> entry with Tag "1" before CheckSM checks
        ' the name.
        If cboSalesMan.Text.Trim = "" Then
            cboSalesMan.Text = "<DEFAULT>"
            cboSalesMan.Tag = "1"
        End If
        If CheckSM(cboSalesMan.Text) = False Then
            MsgBox("This SalesMan does not exist", MsgBoxStyle.Information)
            Savings = False
            Exit Sub
        End If

        ' A row passes the quantity test if Qty plus Free is nonzero. For example, Qty 0 with Free
        ' 2 is accepted, while a blank Qty with a blank Free is not.
        For i = 1 To grd.Rows - 2
            If BarCode = True Then
                If grd.Cell(i, BCo).Text = "" Then
                    blnEmptyCode = True
                End If
            End If
            If Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, Free).Text) = 0 Then
                blnZeroQty = True
            End If

            If Val(grd.Cell(i, IId).Text) = 0 Then
                blnZeroitemID = True
            End If
            ' The expiry flag is set only when the row's Exp cell holds the exact text "True" and
            ' its EXD cell is blank after trimming.
            If grd.Cell(i, Exp).Text = "True" And Trim(grd.Cell(i, EXD).Text) = "" Then
                blnNoExp = True
            End If
        Next
        ' The checks run in this order: batch code, quantity, item id, then expiry. A row that
        ' fails several of them produces only the first message.
        If blnEmptyCode Then
            MsgBox("You should enter Batch Code", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        End If
        If blnZeroQty Then
            MsgBox("Qty should be greater than zero", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        End If
        If blnZeroitemID Then
            MsgBox("Select Items Propertly", MsgBoxStyle.OkOnly)
            Savings = False
            Exit Sub
        End If
        ' A missing expiry date blocks the save only for Sales, PettySales and DeliveryNote, and
        ' only when GExpiry is on.
        If VchType = "Sales" Or VchType = "PettySales" Or VchType = "DeliveryNote" Then
            If GExpiry Then
                If blnNoExp Then
                    MsgBox("You should enter Expiry Date for Expiry Item", MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            End If
        End If
        ' The stock check applies only to new bills. It compares SOH with Qty alone, without Free.
        ' For example, SOH 5 and Qty 6 gives -1, and the message names the item and its row
        ' number.
        If GBlockNegativeStock And EditMode = False Then
            For VSI As Integer = 1 To grd.Rows - 2
                If Val(grd.Cell(VSI, SOH).Text) - Val(grd.Cell(VSI, Qty).Text) < 0 Then
                    MsgBox("Negative Stock is not allowed;Item Name ='" & grd.Cell(VSI, INa).Text & "' Serial No:" & VSI.ToString, MsgBoxStyle.OkOnly)
                    Savings = False
                    Exit Sub
                End If
            Next
        End If

        ' Summarize runs before any SQL is built, so the grid as it leaves it is what gets saved.
        If GSummarizeInvoice Then Summarize()

        ' For any mode of payment other than Credit, QuickReceipt is forced to 0 before it is
        ' written to the header.
        If cboMOP.Text <> "Credit" Then txtQuickReceipt.Text = "0"

        Try
            Dim PriceListID As Integer = 0
            Dim PriceListName As String = "<NONE>"

            ' With <NONE> selected, the price list is stored as id 0 with the name <NONE>.
            ' Otherwise the id comes from the selected ValueDescriptionPair.
            If cboPriceList.Text <> "<NONE>" Then
                PriceListID = DirectCast(cboPriceList.SelectedItem, ValueDescriptionPair).Value
                PriceListName = cboPriceList.Text
            End If

            Dim strQry As String
            ' There are three outcomes. A blank party becomes id 100 named <GENERAL CUSTOMER>, and
            ' the state is reset to the company state. A name found in tblLedger keeps the id held
            ' in txtParty.Tag. An unknown name is rejected for Credit bills and sales orders;
            ' otherwise it is saved under id 100 with the typed name.
            If txtParty.Text = "" Then
                PartyID = 100
                PartyName = "<GENERAL CUSTOMER>"
                cboState.Text = GCompanyState
            Else
                If obj.isExist("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='" & Replace(txtParty.Text, "'", "''") & "'") Then
                    PartyID = Val(txtParty.Tag)
                    PartyName = txtParty.Text
                Else
                    If cboMOP.Text = "Credit" Or VchType = "SalesOrder" Then
                        MsgBox("Customer does not exist;Create new customer Press F3", MsgBoxStyle.OkOnly)
                        Savings = False
                        Exit Sub
                    Else
                        PartyID = 100
                        PartyName = txtParty.Text
                    End If
                End If
            End If
            Dim InvoiceM As String
            Dim DeleteM As String
            Dim InvoiceDetails As String
            Dim StockHistory As String
            Dim AccountM As String
            If Not EditMode Then
                ' The credit limit is checked only for new bills and only when GLimitCredit is on.
                ' A True result from CreditManager stops the save.
                If GLimitCredit Then
                    If CreditManager(PartyID) Then
                        Savings = False
                        Exit Sub
                    End If
                End If
            End If
            ' A credit bill records no tender. The blank labels become 0 through Val when the SQL
            ' is built.
            If cboMOP.Text = "Credit" Then
                lblCash.Text = ""
                lblCardAmount.Text = ""
                lblBalance.Text = "0.00"
            End If
            If GPoleDisplay Then
                ' The text is padded with spaces before each Substring, so cutting it to 20 and then
                ' 40 characters cannot throw.
                Dim LL1 As String = "Grand Total                         "
                LL1 = LL1.Substring(0, 20)
                ' After the 20-character label and five spaces, the total begins at the 26th
                ' character. The trailing spaces let the following Substring keep exactly 40
                ' characters.
                LL1 = LL1 + "     " + lblTotal.Text + "                         "
                LL1 = LL1.Substring(0, 40)
                PoleDisplay(LL1)
                Application.DoEvents()
            End If

            ' The cash desk dialog is used only for Sales, PettySales and Service. A Mixed payment
            ' always opens it in Card mode. A Cash payment opens it only when GCashDesk is on.
            If VchType = "Sales" Or VchType = "PettySales" Or VchType = "Service" Then
                If cboMOP.Text = "Mixed" Then
                    Dim _Cash As New frmCashDesk
                    _Cash.LoadWindow(Val(lblTotal.Text), EditMode, "Card", Me, Val(lblCash.Text), Val(lblCardAmount.Text), Val(lblBalance.Text), Val(lblUPIAmount.Text), lblPayMethod.Text)
                    _Cash.ShowDialog()
                End If
                If GCashDesk = True And cboMOP.Text = "Cash" Then
                    Dim _Cash1 As New frmCashDesk
                    _Cash1.LoadWindow(Val(lblTotal.Text), EditMode, "Cash", Me, Val(lblCash.Text), 0, Val(lblBalance.Text), 0, "Cash")
                    _Cash1.ShowDialog()
                End If
                ' And binds tighter than Or, so this reads as (GCashDesk And Cash) Or Mixed. In
                ' either case isCashDesk must be True once the dialog has closed, or the save
                ' stops.
                If GCashDesk = True And cboMOP.Text = "Cash" Or cboMOP.Text = "Mixed" Then
                    If isCashDesk = True Then
                        If GPoleDisplay Then
                            ' For example, cash 500 and card 200 give "Cash/Card 700" padded to 20
                            ' characters, followed by the balance, cut to 40 characters in all.
                            Dim LL As String = "Cash/Card " & (Val(lblCash.Text) + Val(lblCardAmount.Text)).ToString & "                         "
                            LL = LL.Substring(0, 20)
                            LL = LL + "Balance  " + lblBalance.Text + "                         "
                            LL = LL.Substring(0, 40)
                            PoleDisplay(LL)
                            Application.DoEvents()
                        End If
                    Else
                        Savings = False
                        Exit Sub
                    End If
                End If
            End If

            Cursor = Cursors.WaitCursor

            ' strSql collects every statement that will run, in the order it is added. The other
            ' strings collect subsets of the same statements by kind.
            Dim blnMaster As Boolean = True
            InvoiceM = ""
            DeleteM = ""
            InvoiceDetails = ""
            StockHistory = ""
            AccountM = ""
            strSql = ""
            Dim RefIDAN As Integer
            ' When editing, the existing InvId in RefId is reused and the header is updated in
            ' place. InvNo and AN are not part of the UPDATE, so the invoice number stays the
            ' same.
            If EditMode Then
                RefIDAN = RefId

                ' For example, if the chosen day is saved at 14:03:07, InvDate becomes that day at
                ' 14:03:07. The format yyyyMMdd HH:mm:ss with the invariant culture does not
                ' depend on the machine's regional settings.
                InvDate = InvDate.AddHours(Now.Hour)
                InvDate = InvDate.AddMinutes(Now.Minute)
                InvDate = InvDate.AddSeconds(Now.Second)
                ' Every text value has its single quotes doubled so it stays within one SQL
                ' literal. Every number goes through Val, so blank fields are written as 0. The
                ' header is also marked not cancelled, and the party discount checkbox is stored
                ' as the text True or False.
                strQry = "UPDATE [tblSales] SET [InvDate] ='" & InvDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',[MOP] ='" & Replace(cboMOP.Text, "'", "''") & "',[TaxType] ='" & Replace(cboTaxType.Text, "'", "''") & _
                "',[TaxMode]='" & Replace(cboTaxMode.Text, "'", "''") & "',[State]='" & Replace(cboState.Text, "'", "''") & "',[BillType]='" & Replace(cboBillType.Text, "'", "''") & "',[LedgerId] =" & PartyID & _
                ",[Party] ='" & Replace(PartyName, "'", "''") & "',[PriceListID]=" & PriceListID & ",[PriceList]='" & Replace(PriceListName, "'", "''") & "',[Qty]=" & Val(lblQty.Text) & ",[Free]=" & Val(lblFree.Text) & _
                ",[DiscountPer]=" & Val(txtDisPer.Text) & ",[Discount] =" & Val(txtDiscount.Text) & ",[CGSTAmt]=" & Val(lblCGSTAmt.Text) & ",[SGSTAmt]=" & Val(lblSGSTAmt.Text) & _
                ",[IGSTAmt]=" & Val(lblIGSTAmt.Text) & ",[CessAmt]=" & Val(lblCessAmt.Text) & ",[TaxAmt] =" & Val(lblTaxAmt.Text) & ",[GrossAmt] =" & Val(lblGrossAmt.Text) & ",[NetAmt] =" & Val(lblNetAmt.Text) & _
                ",[BillAmt] =" & Val(lblTotal.Text) & ",[Cancelled] ='False' ,[OtherExpense] =" & Val(txtOtherExpense.Text) & ",[SalesMan] ='" & Replace(cboSalesMan.Text, "'", "''") _
                & "',[SalesManId] =" & Val(cboSalesMan.Tag) & ",[TaxableAmt] =" & Val(lblTaxableAmt.Text) & " ,[NonTaxableAmt] = " & Val(lblNonTaxAmt.Text) & _
                ",[ItemDiscount] =" & Val(lblItemDiscount.Text) & ",[Narration] ='" & Replace(txtNarration.Text, "'", "''") & "',[Supply]='" & Replace(lblSupply.Text, "'", "''") & "',[RoundOff] =" & Val(txtRoundOff.Text) & _
                ",[Amount] =" & Val(lblAmount.Text) & ",[Address]='" & Replace(txtAddress.Text, "'", "''") & "',[MobileNo]='" & Replace(txtMobileNo.Text, "'", "''") & "',[DeliveryAddress]='" & _
                Replace(txtDeliveryAddress.Text, "'", "''") & "',[PartyGSTIN]='" & Replace(txtPartyGSTIN.Text, "'", "''") & "',[Cash] =" & Val(lblCash.Text) & ",[CardAmount] =" & Val(lblCardAmount.Text) & _
                ",[Balance] = " & Val(lblBalance.Text) & ",[BankLedgerId]=" & Val(lblBankLedger.Tag) & ",[BankLedger]='" & Replace(lblBankLedger.Text, "'", "''") & "',[UPIAmount]=" & Val(lblUPIAmount.Text) & _
                ",[PayMethod]='" & Replace(lblPayMethod.Text, "'", "''") & "',[PlaceOfSupply]='" & Replace(txtPlaceOfSupply.Text, "'", "''") & "',[VehicleNo]='" & Replace(txtVehicleNo.Text, "'", "''") & "',[QuickReceipt]=" & Val(txtQuickReceipt.Text) & _
                ",[InvDiscount]=" & Val(txtInvDiscount.Text) & ",[InvDisPer]=" & Val(txtInvDisPer.Text) & ",[PartyDiscount]='" & chkPartyDiscount.Checked & "',[PartyDisPer]=" & Val(lblPartyDisPer.Text) & _
                ",[Profit]=" & Val(lblProfit.Text) & " WHERE [InvId] =" & RefIDAN

                strSql = strSql & strQry & vbCrLf

                InvoiceM = strQry
            Else
                ' A new bill takes its InvId from GetMaxID, and a result of 0 stops the save. The
                ' cursor is restored on this and each later exit, because the wait cursor is
                ' already showing.
                RefIDAN = obj.GetMaxID("InvId", "tblSales")
                If RefIDAN = 0 Then
                    Savings = False
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                Dim VchNo As Integer
                VchNo = obj.GetVchID("AN", "tblSales", VchType)
                If VchNo = 0 Then
                    Savings = False
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                ' When GetVchID returns 1, the user may type a starting number instead. If the
                ' reply cannot be converted, as when Cancel returns an empty string, the exception
                ' is swallowed and VchNo stays 1. For example, typing 501 numbers this bill 501.
                If VchNo = 1 Then
                    Try
                        VchNo = InputBox("Enter Starting Invoice No", "Invoice", "1")
                    Catch ex As Exception
                    End Try
                End If
                ' Only Sales, PettySales and Service get a prefix and a suffix. For example,
                ' prefix "S-", empty suffix and VchNo 42 give "S-42". Other voucher types keep the
                ' bare number.
                txtInvNo.Text = VchNo.ToString
                If VchType = "Sales" Then
                    txtInvNo.Text = GPrefixSales & VchNo.ToString & GSuffixSales
                End If
                If VchType = "PettySales" Then
                    txtInvNo.Text = GPrefixPettySales & VchNo.ToString & GSuffixPettySales
                End If
                If VchType = "Service" Then
                    txtInvNo.Text = GPrefixService & VchNo.ToString & GSuffixService
                End If
                If IsRegistered = False Then
                    ' Without registration, the save stops once this voucher type already has more
                    ' than 99 rows. So 99 existing rows still allow one more bill, but 100 do not.
                    Dim DBCounter As Integer = obj.GetCount("SELECT COUNT(*) FROM [tblSales] WHERE [VchType]='" & VchType & "'")
                    If DBCounter > 99 Then
                        Cursor = Cursors.Default
                        MessageBox.Show("Product expired")
                        Savings = False
                        Exit Sub
                    End If
                End If
                InvDate = InvDate.AddHours(Now.Hour)
                InvDate = InvDate.AddMinutes(Now.Minute)
                InvDate = InvDate.AddSeconds(Now.Second)
                ' A new header starts with RefId 0, RefVch 'None', ReceiptId and ReceiptAmt 0 and
                ' Processed 'False'. It also stamps UserId and the current time in [Date], and
                ' stores PrevBalance and CurrBalance, which the UPDATE does not touch. SalesManId
                ' here comes from the selected list item rather than from the Tag.
                strQry = "INSERT INTO [tblSales] ([InvId],[InvNo],[AN],[InvDate],[VchType],[MOP],[TaxType],[TaxMode],[BillType],[State],[LedgerId],[Party],[RefId],[RefVch],[PriceListId]," & _
                    "[PriceList],[Qty],[Free],[DiscountPer],[Discount],[CGSTAmt],[SGSTAmt],[IGSTAmt],[CessAmt],[TaxAmt],[GrossAmt],[ItemDiscount],[NetAmt],[BillAmt],[RoundOff],[Amount],[Address],[MobileNo],[DeliveryAddress]," & _
                    "[PartyGSTIN],[Cancelled],[OtherExpense],[SalesMan],[SalesManId],[TaxableAmt],[NonTaxableAmt],[ReceiptId],[ReceiptAmt],[Narration],[Supply],[Cash],[CardAmount],[Balance],[BankLedgerId],[BankLedger],[UPIAmount],[PayMethod]," & _
                    "[PrevBalance],[CurrBalance],[PlaceOfSupply],[VehicleNo],[QuickReceipt],[InvDisPer],[InvDiscount],[PartyDiscount],[PartyDisPer],[Profit],[UserId],[Date],[Processed]) VALUES (" & RefIDAN & ",'" & Replace(txtInvNo.Text, "'", "''") & "'," _
                    & VchNo & ",'" & InvDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','" & VchType & "','" & Replace(cboMOP.Text, "'", "''") & "','" & Replace(cboTaxType.Text, "'", "''") & "','" & Replace(cboTaxMode.Text, "'", "''") & "','" & _
                    Replace(cboBillType.Text, "'", "''") & "','" & Replace(cboState.Text, "'", "''") & "'," & PartyID & ",'" & Replace(PartyName, "'", "''") & "',0,'None'," & PriceListID & ",'" & Replace(PriceListName, "'", "''") & "'," & _
                    Val(lblQty.Text) & "," & Val(lblFree.Text) & "," & Val(txtDisPer.Text) & "," & Val(txtDiscount.Text) & "," & Val(lblCGSTAmt.Text) & "," & Val(lblSGSTAmt.Text) & "," & Val(lblIGSTAmt.Text) & "," & Val(lblCessAmt.Text) & "," & _
                    Val(lblTaxAmt.Text) & "," & Val(lblGrossAmt.Text) & "," & Val(lblItemDiscount.Text) & "," & Val(lblNetAmt.Text) & "," & Val(lblTotal.Text) & "," & Val(txtRoundOff.Text) & "," & Val(lblAmount.Text) & _
                    ",'" & Replace(txtAddress.Text, "'", "''") & "','" & Replace(txtMobileNo.Text, "'", "''") & "','" & Replace(txtDeliveryAddress.Text, "'", "''") & "','" & Replace(txtPartyGSTIN.Text, "'", "''") & "','False'," & _
                    Val(txtOtherExpense.Text) & ",'" & Replace(cboSalesMan.Text, "'", "''") & "'," & DirectCast(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & "," & Val(lblTaxableAmt.Text) & "," & Val(lblNonTaxAmt.Text) & _
                    ",0,0,'" & Replace(txtNarration.Text, "'", "''") & "','" & Replace(lblSupply.Text, "'", "''") & "'," & Val(lblCash.Text) & "," & Val(lblCardAmount.Text) & "," & Val(lblBalance.Text) & "," & Val(lblBankLedger.Tag) & _
                    ",'" & Replace(lblBankLedger.Text, "'", "''") & "'," & Val(lblUPIAmount.Text) & ",'" & Replace(lblPayMethod.Text, "'", "''") & "'," & Val(lblPrevBalance.Text) & "," & Val(lblCurrBalance.Text) & _
                    ",'" & Replace(txtPlaceOfSupply.Text, "'", "''") & "','" & Replace(txtVehicleNo.Text, "'", "''") & "'," & Val(txtQuickReceipt.Text) & "," & Val(txtInvDisPer.Text) & "," & Val(txtInvDiscount.Text) & _
                    ",'" & chkPartyDiscount.Checked & "'," & Val(lblPartyDisPer.Text) & "," & Val(lblProfit.Text) & "," & UserID & ",'" & Date.Now.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','False')"
                strSql = strSql & strQry & vbCrLf
            End If
            ' The deletes are added to the batch before the inserts that follow. The old detail,
            ' stock and account rows for this InvId are therefore replaced rather than duplicated.
            ' In the reverse order, the new rows would be deleted too.
            If EditMode Then
                strQry = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefIDAN
                strSql = strSql & strQry & vbCrLf
                DeleteM = DeleteM & strQry & vbCrLf
                ' Stock and account rows are deleted under the same voucher type and Cancelled
                ' conditions used to insert them further down, so the two stay in step.
                If VchType = "Sales" Or VchType = "PettySales" Or VchType = "DeliveryNote" Then
                    If Cancelled = False Then
                        strQry = "DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & RefId
                        strSql = strSql & strQry & vbCrLf
                        DeleteM = DeleteM & strQry & vbCrLf
                    End If
                End If
                If VchType = "Sales" Or VchType = "PettySales" Or VchType = "Service" Then
                    If Cancelled = False Then
                        strQry = "DELETE FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchId]=" & RefId
                        strSql = strSql & strQry & vbCrLf
                        DeleteM = DeleteM & strQry & vbCrLf
                    End If
                End If

            End If

            ' SlNo is the grid row index. The N prefix on the item code, name and description
            ' literals keeps Unicode text intact.
            For i = 1 To grd.Rows - 2
                strQry = "INSERT INTO [tblSalesDetails]([InvId],[SlNo],[BatchId],[BatchType],[BatchCode],[ItemId],[ItemCode]," &
                        "[ItemName],[SerialNo],[HSNCode],[Description],[ItemType],[Qty],[Free],[Unit],[Rate],[PRate],[CRate],[MRP],[GrossAmt],[ItemDiscountPer],[ItemDiscount],[ExpDate],[CGSTPer],[CGSTAmt],[SGSTPer]," &
                        "[SGSTAmt],[IGSTPer],[IGSTAmt],[CessPer],[CessAmt],[CCessPer],[CCessAmt],[TaxPer],[TaxAmount],[NetAmt],[Amount],[TaxableAmt],[NonTaxable],[blnTaxInc],[blnExp],[blnSlab],[Category]) VALUES(" & RefIDAN & "," & i & "," &
                        Val(grd.Cell(i, BId).Text) & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "'," & Val(grd.Cell(i, IId).Text) & ",N'" & Replace(grd.Cell(i, ICo).Text, "'", "''") & "',N'" & Replace(grd.Cell(i, INa).Text, "'", "''") & "','" & Replace(grd.Cell(i, SNr).Text, "'", "''") & "','" &
                        Replace(grd.Cell(i, HSN).Text, "'", "''") & "',N'" & Replace(grd.Cell(i, Des).Text, "'", "''") & "','" & Replace(grd.Cell(i, ItTp).Text, "'", "''") & "'," & Val(grd.Cell(i, Qty).Text) & "," &
                        Val(grd.Cell(i, Free).Text) & ",'" & Replace(grd.Cell(i, unt).Text, "'", "''") & "'," & Val(grd.Cell(i, Rat).Text) & "," & Val(grd.Cell(i, prt).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & Val(grd.Cell(i, MRP).Text) & "," & Val(grd.Cell(i, groAmt).Text) & "," & Val(grd.Cell(i, DisPer).Text) & "," &
                        Val(grd.Cell(i, DisAmt).Text) & ",'" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "'," & Val(grd.Cell(i, CPer).Text) & "," & Val(grd.Cell(i, CAmt).Text) & "," &
                        Val(grd.Cell(i, SPer).Text) & "," & Val(grd.Cell(i, SAmt).Text) & "," & Val(grd.Cell(i, IPer).Text) & "," & Val(grd.Cell(i, IAmt).Text) & "," & Val(grd.Cell(i, CSPer).Text) & "," & Val(grd.Cell(i, CSAmt).Text) & "," & Val(grd.Cell(i, CCPer).Text) & "," & Val(grd.Cell(i, CCAmt).Text) & "," & Val(grd.Cell(i, TPer).Text) & "," & Val(grd.Cell(i, TaxAmt).Text) & "," & Val(grd.Cell(i, NetAmt).Text) & "," & Val(grd.Cell(i, Amt).Text) & "," &
                        Val(grd.Cell(i, txbl).Text) & "," & Val(grd.Cell(i, Ntxbl).Text) & ",'" & Replace(grd.Cell(i, taxInc).Text, "'", "''") & "','" & Replace(grd.Cell(i, Exp).Text, "'", "''") & "','" & Replace(grd.Cell(i, Slb).Text, "'", "''") & "','" & Replace(grd.Cell(i, Cat).Text, "'", "''") & "')"
                strSql = strSql & strQry & vbCrLf
                InvoiceDetails = InvoiceDetails & strQry & vbCrLf

                'Update Item Master with the New Prices
                If GUpdateItemRate And Not GPriceList Then
                    strQry = "UPDATE [tblItemMaster] SET [MRP] =" & Val(grd.Cell(i, MRP).Text) & ",[SRate] =" & Val(grd.Cell(i, Rat).Text) & " WHERE  [ItemID] = " & Val(grd.Cell(i, IId).Text)
                    strSql = strSql & strQry & vbCrLf
                    InvoiceDetails = InvoiceDetails & strQry & vbCrLf
                End If
            Next

            ' Stock history rows are written only for STOCK ITEM rows of Sales, PettySales and
            ' DeliveryNote that are not cancelled. The ids count up locally from one GetMaxID
            ' call. For example, 120 with three stock rows gives 120, 121 and 122.
            If VchType = "Sales" Or VchType = "PettySales" Or VchType = "DeliveryNote" Then
                If Cancelled = False Then
                    Dim StkHisID As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                    If StkHisID = 0 Then
                        Savings = False
                        Cursor = Cursors.Default
                        Exit Sub
                    End If
                    For i = 1 To grd.Rows - 2
                        If grd.Cell(i, ItTp).Text = "STOCK ITEM" Then
                            ' VchDate keeps only the date. PValue is prt times Qty, leaving out
                            ' Free: for example, prt 40 and Qty 3 give 120.
                            strQry = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate]," & _
                                        "[QtyOut],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[SerialNo],[PValue])VALUES (" & _
                                        StkHisID & ",'" & VchType & "','" & dtpDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & RefIDAN & "," & Val(grd.Cell(i, IId).Text) & _
                                        "," & Val(grd.Cell(i, BId).Text) & ",'" & Replace(grd.Cell(i, BCT).Text, "'", "''") & "','" & Replace(grd.Cell(i, BCo).Text, "'", "''") & "','" & Replace(grd.Cell(i, EXD).Text, "'", "''") & "'," & Val(grd.Cell(i, Qty).Text) & _
                                        "," & Val(grd.Cell(i, Free).Text) & "," & Val(grd.Cell(i, prt).Text) & "," & Val(grd.Cell(i, Rat).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & Val(grd.Cell(i, MRP).Text) & ",'" & Replace(grd.Cell(i, SNr).Text, "'", "''") & "'," & Val(grd.Cell(i, prt).Text) * Val(grd.Cell(i, Qty).Text) & ")"
                            strSql = strSql & strQry & vbCrLf
                            StockHistory = StockHistory & strQry & vbCrLf

                            StkHisID = StkHisID + 1
                        End If
                    Next
                End If
            End If
            If VchType = "Sales" Or VchType = "PettySales" Or VchType = "Service" Then
                If Cancelled = False Then
                    ' Account entries start from the id returned by GetMaxID. A True result from
                    ' VoucherInsert stops the save while none of the statements in strSql has run
                    ' yet.
                    Dim AID As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                    If AID = 0 Then
                        Savings = False
                        Cursor = Cursors.Default
                        Exit Sub
                    End If
                    If VoucherInsert(RefIDAN, AID, AccountM) Then
                        Savings = False
                        Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
            ' The whole batch runs here in one call. If it returns False, the form keeps its
            ' contents, because NewEntry is never reached.
            blnMaster = obj.SP_ExecBulkQuery(strSql)
            If blnMaster = False Then
                Cursor = Cursors.Default
                Savings = False
                Exit Sub
            End If
            ' These updates run only after the batch has succeeded, as separate queries. A new
            ' bill raised from a sales order or a quotation marks that record Processed and
            ' records it as this bill's RefId and RefVch. The list is then reset to <NONE>.
            If EditMode = False Then
                If SOP = True Then
                    strQry = "UPDATE [tblSales] SET [Processed] = 'True' WHERE [InvId]=" & DirectCast(cboSalesOrder.SelectedItem, ValueDescriptionPair).Value
                    obj.ExecuteQuery(strQry)
                    strQry = "UPDATE [tblSales] SET [RefId] =" & DirectCast(cboSalesOrder.SelectedItem, ValueDescriptionPair).Value & ",[RefVch] = 'SalesOrder' WHERE [InvId]=" & RefIDAN
                    obj.ExecuteQuery(strQry)
                    cboSalesOrder.Items.Clear()
                    cboSalesOrder.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                    cboSalesOrder.SelectedIndex = 0
                    SOP = False
                End If
                If QOP = True Then
                    strQry = "UPDATE [tblSales] SET [Processed] = 'True' WHERE [InvId]=" & DirectCast(cboQuotation.SelectedItem, ValueDescriptionPair).Value
                    obj.ExecuteQuery(strQry)
                    strQry = "UPDATE [tblSales] SET [RefId] =" & DirectCast(cboQuotation.SelectedItem, ValueDescriptionPair).Value & ",[RefVch] = 'Quotation' WHERE [InvId]=" & RefIDAN
                    obj.ExecuteQuery(strQry)
                    cboQuotation.Items.Clear()
                    cboQuotation.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                    cboQuotation.SelectedIndex = 0
                    QOP = False
                End If
            End If
            If EditMode Then
                ' For a new bill, txtInvNo already holds the generated number, so the log names
                ' the saved invoice.
                obj.Log("EDIT", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
            Else
                obj.Log("CREATE", VchType & " InvNo : " & txtInvNo.Text & ",Date :" & dtpDate.Text & " Amount : " & lblTotal.Text)
            End If
            ' Print errors are caught here, so the form is still reset below, because the bill is
            ' already saved.
            Try
                Application.DoEvents()

                If chkPrintPreview.Checked = True Then
                    PrintPreview()
                End If
                Dim MsgPrint As Boolean = True
                If chkAutoPrint.Checked Or GPrintMessage Then
                    If GPrintMessage Then
                        If MsgBox("do you want to print this Bill", vbYesNo + vbInformation) = vbYes Then
                            MsgPrint = True
                        Else
                            MsgPrint = False
                        End If
                    End If
                    If MsgPrint Then
                        Dim I As Integer
                        ' The number of copies comes from Val of cboCopy. Blank text or 0 prints
                        ' nothing, and "2" calls Print twice.
                        For I = 1 To Val(cboCopy.Text)
                            Print()
                        Next
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The edit and conversion flags are cleared before NewEntry, so the next save starts
            ' as a new bill.
            EditMode = False
            SOP = False
            QOP = False
            NewEntry()
            Bind()
            Cursor = Cursors.Default

        Catch ex As Exception
            ' Any exception before or during the batch lands here. The cursor is restored and the
            ' bill stays on the form.
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        ' This is reached after success and after a caught exception alike, so the flag is always
        ' lowered on those paths.
        Savings = False
    End Sub

End Class
