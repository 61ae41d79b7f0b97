'TODO skeleton: written in full by its own issue
Public Class frmProduction
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _VchType As String, ByVal _EditMode As Boolean, ByVal _RefId As Integer)
        'TODO skeleton
    End Sub
End Class
