'TODO skeleton: written in full by its own issue
Partial Public Class frmPurchase
    Sub NewEntry()
    End Sub
    Private Sub Save(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Public Sub Calculation(ByVal e As Integer)
    End Sub
    Function CheckBatchExist(ByVal BatchCode As String) As Boolean
    End Function
    Function CheckDuplicateExist(ByVal BatchCode As String, ByVal ItemId As Integer) As Boolean
    End Function
    Function CreditManager(ByVal LID As Integer) As Boolean
    End Function
End Class
