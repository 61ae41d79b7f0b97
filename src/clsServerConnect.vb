Imports System.Data.SqlClient
''' <summary>
''' Server-level work on a connection of its own to master: databases as a whole, and tables
''' named with three-part names.
''' </summary>
Public Class clsServerConnect
    ''' <summary>
    ''' A connection of its own to master, opened on first use by NewCommand and left open until
    ''' CloseConnection.
    ''' </summary>
    Private con As New SqlConnection(clsdbConnect.ConnectionString("master"))

    Private Function NewCommand(ByVal Query As String) As SqlCommand
        If con.State <> ConnectionState.Open Then con.Open()
        Dim cmd As New SqlCommand(Query, con)
        ' 0 lets a long server operation run without a command timeout.
        cmd.CommandTimeout = 0
        Return cmd
    End Function

    ''' <summary>
    ''' Rows affected (-1 for statements that affect none); 0 when the query fails.
    ''' </summary>
    Public Function ExecuteQuery(ByVal Query As String) As Integer
        Try
            Return NewCommand(Query).ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ' A return of 0 covers both a failed query, after its message, and a statement that
            ' touched no row.
            Return 0
        End Try
    End Function

    Public Sub Execute(ByVal Query As String, ByVal ShowError As Boolean)
        Try
            NewCommand(Query).ExecuteNonQuery()
        Catch ex As Exception
            If ShowError Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Function GetDataTable(ByVal Query As String) As DataTable
        Dim dt As New DataTable
        ' Unlike ExecuteQuery, an error from opening or filling reaches the caller.
        Dim da As New SqlDataAdapter(NewCommand(Query))
        da.Fill(dt)
        Return dt
    End Function

    Public Function GetMaxID(ByVal Column As String, ByVal Table As String) As Integer
        Dim Value As Object = NewCommand("SELECT MAX(" & Column & ") FROM " & Table).ExecuteScalar()
        ' MAX over an empty table gives NULL, read as 0, so the first id is 1; a maximum of 41
        ' gives 42.
        Return CInt(Val(If(IsDBNull(Value), 0, Value))) + 1
    End Function

    Public Function GetVchID(ByVal Column As String, ByVal Table As String, ByVal VchType As String) As Integer
        ' The WHERE on VchType lets each voucher type keep its own running number.
        Dim cmd As SqlCommand = NewCommand("SELECT MAX(" & Column & ") FROM " & Table & " WHERE [VchType]=@VchType")
        cmd.Parameters.AddWithValue("@VchType", VchType)
        Dim Value As Object = cmd.ExecuteScalar()
        Return CInt(Val(If(IsDBNull(Value), 0, Value))) + 1
    End Function

    Public Sub CloseConnection()
        con.Close()
    End Sub
End Class
