Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports Key
Imports System.IO
Public Class frmLogin

    ''' <summary>
    ''' Shared database connection for the whole form. Load points it at the setup connection,
    ''' LoginCheck rebinds it to the chosen company's database, and CompanyLocked points it back at
    ''' the setup connection. FixSettings and SetEOD query through it, so they only read company
    ''' data when called after a successful LoginCheck.
    ''' </summary>
    Private obj As clsdbConnect

    ''' <summary>
    ''' The order of the calls matters. SaveWindow stores the form fields before the globals are
    ''' filled. FixSettings loads the company, user and setting globals that FixRole and SetEOD
    ''' read. SetEOD needs the LoginDate that FixSettings computes.
    ''' </summary>
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If LoginCheck() Then
            SaveWindow()
            FixSettings()
            FixRole()
            UpdateDB(False, "", True)
            SetEOD()
            frmMain.mnuMain.Enabled = True
            frmMain.StatusStrip.Enabled = True
            frmMain.plMenu.Enabled = True
            ' Hiding keeps this form alive without raising FormClosing, so the Application.Exit in
            ' that handler is not reached on a successful login.
            Me.Hide()
            ' The main form's menus, status strip and timer come alive only after every global
            ' above has been loaded.
            frmMain.tmMain.Start()
        Else
            MsgBox("Access is denied your UserName or Password may be incorrect", MsgBoxStyle.Information)
        End If
    End Sub
    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user ends the application. Other close reasons let this form
        ' close without calling Exit.
        If e.CloseReason = CloseReason.UserClosing Then
            Application.Exit()
        End If
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            obj = New clsdbConnect("TSGSETUP")
            Dim ds As DataSet
            ' Only companies whose Lock column equals the text 'False' are offered here.
            ' CompanyLocked lists locked ones too.
            ds = obj.ExcuteSelectQuery("SELECT [CompanyCode],[CompanyName] FROM [tblCompany] WHERE [Lock]='False' ORDER BY [CompanyID]")
            For Each dr In ds.Tables(0).Rows
                ' DEMO is shown by name alone. Every other company is shown as its code in
                ' parentheses followed by its name, e.g. code C01 and name Main Store give "(C01)
                ' Main Store". The code stays in Value for LoginCheck.
                If dr("CompanyCode").ToString = "DEMO" Then
                    cboCompany.Items.Add(New ValueDescriptionPair(dr("CompanyCode").ToString, dr("CompanyName").ToString))
                Else
                    cboCompany.Items.Add(New ValueDescriptionPair(dr("CompanyCode").ToString, "(" & dr("CompanyCode").ToString & ") " & dr("CompanyName").ToString))
                End If
            Next
        Catch ex As Exception
            ' On a failed query the combo stays empty or partly filled, but SetWindow below still
            ' runs.
            MsgBox(ex.Message)
        End Try

        ' Runs after the combo is filled so it can select the first company and then restore the
        ' saved one.
        SetWindow()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Application.Exit()
    End Sub
    Public Sub FixRole()
        ' Role is an exact, case-sensitive match on "BASIC". For any other value the menus keep
        ' their designer state, and nothing here enables them again.
        If Role = "BASIC" Then
            frmMain.GSTR1ReturnToolStripMenuItem.Enabled = False
            frmMain.GSTR2ReturnToolStripMenuItem.Enabled = False
            frmMain.btnPOS.Enabled = False
            frmMain.btnProduction.Enabled = False
            frmMain.TTMToolStripMenuItem.Enabled = False
            frmMain.MBRManagerToolStripMenuItem.Enabled = False
            frmMain.BoardRateUpdateToolStripMenuItem.Enabled = False
            frmMain.BarcodePrintToolStripMenuItem.Enabled = False
        End If
    End Sub
    Public Sub FixSettings()
        Try
            Dim ds As DataSet
            ' Every row overwrites the same globals, so the last row wins. The caption is appended
            ' once per row, so each extra row or repeated call lengthens the main form's title
            ' again.
            ds = obj.ExcuteSelectQuery("SELECT [CompanyCode],[CompanyName],[Address],[State],[GSTIN],[PhoneNo],[FyStartDate],[FyEndDate] FROM [tblCompanyMaster]")
            For Each dr As DataRow In ds.Tables(0).Rows
                GCompanyCode = dr("CompanyCode").ToString
                GCompanyName = dr("CompanyName").ToString
                GCompanyAddress = dr("Address").ToString
                GCompanyState = dr("State").ToString
                GCompanyGSTIN = dr("GSTIN").ToString
                ' The dates are parsed from text with CDate. A value that will not parse throws
                ' into the outer Catch, which skips every later setting in this method.
                FyStartDate = CDate(dr("FyStartDate").ToString)
                FyEndDate = CDate(dr("FyEndDate").ToString)
                ' Built from the same fixed prefix plus company code that LoginCheck used to open
                ' the connection.
                DataBaseName = "BRARIMEX" & dr("CompanyCode").ToString
                frmMain.Text = frmMain.Text & " [" & dr("CompanyName").ToString & "] From [" & FyStartDate.ToString("dd-MMM-yyyy") & "] To [" & FyEndDate.Date.ToString("dd-MMM-yyyy") & "]"
            Next
            ' Moves the picked date to its last second, e.g. a picked 5 March becomes 5 March
            ' 23:59:59. Any time on that day then compares as not later than LoginDate.
            LoginDate = dtpLoginDate.Value.Date
            LoginDate = LoginDate.AddHours(23)
            LoginDate = LoginDate.AddMinutes(59)
            LoginDate = LoginDate.AddSeconds(59)
            ' Repeats LoginCheck's credential match, joined to the user's group. Single quotes are
            ' doubled so they stay inside the SQL literals. If no row comes back, the user globals
            ' keep their earlier values.
            ds = obj.ExcuteSelectQuery("SELECT [tblUserGroup].[UserGroupId],[tblUserGroup].[UserGroup],[tblUser].[UserId],[tblUser].[DisplayName],[tblUser].[UserName],[tblUser].[Password] FROM [tblUserGroup],[tblUser] WHERE [tblUserGroup].[UserGroupId]=[tblUser].[UserGroupId] AND [tblUser].[UserName]='" & txtUserName.Text.Replace("'", "''") & "' AND [tblUser].[Password]='" & txtPassword.Text.Replace("'", "''") & "' AND [tblUser].[Active]='True'")
            For Each dr As DataRow In ds.Tables(0).Rows
                DisplayName = dr("DisplayName").ToString
                UserName = dr("UserName").ToString
                UserID = CInt(dr("UserID").ToString)
                Password = dr("Password").ToString
                UserGroup = dr("UserGroup").ToString
                UserGroupId = CInt(dr("UserGroupId").ToString)
            Next
            frmMain.ToolStripStatusUserName.Text = DisplayName
            frmMain.ToolStripStatusServerName.Text = DataSource
            frmMain.ToolStripStatusType.Text = ServerModel
            ' Key/value table. Each row is tested against every key by an exact, case-sensitive
            ' comparison. Unknown keys are ignored, and missing keys leave their globals
            ' unchanged. CBool accepts "True"/"False" or numbers. Any other text throws into the
            ' outer Catch and stops the loading of the remaining settings.
            ds = obj.ExcuteSelectQuery("SELECT [KeyName],[KeyValue] FROM [tblSettings]")

            For Each r As DataRow In ds.Tables(0).Rows
                If r("KeyName").ToString = "LOCKSALERATE" Then GLockSaleRate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "UPDATEITEMRATE" Then GUpdateItemRate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PRICELIST" Then GPriceList = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "CashDesk" Then GCashDesk = CBool(r("KeyValue").ToString)
                ' These counts of decimal places become the fixed-point format strings built after
                ' the inner Try.
                If r("KeyName").ToString = "QtyRound" Then GQtyRound = CInt(r("KeyValue").ToString)
                If r("KeyName").ToString = "PriceRound" Then GPriceRound = CInt(r("KeyValue").ToString)
                If r("KeyName").ToString = "CurrencyRound" Then GCurrencyRound = CInt(r("KeyValue").ToString)
                If r("KeyName").ToString = "BillAmountRound" Then GBillAmtRound = CInt(r("KeyValue").ToString)
                If r("KeyName").ToString = "AutoRoundOff" Then GAutoRoundoff = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "FastSearch" Then GFastSearch = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PrintMessage" Then GPrintMessage = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "DebitCreditNote" Then GDebitCreditNote = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PurchaseSalesOrder" Then GPurchaseSalesOrder = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "JournalContra" Then GJournalContra = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "DeliveryReceiptNote" Then GDeliveryReceiptNote = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "POS" Then GPOS = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "OpeningStock" Then GOpeningStock = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PettySales" Then GPettySales = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "Quotation" Then GQuotation = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PhysicalStock" Then GPhysicalStock = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "Production" Then GProduction = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LocalPurchase" Then GLocalPurchase = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ServiceReceipt" Then GServiceReceipt = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "SummarizeInvoice" Then GSummarizeInvoice = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "OrderProcessing" Then GOrderProcessing = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "QuotationProcessing" Then GQuotationProcessing = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "Free" Then GFree = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ItemDiscount" Then GItemDiscount = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ItemDescription" Then GItemDescription = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "HidePRate" Then GHidePRate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PriceRangeLimit" Then GPriceRangeLimit = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LockMixedMode" Then GLockMixedMode = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LimitCredit" Then GLimitCredit = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "InvoiceDiscount" Then GInvoiceDiscount = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ShowMBRNegativeStock" Then GShowMBRNegativeStock = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "AllowZeroBill" Then GAllowZeroBill = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "WarnItemExist" Then GWarnItemExist = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "SetFocusonItem" Then GSetFocusonItem = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PartySearch" Then GPartySearch = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "TaxonMargin" Then GTaxOnMargin = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ADVANCEDSEARCH" Then AdvancedSearch = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "AUTOBACKUP" Then GAutoBackup = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "AUTOBACKUPPATH" Then GAutoBackupPath = r("KeyValue").ToString
                ' The key BATCHCODE feeds the global BarCode, so the key and variable names
                ' differ.
                If r("KeyName").ToString = "BATCHCODE" Then BarCode = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "MultipleBatchRate" Then MultiBatchRate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ExpiryDate" Then GExpiry = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "BillWise" Then BillWise = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "SerialNo" Then GSerialNo = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PrefixPOS" Then GPrefixPOS = r("KeyValue").ToString
                If r("KeyName").ToString = "PrefixSales" Then GPrefixSales = r("KeyValue").ToString
                If r("KeyName").ToString = "PrefixPettySales" Then GPrefixPettySales = r("KeyValue").ToString
                If r("KeyName").ToString = "PrefixService" Then GPrefixService = r("KeyValue").ToString
                If r("KeyName").ToString = "PrefixBatch" Then GPrefixBatch = r("KeyValue").ToString
                If r("KeyName").ToString = "SuffixPOS" Then GSuffixPOS = r("KeyValue").ToString
                If r("KeyName").ToString = "SuffixSales" Then GSuffixSales = r("KeyValue").ToString
                If r("KeyName").ToString = "SuffixPettySales" Then GSuffixPettySales = r("KeyValue").ToString
                If r("KeyName").ToString = "SuffixService" Then GSuffixService = r("KeyValue").ToString
                If r("KeyName").ToString = "DefaultMOPPOS" Then GDefaultMOPPOS = r("KeyValue").ToString
                If r("KeyName").ToString = "DefaultMOPSales" Then GDefaultMOPSales = r("KeyValue").ToString
                If r("KeyName").ToString = "DefaultMOPPettySales" Then GDefaultMOPPettySales = r("KeyValue").ToString
                If r("KeyName").ToString = "DefaultMOPService" Then GDefaultMOPService = r("KeyValue").ToString
                If r("KeyName").ToString = "MailAddress" Then GMailAddress = r("KeyValue").ToString
                If r("KeyName").ToString = "MailPassword" Then GMailPassword = r("KeyValue").ToString
                If r("KeyName").ToString = "BARCODEENC" Then GBarCodeENC = r("KeyValue").ToString
                If r("KeyName").ToString = "ROLReminder" Then GROLReminder = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ShowCess" Then GShowCess = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "BlockNegativeStock" Then GBlockNegativeStock = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "WeightPrefix" Then GWeightPrefix = CStr(r("KeyValue").ToString)
                If r("KeyName").ToString = "PcsPrefix" Then GPcsPrefix = CStr(r("KeyValue").ToString)
                ' The key WSPrefix feeds GQRPrefix.
                If r("KeyName").ToString = "WSPrefix" Then GQRPrefix = CStr(r("KeyValue").ToString)
                If r("KeyName").ToString = "AutoWSBatch" Then GAutoWSBatch = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LabelPrint" Then GLabelPrint = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LockDate" Then GLockDate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "LockTaxType" Then GLockTaxType = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "ShowCRate" Then GShowCRate = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "IncludeExpense" Then GIncludeExpense = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "WSWithoutBarcode" Then GWSWithoutBarcode = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "WSPort" Then GWSPort = CStr(r("KeyValue").ToString)
                If r("KeyName").ToString = "PoleDisplay" Then GPoleDisplay = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "PoleDisplayPort" Then GPoleDisplayPort = CStr(r("KeyValue").ToString)
                If r("KeyName").ToString = "PrintMNFBarcode" Then GPrintMNFBarcode = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "TTM" Then GTTM = CBool(r("KeyValue").ToString)
                If r("KeyName").ToString = "FocustoNextRow" Then GFocustoNextRow = CBool(r("KeyValue").ToString)
            Next

            Dim dt As DataTable
            ' Val reads only the leading numeric part of the value, giving 0 for non-numeric text.
            ' With several rows, the last one sets DBVersion.
            dt = obj.GetDataTable("SELECT [PID],[PCO],[PName],[TagName],[Version] FROM [tblProduct]", False)
            For Each r As DataRow In dt.Rows
                DBVersion = Val(r("Version"))
            Next
            ' Reading these two columns may fail, and the empty Catch lets the rest of the method
            ' continue. If it fails, EOFCompanyCode and EOFCompany keep their earlier values.
            Try
                dt = obj.GetDataTable("SELECT [EOFCompanyCode],[EOFCompany] FROM [tblCompanyMaster]", True)
                For Each r As DataRow In dt.Rows
                    EOFCompanyCode = r("EOFCompanyCode").ToString
                    EOFCompany = CBool(r("EOFCompany").ToString)
                Next

            Catch ex As Exception

            End Try
            ' Fixed-point format strings from the digit counts, e.g. GCurrencyRound = 2 gives
            ' "F2", which formats 12.5 as "12.50".
            FixCFormat = "F" & GCurrencyRound
            FixBFormat = "F" & GBillAmtRound
            FixQFormat = "F" & GQtyRound
            FixPFormat = "F" & GPriceRound

            ' On a client whose company has EOFCompany set, the other company's Resources folder
            ' is copied under the current company's code. The copy happens only when the source
            ' exists and the target does not, so an existing target folder is never overwritten.
            If ServerModel.ToUpper = "CLIENT" And EOFCompany = True Then
                Dim TGCompany As String = Application.StartupPath & "\Resources\" & GCompanyCode
                Dim TSQCompany As String = Application.StartupPath & "\Resources\" & EOFCompanyCode
                If Directory.Exists(TSQCompany) = True Then
                    If Directory.Exists(TGCompany) = False Then
                        My.Computer.FileSystem.CopyDirectory(TSQCompany, TGCompany)
                    End If
                End If
            End If
            ' Only makes the TTM menu visible for these three exact user names. It never hides it.
            ' FixRole may still disable it for the BASIC role.
            If (UserName = "admin" Or UserName = "dealer" Or UserName = "trader") Then
                frmMain.TTMToolStripMenuItem.Visible = True
            End If

            ' Non-ADMIN groups have only the PettySales VIEW permission applied here. A VIEW of
            ' "False" turns the feature off, but a permission row can never turn it on.
            If Not UserGroup = "ADMIN" Then
                dt = obj.GetDataTable("SELECT [Permission],[VIEW],[CREATE],[UPDATE],[DELETE],[CANCEL],[PRINT] FROM [tblUserPermissions] WHERE [UserGroupId]=" & UserGroupId, False)
                For Each r As DataRow In dt.Rows
                    If r("Permission").ToString = "PettySales" Then
                        If r("VIEW").ToString = "False" Then GPettySales = False
                    End If
                Next
            End If

            ' Runs after the settings loop so the BASIC role overrides whatever tblSettings
            ' enabled for these features.
            If Role = "BASIC" Then
                MultiBatchRate = False
                GExpiry = False
                GWSWithoutBarcode = False
                GOrderProcessing = False
                GProduction = False
                GPOS = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when no company is selected. Otherwise it rebinds obj to the selected
    ''' company's database even if the credentials then fail. The result is whatever isExist reports
    ''' for a matching active user.
    ''' </summary>
    Public Function LoginCheck() As Boolean
        If cboCompany.SelectedItem Is Nothing Then Return False
        Dim Company As String = CType(cboCompany.SelectedItem, ValueDescriptionPair).Value
        obj = New clsdbConnect("BRARIMEX" & Company)
        LoginCheck = obj.isExist("SELECT [UserID] FROM [tblUser] WHERE [UserName]='" & txtUserName.Text.Replace("'", "''") & "' AND [Password]='" & txtPassword.Text.Replace("'", "''") & "' AND [Active]='True'")
    End Function
    ''' <summary>
    ''' Persists the form through SetRegValue under the "Login" section so SetWindow can restore it
    ''' on the next start. The company is stored by its displayed text, not its code.
    ''' </summary>
    Public Sub SaveWindow()
        SetRegValue("Login", "Company", cboCompany.Text)
        SetRegValue("Login", "UserID", txtUserName.Text)
        ' The password is stored only when the box is checked. Otherwise an empty value replaces
        ' any earlier saved one.
        If chkSavePasword.Checked Then
            SetRegValue("Login", "Password", txtPassword.Text)
        Else
            SetRegValue("Login", "Password", "")
        End If
        ' CStr of a Boolean gives "True" or "False", the two values SetWindow tests for.
        SetRegValue("Login", "Save", CStr(chkSavePasword.Checked))
    End Sub
    Public Sub SetWindow()
        ' The first company is the default. A saved company below replaces it when present.
        If cboCompany.Items.Count > 0 Then cboCompany.SelectedIndex = 0
        dtpLoginDate.Value = Now
        Dim tCompany As String = GetRegValue("Login", "Company")
        Dim tUserID As String = GetRegValue("Login", "UserID")
        Dim tPassword As String = GetRegValue("Login", "Password")
        Dim tSave As String = GetRegValue("Login", "Save")

        ' The company is restored by display text, so the saved value must equal an item's
        ' description as built in Load.
        If Not tCompany = "" And cboCompany.Items.Count > 0 Then cboCompany.Text = tCompany
        If Not tUserID = "" Then txtUserName.Text = tUserID
        If Not tPassword = "" Then txtPassword.Text = tPassword
        ' Any saved value other than "True" or "False" leaves the checkbox in its designer state.
        If Not (tSave = "") Then
            If tSave = "True" Then chkSavePasword.Checked = True
            If tSave = "False" Then chkSavePasword.Checked = False
        End If
        Try
            If Role = "BASIC" Then lblRole.Text = "BASIC VERSION"
            ' Brand.txt holds key:value lines. A line such as "PNAME:Shop Suite" sets the label to
            ' "Shop Suite" and PNAME to "SHOP SUITE". Only the text before a second colon is kept.
            ' A PNAME line with no colon throws, and the Catch then skips the icon step too.
            Dim f As String = Application.StartupPath & "\Brand.txt"
            If File.Exists(f) Then
                Dim lines() As String = IO.File.ReadAllLines(f)
                For Each line In lines
                    Dim values() As String = line.Split(":"c)
                    If values(0).ToString.ToUpper = "PNAME" Then
                        lblPName.Text = values(1).ToString
                        PNAME = lblPName.Text.ToUpper
                    End If
                Next
            End If
            ' The form icon is replaced only when an icon file sits beside the executable.
            f = Application.StartupPath & "\icon.ico"
            If (File.Exists(f)) Then
                Me.Icon = New Icon(f)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' One handler for all five input controls, so keyboard navigation behaves the same in each.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCompany.KeyDown, txtUserName.KeyDown, txtPassword.KeyDown, dtpLoginDate.KeyDown, chkSavePasword.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Lists every company, including locked ones. The combo is cleared first so entries are not
    ''' duplicated. With no rows, SelectedIndex = 0 throws and the message is shown. It also rebinds
    ''' obj to the setup connection until the next LoginCheck.
    ''' </summary>
    Public Sub CompanyLocked()
        Try
            obj = New clsdbConnect("TSGSETUP")
            Dim ds As DataSet
            ds = obj.ExcuteSelectQuery("SELECT [CompanyCode],[CompanyName] FROM [tblCompany] ORDER BY [CompanyID]")
            cboCompany.Items.Clear()
            For Each dr In ds.Tables(0).Rows
                If dr("CompanyCode").ToString = "DEMO" Then
                    cboCompany.Items.Add(New ValueDescriptionPair(dr("CompanyCode").ToString, dr("CompanyName").ToString))
                Else
                    cboCompany.Items.Add(New ValueDescriptionPair(dr("CompanyCode").ToString, "(" & dr("CompanyCode").ToString & ") " & dr("CompanyName").ToString))
                End If
            Next
            cboCompany.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmLogin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+U reveals the locked companies. Comparison binds before And, so this tests Control
        ' held together with the U key.
        If e.Control And e.KeyCode = Keys.U Then
            CompanyLocked()
        End If
    End Sub
    Public Sub SetEOD()
        ' Reset first, so a failed query or a day with no row leaves EOD False.
        EOD = False
        Try
            Dim dt As DataTable
            ' The date is inserted into the SQL as text made by VB's date-to-string conversion.
            ' With several rows for the day, the last one decides EOD.
            dt = obj.GetDataTable("SELECT [EID],[Day],[EOD] FROM [tblEOD] WHERE [Day]='" & LoginDate.Date & "'", False)
            For Each r As DataRow In dt.Rows
                EOD = CBool(r("EOD"))
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
