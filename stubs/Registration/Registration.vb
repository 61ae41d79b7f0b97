' Stand-in for the remote registration database (SQLReg1, SQLReg) and the WhatsApp notice (Msg),
' written from the calls in frmRegister. Nothing goes over the network: the registration
' database finds no dealer and registers nothing, and no message is sent.
Imports System.Data

Public Class SQLReg1

    Public Function KeyCheck(ByVal Query As String) As String
        Return ""
    End Function

    Public Function Execute(ByVal Query As String) As Integer
        Return 0
    End Function

    Public Function ExecuteSelectQuery(ByVal Query As String) As DataSet
        Dim ds As New DataSet()
        ds.Tables.Add(New DataTable())
        Return ds
    End Function

    Public Sub CloseConnection()
    End Sub

End Class

Public Module SQLReg

    Public Sub Execute(ByVal Query As String, ByVal Flag As Boolean)
    End Sub

End Module

Public Module Msg

    Public Sub SendWhatsApp(ByVal PhoneNumber As String, ByVal Text As String)
    End Sub

End Module
