' Builds a new financial-year company. It restores a template database under a new name, carries
' master tables, opening stock and ledger opening balances over from the current company's
' database, and optionally copies transactions dated on or after a split date. Apply drives the
' sequence: duplicate-code check, CreateNewDB, UpdateDB, MigrateData, SplitData when split is
' ticked, registration in tblCompany, then a copy of the company's Resources folder. Once bError
' is set, the later steps up to registration are skipped, but a database that was already created
' stays in place. MigrateData and SplitData share the split date, so opening balances stop where
' copied transactions begin.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class frmEOY

    ''' <summary>
    ''' Centres the form inside frmMain's current size, shifted by fixed offsets, and does so every
    ''' time the form's own size changes.
    ''' </summary>
    Private Sub frmEOY_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 10
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42
    End Sub
    'Short Cut Keys
    Private Sub frmEOY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F2 only runs Apply while btnApply is enabled, and Apply disables that button while it
        ' works, so the key cannot start a second run part-way through.
        If e.KeyCode = Keys.F2 AndAlso btnApply.Enabled Then
            Call Apply(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole year-end process. Failures inside the steps are collected in bError, so the
    ''' user gets a completed or not-completed message. An exception thrown from Apply's own code
    ''' lands in the outer Catch, which restores the cursor and buttons and shows the exception text
    ''' instead.
    ''' </summary>
    Private Sub Apply(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim bError As Boolean
        Try
            Dim db As New clsdbConnect("TSGSETUP")
            ' Stops before anything is created if the new code already exists in the setup
            ' database's company list; the code is quoted with doubled apostrophes so it can sit
            ' inside the SQL literal.
            If db.isDuplicate("SELECT COUNT(*) FROM [tblCompany] WHERE [CompanyCode]='" & txtNewCompanyCode.Text.Replace("'", "''") & "'") Then
                MsgBox("Company Code already used try another one", MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim g_code, SourceDB, sql As String
            ' Database names are the same fixed prefix followed by the company code, so the new
            ' and current databases differ only in their code part; CreateNewDB builds the same
            ' new name from the same text box.
            g_code = "BRARIMEX" & txtNewCompanyCode.Text
            SourceDB = "BRARIMEX" & GCompanyCode

            Me.Cursor = Cursors.WaitCursor
            btnApply.Enabled = False
            ' A False return here means no usable new database, so the buttons are restored and
            ' the run ends before any data is touched.
            If CreateNewDB(g_code) = False Then
                Me.Cursor = Cursors.Arrow
                btnApply.Enabled = True
                MsgBox("Database creation Problem", MsgBoxStyle.Information)
                Exit Sub
            End If
            'Compare / Update Database

            UpdateDB(False, g_code, False)

            ' MigrateData reports its own error message; a False result blocks both the split copy
            ' and the company registration below.
            If MigrateData(SourceDB, g_code) = False Then
                bError = True
            End If

            ' SplitData only runs after a successful migration, because it appends transactions
            ' onto the opening balances MigrateData has just written.
            If chkSplitData.Checked And bError = False Then
                If SplitData(SourceDB, g_code) = False Then
                    bError = True
                End If
            End If

            'Add New Record to Company Record
            If bError = False Then
                ' The company row is added last, so a company only appears in the list when every
                ' earlier step succeeded; zero affected rows counts as a failure.
                db = New clsdbConnect("TSGSETUP")
                sql = "INSERT INTO [tblCompany]([CompanyCode],[CompanyName],[Lock],[Active]) VALUES('" & txtNewCompanyCode.Text.Replace("'", "''") & "','" & txtCompanyName.Text.Replace("'", "''") & "','False','True')"
                If db.ExecuteQuery(sql) = 0 Then
                    bError = True
                End If
            End If
            Dim srcPath, DestPath As String
            Try
                DestPath = Application.StartupPath & "\Resources\" & txtNewCompanyCode.Text
                srcPath = Application.StartupPath & "\Resources\" & GCompanyCode
                ' The folder is copied only when the current company has one and the new code has
                ' none yet, so a rerun never overwrites files already in the new folder.
                If System.IO.Directory.Exists(srcPath) Then
                    If Not System.IO.Directory.Exists(DestPath) Then
                        My.Computer.FileSystem.CopyDirectory(srcPath, DestPath)
                    End If
                End If
            Catch ex As Exception

            End Try

            If bError = False Then
                Me.Cursor = Cursors.Arrow
                MsgBox("End of year completed")
                btnApply.Enabled = True
                btnClose.Enabled = True
            Else
                Me.Cursor = Cursors.Arrow
                MsgBox("End of year not completed", MsgBoxStyle.Information)
                btnApply.Enabled = True
                btnClose.Enabled = True
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            btnApply.Enabled = True
            btnClose.Enabled = True
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket inside it, so "a]b" becomes
    ''' "[a]]b]" and cannot end the identifier early.
    ''' </summary>
    Private Shared Function QuoteIdentifier(ByVal name As String) As String
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Produces the new database from a template backup. It restores the backup as TSGTEMP, points
    ''' its files at the new names, takes it offline so the files can be renamed on disk, brings it
    ''' back online, and then renames the logical files and the database itself. Any exception along
    ''' the way, such as File.Move failing on an existing file, returns False.
    ''' </summary>
    Public Function CreateNewDB(ByVal DestDB As String) As Boolean
        Try
            Dim g_code, MDFFILE, LDFFILE, BackupFile As String
            g_code = "BRARIMEX" & txtNewCompanyCode.Text
            MDFFILE = "C:\TSDATA\SQLData\" & "TSGTEMP.mdf"
            LDFFILE = "C:\TSDATA\SQLData\" & "TSGTEMP_log.ldf"
            ' The temp folder must exist before the backup can be copied into it.
            If System.IO.Directory.Exists("C:\TSDATA\Temp") = False Then
                System.IO.Directory.CreateDirectory("C:\TSDATA\Temp")
            End If
            BackupFile = "C:\TSDATA\Temp\TSGTEMP.BAK"
            ' File.Copy without overwrite throws when the target exists, so a backup left by an
            ' earlier run is deleted first.
            If System.IO.File.Exists(BackupFile) Then
                System.IO.File.Delete(BackupFile)
            End If
            Dim srcFilePath As String
            srcFilePath = Application.StartupPath & "\Resources\TSGTEMP.BAK"
            If System.IO.File.Exists(srcFilePath) Then
                System.IO.File.Copy(srcFilePath, BackupFile)
            End If

            Dim db As New clsServerConnect()
            Dim sql As String
            ' REPLACE lets the restore overwrite a TSGTEMP database left behind by an earlier run,
            ' and the MOVE clauses put the template's two logical files at fixed paths that the
            ' later File.Move calls expect.
            sql = "RESTORE DATABASE [TSGTEMP] FROM DISK = '" & BackupFile & "' WITH RECOVERY, MOVE 'TSGTEMP' TO '" & MDFFILE & "', MOVE 'TSGTEMP_log' TO '" & LDFFILE & "', REPLACE"
            db.ExecuteQuery(sql)

            ' MODIFY FILE only records the new physical path in the catalog; the server uses it
            ' the next time the database comes online, which is why the files are renamed on disk
            ' while it is offline.
            sql = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = 'TSGTEMP', FILENAME = 'C:\TSDATA\SQLData\" & g_code.Replace("'", "''") & ".mdf')"
            db.ExecuteQuery(sql)

            sql = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = 'TSGTEMP_log', FILENAME = 'C:\TSDATA\SQLData\" & g_code.Replace("'", "''") & "_log.ldf')"
            db.ExecuteQuery(sql)

            ' Going offline with ROLLBACK IMMEDIATE ends open connections and releases the
            ' server's hold on the data and log files, so File.Move below can rename them.
            sql = "ALTER DATABASE [TSGTEMP] SET OFFLINE WITH ROLLBACK IMMEDIATE"
            db.ExecuteQuery(sql)

            Dim SourcePath As String
            Dim DestPath As String
            SourcePath = "C:\TSDATA\SQLData\TSGTEMP.mdf"
            ' With a new code of "ABC_2024_2025" the files become
            ' C:\TSDATA\SQLData\BRARIMEXABC_2024_2025.mdf and BRARIMEXABC_2024_2025_log.ldf. The
            ' rename fails if files with those names already exist.
            DestPath = "C:\TSDATA\SQLData\" & g_code & ".mdf"
            ' Renames the data file on disk to the path already recorded by the earlier MODIFY
            ' FILE, so the database can find it when it comes back online.
            IO.File.Move(SourcePath, DestPath)
            SourcePath = "C:\TSDATA\SQLData\TSGTEMP_log.ldf"
            DestPath = "C:\TSDATA\SQLData\" & g_code & "_log.ldf"
            IO.File.Move(SourcePath, DestPath)
            ' Online is only possible now because both files sit at the paths the catalog was
            ' given.
            sql = "ALTER DATABASE [TSGTEMP] SET ONLINE"
            db.ExecuteQuery(sql)
            ' Logical file names and the database name are set through QuoteIdentifier, so a code
            ' containing "]" still forms a valid bracketed name.
            sql = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = TSGTEMP, NEWNAME = " & QuoteIdentifier(g_code) & ")"
            db.ExecuteQuery(sql)
            sql = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = TSGTEMP_log, NEWNAME = " & QuoteIdentifier(g_code & "_log") & ")"
            db.ExecuteQuery(sql)
            sql = "ALTER DATABASE [TSGTEMP] MODIFY NAME = " & QuoteIdentifier(g_code)
            db.ExecuteQuery(sql)
            Application.DoEvents()
            db.CloseConnection()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies master data into the new database and writes opening stock and opening ledger
    ''' balances computed from the source up to EndDate. Most tables are emptied and refilled with
    ''' SELECT *, which relies on both databases having the same column order; UpdateDB runs on the
    ''' new database beforehand. Any exception shows its message, hides the progress bars and
    ''' returns False.
    ''' </summary>
    Public Function MigrateData(ByVal SourceDB As String, ByVal DestDB As String) As Boolean
        Try
            Dim db As New clsServerConnect()
            Dim EndDate As DateTime = FyEndDate
            ' The names are wrapped in brackets in every statement below, so closing brackets are
            ' doubled first; the same rule as QuoteIdentifier, without the outer brackets.
            DestDB = DestDB.Replace("]", "]]")
            SourceDB = SourceDB.Replace("]", "]]")

            ' With a split, balances stop at the last second before the split day: a split date at
            ' midnight of day D gives D-1 at 23:59:59, while SplitData copies rows dated D onward,
            ' so no row is counted twice.
            If chkSplitData.Checked Then
                EndDate = dtpSplitDate.Value.Date
                EndDate = EndDate.AddDays(-1)
                EndDate = EndDate.AddHours(23)
                EndDate = EndDate.AddMinutes(59)
                EndDate = EndDate.AddSeconds(59)
            End If

            Dim sql As String


            pbar.Value = 0
            pbar.Maximum = 18
            pbar.Visible = True
            btnApply.Enabled = False
            btnClose.Enabled = False
            ' Each master table is cleared before the copy, so template rows or rows from a rerun
            ' cannot clash with the copied rows.
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblUserGroup]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblUserGroup] SELECT * FROM [" & SourceDB & "].[dbo].[tblUserGroup] ORDER BY [UserGroupId]"
            db.ExecuteQuery(sql)
            'Migrate User
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblUser]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblUser] SELECT * FROM  [" & SourceDB & "].[dbo].[tblUser] ORDER BY [UserId]"
            db.ExecuteQuery(sql)
            'Migrate Account Group
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblAccountGroup]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccountGroup] SELECT * FROM [" & SourceDB & "].[dbo].[tblAccountGroup]"
            db.ExecuteQuery(sql)
            'Migrate Categories
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblCategories]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblCategories] SELECT * FROM [" & SourceDB & "].[dbo].[tblCategories]"
            db.ExecuteQuery(sql)
            'HSN
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblHSN]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblHSN] SELECT *  FROM [" & SourceDB & "].[dbo].[tblHSN]"
            db.ExecuteQuery(sql)

            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblHSNDetails]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblHSNDetails] SELECT *  FROM [" & SourceDB & "].[dbo].[tblHSNDetails]"
            db.ExecuteQuery(sql)
            'Items & Prices
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblItemMaster]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblItemMaster] SELECT *  FROM [" & SourceDB & "].[dbo].[tblItemMaster]"
            db.ExecuteQuery(sql)
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblSerialNo]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblSerialNo] SELECT *  FROM [" & SourceDB & "].[dbo].[tblSerialNo]"
            db.ExecuteQuery(sql)
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblPriceList]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblPriceList] SELECT *  FROM [" & SourceDB & "].[dbo].[tblPriceList]"
            db.ExecuteQuery(sql)
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblPriceListDetail]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblPriceListDetail] SELECT *  FROM [" & SourceDB & "].[dbo].[tblPriceListDetail]"
            db.ExecuteQuery(sql)

            pbar.Value = pbar.Value + 1
            Application.DoEvents()
            Dim dbRead As New clsdbConnect("")

            ' When BarCode is set, opening stock is kept per batch and MRP; otherwise it is kept
            ' per item only.
            If BarCode Then
                sql = "DELETE FROM [" & DestDB & "].[dbo].[tblBatch]"
                db.ExecuteQuery(sql)
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblBatch] SELECT *  FROM [" & SourceDB & "].[dbo].[tblBatch]"
                db.ExecuteQuery(sql)
                '************* Update Batch ID in Stock History as older StockHistory does not contains Batch Detail*************************
                sql = "UPDATE SH SET SH.[BatchId]=BC.[BatchId],SH.[BatchType]=BC.[BatchType],SH.[BatchCode]=BC.[BatchCode] FROM [" & SourceDB & "].[dbo].[tblStockHistory] SH INNER JOIN [" & SourceDB & "].[dbo].[tblBatch] BC ON SH.[ItemID]=BC.[ItemID] WHERE SH.[BatchCode] IS NULL"
                ' Fills batch details into source stock rows that have no BatchCode, matching on
                ' ItemID alone, so the grouping below can see the batch of those rows; this writes
                ' to the source database, not the new one.
                db.ExecuteQuery(sql)

                ' Rows with no stored value get quantity balance times purchase rate, so
                ' SUM([PValue]) below includes them: QtyIN 10, QtyOut 4 and PRate 5 give 30.
                sql = "UPDATE [" & SourceDB & "].[dbo].[tblStockHistory] SET [PValue]=([QtyIN]-[QtyOut])*([PRate]) WHERE [PValue] IS NULL"
                db.ExecuteQuery(sql)
                Application.DoEvents()
                Try
                    Dim ds As DataSet
                    Dim maxStockid As Integer
                    Dim strSerialNo As String
                    strSerialNo = ""
                    If GSerialNo Then
                        strSerialNo = ",[SerialNo]"
                    End If
                    ' One result row per item, batch, MRP and serial number when GSerialNo is set,
                    ' covering all stock moves up to EndDate; the date uses an invariant yyyyMMdd
                    ' format that the server reads the same whatever the regional settings.
                    sql = "SELECT [ItemID],[BatchId],[BatchType],[BatchCode],[MRP]" & strSerialNo & ",SUM([QtyIN]-[QtyOut]) AS Balance,SUM([FreeQtyIN]-[FreeQtyOut]) AS FreeBalance,AVG(PRate) AS [PRate],AVG(SRate) AS [SRate],AVG(CRate) AS [CRate],SUM([PValue]) AS Value  FROM [" & SourceDB & "].[dbo].[tblStockHistory] WHERE [VchDate]<='" & EndDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "' GROUP BY [ItemID],[BatchId],[BatchType],[BatchCode],[MRP]" & strSerialNo
                    ds = dbRead.ExcuteSelectQuery(sql)
                    Application.DoEvents()

                    pb2.Visible = True
                    pb2.Value = 0
                    pb2.Maximum = ds.Tables(0).Rows.Count
                    ' The first opening row takes the id returned by GetMaxID for the new table,
                    ' and each insert then adds one, so ids run consecutively from that value.
                    maxStockid = dbRead.GetMaxID("[StockHisId]", "[" & DestDB & "].[dbo].[tblStockHistory]")
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' A group is only skipped when both sums are NULL; a single NULL sum is
                        ' treated as zero below.
                        If IsDBNull(dr("Balance")) = False Or IsDBNull(dr("FreeBalance")) = False Then
                            Dim Qty, FreeQty As Double
                            Qty = 0.0
                            If IsDBNull(dr("Balance")) = False Then
                                Qty = Val(dr("Balance"))
                            End If
                            FreeQty = 0.0
                            If IsDBNull(dr("FreeBalance")) = False Then
                                FreeQty = Val(dr("FreeBalance"))
                            End If

                            Dim bInsertRecord As Boolean = True
                            ' With this box ticked, a batch whose total of Qty and FreeQty is zero
                            ' or less gets no opening row: Qty 2 with FreeQty -2 totals 0 and is
                            ' dropped, and the batch is cleaned up in the Else branch.
                            If chkAvoidNegativeBatch.Checked Then
                                If Qty + FreeQty <= 0 Then
                                    bInsertRecord = False
                                End If
                            End If
                            If bInsertRecord Then
                                Dim strQty As String
                                strQty = "[QtyIN]"
                                ' A negative balance goes into the outgoing column as its absolute
                                ' value: Balance -5 writes QtyOut 5, and FreeBalance 3 writes
                                ' FreeQtyIN 3.
                                If Qty < 0 Then
                                    strQty = "[QtyOut]"
                                End If
                                Dim strFreeQty As String
                                strFreeQty = "[FreeQtyIN]"
                                If FreeQty < 0 Then
                                    strFreeQty = "[FreeQtyOut]"
                                End If
                                Dim strSNo As String
                                strSNo = ""
                                If GSerialNo Then
                                    strSNo = " ,'" & dr("SerialNo").ToString.Replace("'", "''") & "' "
                                End If
                                ' The opening row is dated on the new year's start date, uses
                                ' ItemID as its RefId and carries the averaged rates and summed
                                ' value of the group.
                                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblStockHistory]  ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode]" & strSerialNo & "," & strQty & "," & strFreeQty & ",[PRate],[SRate],[CRate],[MRP],[ExpDate],[PValue]) VALUES(" & maxStockid & ",'Opening','" & dtpFyStartDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & dr("ItemID") & "," & dr("ItemID") & "," & dr("BatchId") & ",'" & dr("BatchType").ToString.Replace("'", "''") & "','" & dr("BatchCode").ToString.Replace("'", "''") & "'" & strSNo & "," & Math.Abs(Qty) & "," & Math.Abs(FreeQty) & "," & Val(dr("PRate").ToString) & "," & Val(dr("SRate").ToString) & "," & Val(dr("CRate").ToString) & "," & Val(dr("MRP").ToString) & ",'',"
                                sql = sql & Val(dr("Value").ToString) & ")"
                                db.ExecuteQuery(sql)
                                maxStockid = maxStockid + 1
                                Application.DoEvents()
                            Else
                                ' A dropped batch is removed from the copied batch table unless
                                ' its type is WS; for type MNF the item itself is also removed
                                ' from the new item master.
                                If dr("BatchType").ToString <> "WS" Then
                                    sql = "DELETE FROM [" & DestDB & "].[dbo].[tblBatch] WHERE [BatchCode]='" & dr("BatchCode").ToString.Replace("'", "''") & "'"
                                    db.ExecuteQuery(sql)
                                End If
                                If dr("BatchType").ToString = "MNF" Then
                                    sql = "DELETE FROM [" & DestDB & "].[dbo].[tblItemMaster] WHERE [ItemID]=" & dr("ItemID").ToString
                                    db.ExecuteQuery(sql)
                                End If
                            End If
                        End If
                        pb2.Value = pb2.Value + 1
                    Next
                    Application.DoEvents()
                Catch ex As Exception
                    ' Rethrowing sends any stock error to the outer Catch, so the migration
                    ' reports it and returns False instead of carrying on to ledgers.
                    Throw
                End Try

                ' Same batch back-fill as on the source, run on the new stock table for any rows
                ' still lacking a BatchCode.
                sql = "UPDATE SH SET SH.[BatchId]=BC.[BatchId],SH.[BatchType]=BC.[BatchType],SH.[BatchCode]=BC.[BatchCode] FROM [" & DestDB & "].[dbo].[tblStockHistory] SH INNER JOIN [" & DestDB & "].[dbo].[tblBatch] BC ON SH.[ItemID]=BC.[ItemID] WHERE SH.[BatchCode] IS NULL"
                db.ExecuteQuery(sql)
            Else
                '*************************** Stock History if BarCode Scheme not Enabled *************************************
                sql = "UPDATE [" & SourceDB & "].[dbo].[tblStockHistory] SET [PValue]=([QtyIN]-[QtyOut])*([PRate]) WHERE [PValue] IS NULL"
                db.ExecuteQuery(sql)
                Application.DoEvents()
                Dim ds As DataSet
                Dim maxStockid As Integer
                maxStockid = dbRead.GetMaxID("[StockHisId]", "[" & DestDB & "].[dbo].[tblStockHistory]")
                Dim strSerialNo As String
                strSerialNo = ""
                If GSerialNo Then
                    strSerialNo = ",[SerialNo]"
                End If

                ' Groups by item and serial number only, with MRP averaged instead of grouped,
                ' because no batch detail is kept in this mode.
                sql = "SELECT [ItemID]" & strSerialNo & ",SUM([QtyIN]-[QtyOut]) AS Balance,SUM([FreeQtyIN]-[FreeQtyOut]) AS FreeBalance,AVG(PRate) AS [PRate],AVG(CRate) AS [CRate],AVG(SRate) AS [SRate],AVG(MRP) AS [MRP],SUM([PValue]) AS Value  FROM [" & SourceDB & "].[dbo].[tblStockHistory] WHERE [VchDate]<='" & EndDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "' GROUP BY [ItemID]" & strSerialNo
                ds = dbRead.ExcuteSelectQuery(sql)
                Application.DoEvents()

                pb2.Visible = True
                pb2.Value = 0
                pb2.Maximum = ds.Tables(0).Rows.Count

                For Each dr As DataRow In ds.Tables(0).Rows
                    If IsDBNull(dr("Balance")) = False Or IsDBNull(dr("FreeBalance")) = False Then
                        Dim Qty, FreeQty As Double
                        Qty = 0.0
                        If IsDBNull(dr("Balance")) = False Then
                            Qty = Val(dr("Balance"))
                        End If
                        FreeQty = 0.0
                        If IsDBNull(dr("FreeBalance")) = False Then
                            FreeQty = Val(dr("FreeBalance"))
                        End If

                        Dim strQty As String
                        strQty = "[QtyIN]"
                        If Qty < 0 Then
                            strQty = "[QtyOut]"
                        End If
                        Dim strFreeQty As String
                        strFreeQty = "[FreeQtyIN]"
                        If FreeQty < 0 Then
                            strFreeQty = "[FreeQtyOut]"
                        End If
                        Dim strSNo As String
                        strSNo = ""
                        If GSerialNo Then
                            strSNo = " ,'" & dr("SerialNo").ToString.Replace("'", "''") & "' "
                        End If
                        ' Only a non-zero total makes an opening row: Qty 5 with FreeQty -5 gives
                        ' none. NULL rates and value are written as 0.
                        If Qty + FreeQty <> 0 Then
                            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID]" & strSerialNo & "," & strQty & "," & strFreeQty & ",[PRate],[SRate],[CRate],[MRP],[PValue]) VALUES(" & maxStockid & ",'Opening','" & dtpFyStartDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & dr("ItemID") & "," & dr("ItemID") & strSNo & "," & Math.Abs(Qty) & "," & Math.Abs(FreeQty) & "," & If(IsDBNull(dr("PRate")), 0, dr("PRate")) & "," & If(IsDBNull(dr("SRate")), 0, dr("SRate")) & "," & If(IsDBNull(dr("CRate")), 0, dr("CRate")) & "," & If(IsDBNull(dr("MRP")), 0, dr("MRP")) & "," & If(IsDBNull(dr("Value")), 0, dr("Value")) & ")"
                            db.ExecuteQuery(sql)
                            maxStockid = maxStockid + 1
                            Application.DoEvents()
                        End If
                    End If
                    pb2.Value = pb2.Value + 1
                Next

            End If
            pb2.Visible = False
            'Migrate Employee
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblEmployeeMaster]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblEmployeeMaster] SELECT * FROM [" & SourceDB & "].[dbo].[tblEmployeeMaster]"
            db.ExecuteQuery(sql)
            'Migrate Ledger
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblLedger]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblLedger] SELECT * FROM [" & SourceDB & "].[dbo].[tblLedger] ORDER BY [LedgerID]"
            db.ExecuteQuery(sql)


            pbar.Value = pbar.Value + 1
            ' Reads the source ledger list so each ledger's closing balance can be turned into an
            ' opening entry in the new year.
            sql = "SELECT [LedgerID],[Type],[AccountGroupID] FROM [" & SourceDB & "].[dbo].[tblLedger] ORDER BY [LedgerID]"
            Dim dsl As DataSet
            dsl = dbRead.ExcuteSelectQuery(sql)
            Application.DoEvents()

            pb2.Visible = True
            pb2.Value = 0
            pb2.Maximum = dsl.Tables(0).Rows.Count

            Dim MaxID As Integer
            ' Account ids continue from GetMaxID on the new accounts table; each ledger with a
            ' balance uses two ids.
            MaxID = dbRead.GetMaxID("[AccountID]", "[" & DestDB & "].[dbo].[tblAccounts]")
            For Each dr As DataRow In dsl.Tables(0).Rows
                ' A failure on one ledger shows its message and moves on to the next; the progress
                ' step for that ledger is not advanced.
                Try
                    If IsDBNull(dr("Type")) = False Then
                        ' Balance is debits minus credits for rows where the ledger is the debit
                        ' side, up to EndDate; ledgers with NULL Type are not balanced at all.
                        sql = "SELECT SUM([AmountD])- SUM([AmountC]) AS Balance FROM [" & SourceDB & "].[dbo].[tblAccounts] WHERE [DrLID]=" & dr("LedgerID").ToString & " AND [TrDate]<='" & EndDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                        Dim BalanceDs As DataSet
                        BalanceDs = dbRead.ExcuteSelectQuery(sql)
                        For Each rw As DataRow In BalanceDs.Tables(0).Rows
                            If IsDBNull(rw("Balance")) = False Then
                                If Val(rw("Balance")) <> 0 Then
                                    Dim LgID, BsID As Integer
                                    LgID = dr("LedgerID")
                                    BsID = 1
                                    Dim CnID As Integer
                                    CnID = 0
                                    ' The Set column is 1 on the debit entry only for ledger 3 and
                                    ' 0 for every other ledger.
                                    Select Case LgID
                                        Case 3
                                            CnID = 1
                                    End Select
                                    'Move Dr Opening Balance
                                    sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[AmountD],[VchId],[Set],[SalesManID],[Narration]) VALUES(" & MaxID & ",'','OpeningBalance','" & dtpFyStartDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & LgID & ",'Dr'," & BsID & ",'Opening Balance'," & Val(rw("Balance")) & "," & LgID & "," & CnID & "," & "1" & ",'')"
                                    ' Inserts the debit half with the ledger on the debit side and
                                    ' ledger 1 as the credit side. A balance of 250 writes AmountD
                                    ' 250, and a negative balance is written negative as it
                                    ' stands.
                                    db.ExecuteQuery(sql)
                                    MaxID = MaxID + 1
                                    'Move Cr Opening Balance
                                    sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccounts] ([AccountID],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[AmountC],[VchId],[Set],[SalesManID],[Narration]) VALUES(" & MaxID & ",'','OpeningBalance','" & dtpFyStartDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & BsID & ",'Cr'," & LgID & ",'Opening Balance'," & Val(rw("Balance")) & "," & LgID & "," & 0 & "," & "1" & ",'')"
                                    ' Inserts the matching credit half with the sides swapped and
                                    ' AmountC equal to the same balance, so the pair always nets
                                    ' to zero; MaxID has now moved on by two.
                                    db.ExecuteQuery(sql)
                                    MaxID = MaxID + 1

                                    Application.DoEvents()

                                    ' Ledgers in account group 10 keep the balance's sign in
                                    ' OpBalance; all others store it negated, so a balance of 250
                                    ' becomes -250.
                                    If Val(dr("AccountGroupID")) = 10 Then
                                        sql = "UPDATE [" & DestDB & "].[dbo].[tblLedger]" & " SET [OpBalance] =" & Val(rw("Balance")) & " WHERE [LedgerID] = " & LgID
                                    Else
                                        sql = "UPDATE [" & DestDB & "].[dbo].[tblLedger]" & " SET [OpBalance] =" & -Val(rw("Balance")) & " WHERE [LedgerID] = " & LgID
                                    End If
                                    db.ExecuteQuery(sql)
                                End If
                            End If
                        Next
                    End If
                    Application.DoEvents()
                    pb2.Value = pb2.Value + 1
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Next

            pb2.Visible = False
            'Migrate Mnf
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblMnf]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblMnf] SELECT * FROM [" & SourceDB & "].[dbo].[tblMnf]"
            db.ExecuteQuery(sql)
            'Migrate Setting
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblSettings]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblSettings] SELECT * FROM [" & SourceDB & "].[dbo].[tblSettings]"
            db.ExecuteQuery(sql)
            'Migrate User Permission
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblUserPermissions]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblUserPermissions] SELECT * FROM [" & SourceDB & "].[dbo].[tblUserPermissions]"
            db.ExecuteQuery(sql)

            pbar.Value = pbar.Value + 1
            ' Unlike the other tables, the company master rows are added without clearing the
            ' destination first.
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblCompanyMaster] SELECT * FROM [" & SourceDB & "].[dbo].[tblCompanyMaster]"
            db.ExecuteQuery(sql)

            ' The UPDATE has no WHERE, so every company master row in the new database gets the
            ' new code, the new year's dates, the old code as EOFCompanyCode and EOFCompany set to
            ' True.
            sql = "UPDATE [" & DestDB & "].[dbo].[tblCompanyMaster] SET [CompanyCode] ='" & txtNewCompanyCode.Text.Replace("'", "''") & "',[FyStartDate]='" & dtpFyStartDate.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',[FyEndDate]='" & dtpFyEndDate.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',[EOFCompanyCode]='" & txtCompanyCode.Text.Replace("'", "''") & "',[EOFCompany]='True'"
            db.ExecuteQuery(sql)
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblArea]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblArea] SELECT * FROM [" & SourceDB & "].[dbo].[tblArea]"
            db.ExecuteQuery(sql)
            pbar.Value = pbar.Value + 1
            sql = "DELETE FROM [" & DestDB & "].[dbo].[tblPrintScheme]"
            db.ExecuteQuery(sql)
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblPrintScheme] SELECT * FROM [" & SourceDB & "].[dbo].[tblPrintScheme]"
            db.ExecuteQuery(sql)

            pbar.Value = pbar.Value + 1
            pbar.Visible = False
            '********************************************************************************************************************************
            Return True
        Catch ex As Exception
            ' Buttons stay disabled here; Apply re-enables them after it sees the False result.
            MsgBox(ex.Message)
            pbar.Visible = False
            pb2.Visible = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies transaction rows dated on or after the split date into the new database: headers
    ''' first, then their details one header id at a time, then stock history, vouchers, journals
    ''' and ledger entries. The unqualified source tables are read through the database that the
    ''' clsdbConnect("") connection opens. Any exception shows its message and returns False with
    ''' the buttons left disabled for Apply to restore.
    ''' </summary>
    Public Function SplitData(ByVal SourceDB As String, ByVal DestDB As String) As Boolean
        Try
            Dim dbRead As New clsdbConnect("")
            Dim sql As String
            Dim d As DataRow
            Dim dt As DataTable
            ' Formatted as a plain yyyyMMdd date, so the comparisons below start at midnight of
            ' the split day, exactly one second after MigrateData's EndDate.
            Dim SplitDate As String = dtpSplitDate.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
            DestDB = DestDB.Replace("]", "]]")
            pb2.Value = 0
            pb2.Maximum = 15
            pb2.Visible = True
            btnApply.Enabled = False
            btnClose.Enabled = False
            '************************************************** Specific Data to be migrated **************************************************************
            sql = ""
            'Sales Master
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblSales] SELECT * FROM [tblSales] WHERE [InvDate]>='" & SplitDate & "' ORDER BY [tblSales].[InvId]"
            ' Headers are selected again with the same date filter, so the detail copies only take
            ' rows whose header was copied.
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1
            sql = "SELECT [InvId] FROM [tblSales] WHERE [InvDate]>='" & SplitDate & "' ORDER BY [tblSales].[InvId]"
            dt = dbRead.GetDataTable(sql, False)
            pb2.Value = pb2.Value + 1

            ' Issues one INSERT per copied invoice; detail rows of earlier invoices stay behind.
            For Each d In dt.Rows
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblSalesDetails] SELECT * FROM [tblSalesDetails] WHERE [tblSalesDetails].[InvId]=" & d("InvID").ToString
                dbRead.ExecuteQuery(sql)
            Next
            pb2.Value = pb2.Value + 1
            'Purchase
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblPurchase] SELECT * FROM [tblPurchase] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [tblPurchase].[VchId]"
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1

            sql = "SELECT [VchID] FROM [tblPurchase] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [tblPurchase].[VchId]"
            dt = dbRead.GetDataTable(sql, False)
            pb2.Value = pb2.Value + 1
            For Each d In dt.Rows
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblPurchaseDetails] SELECT * FROM [tblPurchaseDetails] WHERE  [tblPurchaseDetails].[VchID]=" & d("VchID").ToString
                dbRead.ExecuteQuery(sql)
            Next
            pb2.Value = pb2.Value + 1
            'Stock Journal
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblStockJournal] SELECT *  FROM [tblStockJournal] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [tblStockJournal].[VchId]"
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1
            sql = "SELECT [VchID]  FROM [tblStockJournal] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [tblStockJournal].[VchId]"
            dt = dbRead.GetDataTable(sql, False)
            For Each d In dt.Rows
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblStockJournalDetails] SELECT *  FROM [tblStockJournalDetails] WHERE [tblStockJournalDetails].[VchId]=" & d("VchID").ToString
                dbRead.ExecuteQuery(sql)
            Next
            pb2.Value = pb2.Value + 1
            'Stock History
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblStockHistory] SELECT *  FROM [tblStockHistory] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [StockHisId]"
            ' Stock moves from the split date are appended after the opening rows that MigrateData
            ' wrote for the period before it.
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1
            'Accounts Voucher
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccountsVoucher] SELECT *  FROM [tblAccountsVoucher] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [VchId]"
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1
            sql = "SELECT [VchID]  FROM [tblAccountsVoucher] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [VchId]"
            dt = dbRead.GetDataTable(sql, False)
            pb2.Value = pb2.Value + 1
            For Each d In dt.Rows
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccountsVoucherDetails] SELECT *  FROM [tblAccountsVoucherDetails] WHERE [tblAccountsVoucherDetails].[VchId]=" & d("VchID").ToString
                dbRead.ExecuteQuery(sql)
            Next
            pb2.Value = pb2.Value + 1
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblJournal] SELECT *  FROM [tblJournal] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [VchId]"
            dbRead.ExecuteQuery(sql)
            sql = "SELECT [VchID]  FROM [tblJournal] WHERE [VchDate]>='" & SplitDate & "' ORDER BY [VchId]"
            dt = dbRead.GetDataTable(sql, False)
            For Each d In dt.Rows
                sql = "INSERT INTO [" & DestDB & "].[dbo].[tblJournalDetails] SELECT *  FROM [tblJournalDetails] WHERE [tblJournalDetails].[VchId]=" & d("VchID").ToString
                dbRead.ExecuteQuery(sql)
            Next
            pb2.Value = pb2.Value + 1
            'Ledger Vouchers
            sql = "INSERT INTO [" & DestDB & "].[dbo].[tblAccounts] SELECT *  FROM [tblAccounts] WHERE [TrDate]>='" & SplitDate & "' ORDER BY [AccountID]"
            ' Ledger entries from the split date are appended after the opening balance pairs
            ' written by MigrateData.
            dbRead.ExecuteQuery(sql)
            pb2.Value = pb2.Value + 1

            pb2.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message)
            pb2.Visible = False
            Return False
        End Try
        ' Reached only on success; the progress bar is hidden and both buttons become usable
        ' again.
        pb2.Visible = False
        btnApply.Enabled = True
        btnClose.Enabled = True
        Return True
    End Function

    ''' <summary>
    ''' Shows the current company's code, name and year dates, and proposes a new year running from
    ''' April of the current year to March of the next.
    ''' </summary>
    Private Sub frmEOY_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCompanyCode.Text = GCompanyCode
        txtCompanyName.Text = GCompanyName
        txtFySDate.Text = FyStartDate.ToString("dd-MMM-yyyy")
        txtFyEDate.Text = FyEndDate.ToString("dd-MMM-yyyy")

        dtpFyStartDate.Value = System.DateTime.ParseExact("01-Apr-" & Now.Year, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        dtpFyEndDate.Value = System.DateTime.ParseExact("31-Mar-" & Now.Year + 1, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Dim ar() As String
        ' The proposed code keeps the part of the current code before the first underscore and
        ' appends the two years: "ABC_X" becomes "ABC_" plus the start year, an underscore and the
        ' end year. A code without an underscore is kept whole.
        ar = GCompanyCode.Split("_")
        txtNewCompanyCode.Text = ar(0) & "_" & dtpFyStartDate.Value.Year.ToString & "_" & dtpFyEndDate.Value.Year.ToString

        dtpSplitDate.Value = System.DateTime.ParseExact("01-Apr-" & Now.Year, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        ' The negative-batch option only matters in the batch-based stock path, so it is shown
        ' only when BarCode is set.
        chkAvoidNegativeBatch.Visible = BarCode
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkSplitData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSplitData.CheckedChanged
        ' The split date can only be edited while splitting is ticked; MigrateData and SplitData
        ' read it only in that case.
        dtpSplitDate.Enabled = IIf(chkSplitData.Checked, True, False)
    End Sub


End Class
