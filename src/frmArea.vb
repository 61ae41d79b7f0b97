'TODO skeleton: written in full by its own issue
Public Class frmArea
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _obj As Object = Nothing)
        'TODO skeleton
    End Sub
End Class
