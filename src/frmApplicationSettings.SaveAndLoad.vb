' Editing form for application-wide settings. On load it copies process-wide globals into check
' boxes, spinners, text boxes and combo boxes, then locks some of them by user group, role or user
' name. On save it handles only the controls on the currently selected tab of tabMain. For each
' one it sets the matching global so the running program sees the change at once, then calls
' SetSettings to store the key/value pair in tblSettings. Some settings also change menu
' visibility on Trader.frmMain or update tblCompanyMaster. ClearTrans deletes transaction tables
' after a password dialog and a confirmation prompt.
Partial Public Class frmApplicationSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tab index (0 to 4) has its own independent If block, so only the settings on the
    ''' visible tab are written. Edits made on another tab stay in the controls but are not stored
    ''' until that tab is selected and Save is pressed again.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' When CheckPermission returns False, nothing is saved and no globals change.
        If CheckPermission("Application", 2) = False Then Exit Sub
        If tabMain.SelectedIndex = 0 Then
            Dim Key As String = "UPDATEITEMRATE"
            Dim Value As String = chkUpdateItemRate.Checked.ToString
            ' Each setting is handled the same way: take the control value as text, assign the
            ' global, then persist. The global is set before SetSettings runs, so a failed
            ' database write still changes in-memory behaviour for this session.
            GUpdateItemRate = chkUpdateItemRate.Checked
            SetSettings(Key, Value)

            Key = "ADVANCEDSEARCH"
            Value = chkAdvancedSearch.Checked.ToString
            AdvancedSearch = chkAdvancedSearch.Checked
            SetSettings(Key, Value)

            Key = "Free"
            Value = chkFree.Checked.ToString
            GFree = chkFree.Checked
            SetSettings(Key, Value)

            Key = "ItemDiscount"
            Value = chkItemDiscount.Checked.ToString
            GItemDiscount = chkItemDiscount.Checked
            SetSettings(Key, Value)

            Key = "QtyRound"
            ' A NumericUpDown Value is a Decimal and is implicitly converted to String here, so 2
            ' is stored as "2". Convert.ToInt32 rounds a fractional Decimal to the nearest even
            ' integer, so 2.5 would give 2.
            Value = upQtyRound.Value
            GQtyRound = Convert.ToInt32(upQtyRound.Value)
            SetSettings(Key, Value)

            Key = "PriceRound"
            Value = upPriceRound.Value
            GPriceRound = Convert.ToInt32(upPriceRound.Value)
            SetSettings(Key, Value)

            Key = "CurrencyRound"
            Value = upCurrencyRound.Value
            GCurrencyRound = Convert.ToInt32(upCurrencyRound.Value)
            SetSettings(Key, Value)

            Key = "BillAmountRound"
            Value = upBillAmountRound.Value
            GBillAmtRound = Convert.ToInt32(upBillAmountRound.Value)
            SetSettings(Key, Value)

            Key = "NoteProcessing"
            Value = chkNoteProcessing.Checked.ToString
            GNoteProcessing = chkNoteProcessing.Checked
            SetSettings(Key, Value)

            Key = "ROLReminder"
            Value = chkROLReminder.Checked.ToString
            GROLReminder = chkROLReminder.Checked
            SetSettings(Key, Value)

            Key = "ShowCess"
            Value = chkShowCess.Checked.ToString
            GShowCess = chkShowCess.Checked
            SetSettings(Key, Value)

            Key = "BlockNegativeStock"
            Value = chkBlockNegativeStock.Checked.ToString
            GBlockNegativeStock = chkBlockNegativeStock.Checked
            SetSettings(Key, Value)

            ' These format strings must be rebuilt after the four rounding globals are assigned
            ' above. For example, GCurrencyRound = 2 gives "F2", the .NET fixed-point format with
            ' two decimals, so 12.5 formats as "12.50". Moving this before the assignments would
            ' keep the old precision.
            FixCFormat = "F" & GCurrencyRound
            FixBFormat = "F" & GBillAmtRound
            FixQFormat = "F" & GQtyRound
            FixPFormat = "F" & GPriceRound

            Key = "PrintMessage"
            Value = chkPrintMessage.Checked.ToString
            GPrintMessage = chkPrintMessage.Checked
            SetSettings(Key, Value)

            Key = "PriceRangeLimit"
            Value = chkPriceRangeLimit.Checked.ToString
            GPriceRangeLimit = chkPriceRangeLimit.Checked
            SetSettings(Key, Value)

            Key = "InvoiceDiscount"
            Value = chkInvoiceDiscount.Checked.ToString
            GInvoiceDiscount = chkInvoiceDiscount.Checked
            SetSettings(Key, Value)

            Key = "AllowZeroBill"
            Value = chkAllowZeroBill.Checked.ToString
            GAllowZeroBill = chkAllowZeroBill.Checked
            SetSettings(Key, Value)

            Key = "WarnItemExist"
            Value = chkWarnItemExist.Checked.ToString
            GWarnItemExist = chkWarnItemExist.Checked
            SetSettings(Key, Value)

            Key = "IncludeExpense"
            Value = chkIncludeExpense.Checked.ToString
            GIncludeExpense = chkIncludeExpense.Checked
            SetSettings(Key, Value)

            Key = "SetFocusonItem"
            Value = chkSetFocusOnItem.Checked.ToString
            GSetFocusonItem = chkSetFocusOnItem.Checked
            SetSettings(Key, Value)

            Key = "PartySearch"
            Value = chkPartySearch.Checked.ToString
            GPartySearch = chkPartySearch.Checked
            SetSettings(Key, Value)

            Key = "TaxonMargin"
            Value = chkTaxOnMargin.Checked.ToString
            GTaxOnMargin = chkTaxOnMargin.Checked
            SetSettings(Key, Value)

            ' One message per tab. It appears even when SetSettings showed an error for one or
            ' more keys, because SetSettings catches its own exceptions.
            MsgBox("Settings Saved", MsgBoxStyle.Information)
        End If
        If tabMain.SelectedIndex = 1 Then
            ' The stored value is the Checked state of chkEditSaleRate under the key LOCKSALERATE,
            ' and it also drives GLockSaleRate. Load reads the same global back into this box.
            Dim Key As String = "LOCKSALERATE"
            Dim Value As String = chkEditSaleRate.Checked.ToString
            GLockSaleRate = chkEditSaleRate.Checked
            SetSettings(Key, Value)

            Key = "SummarizeInvoice"
            Value = chkSummarizeInvoice.Checked.ToString
            GSummarizeInvoice = chkSummarizeInvoice.Checked
            SetSettings(Key, Value)

            Key = "ItemDescription"
            Value = chkItemDescription.Checked.ToString
            GItemDescription = chkItemDescription.Checked
            SetSettings(Key, Value)

            Key = "LockDate"
            Value = chkLockDate.Checked.ToString
            GLockDate = chkLockDate.Checked
            SetSettings(Key, Value)

            Key = "AutoRoundOff"
            Value = chkAutoRoundoff.Checked.ToString
            GAutoRoundoff = chkAutoRoundoff.Checked
            SetSettings(Key, Value)

            Key = "CashDesk"
            Value = chkCashDesk.Checked.ToString
            GCashDesk = chkCashDesk.Checked
            SetSettings(Key, Value)

            Key = "HidePRate"
            Value = chkHidePRate.Checked.ToString
            GHidePRate = chkHidePRate.Checked
            SetSettings(Key, Value)

            Key = "LockTaxType"
            Value = chkLockTaxType.Checked.ToString
            GLockTaxType = chkLockTaxType.Checked
            SetSettings(Key, Value)

            Key = "LockMixedMode"
            Value = chkLockMixedMode.Checked.ToString
            GLockMixedMode = chkLockMixedMode.Checked
            SetSettings(Key, Value)

            Key = "ShowCRate"
            Value = chkShowCRate.Checked.ToString
            GShowCRate = chkShowCRate.Checked
            SetSettings(Key, Value)


            MsgBox("Settings Saved", MsgBoxStyle.Information)
        End If
        ' Module-toggle tab: besides persisting each flag, it immediately shows or hides the
        ' related menu items on the main form, so the menus change without a restart.
        If tabMain.SelectedIndex = 2 Then
            Dim Key As String = "DebitCreditNote"
            Dim Value As String = chkDebitCreditNote.Checked.ToString
            GDebitCreditNote = chkDebitCreditNote.Checked
            SetSettings(Key, Value)
            Trader.frmMain.DebitNoteToolStripMenuItem.Visible = GDebitCreditNote
            Trader.frmMain.CreditNoteToolStripMenuItem.Visible = GDebitCreditNote
            Trader.frmMain.CreditDebitToolStripSep.Visible = GDebitCreditNote

            Key = "PurchaseSalesOrder"
            Value = chkPurchaseSalesOrder.Checked.ToString
            GPurchaseSalesOrder = chkPurchaseSalesOrder.Checked
            SetSettings(Key, Value)
            Trader.frmMain.PurchaseOrderToolStripMenuItem.Visible = GPurchaseSalesOrder
            Trader.frmMain.SalesOrderToolStripMenuItem.Visible = GPurchaseSalesOrder

            Key = "DeliveryReceiptNote"
            Value = chkDeliveryReceiptNote.Checked.ToString
            GDeliveryReceiptNote = chkDeliveryReceiptNote.Checked
            SetSettings(Key, Value)
            Trader.frmMain.DeliveryNoteToolStripMenuItem.Visible = GDeliveryReceiptNote
            Trader.frmMain.ReceiptNoteToolStripMenuItem.Visible = GDeliveryReceiptNote
            Trader.frmMain.DeliveryReceiptToolStripSep.Visible = GDeliveryReceiptNote

            Key = "JournalContra"
            Value = chkJournalContra.Checked.ToString
            GJournalContra = chkJournalContra.Checked
            SetSettings(Key, Value)
            Trader.frmMain.JournalToolStripMenuItem.Visible = GJournalContra
            Trader.frmMain.ContraToolStripMenuItem.Visible = GJournalContra

            Key = "POS"
            Value = chkPOS.Checked.ToString
            GPOS = chkPOS.Checked
            SetSettings(Key, Value)
            Trader.frmMain.POSToolStripMenuItem.Visible = GPOS
            ' POS hides its menu item but only disables btnPOS, so the toolbar button stays
            ' visible in a greyed state.
            Trader.frmMain.btnPOS.Enabled = GPOS

            Key = "OpeningStock"
            Value = chkOpeningStock.Checked.ToString
            GOpeningStock = chkOpeningStock.Checked
            SetSettings(Key, Value)
            Trader.frmMain.OpeningStockToolStripMenuItem.Visible = GOpeningStock

            Key = "PettySales"
            Value = chkPettySales.Checked.ToString
            GPettySales = chkPettySales.Checked
            SetSettings(Key, Value)
            Trader.frmMain.PettySalesToolStripMenuItem.Visible = GPettySales

            Key = "Quotation"
            Value = chkQuotation.Checked.ToString
            GQuotation = chkQuotation.Checked
            SetSettings(Key, Value)
            Trader.frmMain.QuotationToolStripMenuItem.Visible = GQuotation

            Key = "LocalPurchase"
            Value = chkLocalPurchase.Checked.ToString
            GLocalPurchase = chkLocalPurchase.Checked
            SetSettings(Key, Value)
            Trader.frmMain.LocalPurchaseMenuItem.Visible = GLocalPurchase

            Key = "PhysicalStock"
            Value = chkPhysicalStock.Checked.ToString
            GPhysicalStock = chkPhysicalStock.Checked
            SetSettings(Key, Value)
            Trader.frmMain.PhysicalStockRegisterToolStripMenuItem.Visible = GPhysicalStock

            Key = "Production"
            Value = chkProduction.Checked.ToString
            GProduction = chkProduction.Checked
            SetSettings(Key, Value)
            Trader.frmMain.ProductionToolStripMenuItem.Visible = GProduction

            Key = "ServiceReceipt"
            Value = chkServiceReceipt.Checked.ToString
            GServiceReceipt = chkServiceReceipt.Checked
            SetSettings(Key, Value)
            Trader.frmMain.ServiceToolStripMenuItem.Visible = GServiceReceipt

            ' Prefix, suffix and default mode-of-payment values are stored as raw text. An empty
            ' text box stores an empty string, and the combo boxes store their Text rather than a
            ' selected index.
            Key = "PrefixPOS"
            Value = txtPrefixPOS.Text
            GPrefixPOS = txtPrefixPOS.Text
            SetSettings(Key, Value)

            Key = "PrefixSales"
            Value = txtPrefixSales.Text
            GPrefixSales = txtPrefixSales.Text
            SetSettings(Key, Value)

            Key = "PrefixPettySales"
            Value = txtPrefixPettySales.Text
            GPrefixPettySales = txtPrefixPettySales.Text
            SetSettings(Key, Value)

            Key = "PrefixService"
            Value = txtPrefixService.Text
            GPrefixService = txtPrefixService.Text
            SetSettings(Key, Value)

            Key = "DefaultMOPPOS"
            Value = cboDefaultMOPPOS.Text
            GDefaultMOPPOS = cboDefaultMOPPOS.Text
            SetSettings(Key, Value)

            Key = "DefaultMOPSales"
            Value = cboDefaultMOPSales.Text
            GDefaultMOPSales = cboDefaultMOPSales.Text
            SetSettings(Key, Value)

            Key = "DefaultMOPPettySales"
            Value = cboDefaultMOPPettySales.Text
            GDefaultMOPPettySales = cboDefaultMOPPettySales.Text
            SetSettings(Key, Value)

            Key = "DefaultMOPService"
            Value = cboDefaultMOPService.Text
            GDefaultMOPService = cboDefaultMOPService.Text
            SetSettings(Key, Value)

            Key = "SuffixPOS"
            Value = txtSuffixPOS.Text
            GSuffixPOS = txtSuffixPOS.Text
            SetSettings(Key, Value)

            Key = "SuffixSales"
            Value = txtSuffixSales.Text
            GSuffixSales = txtSuffixSales.Text
            SetSettings(Key, Value)

            Key = "SuffixPettySales"
            Value = txtPettySalesSuffix.Text
            GSuffixPettySales = txtPettySalesSuffix.Text
            SetSettings(Key, Value)

            Key = "SuffixService"
            Value = txtServiceSuffix.Text
            GSuffixService = txtServiceSuffix.Text
            SetSettings(Key, Value)

            MsgBox("Settings Saved", MsgBoxStyle.Information)
        End If
        If tabMain.SelectedIndex = 3 Then
            Dim Key As String = "BATCHCODE"
            ' Assigning a Boolean straight to a String gives "True" or "False", the same text
            ' ToString produces elsewhere. The same applies to BillWise, SerialNo,
            ' PrintMNFBarcode, TTM and FocustoNextRow below.
            Dim Value As String = chkBarcode.Checked
            BarCode = chkBarcode.Checked
            SetSettings(Key, Value)
            ' Batch code, multiple batch rate and expiry are also copied into tblCompanyMaster
            ' columns. These UPDATEs have no WHERE clause, so every row of that table gets the new
            ' value.
            obj.ExecuteQuery("UPDATE [tblCompanyMaster] SET [BatchCode] = '" & CStr(chkBarcode.Checked) & "'")
            Key = "MultipleBatchRate"
            Value = chkMultipleBatchRate.Checked.ToString
            MultiBatchRate = chkMultipleBatchRate.Checked
            SetSettings(Key, Value)
            obj.ExecuteQuery("UPDATE [tblCompanyMaster] SET [MMRP] = '" & CStr(chkMultipleBatchRate.Checked) & "'")

            Key = "ExpiryDate"
            Value = chkExpiryDate.Checked.ToString
            GExpiry = chkExpiryDate.Checked
            SetSettings(Key, Value)
            obj.ExecuteQuery("UPDATE [tblCompanyMaster] SET [Expiry] = '" & CStr(chkExpiryDate.Checked) & "'")

            Key = "PrefixBatch"
            Value = txtBatchPrefix.Text
            GPrefixBatch = txtBatchPrefix.Text
            SetSettings(Key, Value)

            Key = "BillWise"
            Value = chkBillWise.Checked
            BillWise = chkBillWise.Checked
            SetSettings(Key, Value)

            Key = "SerialNo"
            Value = chkSerialNo.Checked
            GSerialNo = chkSerialNo.Checked
            SetSettings(Key, Value)

            ' The price-list flag is persisted like the others and also toggles its main-form menu
            ' item. The processing flags after it only update globals and tblSettings.
            Key = "PRICELIST"
            Value = chkPriceList.Checked.ToString
            GPriceList = chkPriceList.Checked
            SetSettings(Key, Value)
            Trader.frmMain.PriceListToolStripMenuItem.Visible = GPriceList

            Key = "OrderProcessing"
            Value = chkOrderProcessing.Checked.ToString
            GOrderProcessing = chkOrderProcessing.Checked
            SetSettings(Key, Value)

            Key = "QuotationProcessing"
            Value = chkQuotationProcessing.Checked.ToString
            GQuotationProcessing = chkQuotationProcessing.Checked
            SetSettings(Key, Value)

            Key = "AutoWSBatch"
            Value = chkAutoWSBatch.Checked.ToString
            GAutoWSBatch = chkAutoWSBatch.Checked
            SetSettings(Key, Value)

            Key = "LabelPrint"
            Value = chkLabelPrint.Checked.ToString
            GLabelPrint = chkLabelPrint.Checked
            SetSettings(Key, Value)
            Trader.frmMain.LabelPrintingToolStripMenuItem.Visible = GLabelPrint

            Key = "LimitCredit"
            Value = chkLimitCredit.Checked.ToString
            GLimitCredit = chkLimitCredit.Checked
            SetSettings(Key, Value)

            Key = "PoleDisplay"
            Value = chkPoleDisplay.Checked.ToString
            GPoleDisplay = chkPoleDisplay.Checked
            SetSettings(Key, Value)

            ' The pole display port is stored exactly as typed. Nothing here checks that it names
            ' an existing port.
            Key = "PoleDisplayPort"
            Value = txtPoleDisplayPort.Text
            GPoleDisplayPort = txtPoleDisplayPort.Text
            SetSettings(Key, Value)

            Key = "PrintMNFBarcode"
            Value = chkPrintMNFBarcode.Checked
            GPrintMNFBarcode = chkPrintMNFBarcode.Checked
            SetSettings(Key, Value)

            Key = "TTM"
            Value = chkTTM.Checked
            GTTM = chkTTM.Checked
            SetSettings(Key, Value)
            Trader.frmMain.TTMToolStripMenuItem.Visible = GTTM

            Key = "FocustoNextRow"
            Value = chkFocustoNextRow.Checked
            GFocustoNextRow = chkFocustoNextRow.Checked
            SetSettings(Key, Value)

            MsgBox("Settings Saved", MsgBoxStyle.Information)
        End If
        ' Backup tab: the path is stored as entered, with no check that the folder exists.
        If tabMain.SelectedIndex = 4 Then
            Dim Key As String = "AUTOBACKUP"
            Dim Value As String = chkAutoBackup.Checked.ToString
            GAutoBackup = chkAutoBackup.Checked
            SetSettings(Key, Value)

            Key = "AUTOBACKUPPATH"
            Value = txtBackupPath.Text
            GAutoBackupPath = txtBackupPath.Text
            SetSettings(Key, Value)

            MsgBox("Settings Saved", MsgBoxStyle.Information)
        End If
    End Sub
    ''' <summary>
    ''' Upserts a setting by deleting any tblSettings row with this KeyName and then inserting a
    ''' fresh row. The delete matches on KeyName alone, so one row per key remains no matter which
    ''' machine saved it last, and SystemName records the machine of the latest save.
    ''' </summary>
    Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            ' Single quotes are doubled so they can sit inside the quoted SQL literals. For
            ' example, a prefix O'B becomes O''B in the statement.
            Dim SafeKeyName As String = Replace(KeyName, "'", "''")
            Dim SafeKeyValue As String = Replace(KeyValue, "'", "''")
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & SafeKeyName & "'")
            ' The ID for the new row comes from obj.GetMaxID over tblSettings. The delete runs
            ' first, so the removed row's ID is no longer in the table when the new ID is
            ' obtained.
            Dim x As Integer = obj.GetMaxID("[ID]", "[tblSettings]")
            ' Every column, including the numeric ID x, is written as a quoted string literal.
            obj.ExecuteQuery("INSERT INTO [tblSettings]([ID],[KeyName],[KeyValue],[SystemName]) VALUES('" & x & "','" & SafeKeyName & "','" & SafeKeyValue & "','" & GetSystemName() & "')")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F2 runs the same path as the Save button, including the permission check
    ''' and the tab-dependent saving, and Escape closes the form.
    ''' </summary>
    Private Sub frmApplicationSettings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            btnSave_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the globals into the controls. Key names are not read from tblSettings here, so the
    ''' globals must already hold the loaded values before this form opens.
    ''' </summary>
    Private Sub frmApplicationSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first voucher type entry is selected at load.
        cboVchType.SelectedIndex = 0
        chkEditSaleRate.Checked = GLockSaleRate
        chkUpdateItemRate.Checked = GUpdateItemRate
        chkPOS.Checked = GPOS
        chkOpeningStock.Checked = GOpeningStock
        chkDebitCreditNote.Checked = GDebitCreditNote
        chkPurchaseSalesOrder.Checked = GPurchaseSalesOrder
        chkDeliveryReceiptNote.Checked = GDeliveryReceiptNote
        chkJournalContra.Checked = GJournalContra
        chkPettySales.Checked = GPettySales
        chkQuotation.Checked = GQuotation
        chkPhysicalStock.Checked = GPhysicalStock
        chkProduction.Checked = GProduction
        chkServiceReceipt.Checked = GServiceReceipt
        chkLocalPurchase.Checked = GLocalPurchase
        chkFree.Checked = GFree
        chkItemDiscount.Checked = GItemDiscount
        chkItemDescription.Checked = GItemDescription
        chkAdvancedSearch.Checked = AdvancedSearch
        chkBlockNegativeStock.Checked = GBlockNegativeStock
        chkPrintMessage.Checked = GPrintMessage
        chkLockDate.Checked = GLockDate
        chkLockMixedMode.Checked = GLockMixedMode
        chkInvoiceDiscount.Checked = GInvoiceDiscount
        chkSetFocusOnItem.Checked = GSetFocusonItem
        chkPartySearch.Checked = GPartySearch
        chkFocustoNextRow.Checked = GFocustoNextRow
        chkTaxOnMargin.Checked = GTaxOnMargin
        chkQuotationProcessing.Checked = GQuotationProcessing
        chkCashDesk.Checked = GCashDesk
        chkPriceList.Checked = GPriceList
        ' NumericUpDown throws ArgumentOutOfRangeException if a rounding global falls outside the
        ' control's Minimum to Maximum range.
        upQtyRound.Value = GQtyRound
        upPriceRound.Value = GPriceRound
        upCurrencyRound.Value = GCurrencyRound
        upBillAmountRound.Value = GBillAmtRound
        chkHidePRate.Checked = GHidePRate
        chkPriceRangeLimit.Checked = GPriceRangeLimit
        chkLockTaxType.Checked = GLockTaxType
        chkAllowZeroBill.Checked = GAllowZeroBill
        chkWarnItemExist.Checked = GWarnItemExist
        txtPrefixPOS.Text = GPrefixPOS
        txtPrefixSales.Text = GPrefixSales
        txtPrefixPettySales.Text = GPrefixPettySales
        txtPrefixService.Text = GPrefixService
        txtBatchPrefix.Text = GPrefixBatch
        txtSuffixPOS.Text = GSuffixPOS
        txtSuffixSales.Text = GSuffixSales
        txtPettySalesSuffix.Text = GSuffixPettySales
        txtServiceSuffix.Text = GSuffixService
        cboDefaultMOPPOS.Text = GDefaultMOPPOS
        cboDefaultMOPSales.Text = GDefaultMOPSales
        cboDefaultMOPPettySales.Text = GDefaultMOPPettySales
        cboDefaultMOPService.Text = GDefaultMOPService
        chkIncludeExpense.Checked = GIncludeExpense
        chkAutoRoundoff.Checked = GAutoRoundoff
        chkSummarizeInvoice.Checked = GSummarizeInvoice
        chkOrderProcessing.Checked = GOrderProcessing
        chkNoteProcessing.Checked = GNoteProcessing
        chkExpiryDate.Checked = GExpiry
        txtBackupPath.Text = GAutoBackupPath
        chkAutoBackup.Checked = GAutoBackup
        chkBarcode.Checked = BarCode
        ' Outside the DEMO company, the barcode/batch option is locked when obj.isDuplicate
        ' returns True for the stock-history count. The lock only disables the check box, and its
        ' checked state is still loaded from BarCode above.
        If GCompanyCode <> "DEMO" Then
            If obj.isDuplicate("SELECT COUNT(*) FROM [tblStockHistory]") = True Then
                chkBarcode.Enabled = False
            End If
        End If
        chkMultipleBatchRate.Checked = MultiBatchRate
        chkAutoWSBatch.Checked = GAutoWSBatch
        chkBillWise.Checked = BillWise
        chkSerialNo.Checked = GSerialNo
        chkTTM.Checked = GTTM
        chkROLReminder.Checked = GROLReminder
        chkShowCess.Checked = GShowCess
        chkLabelPrint.Checked = GLabelPrint
        chkLimitCredit.Checked = GLimitCredit
        chkPoleDisplay.Checked = GPoleDisplay
        txtPoleDisplayPort.Text = GPoleDisplayPort
        chkPrintMNFBarcode.Checked = GPrintMNFBarcode
        chkShowCRate.Checked = GShowCRate

        ' Users outside the ADMIN group lose the petty sales toggle when their group's PettySales
        ' permission row has VIEW stored as the text "False". The comparison is on text, so any
        ' other value leaves the box enabled.
        If UserGroup <> "ADMIN" Then
            Dim dtPermission As DataTable = obj.GetDataTable("SELECT [Permission],[VIEW],[CREATE],[UPDATE],[DELETE],[CANCEL],[PRINT] FROM [tblUserPermissions] WHERE [UserGroupId]=" & UserGroupId, False)
            For Each dr As DataRow In dtPermission.Rows
                If dr("Permission").ToString = "PettySales" Then
                    If dr("VIEW").ToString = "False" Then
                        chkPettySales.Enabled = False
                    End If
                End If
            Next
        End If

        ' The BASIC role cannot change these six module options. Their current values are still
        ' shown and are still written back when their tab is saved.
        If Role = "BASIC" Then
            chkPOS.Enabled = False
            chkProduction.Enabled = False
            chkAutoWSBatch.Enabled = False
            chkExpiryDate.Enabled = False
            chkOrderProcessing.Enabled = False
            chkMultipleBatchRate.Enabled = False
        End If
        tabMain.Focus()
        ' These three checks test the same condition. Only the user names dealer or trader reveal
        ' the tax setup and solve buttons and enable the update button.
        If UserName = "dealer" Or UserName = "trader" Then
            btnSetupTax.Visible = True
        End If
        If UserName = "dealer" Or UserName = "trader" Then
            btnSolve.Visible = True
        End If
        If UserName = "dealer" Or UserName = "trader" Then
            btnUpdate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Destructive reset. The password dialog must set Authenticate to True, then the user must
    ''' answer Yes to the warning, before any delete runs.
    ''' </summary>
    Private Sub btnClearTransactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTransactions.Click
        ' flag is never assigned, so it keeps the Boolean default False and ClearTrans is called
        ' with Batch = False. This handler therefore never empties tblBatch.
        Dim flag As Boolean
        Dim f As New frmPassword
        ' LoadWindow receives this form before the modal dialog opens. The outcome is read from
        ' the Authenticate variable, not from the ShowDialog return value.
        f.LoadWindow(Me)
        f.ShowDialog()
        If Authenticate = False Then Exit Sub
        If MsgBox("This Operation will delete All the Transactions,Please Backup your Data before perform this Operation", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ClearTrans(flag)
        ' The success message shows regardless of how the deletes went, because ClearTrans has no
        ' error handling of its own.
        MsgBox("Transactions deleted Successfully", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Empties sales, purchase, stock journal, stock history, vouchers, journals, accounts,
    ''' service, production, item-link and price-list detail tables, each with its own DELETE call.
    ''' Each ExecuteQuery is a separate statement, so a failure part way through leaves earlier
    ''' tables already empty.
    ''' </summary>
    Sub ClearTrans(ByVal Batch As Boolean)
        obj.ExecuteQuery("DELETE FROM [tblSales]")
        obj.ExecuteQuery("DELETE FROM [tblSalesDetails]")
        obj.ExecuteQuery("DELETE FROM [tblPurchase]")
        obj.ExecuteQuery("DELETE FROM [tblPurchaseDetails]")
        obj.ExecuteQuery("DELETE FROM [tblStockJournal]")
        obj.ExecuteQuery("DELETE FROM [tblStockJournalDetails]")
        obj.ExecuteQuery("DELETE FROM [tblStockHistory]")
        ' Batch records are removed only when Batch is True. Otherwise they survive while the
        ' stock history that referred to them is cleared.
        If Batch = True Then obj.ExecuteQuery("DELETE FROM [tblBatch]")
        obj.ExecuteQuery("DELETE FROM [tblAccountsVoucher]")
        obj.ExecuteQuery("DELETE FROM [tblAccountsVoucherDetails]")
        obj.ExecuteQuery("DELETE FROM [tblJournal]")
        obj.ExecuteQuery("DELETE FROM [tblJournalDetails]")
        ' The whole tblAccounts table is emptied together with the voucher and journal tables.
        obj.ExecuteQuery("DELETE FROM [tblAccounts]")
        obj.ExecuteQuery("DELETE FROM [tblService]")
        obj.ExecuteQuery("DELETE FROM [tblServiceDetails]")
        obj.ExecuteQuery("DELETE FROM [tblProduction]")
        obj.ExecuteQuery("DELETE FROM [tblSalesItem]")
        obj.ExecuteQuery("DELETE FROM [tblPurchaseItem]")
        ' Price list detail rows are cleared, while the global price-list flag and its menu item
        ' stay as they were.
        obj.ExecuteQuery("DELETE FROM [tblPriceListDetail]")
    End Sub

End Class
