Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds, but does not run, the ledger postings for purchase voucher ID. Each posting is a Dr
    ''' row plus a mirror Cr row, and each row is appended to strSql as its own INSERT. AccountID
    ''' starts at AccID and rises by one per row. There are two rows for the purchase, and two more
    ''' each for GST, other expense and freight when they apply, so up to eight in all. AccID is
    ''' ByVal, so the caller never sees the final counter.
    ''' </summary>
    Public Sub VoucherInsert(ByVal ID As Integer, ByVal AccID As Integer)
        Dim DRDate As String
        Dim DRDateValue As Date
        ' Takes the calendar day from the picker and the time of day from the clock. Voucher rows
        ' therefore carry the entry time rather than midnight.
        DRDateValue = dtpDate.Value.Date
        DRDateValue = DRDateValue.AddHours(Now.Hour)
        DRDateValue = DRDateValue.AddMinutes(Now.Minute)
        DRDateValue = DRDateValue.AddSeconds(Now.Second)
        ' Invariant culture keeps the "yyyyMMdd HH:mm:ss" text in Western digits and colon
        ' separators, whatever the user's regional settings.
        DRDate = DRDateValue.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        Dim Parti As String = ""
        Dim TrType As String = ""
        Dim Parti1 As String = ""
        Dim CMD As Integer
        Dim OMD As Integer
        Dim SetVal As Short = 0
        ' Doubling single quotes lets free text sit inside the quoted SQL literals below without
        ' ending them early.
        Dim InvNo As String = Replace(txtInvNo.Text, "'", "''")
        Dim Narration As String = Replace(txtNarration.Text, "'", "''")
        Try
            ' SetVal goes only into the Set column of the Cr rows: 0 for cash, 1 otherwise. Every
            ' Dr row is written with Set 1.
            If cboMOP.Text = "Cash" Then
                SetVal = 0
            Else
                SetVal = 1
            End If
            Parti = "By Purchase,GST Paid"
            ' CMD and OMD are assigned only for Purchase and LocalPurchase. For other voucher
            ' types they stay 0 here, and in the later groups they keep whatever the previous
            ' group left.
            If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                If cboMOP.Text = "Cash" Then
                    ' Cash purchases credit the fixed ledger 3. Otherwise the credited ledger is
                    ' the party's ID, read with Val from txtParty.Tag, so an empty Tag gives 0.
                    OMD = 3
                Else
                    OMD = Val(txtParty.Tag)
                End If
                CMD = 6
            End If
            TrType = "PURCHASE"
            ' The Cr row's Particulars1 is the transaction type for cash, or the party name on
            ' credit. The Dr row always gets TrType.
            If cboMOP.Text = "Cash" Then
                Parti1 = TrType
            Else
                Parti1 = Replace(txtParty.Text, "'", "''")
            End If
            ' The purchase row carries the bill total less tax. For example, total 1180 and tax
            ' 180 give 1000. With GIncludeExpense on, other expense 50 and freight 30 bring it to
            ' 920, and those two amounts are posted as their own pairs below.
            Dim Amount As Double = Val(lblTotal.Text) - Val(lblTaxAmt.Text)
            If GIncludeExpense Then
                Amount = Amount - Val(txtOtherExpense.Text) - Val(txtFreightCharge.Text)
            End If
            ' Dr row: DrLID = CMD, CrLID = OMD, and the amount goes in AmountD. If no salesman is
            ' selected, the cast yields Nothing and reading Value throws. The Catch then leaves
            ' only the rows appended so far in strSql.
            Dim temp As String = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES(" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & CMD & ",'Dr'," & OMD & ",'" & Parti & "','" & TrType & "'," & Amount & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "',1,'By Purchase')"

            ' strSql is a form-level buffer outside this method; each call appends to it with one
            ' statement per line.
            strSql += temp & vbNewLine

            AccID = AccID + 1
            ' The Cr row swaps the two ledger columns (DrLID = OMD, CrLID = CMD) and puts the same
            ' amount in AmountC, so each pair balances.
            temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES(" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & OMD & ",'Cr'," & CMD & ",'" & Parti & "','" & Parti1 & "'," & Amount & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "'," & SetVal & ",'By Purchase')"

            strSql += temp & vbNewLine
            AccID = AccID + 1
            '===========================================
            If cboTaxType.Text = "GST" Then
                ' The GST pair is written only when the tax type is GST and the tax label is above
                ' zero. A zero or non-numeric tax skips it, and AccID is not advanced.
                If Val(lblTaxAmt.Text) > 0 Then
                    If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                        If cboMOP.Text = "Cash" Then
                            OMD = 3
                        Else
                            OMD = Val(txtParty.Tag)
                        End If
                        ' The GST pair debits LI.GSTPaid instead of ledger 6. The credit side
                        ' follows the same cash-or-party rule as the purchase pair.
                        CMD = LI.GSTPaid
                    End If
                    TrType = "GST PAID"
                    If cboMOP.Text = "Cash" Then
                        Parti1 = TrType
                    Else
                        Parti1 = Replace(txtParty.Text, "'", "''")
                    End If
                    ' Same Dr/Cr shape as the purchase pair, with the amount taken directly from
                    ' lblTaxAmt.
                    temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES(" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & CMD & ",'Dr'," & OMD & ",'" & Parti & "','" & TrType & "'," & Val(lblTaxAmt.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "',1,'By Purchase')"

                    strSql += temp & vbNewLine
                    AccID = AccID + 1
                    temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES(" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & OMD & ",'Cr'," & CMD & ",'" & Parti & "','" & Parti1 & "'," & Val(lblTaxAmt.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "'," & SetVal & ",'By Purchase')"
                    strSql += temp & vbNewLine
                    AccID = AccID + 1
                End If
            End If
            '==========================================================================
            'OTHER EXPENSES GROUP
            If Val(txtOtherExpense.Text) > 0 Then
                ' The other expense pair posts the full txtOtherExpense amount whether or not
                ' GIncludeExpense took it out of the purchase amount.
                If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                    If cboMOP.Text = "Cash" Then
                        OMD = 3
                    Else
                        OMD = Val(txtParty.Tag)
                    End If
                    ' The debit ledger for this pair is LI.OtherExpense.
                    CMD = LI.OtherExpense
                End If
                TrType = "OTHER EXPENSE"
                If cboMOP.Text = "Cash" Then
                    Parti1 = TrType
                Else
                    Parti1 = Replace(txtParty.Text, "'", "''")
                End If
                temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES (" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & CMD & ",'Dr'," & OMD & ",'" & Parti & "','" & TrType & "'," & Val(txtOtherExpense.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "',1,'By Purchase')"

                strSql += temp & vbNewLine
                AccID = AccID + 1
                temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES (" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & OMD & ",'Cr'," & CMD & ",'" & Parti & "','" & Parti1 & "'," & Val(txtOtherExpense.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "'," & SetVal & ",'By Purchase')"

                strSql += temp & vbNewLine
                AccID = AccID + 1
            End If
            '==========================================================================
            'FREIGHT CHARGES GROUP 
            If Val(txtFreightCharge.Text) > 0 Then
                ' The freight pair is built the same way as the other expense pair, debiting
                ' LI.FreightCharges with the txtFreightCharge amount.
                If VchType = "Purchase" Or VchType = "LocalPurchase" Then
                    If cboMOP.Text = "Cash" Then
                        OMD = 3
                    Else
                        OMD = Val(txtParty.Tag)
                    End If
                    CMD = LI.FreightCharges
                End If
                TrType = "FREIGHT CHARGES"
                If cboMOP.Text = "Cash" Then
                    Parti1 = TrType
                Else
                    Parti1 = Replace(txtParty.Text, "'", "''")
                End If
                temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES (" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & CMD & ",'Dr'," & OMD & ",'" & Parti & "','" & TrType & "'," & Val(txtFreightCharge.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "',1,'By Purchase')"

                strSql += temp & vbNewLine
                AccID = AccID + 1
                temp = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) " & "VALUES (" & AccID & "," & ID & ",'" & InvNo & "','" & VchType & "','" & DRDate & "'," & OMD & ",'Cr'," & CMD & ",'" & Parti & "','" & Parti1 & "'," & Val(txtFreightCharge.Text) & "," & CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & Narration & "'," & SetVal & ",'By Purchase')"

                strSql += temp & vbNewLine
                AccID = AccID + 1
            End If
        Catch ex As Exception
            ' Any failure is only shown to the user. Statements appended before it stay in strSql,
            ' and the rest of the voucher is not built.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtInvNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvNo.KeyDown
        ' The key event is handed to SetFocus.
        SetFocus(e)
    End Sub
    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripButton.Click
        ' EditMode is cleared before NewEntry runs, so NewEntry sees the form as a new entry.
        EditMode = False
        NewEntry()
    End Sub

    ''' <summary>
    ''' Saves form settings under a key per voucher type, "PurchaseWindow_" plus VchType, so
    ''' Purchase and LocalPurchase keep separate settings. The salesman is keyed by company code
    ''' instead, so it is shared by every voucher type of that company.
    ''' </summary>
    Public Sub SaveWindow()
        ' The first failing write silently ends the method; settings after it are not saved.
        Try
            SetRegValue("PurchaseWindow_" & VchType, "TaxType", cboTaxType.Text)
            SetRegValue("PurchaseWindow_" & VchType, "BarcodeAutoPrint", chkBarcodeAutoPrint.Checked)
            SetRegValue("PurchaseWindow_" & VchType, "BarcodePrinter", cboBarcodePrinter.Text)
            SetRegValue("PurchaseWindow_" & GCompanyCode, "SalesMan", cboSalesMan.Text)
            SetRegValue("PurchaseWindow_" & VchType, "AutoPrint", chkAutoPrint.Checked)
            SetRegValue("PurchaseWindow_" & VchType, "PrintPreview", chkPrintPreview.Checked)
            SetRegValue("PurchaseWindow_" & VchType, "Printer", cboPrinter.Text)

            ' Each grid column width is stored under its own value name. Note that the width of
            ' column Rat is saved as "SRate", so whatever reads these back must use the same
            ' names.
            SetRegValue("PurchaseWindow_" & VchType, "ICo", grd.Column(ICo).Width)
            SetRegValue("PurchaseWindow_" & VchType, "INa", grd.Column(INa).Width)
            SetRegValue("PurchaseWindow_" & VchType, "BCo", grd.Column(BCo).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SNr", grd.Column(SNr).Width)
            SetRegValue("PurchaseWindow_" & VchType, "MRP", grd.Column(MRP).Width)
            SetRegValue("PurchaseWindow_" & VchType, "CRat", grd.Column(CRat).Width)
            SetRegValue("PurchaseWindow_" & VchType, "Qty", grd.Column(Qty).Width)
            SetRegValue("PurchaseWindow_" & VchType, "Free", grd.Column(Free).Width)
            SetRegValue("PurchaseWindow_" & VchType, "PRate", grd.Column(PRate).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SRate", grd.Column(Rat).Width)
            SetRegValue("PurchaseWindow_" & VchType, "groAmt", grd.Column(GroAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "DisPer", grd.Column(DisPer).Width)
            SetRegValue("PurchaseWindow_" & VchType, "DisAmt", grd.Column(DisAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "MEP", grd.Column(MEP).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SRP", grd.Column(SRP).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SMP", grd.Column(SMP).Width)
            SetRegValue("PurchaseWindow_" & VchType, "EXD", grd.Column(EXD).Width)
            SetRegValue("PurchaseWindow_" & VchType, "Amt", grd.Column(Amt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "txbl", grd.Column(txbl).Width)
            SetRegValue("PurchaseWindow_" & VchType, "CPer", grd.Column(CPer).Width)
            SetRegValue("PurchaseWindow_" & VchType, "CAmt", grd.Column(CAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SPer", grd.Column(SPer).Width)
            SetRegValue("PurchaseWindow_" & VchType, "SAmt", grd.Column(SAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "IPer", grd.Column(IPer).Width)
            SetRegValue("PurchaseWindow_" & VchType, "IAmt", grd.Column(IAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "TaxAmt", grd.Column(TaxAmt).Width)
            SetRegValue("PurchaseWindow_" & VchType, "NetAmt", grd.Column(NetAmt).Width)

        Catch ex As Exception
        End Try
    End Sub
End Class
