Public Class frmPassword
    Dim obj As New clsdbConnect("")
    Dim frm As Object

    ''' <summary>
    ''' The caller's Authenticate is cleared here and set only when the admin password is given.
    ''' </summary>
    Public Sub LoadWindow(ByVal _frm As Object)
        frm = _frm
        frm.Authenticate = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Pass As String = obj.GetValue("SELECT [Password] FROM [tblUser] WHERE [UserName]='admin' AND [Active]='True'")
        If txtPassword.Text <> "" And txtPassword.Text = Pass Then
            frm.Authenticate = True
            Me.Close()
        Else
            MsgBox("Invalid Password", MsgBoxStyle.Information)
            txtPassword.Text = ""
            txtPassword.Focus()
        End If
    End Sub
End Class
