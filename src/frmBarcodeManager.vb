' Lets a user maintain item batches and serial numbers held in an OLE DB database. It can rename a
' batch code and carry the new code into the item master and transaction tables, edit a batch's
' rates, active flag and expiry, and delete batches or serial numbers that have no stock history.
' Loading the form posts AccessControl back to the UI thread, which binds three item combos to the
' active rows of mdlMain.dtIM with a "<Item Code>" placeholder at index 0. Choosing an item fills
' the batch combo or a deletion list, and the button handlers read those selections back by
' casting the selected items. The placeholder text is the guard that keeps those casts from
' running before a real item or batch is chosen.
Imports System.Data.OleDb
Imports BarcodeLib

Public Class frmBarcodeManager

    ''' <summary>
    ''' Database helper through which this form's queries and statements run.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Dim dtItem As DataTable = New DataTable
    Dim iLoad As Boolean

    Private Sub frmBarCodeManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The combos are not filled here; bw_DoWork posts AccessControl back to the form, so
            ' they are bound after Load returns.
            bw.RunWorkerAsync()

            lvDel.Items.Clear()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cboItemCode1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemCode.SelectedIndexChanged

        Dim ItemId As Integer
        ' The placeholder is a KeyValuePair like the real entries, but it is detected by its text
        ' so that key "0" is never queried and the name box is cleared.
        If cboItemCode.Text = "<Item Code>" Then
            ItemId = 0
            txtItemName.Text = ""
        Else
            ' SelectedItem is a KeyValuePair because AccessControl binds the combo to a
            ' dictionary; the string key converts implicitly, so "15" becomes 15.
            ItemId = CType(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key
            Dim dt As DataTable = obj.GetDataTable("SELECT [ItemName] FROM [tblItemMaster] WHERE [ItemID]=" & ItemId, False)
            ' If several rows came back the last name would stay; with none, the box keeps its
            ' earlier text.
            For Each DataRow As DataRow In dt.Rows
                txtItemName.Text = DataRow("ItemName").ToString
            Next
            mdlMain.FillItemData(cboBatchCode, "SELECT [BatchId],[BatchCode] FROM [tblBatch] WHERE [ItemID]=" & ItemId, False)
            ' The string placeholder sits at index 0 ahead of the filled entries; selecting it
            ' fires cboBatchCode1_SelectedIndexChanged, which resets the rate fields and stops
            ' there.
            cboBatchCode.Items.Insert(0, "<Batch Code>")
            cboBatchCode.SelectedIndex = 0
        End If

    End Sub

    Private Sub cboItemCode2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboItemCodeDel.SelectedIndexChanged

        Dim ItemId As Integer
        If cboItemCodeDel.Text = "<Item Code>" Then
            ItemId = 0
        Else
            ItemId = CType(cboItemCodeDel.SelectedItem, KeyValuePair(Of String, String)).Key
            ' Choosing the placeholder leaves lvDel as it is; only a real item reloads it.
            LoadBatchList(ItemId)
        End If
    End Sub

    Private Sub SF_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        SetFocus(e)
    End Sub

    Private Sub frmBarCodeManager_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centres the form on frmMain's size with fixed offsets; for a main width of 1000 and a
        ' form width of 400, Left = 500 - 200 - 7 = 293.
        Me.Left = (frmMain.Size.Width / 2) - (Size.Width / 2) - 7
        Me.Top = (frmMain.Size.Height / 2) - (Size.Height / 2) - 42
    End Sub

    Private Sub frmBarCodeManager_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

        Catch Ex As Exception
            MessageBox.Show(Ex.Message)
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Try
            Dim Error_Found As Boolean
            Dim Success As Boolean
            ' In each row, Text holds BatchId and SubItems(1) holds BatchCode, as LoadBatchList
            ' builds them.
            For i As Integer = 0 To lvDel.Items.Count - 1
                If lvDel.Items(i).Checked = True Then
                    ' Doubling apostrophes keeps a code like AB'C inside the literal as 'AB''C'. A
                    ' batch whose code appears in stock history is reported and skipped, and the
                    ' loop carries on with the other checked rows.
                    If obj.isDuplicate("SELECT COUNT(*) FROM [tblStockHistory] WHERE [BatchCode]='" & lvDel.Items(i).SubItems(1).Text.Replace("'", "''") & "'") = True Then
                        MsgBox("This Batch '" & lvDel.Items(i).SubItems(1).Text & "' in stock; so it does not delete")
                    Else
                        ' Error_Found records a False result from Execute, while Success marks
                        ' that at least one delete was attempted.
                        If obj.Execute("DELETE FROM [tblBatch] WHERE [BatchId]=" & Val(lvDel.Items(i).Text), True) = False Then Error_Found = True
                        Success = True
                    End If
                End If
            Next
            ' Example: three rows are checked and one is in stock, giving one warning and two
            ' deletes. If both deletes return True, the success box shows and the list reloads
            ' from the database; any False result skips both the message and the reload.
            If Error_Found = False Then
                If Success = True Then MsgBox("Batch Successfully Deleted", MsgBoxStyle.Information)
                LoadBatchList(CType(cboItemCodeDel.SelectedItem, KeyValuePair(Of String, String)).Key)
            End If
        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try

    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click

        Try

            If cboItemCode.Text = "<Item Code>" Then
                MessageBox.Show("Please Select an Item")
                Exit Sub
            End If

            If cboBatchCode.Text = "<Batch Code>" Then
                MessageBox.Show("Please Select a Batch Code")
                Exit Sub
            End If

            If txtNewBatchCode.Text = "" Then
                MessageBox.Show("Please enter new Batch Code")
                Exit Sub
            End If

            Dim ItemId As Integer
            Dim BatchType = ""
            Dim BatchCode = ""

            ' The current code must be read before tblBatch is updated, because the later
            ' statements find rows by the old code.
            Dim SQL As String = "SELECT [BatchType],[BatchCode],[ItemID],[Active]  FROM [tblBatch] WHERE [BatchId]=" & CType(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
            Dim dt As DataTable = obj.GetDataTable(SQL, False)
            For Each DataRow As DataRow In dt.Rows
                ItemId = Val(DataRow("ItemID"))
                BatchType = DataRow("BatchType").ToString
                BatchCode = DataRow("BatchCode").ToString
            Next

            'Change Batch
            SQL = "UPDATE [tblBatch] SET [BatchCode] = '" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [ItemID] = " & CType(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key & " AND [BatchId] = " & CType(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
            obj.ExecuteQuery(SQL)

            'Change ItemMaster Batch Code
            SQL = "UPDATE [tblItemMaster] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [ItemID] = " & ItemId & " AND [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            ' The item master row is renamed only when it belongs to the batch's ItemID and still
            ' carries the old code.
            obj.ExecuteQuery(SQL)

            'Change Stock History (Old,New, Adj)
            SQL = "UPDATE [tblStockHistory] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            ' From here on the statements match on the old code string alone, not on ItemID, so
            ' every row in these tables carrying that code is renamed.
            obj.ExecuteQuery(SQL)

            SQL = "UPDATE [tblStockJournalDetails] SET [BatchCode] = '" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            obj.ExecuteQuery(SQL)

            SQL = "UPDATE [tblSalesDetails] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            obj.ExecuteQuery(SQL)

            SQL = "UPDATE [tblPurchaseDetails] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            obj.ExecuteQuery(SQL)

            SQL = "UPDATE [tblSalesItem] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            obj.ExecuteQuery(SQL)

            SQL = "UPDATE [tblPurchaseItem] SET [BatchCode] ='" & txtNewBatchCode.Text.Replace("'", "''") & "' WHERE [BatchCode] ='" & BatchCode.Replace("'", "''") & "'"
            obj.ExecuteQuery(SQL)

            ' Refills the batch combo so it shows the new code; selecting index 0 fires the batch
            ' handler, which resets the rate fields.
            mdlMain.FillItemData(cboBatchCode, "SELECT [BatchId],[BatchCode] FROM [tblBatch] WHERE [ItemID]=" & CType(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key, True)
            cboBatchCode.Items.Insert(0, "<Batch Code>")
            cboBatchCode.SelectedIndex = 0

            txtNewBatchCode.Text = ""

            MsgBox("BatchCode Changed")

        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try

    End Sub

    Sub LoadBatchList(ByVal ItemId As Integer)

        Try
            ' Each call clears lvDel and rebuilds it from tblBatch for the given item.
            Dim dtsBatch = obj.ExcuteSelectQuery("SELECT [BatchId],[BatchCode] FROM [tblBatch] WHERE [ItemId]=" & ItemId)
            Dim Index As Integer
            lvDel.Items.Clear()
            For Each dr As DataRow In dtsBatch.Tables(0).Rows
                ' Because the list starts empty, Index follows the row just added, so the
                ' BatchCode sub-item lands on that row; btnDelete_Click reads these two columns
                ' back.
                lvDel.Items.Add(dr.Item("BatchId").ToString)
                lvDel.Items(Index).SubItems.Add(dr.Item("BatchCode").ToString)
                Index += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, 64)
        End Try

    End Sub

    Sub LoadSerialNo(ByVal ItemId As Integer)

        Try
            Dim dtsSerialNo = obj.ExcuteSelectQuery("SELECT [SID],[SerialNo] FROM [tblSerialNo] WHERE [ItemId]=" & ItemId)
            Dim Index As Integer
            lvSN.Items.Clear()
            For Each dr As DataRow In dtsSerialNo.Tables(0).Rows
                ' Same layout with SID in the text and SerialNo as the sub-item; btnDeleteSN_Click
                ' relies on it.
                lvSN.Items.Add(dr.Item("SID").ToString)
                lvSN.Items(Index).SubItems.Add(dr.Item("SerialNo").ToString)
                Index += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, 64)
        End Try

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Try

            If cboItemCode.Text = "<Item Code>" Then
                MessageBox.Show("Please Select an Item")
                Exit Sub
            End If

            If cboBatchCode.Text = "<Batch Code>" Then
                MessageBox.Show("Please Select a Batch Code")
                Exit Sub
            End If

            Dim ItemId As Integer
            Dim BatchType = ""

            ' The batch's own ItemID and BatchType are read first; further down, BatchType decides
            ' whether the item master also gets the rates.
            Dim SQL As String = "SELECT [BatchType],[BatchCode],[ItemID],[Active]  FROM [tblBatch] WHERE [BatchId]=" & CType(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
            Dim dt As DataTable = obj.GetDataTable(SQL, False)
            For Each DataRow As DataRow In dt.Rows
                ItemId = Val(DataRow("ItemID"))
                BatchType = DataRow("BatchType").ToString
            Next

            ' Val parses the leading number and gives 0 for text that starts with none, so "12.5x"
            ' writes 12.5 and "" writes 0. CRate takes the purchase rate box as well, and Active
            ' is stored as the text of chkActive.Checked, "True" or "False".
            SQL = "UPDATE [tblBatch] SET [PRate] = " & Val(txtPRate.Text) & ",[CRate] = " & Val(txtPRate.Text) & ",[SRate] = " & Val(txtSRate.Text) _
            & ",[MRP] = " & Val(txtMRP.Text) & ",[Active]='" & chkActive.Checked & "',[ExpDate]='" & txtExpDate.Text.Replace("'", "''") & "' WHERE [ItemID] = " & CType(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key & " AND [BatchId] = " & CType(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
            obj.ExecuteQuery(SQL)

            ' Only batches of type MNF or WS push their rates onto the item master; other types
            ' change tblBatch alone.
            If BatchType = "MNF" Or BatchType = "WS" Then

                SQL = "UPDATE [tblItemMaster] SET [PRate] = " & Val(txtPRate.Text) & ",[CRate] = " & Val(txtPRate.Text) & ",[SRate] = " & Val(txtSRate.Text) _
                & ",[MRP] = " & Val(txtMRP.Text) & " FROM [tblItemMaster] WHERE [ItemID] = " & ItemId
                obj.ExecuteQuery(SQL)

            End If

            MsgBox("Batch details Updated")

        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try

    End Sub

    Private Sub cboBatchCode1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBatchCode.SelectedIndexChanged

        ' Fields are reset before the placeholder check, so the placeholder, or a batch with no
        ' row, shows zero rates, an empty expiry and Active ticked.
        txtPRate.Text = "0.00"
        txtSRate.Text = "0.00"
        txtMRP.Text = "0.00"
        chkActive.Checked = True
        txtExpDate.Text = ""
        If cboBatchCode.Text = "<Batch Code>" Then Exit Sub

        Dim SQL As String = "SELECT [PRate],[CRate],[SRate],[MRP],[Active],[ExpDate] FROM [tblBatch] WHERE [BatchId]=" & CType(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
        Dim dt As DataTable = obj.GetDataTable(SQL, False)
        For Each dataRow As DataRow In dt.Rows
            txtPRate.Text = dataRow("PRate").ToString
            txtSRate.Text = dataRow("SRate").ToString
            txtMRP.Text = dataRow("MRP").ToString
            ' The stored text converts to Boolean on assignment, so "True" ticks the box and
            ' "False" clears it.
            chkActive.Checked = dataRow("Active").ToString
            ' A NULL expiry leaves the box empty.
            If Not IsDBNull(dataRow("ExpDate")) Then txtExpDate.Text = dataRow("ExpDate").ToString
        Next
    End Sub

    Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)

        Try

            ' Existing rows for this key and this computer name are removed before the insert.
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & KeyName.Replace("'", "''") & "' AND [SystemName]='" & My.Computer.Name & "'")

            ' The ID comes from GetMaxID on the ID column and is written as a quoted literal.
            Dim ID As Integer = obj.GetMaxID("[ID]", "[tblSettings]")
            obj.ExecuteQuery("INSERT INTO [tblSettings]([ID],[KeyName],[KeyValue],[SystemName]) " _
                            & "VALUES('" & ID & "','" & KeyName.Replace("'", "''") & "','" & KeyValue.Replace("'", "''") & "','" & GetSystemName() & "')")

        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The handler only queues AccessControl on the form's thread; the binding work itself runs
    ''' there, not on the worker.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' Mono raises Load before the form records its thread, so InvokeRequired is False here.
        BeginInvoke(New MethodInvoker(AddressOf AccessControl))
    End Sub

    Private Sub AccessControl()

        ' If AccessControl is entered off the UI thread, it re-invokes itself synchronously, so
        ' the binding below always runs on the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            ' Dictionary.Add throws on a repeated key, so the ItemIDs in dtIM must be distinct,
            ' and none may be "0", which the placeholder takes.
            Dim newDic = New Dictionary(Of String, String)
            newDic.Add("0", "<Item Code>")
            For Each dataRow As DataRow In mdlMain.dtIM.Rows
                ' Only rows whose Active value equals "True" are listed.
                If dataRow("Active") = "True" Then
                    newDic.Add(dataRow("ItemID"), dataRow("ItemCode"))
                End If
            Next
            ' Each combo gets its own BindingSource over the same dictionary, so their selections
            ' move independently.
            cboItemCode.DataSource = New BindingSource(newDic, Nothing)
            cboItemCode.DisplayMember = "Value"
            cboItemCode.ValueMember = "Key"

            ' Setting index 0 selects the placeholder and fires the combo's SelectedIndexChanged
            ' handler, which sees "<Item Code>" and queries nothing.
            cboItemCode.SelectedIndex = 0

            cboItemCodeDel.DataSource = New BindingSource(newDic, Nothing)
            cboItemCodeDel.DisplayMember = "Value"
            cboItemCodeDel.ValueMember = "Key"

            cboItemCodeDel.SelectedIndex = 0

            cboItemCodeSN.DataSource = New BindingSource(newDic, Nothing)
            cboItemCodeSN.DisplayMember = "Value"
            cboItemCodeSN.ValueMember = "Key"

            cboItemCodeSN.SelectedIndex = 0

        End If

    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted

    End Sub

    Private Sub frmBarCodeManager_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub

    Private Sub cboItemCodeSN_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboItemCodeSN.SelectedIndexChanged

        Dim ItemId As Integer
        If cboItemCodeSN.Text = "<Item Code>" Then
            ItemId = 0
        Else
            ' The key converts from string to Integer as in the other item combos, and the serial
            ' list reloads only for a real item.
            ItemId = CType(cboItemCodeSN.SelectedItem, KeyValuePair(Of String, String)).Key
            LoadSerialNo(ItemId)
        End If

    End Sub

    Private Sub btnDeleteSN_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteSN.Click

        Try
            Dim Error_Found As Boolean
            Dim Success As Boolean
            For i As Integer = 0 To lvSN.Items.Count - 1
                If lvSN.Items(i).Checked = True Then
                    ' As with batches, a serial number found in tblStockHistory is reported and
                    ' kept, while the other checked rows are still processed.
                    If obj.isDuplicate("SELECT COUNT(*) FROM [tblStockHistory] WHERE [SerialNo]='" & lvSN.Items(i).SubItems(1).Text.Replace("'", "''") & "'") = True Then
                        MsgBox("This Serial No '" & lvSN.Items(i).SubItems(1).Text & "' in stock; so it does not delete")
                    Else
                        If obj.Execute("DELETE FROM [tblSerialNo] WHERE [SID]=" & Val(lvSN.Items(i).Text), True) = False Then Error_Found = True
                        Success = True
                    End If
                End If
            Next
            ' The message and the reload follow the same rule as btnDelete_Click: both are skipped
            ' when any delete returned False.
            If Error_Found = False Then
                If Success = True Then MsgBox("SerialNo Successfully Deleted", MsgBoxStyle.Information)
                LoadSerialNo(CType(cboItemCodeSN.SelectedItem, KeyValuePair(Of String, String)).Key)
            End If
        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try

    End Sub
End Class
