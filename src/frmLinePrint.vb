'TODO skeleton: written in full by its own issue
Public Class frmLinePrint
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _frm As Object)
        'TODO skeleton
    End Sub
    Public Sub Print()
        'TODO skeleton
    End Sub
End Class
