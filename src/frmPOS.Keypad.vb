' Holds the point-of-sale form's printing, remembered window choices, tax recalculation, voucher
' stepping, batch loading and on-screen numeric keypad. These members share the item grid `grd`,
' the data helper `obj`, and the voucher position (`dtVoucher`, `RowIndex`, `EditMode`). Grid row
' 0 is never treated as an item, and the last row is a blank entry line, so loops run over rows 1
' to Rows-2. `BatchLoad` fills that blank line and appends a fresh one. When a batch has several
' rates it opens `frmBatchRate` with the row index; `BatchRateLoad` can then apply a chosen MRP,
' rates and expiry to that row. Keypad clicks store a target in `Ctrl`, and Enter writes the typed
' value there.
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Deletes any existing row for the key and then inserts the new value, so after a successful
    ''' call this method leaves one row for the key. Single quotes are doubled so that a key or
    ''' value like O'Neil stays inside its SQL literal. If the delete succeeds but the insert fails,
    ''' the key is left with no row.
    ''' </summary>
    Public Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & KeyName.Replace("'", "''") & "'")
            obj.ExecuteQuery("INSERT INTO [tblSettings]([KeyName],[KeyValue]) VALUES ('" & KeyName.Replace("'", "''") & "','" & KeyValue.Replace("'", "''") & "')")
        Catch ex As Exception
            ' The error is only shown to the user, so callers cannot tell that the setting was not
            ' stored.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub PrintPreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        PrintPreview()
    End Sub

    ''' <summary>
    ''' Chooses the print form by the exact text of the print scheme box. Thermal Print uses the
    ''' roll form with the ThermalWSPrint layout, while STANDARD and WHOLESALE share the standard
    ''' form and pass different layout names. Line Print only shows a message, and any other text
    ''' does nothing.
    ''' </summary>
    Public Sub PrintPreview()
        If cboPrintScheme.Text = "Thermal Print" Then
            Dim frm As New frmRollPrint
            frm.LoadWindow(Me, "ThermalWSPrint", "")
            frm.PrintPreview()
            ' Lets pending window messages run before the helper form is disposed.
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If

        If cboPrintScheme.Text = "STANDARD" Then
            Dim frm As New frmSTDPrint
            frm.LoadWindow(Me, "STANDARD", "")
            frm.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If

        If cboPrintScheme.Text = "WHOLESALE" Then
            Dim frm As New frmSTDPrint
            frm.LoadWindow(Me, "WHOLESALE", "")
            frm.PrintPreview()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If

        If cboPrintScheme.Text = "Line Print" Then
            MsgBox("Line Print has no Preview available")
        End If
    End Sub

    ''' <summary>
    ''' Printing is allowed only in edit mode and only when the displayed total still equals the
    ''' value held in the total label's Tag. For example, a Tag of 250 and a shown total of 260
    ''' blocks printing until the bill is saved.
    ''' </summary>
    Private Sub Print(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        If EditMode = True Then
            If Val(lblTotal.Tag) = Val(lblTotal.Text) Then
                Print()
            Else
                MsgBox("Bill Amount Changed;Please Save the Bill")
            End If
        Else
            MsgBox("Please Save the Bill")
        End If

    End Sub

    ''' <summary>
    ''' Works like PrintPreview, except that Line Print really prints, through a form whose
    ''' LoadWindow takes only this form. The scheme texts differ, so at most one branch runs.
    ''' </summary>
    Public Sub Print()

        If cboPrintScheme.Text = "Thermal Print" Then
            Dim frm As New frmRollPrint
            frm.LoadWindow(Me, "ThermalWSPrint", "")
            frm.Print()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            Dim frm As New frmLinePrint
            frm.LoadWindow(Me)
            frm.Print()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If
        If cboPrintScheme.Text = "STANDARD" Then
            Dim frm As New frmSTDPrint
            frm.LoadWindow(Me, "STANDARD", "")
            frm.Print()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If
        If cboPrintScheme.Text = "WHOLESALE" Then
            Dim frm As New frmSTDPrint
            frm.LoadWindow(Me, "WHOLESALE", "")
            frm.Print()
            System.Windows.Forms.Application.DoEvents()
            frm.Dispose()
        End If
    End Sub

    Public Sub SaveWindow()
        Try
            ' Any exception jumps to the empty Catch, so a failing write silently skips every
            ' setting after it.
            SetRegValue("POSWindow", "MOP", cboMOP.SelectedIndex)
            SetRegValue("POSWindow", "TaxType", cboTaxType.SelectedIndex)
            SetRegValue("POSWindow", "AutoPrint", chkAutoPrint.Checked)
            SetRegValue("POSWindow", "PrintPreview", chkPrintPreview.Checked)
            SetRegValue("POSWindow", "Printer", cboPrinter.Text)
            ' The salesman is stored under a section that includes the company code, so each
            ' company keeps its own choice.
            SetRegValue("POSWindow_" & GCompanyCode, "SalesMan", cboSalesMan.Text)
            SetRegValue("POSWindow", "Copy", cboCopy.Text)
        Catch : End Try

    End Sub

    ''' <summary>
    ''' An empty registry value is taken to mean nothing was saved, and that control keeps its
    ''' current value. Setting the tax type index raises the tax-type change handler, which reprices
    ''' the grid. The salesman is saved but not restored here.
    ''' </summary>
    Public Sub GetWindow()
        Dim cont As String = ""
        Try
            cont = GetRegValue("POSWindow", "MOP")
            If cont <> "" Then cboMOP.SelectedIndex = Val(cont)

            cont = GetRegValue("POSWindow", "TaxType")
            ' The stored text is converted implicitly to an index, and the two check boxes below
            ' convert stored True/False text to Boolean. A bad value throws and stops restoring
            ' every setting after it.
            If cont <> "" Then cboTaxType.SelectedIndex = (cont)

            cont = GetRegValue("POSWindow", "AutoPrint")
            If cont <> "" Then chkAutoPrint.Checked = (cont)

            cont = GetRegValue("POSWindow", "PrintPreview")
            If cont <> "" Then chkPrintPreview.Checked = (cont)

            cont = GetRegValue("POSWindow", "Printer")
            If cont <> "" Then cboPrinter.Text = (cont)

            cont = GetRegValue("POSWindow", "Copy")
            If cont <> "" Then cboCopy.Text = (cont)
        Catch : End Try

    End Sub

    Private Sub ResetMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMenuItem.Click
        Try

        Catch : End Try
    End Sub

    Private Sub HideMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grd.Column(grd.ActiveCell.Col).Visible = False
    End Sub

    ''' <summary>
    ''' Reprices every item row after the tax type changes. With NONE, all rate columns become 0 and
    ''' HSN becomes NONE. Otherwise each row's rates are re-read from the item master, and after
    ''' each row Calculation redoes that row before BillType runs once at the end.
    ''' </summary>
    Private Sub cboTaxType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTaxType.SelectedIndexChanged
        Dim i As Integer
        For i = 1 To grd.Rows - 2
            If cboTaxType.Text = "<NONE>" Then
                grd.Cell(i, CPer).Text = 0
                grd.Cell(i, SPer).Text = 0
                grd.Cell(i, IPer).Text = 0
                grd.Cell(i, CSPer).Text = 0
                grd.Cell(i, CCPer).Text = 0
                grd.Cell(i, TPer).Text = 0
                grd.Cell(i, HSN).Text = "<NONE>"
            Else
                Dim ds As New DataSet
                Dim strSQL As String
                ' Val of a blank item id gives 0, so the query returns no rows and that row keeps
                ' its current rates.
                strSQL = "SELECT [HSNCode],[IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                ds = obj.ExcuteSelectQuery(strSQL)
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Only GST fills the rates; any other tax type still runs Calculation on the
                    ' existing values.
                    If cboTaxType.Text = "GST" Then
                        grd.Cell(i, HSN).Text = dr("HSNCode").ToString
                        ' The total rate is always the IGST figure. Inside the company's state it
                        ' is split as CGST plus SGST with IGST at 0. For example, IGST 18, CGST 9
                        ' and SGST 9 gives I 0, C 9, S 9, T 18.
                        grd.Cell(i, TPer).Text = Val(dr("IGST")).ToString
                        If cboState.Text = GCompanyState Then
                            grd.Cell(i, IPer).Text = 0
                            grd.Cell(i, CPer).Text = Val(dr("CGST")).ToString
                            grd.Cell(i, SPer).Text = Val(dr("SGST")).ToString
                        Else
                            grd.Cell(i, IPer).Text = Val(dr("IGST")).ToString
                            grd.Cell(i, CPer).Text = 0
                            grd.Cell(i, SPer).Text = 0
                        End If
                        grd.Cell(i, CSPer).Text = Val(dr("Cess")).ToString
                        grd.Cell(i, CCPer).Text = Val(dr("CCess")).ToString
                    End If
                Next
            End If
            Calculation(i)
        Next
        BillType()
    End Sub

    ''' <summary>
    ''' Recomputes each item row from the rates already in the grid, without reading the database.
    ''' </summary>
    Private Sub cboTaxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        For i = 1 To grd.Rows - 2
            Calculation(i)
        Next
    End Sub

    Private Sub txtEVchID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEVchID.TextChanged
        ' LoadData runs on every text change, so typing a multi-digit id loads each partial value
        ' in turn.
        LoadData(txtEVchID.Text)
    End Sub

    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        ' The printer choice is saved as soon as it changes, separately from SaveWindow.
        SaveSetting("BRARIMEX", "POSWindow", "Printer", cboPrinter.Text)
    End Sub

    ''' <summary>
    ''' `dtVoucher` column 0 holds the voucher id, kept in `txt.Tag` and `RefId`, and column 1 holds
    ''' the text shown. Moving back is refused at index 0. Edit mode is then set from the new
    ''' position: the last index counts as a new entry, every other index as an existing voucher.
    ''' For example, with 5 rows, index 4 moves to 3 and EditMode becomes True.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click

        If RowIndex = dtVoucher.Rows.Count - 1 Then
            EditMode = False
        Else
            EditMode = True
        End If

        If RowIndex > 0 Then
            RowIndex = RowIndex - 1
            txt.Text = dtVoucher.Rows(RowIndex)(1).ToString
            txt.Tag = dtVoucher.Rows(RowIndex)(0).ToString
            RefId = Val(txt.Tag)
            LoadData(txt.Tag)
        End If

        If RowIndex = dtVoucher.Rows.Count - 1 Then
            EditMode = False
        Else
            EditMode = True
        End If

    End Sub

    ''' <summary>
    ''' `moved` makes NewEntry run only on the click that lands on the last row, so clicking Next
    ''' again at the end does not clear the bill. For example, with 5 rows, index 3 moves to 4,
    ''' loads that voucher, then calls NewEntry with EditMode False.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim moved As Boolean = RowIndex < dtVoucher.Rows.Count - 1
        If moved Then
            RowIndex = RowIndex + 1
            txt.Text = dtVoucher.Rows(RowIndex)(1).ToString
            txt.Tag = dtVoucher.Rows(RowIndex)(0).ToString
            RefId = Val(txt.Tag)
            LoadData(txt.Tag)
        End If
        If RowIndex = dtVoucher.Rows.Count - 1 Then
            EditMode = False
            If moved Then NewEntry()
        Else
            EditMode = True
        End If

    End Sub

    Private Sub txtItemCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemCode.KeyDown


    End Sub

    Private Sub txtItemCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItemCode.KeyPress
        ' Any letter or digit opens the shared item search form, seeded with that character, as a
        ' child of this form's MDI parent. Other keys are left to the text box.
        If Char.IsLetterOrDigit(e.KeyChar) Then
            frmItemSearch.MdiParent = Me.MdiParent
            frmItemSearch.Search(e.KeyChar, Me, "POS")
            frmItemSearch.Show()
            frmItemSearch.Activate()
        End If
    End Sub

    Private Sub btnPLUS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPLUS.Click
        ' Rows > 2 means at least one item row exists besides row 0 and the blank entry line. Each
        ' click adds 1 to the active row's quantity and recalculates that row.
        If grd.Rows > 2 Then
            grd.Cell(grd.ActiveCell.Row, Qty).Text = Val(grd.Cell(grd.ActiveCell.Row, Qty).Text) + 1
            Calculation(grd.ActiveCell.Row)
        End If
        plCellNumKb.Visible = False
    End Sub

    Private Sub btnMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus.Click

        If grd.Rows > 2 Then
            ' A quantity of 1 or less is left unchanged, so this button never takes a line to
            ' zero. A quantity of 1 stays 1.
            If Val(grd.Cell(grd.ActiveCell.Row, Qty).Text) > 1 Then
                grd.Cell(grd.ActiveCell.Row, Qty).Text = Val(grd.Cell(grd.ActiveCell.Row, Qty).Text) - 1
                Calculation(grd.ActiveCell.Row)
            End If
        End If
        plCellNumKb.Visible = False
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Row 0 and the trailing blank entry line can never be deleted. After a delete the whole
        ' bill is re-summed rather than one row being recalculated.
        If grd.ActiveCell.Row > 0 And grd.ActiveCell.Row < grd.Rows - 1 Then
            grd.Row(grd.ActiveCell.Row).Delete()
            Summation()
        End If
        plCellNumKb.Visible = False
    End Sub

    ''' <summary>
    ''' Applies a rate choice to one grid row, given its index. The MRP, and the rates read back
    ''' from stock history, are applied only when multi-batch rates are on; expiry is applied only
    ''' when expiry tracking is on.
    ''' </summary>
    Public Sub BatchRateLoad(ByVal _SRate As Double, ByVal _MRP As Double, ByVal _SOH As Double, ByVal _index As Integer, ByVal _ExpDate As String)
        'Apply MRP for Display on the Screen
        If MultiBatchRate Then grd.Cell(_index, MRP).Text = _MRP

        'Apply CRate,SRate & PRate Fetched from StockHistory Table
        Dim dt As DataTable = obj.GetDataTable("SELECT [PRate],[CRate],[SRate] FROM [tblStockHistory] WHERE [BatchCode]='" & grd.Cell(_index, BCo).Text.Replace("'", "''") & "' AND [MRP]=" & grd.Cell(_index, MRP).Text & " ORDER BY [StockHisId]", False)
        ' Rows come back in StockHisId order and each overwrites the same cells, so the last
        ' matching history row's rates win. With no match, the batch rates stay.
        For Each dr As DataRow In dt.Rows
            If MultiBatchRate Then grd.Cell(_index, Rat).Text = dr("SRate").ToString
            If MultiBatchRate Then grd.Cell(_index, CRat).Text = dr("CRate").ToString
            If MultiBatchRate Then grd.Cell(_index, prt).Text = dr("PRate").ToString
        Next
        'Apply Expiry Date 
        If GExpiry Then grd.Cell(_index, EXD).Text = _ExpDate

        ' The stock shown is the figure passed by the caller, not read again here.
        lblSOH.Text = _SOH
        Calculation(_index)
    End Sub

    ''' <summary>
    ''' Exits on a blank batch code. Each joined batch/item row is written into the trailing blank
    ''' line; when the active row is that last row, a new blank line is appended. Quantity defaults
    ''' to 1, or to the weight passed in when WMFlag is set, so Val of 1.250 gives 1.25.
    ''' </summary>
    Public Sub BatchLoad(ByVal BatchCode As String, Optional ByVal WMFlag As Boolean = False, Optional ByVal Wt As String = "1")

        If BatchCode.Trim = "" Then Exit Sub
        Dim index As Integer
        Dim itmExpDate As String = ""
        Dim ItmLoaded As Boolean
        Dim itmID As Integer
        Dim strSQL As String = "SELECT [tblBatch].[BatchId],[tblBatch].[BatchType],[tblBatch].[BatchCode],[tblItemMaster].[ItemID],[tblItemMaster].[ItemCode],[tblItemMaster].[ItemName],[tblItemMaster].[HSNCode],[tblBatch].[PRate],[tblBatch].[SRate],[tblBatch].[MRP],[tblBatch].[CRate],[tblItemMaster].[SIncl] " & _
                " ,[tblItemMaster].[IGST],[tblItemMaster].[CGST],[tblItemMaster].[SGST],[tblItemMaster].[Cess],[tblItemMaster].[CCess],[tblItemMaster].[Unit],[tblBatch].[ExpDate],[tblItemMaster].[Expiry],[tblItemMaster].[Slab] " & _
                "FROM [tblBatch],[tblItemMaster]" & _
                " WHERE [tblBatch].[ItemID]=[tblItemMaster].[ItemID]" & _
                " AND [tblBatch].[BatchCode]='" & BatchCode.Replace("'", "''") & "'"
        Dim ds As DataSet = obj.ExcuteSelectQuery(strSQL)
        For Each dr As DataRow In ds.Tables(0).Rows

            grd.Cell(grd.Rows - 1, BId).Text = dr("BatchId").ToString
            grd.Cell(grd.Rows - 1, BCo).Text = dr("BatchCode").ToString
            grd.Cell(grd.Rows - 1, IId).Text = dr("ItemID").ToString
            grd.Cell(grd.Rows - 1, ICo).Text = dr("ItemCode").ToString
            grd.Cell(grd.Rows - 1, INa).Text = dr("ItemName").ToString
            grd.Cell(grd.Rows - 1, MRP).Text = dr("MRP").ToString
            grd.Cell(grd.Rows - 1, prt).Text = dr("PRate").ToString
            grd.Cell(grd.Rows - 1, Rat).Text = dr("SRate").ToString
            grd.Cell(grd.Rows - 1, CRat).Text = dr("CRate").ToString
            grd.Cell(grd.Rows - 1, taxInc).Text = dr("SIncl").ToString
            grd.Cell(grd.Rows - 1, BCT).Text = dr("BatchType").ToString
            grd.Cell(grd.Rows - 1, HSN).Text = dr("HSNCode").ToString
            grd.Cell(grd.Rows - 1, Exp).Text = dr("Expiry").ToString
            grd.Cell(grd.Rows - 1, Slb).Text = dr("Slab").ToString

            If cboTaxType.Text = "GST" Then grd.Cell(grd.Rows - 1, TPer).Text = dr("IGST").ToString Else grd.Cell(grd.Rows - 1, TPer).Text = 0
            grd.Cell(grd.Rows - 1, unt).Text = dr("Unit").ToString

            itmID = Val(dr("ItemID"))

            ' The split rates are zeroed first, so a non-GST bill or an out-of-state branch leaves
            ' no stale values.
            grd.Cell(grd.Rows - 1, IPer).Text = 0
            grd.Cell(grd.Rows - 1, CPer).Text = 0
            grd.Cell(grd.Rows - 1, SPer).Text = 0

            If cboTaxType.Text = "GST" Then
                If cboState.Text = GCompanyState Then
                    grd.Cell(grd.Rows - 1, IPer).Text = 0
                    grd.Cell(grd.Rows - 1, CPer).Text = dr("CGST").ToString
                    grd.Cell(grd.Rows - 1, SPer).Text = dr("SGST").ToString
                    ' Slab handling runs only for in-state GST and only when the item's Slab
                    ' column reads True. It is passed the HSN code, the selling rate and the row.
                    If grd.Cell(grd.Rows - 1, Slb).Text = "True" Then Slab(dr("HSNCode").ToString, Val(dr("SRate")), grd.Rows - 1)
                Else
                    grd.Cell(grd.Rows - 1, CPer).Text = 0
                    grd.Cell(grd.Rows - 1, SPer).Text = 0
                    grd.Cell(grd.Rows - 1, IPer).Text = dr("IGST").ToString
                End If
                grd.Cell(grd.Rows - 1, CSPer).Text = dr("Cess").ToString
                grd.Cell(grd.Rows - 1, CCPer).Text = dr("CCess").ToString
            End If

            If GExpiry Then itmExpDate = dr("ExpDate").ToString

            grd.Cell(grd.Rows - 1, Qty).Text = 1
            grd.Cell(grd.Rows - 1, Qty).SetFocus()

            ' The filled row's index is kept for the rate picker and the price list below, because
            ' the grid may grow before they run.
            index = grd.Rows - 1

            If WMFlag Then grd.Cell(grd.Rows - 1, Qty).Text = Val(Wt)
            ' Weight is read from the scale port only when no weight was passed, the batch type is
            ' WS and the unit is not PCS; piece items keep quantity 1.
            If WMFlag = False And GWSWithoutBarcode = True And dr("BatchType").ToString = "WS" And dr("Unit").ToString <> "PCS" Then
                grd.Cell(grd.ActiveCell.Row, Qty).Text = Val(ReadSerialData(GWSPort))
            End If
            Application.DoEvents()

            If grd.ActiveCell.Row = grd.Rows - 1 Then grd.Rows = grd.Rows + 1
            ' Rows-2 is the line just filled once a new blank line has been appended.
            Calculation(grd.Rows - 2)
            Dim str As String = ""
            ' For manufacturer batches under multi-batch rates, stock is counted only at this
            ' row's MRP.
            If MultiBatchRate And dr("BatchType").ToString = "MNF" Then
                str = " AND [MRP]=" & dr("MRP").ToString
            End If

            ' Balance is in minus out plus free in minus free out. For example, 10 in, 3 out, 2
            ' free in and 0 free out shows 9, rounded to GQtyRound places.
            lblSOH.Text = Math.Round(obj.QOH("SELECT SUM([QtyIN]- [QtyOut]+[FreeQtyIn]-[FreeQtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & BatchCode.Replace("'", "''") & "'" & str), GQtyRound).ToString(FixQFormat)
            ItmLoaded = True

        Next
        ' Lists the distinct MRP and/or expiry combinations of active manufacturer stock for this
        ' batch. Unless negative stock is allowed, only combinations with in minus out above 0
        ' count, and free quantities are not counted. Stock at MRP 50 and 55 gives two rows and
        ' opens the picker; one row or none just applies the batch expiry.
        If ItmLoaded = True Then
            If MultiBatchRate Or GExpiry Then

                Dim str As String = ""
                If MultiBatchRate Then
                    str = ",[MRP]"
                End If


                Dim strExpiry As String = ""
                If GExpiry Then
                    strExpiry = ",[ExpDate]"
                End If

                Dim strHaving As String = ""
                If GShowMBRNegativeStock = False Then strHaving = " HAVING SUM([QtyIN]- [QtyOut])>0"

                strSQL = "SELECT DISTINCT [BatchCode]" & str & strExpiry & " FROM [tblStockHistory] WHERE [BatchCode]='" & BatchCode.Replace("'", "''") & "' AND [BatchType]='MNF' AND ([deActMBR] IS NULL OR [deActMBR]='False') GROUP BY [BatchCode]" & str & strExpiry & strHaving
                Dim dt As DataTable = obj.GetDataTable(strSQL, False)
                If dt.Rows.Count > 1 Then
                    frmBatchRate.Search(Me, index)
                    frmBatchRate.LoadWindow(BatchCode)
                    frmBatchRate.MdiParent = Me.MdiParent : frmBatchRate.Show()
                Else
                    If GExpiry Then grd.Cell(index, EXD).Text = itmExpDate
                End If
            End If
            ' The price list is applied after the rates are settled, to the remembered row and
            ' item.
            If GPriceList Then PriceListBatchLoad(index, itmID)
        End If
        ' Hides the cell keypad panel after the batch has been handled.
        plCellNumKb.Visible = False

    End Sub

    Private Sub btnSave_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.MouseHover
        ' The hover, click and leave handlers swap the save button's image to show its state.
        btnSave.BackgroundImage = My.Resources.SaveL
    End Sub

    Private Sub btnSave_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSave.MouseClick
        btnSave.BackgroundImage = My.Resources.SaveD
    End Sub

    Private Sub btnSave_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.MouseLeave
        btnSave.BackgroundImage = My.Resources.Save
    End Sub

    ''' <summary>
    ''' All digit and dot buttons share this handler and append their caption, so pressing 1, dot, 5
    ''' builds 1.5 in the keypad box.
    ''' </summary>
    Private Sub btnCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click, btn9.Click, btn6.Click, btn5.Click, btn4.Click, btn3.Click, btn2.Click, btn1.Click, btn0.Click, btndot.Click, btn8.Click
        Dim btn As Button = CType(sender, Button)

        txtCal.Text = txtCal.Text & btn.Text
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtCal.Text = ""
    End Sub

    Private Sub frm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDiscount.MouseClick, txtOtherExpense.MouseClick, txtRoundOff.MouseClick, txtDisPer.MouseClick, grd.MouseClick
        ' Enables the keypad only when focus is in one of the four amount boxes or the grid. The
        ' clicked control becomes the target that Enter will write to.
        If Me.ActiveControl.Name = txtOtherExpense.Name Or Me.ActiveControl.Name = txtRoundOff.Name Or Me.ActiveControl.Name = txtDisPer.Name Or Me.ActiveControl.Name = txtDiscount.Name Or Me.ActiveControl.Name = grd.Name Then
            plNumKb.Enabled = True
            Ctrl = sender
        Else
            plNumKb.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until a target has been chosen. For the grid, the value goes into the cell at
    ''' `gRow`, `gCol` and that row is recalculated; for any other target it replaces the text. The
    ''' keypad box is then cleared.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click

        If IsNothing(Ctrl) Then Exit Sub
        Dim uCtrl As Button = CType(sender, Button)

        If Ctrl.Name = grd.Name Then
            grd.Cell(gRow, gCol).Text = txtCal.Text
            Calculation(gRow)
        Else
            Ctrl.Text = txtCal.Text
        End If
        txtCal.Text = ""
    End Sub

    Private Sub frmPOS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        ' A click on the form itself keeps the keypad only while an amount box has focus.
        ' Otherwise it clears the pending entry and disables the keypad, leaving the last target
        ' in `Ctrl` as it was.
        If Me.ActiveControl.Name = txtOtherExpense.Name Or Me.ActiveControl.Name = txtRoundOff.Name Or Me.ActiveControl.Name = txtDisPer.Name Or Me.ActiveControl.Name = txtDiscount.Name Then
            plNumKb.Enabled = True
        Else
            txtCal.Text = ""
            plNumKb.Enabled = False
        End If
    End Sub

End Class
