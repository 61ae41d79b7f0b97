' Stand-in for the licence-key library, written from the calls in frmRegister.
' The licence check stays in force: no code is made and no key is ever accepted.
Namespace Key

    Public Class Register

        Public Shared Function GetAuthenticationCode(ByVal SerialKey As String) As String
            Return ""
        End Function

        Public Shared Function GetActivationCode(ByVal ProductKey As String, ByVal SerialKey As String, ByVal AuthenticationCode As String, ByVal Secret As String) As String
            Return ""
        End Function

        Public Shared Function Activate(ByVal ProductKey As String, ByVal SerialKey As String, ByVal ActivationCode As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
