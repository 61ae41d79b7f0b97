'TODO skeleton: written in full by its own issue
Public Class frmPassword
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _frm As Object)
        'TODO skeleton
    End Sub
End Class
