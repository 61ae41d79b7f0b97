' Declares four public combo boxes for default MOP choices and a handler that closes the form when
' btnClose is clicked.
Partial Public Class frmApplicationSettings
    Inherits System.Windows.Forms.Form

    Public WithEvents cboDefaultMOPService As System.Windows.Forms.ComboBox
    Public WithEvents cboDefaultMOPPOS As System.Windows.Forms.ComboBox
    Public WithEvents cboDefaultMOPSales As System.Windows.Forms.ComboBox
    Public WithEvents cboDefaultMOPPettySales As System.Windows.Forms.ComboBox

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close raises FormClosing first, so a handler there can still cancel closing.
        Close()
    End Sub

End Class
