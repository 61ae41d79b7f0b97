' Shared helpers and process-wide state for a Windows Forms accounting and inventory client backed
' by SQL Server through clsdbConnect. The helpers fill list controls from queries, read and write
' a settings table and the registry, check user permissions, spell amounts in Indian-style words,
' talk to serial devices, and GZip-compress data. UpdateDB upgrades the database schema in
' numbered stages and records its progress in tblVersion. The public fields hold the logged-in
' user, company details and feature switches that these helpers and the rest of the program read.
' The in-memory item and ledger tables are kept in step through the IMRows and LMRows methods.
Imports System.IO
Imports System.IO.Ports
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports System.IO.Compression

Module mdlMain
    ''' <summary>
    ''' Runs Query and loads the first table of the result into ctl. Combo boxes are cleared and
    ''' refilled with one ValueDescriptionPair per row, using column 0 as the value and column 1 as
    ''' the text. Text boxes get only column 0 appended to their autocomplete list. Any error,
    ''' including a query with fewer columns than needed, is shown in a message box and not
    ''' rethrown.
    ''' </summary>
    Public Sub FillItemData(ByVal ctl As Object, ByVal Query As String, Optional ByVal SelectFirst As Boolean = True)
        Try
            Dim DB As New clsdbConnect("")
            Dim ds As DataSet = DB.ExcuteSelectQuery(Query)
            ' The type is matched by its exact full name, so a class derived from ComboBox or
            ' TextBox reports its own name and matches neither branch. ctl is late-bound, so Items
            ' and SelectedIndex are resolved at run time.
            If ctl.GetType().ToString() = "System.Windows.Forms.ComboBox" Or ctl.GetType().ToString() = "FlexCell.ComboBox" Then
                ctl.Items.Clear()
                For Each r1 As DataRow In ds.Tables(0).Rows
                    ctl.Items.Add(New ValueDescriptionPair(r1(0).ToString, r1(1).ToString))
                Next
                ' With SelectFirst on and no rows returned, nothing is selected and the combo
                ' stays empty.
                If SelectFirst = True Then
                    If ctl.Items.Count > 0 Then
                        ctl.SelectedIndex = 0
                    End If
                End If
            End If
            ' The autocomplete list is not cleared first, so calling this twice on the same text
            ' box adds every name a second time.
            If ctl.GetType().ToString() = "System.Windows.Forms.TextBox" Then
                For Each r1 As DataRow In ds.Tables(0).Rows
                    ctl.AutoCompleteCustomSource.Add(r1(0).ToString)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one entry to a late-bound list control and shows its text. The text is set to empty
    ''' first, so the control sees a change even when it already showed DisplayMember.
    ''' </summary>
    Public Sub AddItemData(ByVal ctl As Object, ByVal ValueMember As Integer, ByVal DisplayMember As String)
        ctl.Items.Add(New ValueDescriptionPair(ValueMember, DisplayMember))
        ctl.text = ""
        ctl.Text = DisplayMember
    End Sub
    ''' <summary>
    ''' Meant for a KeyDown handler. Enter moves focus forward like Tab, and Shift+Enter moves it
    ''' back like Shift+Tab, by sending the keystrokes to the active window. Other keys are ignored.
    ''' </summary>
    Public Sub SetFocus(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter AndAlso Not e.Shift Then
            SendKeys.Send("{TAB}")
        End If
        If e.KeyCode = Keys.Enter AndAlso e.Shift Then
            SendKeys.Send("+{TAB}")
        End If
    End Sub
    Public Function GetSystemName() As String
        Return My.Computer.Name
    End Function
    ''' <summary>
    ''' Reads one value from tblSettings by KeyName. Single quotes in the key are doubled so the
    ''' name stays a single SQL string literal. On any error the empty initial value is returned, so
    ''' a caller cannot tell a missing key from a failed query.
    ''' </summary>
    Public Function GetSettings(ByVal KeyName As String) As String
        Dim Db As New clsdbConnect("")
        Dim cValue As String = ""
        Try
            cValue = Db.GetValue("SELECT [KeyValue] FROM [tblSettings] WHERE [KeyName]='" & Replace(KeyName, "'", "''") & "'")
            Return cValue
        Catch ex As Exception
            Return cValue
        End Try
    End Function
    ''' <summary>
    ''' Fetches the stored template for a voucher type and scheme pair from tblPrintScheme, which
    ''' UpdateDB creates and fills through SP_PrintScheme. Returns Nothing when the lookup throws.
    ''' </summary>
    Public Function GetPrintScheme(ByVal VchType As String, ByVal Scheme As String) As Object
        Dim Db As New clsdbConnect("")
        Dim cValue As Object = Nothing
        Try
            cValue = Db.GetPrintTemplate("SELECT [Template] FROM [tblPrintScheme] WHERE [Scheme]='" & Replace(Scheme, "'", "''") & "' AND [VchType]='" & Replace(VchType, "'", "''") & "'")
            Return cValue
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Replaces a setting. Any existing rows for KeyName are deleted, then one row is inserted with
    ''' an ID from GetMaxID and this machine's name. The delete and insert run as two separate
    ''' statements, and errors are shown to the user.
    ''' </summary>
    Public Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Dim Db As New clsdbConnect("")
        Try
            Db.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & Replace(KeyName, "'", "''") & "'")
            Dim ID As Integer = Db.GetMaxID("[ID]", "[tblSettings]")
            Db.ExecuteQuery("INSERT INTO [tblSettings]([ID],[KeyName],[KeyValue],[SystemName]) VALUES('" & ID & "','" & Replace(KeyName, "'", "''") & "','" & Replace(KeyValue, "'", "''") & "','" & Replace(GetSystemName(), "'", "''") & "')")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Admin group users pass without a query. Otherwise the action selects which yes/no column of
    ''' tblUserPermissions to read for the current UserGroupId and the named Item. A refusal shows a
    ''' message before returning False, so callers need not show their own.
    ''' </summary>
    Public Function CheckPermission(ByVal Item As String, ByVal Action As Short) As Boolean
        Try
            If UCase(UserGroup) = "ADMIN" Then Return True
            Dim DB As New clsdbConnect("")
            Dim ActionVal As String = ""
            ' An Action value outside the six enum members leaves ActionVal empty. The query then
            ' becomes "SELECT  FROM ...", which fails and ends in the Catch branch with False.
            If Action = PermissionAction.View Then ActionVal = "[VIEW]"
            If Action = PermissionAction.Create Then ActionVal = "[CREATE]"
            If Action = PermissionAction.Edit Then ActionVal = "[UPDATE]"
            If Action = PermissionAction.Delete Then ActionVal = "[DELETE]"
            If Action = PermissionAction.Cancel Then ActionVal = "[CANCEL]"
            If Action = PermissionAction.Print Then ActionVal = "[PRINT]"
            Dim strQuery = "SELECT " & ActionVal & " FROM [tblUserPermissions] WHERE [UserGroupId]=" & UserGroupId & " AND [Permission]='" & Replace(Item, "'", "''") & "'"
            If DB.Action(strQuery) = True Then
                Return True
            Else
                MsgBox("You are not permitted to perform this action", MsgBoxStyle.Exclamation)
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Members take the default values 0 to 5 (View = 0 through Print = 5), which CheckPermission
    ''' compares against its Short argument.
    ''' </summary>
    Enum PermissionAction
        View
        Create
        Edit
        Delete
        Cancel
        Print
    End Enum
    ''' <summary>
    ''' Fixed ledger IDs for the built-in accounts. Build4 of UpdateDB renumbers ledgers 20 and 21
    ''' to 22 and 23, matching GSTCollected and GSTPaid. The pre-Build1 stage sets BankLedgerId to
    ''' 4, matching Bank.
    ''' </summary>
    Enum LI
        OpeningBalance = 1
        Capital = 2
        Cash = 3
        Bank = 4
        Sales = 5
        Purchase = 6
        SalesReturn = 7
        PurchaseReturn = 8
        GSTCollected = 22
        GSTPaid = 23
        OtherIncome = 24
        OtherExpense = 25
        FreightCharges = 31
        CustomsDuty = 33
    End Enum
    ''' <summary>
    ''' Spells an amount in words using crore, lakh, thousand and hundred groups, followed by
    ''' Rupee(s) and optional Paise. The amount is formatted with two decimals and right-aligned in
    ''' a 12-character field, read as 2+2+2+1+2 integer digits, a point and 2 paise digits. The
    ''' layout holds for non-negative amounts with at most nine integer digits. Longer amounts are
    ''' not padded and their groups shift.
    ''' </summary>
    Public Function InWords(ByVal amt)

        ' Index 0 of Units is never assigned, and Tens(0) and Tens(1) are never assigned either. A
        ' tens digit with a zero unit therefore appends Nothing, which concatenates as an empty
        ' string, so 50 reads "Fifty".
        Dim Units(19) As String
        Dim Tens(9) As String
        Dim Temp, Crores
        Units(1) = "One"
        Units(2) = "Two"
        Units(3) = "Three"
        Units(4) = "Four"
        Units(5) = "Five"
        Units(6) = "Six"
        Units(7) = "Seven"
        Units(8) = "Eight"
        Units(9) = "Nine"
        Units(10) = "Ten"
        Units(11) = "Eleven"
        Units(12) = "Twelve"
        Units(13) = "Thirteen"
        Units(14) = "Fourteen"
        Units(15) = "Fifteen"
        Units(16) = "Sixteen"
        Units(17) = "Seventeen"
        Units(18) = "Eighteen"
        Units(19) = "Nineteen"
        Tens(2) = "Twenty"
        Tens(3) = "Thirty"
        Tens(4) = "Fourty"
        Tens(5) = "Fifty"
        Tens(6) = "Sixty"
        Tens(7) = "Seventy"
        Tens(8) = "Eighty"
        Tens(9) = "Ninety"
        Temp = amt
        ' "Fixed" format rounds to two decimals with no thousands separators. For example,
        ' 1234567.5 becomes "1234567.50" (10 characters), and padding gives "  1234567.50".
        Temp = Format(Temp, "FIXED")
        Dim TempLength As Integer
        TempLength = Len(Temp)
        If TempLength < 12 Then
            Temp = Space(12 - TempLength) & Temp
        End If
        Dim Count As Integer
        Count = 1
        ' Three passes take the crore, lakh and thousand pairs in turn, and each pass drops two
        ' characters. For "  1234567.50" the pairs are "  " (Val 0, skipped), " 1" ("One Lakh ")
        ' and "23" ("Twenty" then "Three", then " Thousand "). Values 1 to 19 use Units directly,
        ' and 20 and above split into tens and units digits.
        Do While Count < 4
            If Val(Left(Temp, 2)) < 20 And Val(Left(Temp, 2)) > 0 Then
                Crores = Crores & Units(Val(Left(Temp, 2)))
            ElseIf Val(Left(Temp, 2)) > 19 Then
                Crores = Crores & Tens(Val(Left(Temp, 1)))
                Crores = Crores & Units(Val(Right(Left(Temp, 2), 1)))
            End If
            If Count = 1 And Val(Left(Temp, 2)) > 0 Then
                Crores = Crores & " Crore "
            ElseIf Count = 2 And Val(Left(Temp, 2)) > 0 Then
                Crores = Crores & " Lakh "
            ElseIf Count = 3 And Val(Left(Temp, 2)) > 0 Then
                Crores = Crores & " Thousand "
            End If
            Temp = Mid(Temp, 3)
            Count = Count + 1
        Loop
        ' After the loop Temp is "HTU.PP". The hundreds digit is taken alone; in the example "4"
        ' adds "Four Hundred ".
        If Val(Left(Temp, 1)) > 0 Then
            Crores = Crores & (Units(Val(Left(Temp, 1))) & " Hundred ")
        End If
        ' Dropping the hundreds digit leaves "TU.PP", whose first two characters are the final two
        ' rupee digits ("67" gives "Sixty" and "Seven").
        Temp = Mid(Temp, 2)
        If Val(Left(Temp, 2)) < 20 And Val(Left(Temp, 2)) > 0 Then
            Crores = Crores & Units(Val(Left(Temp, 2)))
        ElseIf Val(Left(Temp, 2)) > 19 Then
            Crores = Crores & Tens(Val(Left(Temp, 1)))
            Crores = Crores & Units(Val(Right(Left(Temp, 2), 1)))
        End If
        ' Skipping "TU." leaves only the two paise digits.
        Temp = Mid(Temp, 4)
        ' Rupee or Rupees depends on the whole-rupee part, so 0.75 gets no rupee word at all and
        ' reads as just the paise.
        If Int(Val(Format(amt, "FIXED"))) > 1 Then
            Crores = Crores & " Rupees "
        ElseIf Int(Val(Format(amt, "FIXED"))) = 1 Then
            Crores = Crores & " Rupee "
        End If
        ' Paise are spelled like a two-digit group, so "50" gives " And Fifty Paise ".
        If Val(Temp) > 0 Then
            Crores = Crores & " And "
            If Val(Left(Temp, 2)) < 20 And Val(Left(Temp, 2)) > 0 Then
                Crores = Crores & Units(Val(Left(Temp, 2)))
            ElseIf Val(Left(Temp, 2)) > 19 Then
                Crores = Crores & Tens(Val(Left(Temp, 1)))
                Crores = Crores & Units(Val(Right(Left(Temp, 2), 1)))
            End If
            Crores = Crores & " Paise "
        End If

        Temp = amt
        Temp = Format(Temp, "FIXED")

        ' Only a total of exactly zero after rounding replaces everything with "Zero"; any
        ' positive amount ends with " Only".
        If Val(Temp) > 0 Then
            Crores = Crores & " Only"
        Else
            Crores = "Zero"
        End If
        Return Crores
    End Function
    ''' <summary>
    ''' Writes under HKEY_LOCAL_MACHINE\Software\BRARIMEX\&lt;Section&gt;, creating both keys
    ''' first. Writing there needs administrative rights on Windows. Without them the exception
    ''' is swallowed and nothing is stored.
    ''' </summary>
    Public Sub SetRegValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        ' The two keys are created from the top down, and each parent is reopened writable before
        ' its child is added. If any OpenSubKey returns Nothing, the next call throws and the
        ' empty Catch ends the method.
        Try
            Dim RegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software", True)
            RegKey.CreateSubKey("BRARIMEX")
            RegKey.Close()
            RegKey = Registry.LocalMachine.OpenSubKey("Software\BRARIMEX", True)
            RegKey.CreateSubKey(Section)
            RegKey.Close()

            RegKey = Registry.LocalMachine.OpenSubKey("Software\BRARIMEX\" & Section, True)
            RegKey.SetValue(Key, Value)
            RegKey.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reading also creates the fixed key under HKLM\Software and the Section key, so it needs the
    ''' same write access as SetRegValue. A missing value reads as "", and any failure also returns
    ''' "".
    ''' </summary>
    Public Function GetRegValue(ByVal Section As String, ByVal Key As String) As Object
        Try
            Dim RegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software", True)
            RegKey.CreateSubKey("BRARIMEX")
            RegKey.Close()
            RegKey = Registry.LocalMachine.OpenSubKey("Software\BRARIMEX", True)
            RegKey.CreateSubKey(Section)
            RegKey.Close()
            RegKey = Registry.LocalMachine.OpenSubKey("Software\BRARIMEX\" & Section, True)
            Dim Value As String = RegKey.GetValue(Key, "")
            RegKey.Close()
            Return Value
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Session state for the logged-in user and open database, filled elsewhere after login and
    ''' read by CheckPermission and other helpers.
    ''' </summary>
    Public DataSource As String
    Public Trans As SqlClient.SqlTransaction
    Public cn As SqlClient.SqlConnection
    Public UserID As Integer
    Public UserName As String
    Public Password As String
    Public UserGroupId As Integer
    Public UserGroup As String
    Public DisplayName As String
    Public GPermissionSet As String
    Public FyStartDate As Date
    Public FyEndDate As Date
    Public LoginDate As Date


    ''' <summary>
    ''' Display and entry defaults. The rounding fields are digit counts, all 2 unless loaded
    ''' otherwise.
    ''' </summary>
    Public GLockSaveLessPrint As Boolean = True
    Public AdvancedSearch As Boolean = True
    Public GQtyRound As Integer = 2
    Public GPriceRound As Integer = 2
    Public GCurrencyRound As Integer = 2
    Public GBillAmtRound As Integer = 2

    Public GFocustoNextRow As Boolean = True
    Public GAutoScanningMode As Boolean = True
    Public GAutoBackup As Boolean = True
    ''' <summary>
    ''' Evaluated once when the module is first used, so the default backup path sits under the
    ''' application's startup folder.
    ''' </summary>
    Public GAutoBackupPath As String = Application.StartupPath & "\Backup"


    Public GCompanyCode As String
    Public GCompanyName As String
    Public GCompanyAddress As String
    Public GCompanyGSTIN As String
    Public GCompanyState As String
    Public GDefaultMOPPOS As String = "Cash"
    Public GDefaultMOPSales As String = "Cash"
    Public GDefaultMOPPettySales As String = "Cash"
    Public GDefaultMOPService As String = "Cash"

    Public IsRegistered As Boolean
    Public LicenseKey As String
    Public MultiUser As Boolean
    Public BarCode As Boolean
    Public EOFCompanyCode As String
    Public EOFCompany As Boolean
    Public EOD As Boolean

    Public PNAME As String
    Public DataBaseName As String = "TSGDEMO"
    Public ServerModel As String = "SERVER"
    Public Role As String = "STANDARD"
    Public PCO As String = "BRARIMEX"
    Public GPrefixBatch As String = "S"

    Public DBVersion As Double
    ''' <summary>
    ''' Fixed prefixes and codes used by barcode and QR code handling elsewhere; their meaning is
    ''' not set in this module.
    ''' </summary>
    Public GWeightPrefix As String = "222"
    Public GPcsPrefix As String = "221"

    Public GQRPrefix As String = "$$"
    Public GBarCodeENC As String = "ABCDEFGHIJ"

    Public MultiBatchRate As Boolean
    Public GLockSaleRate As Boolean
    Public GLockDate As Boolean
    Public BillWise As Boolean
    Public GAutoRoundoff As Boolean
    Public GExpiry As Boolean

    ''' <summary>
    ''' Flood cess rate stored as a whole number, so fractional percentages cannot be held here.
    ''' </summary>
    Public FloodCessPer As Integer

    Public GSerialNo As Boolean
    Public GBlockNegativeStock As Boolean
    Public GFastSearch As Boolean
    Public GPrintMessage As Boolean
    Public GLabelPrint As Boolean
    Public GHidePRate As Boolean
    Public GPriceRangeLimit As Boolean
    Public GLockTaxType As Boolean
    Public GLockMixedMode As Boolean
    Public GLimitCredit As Boolean
    Public GPoleDisplay As Boolean
    Public GPoleDisplayPort As String
    Public GShowMBRNegativeStock As Boolean
    Public GSetFocusonItem As Boolean
    Public GPartySearch As Boolean
    Public GTaxOnMargin As Boolean
    ''' <summary>
    ''' In VB.NET the single As clause applies to every name in a multi-name declaration. The four
    ''' format fields here are all String, and the grouped flag lists below are all Boolean.
    ''' </summary>
    Public FixCFormat, FixBFormat, FixQFormat, FixPFormat As String

    Public GPrefixPOS, GPrefixSales, GPrefixPettySales, GPrefixService As String
    Public GSuffixPOS, GSuffixSales, GSuffixPettySales, GSuffixService As String

    Public GSummarizeInvoice, GPOS, GOpeningStock, GCashDesk, GUpdateItemRate, GPriceList, GFree As Boolean
    Public GAllowZeroBill, GWarnItemExist As Boolean
    Public GPettySales, GQuotation, GDebitCreditNote As Boolean
    Public GPurchaseSalesOrder, GDeliveryReceiptNote As Boolean
    Public GOrderProcessing, GNoteProcessing, GQuotationProcessing As Boolean
    Public GJournalContra, GPhysicalStock, GProduction, GServiceReceipt As Boolean
    Public GLocalPurchase As Boolean
    ''' <summary>
    ''' In-memory copies of item and ledger masters. acsItem holds item names in the same order as
    ''' dtIM rows, which IMRowsRemove relies on when it removes by index.
    ''' </summary>
    Public dtIM As DataTable
    Public dtLM As DataTable
    Public acsItem As AutoCompleteStringCollection
    Public ascLM As AutoCompleteStringCollection
    Public GItemDiscount, GItemDescription, GInvoiceDiscount As Boolean
    Public GPrintMNFBarcode, GShowCRate, GIncludeExpense As Boolean
    Public GMailAddress, GMailPassword As String
    Public GROLReminder As Boolean

    Public GShowCess As Boolean
    Public GAutoWSBatch As Boolean
    Public GWSWithoutBarcode As Boolean
    Public GWSPort As String
    Public GTTM As Boolean
    ''' <summary>
    ''' Appends an item row to dtIM and its name to acsItem so both keep the same positions. The
    ''' call does nothing visible if either is still Nothing, because the exception is swallowed.
    ''' </summary>
    Public Sub IMRowsAdd(ByVal ItemID As Integer, ByVal ItemCode As String, ByVal ItemName As String, ByVal Active As Boolean)
        Try
            Dim dr As DataRow = dtIM.NewRow
            dr("ItemID") = ItemID
            dr("ItemCode") = ItemCode
            dr("ItemName") = ItemName
            dr("Active") = Active
            dtIM.Rows.Add(dr)
            acsItem.Add(ItemName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates every row whose ItemID matches, not just the first. acsItem is left as it is, so a
    ''' renamed item keeps its old name in the autocomplete list.
    ''' </summary>
    Public Sub IMRowsUpdate(ByVal ItemID As Integer, ByVal ItemCode As String, ByVal ItemName As String, ByVal Active As Boolean)
        Try
            For Each dr As DataRow In dtIM.Rows
                If dr("ItemID") = ItemID Then
                    dr("ItemCode") = ItemCode
                    dr("ItemName") = ItemName
                    dr("Active") = Active
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Finds the first row with ItemID and removes it from dtIM and the entry at the same index
    ''' from acsItem. With no match the loop runs out, flg stays False and nothing is removed.
    ''' Duplicate IDs lose only their first row.
    ''' </summary>
    Public Sub IMRowsRemove(ByVal ItemID As Integer)
        Try
            Dim i As Integer = 0
            Dim flg As Boolean
            For i = 0 To dtIM.Rows.Count - 1
                If dtIM.Rows(i)("ItemID") = ItemID Then
                    flg = True
                    Exit For
                End If
            Next
            If flg = True Then dtIM.Rows.RemoveAt(i)
            If flg = True Then acsItem.RemoveAt(i)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds a ledger row to dtLM. ascLM is not touched here, and errors are swallowed.
    ''' </summary>
    Public Sub LMRowsAdd(ByVal LID As Integer, ByVal LedgerName As String, ByVal AliasName As String, ByVal AccountGroupID As Integer, ByVal AccountGroup As String)
        Try
            Dim dr As DataRow = dtLM.NewRow
            dr("LedgerID") = LID
            dr("LedgerName") = LedgerName
            dr("AliasName") = AliasName
            dr("AccountGroupID") = AccountGroupID
            dr("AccountGroup") = AccountGroup
            dtLM.Rows.Add(dr)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates every ledger row whose LedgerID matches LID.
    ''' </summary>
    Public Sub LMRowsUpdate(ByVal LID As Integer, ByVal LedgerName As String, ByVal AliasName As String, ByVal AccountGroupID As Integer, ByVal AccountGroup As String)
        Try
            For Each dr As DataRow In dtLM.Rows
                If dr("LedgerID") = LID Then
                    dr("LedgerName") = LedgerName
                    dr("AliasName") = AliasName
                    dr("AccountGroupID") = AccountGroupID
                    dr("AccountGroup") = AccountGroup
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Removes only the first ledger row with a matching LedgerID. The index left by Exit For is
    ''' the matched row, and nothing is removed when no row matches.
    ''' </summary>
    Public Sub LMRowsRemove(ByVal LID As Integer)
        Try
            Dim i As Integer = 0
            Dim flg As Boolean
            For i = 0 To dtLM.Rows.Count - 1
                If dtLM.Rows(i)("LedgerID") = LID Then
                    flg = True
                    Exit For
                End If
            Next
            If flg = True Then dtLM.Rows.RemoveAt(i)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens the named port at 9600 baud, 8 data bits, no parity, one stop bit and no handshake,
    ''' then reads one line. ReadLine waits for the port's newline, and SerialPort's default read
    ''' timeout is infinite, so a silent device blocks the caller. Errors are shown and return "".
    ''' </summary>
    Public Function ReadSerialData(ByVal SerialPort As String) As String
        Try
            Dim _SerialPort As New SerialPort(SerialPort, 9600, Parity.None, 8, StopBits.One)
            _SerialPort.Handshake = Handshake.None
            Dim cValue As String = ""
            _SerialPort.Open()
            cValue = _SerialPort.ReadLine
            _SerialPort.Close()
            Return cValue
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Sends raw text to the customer display on GPoleDisplayPort using the same 9600 8N1 settings.
    ''' The port is opened and closed on every call.
    ''' </summary>
    Public Sub PoleDisplay(ByVal DisplayText As String)
        Try
            Dim _SerialPort As New SerialPort(GPoleDisplayPort, 9600, Parity.None, 8, StopBits.One)
            _SerialPort.Handshake = Handshake.None
            _SerialPort.Open()
            _SerialPort.Write(DisplayText)
            _SerialPort.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' GZip-compresses a byte array in memory.
    ''' </summary>
    Public Function Compress(ByVal data As Byte()) As Byte()
        Using compressedStream = New MemoryStream()

            ' ToArray runs only after the GZipStream's Using block ends, because disposing it
            ' writes the final compressed block and GZip trailer into compressedStream.
            ' MemoryStream.ToArray still works after that stream has been closed.
            Using sourceStream = New MemoryStream(data)

                'Create a new GZipStream object that writes compressed data into our memory stream.
                Using compressionStream As GZipStream = New GZipStream(compressedStream, CompressionMode.Compress)

                    'Copy the data with GZip compression to the MemoryStream.
                    sourceStream.CopyTo(compressionStream)

                End Using

            End Using

            'The GZip compressed content of the memory stream is returned.
            Return compressedStream.ToArray()

        End Using
    End Function
    ''' <summary>
    ''' The same encoding must be passed to DecompressString to get the original text back.
    ''' </summary>
    Public Function CompressString(ByVal s As String, ByVal encoding As System.Text.Encoding) As Byte()

        ' First, convert string into Byte array
        Dim data = encoding.GetBytes(s)

        ' Use Compress(Byte()) function to do compress byte array
        Return Compress(data)

    End Function
    ''' <summary>
    ''' Base64 makes the compressed bytes safe to store or send as text. To reverse it, convert back
    ''' with Convert.FromBase64String and wrap the bytes in a MemoryStream for DecompressString.
    ''' </summary>
    Public Function CompressStringToBase64(ByVal s As String, ByVal encoding As System.Text.Encoding) As String

        ' Just use CompressString(string, Encoding) function and convert compressed Byte() into Base64 string
        Return System.Convert.ToBase64String(CompressString(s, encoding))

    End Function
    ''' <summary>
    ''' Reads GZip data from the current position of source to its end. Disposing the GZipStream
    ''' also closes source.
    ''' </summary>
    Public Function Decompress(ByVal source As Stream) As Byte()

        ' Use GZipStream to decompress Byte array from source stream
        Using decompressionStream = New GZipStream(source, CompressionMode.Decompress)

            ' Prepare a MemoryStream to contain our decompressed Byte array, then
            '   copy into it from decompression stream (source). Then convert it into Byte array
            Using decompressedStream = New MemoryStream()

                ' Copy data from 'decompressionStream' to 'decompressedStream'
                '   and convert it to Byte() by calling ToArray() function
                decompressionStream.CopyTo(decompressedStream)
                ' Invalid GZip input throws from CopyTo, and nothing here catches it.
                Return decompressedStream.ToArray()

            End Using

        End Using
    End Function
    ''' <summary>
    ''' Wraps the bytes in a stream so both overloads share one decompression path.
    ''' </summary>
    Public Function Decompress(ByVal data As Byte()) As Byte()

        ' Create a new memory stream and assigned our source byte array into it
        Using sourceStream = New MemoryStream(data)

            ' Pass our stream data to previous function,
            '   then return function result to its caller.
            Return Decompress(sourceStream)

        End Using
    End Function
    Public Function DecompressString(ByVal source As Stream, ByVal encoding As System.Text.Encoding) As String

        ' Bytes are decoded with the caller's encoding, which must be the one used in
        ' CompressString.
        Dim decompressBytes = Decompress(source)

        ' Return our decompressed string
        Return encoding.GetString(decompressBytes)

    End Function
    ''' <summary>
    ''' Brings a database up to the current schema in stages named Build1 to Build8. With flgVer
    ''' set, the stored Build number picks the label to jump to, so finished stages are skipped.
    ''' Without it, or for a value not listed, every stage runs from the start. Each stage ends by
    ''' writing its successor's number to tblVersion, so a run that stops partway resumes at the
    ''' last recorded stage.
    ''' </summary>
    Public Sub UpdateDB(Optional ByVal Msg As Boolean = True, Optional ByVal DBName As String = "", Optional ByVal flgVer As Boolean = False)
        Dim DB As clsdbConnect
        If DBName = "" Then
            ' DBName picks the database to upgrade; when it is empty the default connection is
            ' used.
            DB = New clsdbConnect("")
        Else
            DB = New clsdbConnect(DBName)
        End If
        Dim Rec As Boolean = False
        Dim BuildNo As Integer = 0
        If flgVer Then BuildNo = DB.GetID("SELECT [Build] FROM [tblVersion]")
        Select Case BuildNo
            Case 0
            Case 1
                GoTo Build1
            Case 2
                GoTo Build2
            Case 3
                GoTo Build3
            Case 4
                GoTo Build4
            Case 5
                GoTo Build5
            Case 6
                GoTo Build6
            Case 7
                GoTo Build7
            Case 8
                GoTo Build8
        End Select
        'After Pilot Release - 1.0.0.1
        If DB.Execute("ALTER TABLE [tblAccountsVoucherDetails] ADD [InvId] [int] NULL,[InvNo] [varchar](20) NULL,[BillAmt] [money] NULL,[ShortNote] [varchar](100) NULL", False) Then
            DB.Execute("UPDATE [tblAccountsVoucherDetails] SET [InvId]=0,[InvNo]='',[BillAmt]=0,[ShortNote] = ''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblHSN] ADD [CCessPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblHSN] SET [CCessPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblItemMaster] ADD [CCess] [float] NULL", False) Then
            DB.Execute("UPDATE [tblItemMaster] SET [CCess]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [CCessPer] [float] NULL,[CCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [CCessPer]=0,[CCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [CCessPer] [float] NULL,[CCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [CCessPer]=0,[CCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [CCessPer] [float] NULL,[CCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [CCessPer]=0,[CCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("CREATE TABLE [tblPriceList] ([PriceListId] [int] NULL,[PriceList] [varchar](50) NOT NULL,[FixedRate] [bit] NULL,[RatePercent] [bit] NULL,[RatePer] [float] NULL,[Base] [varchar](20) NULL,[Active] [bit] NULL) ", False) Then
            Rec = True
        End If
        If DB.Execute("CREATE TABLE [tblPriceListDetail] ([PriceListId] [int] NULL,[ItemId] [int] NULL,[ItemCode] [varchar](50) NULL,[ItemName] [varchar](100) NULL,[PRate] [float] NULL,[SRate] [float] NULL,[Rate] [float] NULL) ", False) Then
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [PriceListId] [int] NULL,[PriceList] [varchar](50) NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [PriceListId] = 0,[PriceList] = '<NONE>'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblLedger] ADD [PriceListId] [int] NULL,[PriceList] [varchar](50) NULL", False) Then
            DB.Execute("UPDATE [tblLedger] SET [PriceListId] = 0,[PriceList] = '<NONE>'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseItem] ADD [BatchType] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseItem] SET [BatchType] = 'Normal'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesItem] ADD [BatchType] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblSalesItem] SET [BatchType] = 'Normal'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [Description] [varchar](100) NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [Description]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [Cash] [money] NULL,[Balance] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [Cash]=0,[Balance]=0", False)
            Rec = True
        End If
        ' This alters a table in a different database by its three-part name, so the connection's
        ' login needs rights there too.
        If DB.Execute("ALTER TABLE [TSGSETUP].[dbo].[tblRegister] ADD [AC] [varchar](50) NULL", False) Then
            DB.Execute("UPDATE [TSGSETUP].[dbo].[tblRegister] SET [AC]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblItemMaster] ADD [Expiry] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblItemMaster] SET [Expiry]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [ExpDate] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [ExpDate]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockHistory] ADD [ExpDate] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblStockHistory] SET [ExpDate]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [ExpDate] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [ExpDate]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [ExpDate] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [ExpDate]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [blnExp] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [blnExp]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [blnExp] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [blnExp]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [blnExp] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [blnExp]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblBatch] ADD [ExpDate] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblBatch] SET [ExpDate]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [CardAmount] [money] NULL,[BankLedgerId] [int] NULL,[BankLedger] [varchar](50) NULL", False) Then
            ' Existing sales get card amount 0 and bank ledger 4, the ID that LI.Bank names.
            DB.Execute("UPDATE [tblSales] SET [CardAmount]=0,[BankLedgerId]=4,[BankLedger]='BANK'", False)
            Rec = True
        End If
        ' These two fills run on every pass through this stage, whether or not the columns were
        ' just added, and clear NULLs left by rows inserted without values.
        DB.Execute("UPDATE [tblSales] SET  [Cash] = 0 WHERE [Cash] IS NULL", False)
        DB.Execute("UPDATE [tblSales] SET  [Balance] = 0 WHERE [Balance] IS NULL", False)
        If DB.Execute("ALTER TABLE [tblSales] ADD [FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [FloodCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [FloodCessPer] [float] NULL,[FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [FloodCessPer]=0,[FloodCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchase] ADD [FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblPurchase] SET [FloodCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [FloodCessPer] [float] NULL,[FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [FloodCessPer]=0,[FloodCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournal] ADD [FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournal] SET [FloodCessAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [FloodCessPer] [float] NULL,[FloodCessAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [FloodCessPer]=0,[FloodCessAmt]=0", False)
            Rec = True
        End If
        ' Marks the pre-Build1 stage done; a later run with flgVer set starts at Build1.
        DB.Execute("UPDATE [tblVersion] SET [Build] = 1", False)
Build1:
        'GST Release - 1.0.1.1
        If DB.Execute("ALTER TABLE [tblHSN] ADD [Slab] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblHSN] SET [Slab]='False'", False)
            Rec = True
        End If
        ' Table creation results are not checked, so an existing table is left as is and Rec is
        ' not set.
        DB.Execute("CREATE TABLE [tblHSNDetails]([HSNId] [int] NULL,[SlabId] [int] NULL,[From] [float] NULL,[To] [float] NULL,[IGST] [float] NULL,[CGST] [float] NULL,[SGST] [float] NULL)", False)
        If DB.Execute("ALTER TABLE [tblItemMaster] ADD [Slab] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblItemMaster] SET [Slab]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [Supply] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [Supply]='INTRASTATE'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [blnSlab] [bit] NULL,[TaxPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [blnSlab]='False',[TaxPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchase] ADD [Supply] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblPurchase] SET [Supply]='INTRASTATE'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [blnSlab] [bit] NULL,[TaxPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [blnSlab]='False',[TaxPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournal] ADD [Supply] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblStockJournal] SET [Supply]='INTRASTATE'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [blnSlab] [bit] NULL,[TaxPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [blnSlab]='False',[TaxPer]=0", False)
            Rec = True
        End If
        DB.Execute("UPDATE [tblVersion] SET [Build] = 2", False)
Build2:
        'GST Release - 1.0.1.4
        If DB.Execute("ALTER TABLE [tblSales] ADD [Address] [varchar](200) NULL,[MobileNo] [varchar](20) NULL,[DeliveryAddress] [varchar](200) NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [Address]='',[MobileNo]='',[DeliveryAddress]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblService] ADD [CGSTPer] [float] NULL,[CGSTAmt] [money] NULL,[SGSTPer] [float] NULL,[SGSTAmt] [money] NULL,[IGSTPer] [float] NULL,[IGSTAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblService] SET [CGSTPer]=0,[CGSTAmt]=0,[SGSTPer]=0,[SGSTAmt]=0,[IGSTPer]=0,[IGSTAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblServiceDetails] ADD [HSNCode] [varchar](10) NULL", False) Then
            DB.Execute("UPDATE [tblServiceDetails] SET [HSNCode]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [blnSlab] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [blnSlab]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [ItemType] [varchar](20) NULL", False) Then
            ' Item type is backfilled from the parent sale through InvId: lines of Service
            ' vouchers become SERVICE and all others STOCK ITEM.
            DB.Execute("UPDATE [tblSalesDetails] SET [ItemType]='STOCK ITEM' FROM [tblSales] WHERE [tblSales].[InvId]=[tblSalesDetails].[InvId] AND [tblSales].[VchType]<>'Service'", False)
            Rec = True
            DB.Execute("UPDATE [tblSalesDetails] SET [ItemType]='SERVICE' FROM [tblSales] WHERE [tblSales].[InvId]=[tblSalesDetails].[InvId] AND [tblSales].[VchType]='Service'", False)
            Rec = True
        End If
        DB.Execute("UPDATE [tblVersion] SET [Build] = 3", False)
Build3:
        'GST Release - 1.0.1.6
        If DB.Execute("ALTER TABLE [tblSalesItem] ADD [ExpDate] [varchar](20) NULL,[blnExp] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblSalesItem] SET [ExpDate]='',[blnExp]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseItem] ADD [ExpDate] [varchar](20) NULL,[blnExp] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseItem] SET [ExpDate]='',[blnExp]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblLedger] ADD [CS] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblLedger] SET [CS]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [SerialNo] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblSalesDetails] SET [SerialNo]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [SerialNo] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [SerialNo]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [SerialNo] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [SerialNo]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockHistory] ADD [SerialNo] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblStockHistory] SET [SerialNo]=''", False)
            Rec = True
        End If
        DB.Execute("CREATE TABLE [tblSerialNo] ([SID] [int] NULL,[SerialNo] [varchar](30) NULL,[ItemId] [int] NULL)", False)
        ' Runs on every pass through Build3 and widens the purchase serial number column from 30
        ' to 200 characters.
        DB.Execute("ALTER TABLE [tblPurchaseDetails] ALTER COLUMN [SerialNo] [varchar](200)", False)
        If DB.Execute("ALTER TABLE [tblSales] ADD [PrevBalance] [money] NULL,[CurrBalance] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [PrevBalance]=0,[CurrBalance]=0", False)
            Rec = True
        End If
        DB.Execute("UPDATE [tblVersion] SET [Build] = 4", False)
Build4:
        ' Moves ledgers 20 and 21 to IDs 22 and 23, matching LI.GSTCollected and LI.GSTPaid. These
        ' updates are not gated, so they run every time Build4 is reached.
        DB.Execute("UPDATE [tblLedger] SET [LedgerID]=22  WHERE [LedgerID]=20", False)
        DB.Execute("UPDATE [tblLedger] SET [LedgerID]=23  WHERE [LedgerID]=21", False)
        If DB.Execute("ALTER TABLE [tblLedger] ADD [Note] [varchar](500) NULL", False) Then
            DB.Execute("UPDATE [tblLedger] SET [Note]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblCompanyMaster] ADD [EOFCompanyCode] [varchar](50) NULL,[EOFCompany] [bit] NULL", False) Then
            ' Fills the new column from the GCompanyCode global, so company details must be loaded
            ' before UpdateDB runs.
            DB.Execute("UPDATE [tblCompanyMaster] SET [EOFCompanyCode]='" & Replace(GCompanyCode, "'", "''") & "',[EOFCompany]='False'", False)
            Rec = True
        End If
        DB.Execute("ALTER TABLE [tblStockHistory] ADD [deActMBR] [bit] NULL", False)
        If DB.Execute("ALTER TABLE [tblCategories] ADD [POS] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblCategories] SET [POS]='True'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSerialNo] ADD [VchID] [int] NULL,[Active] [bit] NULL,[Out] [bit] NULL", False) Then
            DB.Execute("UPDATE [tblSerialNo] SET [VchID]=0,[Active]='True',[Out]='False'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchaseDetails] ADD [ItemType] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblPurchaseDetails] SET [ItemType]='STOCK ITEM'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [ItemType] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [ItemType]='STOCK ITEM'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblHSN] ADD [GSTPer] [float] NULL", False) Then
            ' The new total GST rate starts as each HSN row's IGST rate.
            DB.Execute("UPDATE [tblHSN] SET [GSTPer]=[IGSTPer]", False)
            Rec = True
        End If
        DB.Execute("UPDATE [tblVersion] SET [Build] = 5", False)
Build5:
        If DB.Execute("ALTER TABLE [tblSales] ADD [PartyGSTIN] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [PartyGSTIN]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblBatch] ADD [ItemCode] [nvarchar](50),[ItemName] [nvarchar](100) NULL,[Rack] [varchar](20) NULL", False) Then
            ' Copies item code, name and rack onto each batch from its item through ItemID.
            ' Batches with no matching item keep NULLs.
            DB.Execute("UPDATE BT SET BT.[ItemCode]=IT.[ItemCode],BT.[ItemName]=IT.[ItemName],BT.[Rack]=IT.[Rack] FROM [tblBatch] BT INNER JOIN [tblItemMaster] IT ON BT.[ItemID]=IT.[ItemID]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [PayMethod] [varchar](20) NULL,[UPIAmount] [money] NULL", False) Then
            ' Payment method is derived from MOP: Cash and Credit sales become Cash, Mixed sales
            ' become Card, and any other MOP stays NULL.
            DB.Execute("UPDATE [tblSales] SET [PayMethod]='Cash' WHERE [MOP]='Cash' OR [MOP]='Credit'", False)
            Rec = True
            DB.Execute("UPDATE [tblSales] SET [PayMethod]='Card' WHERE [MOP]='Mixed'", False)
            Rec = True
        End If
        DB.Execute("CREATE TABLE [tblEOD] ([EID] [int] NULL,[Day] [datetime] NULL,[EOD] [bit] NULL)", False)
        If DB.Execute("ALTER TABLE [tblEOD] ADD [OCashAmt] [money] NULL,[ACashAmt] [money] NULL,[DCashAmt] [money] NULL,[OBankAmt] [money] NULL,[ABankAmt] [money] NULL,[DBankAmt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblEOD] SET [OCashAmt]=0,[ACashAmt]=0,[DCashAmt]=0,[OBankAmt]=0,[ABankAmt]=0,[DBankAmt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournal] ADD [Address] [varchar](200) NULL,[MobileNo] [varchar](20) NULL,[PartyGSTIN] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblStockJournal] SET [Address]='',[MobileNo]='',[PartyGSTIN]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [PlaceOfSupply] [varchar](50) NULL,[VehicleNo] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [PlaceOfSupply]='',[VehicleNo]=''", False)
            Rec = True
        End If
        ' SP_PrintScheme deletes any template for the same Scheme and VchType before inserting, so
        ' each pair holds at most one stored template for GetPrintScheme to read.
        DB.Execute("CREATE TABLE [tblPrintScheme]([VchType] [varchar](20) NULL,[Scheme] [varchar](20) NULL,[Template] [varbinary](5000) NULL)", False)
        Dim qry As String = "CREATE PROCEDURE [SP_PrintScheme] @VchType varchar(20),@Scheme  varchar(20),@Template varbinary(5000) AS BEGIN DELETE FROM [tblPrintScheme] WHERE [Scheme]=@Scheme AND [VchType]=@VchType INSERT INTO [tblPrintScheme] ([VchType],[Scheme],[Template])  VALUES (@VchType,@Scheme,@Template) END "
        DB.Execute(qry, False)
        DB.Execute("UPDATE [tblVersion] SET [Build] = 6", False)
Build6:
        If DB.Execute("ALTER TABLE [tblSales] ADD [QuickReceipt] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [QuickReceipt]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [InvDiscount] [money] NULL,[InvDisPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [InvDiscount]=0,[InvDisPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblPurchase] ADD [InvDiscount] [money] NULL,[InvDisPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblPurchase] SET [InvDiscount]=0,[InvDisPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournal] ADD [InvDiscount] [money] NULL,[InvDisPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournal] SET [InvDiscount]=0,[InvDisPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [ActQty] [float] NULL,[SOH] [float] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournalDetails] SET [ActQty]=0,[SOH]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [Category] [varchar](200) NULL", False) Then
            DB.Execute("UPDATE SD SET SD.[Category]=IT.[Category] FROM [tblSalesDetails] SD INNER JOIN [tblItemMaster] IT ON SD.[ItemID]=IT.[ItemID]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockHistory] ADD [PValue] [money] NULL", False) Then
            ' Stock value per history row is net quantity times purchase rate. For example, 10 in,
            ' 4 out at rate 25 gives (10 - 4) * 25 = 150.
            DB.Execute("UPDATE [tblStockHistory] SET [PValue]=([QtyIn]-[QtyOut])*[PRate]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblAccounts] ADD [Particulars2] [varchar](100) NULL", False) Then
            DB.Execute("UPDATE [tblAccounts] SET [Particulars2]=[Particulars]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSalesDetails] ADD [Unit] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE SD SET SD.[Unit]=IT.[Unit] FROM [tblSalesDetails] SD INNER JOIN [tblItemMaster] IT ON SD.[ItemID]=IT.[ItemID]", False)
            Rec = True
        End If
        DB.Execute("UPDATE [tblVersion] SET [Build] = 7", False)
Build7:
        If DB.Execute("ALTER TABLE [tblPriceListDetail] ADD [CRate] [float] NULL", False) Then
            DB.Execute("UPDATE [tblPriceListDetail] SET [CRate]=[PRate]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSerialNo] ADD [BatchCode] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblSerialNo] SET [BatchCode]=''", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [PartyDiscount] [bit] NULL,[PartyDisPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [PartyDiscount]='False',[PartyDisPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblBatch] ADD [iActive] [bit] NULL", False) Then
            ' Each batch's active flag is copied from its item's Active flag through ItemID.
            DB.Execute("UPDATE [tblBatch] SET [tblBatch].[iActive]=[tblItemMaster].[Active] FROM [tblBatch] INNER JOIN [tblItemMaster] ON [tblBatch].[ItemID]=[tblItemMaster].[ItemID]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblItemMaster] ADD [PRatePer] [float] NULL,[SRatePer] [float] NULL,[MRPPer] [float] NULL", False) Then
            DB.Execute("UPDATE [tblItemMaster] SET [PRatePer]=0,[SRatePer]=0,[MRPPer]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblStockJournal] ADD [PrevBalance] [money] NULL,[CurrBalance] [money] NULL", False) Then
            DB.Execute("UPDATE [tblStockJournal] SET [PrevBalance]=0,[CurrBalance]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblAccountsVoucher] ADD [PrevBalance] [money] NULL", False) Then
            DB.Execute("UPDATE [tblAccountsVoucher] SET [PrevBalance]=0", False)
            Rec = True
        End If
        ' SP_TransDelete removes one voucher by Flag: 1 sales, 2 purchase, 3 stock journal, 4
        ' accounts voucher, 5 journal. Each branch deletes the header, its detail rows and the
        ' tblAccounts postings matching VchType and VchId. Flags 1 to 3 also remove stock history
        ' by RefId. The statements run one after another with no transaction of their own.
        qry = "CREATE PROCEDURE [dbo].[SP_TransDelete] @Flag int,@VchId int,@VchType varchar(20) As BEGIN If @Flag=1 BEGIN DELETE From [tblSales] Where [InvId] = @VchId DELETE From [tblSalesDetails] Where [InvId] = @VchId DELETE From [tblStockHistory] Where [VchType] =@VchType And [RefId]=@VchId DELETE From [tblAccounts] Where [TrType] =@VchType And [VchId]=@VchId End If @Flag=2 BEGIN DELETE From [tblPurchase] Where [VchId] =@VchId DELETE From [tblPurchaseDetails] Where [VchId] =@VchId DELETE From [tblStockHistory] Where [VchType] =@VchType And [RefId]=@VchId DELETE From [tblAccounts] Where [TrType] =@VchType And [VchId]=@VchId End If @Flag=3 BEGIN DELETE From [tblStockJournal] Where [VchId] =@VchId DELETE From [tblStockJournalDetails] Where [VchId] =@VchId DELETE From [tblStockHistory] Where [VchType] =@VchType And [RefId]=@VchId DELETE From [tblAccounts] Where [TrType] =@VchType And [VchId]=@VchId End If @Flag=4 BEGIN DELETE From [tblAccountsVoucher] Where [VchId] =@VchId  DELETE From [tblAccountsVoucherDetails] Where [VchId] =@VchId DELETE From [tblAccounts] Where [TrType] =@VchType And [VchId]=@VchId End If @Flag=5 BEGIN DELETE From [tblJournal] Where [VchId] =@VchId DELETE From [tblJournalDetails] Where [VchId] =@VchId DELETE From [tblAccounts] Where [TrType] =@VchType And [VchId]=@VchId End End "
        DB.Execute(qry, False)
        DB.Execute("UPDATE [tblVersion] SET [Build] = 8", False)
Build8:
        If DB.Execute("ALTER TABLE [tblStockJournalDetails] ADD [Unit] [varchar](20) NULL", False) Then
            DB.Execute("UPDATE SD SET SD.[Unit]=IT.[Unit] FROM [tblStockJournalDetails] SD INNER JOIN [tblItemMaster] IT ON SD.[ItemID]=IT.[ItemID]", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblSales] ADD [Profit] [money] NULL", False) Then
            DB.Execute("UPDATE [tblSales] SET [Profit]=0", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblCompanyMaster] ADD [MMRP] [bit] NULL,[Expiry] [bit] NULL", False) Then
            ' Booleans concatenated into SQL become 'True' or 'False', which SQL Server converts
            ' to bit. The values come from the current MultiBatchRate and GExpiry globals.
            DB.Execute("UPDATE [tblCompanyMaster] SET [MMRP]='" & MultiBatchRate & "',[Expiry]='" & GExpiry & "'", False)
            Rec = True
        End If
        If DB.Execute("ALTER TABLE [tblItemMaster] ADD [USP] [varchar](30) NULL", False) Then
            DB.Execute("UPDATE [tblItemMaster] SET [USP]=''", False)
            Rec = True
        End If
        ' CREATE succeeds only the first time. The ALTER that follows then always redefines the
        ' procedure with an NVARCHAR(MAX) parameter, so both new and upgraded databases end with
        ' the same definition. The procedure runs the query text in one transaction and reports 1
        ' for commit or 0 for rollback.
        DB.Execute("CREATE PROCEDURE SP_ExecBulkQuery @Query VARCHAR(MAX),@Result BIT OUTPUT AS BEGIN BEGIN TRANSACTION BEGIN TRY EXEC(@Query) SET @Result=1 COMMIT TRANSACTION END TRY BEGIN CATCH SET @Result=0 ROLLBACK TRANSACTION END CATCH END", False)
        DB.Execute("ALTER PROCEDURE [SP_ExecBulkQuery] @Query NVARCHAR(MAX),@Result BIT OUTPUT AS BEGIN BEGIN TRANSACTION BEGIN TRY EXEC(@Query) SET @Result=1 COMMIT TRANSACTION END TRY BEGIN CATCH SET @Result=0 ROLLBACK TRANSACTION END CATCH END", False)
        ' "Updated" is shown only when the caller asked for messages and at least one gated change
        ' reported success.
        If Msg Then
            If Rec Then MsgBox("Updated")
        End If
    End Sub
    ''' <summary>
    ''' List item holding a hidden value and a display text. ToString returns Description, so combo
    ''' boxes show the text while callers read Value from the selected item.
    ''' </summary>
    Class ValueDescriptionPair
        Public Value As Object
        Public Description As String
        Sub New(ByVal NewValue As Object, ByVal NewDescription As String)
            Value = NewValue
            Description = NewDescription
        End Sub
        Overrides Function ToString() As String
            Return Description
        End Function
    End Class

End Module
