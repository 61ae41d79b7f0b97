''' <summary>
''' Shows a tree of master and voucher types next to one grid, and lets the user list, open, create,
''' delete, cancel, print and export the records of the selected type. Selecting a node hides and
''' clears the filter boxes, then calls FillGrid. FillGrid switches on the node Name to build a
''' SELECT, binds the first table of the result to the grid, hides the ID column and locks the
''' others. ShowWindow, the Delete handler and the Cancel handler read the record ID from grid
''' column 1 of the active row and dispatch on the same node Names, so the field order of each query
''' and the node names must stay in step across all of them. Load must prune the disabled voucher
''' nodes and set the date range before the first list is shown, and every database call in this
''' form goes through the one clsdbConnect held in obj.
''' </summary>
Public Class frmEditWindow
    ''' <summary>
    ''' Holds the DataSet from the latest FillGrid query. Each branch that runs a query replaces it
    ''' and binds its first table to the grid. FillData takes its own parameter of the same name and
    ''' never reads or writes this field.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' The one database helper in this form. Every list query, dependency count, delete, cancel and
    ''' log call goes through it. It is created together with the form, so it already exists when
    ''' Load and the first AfterSelect run.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Record ID of the row last opened through ShowWindow, which is the only method that writes
    ''' this field. The Delete and Cancel handlers each declare a local RefId that hides it, so they
    ''' neither read nor change this value.
    ''' </summary>
    Dim RefId As Integer
    ''' <summary>
    ''' Fires for mouse clicks and for keyboard moves in the tree, so each arrow press that changes
    ''' the selected node also clears the filters and reloads the list for the node reached.
    ''' </summary>
    Private Sub trvMain_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles trvMain.AfterSelect
        ' pbx has exactly the grid's location and size. Load brings it to the front so it covers
        ' the grid until a node is picked, and sending it back here uncovers the grid.
        pbx.SendToBack()
        ' Every filter box is hidden and emptied first, so text typed for one node never filters
        ' another node's list. FillGrid shows again only the boxes the new node uses.
        txtItem.Visible = False
        ' lblItem and lblNote are captions shared by several nodes. Each FillGrid branch that
        ' shows them writes its own caption again, so the text they had for the previous node does
        ' not matter.
        lblItem.Visible = False
        lblNote.Visible = False
        txtNarration.Visible = False
        txtItem.Text = ""
        txtNarration.Text = ""
        ' The item-name pair is used only by the Item branch, the one node with three text
        ' filters. No other branch shows it or reads txtItemName.
        lblItemName.Visible = False
        txtItemName.Text = ""
        txtItemName.Visible = False
        ' When AfterSelect fires, SelectedNode already holds the new node, so FillGrid lists the
        ' node just picked. At this point every filter box is empty, and only the date range
        ' limits the first list.
        FillGrid()
    End Sub

    ''' <summary>
    ''' KeyPreview is set on the form, so these keys arrive here even when the grid or tree has
    ''' focus. Escape closes the window and F5 reloads the list, as the tooltip says.
    ''' </summary>
    Private Sub frmEditWindow_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F5 Then
            FillGrid()
        End If
    End Sub
    ''' <summary>
    ''' The order here matters. The tree is expanded, the disabled voucher nodes are removed, the
    ''' pickers are limited to the financial year, and then the picture box covers the grid. No list
    ''' is loaded here. The first FillGrid comes from a node selection, F5 or the Show button.
    ''' </summary>
    Private Sub frmEditWindow_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        trvMain.ExpandAll()
        SetWindow()
        ' The pickers are limited to the financial year. Any failure in this block is swallowed,
        ' and the assignments after it are skipped. For example, a LoginDate outside FyStartDate
        ' to FyEndDate throws on the last line.
        Try
            ' MinDate and MaxDate are set on both pickers before either Value, so each Value is
            ' checked against the financial-year range and not against the range set in the
            ' designer.
            dtpFrom.MinDate = FyStartDate
            dtpFrom.MaxDate = FyEndDate
            dtpTo.MinDate = FyStartDate
            dtpTo.MaxDate = FyEndDate
            dtpFrom.Value = FyStartDate
            dtpTo.Value = LoginDate
        Catch ex As Exception

        End Try
        ' Until the first node is selected, the picture box covers the empty grid.
        pbx.BringToFront()
    End Sub
    ''' <summary>
    ''' Removes the transaction nodes whose feature flags are False. Nodes are looked up by Name,
    ''' such as "LocalPurchase", not by their displayed Text. TreeNodeCollection.Item returns
    ''' Nothing for a missing key, so a second call on the same form would throw at the first node
    ''' already removed. Load calls this once.
    ''' </summary>
    Public Sub SetWindow()
        ' Sales, Purchase, SalesReturn, PurchaseReturn, Receipt and Payment have no flag here and
        ' stay in the tree, as do all master nodes. A removed node can no longer be selected, so
        ' its Case in FillGrid, Delete, Cancel, ShowWindow and New is never reached while this
        ' form is open.
        If GPOS = False Then
            ' Each removal looks up the Transactions parent again by its Name and then finds the
            ' child by Name. The order of these blocks therefore does not matter, as long as each
            ' child is still present when its flag is False.
            trvMain.Nodes.Item("Transactions").Nodes.Item("POS").Remove()
        End If
        If GLocalPurchase = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("LocalPurchase").Remove()
        End If
        If GOpeningStock = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("OpeningStock").Remove()
        End If
        If GServiceReceipt = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("ServiceReceipt").Remove()
        End If
        If GProduction = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("Production").Remove()
        End If
        If GPhysicalStock = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("PhysicalStock").Remove()
        End If
        If GPettySales = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("PettySales").Remove()
        End If
        If GQuotation = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("Quotation").Remove()
        End If

        ' One flag covers a pair of voucher types, so both nodes go together.
        If GDebitCreditNote = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("DebitNote").Remove()
            trvMain.Nodes.Item("Transactions").Nodes.Item("CreditNote").Remove()
        End If

        If GPurchaseSalesOrder = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("PurchaseOrder").Remove()
            trvMain.Nodes.Item("Transactions").Nodes.Item("SalesOrder").Remove()
        End If

        If GDeliveryReceiptNote = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("DeliveryNote").Remove()
            trvMain.Nodes.Item("Transactions").Nodes.Item("ReceiptNote").Remove()
        End If

        If GJournalContra = False Then
            trvMain.Nodes.Item("Transactions").Nodes.Item("Journal").Remove()
            trvMain.Nodes.Item("Transactions").Nodes.Item("Contra").Remove()
        End If
    End Sub

    ''' <summary>
    ''' The target size depends only on the screen bounds. Setting Size here can raise Resize again,
    ''' but that pass recomputes the same values and stops. On a 1366x768 screen the form becomes
    ''' 1236 x 648. The grid is then 1236 - 193 - 10 = 1033 wide, and the grid and tree are 648 - 65
    ''' - 32 = 551 high. On a 1024x768 screen the form is 1014 x 648.
    ''' </summary>
    Private Sub frmEditWindow_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' A minimized window is not resized or moved.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Above 1024 pixels of screen width, the form leaves 130 pixels of that width free. At
        ' 1024 or less it leaves only 10. In both branches the height leaves 120 pixels of the
        ' screen height free.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, My.Computer.Screen.Bounds.Height - 120)
        Else
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, My.Computer.Screen.Bounds.Height - 120)
        End If
        ' The grid keeps its Left position and stretches to 10 pixels short of the form's right
        ' edge. Its old height is kept for the moment and is replaced on the next line.
        grd.Size = New Size(Me.Width - grd.Location.X - 10, grd.Size.Height)
        ' The grid and the tree both end 32 pixels above the form's bottom edge, each measured
        ' from its own Top. If either control is moved down in the designer, it becomes shorter by
        ' the same amount.
        grd.Height = Me.Height - grd.Top - 32
        trvMain.Height = Me.Height - trvMain.Top - 32
        If My.Computer.Screen.Bounds.Width > 1024 Then
            ' Centres the form against frmMain's size, with a fixed shift to the left. The / gives
            ' a Double, which VB rounds to an Integer on assignment. With frmMain 1366 wide and
            ' this form 1236 wide, the result is 683 - 618 - 60 = 5.
            Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 60
        Else
            ' On a screen 1024 wide, with frmMain also 1024 wide and this form 1014 wide, this
            ' gives 512 - 507 - 10 = -5. The form then starts five pixels to the left of zero.
            Me.Left = frmMain.Size.Width / 2 - Me.Size.Width / 2 - 10
        End If
        ' With frmMain 738 high and this form 648 high, the result is 369 - 324 - 45 = 0.
        Me.Top = frmMain.Size.Height / 2 - Me.Size.Height / 2 - 45
    End Sub

    ''' <summary>
    ''' Reloads the list with the current date pickers and filter boxes. It does the same work as F5
    ''' and the Enter-free refresh through btnSearch_Click.
    ''' </summary>
    Private Sub btnShow_Click(sender As System.Object, e As System.EventArgs) Handles btnShow.Click
        FillGrid()
    End Sub
    ''' <summary>
    ''' The Left and Right arrows move focus between grid and tree, together with trvMain_KeyDown.
    ''' Enter opens the active row, as a double click does.
    ''' </summary>
    Private Sub grd_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        If e.KeyCode = Keys.Left Then
            trvMain.Select()
        End If
        If e.KeyCode = Keys.Enter Then
            ' ShowWindow reads the row of the active cell, so Enter opens whichever row holds the
            ' cursor, not a row picked by the mouse.
            ShowWindow()
        End If
    End Sub

  
    ''' <summary>
    ''' A double click and Enter both go to ShowWindow, so both open the record of the active row in
    ''' the same window type.
    ''' </summary>
    Private Sub grd_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick
        ShowWindow()
    End Sub
    ''' <summary>
    ''' Reloads the grid for the selected node, applying the date range and whichever filter boxes
    ''' that node shows. With no node selected, SelectedNode is Nothing, and the Catch shows the
    ''' resulting exception as a message.
    ''' </summary>
    Public Sub FillGrid()
        ' Date drops the time of day, so the range starts at midnight of the From day. For
        ' example, a From value of 1-Apr 10:30 becomes 1-Apr 00:00:00 before it is used in
        ' BETWEEN.
        Dim dtpF As Date = dtpFrom.Value.Date
        Dim dtpT As Date = dtpTo.Value.Date
        ' The To date is pushed to the last second of its day so BETWEEN takes in entries stamped
        ' at any time that day. A To date of 31-Mar becomes 31-Mar 23:59:59.
        dtpT = dtpT.AddHours(23)
        dtpT = dtpT.AddMinutes(59)
        dtpT = dtpT.AddSeconds(59)
        ' str holds the query text for the cases that build it in steps or choose between two
        ' versions. The other cases pass their text straight to ExcuteSelectQuery.
        Dim str As String = ""
        Try
            ' Cases match the node Name, not its Tag or Text. The HSN node's Name is "HSNCODE"
            ' while its Tag is "HSN". The Service Receipt node's Name is "ServiceReceipt" while
            ' its Tag is "Service".
            Select Case trvMain.SelectedNode.Name
                Case "Category"
                    ' Placeholder rows named '<NONE>' are kept out of this list and the
                    ' Manufacturer list.
                    ds = obj.ExcuteSelectQuery("SELECT [CategoryID],[Category],[Description] FROM [tblCategories] WHERE [Category]<>'<NONE>'")
                    ' Each querying branch binds the first table of the result to the grid. The
                    ' width lines that follow address the fields of that table by position, so
                    ' they must run after the binding.
                    grd.DataSource = ds.Tables(0)
                    ' Grid column n shows field n of the query, counting from 1 at the ID. Here
                    ' column 2 is Category and column 3 is Description, and both are widened to
                    ' 200.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 200
                Case "Manufacturer"
                    ' The alias changes only the header text to Manufacturer. The ID is still the
                    ' first field, so the shared step after the Select hides it and Delete reads
                    ' it.
                    ds = obj.ExcuteSelectQuery("SELECT [MnfID],[Mnf] AS Manufacturer,[Description] FROM [tblMnf] WHERE [Mnf]<>'<NONE>'")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 200
                Case "Item"
                    ' Item uses three filters. The name comes from txtItemName, the code from
                    ' txtItem, and the HSN code from txtNarration, which is relabelled below. Each
                    ' single quote is doubled so typed text stays inside its string literal. An
                    ' empty box gives LIKE '%%', which matches any value except NULL. Items with a
                    ' NULL in a filtered column therefore never appear, even with every box blank.
                    str = "SELECT [ItemID],[ItemCode] AS [Item Code],[ItemName] AS [Item Name],[Category],[SRate] AS [S.Rate],[MRP],[HSNCode] AS [HSN Code],[IGST] AS [Tax(%)],[Cess] AS [Cess(%)],[Mnf],[Active] FROM [tblItemMaster] WHERE [ItemName] LIKE '%" & txtItemName.Text.Replace("'", "''") & "%' AND [ItemCode] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' AND [HSNCode] LIKE '%" & txtNarration.Text.Replace("'", "''") & "%' ORDER BY [ItemID] DESC"
                    ' ORDER BY ItemID DESC puts the highest IDs first, as most list queries in
                    ' this method do. Category, Manufacturer, AccountGroup, Ledger, Area and
                    ' Salesman have no ORDER BY and come in the database's own order.
                    ds = obj.ExcuteSelectQuery(str)

                    grd.DataSource = ds.Tables(0)
                    ' Column 2 is Item Code and column 3 is Item Name. Rate, tax, manufacturer and
                    ' Active keep the grid's default width.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 150

                    ' Only the filters this node uses are made visible again, since AfterSelect
                    ' hid them all.
                    txtItem.Visible = True
                    lblItem.Visible = True
                    ' The same label is captioned Item Code, Customer, Supplier, HSN Code, InvNo
                    ' or VchNo, depending on the node. Each branch that uses txtItem writes its
                    ' caption here, after AfterSelect hid the label.
                    lblItem.Text = "Item Code :"

                    ' lblNote normally reads Narration. The Item branch reuses it to caption the
                    ' HSN filter, because the HSN code for items is read from txtNarration.
                    lblNote.Text = "HSN Code :"
                    lblNote.Visible = True
                    txtNarration.Visible = True


                    ' Only this branch shows the name box, so txtItemName text can never reach
                    ' another node's query.
                    lblItemName.Visible = True
                    txtItemName.Visible = True

                Case "AccountGroup"
                    ' Only account groups with an ID above 100 are listed.
                    ds = obj.ExcuteSelectQuery("SELECT [AccountGroupID],[AccountGroup] AS [Account Group],[BaseGroup] as [Base Group] FROM [tblAccountGroup] WHERE [AccountGroupID]>100")
                    grd.DataSource = ds.Tables(0)
                    ' Column 2 is Account Group and column 3 is Base Group. Both are widened to
                    ' 200.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 200
                Case "Ledger"
                    ' Ledgers with an ID of 1 or below are left out.
                    ds = obj.ExcuteSelectQuery("SELECT [LedgerID],[LedgerName] AS [Ledger Name],[AliasName] as [Alias Name],[AccountGroup] AS [Account Group],[Type],[OpBalance] AS [Op.Balance] FROM [tblLedger] WHERE [LedgerID]>1")
                    grd.DataSource = ds.Tables(0)
                    ' Ledger Name gets 200, and Alias Name and Account Group get 150 each. Type
                    ' and Op.Balance keep the default width.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 150
                    grd.Column(4).Width = 150
                Case "Customer"
                    ' The Customer filter matches LedgerName, the column shown as Customer Code.
                    ' Only ledgers in group 'CUSTOMER' with an ID above 101 are listed.
                    ds = obj.ExcuteSelectQuery("SELECT [LedgerID],[LedgerName] AS [Customer Code],[AliasName] AS [Customer Name],[MobileNo] AS [Mobile No],[GSTIN] as [GSTIN],[OpBalance] as [Op.Balance],[CreditLimit] as [Credit Limit] FROM [tblLedger] WHERE [AccountGroup]='CUSTOMER' AND [LedgerId]>101 AND [LedgerName] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [LedgerID] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' Customer Code gets 200, Customer Name 150 and GSTIN, field 5, gets 150.
                    ' Mobile No in column 4 and the balance columns keep the default width.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 150
                    grd.Column(5).Width = 150


                    ' Only the one box is used for customers. txtNarration stays hidden and empty
                    ' from AfterSelect, so it cannot filter this list.
                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "  Customer :"

                Case "Supplier"
                    ' Same rules as Customer, for group 'SUPPLIER'.
                    ds = obj.ExcuteSelectQuery("SELECT [LedgerID],[LedgerName] AS [Supplier Code],[AliasName] AS [Supplier Name],[MobileNo] AS [Mobile No],[GSTIN] AS [GSTIN],[OpBalance] as [Op.Balance],[CreditLimit] as [Credit Limit] FROM [tblLedger] WHERE [AccountGroup]='SUPPLIER' AND [LedgerId]>101 AND [LedgerName] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [LedgerID] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' The widths match Customer: Supplier Code 200, Supplier Name 150 and GSTIN
                    ' 150.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 150
                    grd.Column(5).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "  Supplier :"

                Case "Area"
                    ' Area, like Category and Manufacturer, leaves out the '<NONE>' placeholder
                    ' and shows no text filter, so the list always holds every real area.
                    ds = obj.ExcuteSelectQuery("SELECT [AreaID],[Area],[Description] FROM [tblArea] WHERE [Area]<>'<NONE>'")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 200
                Case "Salesman"
                    ' Only employees with Designation 'SALES MAN' are listed, and the '<DEFAULT>'
                    ' code is left out.
                    ds = obj.ExcuteSelectQuery("SELECT [EmpID],[EmpCode] AS [SalesMan Code],[EmpName] AS [SalesMan Name],[Active]  FROM [tblEmployeeMaster] WHERE [Designation]='SALES MAN' AND [EmpCode]<>'<DEFAULT>'")
                    grd.DataSource = ds.Tables(0)
                    ' Column 2 is SalesMan Code and column 3 is SalesMan Name. Active keeps the
                    ' default width.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 150
                Case "HSNCODE"
                    ' The HSN list filters its code through txtItem. The Item list filters HSN
                    ' codes through txtNarration instead. Both boxes get the caption 'HSN Code :',
                    ' so the same caption sits on different boxes in the two lists.
                    ds = obj.ExcuteSelectQuery("SELECT [HSNId],[HSNCode] AS [HSN Code],[GSTPer] AS [GST(%)],[IGSTPer] AS [IGST(%)],[CGSTPer] AS [CGST(%)],[SGSTPer] AS [SGST(%)],[CessPer] AS [Cess(%)] FROM [tblHSN] WHERE [HSNCode]<>'<NONE>' AND [HSNCode] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [HSNId] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' Only column 2, the HSN code, is widened. The GST, IGST, CGST, SGST and Cess
                    ' percentage columns keep the default width.
                    grd.Column(2).Width = 200

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "HSN Code :"
                Case "Users"
                    ' The dealer, trader and admin accounts are hidden from the list.
                    str = "SELECT [UserId],[DisplayName] AS [Display Name],[UserName] AS [User Name],[tblUserGroup].[UserGroup] AS [User Group],[tblUser].[Active] FROM [tblUser],[tblUserGroup] WHERE [tblUser].[UserGroupID]=[tblUserGroup].[UserGroupID] AND [UserName]<>'dealer' AND [UserName]<>'trader' AND [UserName]<>'admin' ORDER BY [UserId] DESC"
                    ' When the user logged in is dealer or trader, admin is listed as well. Dealer
                    ' and trader stay hidden in both cases.
                    If UserName = "dealer" Or UserName = "trader" Then
                        str = "SELECT [UserId],[DisplayName] AS [Display Name],[UserName] AS [User Name],[tblUserGroup].[UserGroup] AS [User Group],[tblUser].[Active] FROM [tblUser],[tblUserGroup] WHERE [tblUser].[UserGroupID]=[tblUserGroup].[UserGroupID] AND [UserName]<>'dealer' AND [UserName]<>'trader' ORDER BY [UserId] DESC"
                    End If
                    ' str now holds one of the two user queries, chosen by the UserName of the
                    ' login.
                    ds = obj.ExcuteSelectQuery(str)
                    grd.DataSource = ds.Tables(0)
                    ' Display Name gets 200, User Name 180 and User Group 150.
                    grd.Column(2).Width = 200
                    grd.Column(3).Width = 180
                    grd.Column(4).Width = 150
                    grd.Column(1).Visible = False
                Case "SalesOrder"
                    ' The dates enter the SQL text through CStr, so they follow the current
                    ' culture's date and time format. The database has to read that same format
                    ' for the range to match.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='SalesOrder' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [InvNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' Column 4 holds the party. It is aliased Customer in the tblSales lists and
                    ' Supplier in the purchase lists, and it is the one column widened in each
                    ' voucher list of this shape.
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     InvNo :"

                    lblNote.Text = "  Narration :"
                    lblNote.Visible = True
                    txtNarration.Visible = True
                Case "Sales"
                    ' Sales filters on InvNo and Narration together. Typing 12 in the InvNo box
                    ' gives LIKE '%12%', which matches invoice numbers such as 112 or 1205. As
                    ' with Item, a row whose Narration is NULL drops out even when the Narration
                    ' box is left empty.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='Sales' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [InvNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' AND [Narration] LIKE '%" & txtNarration.Text.Replace("'", "''") & "%' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     InvNo :"

                    lblNote.Text = "  Narration :"
                    lblNote.Visible = True
                    txtNarration.Visible = True
                Case "PettySales"
                    ' PettySales, POS and Quotation run the same query shape as Sales and differ
                    ' only in the VchType value, so the same grid layout and filters apply.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] as [Item Discount],[TaxableAmt] AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='PettySales' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [InvNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%'  AND [Narration] LIKE '%" & txtNarration.Text.Replace("'", "''") & "%' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     InvNo :"

                    lblNote.Text = "  Narration :"
                    lblNote.Visible = True
                    txtNarration.Visible = True
                Case "POS"
                    ' POS rows live in tblSales alongside Sales and are told apart only by VchType
                    ' 'POS'.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='POS' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [InvNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%'  AND [Narration] LIKE '%" & txtNarration.Text.Replace("'", "''") & "%' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     InvNo :"

                    lblNote.Text = "  Narration :"
                    lblNote.Visible = True
                    txtNarration.Visible = True
                Case "Quotation"
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] as [Item Discount],[TaxableAmt] AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='Quotation' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [InvNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%'  AND [Narration] LIKE '%" & txtNarration.Text.Replace("'", "''") & "%' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     InvNo :"

                    lblNote.Text = "  Narration :"
                    lblNote.Visible = True
                    txtNarration.Visible = True
                Case "SalesReturn"
                    ' Sales returns are read from tblStockJournal, so the hidden ID is a VchID of
                    ' that table.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] AS [Bill Amount] FROM [tblStockJournal] WHERE [VchType]='SalesReturn' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [VchNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     VchNo :"
                Case "PurchaseOrder"
                    ' The purchase-side vouchers read tblPurchase by VchType and filter only on
                    ' VchNo through txtItem. The Narration box stays hidden for them.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Supplier],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] AS [Bill Amount] FROM [tblPurchase] WHERE [VchType]='PurchaseOrder' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [VchNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%'  ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     VchNo :"
                Case "Purchase"
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Supplier],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] AS [Bill Amount] FROM [tblPurchase] WHERE [VchType]='Purchase' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [VchNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     VchNo :"
                Case "LocalPurchase"
                    ' LocalPurchase differs from Purchase only in the VchType value. Both show the
                    ' supplier in column 4.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Supplier],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] AS [Bill Amount] FROM [tblPurchase] WHERE [VchType]='LocalPurchase' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [VchNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     VchNo :"
                Case "PurchaseReturn"
                    ' Purchase returns share tblStockJournal with sales returns, opening stock and
                    ' physical stock, and are told apart only by VchType.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Supplier],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] AS [Bill Amount] FROM [tblStockJournal] WHERE [VchType]='PurchaseReturn' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' AND [VchNo] LIKE '%" & txtItem.Text.Replace("'", "''") & "%' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150

                    txtItem.Visible = True
                    lblItem.Visible = True
                    lblItem.Text = "     VchNo :"
                Case "OpeningStock"
                    ' Opening stock has no text filter; only the date range applies.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[QtyIN] AS [Qty IN],[QtyOut] AS [Qty Out],[FreeIN] AS [Free IN],[FreeOut] AS [Free Out],[Amount] FROM [tblStockJournal] WHERE [VchType]='OpeningStock' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                Case "DeliveryNote"
                    ' Delivery notes show no text box, so the date range is the only filter. Any
                    ' text typed earlier was cleared by AfterSelect.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt] as [Taxable Amt],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='DeliveryNote' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                Case "ReceiptNote"
                    ' TaxableAmt and BillAmount have no alias, so their headers show the raw field
                    ' names, unlike the other purchase lists.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[Party] AS [Supplier],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[TaxableAmt],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[OtherExp] AS [Other Expense],[Discount],[RoundOff],[BillAmount] FROM [tblPurchase] WHERE [VchType]='ReceiptNote' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                Case "Receipt"
                    ' Receipt and Payment read tblAccountsVoucher by VchType. They show no text
                    ' filter, so only the date range applies.
                    str = "SELECT [VchId],[VchNo],[Vchdate] AS [Date],[Ledger],[Amount],[SalesMan],[Narration] FROM [tblAccountsVoucher] WHERE [VchType]='Receipt' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC"
                    ds = obj.ExcuteSelectQuery(str)
                    grd.DataSource = ds.Tables(0)
                    ' Field 4 is Ledger, field 6 is SalesMan and field 7 is Narration. The Amount
                    ' in column 5 keeps the default width.
                    grd.Column(4).Width = 150
                    grd.Column(6).Width = 150
                    grd.Column(7).Width = 200
                Case "Payment"
                    str = "SELECT [VchId],[VchNo],[VchDate] AS [Date],[Ledger],[Amount],[SalesMan],[Narration] FROM [tblAccountsVoucher] WHERE [VchType]='Payment' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC"
                    ds = obj.ExcuteSelectQuery(str)
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                    grd.Column(6).Width = 150
                    grd.Column(7).Width = 200
                Case "Journal"
                    ' Journal and Contra read tblJournal by VchType, with only the date range as
                    ' filter.
                    ds = obj.ExcuteSelectQuery("SELECT [VchId],[VchNo],[VchDate] AS [Date],[Amount],[Narration] FROM [tblJournal] WHERE [VchType]='Journal' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' Column 5 is Narration, the last field, and it is widened to 250.
                    grd.Column(5).Width = 250
                Case "Contra"
                    ds = obj.ExcuteSelectQuery("SELECT [VchId],[VchNo],[VchDate] AS [Date],[Amount],[Narration] FROM [tblJournal] WHERE [VchType]='Contra' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(5).Width = 250
                Case "CreditNote"
                    ' Credit and debit notes share tblAccountsVoucher and the Receipt layout, so
                    ' the same three columns are widened: Ledger, SalesMan and Narration.
                    ds = obj.ExcuteSelectQuery("SELECT [VchId],[VchNo],[VchDate] AS [Date],[Ledger],[Amount],[SalesMan],[Narration] FROM [tblAccountsVoucher] WHERE [VchType]='CreditNote' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                    grd.Column(6).Width = 150
                    grd.Column(7).Width = 200
                Case "DebitNote"
                    ds = obj.ExcuteSelectQuery("SELECT [VchId],[VchNo],[VchDate] AS [Date],[Ledger],[Amount],[SalesMan],[Narration]  FROM [tblAccountsVoucher] WHERE [VchType]='DebitNote' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                    grd.Column(6).Width = 150
                    grd.Column(7).Width = 200

                Case "PhysicalStock"
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[QtyIN] AS [Qty IN],[QtyOut] AS [Qty Out],[FreeIN] AS [Free IN],[FreeOut] AS [Free Out],[SalesMan],[Amount],[Narration] FROM [tblStockJournal] WHERE [VchType]='PhysicalStock' AND [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' Field 8 is SalesMan and field 10 is Narration. The quantity, free and Amount
                    ' columns keep the default width.
                    grd.Column(8).Width = 150
                    grd.Column(10).Width = 200
                Case "Production"
                    ' Production reads tblProduction with no VchType condition, so the date range
                    ' is its only filter.
                    ds = obj.ExcuteSelectQuery("SELECT [VchID],[VchNo],[VchDate] AS [Date],[QtyIN] AS [Qty IN],[QtyOut] AS [Qty Out],[SalesMan],[Amount],[Narration]  FROM [tblProduction] WHERE [VchDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [VchID] DESC")
                    grd.DataSource = ds.Tables(0)
                    ' In this query SalesMan is field 6 and Narration field 8, because the Free IN
                    ' and Free Out fields of the stock journal lists are absent.
                    grd.Column(6).Width = 150
                    grd.Column(8).Width = 200
                Case "ServiceReceipt"
                    ' Service receipts are stored in tblSales with VchType 'Service', matching the
                    ' node's Tag.
                    ds = obj.ExcuteSelectQuery("SELECT [InvId],[InvNo],[InvDate] AS [Date],[Party] AS [Customer],[MOP],[TaxType],[GrossAmt] AS [Gross Amount],[ItemDiscount] AS [Item Discount],[TaxableAmt]  AS [Taxable],[TaxAmt] AS [Tax Amount],[NetAmt] AS [Net Amount],[SalesMan],[OtherExpense] AS [Other Expense],[Discount],[RoundOff],[BillAmt] AS [Bill Amount] FROM [tblSales] WHERE [VchType]='Service' AND [InvDate] BETWEEN '" & CStr(dtpF) & "' AND '" & CStr(dtpT) & "' ORDER BY [InvId] DESC")
                    grd.DataSource = ds.Tables(0)
                    grd.Column(4).Width = 150
                ' The Masters and Transactions parent nodes land here, so the grid keeps its
                ' previous rows and column settings.
                Case Else
                    Exit Sub
            End Select
            ' Column 1 always carries the record ID, because it is the first field of every query.
            ' It is hidden here, but Delete, Cancel and ShowWindow read it back from the active
            ' row. Columns 2 onward are locked so the list cannot be edited in place.
            grd.Column(1).Visible = False
            ' Cols counts column 0 as well, so Cols - 1 is the last column index. The loop starts
            ' at 2 because column 1 is the hidden ID and column 0 is not part of the data.
            For i As Integer = 2 To grd.Cols - 1
                grd.Column(i).Locked = True
            Next
        Catch ex As Exception
            ' If the query call throws, the assignment to ds never completes. ds keeps the
            ' previous DataSet and the grid stays bound to the earlier list.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the record in the active row for the selected node. The confirm prompt comes before
    ''' the permission check, so a user without delete rights still answers it before the case
    ''' exits. Any exception, for example with no node selected, is shown by the Catch.
    ''' </summary>
    Private Sub DeleteToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteToolStripButton.Click
        Try
            ' Both flags start False. Only the branch that runs sets them, and the shared reload
            ' at the end reads only Success.
            Dim Success As Boolean
            Dim Duplicate As Boolean
            ' Rows counts header row 0, so a grid of 1 or 2 rows returns here before any prompt.
            If grd.Rows < 3 Then
                Exit Sub
            End If
            ' Val reads the leading number of the hidden ID cell. Text with no leading digits
            ' gives 0, and the delete stops without a message. This local RefId hides the class
            ' field of the same name.
            Dim RefId As Integer = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
            If RefId = 0 Then
                Exit Sub
            End If
            If MsgBox("Are you sure want to delete", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Str holds one statement at a time, and query collects the statements, each ending in
            ' a line break.
            Dim Str As String = ""
            Dim query As String = ""
            ' Delete dispatches on the same node Names as FillGrid. The ID read above therefore
            ' belongs to the table that the branch lists, for example a CategoryID for Category
            ' and an InvId for Sales.
            Select Case trvMain.SelectedNode.Name
                Case "Category"
                    ' In most branches the permission name equals the node Name. The exceptions
                    ' are Area, which checks 'Customer', HSNCODE, which checks 'HSN', Contra,
                    ' which checks 'Journal', and ServiceReceipt, which checks 'Service'. When
                    ' CheckPermission returns False, the branch ends with nothing deleted and no
                    ' reload.
                    If Not CheckPermission("Category", PermissionAction.Delete) Then Exit Sub
                    ' Master deletes are blocked while any dependent row exists. Each check that
                    ' isDuplicate reports as True sets Duplicate, and the later checks still run
                    ' after the first hit.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblItemMaster] WHERE [CategoryID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        ' The category delete is a single statement. Success is set without
                        ' reading its result, so the list reloads after this path.
                        obj.ExecuteQuery("DELETE FROM [tblCategories] WHERE [CategoryID]=" & RefId)
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Manufacturer"
                    If Not CheckPermission("Manufacturer", PermissionAction.Delete) Then Exit Sub
                    ' A manufacturer is refused while any item carries its MnfID, the same rule
                    ' Category applies through CategoryID.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblItemMaster] WHERE [MnfID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        ' On this path Success ends True whatever ExecuteQuery returns, so the
                        ' grid always reloads after a manufacturer passes the item check.
                        If obj.ExecuteQuery("DELETE FROM [tblMnf] WHERE [MnfID]=" & RefId) = 0 Then Success = True
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Item"
                    If Not CheckPermission("Item", PermissionAction.Delete) Then Exit Sub
                    ' An item is kept while stock history, or any sales, stock journal or purchase
                    ' detail line, refers to it.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblStockHistory] WHERE [ItemId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblSalesDetails] WHERE [ItemId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblStockJournalDetails] WHERE [ItemId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblPurchaseDetails] WHERE [ItemId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    ' Any one of the four counts is enough to refuse the delete. With RefId 57 and
                    ' a single old sales line for item 57, Duplicate ends True and neither the
                    ' item nor its batches are removed.
                    If Duplicate = False Then
                        ' The item and its batch rows are sent as one newline-joined batch.
                        ' IMRowsRemove is then given the same ID.
                        Str = "DELETE FROM [tblItemMaster] WHERE [ItemID]=" & RefId
                        ' With RefId 57 the batch first holds "DELETE FROM [tblItemMaster] WHERE
                        ' [ItemID]=57", and the next lines append the tblBatch delete for the same
                        ' ID, so both run in one ExecuteQuery call.
                        query = query & Str & vbNewLine
                        Str = "DELETE FROM [tblBatch] WHERE [ItemID]=" & RefId
                        query = query & Str & vbNewLine
                        obj.ExecuteQuery(query)
                        IMRowsRemove(RefId)
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers.you can deactivate this item", MsgBoxStyle.Information)
                    End If
                Case "AccountGroup"
                    If Not CheckPermission("AccountGroup", PermissionAction.Delete) Then Exit Sub
                    ' An account group is refused while any ledger points at its ID.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblLedger] WHERE [AccountGroupID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        If obj.ExecuteQuery("DELETE FROM [tblAccountGroup] WHERE [AccountGroupID]=" & RefId) = 0 Then Success = True
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Ledger"
                    If Not CheckPermission("Ledger", PermissionAction.Delete) Then Exit Sub
                    ' Ledger IDs below 102 are refused before any dependency check runs.
                    If RefId < 102 Then
                        MsgBox("You Can't Delete this default Ledger", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    ' A ledger is kept while any sales, stock journal or purchase header uses it,
                    ' or any accounts row has it as DrLID. For example, RefId 150 with one
                    ' purchase sets Duplicate True, and the message below is shown.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblSales] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblStockJournal] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblPurchase] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblAccounts] WHERE [DrLID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        If obj.ExecuteQuery("DELETE FROM [tblLedger] WHERE [LedgerId]=" & RefId) = 0 Then Success = True
                        ' LMRowsRemove gets the deleted ledger's ID right after the delete
                        ' statement, before Success is set.
                        LMRowsRemove(RefId)
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If

                Case "Customer"
                    If Not CheckPermission("Customer", PermissionAction.Delete) Then Exit Sub
                    ' Customers run three counts: sales headers, stock journal headers and
                    ' accounts rows with the ID as DrLID. Any hit shows the refusal message.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblSales] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblStockJournal] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblAccounts] WHERE [DrLID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        If obj.ExecuteQuery("DELETE FROM [tblLedger] WHERE [LedgerId]=" & RefId) = 0 Then Success = True
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Supplier"
                    If Not CheckPermission("Supplier", PermissionAction.Delete) Then Exit Sub
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblSales] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblStockJournal] WHERE [LedgerId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblAccounts] WHERE [DrLID]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        If obj.ExecuteQuery("DELETE FROM [tblLedger] WHERE [LedgerId]=" & RefId) = 0 Then Success = True
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Area"
                    If Not CheckPermission("Customer", PermissionAction.Delete) Then Exit Sub
                    ' Area has a single check, any ledger with that AreaID, made inline without
                    ' the Duplicate flag.
                    If obj.isDuplicate("SELECT COUNT(*) FROM [tblLedger] WHERE [AreaID]=" & RefId) = True Then
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    Else
                        obj.ExecuteQuery("DELETE FROM [tblArea] WHERE [AreaID]=" & RefId)
                        Success = True
                    End If
                Case "Salesman"
                    If Not CheckPermission("Salesman", PermissionAction.Delete) Then Exit Sub
                    ' A salesman is kept while any sales, purchase, stock journal or accounts row
                    ' carries the EmpID as SalesManId.
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblSales] WHERE [SalesManId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblPurchase] WHERE [SalesManId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblStockJournal] WHERE [SalesManId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    Query1 = "SELECT COUNT(*) FROM [tblAccounts] WHERE [SalesManId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        If obj.ExecuteQuery("DELETE FROM [tblEmployeeMaster] WHERE [EmpID]=" & RefId) = 0 Then Success = True
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "HSNCODE"
                    ' The permission name here is "HSN", the node's Tag, while the Case matches
                    ' its Name "HSNCODE".
                    If Not CheckPermission("HSN", PermissionAction.Delete) Then Exit Sub
                    Dim Query1 As String = "SELECT COUNT(*) FROM [tblItemMaster] WHERE [HSNId]=" & RefId
                    If obj.isDuplicate(Query1) = True Then
                        Duplicate = True
                    End If
                    If Duplicate = False Then
                        Str = "DELETE FROM [tblHSN] WHERE [HSNId]=" & RefId
                        query = query & Str & vbNewLine
                        ' HSN header and detail rows are deleted together in one batch.
                        Str = "DELETE FROM [tblHSNDetails] WHERE [HSNId]=" & RefId
                        query = query & Str & vbNewLine
                        obj.ExecuteQuery(query)
                        Success = True
                    Else
                        MsgBox("You Can't Delete this Item,which associated some vouchers", MsgBoxStyle.Information)
                    End If
                Case "Sales"
                    If Not CheckPermission("Sales", PermissionAction.Delete) Then Exit Sub
                    ' Column 2 holds the row's InvNo or VchNo. It is used only for the log text.
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' A sales row may point through its RefId column to another tblSales row. That
                    ' row gets Processed = 'False' through a separate call, issued before the
                    ' delete itself. When RefId is 0 the update is skipped.
                    Dim quoRefId As Integer = obj.GetID("SELECT [RefId] FROM [tblSales] WHERE [InvId]=" & RefId)
                    If quoRefId <> 0 Then
                        obj.ExecuteQuery("UPDATE [tblSales] SET [Processed] = 'False' WHERE [InvId]=" & quoRefId)
                    End If
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Stock history rows are matched on both VchType and RefId, so rows of other
                    ' voucher types that carry the same ID are left untouched. The accounts delete
                    ' below does the same with TrType.
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='Sales' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Sales' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Success is whatever SP_TransDelete returns. Only a True result writes the
                    ' log entry and later reloads the grid.
                    Success = obj.SP_TransDelete(1, RefId, "Sales")
                    If Success = True Then
                        ' The log text uses the voucher number read from column 2 before the
                        ' delete, because the row disappears from the grid once it reloads.
                        obj.Log("DELETE", "Sales  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "PettySales"
                    If Not CheckPermission("PettySales", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' PettySales repeats the Sales step that resets Processed on a linked tblSales
                    ' row, before its own delete runs.
                    Dim quoRefId As Integer = obj.GetID("SELECT [RefId] FROM [tblSales] WHERE [InvId]=" & RefId)
                    If quoRefId <> 0 Then
                        obj.ExecuteQuery("UPDATE [tblSales] SET [Processed] = 'False' WHERE [InvId]=" & quoRefId)
                    End If
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='PettySales' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='PettySales' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SP_TransDelete(1, RefId, "PettySales")
                    If Success = True Then
                        obj.Log("DELETE", "Petty Sales  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "POS"
                    If Not CheckPermission("POS", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' POS goes straight to the delete. No linked tblSales row is looked up or
                    ' reset.
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='POS' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='POS' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' The first SP_TransDelete argument follows the table family. It is 1 for the
                    ' tblSales types, 2 for tblPurchase, 3 for the tblStockJournal returns, 4 for
                    ' tblAccountsVoucher and 5 for tblJournal.
                    Success = obj.SP_TransDelete(1, RefId, "POS")
                    If Success = True Then
                        obj.Log("DELETE", "POS  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Quotation"
                    If Not CheckPermission("Quotation", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Quotation header and detail rows go as one batch. No stock history or
                    ' accounts rows are removed for this type.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Quotation  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "DeliveryNote"
                    If Not CheckPermission("DeliveryNote", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='DeliveryNote' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Delivery notes remove stock history but no accounts rows.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Delivery Note  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "SalesOrder"
                    ' Sales orders remove only their header and detail rows, with no stock history
                    ' or accounts lines.
                    If Not CheckPermission("SalesOrder", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Sales Order VchNo: " & VchNo)
                        Success = True
                    End If
                Case "SalesReturn"
                    If Not CheckPermission("SalesReturn", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' Sales return rows live in tblStockJournal and its details, keyed by VchId,
                    ' not in tblSales.
                    Str = "DELETE FROM [tblStockJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='SalesReturn' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='SalesReturn' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' SalesReturn passes 3, the code shared with PurchaseReturn, and its own type
                    ' name.
                    Success = obj.SP_TransDelete(3, RefId, "SalesReturn")
                    If Success = True Then
                        obj.Log("DELETE", "Sales Return  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Purchase"
                    If Not CheckPermission("Purchase", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblPurchase] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblPurchaseDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='Purchase' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Purchase' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Purchase and LocalPurchase both pass 2 and differ only in the type name.
                    Success = obj.SP_TransDelete(2, RefId, "Purchase")
                    If Success = True Then
                        obj.Log("DELETE", "Purchase  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "LocalPurchase"
                    If Not CheckPermission("LocalPurchase", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblPurchase] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblPurchaseDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='LocalPurchase' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='LocalPurchase' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SP_TransDelete(2, RefId, "LocalPurchase")
                    If Success = True Then
                        obj.Log("DELETE", "Local Purchase  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "ReceiptNote"
                    If Not CheckPermission("ReceiptNote", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblPurchase] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblPurchaseDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='ReceiptNote' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    ' ReceiptNote removes stock history but no accounts rows, as DeliveryNote does
                    ' on the sales side.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Receipt Note  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "PurchaseOrder"
                    If Not CheckPermission("PurchaseOrder", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblPurchase] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblPurchaseDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Purchase orders, like sales orders, remove only their header and detail
                    ' rows.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Purchase Order  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "PurchaseReturn"
                    If Not CheckPermission("PurchaseReturn", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblStockJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='PurchaseReturn' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='PurchaseReturn' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SP_TransDelete(3, RefId, "PurchaseReturn")
                    If Success = True Then
                        obj.Log("DELETE", "Purchase Return  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "OpeningStock"
                    If Not CheckPermission("OpeningStock", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblStockJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='OpeningStock' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Opening stock removes its stock journal header, details and stock history.
                    ' No accounts rows are touched.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Opening Stock  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Receipt"
                    If Not CheckPermission("Receipt", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblAccountsVoucher] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccountsVoucherDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Receipt' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Receipt and Payment pass 4. Their header, detail and accounts rows are all
                    ' keyed by VchId.
                    Success = obj.SP_TransDelete(4, RefId, "Receipt")
                    If Success = True Then
                        obj.Log("DELETE", "Receipt  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Payment"
                    If Not CheckPermission("Payment", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblAccountsVoucher] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccountsVoucherDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Payment' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SP_TransDelete(4, RefId, "Payment")
                    If Success = True Then
                        obj.Log("DELETE", "Payment  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Journal"
                    If Not CheckPermission("Journal", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Journal' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Journal and Contra both pass 5, each with its own type name.
                    Success = obj.SP_TransDelete(5, RefId, "Journal")
                    If Success = True Then
                        obj.Log("DELETE", "Journal  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Contra"
                    ' Contra is gated by the Journal delete permission. Both types live in
                    ' tblJournal.
                    If Not CheckPermission("Journal", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Contra' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SP_TransDelete(5, RefId, "Contra")
                    If Success = True Then
                        obj.Log("DELETE", "Contra  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "CreditNote"
                    If Not CheckPermission("CreditNote", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblAccountsVoucher] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccountsVoucherDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='CreditNote' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Credit and debit notes send their three statements through SQLBulkQuery
                    ' instead of SP_TransDelete. Success is what that call returns.
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Credit Note  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "DebitNote"
                    If Not CheckPermission("DebitNote", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblAccountsVoucher] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccountsVoucherDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='DebitNote' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Debit Note  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "PhysicalStock"
                    If Not CheckPermission("PhysicalStock", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblStockJournal] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockJournalDetails] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='PhysicalStock' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Physical Stock  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "Production"
                    If Not CheckPermission("Production", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' Production removes its header, the rows in tblPurchaseItem and tblSalesItem
                    ' that share its VchId, and its stock history.
                    Str = "DELETE FROM [tblProduction] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblPurchaseItem] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesItem] WHERE [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblStockHistory] WHERE [VchType]='Production' AND [RefId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Production  VchNo: " & VchNo)
                        Success = True
                    End If
                Case "ServiceReceipt"
                    If Not CheckPermission("Service", PermissionAction.Delete) Then Exit Sub
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    Str = "DELETE FROM [tblSales] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    Str = "DELETE FROM [tblSalesDetails] WHERE [InvId]=" & RefId
                    query = query & Str & vbNewLine
                    ' Service receipts remove accounts rows with TrType 'Service' but have no
                    ' stock history delete.
                    Str = "DELETE FROM [tblAccounts] WHERE [TrType]='Service' AND [VchId]=" & RefId
                    query = query & Str & vbNewLine
                    Success = obj.SQLBulkQuery(query)
                    If Success = True Then
                        obj.Log("DELETE", "Service  VchNo: " & VchNo)
                        Success = True
                    End If
                ' Nodes with no branch here, such as Users and the two parent nodes, end after the
                ' confirm prompt with nothing deleted and no reload.
                Case Else
                    Exit Sub
            End Select

            ' The grid reloads only after a successful delete, so a refused or failed delete
            ' leaves the row on screen.
            If Success = True Then
                FillGrid()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel keeps the invoice row and marks it Cancelled = 'True'. It removes the invoice's stock
    ''' history and accounts postings. Only the four sales-type nodes are handled; every other node
    ''' ends in the Case Else message.
    ''' </summary>
    Private Sub CancelToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles CancelToolStripButton.Click
        Try
            ' The ID check comes first, so a blank or non-numeric ID cell stops with this prompt
            ' before any permission check.
            Dim RefId As Integer = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
            ' Val returns 0 for an empty cell or for text with no leading digits, so either case
            ' stops here with the prompt and nothing changes.
            If RefId = 0 Then
                MsgBox("Please select a Sales/Service Invoice", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Permission is checked against the node's Tag, not its Name, so ServiceReceipt checks
            ' "Service". The Masters and Transactions nodes have no Tag. ToString on Nothing
            ' throws there, and the Catch shows the message.
            Dim vchtype As String = trvMain.SelectedNode.Tag.ToString
            ' Cancel checks PermissionAction.Cancel, which is a separate right from Delete, on the
            ' node's Tag.
            If Not CheckPermission(vchtype, PermissionAction.Cancel) Then Exit Sub
            Dim Success As Boolean
            Dim Str As String = ""
            Select Case trvMain.SelectedNode.Name
                Case "Sales"
                    ' Column 2 holds InvNo in these four tblSales lists. It is read only for the
                    ' log text.
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    ' Unlike Delete, this prompt comes after the ID and permission checks, so a
                    ' user without the right is stopped before being asked.
                    If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' The three statements are separate calls, not one batch. The log entry is
                    ' written whatever they return.
                    If obj.ExecuteQuery("UPDATE [tblSales] SET [Cancelled] = 'True' WHERE [InvId] = " & RefId) = 0 Then Success = True
                    ' Stock history is matched on VchType 'Sales' and the invoice ID, the same
                    ' pair the Sales delete uses, so other voucher types with the same number stay
                    ' untouched.
                    If obj.ExecuteQuery("DELETE FROM [tblStockHistory] WHERE [VchType]='Sales' AND [RefId]=" & RefId) = 0 Then Success = True
                    If obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='Sales' AND [VchId]=" & RefId) = 0 Then Success = True
                    obj.Log("CANCEL", "Sales  VchNo: " & VchNo)
                    If Success = False Then
                        MsgBox("Cancelled your sales Invoice", MsgBoxStyle.OkOnly)
                    End If
                Case "PettySales"
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    If obj.ExecuteQuery("UPDATE [tblSales] SET [Cancelled] = 'True' WHERE [InvId] = " & RefId) = 0 Then Success = True
                    ' PettySales uses the same three steps, with 'PettySales' as both VchType and
                    ' TrType.
                    If obj.ExecuteQuery("DELETE FROM [tblStockHistory] WHERE [VchType]='PettySales' AND [RefId]=" & RefId) = 0 Then Success = True
                    If obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='PettySales' AND [VchId]=" & RefId) = 0 Then Success = True
                    obj.Log("CANCEL", "PettySales  VchNo: " & VchNo)
                    If Success = False Then
                        MsgBox("Cancelled your sales Invoice", MsgBoxStyle.OkOnly)
                    End If
                Case "POS"
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    If obj.ExecuteQuery("UPDATE [tblSales] SET [Cancelled] = 'True' WHERE [InvId] = " & RefId) = 0 Then Success = True
                    ' POS uses the same three steps, with 'POS' as both VchType and TrType.
                    If obj.ExecuteQuery("DELETE FROM [tblStockHistory] WHERE [VchType]='POS' AND [RefId]=" & RefId) = 0 Then Success = True
                    If obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='POS' AND [VchId]=" & RefId) = 0 Then Success = True
                    obj.Log("CANCEL", "POS  VchNo: " & VchNo)
                    If Success = False Then
                        MsgBox("Cancelled your sales Invoice", MsgBoxStyle.OkOnly)
                    End If
                Case "ServiceReceipt"
                    Dim VchNo As String = grd.Cell(grd.ActiveCell.Row, 2).Text
                    If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    ' Cancelling a service receipt removes only its accounts postings. No stock
                    ' history is touched.
                    If obj.ExecuteQuery("UPDATE [tblSales] SET [Cancelled] = 'True' WHERE [InvId] = " & RefId) = 0 Then Success = True
                    ' TrType 'Service' matches the type name that the delete and the list use for
                    ' service receipts.
                    If obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='Service' AND [VchId]=" & RefId) = 0 Then Success = True
                    obj.Log("CANCEL", "Service Receipt  VchNo: " & VchNo)
                    If Success = False Then
                        MsgBox("Cancelled your service Invoice", MsgBoxStyle.OkOnly)
                    End If
                Case Else
                    ' Master nodes and other voucher types reach this point after passing the
                    ' permission check on their Tag.
                    MsgBox("Please Select a Sales Invoice")
            End Select

        Catch ex As Exception
            ' An exception in any step, including the Tag read on a parent node, ends here. Steps
            ' that already ran are not undone, since each statement is its own call.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub
    Private Sub trvMain_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles trvMain.KeyDown
        ' Right arrow moves focus to the grid. It is the counterpart of Left in grd_KeyDown.
        If e.KeyCode = Keys.Right Then
            grd.Select()
        End If
    End Sub

    Private Sub grd_Load(sender As System.Object, e As System.EventArgs) Handles grd.Load

    End Sub
    ''' <summary>
    ''' Opens the active row's record in its entry window. Category, Manufacturer and AccountGroup
    ''' open modally, and the grid reloads when they close. All other windows open as MDI children
    ''' of frmMain and return at once, so the list is reloaded only by F5 or Show.
    ''' </summary>
    Public Sub ShowWindow()
        Try
            Select Case trvMain.SelectedNode.Name
                Case "Category"
                    ' Each branch reads the ID into the class field RefId. Val gives 0 for blank
                    ' or non-numeric text, and 0 opens nothing.
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' frmCategory here is the form's default instance, so one window serves every
                    ' category. The voucher cases below create a New form each time, so several
                    ' vouchers can be open at once.
                    frmCategory.LoadWindow(True, RefId, False, Nothing)
                    frmCategory.ShowDialog()
                    ' ShowDialog blocks until the window closes, so this reload sees any change
                    ' saved in it.
                    FillGrid()
                Case "Manufacturer"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    frmManufacturer.LoadWindow(True, RefId, False, Nothing)
                    frmManufacturer.ShowDialog()
                    FillGrid()
                Case "Item"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' frmItem is a default instance. Opening a second item reuses the window that
                    ' may already show another one.
                    frmItem.LoadWindow(True, RefId, False, Nothing)
                    frmItem.MdiParent = frmMain
                    frmItem.Show()
                    frmItem.Activate()
                Case "AccountGroup"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' AccountGroup's LoadWindow takes three arguments, one fewer than the other
                    ' master forms here.
                    frmAccountGroup.LoadWindow(True, RefId, False)
                    frmAccountGroup.ShowDialog()
                    FillGrid()
                Case "Ledger"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    frmLedger.LoadWindow(True, RefId, False, Nothing)
                    frmLedger.MdiParent = frmMain
                    frmLedger.Show()
                    frmLedger.Activate()
                Case "Customer"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Customer and Supplier share the frmParty default instance and differ only in
                    ' the first argument, so opening one reuses a window the other may have open.
                    frmParty.LoadWindow("Customer", True, RefId, False, Nothing)
                    frmParty.MdiParent = frmMain
                    frmParty.Show()
                    frmParty.Activate()
                Case "Supplier"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    frmParty.LoadWindow("Supplier", True, RefId, False, Nothing)
                    frmParty.MdiParent = frmMain
                    frmParty.Show()
                    frmParty.Activate()
                Case "Area"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Area is shown without setting MdiParent here. It keeps whatever the default
                    ' instance already has, such as frmMain after a New click.
                    frmArea.LoadWindow(True, RefId, False, Nothing)
                    frmArea.Show()
                    frmArea.Activate()
                Case "Salesman"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    frmEmployee.LoadWindow(True, RefId, False, Nothing)
                    frmEmployee.MdiParent = frmMain
                    frmEmployee.Show()
                    frmEmployee.Activate()
                Case "HSNCODE"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    frmHSN.LoadWindow(True, RefId, False, Nothing)
                    frmHSN.MdiParent = frmMain
                    frmHSN.Show()
                    frmHSN.Activate()
                Case "Users"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' frmUser's LoadWindow takes only the edit flag and the ID.
                    frmUser.LoadWindow(True, RefId)
                    frmUser.MdiParent = frmMain
                    frmUser.Show()
                    frmUser.Activate()
                Case "SalesOrder"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Each voucher open creates a New form, so that window's state belongs to this
                    ' RefId alone, and several vouchers can be open side by side.
                    Dim frmVoucher As New frmSales
                    frmVoucher.LoadWindow("SalesOrder", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "Sales"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmSales
                    frmVoucher.LoadWindow("Sales", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "PettySales"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmSales
                    frmVoucher.LoadWindow("PettySales", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "POS"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' POS opens frmPOS. The other tblSales voucher types open frmSales.
                    Dim frmVoucher As New frmPOS
                    frmVoucher.LoadWindow("POS", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "Quotation"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmSales
                    frmVoucher.LoadWindow("Quotation", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "SalesReturn"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Sales returns, purchase returns, opening stock and physical stock all open
                    ' frmStockJournal with their own VchType name.
                    Dim frmStockJrnl As New frmStockJournal
                    frmStockJrnl.LoadWindow("SalesReturn", True, RefId)
                    frmStockJrnl.MdiParent = frmMain
                    frmStockJrnl.Show()
                    frmStockJrnl.Activate()
                Case "PurchaseOrder"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmPurchase
                    frmVoucher.LoadWindow("PurchaseOrder", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "Purchase"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmPurchase
                    frmVoucher.LoadWindow("Purchase", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "LocalPurchase"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmPurchase
                    frmVoucher.LoadWindow("LocalPurchase", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "PurchaseReturn"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmStockJrnl As New frmStockJournal
                    frmStockJrnl.LoadWindow("PurchaseReturn", True, RefId)
                    frmStockJrnl.MdiParent = frmMain
                    frmStockJrnl.Show()
                    frmStockJrnl.Activate()
                Case "OpeningStock"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmStock As New frmStockJournal
                    frmStock.LoadWindow("OpeningStock", True, RefId)
                    frmStock.MdiParent = frmMain
                    frmStock.Show()
                    frmStock.Activate()
                Case "DeliveryNote"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmSales
                    frmVoucher.LoadWindow("DeliveryNote", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "ReceiptNote"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmVoucher As New frmPurchase
                    frmVoucher.LoadWindow("ReceiptNote", True, RefId)
                    frmVoucher.MdiParent = frmMain
                    frmVoucher.Show()
                    frmVoucher.Activate()
                Case "Receipt"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Receipt, Payment, CreditNote and DebitNote open frmAccounts with their type
                    ' name.
                    Dim FrmAcc As New frmAccounts
                    FrmAcc.LoadWindow("Receipt", True, RefId)
                    FrmAcc.MdiParent = frmMain
                    FrmAcc.Show()
                    FrmAcc.Activate()
                Case "Payment"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim FrmAcc As New frmAccounts
                    FrmAcc.LoadWindow("Payment", True, RefId)
                    FrmAcc.MdiParent = frmMain
                    FrmAcc.Show()
                    FrmAcc.Activate()
                Case "Journal"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Journal and Contra open frmJournal with their type name.
                    Dim FrmJrnl As New frmJournal
                    FrmJrnl.LoadWindow("Journal", True, RefId)
                    FrmJrnl.MdiParent = frmMain
                    FrmJrnl.Show()
                    FrmJrnl.Activate()
                Case "Contra"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim FrmJrnl As New frmJournal
                    FrmJrnl.LoadWindow("Contra", True, RefId)
                    FrmJrnl.MdiParent = frmMain
                    FrmJrnl.Show()
                    FrmJrnl.Activate()
                Case "CreditNote"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim FrmAcc As New frmAccounts
                    FrmAcc.LoadWindow("CreditNote", True, RefId)
                    FrmAcc.MdiParent = frmMain
                    FrmAcc.Show()
                    FrmAcc.Activate()
                Case "DebitNote"
                    If Not CheckPermission(PermissionAction.Delete, PermissionAction.Print) Then Exit Sub
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim FrmAcc As New frmAccounts
                    FrmAcc.LoadWindow("DebitNote", True, RefId)
                    FrmAcc.MdiParent = frmMain
                    FrmAcc.Show()
                    FrmAcc.Activate()
                Case "PhysicalStock"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frmStock As New frmStockJournal
                    frmStock.LoadWindow("PhysicalStock", True, RefId)
                    frmStock.MdiParent = frmMain
                    frmStock.Show()
                    frmStock.Activate()
                Case "Production"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    ' Production opens frmProduction, matching the tblProduction list.
                    Dim frmProd As New frmProduction
                    frmProd.LoadWindow("Production", True, RefId)
                    frmProd.MdiParent = frmMain
                    frmProd.Show()
                    frmProd.Activate()
                Case "ServiceReceipt"
                    RefId = Val(grd.Cell(grd.ActiveCell.Row, 1).Text)
                    If RefId = 0 Then Exit Sub
                    Dim frm As New frmSales
                    ' The ServiceReceipt node loads its form with "Service", the value stored in
                    ' VchType for these rows.
                    frm.LoadWindow("Service", True, RefId)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                Case Else
                    ' Parent nodes and any Name without a branch open nothing.
                    Exit Sub
            End Select
        Catch ex As Exception
            ' Errors, such as having no node selected, are shown as a plain message without a
            ' style.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the grid cell by cell from the first table of ds. Row 0 takes the captions, and column
    ''' 0 is left alone. Cols starts at 2 and grows by one after each caption, so the column being
    ''' written always exists; Rows grows the same way. A table of 3 columns and 4 rows ends with
    ''' Cols = 5 and Rows = 6, leaving one blank column and one blank row. An empty table leaves
    ''' Rows = 2. DBNull values are written as empty text through ToString. The parameter ds hides
    ''' the class field ds.
    ''' </summary>
    Public Sub FillData(ByVal ds As DataSet)
        Dim x, y As Integer

        grd.Cols = 2
        For x = 0 To ds.Tables(0).Columns.Count - 1
            ' A DataColumn's Caption returns its ColumnName when no caption has been set, so the
            ' header shows the SQL alias, such as Item Code.
            grd.Cell(0, x + 1).Text = ds.Tables(0).Columns(x).Caption
            grd.Cols = grd.Cols + 1
        Next
        ' Setting Rows back to 2 drops any data rows left from an earlier fill before the new rows
        ' are written.
        grd.Rows = 2
        For y = 0 To ds.Tables(0).Rows.Count - 1
            For x = 0 To ds.Tables(0).Columns.Count - 1
                ' Row y of the table goes to grid row y + 1, because row 0 holds the captions.
                ' Field x goes to column x + 1, because column 0 is left alone.
                grd.Cell(y + 1, x + 1).Text = ds.Tables(0).Rows.Item(y).Item(x).ToString
            Next
            grd.Rows = grd.Rows + 1
        Next
    End Sub

    ''' <summary>
    ''' Prints the grid with its current rows and columns.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripButton.Click
        grd.Print()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' The preview shows the same grid content, with its hidden and locked columns, that Print
        ' sends.
        grd.PrintPreview()
    End Sub

    ''' <summary>
    ''' Opens an empty entry window for the selected node. It passes False and 0 where ShowWindow
    ''' passes True and the row ID. Master forms are default instances, so New reuses a window of
    ''' that type that is already open. AccountGroup, Ledger, Salesman, HSNCODE and Users are shown
    ''' without a LoadWindow call first. The list is not reloaded afterwards.
    ''' </summary>
    Private Sub NewToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripButton.Click
        Try
            ' New dispatches on the same Names as FillGrid, so the window it opens matches the
            ' list in view.
            Select Case trvMain.SelectedNode.Name
                Case "Category"
                    frmCategory.MdiParent = frmMain
                    frmCategory.LoadWindow(False, 0, False, Nothing)
                    frmCategory.Show()
                    frmCategory.Activate()
                Case "Manufacturer"
                    frmManufacturer.MdiParent = frmMain
                    frmManufacturer.LoadWindow(False, 0, False, Nothing)
                    frmManufacturer.Show()
                    frmManufacturer.Activate()
                Case "Item"
                    frmItem.MdiParent = frmMain
                    frmItem.LoadWindow(False, 0, False, Nothing)
                    frmItem.Show()
                    frmItem.Activate()
                Case "AccountGroup"
                    frmAccountGroup.MdiParent = frmMain
                    frmAccountGroup.Show()
                    frmAccountGroup.Activate()
                Case "Ledger"
                    frmLedger.MdiParent = frmMain
                    frmLedger.Show()
                    frmLedger.Activate()
                Case "Customer"
                    frmParty.MdiParent = frmMain
                    frmParty.LoadWindow("Customer", False, 0, False, Nothing)
                    frmParty.Show()
                    frmParty.Activate()
                Case "Supplier"
                    frmParty.MdiParent = frmMain
                    frmParty.LoadWindow("Supplier", False, 0, False, Nothing)
                    frmParty.Show()
                    frmParty.Activate()
                Case "Area"
                    frmArea.MdiParent = frmMain
                    frmArea.LoadWindow(False, 0, False, Nothing)
                    frmArea.Show()
                    frmArea.Activate()
                Case "Salesman"
                    frmEmployee.MdiParent = frmMain
                    frmEmployee.Show()
                    frmEmployee.Activate()
                Case "HSNCODE"
                    frmHSN.MdiParent = frmMain
                    frmHSN.Show()
                    frmHSN.Activate()
                Case "Users"
                    frmUser.MdiParent = frmMain
                    frmUser.Show()
                    frmUser.Activate()
                Case "Sales"
                    ' Each click creates a new frmSales, so several new vouchers can be open at
                    ' once.
                    Dim frm As New frmSales
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Sales", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "PettySales"
                    Dim frm As New frmSales
                    frm.MdiParent = frmMain
                    frm.LoadWindow("PettySales", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "Quotation"
                    Dim frm As New frmSales
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Quotation", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "POS"
                    Dim frm As New frmPOS
                    frm.MdiParent = frmMain
                    frm.LoadWindow("POS", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "SalesReturn"
                    Dim frm As New frmStockJournal
                    frm.MdiParent = frmMain
                    frm.LoadWindow("SalesReturn", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "Purchase"
                    Dim frm As New frmPurchase
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Purchase", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "PurchaseReturn"
                    Dim frm As New frmStockJournal
                    frm.MdiParent = frmMain
                    frm.LoadWindow("PurchaseReturn", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "OpeningStock"
                    Dim frm As New frmStockJournal
                    frm.MdiParent = frmMain
                    frm.LoadWindow("OpeningStock", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "Receipt"
                    Dim frm As New frmAccounts
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Receipt", False, 0)
                    frm.Show()
                    frm.Activate()
                Case "Payment"
                    Dim frm As New frmAccounts
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Payment", False, 0)
                    frm.Show()
                    frm.Activate()

                Case "Journal"
                    Dim frm As New frmJournal
                    frm.MdiParent = frmMain
                    frm.LoadWindow("Journal", False, 0)
                    frm.Show()
                    frm.Activate()

                Case "Contra"
                    Dim frm As New frmJournal
                    ' Contra, CreditNote, DebitNote, PhysicalStock and Production call LoadWindow
                    ' before setting MdiParent. The earlier voucher branches set MdiParent first.
                    frm.LoadWindow("Contra", False, 0)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()

                Case "CreditNote"
                    Dim frm As New frmAccounts
                    frm.LoadWindow("CreditNote", False, 0)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()

                Case "DebitNote"
                    Dim frm As New frmAccounts
                    frm.LoadWindow("DebitNote", False, 0)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()

                Case "PhysicalStock"
                    Dim frm As New frmStockJournal
                    frm.LoadWindow("PhysicalStock", False, 0)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                Case "Production"
                    Dim frm As New frmProduction
                    frm.LoadWindow("Production", False, 0)
                    frm.MdiParent = frmMain
                    frm.Show()
                    frm.Activate()
                Case "ServiceReceipt"
                    Dim frm As New frmSales
                    frm.MdiParent = frmMain
                    ' ServiceReceipt passes 'Service', the same VchType that FillGrid and
                    ' ShowWindow use for these rows.
                    frm.LoadWindow("Service", False, 0)
                    frm.Show()
                    frm.Activate()
                ' SalesOrder, PurchaseOrder, LocalPurchase, DeliveryNote, ReceiptNote and the
                ' parent nodes have no branch, so New opens nothing for them.
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub OpenToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripButton.Click
        ' The Open button, Enter and double click all go through ShowWindow and so behave alike.
        ShowWindow()
    End Sub

    ''' <summary>
    ''' Exports the grid's current contents to the chosen path. Cancelling the dialog does nothing,
    ''' and export errors are shown as a message.
    ''' </summary>
    Private Sub ExcelToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles ExcelToolStrip.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            ' The filter offers only .xls files, and the suggested file name is Excel.
            saveFileDialog1.Filter = "Excel files (*.XLS)|*.xls"
            saveFileDialog1.FileName = "Excel"
            ' Only OK leads to an export. Cancelling the dialog leaves the grid and any files
            ' unchanged.
            If saveFileDialog1.ShowDialog = DialogResult.OK Then
                Dim Xl As String = saveFileDialog1.FileName
                grd.ExportToExcel(Xl, False, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub PDFToolStrip_Click(sender As System.Object, e As System.EventArgs) Handles PDFToolStrip.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            ' The PDF export follows the Excel handler, with a .pdf filter and the suggested name
            ' pdf.
            saveFileDialog1.Filter = "PDF files (*.PDF)|*.pdf"
            saveFileDialog1.FileName = "pdf"
            If saveFileDialog1.ShowDialog = DialogResult.OK Then
                Dim Xl As String = saveFileDialog1.FileName
                grd.ExportToPDF(Xl)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same reload as btnShow_Click and F5, with the current dates and filter boxes.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs)
        FillGrid()
    End Sub
End Class
