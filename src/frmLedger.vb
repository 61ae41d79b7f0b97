''' <summary>
''' General ledgers in any account group, with an opening balance posted against the OPENING
''' BALANCE ledger (1) as the party master does.
''' </summary>
Public Class frmLedger
    ''' <summary>
    ''' Database helper used by Load and Save.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    ''' <summary>
    ''' RefId is 0 for a new ledger and the LedgerID being edited otherwise. Save also reuses it as
    ''' the VchId of the opening balance rows.
    ''' </summary>
    Dim RefId As Integer

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                If CheckPermission("Ledger", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("Ledger", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtLedgerName.Text.Trim = "" Then
                MsgBox("You Must Enter Ledger Name", MsgBoxStyle.Information)
                txtLedgerName.Focus()
                Exit Sub
            End If
            ' A blank alias copies the ledger name; it is trimmed when written.
            If txtAliasName.Text.Trim = "" Then txtAliasName.Text = txtLedgerName.Text
            ' Leaving out the ledger's own id lets an edit keep its name. A new ledger passes
            ' RefId 0.
            If obj.ExcuteSelectQuery("SELECT [LedgerID] FROM [tblLedger] WHERE [LedgerName]=@p0 AND [LedgerID]<>@p1", txtLedgerName.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("Ledger already Exist", MsgBoxStyle.OkOnly)
                txtLedgerName.Focus()
                Exit Sub
            End If
            ' With no group selected, the cast yields Nothing and reading Value throws, which the
            ' Catch reports.
            Dim GroupId As Integer = DirectCast(cboAccountGroup.SelectedItem, ValueDescriptionPair).Value
            Dim TyPe As String = If(rdoCr.Checked, "Cr", "Dr")
            Dim OpBalance As Double = Val(txtOpBalance.Text)
            If EditMode Then
                ' If no row is updated, the method stops before touching the opening balance rows.
                If obj.ExecuteQuery("UPDATE [tblLedger] SET [LedgerName]=@p0,[AliasName]=@p1,[AccountGroupID]=@p2,[AccountGroup]=@p3,[Type]=@p4,[OpBalance]=@p5,[Active]=@p6 WHERE [LedgerID]=@p7", txtLedgerName.Text.Trim, txtAliasName.Text.Trim, GroupId, cboAccountGroup.Text, TyPe, OpBalance, chkActive.Checked, RefId) = 0 Then Exit Sub
                ' Opening balance rows are keyed by TrType and VchId = LedgerID, and deleted
                ' before rewriting. A balance changed to zero therefore leaves none.
                obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='OpeningBalance' AND [VchId]=@p0", RefId)
                LMRowsUpdate(RefId, txtLedgerName.Text.Trim, txtAliasName.Text.Trim, GroupId, cboAccountGroup.Text)
            Else
                ' The new id comes from GetMaxID and is then used for the ledger and its opening
                ' balance rows.
                RefId = obj.GetMaxID("[LedgerID]", "[tblLedger]")
                If obj.ExecuteQuery("INSERT INTO [tblLedger] ([LedgerID],[LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[Active]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7)", RefId, txtLedgerName.Text.Trim, txtAliasName.Text.Trim, GroupId, cboAccountGroup.Text, TyPe, OpBalance, chkActive.Checked) = 0 Then Exit Sub
                LMRowsAdd(RefId, txtLedgerName.Text.Trim, txtAliasName.Text.Trim, GroupId, cboAccountGroup.Text)
            End If
            ' A zero or negative balance writes no account rows.
            If OpBalance > 0 Then
                ' Two rows as the party master writes them: the ledger's own row (DrLID) carries the
                ' amount on its Dr or Cr side, the OPENING BALANCE ledger's row the other side.
                Dim AccountId As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
                Dim Sql As String = "INSERT INTO [tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[CrLID],[Particulars],[Particulars1],[AmountD],[AmountC],[VchId],[Set],[Particulars2]) VALUES (@p0,'','OpeningBalance',@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,0,'Opening Balance')"
                ' Cr 500 on ledger 12 gives a row with DrLID 1, CrLID 12 and AmountD 500, then a
                ' row with DrLID 12, CrLID 1 and AmountC 500. Both are dated at the financial year
                ' start.
                obj.ExecuteQuery(Sql, AccountId, FyStartDate.Date, 1, RefId, "To " & txtLedgerName.Text.Trim, txtLedgerName.Text.Trim, If(rdoCr.Checked, OpBalance, 0), If(rdoCr.Checked, 0, OpBalance), RefId)
                obj.ExecuteQuery(Sql, AccountId + 1, FyStartDate.Date, RefId, 1, "Opening Balance", txtLedgerName.Text.Trim, If(rdoCr.Checked, 0, OpBalance), If(rdoCr.Checked, OpBalance, 0), RefId)
            End If
            ' An edit closes the window. A new ledger clears the name, alias and balance for the
            ' next one, keeping the group, the Dr/Cr choice and Active.
            If EditMode Then
                Me.Close()
            Else
                RefId = 0
                txtLedgerName.Text = ""
                txtAliasName.Text = ""
                txtOpBalance.Text = ""
                txtLedgerName.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmLedger_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtLedgerName.Focus()
    End Sub

    Private Sub frmLedger_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmLedger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FillItemData(cboAccountGroup, "SELECT [AccountGroupID],[AccountGroup] FROM [tblAccountGroup] ORDER BY [AccountGroup]", True)
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [LedgerName],[AliasName],[AccountGroup],[Type],[OpBalance],[Active] FROM [tblLedger] WHERE [LedgerID]=@p0", RefId).Tables(0).Rows
                    txtLedgerName.Text = dr("LedgerName").ToString
                    txtAliasName.Text = dr("AliasName").ToString
                    ' The group is selected by matching its text against the list filled above.
                    cboAccountGroup.Text = dr("AccountGroup").ToString
                    rdoCr.Checked = dr("Type").ToString = "Cr"
                    rdoDr.Checked = Not rdoCr.Checked
                    ' A blank or NULL balance shows as 0.00.
                    txtOpBalance.Text = Val(dr("OpBalance").ToString).ToString("0.00")
                    ' A NULL Active value loads as active.
                    chkActive.Checked = IsDBNull(dr("Active")) OrElse CBool(dr("Active"))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmLedger_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLedgerName.KeyDown, txtAliasName.KeyDown, cboAccountGroup.KeyDown, txtOpBalance.KeyDown, rdoDr.KeyDown, rdoCr.KeyDown, chkActive.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtOpBalance_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOpBalance.KeyPress
        ' The whole current text with the key appended must be numeric. "12" then "." gives "12.",
        ' which is accepted, while a letter is dropped. Backspace always passes.
        If Not (IsNumeric(txtOpBalance.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _obj As Object = Nothing)
        EditMode = _EditMode
        RefId = _RefId
    End Sub
End Class
