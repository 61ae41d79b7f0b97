''' <summary>
''' Maintains price lists in two layers: a header table of named lists with two flag columns, a
''' RatePer value and a Base value, edited through the text box, radio buttons and the dgv list, and
''' a per-item rate table edited in the grd grid. Clicking a dgv row loads a header into the editors
''' and keeps its id in txtPriceList.Tag, which Update and Remove then read. Show fills grd with
''' active items, optionally filtered by category, and overlays rates already stored for the chosen
''' list; Save then rewrites one detail row per grid item. Both combo boxes carry a placeholder at
''' index 0 whose text the handlers compare against to detect "nothing chosen".
''' </summary>
Public Class frmPriceList
    ''' <summary>
    ''' One shared database helper, built with an empty string, used by every handler below.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim RefId As Integer
    ''' <summary>
    ''' Column indexes into grd; row 0 holds the headers set in SetWindow, data rows run from 1 to
    ''' Rows-2, and the last row is always left blank.
    ''' </summary>
    Public Const SNo = 0
    Public Const IId = 1
    Public Const ICo = 2
    Public Const INa = 3
    Public Const PRat = 4
    Public Const CRat = 5
    Public Const SRat = 6
    Public Const Rat = 7

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Rows <= 2 means only the header and the trailing blank row exist, i.e. Show has
            ' loaded no items.
            If grd.Rows <= 2 Then
                MsgBox("Please Load Items", vbInformation)
                Exit Sub
            End If
            If cboPriceList.Text = "<PRICE LIST>" Then
                MsgBox("Please Select Price List", vbInformation)
                Exit Sub
            End If
            Dim i As Integer
            Dim strSql As String
            strSql = ""
            ' Each item is replaced rather than updated: its old detail row for this list is
            ' deleted and a fresh one inserted, so items never saved before are handled the same
            ' way as existing ones.
            For i = 1 To grd.Rows - 2
                strSql = "DELETE FROM [tblPriceListDetail] WHERE [PriceListID]=" & DirectCast(cboPriceList.SelectedItem, ValueDescriptionPair).Value & " AND [ItemId]=" & grd.Cell(i, IId).Text
                obj.ExecuteQuery(strSql)
                ' Val turns the cell text into a number, so an empty Rate cell is stored as 0 and
                ' "12.5" as 12.5; quotes in code and name are doubled to keep the SQL literal
                ' intact.
                strSql = "INSERT INTO [tblPriceListDetail]([PriceListId],[ItemId],[ItemCode],[ItemName],[PRate],[CRate],[SRate],[Rate]) VALUES (" & DirectCast(cboPriceList.SelectedItem, ValueDescriptionPair).Value & "," & grd.Cell(i, IId).Text & ",'" & Replace(grd.Cell(i, ICo).Text, "'", "''") & "','" & Replace(grd.Cell(i, INa).Text, "'", "''") & "'" & "," & Val(grd.Cell(i, PRat).Text) & "," & Val(grd.Cell(i, CRat).Text) & "," & Val(grd.Cell(i, SRat).Text) & "," & Val(grd.Cell(i, Rat).Text) & ")"
                obj.ExecuteQuery(strSql)
            Next
            MsgBox("Price Updated")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub frmPriceList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub frmPriceList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Positions the form from frmMain's current size, shifted 30 left and 50 up from the
        ' centred position; the Double results of "/" are converted implicitly to Integer.
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 30
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 50
    End Sub

    Private Sub frmPriceList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 runs the same save path as the button; Escape closes the form.
        If e.KeyCode = Keys.F2 Then
            btnSave_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmPriceList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The placeholders are inserted after FillItemData and then selected, so the form opens
        ' with no price list or category chosen.
        cboBase.SelectedIndex = 0
        FillItemData(cboPriceList, "SELECT [PriceListID],[PriceList] FROM [tblPriceList] WHERE [Active]='True'", True)
        cboPriceList.Items.Insert(0, "<PRICE LIST>")
        cboPriceList.SelectedIndex = 0
        FillItemData(cboCategory, "SELECT [CategoryID],[Category] FROM [tblCategories] WHERE [Active]='True'", True)
        cboCategory.Items.Insert(0, "<CATEGORY>")
        cboCategory.SelectedIndex = 0
        ' SetWindow must run before anything writes to grd, because it sets the header texts and
        ' the column locks and masks.
        SetWindow()
        LoadList()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub rdoVar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPerRate.CheckedChanged
        txtRatePer.ReadOnly = False
        cboBase.Enabled = True
    End Sub

    Private Sub rdoFix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFix.CheckedChanged
        ' Choosing fixed mode zeroes and locks the rate field and disables cboBase.
        txtRatePer.Text = "0"
        txtRatePer.ReadOnly = True
        cboBase.Enabled = False
    End Sub

    Sub SetWindow()
        Try
            With grd
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, PRat).Text = "P.Rate"
                .Cell(0, CRat).Text = "C.Rate"
                .Cell(0, SRat).Text = "S.Rate"
                .Cell(0, Rat).Text = "Rate"
            End With
            With grd
                .Column(ICo).Width = 200
                .Column(INa).Width = 150
                .Column(Rat).Width = 100
                ' The item id column is hidden but still read by Save and Show to build their
                ' WHERE clauses.
                .Column(IId).Visible = False
                ' All columns except Rate are locked, so Rate is the only cell the user can type
                ' into; its mask allows numbers with two decimals, up to 10 characters.
                .Column(ICo).Locked = True
                .Column(INa).Locked = True
                .Column(PRat).Locked = True
                .Column(CRat).Locked = True
                .Column(SRat).Locked = True
                .Column(Rat).MaxLength = 10
                .Column(Rat).Mask = FlexCell.MaskEnum.Numeric
                .Column(Rat).DecimalLength = 2
                .Column(PRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(SRat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(Rat).Alignment = FlexCell.AlignmentEnum.RightCenter
                .Column(CRat).Alignment = FlexCell.AlignmentEnum.RightCenter
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim strsql As String
        Dim MaxID As Integer
        Dim Err As Boolean
        Try
            If CheckPermission("PriceList", 1) = False Then Exit Sub
            ' The duplicate-name check runs before the blank check, so an empty name is first
            ' looked up in the table.
            If obj.isExist("SELECT [PriceList] FROM [tblPriceList] WHERE [PriceList] ='" & Replace(txtPriceList.Text, "'", "''") & "'") = True Then
                MsgBox("Price List already Exist")
                Exit Sub
            End If
            If txtPriceList.Text = "" Then
                MsgBox("You please enter Price List", MsgBoxStyle.Information)
                txtPriceList.Focus()
                Exit Sub
            End If
            ' The new header id comes from GetMaxID and is written explicitly into PriceListID.
            MaxID = obj.GetMaxID("[PriceListID]", "[tblPriceList]")
            ' Boolean values concatenated into the SQL become the text 'True' or 'False'; new
            ' lists are always stored as active.
            strsql = "INSERT INTO [tblPriceList]  ([PriceListID],[PriceList],[FixedRate],[RatePercent],[RatePer],[Base],[Active]) VALUES  (" & MaxID & ",'" & Replace(txtPriceList.Text, "'", "''") & "','" & rdoFix.Checked & "','" & rdoPerRate.Checked & "'," & Val(txtRatePer.Text) & ",'" & cboBase.Text & "','True')"
            ' A return of 0 from ExecuteQuery is treated as failure, and the form is then neither
            ' reset nor reloaded.
            If obj.ExecuteQuery(strsql) = 0 Then Err = True
            If Err = False Then
                Reset()
                LoadList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim strsql As String
        Dim Err As Boolean
        Try
            If CheckPermission("PriceList", 2) = False Then Exit Sub
            If txtPriceList.Text = "" Then
                MsgBox("You please enter Price List", MsgBoxStyle.Information)
                txtPriceList.Focus()
                Exit Sub
            End If
            ' The row to update is taken from txtPriceList.Tag, set by dgv_CellClick; after Reset
            ' the Tag is empty and Val gives 0.
            strsql = "UPDATE [tblPriceList]  SET [PriceList] ='" & Replace(txtPriceList.Text, "'", "''") & "',[FixedRate] = '" & rdoFix.Checked & "',[RatePercent] = '" & rdoPerRate.Checked & "',[RatePer]=" & Val(txtRatePer.Text) & ",[Base]='" & cboBase.Text & "' WHERE [PriceListID]=" & Val(txtPriceList.Tag)
            If obj.ExecuteQuery(strsql) = 0 Then Err = True
            If Err = False Then
                MsgBox("Price List Updated")
                LoadList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub LoadList()
        Dim ds As DataSet
        Dim obj1 As Object
        Try
            ' Lists every header, active or not, in dgv, while the combo refilled below shows only
            ' active ones.
            ds = obj.ExcuteSelectQuery("SELECT [PriceListId],[PriceList] FROM [tblPriceList]")
            dgv.Rows.Clear()
            For Each obj1 In ds.Tables(0).Rows
                dgv.Rows.Add()
                dgv.Rows(dgv.Rows.Count - 1).Cells("PriceListId").Value = obj1("PriceListId").ToString
                dgv.Rows(dgv.Rows.Count - 1).Cells("PriceList").Value = obj1("PriceList").ToString
            Next
            ' Refilling the combo after each add, update or remove puts it back on the
            ' placeholder, so any price list chosen for the grid must be picked again.
            FillItemData(cboPriceList, "SELECT [PriceListID],[PriceList] FROM [tblPriceList] WHERE [Active]='True'", True)
            cboPriceList.Items.Insert(0, "<PRICE LIST>")
            cboPriceList.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgv_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellClick
        Dim ds As DataSet
        Dim obj1 As Object
        ' RowIndex is -1 for the column header, which has no id to load.
        If e.RowIndex < 0 Then Exit Sub
        Try
            ds = obj.ExcuteSelectQuery("SELECT [PriceListID],[PriceList],[FixedRate],[RatePercent],[RatePer],[Base],[Active] FROM [tblPriceList] WHERE [PriceListID]=" & dgv.Rows(e.RowIndex).Cells("PriceListID").Value)
            For Each obj1 In ds.Tables(0).Rows
                txtPriceList.Tag = obj1("PriceListID").ToString
                txtPriceList.Text = obj1("PriceList").ToString
                ' The stored "True"/"False" text is converted implicitly to Boolean; changing
                ' these radios fires their CheckedChanged handlers, one of which sets txtRatePer
                ' to "0".
                rdoFix.Checked = obj1("FixedRate").ToString
                rdoPerRate.Checked = obj1("RatePercent").ToString
                cboBase.Text = obj1("Base").ToString
                ' RatePer is assigned after the radio buttons so the value from the database is
                ' not overwritten by rdoFix_CheckedChanged.
                txtRatePer.Text = obj1("RatePer").ToString
                btnUpdate.Enabled = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim strsql As String
        Dim Err1, Err2 As Boolean
        Try
            If CheckPermission("PriceList", 3) = False Then Exit Sub
            If Val(txtPriceList.Tag) = 0 Then
                MsgBox("Please select Price List", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' A list referenced by any row in tblSales is not deleted; the message below is shown
            ' instead.
            If obj.isDuplicate("SELECT count(*) FROM [tblSales] WHERE [PriceListId]=" & Val(txtPriceList.Tag)) = True Then Err1 = True
            If Err1 = False Then
                ' The header is deleted first and its detail rows afterwards; only a zero result
                ' from the header delete stops the list from being reloaded.
                strsql = "DELETE FROM [tblPriceList] WHERE [PriceListID]=" & Val(txtPriceList.Tag)
                If obj.ExecuteQuery(strsql) = 0 Then Err2 = True
                strsql = "DELETE FROM [tblPriceListDetail] WHERE [PriceListID]=" & Val(txtPriceList.Tag)
                obj.ExecuteQuery(strsql)
            Else
                MsgBox("You Can't Delete this Price List,which associated some vouchers", MsgBoxStyle.Information)
            End If
            ' Err2 stays False when deletion was blocked, so the list is reloaded in that case
            ' too.
            If Err2 = False Then
                LoadList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Try
            Dim tempSql As String
            Dim tSql As String
            Dim dt As DataTable
            Dim dtRow As Object
            tempSql = ""
            If cboCategory.Text <> "<CATEGORY>" Then tempSql = " AND [CategoryId]=" & DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value
            ' Setting Rows to 1 discards every data row, and 2 adds the blank row that each item
            ' below fills before a new blank row is appended.
            grd.Rows = 1
            grd.Rows = 2
            tSql = ""
            dt = obj.GetDataTable("SELECT [tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[SRate],[tblItemMaster].[PRate],[tblItemMaster].[CRate] FROM [tblItemMaster] WHERE [tblItemMaster].[Active]='True'" & tempSql, False)
            For Each dtRow In dt.Rows
                grd.Cell(grd.Rows - 1, IId).Text = dtRow("ItemID").ToString
                grd.Cell(grd.Rows - 1, ICo).Text = dtRow("ItemCode").ToString
                grd.Cell(grd.Rows - 1, INa).Text = dtRow("ItemName").ToString
                grd.Cell(grd.Rows - 1, SRat).Text = dtRow("SRate").ToString
                grd.Cell(grd.Rows - 1, PRat).Text = dtRow("PRate").ToString
                grd.Cell(grd.Rows - 1, CRat).Text = dtRow("CRate").ToString
                ' After 3 items Rows is 5: header row 0, items in rows 1 to 3, blank row 4.
                grd.Rows = grd.Rows + 1
            Next
            tempSql = ""
            ' Without a chosen price list the Rate column stays empty, because the grid was just
            ' rebuilt.
            If cboPriceList.Text <> "<PRICE LIST>" Then
                tempSql = tempSql & " AND [PriceListID]=" & DirectCast(cboPriceList.SelectedItem, ValueDescriptionPair).Value
                For i As Integer = 1 To grd.Rows - 2
                    ' One query is run per grid row, looking up that item's stored rate for the
                    ' chosen list.
                    dt = obj.GetDataTable("SELECT [Rate] FROM [tblPriceListDetail] WHERE [ItemID]=" & grd.Cell(i, IId).Text & tempSql, False)
                    For Each dtRow In dt.Rows
                        ' The numeric result is used as the condition, so only a non-zero rate
                        ' fills the cell: 15.75 is shown, a stored 0 leaves the cell blank.
                        If Val(dtRow("Rate")) Then
                            grd.Cell(i, Rat).Text = dtRow("Rate").ToString
                        End If
                    Next
                Next
            Else
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every listed control hands its key presses to the shared SetFocus routine.
    ''' </summary>
    Private Sub Setfocus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnAdd.KeyDown, cboPriceList.KeyDown, btnRemove.KeyDown, rdoFix.KeyDown, rdoPerRate.KeyDown, cboBase.KeyDown, txtPriceList.KeyDown, txtRatePer.KeyDown, btnClose.KeyDown, btnSave.KeyDown, btnShow.KeyDown
        SetFocus(e)
    End Sub

    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        If e.KeyValue = Keys.Enter Then
            If grd.ActiveCell.Col = Rat Then
                ' Enter moves down the Rate column, but not past the last data row;
                ' SuppressKeyPress stops the grid's default Enter handling.
                If grd.ActiveCell.Row < grd.Rows - 2 Then
                    grd.Cell(grd.ActiveCell.Row + 1, Rat).SetFocus()
                    e.SuppressKeyPress = True
                End If
            End If
        End If

        If e.KeyCode = Keys.F8 Then
            ' F8 deletes the active row only if it is a data row, so the header and the trailing
            ' blank row cannot be removed.
            If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then grd.Row(grd.ActiveCell.Row).Delete()
        End If

        ' Shift+Down copies the active Rate into the row below it, again stopping at the last data
        ' row.
        If e.Shift AndAlso e.KeyCode = Keys.Down Then
            If grd.ActiveCell.Col = Rat Then
                If grd.ActiveCell.Row < grd.Rows - 2 Then
                    grd.Cell(grd.ActiveCell.Row + 1, Rat).Text = grd.Cell(grd.ActiveCell.Row, Rat).Text
                End If
            End If
        End If
    End Sub

    Private Sub cboPriceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPriceList.SelectedIndexChanged
    End Sub

    Sub Reset()
        txtPriceList.Tag = ""
        txtPriceList.Text = ""
        txtPriceList.Focus()
        ' Puts the editors back into a new-entry state with percentage mode selected and the rate
        ' at "0"; the empty Tag makes Update and Remove find no selection.
        rdoPerRate.Checked = True
        txtRatePer.Text = "0"
        cboBase.SelectedIndex = 0
        EditMode = False
        btnAdd.Text = "Save"
    End Sub

    Private Sub btnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcel.Click
        Try
            Dim SavExc As New SaveFileDialog
            SavExc.Filter = "Excel files (*.XLS)|*.xls"
            SavExc.FileName = "PriceList"
            If SavExc.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim ff As String = SavExc.FileName
                ' Writes the grid as it appears on screen, including rows the user has edited but
                ' not yet saved.
                grd.ExportToExcel(ff, True, False)
            Else
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnApplyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyAll.Click
        ' Sets every data row's Rate to the same number; Val gives 0 for non-numeric text such as
        ' "abc". Nothing is stored until Save is run.
        For i As Integer = 1 To grd.Rows - 2
            grd.Cell(i, Rat).Text = Val(txtRate.Text)
        Next
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged

    End Sub
End Class
