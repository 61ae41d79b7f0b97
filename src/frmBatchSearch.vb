'TODO skeleton: written in full by its own issue
Public Class frmBatchSearch
    Inherits System.Windows.Forms.Form
    Public Sub Search(ByVal c As Char, ByVal _frm As Object, ByVal _VchType As String)
        'TODO skeleton
    End Sub
End Class
