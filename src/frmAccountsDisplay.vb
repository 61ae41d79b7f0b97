'TODO skeleton: written in full by its own issue
Public Class frmAccountsDisplay
    Inherits System.Windows.Forms.Form
    Public Sub LoadAccounts(ByVal CmdStr As String, ByVal CmdStrOpen As String, ByVal RepFormula As String, ByVal Kind As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal S As String, ByVal Summary As Boolean)
        'TODO skeleton
    End Sub
    Public Sub LoadAccountsAll(ByVal Kind As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal RepFormula As String, ByVal Detail As Boolean)
        'TODO skeleton
    End Sub
    Public Sub LoadAccountsGroup(ByVal GroupID As Integer, ByVal RepFormula As String, ByVal FromDate As Date, ByVal ToDate As Date)
        'TODO skeleton
    End Sub
End Class
