Imports System.Math
''' <summary>
''' Form that creates or edits one customer or supplier row in tblLedger. LoadWindow must run before
''' the form loads, because frmParty_Load and btnSave_Click read Party, EditMode, RefId, tp and frm.
''' </summary>
Public Class frmParty
    ''' <summary>
    ''' Only the exact text "Customer" selects the customer branch; any other value is handled as a
    ''' supplier. The same text is the permission key passed to CheckPermission.
    ''' </summary>
    Private Party As String
    ''' <summary>
    ''' When true, Load fills the controls from the RefId row and Save issues an UPDATE. When false,
    ''' Save inserts a new row.
    ''' </summary>
    Private EditMode As Boolean
    ''' <summary>
    ''' When true, a successful save writes the party back into frm and closes this form.
    ''' </summary>
    Private tp As Boolean
    ''' <summary>
    ''' frm is untyped, so txtParty and LedgerLoad are resolved late-bound at run time. Whatever
    ''' form the caller passes must expose both.
    ''' </summary>
    Private frm
    ''' <summary>
    ''' The one connection helper used for every query in this form.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' LedgerID of the row being edited. It keeps its default of 0 when creating.
    ''' </summary>
    Private RefId As Integer
    ''' <summary>
    ''' Whether the form is at its wide size. Only btnExpand_Click reads or flips it.
    ''' </summary>
    Private Expand As Boolean
    ''' <summary>
    ''' F2 goes through the same save path as the button, permission checks included. Escape closes
    ''' without saving. Keys typed in child controls reach this handler only when the form's
    ''' KeyPreview is on.
    ''' </summary>
    Private Sub frmParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmParty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form opens at the narrow width of 385. btnExpand switches between this width and
            ' 675.
            Me.Size = New Size(385, Me.Height)
            ' The area query has no Active filter, so inactive areas are listed too.
            FillItemData(cboArea, "SELECT [AreaID],[Area] FROM [tblArea]", True)
            If GPriceList = True Then
                FillItemData(cboPriceList, "SELECT [PriceListID],[PriceList] FROM [tblPriceList] WHERE [Active]='True'", True)
            End If
            ' "<NONE>" is inserted at index 0 and selected even when price lists are off. Save
            ' treats this exact text as "no price list", which gives PID 0.
            cboPriceList.Items.Insert(0, "<NONE>")
            cboPriceList.SelectedIndex = 0
            ' This follows GPriceList, but the supplier branch below disables the combo
            ' regardless.
            cboPriceList.Enabled = GPriceList
            txtName.AutoCompleteCustomSource = ascLM
            If Party = "Customer" Then
                ' The query returns only the CUSTOMER group, so the combo offers that single
                ' group.
                FillItemData(cboAccountGroup, "SELECT [AccountGroupID],[AccountGroup] FROM [tblAccountGroup] WHERE [AccountGroup]='CUSTOMER'", True)
                rdoDr.Checked = True
                Me.Text = "Customer"
                chkCS.Text = "Act As Supplier"
            Else
                FillItemData(cboAccountGroup, "SELECT [AccountGroupID],[AccountGroup] FROM [tblAccountGroup] WHERE [AccountGroup]='SUPPLIER'", True)
                rdoCr.Checked = True
                Me.Text = "Supplier"
                chkCS.Text = "Act As Customer"
                cboPriceList.Enabled = False
            End If
            ' NewEntry does not touch the country and state defaults. Edit mode overwrites them
            ' from the row.
            cboCountry.SelectedIndex = 0
            cboState.Text = "Kerala - 32"
            ' The text fields are cleared even in edit mode, before the stored record is copied
            ' in.
            Call NewEntry()
            If EditMode Then
                Dim SQL As String = "SELECT [LedgerName],[AliasName],[Type],[OpBalance],[Address],[Country],[State],[PhoneNo],[MobileNo],[EmailId],[CreditLimit],[CreditDays],[DiscountPer],[GSTIN],[Area],[PriceList],[CS],[Note],[Active] FROM [tblLedger] WHERE [LedgerID]=" & RefId
                Dim ds As DataSet = obj.ExcuteSelectQuery(SQL)
                ' LedgerID selects at most the intended row. If nothing matches, the controls keep
                ' their NewEntry defaults.
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' AliasName goes to txtName and LedgerName to txtCode. This matches Save,
                    ' which writes txtCode to LedgerName.
                    txtName.Text = dr("AliasName").ToString
                    txtCode.Text = dr("LedgerName").ToString
                    txtOpBalance.Text = dr("OpBalance").ToString
                    txtAddress.Text = dr("Address").ToString
                    cboCountry.Text = dr("Country").ToString
                    cboState.Text = dr("State").ToString
                    txtPhoneNo.Text = dr("PhoneNo").ToString
                    txtMobileNo.Text = dr("MobileNo").ToString
                    txtEmailId.Text = dr("EmailId").ToString
                    txtCreditDays.Text = dr("CreditDays").ToString
                    txtCreditLimit.Text = dr("CreditLimit").ToString
                    txtOpBalance.Text = dr("OpBalance").ToString
                    cboGSTIN.Text = dr("GSTIN").ToString
                    cboArea.Text = dr("Area").ToString
                    cboPriceList.Text = dr("PriceList").ToString
                    ' Any Type other than "Dr", including empty, loads as Cr.
                    If dr("Type").ToString = "Dr" Then
                        rdoDr.Checked = True
                        rdoCr.Checked = False
                    Else
                        rdoDr.Checked = False
                        rdoCr.Checked = True
                    End If
                    ' A null CS, DiscountPer, Note or Active leaves the control at its current
                    ' value. The empty Then branches only skip the assignment.
                    If IsDBNull(dr("CS")) = True Then
                    Else
                        chkCS.Checked = CBool(dr("CS").ToString)
                    End If
                    If IsDBNull(dr("DiscountPer")) = True Then
                    Else
                        ' Val normalises the stored number, so a stored 12.50 displays as "12.5".
                        txtDisPer.Text = Val(dr("DiscountPer")).ToString
                    End If
                    If IsDBNull(dr("Note")) = True Then
                    Else
                        txtNote.Text = dr("Note").ToString
                    End If
                    If IsDBNull(dr("Active")) = True Then
                    Else
                        chkActive.Checked = CBool(dr("Active").ToString)
                    End If
                Next
                ' Any error in the balance query is swallowed, and txtOpBalance keeps the
                ' OpBalance value read from tblLedger.
                Try
                    ' Recomputes the opening balance from the OpeningBalance rows whose DrLID is
                    ' this party. For a Cr party, VoucherInsert puts the amount in AmountC on that
                    ' row, so the difference comes out negative. Abs keeps only the magnitude, and
                    ' the Dr/Cr side comes from Type.
                    Dim ds1 As DataTable = obj.GetDataTable("SELECT SUM([tblAccounts].[AmountD]) - SUM([tblAccounts].[AmountC]) AS Balance FROM [tblAccounts],[tblLedger] WHERE [tblAccounts].[DrLID] = [tblLedger].[LedgerID] AND [tblAccounts].[TrType] = 'OpeningBalance' AND [tblLedger].[LedgerId]=" & RefId, False)
                    For Each dr As DataRow In ds1.Rows
                        txtOpBalance.Text = Abs(Val(dr("Balance")))
                    Next
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
            ' Load errors are shown, and the form stays open with whatever was filled so far.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the settings read by Load and Save. _tp and _frm work as a pair: frm is only used
    ''' when tp is true.
    ''' </summary>
    Public Sub LoadWindow(ByVal _Party As String, ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _frm As Object = Nothing)
        Party = _Party
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        frm = _frm
    End Sub

    ''' <summary>
    ''' Re-centres the form on frmMain whenever its size changes, including each expand toggle.
    ''' </summary>
    Private Sub frmParty_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Size.Height / 2)) - 42
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Permission is checked before any validation, using the Party text as the key.
        If EditMode = True Then
            If CheckPermission(Party, PermissionAction.Edit) = False Then Exit Sub
        Else
            If CheckPermission(Party, PermissionAction.Create) = False Then Exit Sub
        End If
        Dim TyPe As String
        If rdoCr.Checked = True Then
            TyPe = "Cr"
        Else : TyPe = "Dr"
        End If
        ' Name and code are both required. Whitespace-only input counts as empty.
        If txtName.Text.Trim = "" Then
            MsgBox("You Must Enter Name", MsgBoxStyle.Information)
            txtName.Focus()
            Exit Sub
        End If
        If txtCode.Text.Trim = "" Then
            MsgBox("You Must Enter Code", MsgBoxStyle.Information)
            txtCode.Focus()
            Exit Sub
        End If
        Try
            ' Only creation checks for a duplicate LedgerName, so editing can rename without this
            ' check.
            If EditMode = True Then
            Else
                ' Single quotes are doubled before trimming, and the trimmed code is the value
                ' compared.
                If obj.isExist("SELECT [LedgerName] FROM [tblLedger] WHERE [LedgerName] ='" & Replace(txtCode.Text, "'", "''").Trim & "'") = True Then
                    MsgBox("Party already Exist", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            Dim SQL As String
            Dim i As Integer
            ' Area text that is not yet in tblArea is inserted as a new active area. The combo is
            ' then refilled and the typed text restored, so the DirectCast of SelectedItem further
            ' down can find the new entry.
            If obj.isExist("SELECT [Area] FROM [tblArea] WHERE [Area] ='" & Replace(cboArea.Text, "'", "''") & "'") = True Then

            Else
                ' The GetMaxID result becomes the new AreaID.
                Dim j As Integer = obj.GetMaxID("[AreaID]", "[tblArea]")
                SQL = "INSERT INTO [tblArea] ([AreaID],[Area],[Description],[Active]) VALUES(" & j & ",'" & Replace(cboArea.Text, "'", "''") & "','','True')"
                Dim Area As String = cboArea.Text
                Dim r As Integer = obj.ExecuteQuery(SQL)
                If r <> 0 Then
                    FillItemData(cboArea, "SELECT [AreaID],[Area] FROM [tblArea]", True)
                    cboArea.Text = Area
                End If
            End If
            Dim PID As Integer = 0
            Dim PL As String = "<NONE>"
            ' Any text other than "<NONE>" needs a selected ValueDescriptionPair. If the typed
            ' text matches no item, SelectedItem is Nothing and the outer Catch reports the
            ' exception.
            If cboPriceList.Text <> "<NONE>" Then
                PID = DirectCast(cboPriceList.SelectedItem, ValueDescriptionPair).Value
                PL = cboPriceList.Text
            End If

            If EditMode = True Then
                i = RefId
                ' The UPDATE is keyed on RefId. CS and Active are written as the Boolean text
                ' "True" or "False", which Load reads back with CBool.
                SQL = "UPDATE [tblLedger] SET [LedgerName] = '" & Replace(txtCode.Text, "'", "''").Trim & "',[AliasName] ='" & Replace(txtName.Text, "'", "''").Trim & "',[AccountGroup] ='" & cboAccountGroup.Text & "',[Type] ='" & TyPe & "',[OpBalance] = " & Val(txtOpBalance.Text) & ",[Address] = '" & Replace(txtAddress.Text, "'", "''") & "',[Country]='" & cboCountry.Text & "',[State]='" & cboState.Text & "',[PhoneNo] = '" & Replace(txtPhoneNo.Text, "'", "''") & "',[CreditLimit] = " & Val(txtCreditLimit.Text) & ",[CreditDays]=" & Val(txtCreditDays.Text) & ",[DiscountPer] =" & Val(txtDisPer.Text) & ",[MobileNo]='" & Replace(txtMobileNo.Text, "'", "''") & "',[EmailId]='" & Replace(txtEmailId.Text, "'", "''") & "',[AccountGroupID] = " & DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value & ",[GSTIN] ='" & Replace(cboGSTIN.Text, "'", "''") & "'" & ",[AreaID]=" & DirectCast(cboArea.SelectedItem, ValueDescriptionPair).Value & ",[Area]='" & Replace(cboArea.Text, "'", "''") & "',[PriceListID]=" & PID & ",[PriceList]='" & Replace(PL, "'", "''") & "',[CS]='" & chkCS.Checked & "',[Note]='" & Replace(txtNote.Text, "'", "''") & "',[Active]='" & chkActive.Checked & "' WHERE [LedgerID]=" & RefId
                ' LMRowsUpdate runs before the UPDATE is executed, and receives the trimmed code
                ' and name.
                LMRowsUpdate(RefId, txtCode.Text.Trim, txtName.Text.Trim, DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value, cboAccountGroup.Text)
            Else
                ' The GetMaxID result becomes the new LedgerID. i is later passed to VoucherInsert
                ' and so becomes the voucher's VchId.
                i = obj.GetMaxID("LedgerID", "tblLedger")
                SQL = "INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroup],[Type],[OpBalance],[Address],[Country],[State],[PhoneNo],[CreditLimit],[CreditDays],[DiscountPer],[GSTIN],[AccountGroupID],[AreaID],[Area],[MobileNo],[EmailId],[PriceListID],[PriceList],[CS],[Active],[Note]) VALUES(" & i & ",'" & Replace(txtCode.Text, "'", "''").Trim & "','" & Replace(txtName.Text, "'", "''").Trim & "','" & cboAccountGroup.Text & "','" & TyPe & "'," & Val(txtOpBalance.Text) & ",'" & Replace(txtAddress.Text, "'", "''") & "','" & cboCountry.Text & "','" & cboState.Text & "','" & Replace(txtPhoneNo.Text, "'", "''") & "'," & Val(txtCreditLimit.Text) & "," & Val(txtCreditDays.Text) & "," & Val(txtDisPer.Text) & ",'" & Replace(cboGSTIN.Text, "'", "''") & "'," & DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value & "," & DirectCast(cboArea.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(cboArea.Text, "'", "''") & "','" & Replace(txtMobileNo.Text, "'", "''") & "','" & Replace(txtEmailId.Text, "'", "''") & "'," & PID & ",'" & Replace(PL, "'", "''") & "','" & chkCS.Checked & "','" & chkActive.Checked & "','" & Replace(txtNote.Text, "'", "''") & "')"
                LMRowsAdd(i, txtCode.Text, txtName.Text, DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value, cboAccountGroup.Text)
            End If

            ' A nonzero n is taken as success by every follow-up step below.
            Dim n As Integer = obj.ExecuteQuery(SQL)

            ' After a successful edit, the old opening-balance rows keyed by VchId = RefId are
            ' deleted so that VoucherInsert can write fresh ones. If the new balance is not
            ' positive, no rows are rewritten.
            If EditMode = True And n <> 0 Then
                SQL = "DELETE FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [VchId]=" & RefId
                obj.ExecuteQuery(SQL)
                i = RefId
            End If
            ' Only a positive balance creates voucher rows. Zero, a negative value or non-numeric
            ' text creates none.
            If Val(txtOpBalance.Text) > 0 Then
                If n <> 0 Then VoucherInsert(i)
            End If
            If n <> 0 Then
                ' Picker mode: the saved party is pushed into the caller's txtParty and the
                ' caller's LedgerLoad is called.
                If tp = True Then
                    Try
                        If EditMode = True Then
                            frm.txtParty.Text = txtCode.Text
                            frm.LedgerLoad(frm.txtParty.Tag, txtCode.Text)
                        Else
                            ' The new LedgerID is looked up by LedgerName. The duplicate check
                            ' above is what keeps that name unique.
                            Dim LedgerID As Integer = obj.GetID("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]='" & Replace(txtCode.Text, "'", "''") & "'")
                            frm.txtParty.Text = txtCode.Text
                            frm.txtParty.Tag = LedgerID
                            frm.LedgerLoad(LedgerID, txtCode.Text)
                        End If

                    Catch ex As Exception

                    End Try
                    ' The form closes even when updating the caller failed, because that Catch
                    ' ignores errors.
                    Me.Close()
                End If
                ' Edit mode closes after saving. In create mode the form is cleared for the next
                ' party.
                If EditMode = True Then Me.Close()
                Call NewEntry()
            End If
        Catch ex As Exception
            ' Failures are only reported here. Statements that already ran, such as an area
            ' insert, are not undone.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' These fields share the common SetFocus key handling.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown, txtCreditLimit.KeyDown, txtMobileNo.KeyDown, txtEmailId.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' When the code is blank, it takes the name, so entering the name first fills both.
    ''' </summary>
    Private Sub txtName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.LostFocus
        If txtCode.Text.Trim = "" Then txtCode.Text = txtName.Text
    End Sub

    Private Sub txtCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        SetFocus(e)
    End Sub

    Private Sub cboAccountGroup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAccountGroup.KeyDown
        SetFocus(e)
    End Sub

    Private Sub rdoCr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rdoCr.KeyDown
        SetFocus(e)
    End Sub

    Private Sub rdoDr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rdoDr.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' The handler is empty, so keys in the address box get no SetFocus handling, unlike the other
    ''' fields.
    ''' </summary>
    Private Sub txtAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAddress.KeyDown
    End Sub

    Private Sub txtCreditDays_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCreditDays.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtOpBalance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOpBalance.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtPhoneNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPhoneNo.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' The handler name says txtTaxRegNo, but it is wired to cboGSTIN.
    ''' </summary>
    Private Sub txtTaxRegNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboGSTIN.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Country, state, area, price list, account group, Dr/Cr and chkCS are not reset. They carry
    ''' over between consecutive new entries.
    ''' </summary>
    Public Sub NewEntry()
        txtAddress.Text = ""
        txtCode.Text = ""
        txtCreditDays.Text = "0"
        txtCreditLimit.Text = "0.00"
        txtMobileNo.Text = ""
        txtEmailId.Text = ""
        txtName.Text = ""
        txtOpBalance.Text = "0.00"
        txtPhoneNo.Text = ""
        cboGSTIN.Text = ""
        txtDisPer.Text = "0"
        txtNote.Text = ""
        chkActive.Checked = True
        txtName.Focus()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes two mirrored OpeningBalance rows between the fixed ledger ID 1 and the party. Both
    ''' rows are dated FyStartDate and share VchId = ID.
    ''' </summary>
    Public Function VoucherInsert(ByVal ID As Integer) As Boolean
        Dim Result As Boolean = False
        Dim Pt, Ql As String
        Pt = "Opening Balance"
        Ql = "To " & Replace(txtCode.Text, "'", "''")

        Dim DrID As Integer = 1
        Dim CrID As Integer = ID
        Dim AC, BC As String
        ' Example: a Dr party with 1000 gets row one (DrLID 1, CrLID party) with AmountC 1000, and
        ' row two (DrLID party, CrLID 1) with AmountD 1000. Load sums row two back to +1000.
        If rdoCr.Checked = True Then
            AC = "[AmountD]"
            BC = "[AmountC]"
        Else
            AC = "[AmountC]"
            BC = "[AmountD]"
        End If
        ' The second row uses i + 1, so two consecutive AccountIDs are taken from one GetMaxID
        ' call.
        Dim i As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
        ' The date is written as an invariant yyyyMMdd string. VchId carries the party ID, which
        ' the edit path's DELETE targets.
        Dim SQL As String = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[CrLID],[Particulars],[Particulars1]," & AC & ",[VchId],[Set],[Particulars2]) VALUES(" & i & ",'','OpeningBalance','" & FyStartDate.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & DrID & "," & CrID & ",'" & Ql & "','" & Replace(txtCode.Text, "'", "''") & "'," & Val(txtOpBalance.Text) & "," & ID & ",0,'" & Pt & "')"
        If obj.ExecuteQuery(SQL) = 0 Then Result = True

        i = i + 1
        SQL = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[CrLID],[Particulars],[Particulars1]," & BC & ",[VchId],[Set],[Particulars2]) VALUES(" & i & ",'','OpeningBalance','" & FyStartDate.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & CrID & "," & DrID & ",'" & Pt & "','" & Replace(txtCode.Text, "'", "''") & "'," & Val(txtOpBalance.Text) & "," & ID & ",0,'" & Pt & "')"
        If obj.ExecuteQuery(SQL) = 0 Then Result = True
        Return Result
    End Function

    ''' <summary>
    ''' F3 opens the area form as an MDI child of frmMain and passes this form to it.
    ''' </summary>
    Private Sub cboArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboArea.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim frmrefar As frmArea = New frmArea
            frmrefar.MdiParent = frmMain
            frmrefar.LoadWindow(False, 0, True, Me)
            frmrefar.Show()
            frmrefar.Activate()
        End If

    End Sub

    ''' <summary>
    ''' Toggles between the narrow width (385, button "&lt;") and the wide width (675, button
    ''' "&gt;"). The Resize handler then re-centres the form.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If Expand Then
            btnExpand.Text = "<"
            Me.Size = New Size(385, Me.Height)
        Else
            btnExpand.Text = ">"
            Me.Size = New Size(675, Me.Height)
        End If
        ' Flips the flag after resizing, so the next click takes the other branch.
        If Expand Then Expand = False Else Expand = True
    End Sub
End Class
