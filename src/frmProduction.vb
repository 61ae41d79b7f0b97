''' <summary>
''' Production: the raw materials go out of stock (lines in tblPurchaseItem) and the finished
''' items come in (lines in tblSalesItem, which barcode and label printing read), both under
''' the voucher's VchId and as 'Production' rows of tblStockHistory.
''' </summary>
Public Class frmProduction
    Dim obj As New clsdbConnect("")
    Private VchType As String
    Private EditMode As Boolean
    Private RefId As Integer
    ''' <summary>
    ''' Raised while LoadData fills the grids, so grd_CellChange ignores those programmatic edits.
    ''' </summary>
    Private flgLoad As Boolean

    ''' <summary>
    ''' Grid column indexes; row 0 holds the headers. LoadLines copies query field c-1 into column
    ''' c, so the field order ItemID, code, name, qty, rate, amount must follow these numbers.
    ''' </summary>
    Const IId As Integer = 1
    Const ICo As Integer = 2
    Const INa As Integer = 3
    Const Qty As Integer = 4
    Const Rat As Integer = 5
    Const Amt As Integer = 6

    Public Sub LoadWindow(ByVal _VchType As String, ByVal _EditMode As Boolean, ByVal _RefId As Integer)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
    End Sub

    Private Sub frmProduction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both grids share one layout: the hidden id column holds the ItemID matched from the code
        ' combo, name and amount are locked, and qty and rate accept decimals only.
        For Each grd As FlexCell.Grid In {grdRaw, grdFinished}
            grd.Cell(0, ICo).Text = "Item Code"
            grd.Cell(0, INa).Text = "Item Name"
            grd.Cell(0, Qty).Text = "Qty"
            grd.Cell(0, Rat).Text = "Rate"
            grd.Cell(0, Amt).Text = "Amount"
            grd.Column(IId).Visible = False
            grd.Column(ICo).CellType = FlexCell.CellTypeEnum.ComboBox
            grd.Column(INa).Width = 180
            grd.Column(INa).Locked = True
            grd.Column(Amt).Locked = True
            grd.Column(Qty).Mask = FlexCell.MaskEnum.Decimal
            grd.Column(Rat).Mask = FlexCell.MaskEnum.Decimal
            FillItemData(grd.ComboBox(ICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True' ORDER BY [ItemCode]", False)
        Next
        FillItemData(cboSalesMan, "SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True'", True)
        ' The id is captured before NewEntry, which resets EditMode and RefId; the saved voucher,
        ' if any, is then loaded over the blank form.
        Dim ID As Integer = If(EditMode, RefId, 0)
        NewEntry()
        If ID <> 0 Then LoadData(ID)
    End Sub

    Private Sub frmProduction_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' F2 saves through the same handler as the Save button.
        If e.KeyCode = Keys.F2 Then Save(sender, e)
    End Sub

    Private Sub NewEntry()
        EditMode = False
        RefId = 0
        ' The number shown is GetMaxID's value for tblProduction, the same call Save uses to
        ' number a new voucher.
        txtVchNo.Text = obj.GetMaxID("[VchId]", "[tblProduction]").ToString
        dtpDate.Value = LoginDate
        For Each grd As FlexCell.Grid In {grdRaw, grdFinished}
            ' Dropping to one row clears every line below the header, and raising the count to two
            ' leaves a single blank line to type in.
            grd.Rows = 1
            grd.Rows = 2
        Next
        txtNarration.Text = ""
        SetSum()
    End Sub

    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        NewEntry()
    End Sub

    Private Sub LoadData(ByVal ID As Integer)
        Dim dt As DataTable = Table("SELECT [VchNo],[VchDate],[SalesMan],[Narration] FROM [tblProduction] WHERE [VchId]=@p0", ID)
        ' An id with no header row leaves the form as it is, in its previous mode.
        If dt.Rows.Count = 0 Then Exit Sub
        EditMode = True
        RefId = ID
        ' flgLoad stays raised for the whole grid fill, so item lookups and amount recalculation
        ' don't run on loaded cells and stored amounts show as saved.
        flgLoad = True
        txtVchNo.Text = dt.Rows(0)("VchNo").ToString
        dtpDate.Value = CDate(dt.Rows(0)("VchDate"))
        cboSalesMan.Text = dt.Rows(0)("SalesMan").ToString
        txtNarration.Text = dt.Rows(0)("Narration").ToString
        ' Raw materials are read from tblPurchaseItem and finished items from tblSalesItem, both
        ' keyed by this voucher's VchId and kept in SlNo order.
        LoadLines(grdRaw, Table("SELECT [ItemID],[ItemCode],[ItemName],[Qty],[PRate],[Amount] FROM [tblPurchaseItem] WHERE [VchId]=@p0 ORDER BY [SlNo]", ID))
        LoadLines(grdFinished, Table("SELECT [ItemID],[ItemCode],[ItemName],[Qty],[PRate],[Amount] FROM [tblSalesItem] WHERE [VchId]=@p0 ORDER BY [SlNo]", ID))
        flgLoad = False
        SetSum()
    End Sub

    Private Sub LoadLines(ByVal grd As FlexCell.Grid, ByVal Lines As DataTable)
        ' Rows are the lines plus the header plus one blank row for new entries: 3 lines give 5
        ' rows.
        grd.Rows = Lines.Rows.Count + 2
        For i As Integer = 1 To Lines.Rows.Count
            For c As Integer = IId To Amt
                grd.Cell(i, c).Text = Lines.Rows(i - 1)(c - 1).ToString
            Next
        Next
    End Sub

    Private Sub MoveTo(ByVal Query As String)
        ' A new entry uses Integer.MaxValue, so Previous jumps to the highest VchId and Next finds
        ' nothing; MAX and MIN return a single row even with no match, holding NULL.
        Dim Cur As Integer = If(EditMode, RefId, Integer.MaxValue)
        Dim ID As Object = Table(Query, Cur).Rows(0)(0)
        If IsDBNull(ID) Then
            ' Past either end, a new entry stays as it is, while an edited voucher gives way to a
            ' blank new entry.
            If Not EditMode Then Exit Sub
            NewEntry()
        Else
            LoadData(CInt(ID))
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        MoveTo("SELECT MAX([VchId]) FROM [tblProduction] WHERE [VchId]<@p0")
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        MoveTo("SELECT MIN([VchId]) FROM [tblProduction] WHERE [VchId]>@p0")
    End Sub

    Private Sub grd_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles grdRaw.CellChange, grdFinished.CellChange
        ' Row 0 is the header, and edits made during LoadData are ignored.
        If flgLoad Or e.Row = 0 Then Exit Sub
        Dim grd As FlexCell.Grid = CType(Sender, FlexCell.Grid)
        If e.Col = ICo Then
            ' The id is cleared first and set only if a combo item's description matches the typed
            ' code, trimmed and ignoring case; if several match, the last one wins.
            grd.Cell(e.Row, IId).Text = ""
            For k As Integer = 0 To grd.ComboBox(ICo).Items.Count - 1
                Dim Item As ValueDescriptionPair = grd.ComboBox(ICo).Items(k)
                If String.Compare(Item.Description, grd.Cell(e.Row, ICo).Text.Trim, True) = 0 Then grd.Cell(e.Row, IId).Text = Item.Value.ToString
            Next
            ' An unmatched code leaves the id blank, so Val gives 0, and the name and rate are
            ' filled only if that lookup returns a row.
            Dim dt As DataTable = Table("SELECT [ItemName],[PRate] FROM [tblItemMaster] WHERE [ItemID]=@p0", CInt(Val(grd.Cell(e.Row, IId).Text)))
            If dt.Rows.Count > 0 Then
                grd.Cell(e.Row, INa).Text = dt.Rows(0)("ItemName").ToString
                grd.Cell(e.Row, Rat).Text = Val(dt.Rows(0)("PRate").ToString).ToString
            End If
            ' Filling in the last row appends a new blank one, so the grid always ends with an
            ' empty line.
            If e.Row = grd.Rows - 1 And grd.Cell(e.Row, ICo).Text <> "" Then grd.Rows += 1
        End If
        If e.Col = Qty Or e.Col = Rat Then
            ' Amount is qty times rate to two places: 2.5 at 40 gives 100.00. Totals refresh only
            ' after qty or rate edits.
            grd.Cell(e.Row, Amt).Text = Format(Val(grd.Cell(e.Row, Qty).Text) * Val(grd.Cell(e.Row, Rat).Text), "0.00")
            SetSum()
        End If
    End Sub

    Private Function Total(ByVal grd As FlexCell.Grid, ByVal Col As Integer) As Double
        Dim Sum As Double = 0
        For i As Integer = 1 To grd.Rows - 1
            ' Blank cells, including the trailing empty row, add 0 through Val.
            Sum += Val(grd.Cell(i, Col).Text)
        Next
        Return Sum
    End Function

    Private Sub SetSum()
        lblQtyOut.Text = Total(grdRaw, Qty).ToString
        lblQtyIn.Text = Total(grdFinished, Qty).ToString
        ' The amount label sums only the finished grid; raw amounts are not part of it.
        lblAmount.Text = Format(Total(grdFinished, Amt), "0.00")
    End Sub

    ''' <summary>
    ''' The rows holding an item; Nothing, after a message, when a row lacks its item or quantity.
    ''' </summary>
    Private Function Lines(ByVal grd As FlexCell.Grid) As List(Of Integer)
        Lines = New List(Of Integer)
        For i As Integer = 1 To grd.Rows - 1
            ' A row with no code and zero quantity is skipped, so the trailing blank row passes; a
            ' row with a quantity but no code falls through to the id check below.
            If grd.Cell(i, ICo).Text.Trim = "" And Val(grd.Cell(i, Qty).Text) = 0 Then Continue For
            If Val(grd.Cell(i, IId).Text) = 0 Then MsgBox("Select Items Properly", MsgBoxStyle.Information) : Return Nothing
            If Val(grd.Cell(i, Qty).Text) <= 0 Then MsgBox("Qty should be greater than zero", MsgBoxStyle.Information) : Return Nothing
            Lines.Add(i)
        Next
    End Function

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        If EditMode Then
            If Not CheckPermission(VchType, PermissionAction.Edit) Then Exit Sub
        Else
            If Not CheckPermission(VchType, PermissionAction.Create) Then Exit Sub
        End If
        ' EOD blocks saving once the day end has run, for new and edited vouchers alike.
        If EOD Then MsgBox("Day end Completed", MsgBoxStyle.Information) : Exit Sub
        Dim Raw As List(Of Integer) = Lines(grdRaw)
        If Raw Is Nothing Then Exit Sub
        Dim Finished As List(Of Integer) = Lines(grdFinished)
        If Finished Is Nothing Then Exit Sub
        ' A production needs at least one raw line and one finished line.
        If Raw.Count = 0 Or Finished.Count = 0 Then MsgBox("Please enter raw materials and finished items to save", MsgBoxStyle.Information) : Exit Sub
        ' Totals are recomputed so the saved header matches the grids.
        SetSum()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim ID As Integer = RefId
            If Not EditMode Then ID = obj.GetMaxID("[VchId]", "[tblProduction]")
            ' Stock history ids come from one call and are then incremented per line, so the lines
            ' of both grids get consecutive ids.
            Dim StkId As Integer = obj.GetMaxID("[StockHisId]", "[tblStockHistory]")
            Trans = cn.BeginTransaction
            If EditMode Then
                ' An edit rewrites the header, then deletes this voucher's lines and 'Production'
                ' stock rows so the loop below writes them afresh; VchNo is left unchanged.
                obj.ExecuteNonQuery("UPDATE [tblProduction] SET [VchDate]=@p0,[QtyIN]=@p1,[QtyOut]=@p2,[SalesMan]=@p3,[Amount]=@p4,[Narration]=@p5 WHERE [VchId]=@p6",
                     dtpDate.Value.Date, Val(lblQtyIn.Text), Val(lblQtyOut.Text), cboSalesMan.Text, Val(lblAmount.Text), txtNarration.Text, ID)
                obj.ExecuteNonQuery("DELETE FROM [tblPurchaseItem] WHERE [VchId]=@p0", ID)
                obj.ExecuteNonQuery("DELETE FROM [tblSalesItem] WHERE [VchId]=@p0", ID)
                obj.ExecuteNonQuery("DELETE FROM [tblStockHistory] WHERE [VchType]='Production' AND [RefId]=@p0", ID)
            Else
                ' A new voucher uses its id, as text, for VchNo.
                obj.ExecuteNonQuery("INSERT INTO [tblProduction] ([VchId],[VchNo],[VchDate],[QtyIN],[QtyOut],[SalesMan],[Amount],[Narration]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7)",
                     ID, ID.ToString, dtpDate.Value.Date, Val(lblQtyIn.Text), Val(lblQtyOut.Text), cboSalesMan.Text, Val(lblAmount.Text), txtNarration.Text)
            End If
            For Each grd As FlexCell.Grid In {grdRaw, grdFinished}
                ' Raw lines go first, then finished lines; SlNo restarts at 1 for each grid.
                Dim IsIn As Boolean = grd Is grdFinished
                Dim SlNo As Integer = 0
                For Each i As Integer In If(IsIn, Finished, Raw)
                    SlNo += 1
                    Dim ItemID As Integer = CInt(grd.Cell(i, IId).Text)
                    Dim q As Double = Val(grd.Cell(i, Qty).Text), r As Double = Val(grd.Cell(i, Rat).Text)
                    ' Rows(0) throws if the item no longer exists, which rolls back the whole
                    ' save.
                    Dim It As DataRow = Table("SELECT [ItemCode],[ItemName],[CRate],[SRate],[MRP] FROM [tblItemMaster] WHERE [ItemID]=@p0", ItemID).Rows(0)
                    Dim Batch As DataTable = Table("SELECT [BatchId],[BatchCode],[BatchType] FROM [tblBatch] WHERE [ItemID]=@p0 ORDER BY [BatchId]", ItemID)
                    ' The item's first batch by BatchId is used; without one, the line is saved
                    ' with batch id 0, an empty code and type "Normal".
                    Dim BId As Integer = 0, BCode As String = "", BType As String = "Normal"
                    If Batch.Rows.Count > 0 Then
                        BId = CInt(Batch.Rows(0)("BatchId")) : BCode = Batch.Rows(0)("BatchCode").ToString : BType = Batch.Rows(0)("BatchType").ToString
                    End If
                    If IsIn Then
                        obj.ExecuteNonQuery("INSERT INTO [tblSalesItem] ([VchId],[SlNo],[BatchId],[BatchCode],[BatchType],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[ExpDate],[blnExp]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,'','False')",
                             ID, SlNo, BId, BCode, BType, ItemID, It("ItemCode"), It("ItemName"), q, r, It("CRate"), It("SRate"), It("MRP"), q * r)
                    Else
                        obj.ExecuteNonQuery("INSERT INTO [tblPurchaseItem] ([VchId],[SlNo],[BatchId],[BatchCode],[BatchType],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[Amount],[ExpDate],[blnExp]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,'','False')",
                             ID, SlNo, BId, BCode, BType, ItemID, It("ItemCode"), It("ItemName"), q, r, q * r)
                    End If
                    ' Finished lines go in as QtyIN and raw lines as QtyOut, and PValue carries
                    ' the sign: raw 3 at 10 gives QtyOut 3 and PValue -30, while finished 2 at 25
                    ' gives QtyIN 2 and PValue 50.
                    obj.ExecuteNonQuery("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate],[QtyIN],[QtyOut],[FreeQtyIn],[FreeQtyOut],[PRate],[SRate],[CRate],[MRP],[PValue]) VALUES (@p0,'Production',@p1,@p2,@p3,@p4,@p5,@p6,'',@p7,@p8,0,0,@p9,@p10,@p11,@p12,@p13)",
                         StkId, dtpDate.Value.Date, ID, ItemID, BId, BType, BCode, If(IsIn, q, 0), If(IsIn, 0, q), r, It("SRate"), It("CRate"), It("MRP"), If(IsIn, q, -q) * r)
                    StkId += 1
                Next
            Next
            Trans.Commit()
            ' The log reads EditMode before NewEntry resets it, so this order matters.
            obj.Log(If(EditMode, "EDIT", "CREATE"), VchType & " VchNo : " & ID & ",Date :" & dtpDate.Text & " Amount : " & lblAmount.Text)
            NewEntry()
        Catch ex As Exception
            ' The rollback runs only while the transaction still reports a connection.
            If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then Trans.Rollback()
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        ' The cursor is reset after both success and failure.
        Me.Cursor = Cursors.Default
    End Sub

    Private Function Table(ByVal Query As String, ByVal ParamArray Values() As Object) As DataTable
        Return obj.ExcuteSelectQuery(Query, Values).Tables(0)
    End Function
End Class
