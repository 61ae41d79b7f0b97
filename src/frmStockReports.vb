''' <summary>
''' Lets the user pick a stock report from a tree, set its filters and a date range, and opens the
''' result in a new frmReports window inside frmMain. Load starts the background worker, whose
''' DoWork marshals AccessControl back onto the UI thread to fill the item, category and
''' manufacturer combo boxes. Load itself adds optional tree nodes and clamps the date pickers to
''' the financial year. Choosing a node runs AfterSelect, which shows only the filter controls that
''' report reads and resets the From date. btnShow_Click, also reached by F5, switches on the
''' selected node's Name to build SQL text or pick a frmReports fill method, so the node names in
''' both Select Case blocks must match the tree's node keys.
''' </summary>
Public Class frmStockReports
    Dim obj As New clsdbConnect("")
    Dim ds As DataSet
    Dim dtItem As DataTable
    Dim itemLoad As Boolean
    ''' <summary>
    ''' Escape closes the form and F5 runs the same path as the Show button, passing the key event
    ''' on as its EventArgs. Keys pressed while a child control has focus reach this handler only if
    ''' the form's KeyPreview property is on.
    ''' </summary>
    Private Sub frmStockReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' btnShow_Click still performs its own permission check, so the F5 shortcut is held to the
        ' same rule as the button.
        If e.KeyCode = Keys.F5 Then btnShow_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Starts the combo-filling worker, then builds the tree and the date limits. An exception in
    ''' any step shows its message and skips every step after it. For example, a LoginDate outside
    ''' the financial year throws when assigned to dtpTo.Value, leaving the To picker at whatever it
    ''' held before.
    ''' </summary>
    Private Sub frmStockReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' RunWorkerAsync returns at once, and the worker's real work is marshalled back to
            ' this UI thread, so the combo boxes are filled only once this thread is free to
            ' process that call.
            bw.RunWorkerAsync()
            ' Batch code and expiry nodes are added under the "StockValue" node only when BarCode
            ' is on, and the expiry node also needs GExpiry. The serial number node depends on
            ' GSerialNo alone. The keys given here are the names that AfterSelect and
            ' btnShow_Click switch on.
            If BarCode = True Then
                trvMain.Nodes.Item("StockValue").Nodes.Add("StockValueBatchCode", "BatchCode")
                If GExpiry = True Then trvMain.Nodes.Item("StockValue").Nodes.Add("StockValueExpiry", "Batch Expiry")
            End If
            If GSerialNo = True Then trvMain.Nodes.Item("StockValue").Nodes.Add("StockValueSerialNo", "Serial No")
            trvMain.ExpandAll()
            ' Selecting the first child of the first root node raises AfterSelect, so the filter
            ' controls are set up for that report before the user clicks anything.
            trvMain.SelectedNode = trvMain.Nodes(0).Nodes(0)
            ' MinDate is set before MaxDate, and each Value is set after both limits. A Value
            ' outside the range throws ArgumentOutOfRangeException, which the Catch below reports.
            ' From starts at the financial year start and To at the login date.
            dtpFrom.MinDate = FyStartDate
            dtpFrom.MaxDate = FyEndDate
            dtpTo.MinDate = FyStartDate
            dtpTo.MaxDate = FyEndDate
            dtpFrom.Value = FyStartDate
            dtpTo.Value = LoginDate
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Each branch sets the visibility of every filter combo box, so a report shows only the
    ''' selector its query reads. The From picker is disabled and reset to FyStartDate on every
    ''' selection, and only the three movement reports re-enable it, so all other reports always run
    ''' from the financial year start. A node whose name matches no Case, such as a parent node,
    ''' keeps the previous combo visibility but still gets the disabled, reset From date.
    ''' </summary>
    Private Sub trvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        Dim node As String = trvMain.SelectedNode.Name
        dtpFrom.Enabled = False
        dtpFrom.Value = FyStartDate
        Select Case node
            Case "StockCategory"
                dtpFrom.Enabled = True
                cboCategory.Visible = True
                cboItem.Visible = False
                cboMnf.Visible = False
                cboStockValue.Visible = False
                lblStockValue.Visible = False
                lblWise.Text = "Category :"
            Case "StockItem"
                dtpFrom.Enabled = True
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = False
                lblStockValue.Visible = False
                lblWise.Text = "Item :"
            Case "StockMnf"
                dtpFrom.Enabled = True
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = True
                cboStockValue.Visible = False
                lblStockValue.Visible = False
                lblWise.Text = "Manufacturer :"
            ' The value reports show the rate selector, whose text picks which history rate column
            ' btnShow_Click averages for cost and value.
            Case "StockValueCategory"
                cboCategory.Visible = True
                cboItem.Visible = False
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Category :"
            Case "StockValueItem"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Item :"
            Case "StockValueMnf"
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = True
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Manufacturer :"
            Case "StockValueBatchCode"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Item :"
            Case "StockValueExpiry"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Item :"
                lblStockValue.Visible = True
                cboStockValue.Visible = True
            Case "StockValueSerialNo"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Item :"
            ' The comparison report needs no rate selector because its query returns all four
            ' rates side by side.
            Case "StockValueCompare"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                lblWise.Text = "Item :"
                lblStockValue.Visible = False
                cboStockValue.Visible = False
            Case "FastMovingItems"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                lblWise.Text = "Item :"
                lblStockValue.Visible = False
                cboStockValue.Visible = False
            Case "SlowMovingItems"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                lblWise.Text = "Item :"
                lblStockValue.Visible = False
                cboStockValue.Visible = False
            Case "NonMovingItems"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = False
                lblStockValue.Visible = False
                lblWise.Text = "Item :"
            ' The reorder report is filtered by manufacturer, not by item.
            Case "ReorderLevel"
                cboCategory.Visible = False
                cboItem.Visible = False
                cboMnf.Visible = True
                cboStockValue.Visible = False
                lblStockValue.Visible = False
                lblWise.Text = "Manufacturer :"
            ' The later assignments win, so this report ends with the item selector shown and the
            ' rate selector hidden.
            Case "NegativeStock"
                cboCategory.Visible = False
                cboItem.Visible = True
                cboMnf.Visible = False
                cboStockValue.Visible = True
                lblStockValue.Visible = True
                lblWise.Text = "Item :"
                lblStockValue.Visible = False
                cboStockValue.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Every branch creates a fresh frmReports, makes it an MDI child of frmMain, shows and
    ''' activates it, and then fills it, so each click adds another report window. Filter values are
    ''' concatenated straight into the SQL text. The "&lt;ALL&gt;" text test must come before any
    ''' DirectCast, because the inserted "&lt;ALL&gt;" entry is a plain string rather than a
    ''' ValueDescriptionPair or KeyValuePair.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        If CheckPermission("StockReport", PermissionAction.View) = False Then Exit Sub
        Dim dtFrom As Date = dtpFrom.Value.Date
        ' The To date is pushed to the last second of its day so that BETWEEN includes that whole
        ' day: a To value of 14:30 on some day becomes 23:59:59 on the same day, while From stays
        ' at midnight. Both dates are concatenated into the SQL as the current culture's default
        ' date text, so the database must accept that format.
        Dim dtTo As Date = dtpTo.Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)
        Dim strSql As String, strGrp As String, strHeading As String
        Dim frm As New frmReports
        ' A node name with no Case, such as a parent node, ends the click with nothing shown, and
        ' the new frmReports is never displayed.
        Select Case trvMain.SelectedNode.Name
            Case "StockCategory"
                If cboCategory.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Category Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    ' cboCategory holds ValueDescriptionPair items filled by FillItemData, so the
                    ' selected entry's Value is the CategoryID placed in the filter.
                    strGrp = "  AND [tblItemMaster].[CategoryID]=" & DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value
                    strHeading = "Stock Report - Category Wise [" & cboCategory.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                strSql = "SELECT DISTINCT [tblItemMaster].[Category]" _
                     & ",(Select SUM((tblStockHistory.QtyIN - tblStockHistory.QtyOut) + (tblStockHistory.FreeQtyIn-tblStockHistory.FreeQtyOut)) FROM [tblStockHistory],[tblItemMaster] WHERE [tblStockHistory].ItemID=tblItemMaster.ItemID " _
                     & " AND tblStockHistory.VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " _
                     & strGrp & ") AS Balance" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='OpeningStock'  OR VchType='Opening' OR  VchDate < '" & dtFrom & "')" & strGrp & ") AS Opening" _
                     & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster WHERE tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Sales' OR VchType='PettySales' or VchType='POS') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS Sales" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND (VchType='Purchase' OR VchType='LocalPurchase')" _
                     & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS Purchase" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND VchType='SalesReturn' AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Sales Return]" _
                     & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND VchType='PurchaseReturn' AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Purch.Return]" _
                     & ",(select SUM(tblStockHistory.FreeQtyIn) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Free In]" _
                     & ",(select SUM(tblStockHistory.FreeQtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Free Out]" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND (VchType='Production' OR VchType='ReceiptNote' OR VchType='PhysicalStock')" _
                     & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Other In]" _
                     & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster WHERE tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Production' OR VchType='DeliveryNote' OR VchType='PhysicalStock') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Other Out]" _
                     & " FROM [tblStockHistory],[tblItemMaster]" _
                     & " WHERE tblStockHistory.ItemID=tblItemMaster.ItemID AND [VchDate] BETWEEN '" & dtFrom & "'" _
                     & " AND '" & dtTo & "' " & strGrp
                ' The "<ALL>" choice fills frmReports through FillRowData with the "Category"
                ' column name. A single category goes to FillGroupData with its CategoryID. Both
                ' calls get the heading and the adjusted date range.
                If cboCategory.Text = "<ALL>" Then
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.FillRowData("Category", strHeading, dtFrom, dtTo)
                Else
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.FillGroupData(DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value, "Category", strHeading, dtFrom, dtTo)
                End If
            Case "StockItem"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    ' cboItem is bound to a Dictionary through a BindingSource, so its
                    ' SelectedItem is a KeyValuePair whose Key is the ItemID text.
                    strGrp = " AND [tblItemMaster].[ItemID] = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' Every column except the item name is a scalar subquery that lists its own
                ' tblStockHistory and tblItemMaster, so it is not tied to the outer row. Each one
                ' totals all history rows that pass its voucher-type test, the date test and
                ' strGrp. With strGrp fixing one ItemID, every outer row carries the same totals
                ' and DISTINCT collapses them to one line; that is the case that hands this SQL to
                ' LoadStock. Balance nets paid and free movement in the range: QtyIN 10, QtyOut 4,
                ' FreeQtyIn 2 and FreeQtyOut 0 give 8.
                strSql = "SELECT DISTINCT tblItemMaster.ItemName AS [Item Name]" _
                 & " ,(select SUM((tblStockHistory.QtyIN-tblStockHistory.QtyOut)" _
                 & " + (tblStockHistory.FreeQtyIn-tblStockHistory.FreeQtyOut)) AS Balance" _
                 & " From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID And VchDate BETWEEN " _
                 & "'" & dtFrom & "'" _
                 & " AND '" & dtTo & "'" _
                 & strGrp & ") AS Balance" _
                 & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                 & " AND (VchType='OpeningStock' OR VchType='Opening' OR VchDate < '" & dtFrom & "') " _
                 & strGrp _
                 & ") AS Opening" _
                 & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                 & " AND (VchType='Sales' or VchType='PettySales' or VchType='POS') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS Sales" _
                 & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                 & " AND (VchType='Purchase' OR VchType='LocalPurchase') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS Purchase" _
                 & ",(select SUM(tblStockHistory.QtyIN)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                 & " AND VchType='SalesReturn' AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Sales Return]" _
                 & ",(select SUM(tblStockHistory.QtyOut)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                 & " AND VchType='PurchaseReturn' AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Purch.Return]" _
                 & ",(select SUM(tblStockHistory.FreeQtyIn)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                 & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Free In]" _
                 & ",(select SUM(tblStockHistory.FreeQtyOut)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                 & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Free Out]" _
                 & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                 & " AND (VchType='Production' OR VchType='ReceiptNote' OR VchType='PhysicalStock') AND VchDate BETWEEN '" & dtFrom & "'" _
                 & " AND '" & dtTo & "' " & strGrp & ") AS [Other In]" _
                 & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                 & " AND (VchType='Production' OR VchType='DeliveryNote' OR VchType='PhysicalStock') AND VchDate BETWEEN '" & dtFrom & "'" _
                 & " AND '" & dtTo & "' " & strGrp & ") AS [Other Out] From tblStockHistory,tblItemMaster" _
                 & " where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                 & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ""
                ' In the query above, Opening sums only QtyIN, taken from opening-type vouchers or
                ' from any voucher dated before dtFrom. Production and PhysicalStock vouchers
                ' count in both Other In (their QtyIN) and Other Out (their QtyOut). All items go
                ' to FillRowData with the "Item" column, while one item runs the query through
                ' LoadStock, whose column lists are passed as comma-separated text.
                If cboItem.Text = "<ALL>" Then
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.FillRowData("Item", strHeading, dtFrom, dtTo)
                Else
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.LoadStock(strSql, strHeading, "1", "2,3,4,5,6,7,8,9", "")
                End If
            Case "StockMnf"
                If cboMnf.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Manufacturer Wise [<ALL>] FROM [" & dtpFrom.Text & "] TO [" & dtpTo.Text & "]"
                Else
                    ' cboMnf also holds ValueDescriptionPair items, so Value is the MnfID used in
                    ' the filter.
                    strGrp = "  AND [tblItemMaster].[MnfID]= " & DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value
                    strHeading = "Stock Report - Manufacturer Wise [" & cboMnf.Text & "] FROM [" & dtpFrom.Text & "] TO [" & dtpTo.Text & "]"
                End If
                strSql = "SELECT DISTINCT [tblItemMaster].[Mnf] AS Manufacturer" _
                     & ",(select SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS Balance" _
                     & ",(select SUM(tblStockHistory.QtyIN)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='OpeningStock' OR VchType='Opening' OR VchDate < '" & dtFrom & "') " & strGrp & ") AS Opening" _
                     & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Sales' or VchType='PettySales' or VchType='POS') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS Sales" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Purchase' OR VchType='LocalPurchase') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS Purchase" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND VchType='SalesReturn' AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS [Sales Return]" _
                     & ",(select SUM(tblStockHistory.QtyOut)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND  VchType='PurchaseReturn'" _
                     & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS [Purch.Return]" _
                     & ",(select SUM(tblStockHistory.FreeQtyIn)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID" _
                     & " AND  VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS [Free In]" _
                     & ",(select SUM(tblStockHistory.FreeQtyOut)  From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ")AS [Free Out]" _
                     & ",(select SUM(tblStockHistory.QtyIN) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Production' OR VchType='ReceiptNote' OR VchType='PhysicalStock') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Other In]" _
                     & ",(select SUM(tblStockHistory.QtyOut) From tblStockHistory,tblItemMaster where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND (VchType='Production' OR VchType='DeliveryNote' or VchType='PhysicalStock') AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp & ") AS [Other Out]" _
                     & " From tblStockHistory,tblItemMaster" _
                     & " where tblStockHistory.ItemID=tblItemMaster.ItemID " _
                     & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " & strGrp
                ' As with categories, the manufacturer report is filled by FillRowData for "<ALL>"
                ' or by FillGroupData with the MnfID, both keyed on the "Mnf" column.
                If cboMnf.Text = "<ALL>" Then
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.FillRowData("Mnf", strHeading, dtFrom, dtTo)
                Else
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.FillGroupData(DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value, "Mnf", strHeading, dtFrom, dtTo)
                End If
            Case "StockValueCategory"
                ' The rate selector's text chooses the history column that is averaged for Unit
                ' Cost. Any text other than "C.Rate", "S.Rate" or "MRP" keeps PRate.
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "tblStockHistory.[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "tblStockHistory.[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "tblStockHistory.[MRP]"
                If cboCategory.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Value Report - Category Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    ' Produces one row per category and item name. Qty is the net paid movement in
                    ' the range. Value is that quantity times the plain average of the chosen rate
                    ' over the item's history rows, not weighted by quantity: rows of QtyIN 100 at
                    ' rate 10 and QtyIN 1 at rate 20 average 15, giving Value 101 × 15 = 1515.
                    ' Joining tblCategories drops items whose CategoryID has no row there. Unit is
                    ' grouped on though not selected, so items sharing a name but with different
                    ' units stay in separate rows.
                    strSql = "SELECT DISTINCT [tblItemMaster].[Category],[tblItemMaster].[ItemName] AS [Item Name],SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) AS Qty" _
                          & ",AVG(" & strValue & ") AS [Unit Cost]" _
                          & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value" _
                          & " FROM [tblItemMaster],[tblStockHistory],[tblCategories] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID]" _
                          & " AND [tblItemMaster].[CategoryID]=[tblCategories].[CategoryID] " & strGrp & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' GROUP BY [tblItemMaster].[Category],[tblItemMaster].[ItemName]" _
                          & ",[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[Category],[tblItemMaster].[ItemName]"
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.LoadStock(strSql, strHeading, "1,2", "2,4", "")
                Else
                    ' The single-category filter reads tblCategories.CategoryID, which matches the
                    ' item's CategoryID through the join. The Category column is left out of this
                    ' output, so each row starts with the item name.
                    strGrp = " AND [tblCategories].[CategoryID] = " & DirectCast(cboCategory.SelectedItem, ValueDescriptionPair).Value
                    strHeading = "Stock Value Report - Category Wise From [" & dtFrom.ToShortDateString & "] To [" & dtpTo.Text & "]"
                    strSql = "SELECT DISTINCT  [tblItemMaster].[ItemName] AS [Item Name],SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) AS [Qty]" _
                          & ",AVG(" & strValue & ") AS [Unit Cost]" _
                          & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value" _
                          & " FROM [tblItemMaster],[tblStockHistory]" _
                          & ",[tblCategories] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] AND [tblItemMaster].[CategoryID]=tblCategories.CategoryID " _
                          & strGrp & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[ItemName]"
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.LoadStock(strSql, strHeading, "1", "2,4", "")
                End If
            Case "StockValueItem"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    ' Same KeyValuePair cast as the item stock report; strGrp is ready before the
                    ' rate column is chosen and the SQL is assembled.
                    strGrp = " AND tblItemMaster.ItemID = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "tblStockHistory.[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "tblStockHistory.[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "tblStockHistory.[MRP]"
                ' Uses the same Qty, Cost and Value arithmetic as the category value report, with
                ' one row per item name, code and unit, sorted by code. An item with no history in
                ' the range has no row.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & ",SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) AS [Qty]" _
                      & ",[tblItemMaster].[Unit],AVG(" & strValue & ") AS Cost" _
                      & ",(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])* AVG(" & strValue & ")) AS Value " _
                      & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                      & strGrp _
                      & " AND [VchDate] BETWEEN '" & dtFrom & "'" _
                      & " AND '" & dtTo & "'" _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2", "3,5", "")

            Case "StockValueMnf"
                ' Same rate choice as the other value reports. In this branch the column names are
                ' written with brackets, which has no effect on the result.
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "[tblStockHistory].[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "[tblStockHistory].[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "[tblStockHistory].[MRP]"
                If cboMnf.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Manufacturer Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    ' Manufacturer names come from tblMnf, joined on MnfID, so items whose MnfID
                    ' has no tblMnf row are left out of both the all-manufacturer and
                    ' single-manufacturer versions.
                    strSql = "SELECT DISTINCT [tblMnf].[Mnf] AS [Manufacturer],[tblItemMaster].[ItemName] AS [Item Name]" _
                    & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [Qty]" _
                    & ",[tblItemMaster].[Unit],AVG(" & strValue & ") AS [Unit Cost]" _
                    & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value" _
                    & " FROM tblMnf,tblItemMaster,tblStockHistory " _
                    & " WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] AND tblItemMaster.MnfID=tblMnf.MnfID " _
                    & "" & strGrp & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " _
                    & "GROUP BY [tblMnf].[Mnf],[tblItemMaster].[ItemName],[tblItemMaster].[Unit] ORDER BY [tblMnf].[Mnf],[tblItemMaster].[ItemName]"
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.LoadStock(strSql, strHeading, "1,2", "2,4", "")
                Else
                    ' Filters on tblMnf.MnfID, which equals the item's MnfID through the join, so
                    ' the Manufacturer column is dropped and rows are per item name and unit.
                    strGrp = " AND tblMnf.MnfID = " & DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value
                    strHeading = "Stock Report - Manufacturer Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                    strSql = "SELECT DISTINCT [tblItemMaster].[ItemName] AS [Item Name]" _
                    & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS Qty,[tblItemMaster].[Unit]" _
                    & ",AVG(" & strValue & ") AS [Unit Cost]" _
                    & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value" _
                    & " FROM tblMnf,tblItemMaster,tblStockHistory " _
                    & " WHERE tblStockHistory.ItemID=tblItemMaster.ItemID AND tblItemMaster.MnfID=tblMnf.MnfID " _
                    & "" & strGrp & " AND VchDate BETWEEN '" & dtFrom & "' AND '" & dtTo & "' " _
                    & "GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[ItemName]"
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                    frm.LoadStock(strSql, strHeading, "1", "2,4", "")
                End If
            Case "StockValueBatchCode"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND tblItemMaster.ItemID = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "tblStockHistory.[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "tblStockHistory.[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "tblStockHistory.[MRP]"

                ' Adding BatchCode to both the select list and the GROUP BY splits each item into
                ' one row per batch. Quantity, the averaged rate and value are computed within
                ' each batch.
                strSql = "SELECT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & ",[tblStockHistory].[BatchCode],SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) AS Qty,[tblItemMaster].[Unit]" _
                      & ",AVG(" & strValue & ") AS Cost" _
                      & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value " _
                      & " FROM tblItemMaster,tblStockHistory WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                      & strGrp _
                      & " AND VchDate BETWEEN '" & dtFrom & "'" _
                      & " AND '" & dtTo & "'" _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblStockHistory].[BatchCode],[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2", "3,5", "")
            Case "StockValueExpiry"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Value Expiry Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND [tblItemMaster].[ItemID] = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Value Expiry Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "[tblStockHistory].[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "[tblStockHistory].[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "[tblStockHistory].[MRP]"
                ' Unlike the other value reports, this query has no VchDate test; the raw picker
                ' values are passed to FillExpData, so the To value keeps its own time of day
                ' rather than 23:59:59. Only items flagged Expiry 'True' with a non-empty,
                ' non-null ExpDate appear, one row per item, batch and expiry date. Qty includes
                ' free quantities but Value uses paid quantities only: QtyIN 10 plus FreeQtyIN 2
                ' at cost 5 shows Qty 12 and Value 50.
                strSql = "SELECT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & ",[tblStockHistory].[BatchCode],[tblStockHistory].[ExpDate]" _
                      & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]+[tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS Qty" _
                      & ",[tblItemMaster].[Unit],AVG(" & strValue & ") AS Cost" _
                      & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value" _
                      & " FROM [tblItemMaster],[tblStockHistory]" _
                      & " WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID]" _
                      & " AND [tblItemMaster].[Expiry]='True'" _
                      & " AND [tblStockHistory].[ExpDate]<>'' AND [tblStockHistory].[ExpDate] IS NOT NULL " _
                      & strGrp _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblStockHistory].[BatchCode],[tblStockHistory].[ExpDate],[tblItemMaster].[Unit] ORDER BY [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.FillExpData(strSql, strHeading, dtpFrom.Value, dtpTo.Value, "1,2")
            Case "StockValueSerialNo"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND [tblItemMaster].[ItemID] = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                Dim strValue As String = "[tblStockHistory].[PRate]"
                If cboStockValue.Text = "C.Rate" Then strValue = "[tblStockHistory].[CRate]"
                If cboStockValue.Text = "S.Rate" Then strValue = "[tblStockHistory].[SRate]"
                If cboStockValue.Text = "MRP" Then strValue = "[tblStockHistory].[MRP]"
                Dim strBatchCode = ""
                ' strBatchCode is appended to both the select list and the GROUP BY. A selected
                ' column that is neither grouped nor aggregated is rejected by SQL, so the two
                ' places must change together.
                If BarCode = True Then strBatchCode = ",[tblStockHistory].[BatchCode]"
                ' Only non-empty serial numbers whose net paid quantity in the range is above zero
                ' are listed. A serial received once and sold once nets 0 and is dropped, so the
                ' report shows serials still held.
                strSql = "SELECT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & "" & strBatchCode & ",[tblStockHistory].[SerialNo] AS [Serial No],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS Qty" _
                      & ",[tblItemMaster].[Unit],AVG(" & strValue & ") AS Cost" _
                      & ",(SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut)* AVG(" & strValue & ")) AS Value " _
                      & " FROM [tblItemMaster],[tblStockHistory]" _
                      & " WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                      & strGrp _
                      & " AND [tblStockHistory].[SerialNo]<>''" _
                      & " AND VchDate BETWEEN '" & dtFrom & "'" _
                      & " AND '" & dtTo & "'" _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode]" _
                      & "" & strBatchCode & ",[tblStockHistory].[SerialNo],[tblItemMaster].[Unit]" _
                      & " HAVING SUM([QtyIN]-[QtyOut])>0 ORDER BY [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2", "3,5", "")
            Case "StockValueCompare"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Cost & Value Comparison Report - Item Wise [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND [tblItemMaster].[ItemID] = " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Cost & Value Comparison Report - Item Wise From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                Dim strBatchCode = ""
                ' With BarCode on, BatchCode is both selected and grouped, so rows split per batch
                ' and every column after Item Name moves one place right.
                If BarCode = True Then strBatchCode = ",[tblStockHistory].[BatchCode]"
                Dim strMrp As String = "AVG([tblStockHistory].[MRP]) AS [MRP]"
                ' When MultiBatchRate is on, MRP is selected raw and added to the GROUP BY, giving
                ' a separate row for each distinct MRP. Otherwise one averaged MRP is shown per
                ' group. M.Value still uses AVG(MRP), which within a single-MRP group equals that
                ' MRP.
                If MultiBatchRate = True Then strMrp = "[tblStockHistory].[MRP]"
                Dim strMRPGrp As String = ""
                If MultiBatchRate = True Then strMRPGrp = ",[tblStockHistory].[MRP]"
                ' Qty here includes free quantities, while every Value column multiplies the paid
                ' net quantity by the averaged rate. Value therefore need not equal Qty times the
                ' rate shown beside it.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                    & "" & strBatchCode & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut] + [tblStockHistory].[FreeQtyIN]-[tblStockHistory].[FreeQtyOut]) AS [Qty]" _
                    & ",[tblItemMaster].[Unit],AVG([tblStockHistory].[PRate]) AS [P.Rate]" _
                    & ",(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])* AVG([tblStockHistory].[PRate])) AS [P.Value] " _
                    & ",AVG([tblStockHistory].[CRate]) AS [C.Rate]" _
                    & ",(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])* AVG([tblStockHistory].[CRate])) AS [C.Value] " _
                    & ",AVG([tblStockHistory].[SRate]) AS [S.Rate]" _
                    & ",(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])* AVG([tblStockHistory].[SRate])) AS [S.Value] " _
                    & "," & strMrp & "" _
                    & ",(SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])* AVG([tblStockHistory].[MRP])) AS [M.Value] " _
                    & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                    & strGrp _
                    & " AND VchDate BETWEEN '" & dtFrom & "'" _
                    & " AND '" & dtTo & "' GROUP BY tblItemMaster.[ItemName],tblItemMaster.[ItemCode],[tblItemMaster].[Unit]" _
                    & "" & strBatchCode & "" & strMRPGrp & "" _
                    & " ORDER BY [tblItemMaster].[ItemCode],[tblItemMaster].[ItemName]"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                ' The last column list shifts each position by one when BarCode inserts the
                ' BatchCode column after Item Name. This keeps every listed position on the same
                ' report column in both layouts.
                If BarCode = True Then
                    frm.LoadStock(strSql, strHeading, "1,2", "3,5", "5,7,9,11")
                Else
                    frm.LoadStock(strSql, strHeading, "1,2", "3,5", "4,6,8,10")
                End If
            Case "FastMovingItems"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Fast Moving Items [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND tblItemMaster.ItemID= " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Fast Moving Items From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' Qty is the total QtyOut of every voucher type in the range. SOH is the net paid
                ' movement in that same range, which starts at FyStartDate because AfterSelect
                ' locks the From picker for this node. Rows sort by QtyOut, largest first, and
                ' items with no history in the range never appear.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                        & ",[tblItemMaster].[Mnf] AS [Manufacturer],SUM(tblStockHistory.QtyOut) AS [Qty]" _
                        & ",AVG([tblStockHistory].[SRate]) AS [Rate],SUM(tblStockHistory.QtyIN-tblStockHistory.QtyOut) AS SOH " _
                        & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                        & strGrp _
                        & " AND [VchDate] BETWEEN '" & dtFrom & "'" _
                        & " AND '" & dtTo & "'" _
                        & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblItemMaster].[Mnf] ORDER BY SUM(tblStockHistory.QtyOut) DESC"

                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2,3", "3,5", "")
            Case "SlowMovingItems"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Slow Moving Items [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND tblItemMaster.ItemID= " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Slow Moving Items From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' Same columns and range as the fast moving report but sorted by QtyOut ascending,
                ' so items with history and little or no outward movement come first.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                        & ",[tblItemMaster].[Mnf] AS [Manufacturer],SUM(tblStockHistory.QtyOut) AS [Qty],AVG([tblStockHistory].[SRate]) AS Rate" _
                        & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [SOH]" _
                        & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                        & strGrp _
                        & " AND VchDate BETWEEN '" & dtFrom & "'" _
                        & " AND '" & dtTo & "'" _
                        & " GROUP BY tblItemMaster.[ItemName],tblItemMaster.[ItemCode],[tblItemMaster].[Mnf] ORDER BY SUM(tblStockHistory.QtyOut)"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2,3", "3,5", "")
            Case "NonMovingItems"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Non Moving Items [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND tblItemMaster.ItemID= " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Non Moving Items From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' Only items with history in the range and no QtyOut in it are listed,
                ' sorted by stock on hand, largest first.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & ",[tblItemMaster].[Mnf] AS [Manufacturer],AVG([tblStockHistory].[SRate]) AS [Rate]" _
                      & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [SOH] " _
                      & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                      & strGrp _
                      & " AND [tblStockHistory].[VchDate] BETWEEN '" & dtFrom & "' AND '" & dtTo & "'" _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblItemMaster].[Mnf]" _
                      & " HAVING SUM([tblStockHistory].[QtyOut])=0" _
                      & " ORDER BY SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) DESC"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2,3", "3,5", "")

            Case "ReorderLevel"
                If cboMnf.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Reorder Level [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND [tblItemMaster].[MnfID] = " & DirectCast(cboMnf.SelectedItem, ValueDescriptionPair).Value
                    strHeading = "Stock Report - Reorder Level [" & cboMnf.Text & "] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' Req.Qty is ROL minus the net paid movement in the range, and HAVING keeps only
                ' items whose ROL is strictly above it. For example, ROL 50 with QtyIN 30 and
                ' QtyOut 10 gives SOH 20 and Req.Qty 30, while ROL 20 with the same movement is
                ' left out. ROL is grouped so it can appear in the select list and HAVING. With no
                ' ORDER BY, row order is whatever the database returns.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                      & ",[tblItemMaster].[Mnf] AS [Manufacturer],[tblItemMaster].[ROL],SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [SOH]" _
                      & ",[tblItemMaster].[ROL]-SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [Req.Qty]" _
                      & " FROM [tblItemMaster],[tblStockHistory]" _
                      & " WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                      & strGrp _
                      & " AND [tblStockHistory].[VchDate] BETWEEN '" & dtFrom & "'" _
                      & " AND '" & dtTo & "'" _
                      & " GROUP BY [tblItemMaster].[ItemName],[tblItemMaster].[ItemCode],[tblItemMaster].[Mnf],[tblItemMaster].[ROL]" _
                      & " HAVING [tblItemMaster].[ROL]>SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2,3", "3,5", "")
            Case "NegativeStock"
                If cboItem.Text = "<ALL>" Then
                    strGrp = ""
                    strHeading = "Stock Report - Negatve Stock [<ALL>] From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                Else
                    strGrp = " AND tblItemMaster.ItemID= " & DirectCast(cboItem.SelectedItem, KeyValuePair(Of String, String)).Key
                    strHeading = "Stock Report - Negative Stock From [" & dtpFrom.Text & "] To [" & dtpTo.Text & "]"
                End If
                ' HAVING keeps items whose net paid movement in the range is zero or below. An
                ' item received 5 and issued 5 is listed with SOH 0. Rows sort by QtyOut
                ' ascending.
                strSql = "SELECT DISTINCT [tblItemMaster].[ItemCode] AS [Item Code],[tblItemMaster].[ItemName] AS [Item Name]" _
                        & ",[tblItemMaster].[Mnf] AS [Manufacturer],SUM(tblStockHistory.QtyOut) AS [Qty],AVG([tblStockHistory].[SRate]) AS Rate" _
                        & ",SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut]) AS [SOH]" _
                        & " FROM [tblItemMaster],[tblStockHistory] WHERE [tblStockHistory].[ItemID]=[tblItemMaster].[ItemID] " _
                        & strGrp _
                        & " AND VchDate BETWEEN '" & dtFrom & "'" _
                        & " AND '" & dtTo & "'" _
                        & " GROUP BY tblItemMaster.[ItemName],tblItemMaster.[ItemCode],[tblItemMaster].[Mnf] HAVING SUM([tblStockHistory].[QtyIN]-[tblStockHistory].[QtyOut])<=0 ORDER BY SUM(tblStockHistory.QtyOut)"
                frm.MdiParent = frmMain
                frm.Show()
                frm.Activate()
                frm.LoadStock(strSql, strHeading, "1,2,3", "3,5", "")
        End Select
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub frmStockReports_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Positions the form against frmMain's size, less fixed offsets, each time the form
        ' resizes, and the Double result is rounded to whole pixels. For example, frmMain width
        ' 1000 and form width 400 give Left 500 − 200 − 7 = 293.
        Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42
    End Sub
    ''' <summary>
    ''' These KeyDown handlers all pass the key event to the shared SetFocus helper. Together they
    ''' cover the rate and category combos, the item and manufacturer combos, the tree and both date
    ''' pickers.
    ''' </summary>
    Private Sub cboStockValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboStockValue.KeyDown, cboCategory.KeyDown
        SetFocus(e)
    End Sub
    Private Sub cboItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItem.KeyDown, cboMnf.KeyDown
        SetFocus(e)
    End Sub
    Private Sub trvMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvMain.KeyDown
        SetFocus(e)
    End Sub
    Private Sub dtpFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpTo.KeyDown, dtpFrom.KeyDown
        SetFocus(e)
    End Sub
    ''' <summary>
    ''' Runs on a worker thread, but AccessControl immediately marshals itself to the UI thread, so
    ''' the worker only waits for Invoke to return. An exception thrown there comes back through
    ''' Invoke and reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        AccessControl()
    End Sub
    ''' <summary>
    ''' Touches controls, so it must run on the thread that created them. From any other thread it
    ''' re-invokes itself through Me.Invoke and blocks until that call ends, and the Else branch
    ''' does the actual work.
    ''' </summary>
    Private Sub AccessControl()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            ' Key "0" stands for all items. Dictionary.Add throws on a duplicate key, so an ItemID
            ' whose text is "0" or repeats another would stop the fill. Only rows of the shared
            ' dtIM table whose Active value equals "True" are added.
            Dim dic As New Dictionary(Of String, String)
            dic.Add("0", "<ALL>")
            For Each dr As DataRow In dtIM.Rows
                If dr("Active") = "True" Then
                    dic.Add(dr("ItemID"), dr("ItemName"))
                End If
            Next
            ' Binding the dictionary through a BindingSource makes each combo entry a
            ' KeyValuePair, which btnShow_Click casts to read the ItemID from Key. Index 0 is the
            ' "<ALL>" entry.
            cboItem.DataSource = New BindingSource(dic, Nothing)
            cboItem.DisplayMember = "Value"
            cboItem.ValueMember = "Key"
            cboItem.SelectedIndex = 0
            ' The category list is filled first, then "<ALL>" is inserted as a plain string at
            ' index 0 and selected. The manufacturer list below follows the same pattern, and
            ' btnShow_Click tests this text before casting any other entry to
            ' ValueDescriptionPair.
            FillItemData(cboCategory, "SELECT [CategoryID],[Category],[Description] FROM [tblCategories]", False)
            cboCategory.Items.Insert(0, "<ALL>")
            cboCategory.SelectedIndex = 0
            FillItemData(cboMnf, "SELECT [MnfID],[Mnf] FROM [tblMnf]", False)
            cboMnf.Items.Insert(0, "<ALL>")
            cboMnf.SelectedIndex = 0
            ' Selects the first rate entry. btnShow_Click maps it to PRate unless its text is
            ' "C.Rate", "S.Rate" or "MRP".
            cboStockValue.SelectedIndex = 0
        End If
    End Sub
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' Shows any exception raised during the fill, including those that came back through
        ' Invoke; nothing else is done when the worker completes.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Information)
    End Sub
End Class
