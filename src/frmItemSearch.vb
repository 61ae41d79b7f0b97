Public Class frmItemSearch
    Dim obj As New clsdbConnect("")
    Dim dv As DataView
    Dim frm As Object
    Dim ItemType As String = ""

    ''' <summary>
    ''' The caller passes itself in _frm, and Submit later calls its ItemLoad(Integer) for the row
    ''' the caller has active. The key typed in the caller's grid starts the search text.
    ''' </summary>
    Public Sub Search(ByVal c As Char, ByVal _frm As Object, ByVal _VchType As String)
        frm = _frm
        ' Sales vouchers list only the item type of their own item code list.
        ItemType = ""
        If _VchType = "Sales" Then
            ItemType = "STOCK ITEM"
            If frm.VchType = "Service" Then ItemType = "SERVICE"
        End If
        dv = New DataView(obj.GetDataTable("SELECT [tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[MRP],[tblItemMaster].[SRate],[tblItemMaster].[ItemType]," & _
            "SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIn]-[tblStockHistory].[FreeQtyOut]) AS [Stock] FROM [tblItemMaster] LEFT JOIN [tblStockHistory] ON [tblItemMaster].[ItemID]=[tblStockHistory].[ItemID] " & _
            "WHERE [tblItemMaster].[Active]='True' GROUP BY [tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[MRP],[tblItemMaster].[SRate],[tblItemMaster].[ItemType] ORDER BY [tblItemMaster].[ItemCode]", False))
        dgv.AutoGenerateColumns = False
        dgv.DataSource = dv
        txtItem.Text = c.ToString.Trim
        txtItem.SelectionStart = txtItem.Text.Length
        Filter()
    End Sub

    ''' <summary>
    ''' Codes starting with the text and names holding it anywhere, in memory, so no query runs per
    ''' key.
    ''' </summary>
    Sub Filter()
        If dv Is Nothing Then Exit Sub
        Dim s As String = LikeText(txtItem.Text)
        Dim f As String = "([ItemCode] LIKE '" & s & "%' OR [ItemName] LIKE '%" & s & "%')"
        If ItemType <> "" Then f = f & " AND [ItemType]='" & ItemType & "'"
        dv.RowFilter = f
    End Sub

    ''' <summary>
    ''' Quotes are doubled and wildcard characters bracketed, so a filter matches the text as typed.
    ''' </summary>
    Shared Function LikeText(ByVal s As String) As String
        Dim r As String = ""
        For Each ch As Char In s
            If ch = "*"c Or ch = "%"c Or ch = "["c Or ch = "]"c Then r = r & "[" & ch & "]" Else r = r & ch
        Next
        Return r.Replace("'", "''")
    End Function

    Sub Submit(ByVal index As Integer)
        If index < 0 Or index >= dgv.Rows.Count Then Exit Sub
        Dim ItemID As Integer = CInt(dgv.Rows(index).Cells("ItemID").Value)
        frm.ItemLoad(ItemID)
        Me.Close()
    End Sub

    Private Sub txtItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItem.TextChanged
        Filter()
    End Sub

    Private Sub frmItemSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Down And txtItem.Focused Then
            dgv.Focus()
            e.Handled = True
        End If
        If e.KeyCode = Keys.Enter Then
            ' With no row chosen, Enter takes the first match.
            If dgv.CurrentRow Is Nothing Then Submit(0) Else Submit(dgv.CurrentRow.Index)
            e.Handled = True
        End If
    End Sub

    Private Sub dgv_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellDoubleClick
        Submit(e.RowIndex)
    End Sub

    Private Sub frmItemSearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtItem.Focus()
        txtItem.SelectionStart = txtItem.Text.Length
    End Sub

    Private Sub frmItemSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 100)
    End Sub
End Class
