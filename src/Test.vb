' A form class whose working handler copies closing stock balances from a source database's stock
' history into a destination database as opening entries. Both database names come from text boxes
' and are placed inside bracketed identifiers. Two shared helpers gzip a string and restore it,
' storing each byte as one character. The other handlers show file details, a combo box selection,
' or a round trip through the two helpers.
Imports System.IO.Compression

Public Class Test
    Dim dt As DataTable

    Private Sub Test_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSourceDB.TextChanged

    End Sub

    ''' <summary>
    ''' Each character becomes one byte through CByte(AscW(...)), so every character code must be in
    ''' the range 0 to 255 or CByte throws an OverflowException. The compressed bytes come back one
    ''' character per byte, in that same range, so UnZip can reverse the mapping exactly.
    ''' </summary>
    Public Shared Function Zip(ByVal value As String) As String
        'Transform string into byte[]
        Dim byteArray = New [Byte](value.Length - 1) {}
        Dim indexBa As Integer = 0
        For Each item As Char In value.ToCharArray()
            byteArray(indexBa) = CByte(AscW(item))
            indexBa += 1
        Next

        Dim ms As New IO.MemoryStream
        Dim sw As New GZipStream(ms, CompressionMode.Compress)
        sw.Write(byteArray, 0, byteArray.Length)
        ' Closing the gzip stream writes its final block and trailer into the memory stream, so
        ' this has to happen before ToArray reads the bytes.
        sw.Close()

        'Transform byte[] zip data to string
        byteArray = ms.ToArray()
        Dim sB As New System.Text.StringBuilder(byteArray.Length)
        For Each item As Byte In byteArray
            sB.Append(ChrW(item))
        Next
        ms.Close()
        sw.Dispose()
        ms.Dispose()
        Return sB.ToString()
    End Function

    ''' <summary>
    ''' Expects text made by Zip, one character per byte; a character above 255 makes CByte throw,
    ''' and bytes that are not valid gzip data make Read throw.
    ''' </summary>
    Public Shared Function UnZip(ByVal value As String) As String
        'Transform string into byte[]  
        Dim byteArray = New [Byte](value.Length - 1) {}
        Dim indexBa As Integer = 0
        For Each item As Char In value.ToCharArray()
            byteArray(indexBa) = CByte(AscW(item))
            indexBa += 1
        Next

        Dim ms = New IO.MemoryStream(byteArray)
        Dim sr As New GZipStream(ms, CompressionMode.Decompress)

        byteArray = New Byte(4095) {}
        ' Read is called until the stream is exhausted, so the whole decompressed text is returned.
        Dim outMs As New IO.MemoryStream
        Dim n As Integer = sr.Read(byteArray, 0, byteArray.Length)
        While n > 0
            outMs.Write(byteArray, 0, n)
            n = sr.Read(byteArray, 0, byteArray.Length)
        End While
        byteArray = outMs.ToArray()
        outMs.Dispose()
        ' Each decompressed byte becomes the character with the same code, which undoes the byte
        ' mapping done in Zip before compression.
        Dim msgLength As Integer = byteArray.Length

        Dim sB = New System.Text.StringBuilder(msgLength)
        For i As Integer = 0 To msgLength - 1
            sB.Append(ChrW(byteArray(i)))
        Next

        sr.Close()
        ms.Close()
        sr.Dispose()
        ms.Dispose()
        Return sB.ToString()
    End Function

    ''' <summary>
    ''' FileInfo is returned even when the path does not exist, but reading Length then throws
    ''' FileNotFoundException.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim TheFile As IO.FileInfo
        TheFile = My.Computer.FileSystem.GetFileInfo("E:\GST\TSS GST\bin\Debug\BRARIMEX.exe")
        MsgBox("The file's full name is " & TheFile.FullName & ".")
        MsgBox("Last access time is " & TheFile.LastAccessTime & ".")
        MsgBox("The length is " & TheFile.Length & ".")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim key As String
        Dim value As String
        ' SelectedItem is cast directly, so every item in the combo box must be a KeyValuePair(Of
        ' String, String) or the cast throws InvalidCastException.
        key = DirectCast(ComboBox1.SelectedItem, KeyValuePair(Of String, String)).Key

        value = DirectCast(ComboBox1.SelectedItem, KeyValuePair(Of String, String)).Value

        MessageBox.Show(key & "   " & value)
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim chk As String
        ' Round trip: the source database text is compressed and then restored, so the message box
        ' should show the original text unchanged.
        chk = Zip(txtSourceDB.Text)
        MsgBox(UnZip(chk))
    End Sub

    ''' <summary>
    ''' BarCode chooses whether opening rows are grouped per item, batch and MRP, or per item only.
    ''' GSerialNo adds SerialNo to both the grouping and the inserted columns. Each closing bracket
    ''' in a database name is doubled so the name stays inside its brackets. Each single quote in a
    ''' text value is doubled so it stays inside its SQL string.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim strQuery As String
        Dim clsServer As New clsServerConnect
        Dim clsSrcDB As New clsdbConnect("")
        ' Batch branch: batch fields are filled first, then missing PValue, so the grouped read
        ' sees complete batch keys and values.
        If BarCode = True Then
            'Update BatchId in SH that is C\Note
            strQuery = "UPDATE SH SET SH.[BatchId]=BC.[BatchId],SH.[BatchType]=BC.[BatchType],SH.[BatchCode]=BC.[BatchCode] FROM [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory] SH INNER JOIN [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblBatch] BC ON SH.[ItemID]=BC.[ItemID] WHERE SH.[BatchCode] IS NULL"
            clsServer.ExecuteQuery(strQuery)
            'Update PValue in SH
            strQuery = "UPDATE [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory] SET [PValue]=([QtyIN]-[QtyOut])*([PRate]) WHERE [PValue] IS NULL"
            clsServer.ExecuteQuery(strQuery)
            ' DoEvents lets the form process messages between the long-running queries.
            Application.DoEvents()
            Try
                Dim strSerial As String = ""
                If GSerialNo = True Then
                    strSerial = ",[SerialNo]"
                End If

                strQuery = "SELECT [ItemID],[BatchId],[BatchType],[BatchCode],[MRP]" & strSerial & ",SUM([QtyIN]-[QtyOut]) AS Balance,SUM([FreeQtyIN]-[FreeQtyOut]) AS FreeBalance,AVG(PRate) AS [PRate],AVG(SRate) AS [SRate],AVG(CRate) AS [CRate],SUM([PValue]) AS Value  FROM [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory]  GROUP BY [ItemID],[BatchId],[BatchType],[BatchCode],[MRP]" & strSerial
                Dim ds As DataSet = clsSrcDB.ExcuteSelectQuery(strQuery)
                Application.DoEvents()
                Dim MaxID As Integer
                ' The number read from the destination table is used as the first StockHisId and
                ' is raised by one after each insert, so the inserted rows get consecutive ids.
                MaxID = clsSrcDB.GetMaxID("[StockHisId]", "[" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory]")
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' A row is skipped only when both summed balances are null; a single null
                    ' balance is treated as 0 below.
                    If IsDBNull(dr("Balance")) And IsDBNull(dr("FreeBalance")) = True Then
                        Continue For
                    End If
                    'Qty and FreeQty
                    Dim Qty As Double = 0
                    If IsDBNull(dr("Balance")) = False Then
                        Qty = Val(dr("Balance"))
                    End If
                    Dim FreeQty As Double = 0
                    If IsDBNull(dr("FreeBalance")) = False Then
                        FreeQty = Val(dr("FreeBalance"))
                    End If
                    'Check Negative Stock
                    Dim Q As String = "[QtyIN]"
                    ' A negative balance is written as a positive amount in the out column. For
                    ' example, Balance -5 puts 5 into QtyOut, and Balance 7 puts 7 into QtyIN.
                    If Qty < 0 Then
                        Q = "[QtyOut]"
                    End If
                    Dim FQ As String = "[FreeQtyIN]"
                    If FreeQty < 0 Then
                        FQ = "[FreeQtyOut]"
                    End If
                    Dim strSerialValue As String = ""
                    If GSerialNo = True Then
                        strSerialValue = " ,'" & dr("SerialNo").ToString.Replace("'", "''") & "' "
                    End If
                    ' Val of ToString turns a null rate, MRP or value into 0, and ExpDate is
                    ' written as an empty string.
                    strQuery = "INSERT INTO [" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory]  ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode]" & strSerial & "," & Q & "," & FQ & ",[PRate],[SRate],[CRate],[MRP],[ExpDate],[PValue]) VALUES(" & MaxID & ",'Opening','01-Apr-2025'," & dr("ItemID") & "," & dr("ItemID") & "," & dr("BatchId") & ",'" & dr("BatchType").ToString.Replace("'", "''") & "','" & dr("BatchCode").ToString.Replace("'", "''") & "'" & strSerialValue & "," & Math.Abs(Qty) & "," & Math.Abs(FreeQty) & "," & Val(dr("PRate").ToString) & "," & Val(dr("SRate").ToString) & "," & Val(dr("CRate").ToString) & "," & Val(dr("MRP").ToString) & ",''," & Val(dr("Value").ToString) & ")"
                    clsServer.ExecuteQuery(strQuery)
                    MaxID += 1
                    Application.DoEvents()
                Next
                Application.DoEvents()
            Catch ex As Exception
                ' Only the read and insert loop is covered here. After an error the destination
                ' batch update is skipped, and "Updated" is not shown.
                MsgBox(ex.Message)
                Exit Sub
            End Try
            'Update BatchId in SH that is C\Note
            strQuery = "UPDATE SH SET SH.[BatchId]=BC.[BatchId],SH.[BatchType]=BC.[BatchType],SH.[BatchCode]=BC.[BatchCode] FROM [" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory] SH INNER JOIN [" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblBatch] BC ON SH.[ItemID]=BC.[ItemID] WHERE SH.[BatchCode] IS NULL"
            clsServer.ExecuteQuery(strQuery)
        Else
            'Update PValue in SH
            strQuery = "UPDATE [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory] SET [PValue]=([QtyIN]-[QtyOut])*([PRate]) WHERE [PValue] IS NULL"
            clsServer.ExecuteQuery(strQuery)
            Application.DoEvents()
            Dim MaxID As Integer
            MaxID = clsSrcDB.GetMaxID("[StockHisId]", "[" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory]")
            Dim strSerial As String = ""
            If GSerialNo = True Then
                strSerial = ",[SerialNo]"
            End If
            ' Here MRP is averaged per item instead of being a grouping key, so each item (and
            ' serial number, if enabled) gives one opening row.
            strQuery = "SELECT [ItemID]" & strSerial & ",SUM([QtyIN]-[QtyOut]) AS Balance,SUM([FreeQtyIN]-[FreeQtyOut]) AS FreeBalance,AVG(PRate) AS [PRate],AVG(CRate) AS [CRate],AVG(SRate) AS [SRate],AVG(MRP) AS [MRP],SUM([PValue]) AS Value  FROM [" & Me.txtSourceDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory] GROUP BY [ItemID]" & strSerial
            Dim ds As DataSet = clsSrcDB.ExcuteSelectQuery(strQuery)
            Application.DoEvents()
            For Each dr As DataRow In ds.Tables(0).Rows
                If IsDBNull(dr("Balance")) And IsDBNull(dr("FreeBalance")) = True Then
                    Continue For
                End If
                'Qty and FreeQty
                Dim Qty As Double = 0
                If IsDBNull(dr("Balance")) = False Then
                    Qty = Val(dr("Balance"))
                End If
                Dim FreeQty As Double = 0
                If IsDBNull(dr("FreeBalance")) = False Then
                    FreeQty = Val(dr("FreeBalance"))
                End If
                'Check Negative Stock
                Dim Q As String = "[QtyIN]"
                If Qty < 0 Then
                    Q = "[QtyOut]"
                End If
                Dim FQ As String = "[FreeQtyIN]"
                If FreeQty < 0 Then
                    FQ = "[FreeQtyOut]"
                End If
                Dim strSerialValue As String = ""
                If GSerialNo = True Then
                    strSerialValue = " ,'" & dr("SerialNo").ToString.Replace("'", "''") & "' "
                End If
                ' Unlike the batch branch, rows whose balances add up to zero are skipped. For
                ' example, Qty 3 and FreeQty -3 give no insert, and MaxID is not raised for them.
                If Qty + FreeQty = 0 Then
                    Continue For
                End If
                ' A null average or sum is written as 0, and any other value is added to the SQL
                ' as its string form.
                strQuery = "INSERT INTO [" & Me.txtDestDB.Text.Replace("]", "]]") & "].[dbo].[tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID]" & strSerial & "," & Q & "," & FQ & ",[PRate],[SRate],[CRate],[MRP],[PValue]) VALUES(" & MaxID & ",'Opening','01-Apr-2025'," & dr("ItemID") & "," & dr("ItemID") & strSerialValue & "," & Math.Abs(Qty) & "," & Math.Abs(FreeQty) & "," & If(IsDBNull(dr("PRate")), 0, dr("PRate")) & "," & If(IsDBNull(dr("SRate")), 0, dr("SRate")) & "," & If(IsDBNull(dr("CRate")), 0, dr("CRate")) & "," & If(IsDBNull(dr("MRP")), 0, dr("MRP")) & "," & If(IsDBNull(dr("Value")), 0, dr("Value")) & ")"
                clsServer.ExecuteQuery(strQuery)
                MaxID += 1
                Application.DoEvents()
            Next
        End If
        ' Shown when either branch finishes, including when the grouped read returns no rows.
        MsgBox("Updated")
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

    End Sub
End Class
