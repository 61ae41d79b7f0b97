' Lets the user review and edit purchase, cost, selling and MRP rates for every batch of type
' 'WS', write them back to the database, and export the list to a text file or an Excel sheet.
' Load fills the FlexCell grid grd from a join of item master and batch rows, then restores
' settings saved under the "WS" key. The hidden DataGridView dgv is never filled with data; its
' column order and visibility serve only as the export layout that Export reads. Saving rates may
' trigger Export when file export is ticked, and the settings tab writes layout and prefixes both
' through SetRegValue and into tblSettings.
Imports System.IO
Public Class frmBoardRateUpdate
    ''' <summary>
    ''' Column indexes into grd, used for the header row 0 and for every data row; BId, IId, ICo and
    ''' up are hidden but still hold the values the update queries and export read.
    ''' </summary>
    Public Const SNo = 0
    Public Const IId = 1
    Public Const ICo = 2
    Public Const INa = 3
    Public Const unt = 4
    Public Const PRat = 5
    Public Const CRat = 6
    Public Const SRat = 7
    Public Const MP = 8
    Public Const BId = 9
    Public Const PNo = 10
    Public Const BCo = 11
    Public Const up = 12
    Private Sub frmBoardRateUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stored on close so that the next Load can put the same export path back into the box.
        SetRegValue("WS", "Path", txtPath.Text)
    End Sub

    ''' <summary>
    ''' Builds the grid headers and column rules, adds one grid row per WS batch, then restores the
    ''' export layout, checkbox states and global prefix values.
    ''' </summary>
    Private Sub frmBoardRateUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With grd
            .Cell(0, SNo).Text = "SlNo"
            .Cell(0, ICo).Text = "Item Code"
            .Cell(0, INa).Text = "Item Name"
            .Cell(0, unt).Text = "Unit"
            .Cell(0, MP).Text = "MRP"
            .Cell(0, SRat).Text = "S.Rate"
            .Cell(0, PNo).Text = "PLU No"
            .Cell(0, BCo).Text = "Batch Code"
            .Cell(0, PRat).Text = "P.Rate"
            .Cell(0, CRat).Text = "C.Rate"
            .Cell(0, up).Text = "USP"


            .Column(ICo).Width = 200
            .Column(INa).Width = 200
            .Column(BCo).Width = 120
            ' The hidden id columns stay in the grid because btnSave_Click builds its WHERE
            ' clauses from them.
            .Column(BId).Visible = False ' Batch ID
            .Column(IId).Visible = False
            .Column(ICo).Visible = False
            .Column(up).Visible = False
            .Column(ICo).Locked = True
            .Column(INa).Locked = True
            .Column(BCo).Locked = True
            .Column(PNo).Locked = True
            .Column(unt).Locked = True
            ' Only S.Rate and MRP get the currency mask, rounded to GPriceRound decimals; P.Rate
            ' and C.Rate accept free text, which Val later parses.
            .Column(SRat).MaxLength = 10
            .Column(SRat).Mask = FlexCell.MaskEnum.Currency
            .Column(SRat).DecimalLength = GPriceRound
            .Column(MP).MaxLength = 10
            .Column(MP).Mask = FlexCell.MaskEnum.Currency
            .Column(MP).DecimalLength = GPriceRound
            .Column(SRat).Alignment = FlexCell.AlignmentEnum.RightCenter
            .Column(MP).Alignment = FlexCell.AlignmentEnum.RightCenter
            .Column(PRat).Alignment = FlexCell.AlignmentEnum.RightCenter
            .Column(CRat).Alignment = FlexCell.AlignmentEnum.RightCenter
        End With
        Dim MyQueryString As String = ""
        ' Joins each batch to its item on ItemID and keeps only BatchType 'WS', so an item with
        ' two WS batches appears on two grid rows.
        MyQueryString = "SELECT [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[Unit],[tblBatch].[BatchId]," & _
        "[tblBatch].[BatchCode],[tblBatch].[ItemID],[tblBatch].[PRate],[tblBatch].[CRate],[tblBatch].[SRate],[tblBatch].[MRP]," & _
        "[tblItemMaster].[PLUNo],[tblBatch].[Active],[tblItemMaster].[USP] " & _
        "FROM [tblItemMaster],[tblBatch] WHERE [tblItemMaster].[ItemID]=[tblBatch].[ItemID] AND [tblBatch].[BatchType]='WS'"
        Dim clsDB As New clsdbConnect("")
        Dim dsItems As DataSet = clsDB.ExcuteSelectQuery(MyQueryString)
        ' Data starts at row 1 because row 0 holds the headers, and the grid grows by one row for
        ' each record read.
        Dim i As Integer = 1
        For Each row As DataRow In dsItems.Tables(0).Rows()
            With grd
                .Rows = grd.Rows + 1
                .Cell(i, BId).Text = row("BatchId").ToString
                .Cell(i, BCo).Text = row("BatchCode").ToString
                .Cell(i, IId).Text = row("ItemId").ToString
                .Cell(i, ICo).Text = row("ItemCode").ToString
                .Cell(i, INa).Text = row("ItemName").ToString
                .Cell(i, unt).Text = row("Unit").ToString
                .Cell(i, PRat).Text = row("PRate").ToString
                .Cell(i, CRat).Text = row("CRate").ToString
                .Cell(i, SRat).Text = row("SRate").ToString
                .Cell(i, MP).Text = row("MRP").ToString
                .Cell(i, PNo).Text = row("PLUNo").ToString
                .Cell(i, up).Text = row("USP").ToString
                i = i + 1
            End With
        Next
        txtPath.Text = GetRegValue("WS", "Path")
        Dim retVal As String = GetRegValue("WS", "ExportFile")
        ' An empty value means nothing was stored yet, so the checkbox keeps its designer default.
        If retVal <> "" Then
            chkFileExport.Checked = CBool(retVal)
        End If
        ' Any exception here is swallowed so the form still opens; settings that come after the
        ' failing step are simply not applied.
        Try
            ''''''''''''''''''''''''''''''''''Settings''''''''''''''''''''''''''''''''''
            For j As Integer = 0 To dgv.Columns.Count() - 1
                retVal = GetRegValue("WS", dgv.Columns(j).Name)
                If retVal <> "" Then
                    dgv.Columns(j).DisplayIndex = GetRegValue("WS", dgv.Columns(j).Name)
                End If
                retVal = GetRegValue("WS", "chk" + dgv.Columns(j).Name)
                If retVal <> "" Then
                    dgv.Columns(j).Visible = CBool(retVal)
                End If
            Next
            ' The eight named checkboxes are applied after the loop, so their stored state decides
            ' the final visibility of those columns.
            retVal = GetRegValue("WS", "chkItemCode")
            If retVal <> "" Then
                chkItemCode.Checked = GetRegValue("WS", "chkItemCode")
            End If
            dgv.Columns("ItemCode").Visible = chkItemCode.Checked
            retVal = GetRegValue("WS", "chkItemName")
            If retVal <> "" Then
                chkItemName.Checked = GetRegValue("WS", "chkItemName")
            End If
            dgv.Columns("ItemName").Visible = chkItemName.Checked
            retVal = GetRegValue("WS", "chkUnit")
            If retVal <> "" Then
                chkUnit.Checked = GetRegValue("WS", "chkUnit")
            End If
            dgv.Columns("Unit").Visible = chkUnit.Checked
            retVal = GetRegValue("WS", "chkSRate")
            If retVal <> "" Then
                chkSRate.Checked = GetRegValue("WS", "chkSRate")
            End If
            dgv.Columns("SRate").Visible = chkSRate.Checked
            retVal = GetRegValue("WS", "chkMRP")
            If retVal <> "" Then
                chkMRP.Checked = GetRegValue("WS", "chkMRP")
            End If
            dgv.Columns("MRP").Visible = chkMRP.Checked
            retVal = GetRegValue("WS", "chkPLUNo")
            If retVal <> "" Then
                chkPLUNo.Checked = GetRegValue("WS", "chkPLUNo")
            End If
            dgv.Columns("PLUNo").Visible = chkPLUNo.Checked
            retVal = GetRegValue("WS", "chkBatchCode")
            If retVal <> "" Then
                chkBatchCode.Checked = GetRegValue("WS", "chkBatchCode")
            End If
            dgv.Columns("BatchCode").Visible = chkBatchCode.Checked
            retVal = GetRegValue("WS", "chkUSP")
            If retVal <> "" Then
                chkUSP.Checked = GetRegValue("WS", "chkUSP")
            End If
            dgv.Columns("USP").Visible = chkUSP.Checked
            ' Copies the current global prefix and port values into the settings tab so that
            ' btnSaveSettings_Click can write back edits.
            txtWeightPrefix.Text = GWeightPrefix
            txtPcsPrefix.Text = GPcsPrefix
            txtQRPrefix.Text = GQRPrefix
            chkWSWOBarcode.Checked = GWSWithoutBarcode
            txtWSPort.Text = GWSPort
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' Only picks the target file name; the file itself is written later by Export.
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt|CSV files (*.csv)|*.csv"
        If (saveFileDialog1.ShowDialog() = DialogResult.OK) Then
            txtPath.Text = saveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Checks every row first when GPriceRangeLimit is set and stops on the first failure, so
    ''' nothing is written unless all rows pass; for example S.Rate 120 with MRP 100 shows the
    ''' message and no query runs.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If grd.Rows > 1 Then
                If GPriceRangeLimit Then
                    For i As Integer = 1 To grd.Rows - 1
                        ' Val turns empty or non-numeric text into 0, so a blank MRP fails this
                        ' check for any positive S.Rate.
                        If Val(grd.Cell(i, SRat).Text) <= Val(grd.Cell(i, MP).Text) Then
                        Else
                            MsgBox("Item Name : " + grd.Cell(i, INa).Text + "; S.Rate should be less than or equal to MRP")
                            Exit Sub
                        End If
                        ' The rule is C.Rate ≤ S.Rate; for example C.Rate 90 with S.Rate 85 stops
                        ' the save.
                        If Val(grd.Cell(i, CRat).Text) <= Val(grd.Cell(i, SRat).Text) Then
                        Else
                            MsgBox("Item Name : " + grd.Cell(i, INa).Text + "; S.Rate should be greater than or equal to C.Rate")
                            Exit Sub
                        End If
                    Next
                End If
                Dim clsDB As New clsdbConnect("")
                ' Each row sends two updates with the same four rates, one for its batch and one
                ' for its item; when an item has several batches, the last of its rows sets the
                ' item master rates.
                For i As Integer = 1 To grd.Rows - 1
                    Dim myQ As String = ""
                    myQ = "UPDATE [tblBatch] SET [PRate]=" & Val(grd.Cell(i, PRat).Text) & _
                        ",[CRate]=" & Val(grd.Cell(i, CRat).Text) & ",[SRate]=" & Val(grd.Cell(i, SRat).Text) & ",[MRP]=" & Val(grd.Cell(i, MP).Text) & _
                        " WHERE [BatchId]=" & Val(grd.Cell(i, BId).Text)
                    ' An exception partway through leaves earlier rows already updated, and the
                    ' catch only shows the message.
                    clsDB.ExecuteQuery(myQ)
                    myQ = "UPDATE [tblItemMaster] SET [PRate] =" & Val(grd.Cell(i, PRat).Text) & ",[CRate] =" & Val(grd.Cell(i, CRat).Text) & _
                        ",[SRate] =" & Val(grd.Cell(i, SRat).Text) & ",[MRP] = " & Val(grd.Cell(i, MP).Text) & _
                        " WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                    clsDB.ExecuteQuery(myQ)
                Next
                MsgBox("Updated")
                ' Export runs only after every row has been updated without an exception.
                If chkFileExport.Checked Then
                    Export()
                End If
            Else
                MsgBox("No Item found")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs)
        Export()
    End Sub
    ''' <summary>
    ''' Writes one comma-separated line per grid row into txtPath, taking fields in dgv display
    ''' order and skipping columns that are hidden in dgv.
    ''' </summary>
    Sub Export()
        If txtPath.Text = "" Then
            MsgBox("Choose Path")
            Exit Sub
        End If
        Try
            Dim Ext As String = "txt"
            If System.IO.Path.HasExtension(txtPath.Text) Then
                Ext = System.IO.Path.GetExtension(txtPath.Text)
            End If
            If grd.Rows > 1 Then
                ' This StreamWriter constructor creates the file or overwrites an existing one.
                Using sw As StreamWriter = New StreamWriter(txtPath.Text)
                For i As Integer = 1 To grd.Rows - 1
                    Dim str As String = ""
                    ' Unit text PCS or NOS, in any letter case, exports as 1 and every other unit
                    ' exports as 2; for example "Kg" gives 2.
                    Dim unitCode As String = "2"
                    If grd.Cell(i, unt).Text.ToUpper = "PCS" Then
                        unitCode = "1"
                    End If
                    If grd.Cell(i, unt).Text.ToUpper = "NOS" Then
                        unitCode = "1"
                    End If
                    ' Maps display position to column name; VB sizes the array Count+1, so there
                    ' is one spare slot that is never filled.
                    Dim arr(dgv.Columns.Count()) As String
                    For j As Integer = 0 To dgv.Columns.Count() - 1
                        arr(dgv.Columns(j).DisplayIndex()) = dgv.Columns(j).Name()
                    Next
                    ' Walks the columns by position; if ItemName has display index 0 and SRate has
                    ' index 1, with both visible, the line is "Rice,45.00".
                    For j As Integer = 0 To dgv.Columns.Count() - 1
                        If arr(j) = "ItemCode" Then
                            If dgv.Columns("ItemCode").Visible Then
                                str = str + grd.Cell(i, ICo).Text + ","
                            End If
                        End If
                        If arr(j) = "ItemName" Then
                            If dgv.Columns("ItemName").Visible Then
                                str = str + grd.Cell(i, INa).Text + ","
                            End If
                        End If
                        If arr(j) = "Unit" Then
                            If dgv.Columns("Unit").Visible Then
                                str = str + unitCode + ","
                            End If
                        End If
                        If arr(j) = "SRate" Then
                            If dgv.Columns("SRate").Visible Then
                                str = str + grd.Cell(i, SRat).Text + ","
                            End If
                        End If
                        If arr(j) = "MRP" Then
                            If dgv.Columns("MRP").Visible Then
                                str = str + grd.Cell(i, MP).Text + ","
                            End If
                        End If
                        If arr(j) = "USP" Then
                            If dgv.Columns("USP").Visible Then
                                str = str + grd.Cell(i, up).Text + ","
                            End If
                        End If
                        If arr(j) = "PLUNo" Then
                            If dgv.Columns("PLUNo").Visible Then
                                str = str + grd.Cell(i, PNo).Text + ","
                            End If
                        End If
                        If arr(j) = "BatchCode" Then
                            If dgv.Columns("BatchCode").Visible Then
                                str = str + grd.Cell(i, BCo).Text + ","
                            End If
                        End If
                    Next
                    ' Drops the trailing comma; if no column is visible, str is empty, Remove
                    ' throws, and the catch shows the error.
                    str = str.Remove(str.Length - 1, 1)
                    sw.WriteLine(str)
                Next
                sw.Close()
                End Using
            Else
                MsgBox("No Item found")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub frmBoardRateUpdate_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F2 runs the same save path as the Save button, and Escape closes the form, which writes
        ' txtPath through FormClosing.
        If e.KeyCode = Keys.F2 Then
            btnSave_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmBoardRateUpdate_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the form on frmMain, minus fixed offsets; for example a main width of 1000 and a
        ' form width of 600 gives Left = 500 − 300 − 7 = 193.
        Me.Left = frmMain.Size.Width / 2 - Size.Width / 2 - 7
        Me.Top = frmMain.Size.Height / 2 - Size.Height / 2 - 42
    End Sub

    Private Sub chkFileExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkFileExport.CheckedChanged
        ' Stored on every toggle, including the one Load causes when it restores the saved value.
        SetRegValue("WS", "ExportFile", chkFileExport.Checked)
    End Sub

    ''' <summary>
    ''' Stores each dgv column's display index under its name and each checkbox under "chk" plus the
    ''' column name, matching the keys Load reads, then applies the visibility at once.
    ''' </summary>
    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        For i As Integer = 0 To dgv.Columns.Count() - 1
            SetRegValue("WS", dgv.Columns(i).Name, dgv.Columns(i).DisplayIndex)
        Next
        SetRegValue("WS", "chkItemCode", chkItemCode.Checked)
        dgv.Columns("ItemCode").Visible = chkItemCode.Checked
        SetRegValue("WS", "chkItemName", chkItemName.Checked)
        dgv.Columns("ItemName").Visible = chkItemName.Checked
        SetRegValue("WS", "chkUnit", chkUnit.Checked)
        dgv.Columns("Unit").Visible = chkUnit.Checked
        SetRegValue("WS", "chkSRate", chkSRate.Checked)
        dgv.Columns("SRate").Visible = chkSRate.Checked
        SetRegValue("WS", "chkMRP", chkMRP.Checked)
        dgv.Columns("MRP").Visible = chkMRP.Checked
        SetRegValue("WS", "chkPLUNo", chkPLUNo.Checked)
        dgv.Columns("PLUNo").Visible = chkPLUNo.Checked
        SetRegValue("WS", "chkBatchCode", chkBatchCode.Checked)
        dgv.Columns("BatchCode").Visible = chkBatchCode.Checked
        SetRegValue("WS", "chkUSP", chkUSP.Checked)
        dgv.Columns("USP").Visible = chkUSP.Checked
        Dim key As String = ""
        Dim value As String = ""
        ' Each prefix updates its global first, so the running program uses it at once, and is
        ' then stored through SetSettings.
        key = "WeightPrefix"
        value = txtWeightPrefix.Text
        GWeightPrefix = txtWeightPrefix.Text
        SetSettings(key, value)
        key = "PcsPrefix"
        value = txtPcsPrefix.Text
        GPcsPrefix = txtPcsPrefix.Text
        SetSettings(key, value)
        ' The QR prefix box is stored under the key "WSPrefix".
        key = "WSPrefix"
        value = txtQRPrefix.Text
        GQRPrefix = txtQRPrefix.Text
        SetSettings(key, value)
        key = "WSWithoutBarcode"
        value = chkWSWOBarcode.Checked.ToString
        GWSWithoutBarcode = chkWSWOBarcode.Checked
        SetSettings(key, value)
        key = "WSPort"
        value = txtWSPort.Text
        GWSPort = txtWSPort.Text
        SetSettings(key, value)
        MsgBox("Saved")
    End Sub

    Private Sub tabSettings_Click(sender As Object, e As EventArgs) Handles tabSettings.Click

    End Sub
    ''' <summary>
    ''' Replaces the setting by deleting every tblSettings row with this key name and then inserting
    ''' one row tagged with this machine's name; if the insert fails after the delete, the key is
    ''' left with no row.
    ''' </summary>
    Public Sub SetSettings(KeyName As String, KeyValue As String)
        Try
            Dim clsDB As New clsdbConnect("")
            ' Single quotes are doubled so that a value containing an apostrophe stays inside the
            ' SQL string literal.
            clsDB.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" + Replace(KeyName, "'", "''") + "'")
            Dim newID As Integer = clsDB.GetMaxID("[ID]", "[tblSettings]")
            clsDB.ExecuteQuery("INSERT INTO [tblSettings]([ID],[KeyName],[KeyValue],[SystemName]) VALUES('" & newID & "','" & Replace(KeyName, "'", "''") & "','" & Replace(KeyValue, "'", "''") & "','" & Replace(GetSystemName(), "'", "''") & "')")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnExporttoExcel_Click(sender As Object, e As EventArgs) Handles btnExporttoExcel.Click
        Try
            Dim dlg As SaveFileDialog = New SaveFileDialog()
            dlg.Filter = "Excel files (*.XLS)|*.xls"
            dlg.FileName = "WSItems"
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim FileName As String = dlg.FileName
                grd.ReportTitles.Clear()
                ' Adds the company name and the form caption as report titles above the grid
                ' before it is exported.
                grd.ReportTitles.Add(New FlexCell.ReportTitle(GCompanyName, New Font("Georgia", 20, FontStyle.Bold), HorizontalAlignment.Center, Color.Black, True, 0))
                grd.ReportTitles.Add(New FlexCell.ReportTitle(Me.Text, New Font("Times New Roman", 12, FontStyle.Bold), HorizontalAlignment.Center, Color.Black, True, 20))
                grd.ExportToExcel(FileName, True, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub
End Class
