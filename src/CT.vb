Imports System.Data.SqlClient
''' <summary>
''' Connection test run before a voucher is saved.
''' </summary>
Public Class CT
    ''' <summary>
    ''' False when the SQL Server cannot be reached.
    ''' </summary>
    Public ReadOnly Property ServerTest As Boolean
        Get
            Try
                Using c As New SqlConnection(clsdbConnect.ConnectionString("master"))
                    c.Open()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
End Class
