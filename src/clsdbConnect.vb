Imports System.Data.SqlClient
''' <summary>
''' Data access for one database on the shared connection mdlMain.cn. An empty name means the
''' logged-in company (DataBaseName); any other name binds only this object. Commands enlist
''' mdlMain.Trans while it is open.
''' </summary>
Public Class clsdbConnect
    Private Shared ReadOnly Lock As New Object
    Private dbName As String

    Public Sub New(ByVal DBName As String)
        Me.dbName = DBName
    End Sub

    Public Shared Function ConnectionString(ByVal Database As String) As String
        Return "Data Source=" & DataSource & ";Initial Catalog=" & Database & ";User ID=sa;Password=;Connect Timeout=5"
    End Function

    ''' <summary>
    ''' Values are bound in order to @p0, @p1 ...
    ''' </summary>
    Private Function NewCommand(ByVal Query As String, ByVal ParamArray Values() As Object) As SqlCommand
        Dim Target As String = If(dbName = "", DataBaseName, dbName)
        If cn Is Nothing Then cn = New SqlConnection(ConnectionString(Target))
        If cn.State <> ConnectionState.Open Then
            cn.Close()
            cn.Open()
        End If
        If cn.Database <> Target Then cn.ChangeDatabase(Target)
        Dim cmd As New SqlCommand(Query, cn)
        cmd.CommandTimeout = 0
        If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then cmd.Transaction = Trans
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, Values(i))
        Next
        Return cmd
    End Function

    Public Function ExcuteSelectQuery(ByVal Query As String, ByVal ParamArray Values() As Object) As DataSet
        Dim ds As New DataSet
        SyncLock Lock
            Dim da As New SqlDataAdapter(NewCommand(Query, Values))
            da.Fill(ds)
        End SyncLock
        Return ds
    End Function

    ''' <summary>
    ''' With RaiseError False a failed query shows its message and returns an empty table.
    ''' </summary>
    Public Function GetDataTable(ByVal Query As String, Optional ByVal RaiseError As Boolean = False) As DataTable
        Try
            Return ExcuteSelectQuery(Query).Tables(0)
        Catch ex As Exception
            If RaiseError Then Throw
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return New DataTable
        End Try
    End Function

    ''' <summary>
    ''' Rows affected (-1 for statements that affect none); 0 when the query fails. Values are
    ''' bound as in NewCommand.
    ''' </summary>
    Public Function ExecuteQuery(ByVal Query As String, ByVal ParamArray Values() As Object) As Integer
        Try
            SyncLock Lock
                Return NewCommand(Query, Values).ExecuteNonQuery()
            End SyncLock
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Runs a statement with values bound as in NewCommand, inside mdlMain.Trans while it is open.
    ''' A failure reaches the caller, so it can roll the transaction back.
    ''' </summary>
    Public Sub ExecuteNonQuery(ByVal Query As String, ByVal ParamArray Values() As Object)
        SyncLock Lock
            NewCommand(Query, Values).ExecuteNonQuery()
        End SyncLock
    End Sub

    Public Function Execute(ByVal Query As String, ByVal ShowError As Boolean) As Boolean
        Try
            SyncLock Lock
                NewCommand(Query).ExecuteNonQuery()
            End SyncLock
            Return True
        Catch ex As Exception
            If ShowError Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    Public Sub Execute1(ByVal Query As String, ByVal ShowError As Boolean)
        Execute(Query, ShowError)
    End Sub

    Private Function Scalar(ByVal cmd As SqlCommand) As Object
        SyncLock Lock
            Dim Value As Object = cmd.ExecuteScalar()
            If IsDBNull(Value) Then Return Nothing
            Return Value
        End SyncLock
    End Function

    Private Function Scalar(ByVal Query As String) As Object
        SyncLock Lock
            Return Scalar(NewCommand(Query))
        End SyncLock
    End Function

    Public Function GetValue(ByVal Query As String) As String
        Dim Value As Object = Scalar(Query)
        If Value Is Nothing Then Return ""
        Return Value.ToString
    End Function

    Public Function GetID(ByVal Query As String) As Integer
        Return CInt(Val(GetValue(Query)))
    End Function

    Public Function GetCount(ByVal Query As String) As Integer
        Return GetID(Query)
    End Function

    Public Function GetAmount(ByVal Query As String) As Double
        Return Val(GetValue(Query))
    End Function

    Public Function QOH(ByVal Query As String) As Double
        Return Val(GetValue(Query))
    End Function

    Public Function isExist(ByVal Query As String) As Boolean
        Return ExcuteSelectQuery(Query).Tables(0).Rows.Count > 0
    End Function

    Public Function isDuplicate(ByVal Query As String) As Boolean
        Return GetCount(Query) > 0
    End Function

    ''' <summary>
    ''' The BatchId that already uses BatchCode, or 0 when the code is free.
    ''' </summary>
    Public Function isBatchExist(ByVal BatchCode As String) As Integer
        SyncLock Lock
            Return CInt(Val(Scalar(NewCommand("SELECT [BatchId] FROM [tblBatch] WHERE [BatchCode]=@p0", BatchCode))))
        End SyncLock
    End Function

    Public Function Action(ByVal Query As String) As Boolean
        Dim Value As Object = Scalar(Query)
        Return Value IsNot Nothing AndAlso CBool(Value)
    End Function

    Public Function GetPrintTemplate(ByVal Query As String) As Object
        Return Scalar(Query)
    End Function

    ''' <summary>
    ''' The next free id: MAX + 1, 1 on an empty table, 0 when the query fails.
    ''' </summary>
    Public Function GetMaxID(ByVal Column As String, ByVal Table As String) As Integer
        Try
            Return GetID("SELECT MAX(" & Column & ") FROM " & Table) + 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function GetLastID(ByVal Column As String, ByVal Table As String) As Integer
        Return GetID("SELECT MAX(" & Column & ") FROM " & Table)
    End Function

    ''' <summary>
    ''' The next running number of VchType: MAX + 1 over that type's rows.
    ''' </summary>
    Public Function GetVchID(ByVal Column As String, ByVal Table As String, ByVal VchType As String) As Integer
        Return NextNumber(Column, Table, "[VchType]", VchType)
    End Function

    Public Function GetBatchID(ByVal Column As String, ByVal Table As String, ByVal BatchType As String) As Integer
        Return NextNumber(Column, Table, "[BatchType]", BatchType)
    End Function

    Private Function NextNumber(ByVal Column As String, ByVal Table As String, ByVal TypeColumn As String, ByVal TypeValue As String) As Integer
        SyncLock Lock
            Return CInt(Val(Scalar(NewCommand("SELECT MAX(" & Column & ") FROM " & Table & " WHERE " & TypeColumn & "=@p0", TypeValue)))) + 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Writes an audit row to tblLog; a failure is ignored.
    ''' </summary>
    Public Sub Log(ByVal LogAction As String, ByVal Details As String)
        Try
            SyncLock Lock
                NewCommand("INSERT INTO [tblLog] ([LogID],[LogDate],[UserName],[Action],[Details],[SystemName]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5)",
                           GetMaxID("[LogID]", "[tblLog]"), Now, If(UserName, ""), LogAction, Details, GetSystemName()).ExecuteNonQuery()
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a voucher with its details, stock and accounts rows through the procedure that
    ''' UpdateDB creates. Flag 1 sales, 2 purchase, 3 stock journal, 4 accounts, 5 journal.
    ''' </summary>
    Public Function SP_TransDelete(ByVal Flag As Integer, ByVal VchId As Integer, ByVal VchType As String) As Boolean
        Try
            SyncLock Lock
                Dim cmd As SqlCommand = NewCommand("SP_TransDelete")
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Flag", Flag)
                cmd.Parameters.AddWithValue("@VchId", VchId)
                cmd.Parameters.AddWithValue("@VchType", VchType)
                cmd.ExecuteNonQuery()
            End SyncLock
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a whole batch in one transaction through SP_ExecBulkQuery; False when it rolled back.
    ''' </summary>
    Public Function SP_ExecBulkQuery(ByVal Query As String) As Boolean
        Try
            SyncLock Lock
                Dim cmd As SqlCommand = NewCommand("SP_ExecBulkQuery")
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Query", Query)
                Dim Result As SqlParameter = cmd.Parameters.Add("@Result", SqlDbType.Bit)
                Result.Direction = ParameterDirection.Output
                cmd.ExecuteNonQuery()
                Return Not IsDBNull(Result.Value) AndAlso CBool(Result.Value)
            End SyncLock
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs several statements in one transaction; False, with nothing applied, when one fails.
    ''' </summary>
    Public Function SQLBulkQuery(ByVal Query As String) As Boolean
        Dim t As SqlTransaction = Nothing
        Try
            SyncLock Lock
                Dim cmd As SqlCommand = NewCommand(Query)
                t = cn.BeginTransaction
                cmd.Transaction = t
                cmd.ExecuteNonQuery()
                t.Commit()
            End SyncLock
            Return True
        Catch ex As Exception
            If t IsNot Nothing AndAlso t.Connection IsNot Nothing Then t.Rollback()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    Public Function SQLSingleQuery(ByVal Query As String) As Boolean
        Return Execute(Query, True)
    End Function
End Class
