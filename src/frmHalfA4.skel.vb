'TODO skeleton: written in full by its own issue
Partial Public Class frmHalfA4
    Public Sub LoadWindow(ByVal _frm As Object, Optional ByVal _Printer As String = "")
    End Sub
    Public Sub Print()
    End Sub
    Private Function PreparePrintDocument() As Printing.PrintDocument
        Return Nothing
    End Function
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
End Class
