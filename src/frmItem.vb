' Edits one item master record, either creating a new item or changing the existing one chosen by
' RefId. Callers pass the mode, the record id and an optional window to call back through
' LoadWindow before the form loads, because frmItem_Load reads those fields to decide whether to
' fill the controls from tblItemMaster, tblBatch and tblStockHistory. btnSave_Click checks the
' input and creates any missing category or manufacturer. It then sends the item row, the opening
' stock rows and the batch row to the database as one batch of statements, and after an edit it
' copies the new code and name into the other tables that store them. Key, focus and text-change
' handlers keep price fields numeric, derive rates from percentages and generate batch and PLU
' numbers for WS items, while a timer starts background work that fills the item-name autocomplete
' list.
Imports System.IO
Public Class frmItem
    ''' <summary>
    ''' True when an existing item is being changed; it is set only by LoadWindow and decides
    ''' between UPDATE and INSERT in btnSave_Click, and whether the image controls are enabled.
    ''' </summary>
    Dim EditMode As Boolean
    Private obj As New clsdbConnect("")
    ''' <summary>
    ''' ItemID of the record being edited; for a new item btnSave_Click replaces it with the id from
    ''' GetMaxID, so the stock and batch rows written afterwards point to the new item.
    ''' </summary>
    Private RefId As Integer
    ''' <summary>
    ''' When True, a successful save calls ThirdParty on objWindow and closes the form instead of
    ''' staying open for the next entry.
    ''' </summary>
    Private tp As Boolean
    ''' <summary>
    ''' Declared without a type, so IsDisposed and ThirdParty are resolved late-bound at run time;
    ''' it has to hold a window whenever tp is True.
    ''' </summary>
    Private objWindow = Nothing
    ''' <summary>
    ''' NewEntry clears it; while it is True the Activated handler leaves focus where it is instead
    ''' of moving it to the item name.
    ''' </summary>
    Public isNewMaster As Boolean
    ''' <summary>
    ''' Becomes True once ItemLoad has added every item name, after which Timer_Tick stops starting
    ''' the work.
    ''' </summary>
    Private IL As Boolean
    ''' <summary>
    ''' Tracks whether the form is at its wide width (745) or its narrow width (367);
    ''' btnExpand_Click flips it.
    ''' </summary>
    Private Expand As Boolean
    Private Delegate Sub DelegateItemLoad()

    ''' <summary>
    ''' F2 runs the same save path as the Save button, and Escape closes the form without saving.
    ''' </summary>
    Private Sub frmItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)

        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub frmItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form opens at its narrow width; btnExpand_Click widens it to show the extra
            ' controls.
            Me.Size = New Size(367, Me.Height)
            ' For the BASIC role the WS and Normal choices are removed from the barcode type list
            ' before anything selects an index in it.
            If Role = "BASIC" Then cboBarcodeType.Items.Remove("WS")
            If Role = "BASIC" Then cboBarcodeType.Items.Remove("Normal")
            ' NewEntry sets the defaults first, so in edit mode any column that is not copied
            ' below keeps a known starting value.
            NewEntry()
            chkExpiry.Visible = GExpiry

            ' The lists are filled before any text is set, so the combo boxes can match stored
            ' category, manufacturer and HSN names to their items.
            FillItemData(cboCategory, "SELECT [CategoryID],[Category] FROM [tblCategories] ORDER BY [CategoryID]", True)
            FillItemData(cboMnf, "SELECT [MnfID],[Mnf] FROM [tblMnf] ORDER BY [MnfID]", True)
            FillItemData(cboHSN, "SELECT [HSNID],[HSNCode] FROM [tblHSN] ORDER BY [HSNID]", True)

            ' <NONE> is the default category and manufacturer; in edit mode the item row
            ' overwrites both.
            cboCategory.Text = "<NONE>"
            cboMnf.Text = "<NONE>"
            ' Image controls work only in edit mode because btnSet_Click names the file after
            ' RefId, and a new entry has no saved item id yet.
            gbImage.Enabled = EditMode
            txtItemName.AutoCompleteCustomSource = acsItem

            cboBarcodeType.SelectedIndex = 0
            ' With barcodes on, opening stock is not typed here; with them off, the batch group is
            ' disabled instead.
            If BarCode = True Then
                txtOpStock.Enabled = False
            Else
                gbBatch.Enabled = False
            End If

            ' Edit mode: every control is filled from the stored row for RefId.
            If EditMode = True Then
                Dim COMMAND As String = " SELECT [ItemCode],[ItemName],[CategoryID],[Category],[Description],[MRP],[SRate],[PRate],[PRatePer],[SRatePer],[MRPPer],[HSNCode],[IGST],[CGST],[SGST],[Cess],[CCess],[Slab],[ItemType]," & _
                                         "[Unit],[Rack],[USP],[RawMaterial],[Expiry],[ROL],[MnfID],[Mnf],[BarcodeType],[BatchCode],[PLUNo],[SIncl],[PIncl],[Active] FROM [tblItemMaster] WHERE [ItemID] =" & RefId
                ' ItemID selects a single item, so one row is expected; with no row the controls
                ' keep the defaults from NewEntry.
                Dim dt As DataTable = obj.GetDataTable(COMMAND, False)
                For Each row As Object In dt.Rows
                    txtItemName.Text = row.Item("ItemName").ToString
                    txtItemCode.Text = row.Item("ItemCode").ToString
                    cboCategory.Text = row.Item("Category").ToString
                    txtDescription.Text = row.Item("Description").ToString
                    ' A null or zero percentage leaves the box blank rather than showing 0. The
                    ' percentage boxes are filled before the prices because their TextChanged
                    ' handlers recompute SRate and MRP; the stored prices set just below then
                    ' overwrite whatever those handlers produced.
                    If IsDBNull(row("PRatePer")) = False Then If Val(row("PRatePer")) <> 0 Then txtPRatePer.Text = Val(row("PRatePer")).ToString
                    If IsDBNull(row("SRatePer")) = False Then If Val(row("SRatePer")) <> 0 Then txtSRatePer.Text = Val(row("SRatePer")).ToString
                    If IsDBNull(row("MRPPer")) = False Then If Val(row("MRPPer")) <> 0 Then txtMRPPer.Text = Val(row("MRPPer")).ToString
                    ' Prices are rounded to GPriceRound places and shown with FixPFormat, e.g. a
                    ' stored 12.3456 with GPriceRound 2 becomes 12.35 before formatting.
                    txtMRP.Text = Math.Round(Val(row.Item("MRP")), GPriceRound).ToString(FixPFormat)
                    txtSRate.Text = Math.Round(Val(row.Item("SRate")), GPriceRound).ToString(FixPFormat)
                    txtPRate.Text = Math.Round(Val(row.Item("PRate")), GPriceRound).ToString(FixPFormat)
                    ' Setting the HSN text may fire cboHSN_SelectedIndexChanged and load that
                    ' HSN's default tax rates; the tax lines after it run later, so the item's own
                    ' stored rates win.
                    cboHSN.Text = row.Item("HSNCode").ToString
                    txtIGST.Text = row.Item("IGST").ToString
                    txtCGST.Text = row.Item("CGST").ToString
                    txtSGST.Text = row.Item("SGST").ToString
                    txtCess.Text = row.Item("Cess").ToString
                    txtCCess.Text = row.Item("CCess").ToString
                    ' Slab text that cannot convert to a Boolean leaves the box as it was instead
                    ' of ending the load.
                    Try
                        chkSlab.Checked = row.Item("Slab").ToString
                    Catch ex As Exception

                    End Try

                    cboItemType.Text = row.Item("ItemType").ToString
                    cboUnit.Text = row.Item("Unit").ToString
                    txtRack.Text = row.Item("Rack").ToString
                    txtROL.Text = row.Item("ROL").ToString
                    cboMnf.Text = row.Item("Mnf").ToString
                    ' The check boxes take the stored text, which Visual Basic converts from
                    ' "True" or "False" to Boolean; empty or other text throws and ends the load
                    ' through the outer Catch.
                    chkSales.Checked = row.Item("SIncl").ToString
                    chkPurchase.Checked = row.Item("PIncl").ToString
                    chkRawMaterial.Checked = row.Item("RawMaterial").ToString
                    chkExpiry.Checked = row.Item("Expiry").ToString
                    cboBarcodeType.Text = row.Item("BarcodeType").ToString
                    txtBatchCode.Text = row.Item("BatchCode").ToString
                    txtPLUNo.Text = row.Item("PLUNo").ToString
                    chkStatus.Checked = row.Item("Active").ToString
                    If IsDBNull(row("USP")) = False Then txtUSP.Text = row("USP").ToString
                    ' For batch-tracked items the batch prices replace the master prices; if
                    ' several batch rows exist, the last one read is what is shown.
                    If BarCode = True Then
                        If cboBarcodeType.Text <> "Normal" Then
                            Dim CommandB As String = "SELECT [PRate],[SRate],[MRP] FROM [tblBatch] WHERE [ItemID]=" & RefId
                            Dim dtB As DataTable = obj.GetDataTable(CommandB, False)
                            For Each row1 As Object In dtB.Rows
                                txtMRP.Text = Math.Round(Val(row1.Item("MRP")), GPriceRound).ToString(FixPFormat)
                                txtSRate.Text = Math.Round(Val(row1.Item("SRate")), GPriceRound).ToString(FixPFormat)
                                txtPRate.Text = Math.Round(Val(row1.Item("PRate")), GPriceRound).ToString(FixPFormat)
                            Next
                        End If
                    End If
                Next
                '-------------OpeningStock------------------
                Dim dtO As DataSet = obj.ExcuteSelectQuery("SELECT SUM([QtyIN]) AS [Opening] FROM [tblStockHistory] WHERE [VchType]='Opening' AND [RefId]=" & RefId)
                ' The opening quantity is the total QtyIN of this item's Opening rows in
                ' tblStockHistory, which matches the single Opening row that btnSave_Click writes.
                For Each row As Object In dtO.Tables(0).Rows
                    ' When there are no Opening rows the SUM is null, its text is empty, and Val
                    ' turns it into 0.
                    txtOpStock.Text = Val(row.Item("Opening").ToString)
                Next

                '-------------------------------------------
                cboBarcodeType.Enabled = False
                ' The picture is read from the same path btnSet_Click writes to, named after
                ' RefId.
                Dim imgn As String = System.Windows.Forms.Application.StartupPath & "/Resources/" & GCompanyCode & "/ItemImage/img" & RefId & ".jpg"
                If File.Exists(imgn) Then
                    Using fs As New FileStream(imgn, FileMode.Open, FileAccess.Read)
                        ' Copying into a new Bitmap keeps the picture usable after the FileStream
                        ' closes and leaves the file unlocked, so btnSet_Click can overwrite it
                        ' later.
                        pbItemImage.BackgroundImage = New Bitmap(System.Drawing.Image.FromStream(fs))
                    End Using
                End If
            End If
        Catch ex As Exception
            ' Any failure during loading is shown as a message, and the form stays open with
            ' whatever was filled so far.
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim Command As String
        ' Set when the batched save returns 0; it skips the close or reset step at the end, so the
        ' entered data stays on screen.
        Dim clsClasses As Boolean
        Try
            ' Editing needs permission level 2 and adding needs level 1 from CheckPermission;
            ' without it nothing is checked or written.
            If EditMode = True Then
                If CheckPermission("Item", 2) = False Then Exit Sub
            Else
                If CheckPermission("Item", 1) = False Then Exit Sub 'To Save
            End If
            ' Required fields are checked in screen order, and the first empty one gets focus.
            If txtItemName.Text.Trim = "" Then
                MsgBox("Please Enter Item Name", MsgBoxStyle.Information)
                txtItemName.Focus()
                Exit Sub
            End If
            If txtItemCode.Text.Trim = "" Then
                MsgBox("Please Enter Item Code", MsgBoxStyle.Information)
                txtItemCode.Focus()
                Exit Sub
            End If
            If cboCategory.Text.Trim = "" Then
                MsgBox("Please Select Any Category", MsgBoxStyle.Information)
                cboCategory.Focus()
                Exit Sub
            End If
            If cboMnf.Text.Trim = "" Then
                MsgBox("Please Select Any Manufacturer", MsgBoxStyle.Information)
                cboMnf.Focus()
                Exit Sub
            End If
            If cboHSN.Text.Trim = "" Then
                MsgBox("Please Select Any HSN", MsgBoxStyle.Information)
                cboHSN.Focus()
                Exit Sub
            End If
            ' Unlike category and manufacturer, an HSN code is never created here; it must already
            ' exist, and F3 on the HSN box opens the form that adds one.
            If obj.isExist("SELECT [HSNCode] FROM [tblHSN] WHERE [HSNCode] ='" & Replace(cboHSN.Text, "'", "''") & "'") = False Then
                MsgBox("HSNCode does not Exist;Create new press [F3]", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The rate check applies only when both prices are non-zero: SRate 150 with MRP 120 is
            ' refused, but SRate 150 with MRP 0 passes.
            If Val(txtSRate.Text) <> 0 And Val(txtMRP.Text) <> 0 Then
                If Val(txtSRate.Text) > Val(txtMRP.Text) Then
                    MsgBox("S.Rate should be less than or equal to MRP", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
            ' Batch and PLU checks run only for new items, since the barcode type is locked in
            ' edit mode.
            If EditMode = False Then
                If BarCode = True Then
                    If cboBarcodeType.Text <> "Normal" Then
                        ' Exit Sub belongs to the single-line If, so it runs only when the batch
                        ' code is empty.
                        If txtBatchCode.Text.Trim = "" Then MessageBox.Show("Please Enter Batch Code") : Exit Sub
                        ' A non-zero BatchId means the code is already used; the message names the
                        ' item that owns it, or the last name read if there are several.
                        Dim BID As Integer = obj.isBatchExist(txtBatchCode.Text)
                        If BID <> 0 Then
                            Dim str As String = ""
                            Dim dtB As DataTable = obj.GetDataTable("SELECT DISTINCT [ItemName] FROM [tblBatch] WHERE [BatchId]=" & BID, False)
                            For Each row As DataRow In dtB.Rows
                                str = row("ItemName").ToString
                            Next
                            MessageBox.Show("This Batch is associated with Item : " & str) : Exit Sub
                        End If
                    End If
                    If cboBarcodeType.Text = "WS" Then
                        If txtPLUNo.Text = "" Then MessageBox.Show("Please Enter PLU No") : Exit Sub
                        ' For WS items the PLU number has to be unique across tblItemMaster.
                        Dim ChkPLU As Boolean = obj.isExist("SELECT [ItemID] FROM [tblItemMaster] WHERE [PLUNo]='" & Replace(txtPLUNo.Text, "'", "''") & "'")
                        If ChkPLU = True Then MessageBox.Show("PLU No already Exist") : Exit Sub
                    End If
                End If
            End If

            If EditMode = True Then

            Else
                ' Duplicate item codes are refused only when adding; an edit can keep or change
                ' the code without this check.
                If obj.isExist("SELECT [ItemCode] FROM [tblItemMaster] WHERE [ItemCode] ='" & Replace(txtItemCode.Text, "'", "''") & "'") = True Then
                    MsgBox("ItemCode already Exist", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            ' A typed category that is not in tblCategories is created in upper case, with the
            ' next id from GetMaxID.
            If obj.isExist("SELECT [Category] FROM [tblCategories] WHERE [Category] ='" & Replace(cboCategory.Text, "'", "''") & "'") = True Then

            Else
                Dim maxID As Integer = obj.GetMaxID("[CategoryID]", "[tblCategories]")
                Command = "INSERT INTO [tblCategories] ([CategoryID],[Category],[Description],[Active]) VALUES(" & maxID & ",'" & Replace(cboCategory.Text.ToUpper, "'", "''") & "','','True')"
                Dim catname As String = cboCategory.Text
                ' Refilling the list and reselecting the name makes SelectedItem a
                ' ValueDescriptionPair again, which the INSERT or UPDATE below casts to get the
                ' id; both steps run only if the insert succeeded.
                If obj.ExecuteQuery(Command) Then FillItemData(cboCategory, "SELECT [CategoryID],[Category] FROM [tblCategories]", True) : cboCategory.Text = catname.ToUpper
            End If

            ' Manufacturers follow the same create-if-missing steps as categories.
            If obj.isExist("SELECT [Mnf] FROM [tblMnf] WHERE [Mnf] ='" & Replace(cboMnf.Text, "'", "''") & "'") = True Then

            Else
                Dim maxID As Integer = obj.GetMaxID("[MnfId]", "[tblMnf]")
                Command = "INSERT INTO [tblMnf]([MnfId],[Mnf],[Description],[Active]) VALUES(" & maxID & ",'" & Replace(cboMnf.Text.ToUpper, "'", "''") & "','','True')"
                Dim Mnf As String = cboMnf.Text
                If obj.ExecuteQuery(Command) Then FillItemData(cboMnf, "SELECT [MnfID],[Mnf] FROM [tblMnf]", True) : cboMnf.Text = Mnf.ToUpper
            End If
            If EditMode = True Then
                ' Text columns are quoted with single quotes doubled, and numbers go in through
                ' Val, so an empty or non-numeric box is stored as 0.
                Command = "UPDATE [tblItemMaster] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "',[CategoryID] = " & DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value & ",[Category]='" & Replace(cboCategory.Text, "'", "''") & "'" & _
               ",[Description] =N'" & Replace(txtDescription.Text, "'", "''") & "',[MRP] =" & Val(txtMRP.Text) & ",[SRate] = " & Val(txtSRate.Text) & ",[PRate] =" & Val(txtPRate.Text) & ",[PRatePer]=" & Val(txtPRatePer.Text) & ",[SRatePer]=" & Val(txtSRatePer.Text) & ",[MRPPer]=" & Val(txtMRPPer.Text) & ",[HSNId]=" & DirectCast(cboHSN.SelectedItem, ValueDescriptionPair).Value & ",[HSNCode]='" & Replace(cboHSN.Text, "'", "''") & "',[MnfID] =" & DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value & ",[Mnf]='" & Replace(cboMnf.Text, "'", "''") & "'" & _
               ",[IGST]=" & Val(txtIGST.Text) & ",[CGST]=" & Val(txtCGST.Text) & ",[SGST]=" & Val(txtSGST.Text) & ",[Cess]=" & Val(txtCess.Text) & ",[CCess]=" & Val(txtCCess.Text) & ",[BarCodeType]='" & Replace(cboBarcodeType.Text, "'", "''") & "',[BatchCode]='" & Replace(txtBatchCode.Text, "'", "''") & "',[PLUNo]='" & Replace(txtPLUNo.Text, "'", "''") & "',[ItemType]='" & Replace(cboItemType.Text, "'", "''") & "',[Unit]='" & Replace(cboUnit.Text, "'", "''") & "',[Rack]='" & Replace(txtRack.Text, "'", "''") & "',[USP]='" & Replace(txtUSP.Text, "'", "''") & "'" & _
               ",[ROL] =" & Val(txtROL.Text) & ",[SIncl] ='" & chkSales.Checked & "',[Expiry]='" & chkExpiry.Checked & "'" & _
               ",[PIncl] ='" & chkPurchase.Checked & "',[RawMaterial]='" & chkRawMaterial.Checked & "',[Slab]='" & chkSlab.Checked & "',[Active]='" & chkStatus.Checked & "' WHERE ItemID=" & RefId
                ' IMRowsUpdate receives the new code, name and status before the UPDATE has run.
                IMRowsUpdate(RefId, txtItemCode.Text, txtItemName.Text, chkStatus.Checked)
            Else
                ' The new ItemID comes from GetMaxID; a result of 0 stops the save before anything
                ' is written.
                RefId = obj.GetMaxID("[ItemID]", "[tblItemMaster]")
                If RefId = 0 Then Exit Sub
                ' CRate is written with the purchase rate.
                Command = "INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[CategoryID],[Category],[Description],[MRP],[SRate],[PRate],[CRate],[PRatePer],[SRatePer],[MRPPer],[HSNId],[HSNCode],[IGST],[CGST],[SGST],[Cess],[CCess],[MnfID],[Mnf],[ROL],[SIncl],[PIncl],[ItemType],[Unit],[Rack],[USP],[RawMaterial],[Expiry],[BarCodeType],[BatchCode],[PLUNo],[Slab],[Active]) VALUES (" & RefId & ",N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',N'" & Replace(txtItemName.Text, "'", "''").Trim & "'," & _
                DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(cboCategory.Text, "'", "''") & "',N'" & Replace(txtDescription.Text, "'", "''") & "'," & Val(txtMRP.Text) & "," & Val(txtSRate.Text) & "," & Val(txtPRate.Text) & "," & Val(txtPRate.Text) & "," & Val(txtPRatePer.Text) & "," & Val(txtSRatePer.Text) & "," & Val(txtMRPPer.Text) & "," & DirectCast(cboHSN.SelectedItem, ValueDescriptionPair).Value & ",'" & Replace(cboHSN.Text, "'", "''") & "'," & Val(txtIGST.Text) & "," & Val(txtCGST.Text) & "," & Val(txtSGST.Text) & "," & Val(txtCess.Text) & "," & Val(txtCCess.Text) & "," & DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value & ",'" & _
                Replace(cboMnf.Text, "'", "''") & "'," & Val(txtROL.Text) & ",'" & chkSales.Checked & "','" & chkPurchase.Checked & "','" & Replace(cboItemType.Text, "'", "''") & "','" & Replace(cboUnit.Text, "'", "''") & "','" & Replace(txtRack.Text, "'", "''") & "','" & Replace(txtUSP.Text, "'", "''") & "','" & chkRawMaterial.Checked & "','" & chkExpiry.Checked & "','" & Replace(cboBarcodeType.Text, "'", "''") & "','" & Replace(txtBatchCode.Text.Trim, "'", "''") & "','" & Replace(txtPLUNo.Text, "'", "''") & "','" & chkSlab.Checked & "','" & chkStatus.Checked & "')"
                ' IMRowsAdd receives the new id, code, name and status before the INSERT has run.
                IMRowsAdd(RefId, txtItemCode.Text, txtItemName.Text, chkStatus.Checked)
            End If
            ' The statements are gathered into one text, one per line, and sent in a single
            ' ExecuteQuery call: first the item row, then the opening stock changes, then the
            ' batch row.
            Dim CMDs As String = ""
            CMDs &= Command & vbNewLine
            If EditMode = True Then
                ' Opening stock is replaced, not added to. The old Opening rows are deleted within
                ' the batched statements, and a new row is written only when the
                ' entered quantity is above 0.
                Command = "DELETE FROM [tblStockHistory] WHERE  [VchType]='Opening' AND [RefId]=" & RefId
                CMDs &= Command & vbNewLine
            End If
            ' Example: an opening quantity of 10 at purchase rate 25.5 writes QtyIN 10 and PValue
            ' 255, dated at FyStartDate in yyyyMMdd form; RefId and ItemID both hold the item id.
            If Val(txtOpStock.Text) > 0 Then
                ' GetMaxID is called while the batch is still being built, so it reflects only
                ' rows already stored.
                Dim maxID As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
                Command = "INSERT INTO [tblStockHistory]([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[QtyIN],[PRate],[SRate],[CRate],[MRP],[PValue]) VALUES " & _
                                 "(" & maxID & ",'Opening','" & FyStartDate.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & RefId & "," & RefId & "," & Val(txtOpStock.Text) & "," & Val(txtPRate.Text) & "," & Val(txtSRate.Text) & "," & Val(txtPRate.Text) & "," & Val(txtMRP.Text) & "," & Val(txtOpStock.Text) * Val(txtPRate.Text) & ")"
                CMDs &= Command & vbNewLine
            End If

            If BarCode = True Then
                If EditMode = True Then
                    ' In edit mode only the prices of the item's existing batch rows change; a
                    ' Normal item gets no batch statement.
                    If cboBarcodeType.Text = "Normal" Then
                    Else
                        Command = "UPDATE [tblBatch] SET [PRate] =" & Val(txtPRate.Text) & ",[SRate] =" & Val(txtSRate.Text) & ",[MRP]=" & Val(txtMRP.Text) & " WHERE [ItemID]=" & RefId
                        CMDs &= Command & vbNewLine
                    End If
                Else
                    If cboBarcodeType.Text <> "Normal" Then
                        ' A new batch takes the next BatchId and an AN number from GetBatchID for
                        ' its barcode type, and copies the item's code, name, rack and status.
                        Dim maxID As Integer = obj.GetMaxID("BatchId", "tblBatch")
                        Dim aID As Integer = obj.GetBatchID("AN", "tblBatch", cboBarcodeType.Text)
                        Command = "INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[PLUNo],[Active],[ItemCode],[ItemName],[Rack],[iActive]) VALUES (" & maxID & ",'" & _
                                   Replace(cboBarcodeType.Text, "'", "''") & "'," & aID & ",'" & Replace(txtBatchCode.Text.Trim, "'", "''") & "'," & RefId & "," & Val(txtPRate.Text) & "," & Val(txtPRate.Text) & "," & Val(txtSRate.Text) & "," & Val(txtMRP.Text) & ",'" & Replace(txtPLUNo.Text, "'", "''") & "','True',N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',N'" & Replace(txtItemName.Text, "'", "''").Trim & "','" & Replace(txtRack.Text, "'", "''") & "','" & chkStatus.Checked & "')"
                        CMDs &= Command & vbNewLine
                    End If
                End If
            End If
            ' A result equal to 0 marks the save as failed for the close or reset step below.
            If obj.ExecuteQuery(CMDs) = 0 Then clsClasses = True
            ' After an edit, the new code and name are copied into each table that stores them
            ' beside ItemID, each as its own statement with an unchecked result; this runs even
            ' when the main batch returned 0.
            If EditMode = True Then
                Command = "UPDATE [tblBatch] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "',[Rack]='" & Replace(txtRack.Text, "'", "''") & "',[iActive]='" & chkStatus.Checked & "' WHERE [ItemId] =" & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblSalesDetails] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "' WHERE [ItemId] =" & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblPurchaseDetails] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "'  WHERE [ItemId] =" & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblStockJournalDetails] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "' " & "WHERE [ItemId] = " & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblPurchaseItem] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "' WHERE [ItemID] =" & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblSalesItem] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "' WHERE [ItemID] =" & RefId
                obj.ExecuteQuery(Command)
                Command = "UPDATE [tblPriceListDetail] SET [ItemCode] =N'" & Replace(txtItemCode.Text, "'", "''").Trim & "',[ItemName] =N'" & Replace(txtItemName.Text, "'", "''").Trim & "' WHERE [ItemId] =" & RefId
                obj.ExecuteQuery(Command)
            End If
            ' On success, after an edit or for a new item opened from another window, that window
            ' is given the item code through ThirdParty if it is still open, and the form closes.
            If Not clsClasses Then
                If EditMode = True Then
                    If tp Then If objWindow.IsDisposed = False Then objWindow.ThirdParty(txtItemCode.Text, EditMode)
                    Close()
                Else
                    If tp Then
                        If objWindow.IsDisposed = False Then objWindow.ThirdParty(txtItemCode.Text)
                        Close()
                    Else
                        txtItemName.AutoCompleteCustomSource.Add(txtItemName.Text)
                        ' The single-line Else covers all four statements, so without Reset only
                        ' the code, name and opening stock are cleared, and the other fields stay
                        ' for the next similar item.
                        If chkReset.Checked Then NewEntry() Else txtItemCode.Text = "" : txtItemName.Text = "" : txtOpStock.Text = "0" : txtItemName.Focus()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception ends the save with its message; statements that have already executed
            ' stay in effect.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Resets the entry fields to defaults. Category, manufacturer, HSN, the tax boxes and the
    ''' check boxes are not touched, so their last values carry over to the next item.
    ''' </summary>
    Public Sub NewEntry()
        txtItemCode.Text = ""
        txtItemName.Text = ""
        ' Zero prices go through the same rounding and format as loaded prices, so both look
        ' alike.
        txtMRP.Text = Math.Round(Val("0"), GPriceRound).ToString(FixPFormat)
        txtOpStock.Text = "0"
        txtPRate.Text = Math.Round(Val("0"), GPriceRound).ToString(FixPFormat)
        txtSRate.Text = Math.Round(Val("0"), GPriceRound).ToString(FixPFormat)
        txtROL.Text = 0
        txtDescription.Text = ""
        ' SelectedIndex 0 needs the item type and unit lists to have at least one entry.
        cboItemType.SelectedIndex = 0
        txtBatchCode.Text = ""
        txtPLUNo.Text = ""
        txtRack.Text = "0"
        cboUnit.SelectedIndex = 0
        txtItemName.Focus()
        txtMRPPer.Text = ""
        txtSRatePer.Text = ""
        txtPRatePer.Text = ""
        txtUSP.Text = ""
        isNewMaster = False
    End Sub
    ''' <summary>
    ''' Shared by the three price boxes. A zero value is cleared so typing starts fresh; otherwise
    ''' Val strips the display format, e.g. "0.00" becomes empty and "12.50" becomes "12.5".
    ''' </summary>
    Private Sub txtRate_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSRate.Enter, txtPRate.Enter, txtMRP.Enter
        Dim txtPRate As TextBox = DirectCast(sender, TextBox)
        If Val(txtPRate.Text) = 0 Then txtPRate.Text = "" Else txtPRate.Text = Val(txtPRate.Text)
    End Sub
    ''' <summary>
    ''' On leaving, the value is rounded and formatted again; empty text becomes 0 in FixPFormat.
    ''' </summary>
    Private Sub txtRate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMRP.Leave, txtPRate.Leave, txtSRate.Leave
        Dim txtPRate As TextBox = DirectCast(sender, TextBox)
        txtPRate.Text = Math.Round(Val(txtPRate.Text), GPriceRound).ToString(FixPFormat)
    End Sub
    ''' <summary>
    ''' A key is accepted only if the current text with the key added at the end is still numeric,
    ''' or if it is Backspace (code 8, equal to Keys.Back); e.g. "12" followed by "a" is blocked.
    ''' The test appends at the end even when the caret is elsewhere.
    ''' </summary>
    Private Sub txtPRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPRate.KeyPress
        If Not (IsNumeric(txtPRate.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same numeric rule as txtPRate_KeyPress, applied to txtSRate.
    ''' </summary>
    Private Sub txtSRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSRate.KeyPress
        If Not (IsNumeric(txtSRate.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same numeric rule as txtPRate_KeyPress, applied to txtMRP.
    ''' </summary>
    Private Sub txtMRP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMRP.KeyPress
        If Not (IsNumeric(txtMRP.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' F3 opens the category form as a child of frmMain and passes this form so it can report back;
    ''' any key closes an open drop-down.
    ''' </summary>
    Private Sub cboCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCategory.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim frmCM As New frmCategory
            frmCM.MdiParent = frmMain
            frmCM.LoadWindow(False, 0, True, Me)
            frmCM.Show()
            frmCM.Activate()
        End If
        If cboCategory.DroppedDown Then cboCategory.DroppedDown = False
    End Sub
    ''' <summary>
    ''' F3 opens the manufacturer form the same way; any key closes an open drop-down.
    ''' </summary>
    Private Sub cboMnf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMnf.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim frmMNF As New frmManufacturer
            frmMNF.MdiParent = frmMain
            frmMNF.LoadWindow(False, 0, True, Me)
            frmMNF.Show()
            frmMNF.Activate()
        End If
        If cboMnf.DroppedDown Then cboMnf.DroppedDown = False
    End Sub
    ''' <summary>
    ''' The listed text boxes and check boxes send every key to the shared SetFocus routine.
    ''' </summary>
    Private Sub SF_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemName.KeyDown, txtOpStock.KeyDown, txtPLUNo.KeyDown, txtCess.KeyDown, txtCGST.KeyDown, txtSGST.KeyDown, txtIGST.KeyDown, txtItemCode.KeyDown, txtDescription.KeyDown, chkStatus.KeyDown, chkSales.KeyDown, txtBatchCode.KeyDown, chkRawMaterial.KeyDown, chkPurchase.KeyDown, txtMRP.KeyDown, txtPRate.KeyDown, txtCCess.KeyDown, txtSRate.KeyDown, txtRack.KeyDown, txtROL.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' cboMnf, cboCategory and cboHSN also have their own KeyDown handlers, which run for the same
    ''' key.
    ''' </summary>
    Private Sub SF1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboUnit.KeyDown, cboItemType.KeyDown, cboMnf.KeyDown, cboCategory.KeyDown, cboBarcodeType.KeyDown, cboHSN.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' The reorder level accepts only numeric input, by the same rule as the price boxes.
    ''' </summary>
    Private Sub txtROL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtROL.KeyPress
        If Not (IsNumeric(txtROL.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the form centred in frmMain whenever its size changes. For example, frmMain at
    ''' 1000×700 and this form at 367×500 give Left 310 (309.5 rounded by CInt) and Top 58.
    ''' </summary>
    Private Sub frmItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Left = CInt(frmMain.Size.Width / 2 - Me.Size.Width / 2 - 7)
        Top = CInt(frmMain.Size.Height / 2 - Me.Size.Height / 2 - 42)
    End Sub
    ''' <summary>
    ''' Has to be called before the form loads, since frmItem_Load reads EditMode and RefId; with
    ''' the defaults it opens a new entry with no callback window.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objWindow As Object = Nothing)
        EditMode = _EditMode
        RefId = _RefId
        tp = _tp
        objWindow = _objWindow
    End Sub
    ''' <summary>
    ''' An empty code defaults to the item name, and a new WS item without a batch code gets a
    ''' generated batch and PLU when the code box gains focus.
    ''' </summary>
    Private Sub txtItemCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemCode.GotFocus
        If txtItemCode.Text = "" Then txtItemCode.Text = txtItemName.Text
        If BarCode Then
            If EditMode = False Then
                If cboBarcodeType.Text = "WS" And txtBatchCode.Text = "" Then GetWSBatch()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Normal items take no batch or PLU, MNF items take a batch code but no PLU, and any other
    ''' type takes both; clearing the read-only boxes keeps stale values out of the save.
    ''' </summary>
    Private Sub cboBarcodeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBarcodeType.SelectedIndexChanged
        If cboBarcodeType.Text = "Normal" Then
            txtBatchCode.ReadOnly = True
            txtPLUNo.ReadOnly = True
            txtBatchCode.Text = ""
            txtPLUNo.Text = ""
        ElseIf cboBarcodeType.Text = "MNF" Then
            txtBatchCode.ReadOnly = False
            txtPLUNo.ReadOnly = True
            txtPLUNo.Text = ""
        Else
            txtBatchCode.ReadOnly = False
            txtPLUNo.ReadOnly = False
        End If
        ' Only new items get a generated WS batch, because the barcode type is locked in edit
        ' mode.
        If EditMode = False Then
            If cboBarcodeType.Text = "WS" Then GetWSBatch()
        End If
    End Sub
    ''' <summary>
    ''' When GAutoWSBatch is on, builds batch code 1000 + AN + counter and PLU AN + counter, raising
    ''' the counter until the batch code is not in tblBatch. Example: if GetBatchID returns 5, the
    ''' first try is batch 1006 with PLU 6; if 1006 exists, the next try is 1007 with PLU 7. A PLU
    ''' already typed is kept.
    ''' </summary>
    Sub GetWSBatch()
        If GAutoWSBatch Then
            Dim rfd As Integer = 1000, NCTR As Integer = 1
            Dim cid As Integer = 0, PLU As String = "", BC As String = ""
            Dim who As Boolean
            Do
                cid = obj.GetBatchID("AN", "tblBatch", "WS")
                ' The sum is an Integer and is turned into text when it is assigned to the String.
                BC = rfd + cid + NCTR
                PLU = cid + NCTR
                who = obj.isExist("SELECT [ItemID] FROM [tblBatch] WHERE [BatchCode]='" & BC & "'")
                NCTR += 1
            Loop While who
            txtBatchCode.Text = BC
            If txtPLUNo.Text = "" Then txtPLUNo.Text = PLU
        End If
    End Sub

    ''' <summary>
    ''' Picking an HSN copies its tax rates and slab flag into the item's tax fields, replacing
    ''' anything typed there.
    ''' </summary>
    Private Sub cboHSN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHSN.SelectedIndexChanged
        Dim Command As String
        Command = "SELECT [HSNCode],[IGSTPer],[SGSTPer],[CGSTPer],[CessPer],[CCessPer],[Slab],[Active] FROM [tblHSN] WHERE [HSNId]=" & DirectCast(cboHSN.SelectedItem, ValueDescriptionPair).Value
        Dim dt1 As DataSet = obj.ExcuteSelectQuery(Command)
        For Each row As DataRow In dt1.Tables(0).Rows
            txtIGST.Text = row("IGSTPer").ToString
            txtSGST.Text = row("SGSTPer").ToString
            txtCGST.Text = row("CGSTPer").ToString
            txtCess.Text = row("CessPer").ToString
            txtCCess.Text = row("CCessPer").ToString
            chkSlab.Checked = row("Slab").ToString
        Next
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHSN.Click

    End Sub

    ''' <summary>
    ''' F3 opens an empty HSN form and F4 opens the selected HSN for editing; both pass this form so
    ''' it can report back.
    ''' </summary>
    Private Sub cboHSN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboHSN.KeyDown
        If e.KeyCode = Keys.F3 Then
            Dim frmhsn As New frmHSN
            frmhsn.MdiParent = frmMain
            frmhsn.LoadWindow(False, 0, True, Me)
            frmhsn.Show()
            frmhsn.Activate()
        End If
        If e.KeyCode = Keys.F4 AndAlso cboHSN.SelectedItem IsNot Nothing Then
            Dim frmh As New frmHSN
            frmh.MdiParent = frmMain
            frmh.LoadWindow(True, DirectCast(cboHSN.SelectedItem, ValueDescriptionPair).Value, True, Me)
            frmh.Show()
            frmh.Activate()
        End If
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Each time the form becomes active, focus returns to the item name unless isNewMaster is set.
    ''' </summary>
    Private Sub frmItem_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If isNewMaster = False Then txtItemName.Focus()
    End Sub
    ''' <summary>
    ''' Attached to txtPRatePer despite its name; keys go to SetFocus.
    ''' </summary>
    Private Sub txtSRatePer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPRatePer.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Numeric filter for txtPRatePer, by the same rule as the price boxes.
    ''' </summary>
    Private Sub txtSRatePer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPRatePer.KeyPress
        If Not (IsNumeric(txtPRatePer.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Numeric filter for txtSRatePer, by the same rule as the price boxes.
    ''' </summary>
    Private Sub txtMRPPer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSRatePer.KeyPress
        If Not (IsNumeric(txtSRatePer.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A purchase markup sets the sale rate, e.g. PRate 100 with 20 gives SRate 120; the result is
    ''' rounded but not formatted with FixPFormat.
    ''' </summary>
    Private Sub txtSRatePer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPRatePer.TextChanged
        txtSRate.Text = Math.Round(Val(txtPRate.Text) + (Val(txtPRate.Text) * (Val(txtPRatePer.Text) / 100)), GPriceRound)
    End Sub
    ''' <summary>
    ''' A sale markup sets the MRP, e.g. SRate 120 with 10 gives MRP 132.
    ''' </summary>
    Private Sub txtMRPPer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSRatePer.TextChanged
        txtMRP.Text = Math.Round(Val(txtSRate.Text) + (Val(txtSRate.Text) * (Val(txtSRatePer.Text) / 100)), GPriceRound)
    End Sub
    ''' <summary>
    ''' Keys from txtMRPPer and txtSRatePer go to SetFocus.
    ''' </summary>
    Private Sub txtMRPPer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMRPPer.KeyDown, txtSRatePer.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Runs ItemLoad off the UI thread.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ItemLoad()
    End Sub
    ''' <summary>
    ''' Each tick starts the load only if it has not finished and is not already running, so at most
    ''' one load runs at a time.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If IL = False AndAlso Not bw.IsBusy Then bw.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Adds each name from dtIM to the autocomplete list, sending every Add to the UI thread with
    ''' Invoke because controls may only be changed on the thread that created them. IL is set after
    ''' the loop, so an exception part way leaves it False, and a later tick starts again from the
    ''' first row.
    ''' </summary>
    Private Sub ItemLoad()
        For Each row As DataRow In dtIM.Rows
            Me.Invoke(New MethodInvoker(Sub() txtItemName.AutoCompleteCustomSource.Add(row("ItemName"))))
        Next
        IL = True
    End Sub

    ''' <summary>
    ''' Switches between width 367 and width 745 while keeping the height, and sets the button arrow
    ''' to point the way the next click will go.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If Expand Then
            btnExpand.Text = ">"
            Me.Size = New Size(367, Me.Height)
        Else
            btnExpand.Text = "<"
            Me.Size = New Size(745, Me.Height)
        End If
        If Expand Then Expand = False Else Expand = True
    End Sub

    ''' <summary>
    ''' Lets the user pick a .jpg, starting in Documents, and previews it; the file is stored only
    ''' when Set is pressed.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim ofd As OpenFileDialog = New OpenFileDialog()

        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        ofd.Filter = "Image Files (*.jpg)|*.jpg"

        If (ofd.ShowDialog(Me) = DialogResult.OK) Then
            txtImagePath.Text = ofd.FileName
            ' The old picture is disposed only after the new one is in place, so the picture box
            ' never holds a disposed image.
            Dim oldImage As System.Drawing.Image = pbItemImage.BackgroundImage
            Using fs As New FileStream(txtImagePath.Text, FileMode.Open, FileAccess.Read)
                ' Copying into a new Bitmap lets the stream and the decoded image close without
                ' losing the preview.
                Using img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
                    pbItemImage.BackgroundImage = New Bitmap(img)
                End Using
            End Using
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen file under the startup folder to Resources, then the company code, then
    ''' ItemImage, as img plus RefId plus .jpg. It creates the folder if needed and replaces an
    ''' older image, and frmItem_Load reads the same path.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Try
            Dim fpc As String = Application.StartupPath & "/Resources/" & GCompanyCode & "/ItemImage"
            If Not System.IO.Directory.Exists(fpc) Then System.IO.Directory.CreateDirectory(fpc)
            File.Copy(txtImagePath.Text, fpc & "/img" & RefId & ".jpg", True)
            MsgBox("Image Saved")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' e.Error is Nothing when the work ended normally, so reading its Message throws and is
    ''' caught; in neither case is anything shown to the user.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            Dim str As String = e.Error.Message
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboCategory_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim comboBox1 As ComboBox = DirectCast(sender, ComboBox)
        comboBox1.AutoCompleteMode = AutoCompleteMode.None
    End Sub

    Private Sub cboCategory_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim comboBox1 As ComboBox = DirectCast(sender, ComboBox)
        comboBox1.AutoCompleteMode = AutoCompleteMode.SuggestAppend
    End Sub

    ''' <summary>
    ''' An MRP discount sets the sale rate, e.g. MRP 200 with 10 gives SRate 180.
    ''' </summary>
    Private Sub txtMRPPer_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMRPPer.TextChanged
        txtSRate.Text = Math.Round(Val(txtMRP.Text) - (Val(txtMRP.Text) * (Val(txtMRPPer.Text) / 100)), GPriceRound)
    End Sub
End Class
