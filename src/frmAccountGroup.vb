'TODO skeleton: written in full by its own issue
Public Class frmAccountGroup
    Inherits System.Windows.Forms.Form
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False)
        'TODO skeleton
    End Sub
End Class
