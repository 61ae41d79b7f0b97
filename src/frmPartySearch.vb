''' <summary>
''' Lets the user find an active ledger party by typing the start of its code, pick it, and hand its
''' id and code back to the calling form. The caller sets the party kind with LoadWindow, then calls
''' Search to seed the text box and start the background worker. Each key release in the box starts
''' the worker again: PartySearch fills the shared table dt, and the completed handler binds it to
''' the grid. A search asked for while the worker is busy sets searchPending, so the completed
''' handler runs one more search. Enter or a row click calls Submit, which passes the row to the
''' caller's LedgerLoad and closes the window.
''' </summary>
Public Class frmPartySearch
    Dim obj As New clsdbConnect("")
    Dim AccGroupId As String
    ''' <summary>
    ''' Written only by PartySearch, often on the worker thread, and bound to the grid afterwards on
    ''' the UI thread.
    ''' </summary>
    Dim dt As DataTable
    Dim frm As Object
    Dim Party As String = "Customer"
    Dim searchPending As Boolean

    Private Sub frmPartySearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        txtItem.Focus()
        dgv.AutoGenerateColumns = False
        ' The Balance column shows GCurrencyRound decimal places; for example, a value of 2 gives
        ' the format "N2".
        dgv.Columns("Balance").DefaultCellStyle.Format = "N" + GCurrencyRound.ToString
        ' Restores the balance checkbox from the setting saved in FormClosing. An empty value
        ' leaves the designer default.
        Dim pos As String = CStr(GetRegValue("PartySearch", "Balance"))
        If pos <> "" Then chkBalance.Checked = CBool(pos)
    End Sub
    Sub PartySearch()
        ' From the worker the controls are read through Invoke. Before the window is shown they
        ' have no handle, Invoke would throw, and they are read directly.
        Dim searchText As String, showBalance As Boolean
        If Me.InvokeRequired Then
            searchText = CStr(Me.Invoke(New Func(Of String)(Function() txtItem.Text)))
            showBalance = CBool(Me.Invoke(New Func(Of Boolean)(Function() chkBalance.Checked)))
        Else
            searchText = txtItem.Text : showBalance = chkBalance.Checked
        End If
        ' Doubling single quotes keeps the text inside the SQL string literal, so "O'N" becomes
        ' "O''N".
        searchText = searchText.Replace("'", "''")
        ' A prefix match on LedgerName that returns active rows in the chosen account group, or
        ' rows whose CS is 'True'. AccGroupId is placed in the query as is, so LoadWindow must
        ' have set it first.
        Dim sql As String = "SELECT [LedgerID] AS [PartyId],[LedgerName] AS [PartyCode],[AliasName] AS [PartyName],[CreditLimit],[CreditDays],[MobileNo]  FROM [tblLedger] WHERE ([AccountGroupID]=" + AccGroupId + " OR [CS]='True') AND [Active]='True' AND [LedgerName] LIKE '" + searchText + "%'"
        If showBalance = True Then
            Dim LedgerId As String = "[DrLID]"
            ' Suppliers (group "11") join accounts on CrLID and everyone else on DrLID. Balance is
            ' the sum of debits minus the sum of credits; through the LEFT JOIN, a party with no
            ' entries still appears, with a NULL balance.
            If AccGroupId = "11" Then LedgerId = "[CrLID]"
            sql = "SELECT [tblLedger].[LedgerID] AS [PartyId],[tblLedger].[LedgerName] AS [PartyCode],[tblLedger].[AliasName] AS [PartyName],[tblLedger].[CreditLimit],[tblLedger].[CreditDays],[tblLedger].[MobileNo] ,SUM([tblAccounts].[AmountD])- SUM([tblAccounts].[AmountC]) AS Balance FROM [tblLedger] LEFT JOIN [tblAccounts] ON [tblLedger].[LedgerID]=[tblAccounts]." + LedgerId + " WHERE ([tblLedger].[AccountGroupID]=" + AccGroupId + " OR [tblLedger].[CS]='True') AND [Active]='True' AND [tblLedger].[LedgerName] LIKE '" + searchText + "%' GROUP BY [tblLedger].[LedgerID],[tblLedger].[LedgerName],[tblLedger].[AliasName],[tblLedger].[CreditLimit],[tblLedger].[CreditDays],[tblLedger].[MobileNo]"

        End If
        ' This runs inside bw.DoWork and only fills dt. The grid is bound later, in
        ' RunWorkerCompleted or btnSearch_Click.
        dt = obj.GetDataTable(sql, False)
        Dim pos As Boolean = False
        If dt.Rows.Count > 0 Then pos = True
        ' When the prefix search finds nothing, it runs again as a contains match with the same
        ' balance choice. For example, "abc" tries 'abc%' first and then '%abc%'.
        If pos = False Then
            sql = "SELECT [LedgerID] AS [PartyId],[LedgerName] AS [PartyCode],[AliasName] AS [PartyName],[CreditLimit],[CreditDays],[MobileNo]  FROM [tblLedger] WHERE ([AccountGroupID]=" + AccGroupId + " OR [CS]='True') AND [Active]='True' AND [LedgerName] LIKE '%" + searchText + "%'"
            If showBalance = True Then
                Dim LedgerId As String = "[DrLID]"
                If AccGroupId = "11" Then LedgerId = "[CrLID]"
                sql = "SELECT [tblLedger].[LedgerID] AS [PartyId],[tblLedger].[LedgerName] AS [PartyCode],[tblLedger].[AliasName] AS [PartyName],[tblLedger].[CreditLimit],[tblLedger].[CreditDays],[tblLedger].[MobileNo] ,SUM([tblAccounts].[AmountD])- SUM([tblAccounts].[AmountC]) AS Balance FROM [tblLedger] LEFT JOIN [tblAccounts] ON [tblLedger].[LedgerID]=[tblAccounts]." + LedgerId + " WHERE ([tblLedger].[AccountGroupID]=" + AccGroupId + " OR [tblLedger].[CS]='True') AND [Active]='True' AND [tblLedger].[LedgerName] LIKE '%" + searchText + "%' GROUP BY [tblLedger].[LedgerID],[tblLedger].[LedgerName],[tblLedger].[AliasName],[tblLedger].[CreditLimit],[tblLedger].[CreditDays],[tblLedger].[MobileNo]"

            End If
            dt = obj.GetDataTable(sql, False)
        End If
    End Sub
    Sub Search(ByVal c As Char, ByVal _frm As Object)
        txtItem.Focus()
        ' The character that opened the window becomes the first search letter. The caret moves to
        ' the end so that further typing appends to it.
        txtItem.Text = c
        txtItem.SelectionStart = txtItem.Text.Length
        ' Submit later calls LedgerLoad on this object late-bound, so whatever form is passed in
        ' must expose that method.
        frm = _frm
        Try
            bw.RunWorkerAsync()
        Catch ex As Exception
            searchPending = True
        End Try
    End Sub
    Sub LoadWindow(ByVal _Party As String)
        ' Only "Customer" and "Supplier" set AccGroupId and the headers. Any other value leaves
        ' both as they were.
        Party = _Party
        If Party = "Customer" Then
            AccGroupId = "10"
            Me.Text = "Customer Search"
            dgv.Columns(2).HeaderText = "Customer Code"
            dgv.Columns(3).HeaderText = "Customer Name"
        End If
        If Party = "Supplier" Then
            AccGroupId = "11"
            Me.Text = "Supplier Search"
            dgv.Columns(2).HeaderText = "Supplier Code"
            dgv.Columns(3).HeaderText = "Supplier Name"
        End If
    End Sub
    Private Sub frmPartySearch_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The position is worked out from frmMain's size alone: centred horizontally less 7, and
        ' 100 above the vertical centre.
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 100)
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Runs on the UI thread, so PartySearch reads the controls directly and the grid binds at
        ' once.
        PartySearch()
        dgv.DataSource = dt
    End Sub
    Private Sub txtItem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyDown
        If e.KeyCode = Keys.Down Then
            dgv.Focus()
            If dgv.Rows.Count > 0 Then dgv.Rows(0).Selected = True
        End If
        ' Activate raises Activated, which puts the focus and caret back at the end of the text
        ' box.
        Activate()
    End Sub
    Private Sub frmPartySearch_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtItem.Focus()
        txtItem.SelectionStart = txtItem.Text.Length
    End Sub
    Private Sub frmPartySearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F3 Then
            ' F3 opens frmParty modally with the current party kind and txtItem. F4 does the same
            ' with True and the id held in txtItem.Tag.
            Dim obj As New frmParty
            obj.LoadWindow(Party, False, 0, True, txtItem)
            obj.ShowDialog()
        End If
        If e.KeyCode = Keys.F4 Then
            Dim itemid As Integer = 0
            Try
                ' The Tag is filled by dgv_KeyUp. Val gives 0 for an empty or non-numeric tag, and
                ' in that case no window opens.
                If txtItem.Text <> "" Then itemid = CInt(Val(txtItem.Tag))
            Catch ex As Exception

            End Try
            If itemid <> 0 Then
                Dim obj As New frmParty
                obj.LoadWindow(Party, True, itemid, True, txtItem)
                obj.ShowDialog()
            End If
        End If
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Then
            ' Down from the text box selects the first row when the grid does not have focus.
            If e.KeyCode = Keys.Down Then If dgv.Focused = False Then If dgv.RowCount > 0 Then dgv.Rows(0).Selected = True
            If e.KeyCode = Keys.Enter Then
                Try
                    Dim i As Integer
                    Dim index As Integer
                    Dim pos As Boolean
                    ' The loop keeps the last selected row. With no selection, Enter submits row
                    ' 0, and an empty grid submits nothing.
                    For i = 0 To dgv.Rows.Count - 1
                        If dgv.Rows.Item(i).Selected = True Then
                            pos = True
                            index = i
                        End If
                    Next
                    If pos = True Then
                        Submit(index)
                    Else
                        If dgv.Rows.Count > 0 Then Submit(0)
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            ' Any other key returns focus to the text box so typing continues there.
            If txtItem.Focused = False Then txtItem.Focus()
        End If
    End Sub
    Private Sub dgv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv.KeyDown
        Activate()
    End Sub
    Private Sub txtItem_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItem.KeyUp
        ' Arrow keys skip the query, so moving through the grid does not re-run the search.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then Exit Sub
        Try
            ' RunWorkerAsync throws while a search is still running; the search is then run again
            ' when the current one completes.
            bw.RunWorkerAsync()
        Catch ex As Exception
            searchPending = True
        End Try
    End Sub
    Sub Submit(ByVal index As Integer)
        Try
            ' A header click gives RowIndex -1. The lookup then throws and the empty catch leaves
            ' the window open.
            Dim PartID As Integer = CInt(dgv.Rows(index).Cells("PartyID").Value)
            Dim Party As String = CStr(dgv.Rows(index).Cells("PartyCode").Value)
            frm.LedgerLoad(PartID, Party)
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub frmPartySearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saved as "True" or "False", which CBool reads back in Load.
        SetRegValue("PartySearch", "Balance", CStr(chkBalance.Checked))
    End Sub
    Private Sub dgv_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellClick
        Submit(e.RowIndex)
    End Sub
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        PartySearch()
    End Sub
    Private Sub bw_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            ' If the worker failed, dt still holds the previous table, so the old rows stay and
            ' the error message is shown.
            dgv.DataSource = dt
            txtItem.Focus()
            txtItem.SelectionStart = txtItem.Text.Length
            If e.Error IsNot Nothing Then MessageBox.Show(e.Error.Message, Me.Text)
        Catch ex As Exception
        End Try
        ' The form may have closed during the search. The rerun picks up any text typed while the
        ' last search ran.
        If searchPending AndAlso Not IsDisposed Then
            searchPending = False
            bw.RunWorkerAsync()
        End If
        Activate()
    End Sub
    Private Sub dgv_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Dim i As Integer
            For i = 0 To dgv.Rows.Count - 1
                If dgv.Rows.Item(i).Selected = True Then
                    ' Arrowing through the grid copies the code into the box and the PartyID into
                    ' the Tag that F4 reads. If several rows are selected, the last one wins.
                    txtItem.Text = CStr(dgv.Rows(i).Cells("PartyCode").Value)
                    txtItem.Tag = dgv.Rows(i).Cells("PartyID").Value
                End If
            Next
        End If
    End Sub
End Class
