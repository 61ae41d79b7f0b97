' Turns the current sales bill into paired debit and credit INSERT statements for tblAccounts and
' handles the form's new, print-design, preview and print toolbar actions. VoucherInsert only
' builds SQL text and runs none of it. Each statement is appended both to the form-level strSql
' and to the caller's _strAccounts, and the caller runs them later. SetSettings does run its
' statements, through obj, to store the chosen print scheme. Every text value placed inside a SQL
' literal first passes through SqlText.
Imports Key.Key

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    Public Function VoucherInsert(ByVal ID As Integer, ByVal AccId As Integer, ByRef _strAccounts As String) As Boolean
        Dim dTransDate As Date
        dTransDate = dtpDate.Value.Date
        ' The date comes from the picker at midnight, and the current hour, minute and second are
        ' added to it, so each row records the chosen day at the moment of saving. The
        ' invariant-culture format keeps the literal the same on every regional setting.
        dTransDate = dTransDate.AddHours(Now.Hour) : dTransDate = dTransDate.AddMinutes(Now.Minute) : dTransDate = dTransDate.AddSeconds(Now.Second)
        Dim sTransDate As String = dTransDate.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        Dim IsError As Boolean
        Try
            Dim Cash As Short
            Dim DEC, PARTIC, PARTIC1, SET1 As String
            DEC = "To Sales,GST Collected"
            Dim DrLedger As Integer
            Dim CrLedger As Integer
            PARTIC = "Sales"
            PARTIC1 = ""
            ' Cash is written to [Set] on the debit rows of the sales, GST and other-expense
            ' pairs: 0 for Cash or Mixed, 1 for any other mode. Every credit row and every bank
            ' debit row writes a literal 1 instead.
            If Me.cboMOP.Text = "Cash" Or Me.cboMOP.Text = "Mixed" Then
                Cash = 0
            Else
                Cash = 1
            End If
            If Me.cboMOP.Text = "Cash" Or Me.cboMOP.Text = "Mixed" Then
                ' Cash and Mixed sales post against ledger 3. Any other mode uses the party ledger
                ' id held in txtParty.Tag, which Val turns to 0 when it is not numeric.
                CrLedger = 3
            Else
                CrLedger = Val(Me.txtParty.Tag)
            End If
            If Me.cboMOP.Text = "Cash" Or Me.cboMOP.Text = "Mixed" Then
                PARTIC1 = PARTIC
            Else
                PARTIC1 = Me.txtParty.Text
            End If
            ' Ledger 5 is the other side of the sales pair, and the Mixed bank rows reuse it as
            ' BankCr.
            DrLedger = 5
            ' The non-cash share is the card amount, or the UPI amount when the pay method label
            ' reads UPI.
            Dim CardAmt As Double = Val(Me.lblCardAmount.Text)
            If Me.lblPayMethod.Text = "UPI" Then
                CardAmt = Val(Me.lblUPIAmount.Text)
            End If
            ' The sales amount excludes tax and other expense because those are posted as their
            ' own pairs below. For Mixed, the card or UPI share is also removed. Example: total
            ' 1180, tax 180, expense 0 and card 500 give 500 here plus a 500 bank pair.
            Dim BillAmt As Double = Val(Me.lblTotal.Text) - Val(Me.lblTaxAmt.Text) - Val(txtOtherExpense.Text)
            If Me.cboMOP.Text = "Mixed" Then
                BillAmt = Val(Me.lblTotal.Text) - Val(Me.lblTaxAmt.Text) - Val(txtOtherExpense.Text) - CardAmt
            End If
            ' The test is only for non-zero, so a negative net amount still writes a pair.
            If BillAmt <> 0 Then
                ' The debit row puts the cash or party ledger in DrLID and ledger 5 in CrLID, with
                ' the amount in AmountD. The matching credit row below swaps the ledgers and uses
                ' AmountC, so the pair always balances.
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & CrLedger & ",'Dr'," & DrLedger & ",'To Sales','" & SqlText(PARTIC1) & "'," & BillAmt & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & "," & Cash & ",'To Sales')"
                ' strSql is not cleared here, so these rows add to whatever the form has already
                ' queued.
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                ' AccId is ByVal, so these increments give each row a consecutive id but never
                ' reach the caller. The caller must work out the next free id itself.
                AccId = AccId + 1
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & DrLedger & ",'Cr'," & CrLedger & ",'To Sales','" & SqlText(PARTIC) & "'," & BillAmt & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & ",1,'To Sales')"
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                AccId = AccId + 1
            End If
            ' Only Mixed bills with a positive card or UPI share get this pair. The bank ledger id
            ' comes from lblBankLedger.Tag and its name goes into Particulars1.
            If Me.cboMOP.Text = "Mixed" Then
                If CardAmt > 0 Then
                    Dim BankLedger, BankCr As Integer
                    BankLedger = Val(Me.lblBankLedger.Tag)
                    BankCr = 5
                    SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & BankLedger & ",'Dr'," & BankCr & ",'To Sales','" & SqlText(Me.lblBankLedger.Text) & "'," & CardAmt & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & ",1,'To Sales')"
                    strSql = strSql & SET1 & vbCrLf
                    _strAccounts = _strAccounts & SET1 & vbCrLf
                    AccId = AccId + 1
                    SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & BankCr & ",'Cr'," & BankLedger & ",'To Sales','Sales'," & CardAmt & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & ",1,'To Sales')"
                    strSql = strSql & SET1 & vbCrLf
                    _strAccounts = _strAccounts & SET1 & vbCrLf
                    AccId = AccId + 1
                End If
            End If
            ' GST rows are written only when the tax type is GST and the tax is positive. DrLedger
            ' is reassigned here, and the later blocks reassign it again before use.
            If Me.cboTaxType.Text = "GST" Then
                If Val(Me.lblTaxAmt.Text) > 0 Then
                    ' PARTIC stays changed after this block. If no other-expense row follows, the
                    ' quick-receipt credit row carries this label.
                    PARTIC = "GST COLLECTED"
                    If Me.cboMOP.Text = "Cash" Or Me.cboMOP.Text = "Mixed" Then
                        PARTIC1 = PARTIC
                    Else
                        PARTIC1 = Me.txtParty.Text
                    End If
                    DrLedger = LI.GSTCollected
                    SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & CrLedger & ",'Dr'," & DrLedger & ",'" & SqlText(DEC) & "','" & SqlText(PARTIC1) & "'," & Val(Me.lblTaxAmt.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & "," & Cash & ",'To Sales')"
                    strSql = strSql & SET1 & vbCrLf
                    _strAccounts = _strAccounts & SET1 & vbCrLf
                    AccId = AccId + 1

                    SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & DrLedger & ",'Cr'," & CrLedger & ",'" & SqlText(DEC) & "','" & SqlText(PARTIC) & "'," & Val(Me.lblTaxAmt.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & ",1,'To Sales')"
                    strSql = strSql & SET1 & vbCrLf
                    _strAccounts = _strAccounts & SET1 & vbCrLf
                    AccId = AccId + 1
                End If
            End If
            ' Other-expense rows are written only for a positive amount. They are posted against
            ' the OTHER EXPENSE ledger.
            If Val(Me.txtOtherExpense.Text) > 0 Then
                ' DrLedger and PARTIC now switch to the other-expense ledger and label. This
                ' PARTIC is the value a following quick-receipt credit row writes.
                DrLedger = LI.OtherExpense
                PARTIC = "OTHER EXPENSE"
                If Me.cboMOP.Text = "Cash" Or Me.cboMOP.Text = "Mixed" Then
                    PARTIC1 = PARTIC
                Else
                    PARTIC1 = Me.txtParty.Text
                End If
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & CrLedger & ",'Dr'," & DrLedger & ",'To Sales,Other Expense','" & SqlText(PARTIC1) & "'," & Val(Me.txtOtherExpense.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & "," & Cash & ",'To Sales')"
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                AccId = AccId + 1
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[VchId],[Set],[Particulars2]) VALUES(" & AccId & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & DrLedger & ",'Cr'," & CrLedger & ",'To Sales,Other Expense','" & SqlText(PARTIC) & "'," & Val(Me.txtOtherExpense.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "'," & ID & ",1,'To Sales')"
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                AccId = AccId + 1
            End If
            ' Quick receipt applies only to Credit bills with a positive receipt. It debits cash
            ' ledger 3 with the party ledger in CrLID, writes Set 0 on the debit row and 1 on the
            ' credit row, and lists VchId second in the column order.
            If Val(Me.txtQuickReceipt.Text) > 0 And Me.cboMOP.Text = "Credit" Then
                DrLedger = 3
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & AccId & "," & ID & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & DrLedger & ",'Dr'," & CrLedger & ",'Quick Receipt','" & SqlText(PARTIC1) & "'," & Val(Me.txtQuickReceipt.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "',0,'To Sales')"
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                AccId = AccId + 1
                ' PARTIC here is whichever label was set last: "Sales", "GST COLLECTED" or "OTHER
                ' EXPENSE", depending on which blocks ran above.
                SET1 = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES(" & AccId & "," & ID & ",'" & SqlText(Me.txtInvNo.Text) & "','" & SqlText(VchType) & "','" & sTransDate & "'," & CrLedger & ",'Cr'," & DrLedger & ",'Quick Receipt','" & SqlText(PARTIC) & "'," & Val(Me.txtQuickReceipt.Text) & "," & CType(Me.cboSalesMan.SelectedItem, ValueDescriptionPair).Value & ",'" & SqlText(Me.txtNarration.Text) & "',1,'To Sales')"
                strSql = strSql & SET1 & vbCrLf
                _strAccounts = _strAccounts & SET1 & vbCrLf
                AccId = AccId + 1
            End If
            ' Returns False when every statement is built. After an exception, the message is
            ' shown and True is returned. Any rows appended before the failure stay in strSql and
            ' _strAccounts.
            VoucherInsert = IsError 'is any error occured during transaction
        Catch ex As Exception
            MsgBox(ex.Message)
            VoucherInsert = True
        End Try
    End Function

    ''' <summary>
    ''' EditMode is cleared before NewEntry, so the next save is handled as a new bill.
    ''' </summary>
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        EditMode = False
        NewEntry()
    End Sub

    Private Sub btnPrintDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintDesign.Click
        ' The scheme is saved under a key built from VchType whether or not it matches one of the
        ' cases below. An unmatched name only saves the setting.
        SetSettings(VchType & "_CURRENT PRINTSCHEME", cboPrintScheme.Text)
        If cboPrintScheme.Text = "STANDARD" Then
            ' Each scheme shows the default instance of its print form as an MDI child of frmMain.
            ' Scheme names must match these literals exactly, including case.
            frmSTDPrint.MdiParent = frmMain
            frmSTDPrint.LoadWindow(Me, "STANDARD", "")
            frmSTDPrint.Show()
            frmSTDPrint.Activate()
        End If
        If cboPrintScheme.Text = "WHOLESALE" Then
            frmSTDPrint.MdiParent = frmMain
            frmSTDPrint.LoadWindow(Me, "WHOLESALE", "")
            frmSTDPrint.Show()
            frmSTDPrint.Activate()
        End If
        If cboPrintScheme.Text = "Thermal Print" Then
            frmRollPrint.MdiParent = frmMain
            frmRollPrint.LoadWindow(Me, "ThermalWSPrint", "")
            frmRollPrint.Show()
            frmRollPrint.Activate()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            frmLinePrint.MdiParent = frmMain
            frmLinePrint.LoadWindow(Me)
            frmLinePrint.Show()
            frmLinePrint.Activate()
        End If
        If cboPrintScheme.Text = "Half A4 Print" Then
            frmHalfA4.MdiParent = frmMain
            frmHalfA4.LoadWindow(Me, "")
            frmHalfA4.Show()
            frmHalfA4.Activate()
        End If
        If cboPrintScheme.Text = "A4 PRINT" Then
            frmLaserPrint.MdiParent = frmMain
            frmLaserPrint.LoadWindow(Me, "A4Print", "")
            frmLaserPrint.Show()
            frmLaserPrint.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Keeps one row per key by deleting before inserting. The statements are two separate calls,
    ''' and an exception from either is shown in a message box and swallowed.
    ''' </summary>
    Public Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & SqlText(KeyName) & "'")
            obj.ExecuteQuery("INSERT INTO [tblSettings]([KeyName],[KeyValue]) VALUES ('" & SqlText(KeyName) & "','" & SqlText(KeyValue) & "')")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string, and each single quote is doubled so the value stays inside
    ''' its SQL literal. For example, it's becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function


    Private Sub PrintPreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        PrintPreview()
    End Sub
    ''' <summary>
    ''' Unlike the print-design button, this builds a fresh print form for each preview and disposes
    ''' of it afterwards.
    ''' </summary>
    Public Sub PrintPreview()
        If Me.cboPrintScheme.Text = "STANDARD" Then
            Dim frmPrint As New frmSTDPrint
            frmPrint.LoadWindow(Me, "STANDARD", "")
            frmPrint.PrintPreview()
            ' DoEvents lets pending window messages from the preview run before the form is
            ' disposed.
            System.Windows.Forms.Application.DoEvents()
            frmPrint.Dispose()
        End If
        If Me.cboPrintScheme.Text = "WHOLESALE" Then
            Dim frmPrint As New frmSTDPrint
            frmPrint.LoadWindow(Me, "WHOLESALE", "")
            frmPrint.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frmPrint.Dispose()
        End If
        If Me.cboPrintScheme.Text = "Thermal Print" Then
            Dim frmPrint As New frmRollPrint
            frmPrint.LoadWindow(Me, "ThermalWSPrint", "")
            frmPrint.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frmPrint.Dispose()
        End If
        If Me.cboPrintScheme.Text = "A4 PRINT" Then
            Dim frmPrint As New frmLaserPrint
            frmPrint.LoadWindow(Me, "A4Print", "")
            frmPrint.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frmPrint.Dispose()
        End If
        If Me.cboPrintScheme.Text = "Half A4 Print" Then
            Dim frmPrint As New frmHalfA4
            frmPrint.LoadWindow(Me, "")
            frmPrint.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frmPrint.Dispose()
        End If
        If Me.cboPrintScheme.Text = "Line Print" Then
            ' Line Print only shows this message. A scheme matching none of the names does
            ' nothing.
            MsgBox("Line Print has no Preview available")
        End If
    End Sub

    Private Sub Print(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Printing is allowed only for a bill in edit mode whose displayed total still equals the
        ' value held in lblTotal.Tag. Any difference asks for a save instead of printing.
        If Me.EditMode = True Then
            If Val(Me.lblTotal.Tag) = Val(Me.lblTotal.Text) Then
                ' Calls the parameterless Print overload of this form.
                Print()
            Else
                MsgBox("Bill Amount Changed;Please Save the Bill")
            End If
        Else
            MsgBox("Please Save the Bill")
        End If
    End Sub

End Class
