Public Class frmBatchRate
    Dim obj As New clsdbConnect("")
    Dim frm As Object
    Dim RowIndex As Integer

    ''' <summary>
    ''' The caller passes itself and the grid row that holds the batch; Submit later calls its
    ''' BatchRateLoad for that row.
    ''' </summary>
    Public Sub Search(ByVal _frm As Object, ByVal _index As Integer)
        frm = _frm
        RowIndex = _index
    End Sub

    ''' <summary>
    ''' Lists the batch's MRP and expiry combinations from the stock history, with the same rows
    ''' the caller counted: MNF entries not deactivated, and only those with stock unless negative
    ''' stock is shown.
    ''' </summary>
    Public Sub LoadWindow(ByVal BatchCode As String)
        Dim HSQty As String = ""
        If GShowMBRNegativeStock = False Then HSQty = " HAVING SUM([QtyIN]-[QtyOut])>0"
        Dim dv As New DataView(obj.GetDataTable("SELECT [BatchCode],[MRP],[ExpDate],MAX([SRate]) AS [SRate],SUM([QtyIN]-[QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS [SOH] FROM [tblStockHistory] " & _
            "WHERE [BatchType]='MNF' AND ([deActMBR] IS NULL OR [deActMBR]='False') GROUP BY [BatchCode],[MRP],[ExpDate]" & HSQty, False))
        dv.RowFilter = "[BatchCode]='" & BatchCode.Replace("'", "''") & "'"
        dv.Sort = "MRP"
        dgv.AutoGenerateColumns = False
        dgv.DataSource = dv
    End Sub

    Sub Submit(ByVal index As Integer)
        If index < 0 Or index >= dgv.Rows.Count Then Exit Sub
        With dgv.Rows(index)
            frm.BatchRateLoad(Val(.Cells("SRate").Value), Val(.Cells("MRP").Value), Val(.Cells("SOH").Value), RowIndex, .Cells("ExpDate").Value.ToString)
        End With
        Me.Close()
    End Sub

    Private Sub frmBatchRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Enter Then
            If dgv.CurrentRow Is Nothing Then Submit(0) Else Submit(dgv.CurrentRow.Index)
            e.Handled = True
        End If
    End Sub

    Private Sub dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        Submit(e.RowIndex)
    End Sub

    Private Sub frmBatchRate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        dgv.Focus()
    End Sub

    Private Sub frmBatchRate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 100)
    End Sub
End Class
