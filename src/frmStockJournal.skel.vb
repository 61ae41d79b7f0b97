'TODO skeleton: written in full by its own issue
Partial Public Class frmStockJournal
    Sub NewEntry()
    End Sub
    Private Sub Save(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Sub Summation()
    End Sub
End Class
