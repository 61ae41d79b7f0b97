''' <summary>
''' Batch picker. Search loads every active batch of an active item, with stock summed from the
''' stock history, and seeds the filter with the key that opened it. Filter then narrows the grid on
''' each change of the text. Enter or a double-click hands the chosen batch code to the caller's
''' BatchSearchLoad and closes. Search must run before Filter can do anything, since it creates the
''' view.
''' </summary>
Public Class frmBatchSearch
    Dim obj As New clsdbConnect("")
    Dim dv As DataView
    Dim frm As Object

    ''' <summary>
    ''' The caller passes itself in _frm, and Submit later calls its BatchSearchLoad(String), which
    ''' puts the code into the caller's active row. The space that opens the search is dropped.
    ''' </summary>
    Public Sub Search(ByVal c As Char, ByVal _frm As Object, ByVal _VchType As String)
        frm = _frm
        ' The LEFT JOIN keeps batches that have no history rows; their Stock is null. Grouping by
        ' BatchId keeps batches that share a code as separate rows.
        dv = New DataView(obj.GetDataTable("SELECT [tblBatch].[BatchCode],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblBatch].[MRP],[tblBatch].[SRate]," & _
            "SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIn]-[tblStockHistory].[FreeQtyOut]) AS [Stock] FROM [tblBatch] INNER JOIN [tblItemMaster] ON [tblBatch].[ItemID]=[tblItemMaster].[ItemID] " & _
            "LEFT JOIN [tblStockHistory] ON [tblBatch].[BatchCode]=[tblStockHistory].[BatchCode] WHERE [tblBatch].[Active]='True' AND [tblItemMaster].[Active]='True' " & _
            "GROUP BY [tblBatch].[BatchId],[tblBatch].[BatchCode],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblBatch].[MRP],[tblBatch].[SRate] ORDER BY [tblBatch].[BatchCode]", False))
        dgv.AutoGenerateColumns = False
        dgv.DataSource = dv
        ' Trim turns a space key into an empty filter.
        txtItem.Text = c.ToString.Trim
        txtItem.SelectionStart = txtItem.Text.Length
        Filter()
    End Sub

    Sub Filter()
        ' TextChanged can fire before Search has created the view.
        If dv Is Nothing Then Exit Sub
        Dim s As String = frmItemSearch.LikeText(txtItem.Text)
        ' Codes match by prefix and names match anywhere; e.g. "PAR" finds batch code PAR01 or
        ' item name "SPARE".
        dv.RowFilter = "[BatchCode] LIKE '" & s & "%' OR [ItemCode] LIKE '" & s & "%' OR [ItemName] LIKE '%" & s & "%'"
    End Sub

    Sub Submit(ByVal index As Integer)
        ' Submit(0) on an empty grid ends here.
        If index < 0 Or index >= dgv.Rows.Count Then Exit Sub
        Dim BatchCode As String = dgv.Rows(index).Cells("BatchCode").Value.ToString
        frm.BatchSearchLoad(BatchCode)
        Me.Close()
    End Sub

    Private Sub txtItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItem.TextChanged
        Filter()
    End Sub

    Private Sub frmBatchSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Down And txtItem.Focused Then
            dgv.Focus()
            e.Handled = True
        End If
        If e.KeyCode = Keys.Enter Then
            ' With no current row, the first row is submitted.
            If dgv.CurrentRow Is Nothing Then Submit(0) Else Submit(dgv.CurrentRow.Index)
            e.Handled = True
        End If
    End Sub

    Private Sub dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        Submit(e.RowIndex)
    End Sub

    Private Sub frmBatchSearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtItem.Focus()
        txtItem.SelectionStart = txtItem.Text.Length
    End Sub

    Private Sub frmBatchSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 100)
    End Sub
End Class
