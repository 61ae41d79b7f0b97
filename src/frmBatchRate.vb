'TODO skeleton: written in full by its own issue
Public Class frmBatchRate
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal BatchCode As String)
        'TODO skeleton
    End Sub
    Public Sub Search(ByVal _frm As Object, ByVal _index As Integer)
        'TODO skeleton
    End Sub
End Class
