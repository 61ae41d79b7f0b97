'TODO skeleton: written in full by its own issue
Public Class frmLaserPrint
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _frm As Object, ByVal _PrintScheme As String, ByVal _Printer As String)
        'TODO skeleton
    End Sub
    Public Sub Print()
        'TODO skeleton
    End Sub
    Public Sub PrintPreview()
        'TODO skeleton
    End Sub
End Class
