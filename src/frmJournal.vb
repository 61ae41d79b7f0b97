''' <summary>
''' Journal and Contra: ledger lines with a debit or a credit whose totals agree. A Contra lists
''' only cash and bank ledgers. Each debit is posted against the credits it meets in line
''' order, as Dr/Cr pairs of tblAccounts rows.
''' </summary>
Public Class frmJournal
    ''' <summary>
    ''' Database helper behind every query and write on this form, including the voucher number and
    ''' id lookups.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Chooses the ledger list ("Contra" narrows it) and keys voucher numbering, Prev/Next
    ''' navigation and the TrType of the tblAccounts rows.
    ''' </summary>
    Private VchType As String
    ''' <summary>
    ''' When True, RefId is the tblJournal VchId on screen and Save rewrites that voucher instead of
    ''' inserting one.
    ''' </summary>
    Private EditMode As Boolean
    Private RefId As Integer
    ''' <summary>
    ''' Set while LoadData fills cells, so grd_CellChange neither re-matches ledger ids nor appends
    ''' rows during the load.
    ''' </summary>
    Private flgLoad As Boolean

    ''' <summary>
    ''' Grid column indexes, with row 0 as the header. LId is hidden and holds the LedgerID matched
    ''' from the ledger text; Save refuses a line whose LId is 0 or blank.
    ''' </summary>
    Const LId As Integer = 1
    Const Led As Integer = 2
    Const Dr As Integer = 3
    Const Cr As Integer = 4

    ''' <summary>
    ''' Must run before the form is shown, because Load reads VchType, EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _VchType As String, ByVal _EditMode As Boolean, ByVal _RefId As Integer)
        VchType = _VchType
        EditMode = _EditMode
        RefId = _RefId
        Me.Text = VchType
    End Sub

    Private Sub frmJournal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Sql As String = "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [Active]='True' ORDER BY [LedgerName]"
        If VchType = "Contra" Then Sql = "SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroupID] IN (16,17) AND [Active]='True' ORDER BY [LedgerName]"
        grd.Cell(0, Led).Text = "Ledger"
        grd.Cell(0, Dr).Text = "Debit"
        grd.Cell(0, Cr).Text = "Credit"
        grd.Column(LId).Visible = False
        grd.Column(Led).Width = 280
        grd.Column(Led).CellType = FlexCell.CellTypeEnum.ComboBox
        grd.Column(Dr).Mask = FlexCell.MaskEnum.Decimal
        grd.Column(Cr).Mask = FlexCell.MaskEnum.Decimal
        FillItemData(grd.ComboBox(Led), Sql, False)
        ' The id is taken before NewEntry, because NewEntry clears EditMode and RefId. LoadData
        ' sets them again only if the voucher exists, so an unknown id leaves a blank new entry.
        Dim ID As Integer = If(EditMode, RefId, 0)
        NewEntry()
        If ID <> 0 Then LoadData(ID)
    End Sub

    Private Sub frmJournal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F2 Then Save(sender, e)
    End Sub

    Private Sub NewEntry()
        EditMode = False
        RefId = 0
        ' This number is provisional for a new voucher, because Save asks GetVchID again just
        ' before inserting.
        txtVchNo.Text = obj.GetVchID("[AN]", "[tblJournal]", VchType).ToString
        dtpDate.Value = LoginDate
        ' Dropping to 1 row removes every line but the header. Going back to 2 leaves one empty
        ' line to type into.
        grd.Rows = 1
        grd.Rows = 2
        txtNarration.Text = ""
        SetSum()
    End Sub

    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        NewEntry()
    End Sub

    Private Sub LoadData(ByVal ID As Integer)
        Dim dt As DataTable = Table("SELECT [VchNo],[VchDate],[Narration] FROM [tblJournal] WHERE [VchId]=@p0", ID)
        If dt.Rows.Count = 0 Then Exit Sub
        EditMode = True
        RefId = ID
        flgLoad = True
        txtVchNo.Text = dt.Rows(0)("VchNo").ToString
        dtpDate.Value = CDate(dt.Rows(0)("VchDate"))
        txtNarration.Text = dt.Rows(0)("Narration").ToString
        Dim Lines As DataTable = Table("SELECT [LedgerID],[Ledger],[Debit],[Credit] FROM [tblJournalDetails] WHERE [VchId]=@p0 ORDER BY [SlNo]", ID)
        ' One grid row for each saved line, plus the header and a trailing empty row for new
        ' lines.
        grd.Rows = Lines.Rows.Count + 2
        For i As Integer = 1 To Lines.Rows.Count
            Dim r As DataRow = Lines.Rows(i - 1)
            grd.Cell(i, LId).Text = r("LedgerID").ToString
            grd.Cell(i, Led).Text = r("Ledger").ToString
            ' A zero amount stays blank, so each loaded line shows only its own side, as Save's
            ' either-or check expects.
            If Val(r("Debit").ToString) <> 0 Then grd.Cell(i, Dr).Text = Val(r("Debit").ToString).ToString
            If Val(r("Credit").ToString) <> 0 Then grd.Cell(i, Cr).Text = Val(r("Credit").ToString).ToString
        Next
        flgLoad = False
        SetSum()
    End Sub

    Private Sub MoveTo(ByVal Query As String)
        ' On a new entry, Integer.MaxValue makes Prev find the highest VchId of this type and
        ' makes Next find nothing.
        Dim Cur As Integer = If(EditMode, RefId, Integer.MaxValue)
        Dim ID As Object = Table(Query, VchType, Cur).Rows(0)(0)
        ' MAX or MIN over no rows gives NULL. Past either end, an edited voucher gives way to a
        ' new entry, while a new entry stays as it is.
        If IsDBNull(ID) Then
            If Not EditMode Then Exit Sub
            NewEntry()
        Else
            LoadData(CInt(ID))
        End If
    End Sub

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        MoveTo("SELECT MAX([VchId]) FROM [tblJournal] WHERE [VchType]=@p0 AND [VchId]<@p1")
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        MoveTo("SELECT MIN([VchId]) FROM [tblJournal] WHERE [VchType]=@p0 AND [VchId]>@p1")
    End Sub

    Private Sub grd_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles grd.CellChange
        ' Skips the header row and the cell writes made by LoadData.
        If flgLoad Or e.Row = 0 Then Exit Sub
        If e.Col = Led Then
            ' LId is cleared and set again only on an exact, case-insensitive match with a list
            ' description. Free text that is not in the list therefore leaves it blank.
            grd.Cell(e.Row, LId).Text = ""
            For k As Integer = 0 To grd.ComboBox(Led).Items.Count - 1
                Dim Item As ValueDescriptionPair = grd.ComboBox(Led).Items(k)
                If String.Compare(Item.Description, grd.Cell(e.Row, Led).Text.Trim, True) = 0 Then grd.Cell(e.Row, LId).Text = Item.Value.ToString
            Next
            ' Filling a ledger into the last row adds a new row, so an empty line is always there
            ' for input.
            If e.Row = grd.Rows - 1 And grd.Cell(e.Row, Led).Text <> "" Then grd.Rows += 1
        End If
        If e.Col = Dr Or e.Col = Cr Then SetSum()
    End Sub

    Private Sub SetSum()
        Dim D As Double = 0, C As Double = 0
        ' Val reads blank or non-numeric cells as 0, so empty rows add nothing.
        For i As Integer = 1 To grd.Rows - 1
            D += Val(grd.Cell(i, Dr).Text)
            C += Val(grd.Cell(i, Cr).Text)
        Next
        ' Save compares these formatted labels, so the totals are checked at two decimals. For
        ' example, 100.004 and 100.001 both read 100.00 and count as equal.
        lblDebit.Text = Format(D, "0.00")
        lblCredit.Text = Format(C, "0.00")
    End Sub

    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        If EditMode Then
            If Not CheckPermission("Journal", PermissionAction.Edit) Then Exit Sub
        Else
            If Not CheckPermission("Journal", PermissionAction.Create) Then Exit Sub
        End If
        If EOD Then MsgBox("Day end Completed", MsgBoxStyle.Information) : Exit Sub
        Dim Lines As New List(Of Integer)
        For i As Integer = 1 To grd.Rows - 1
            ' Fully empty rows, such as the trailing one, are skipped. A line with a ledger but no
            ' amount fails the check below, because both amounts then count as "not > 0".
            If grd.Cell(i, Led).Text.Trim = "" And Val(grd.Cell(i, Dr).Text) = 0 And Val(grd.Cell(i, Cr).Text) = 0 Then Continue For
            If Val(grd.Cell(i, LId).Text) = 0 Then MsgBox("Select the Ledger from the list", MsgBoxStyle.Information) : Exit Sub
            If (Val(grd.Cell(i, Dr).Text) > 0) = (Val(grd.Cell(i, Cr).Text) > 0) Then MsgBox("Enter either a Debit or a Credit amount on each line", MsgBoxStyle.Information) : Exit Sub
            Lines.Add(i)
        Next
        ' Recomputes the totals so the labels match the grid even if the last edit raised no
        ' amount CellChange.
        SetSum()
        Dim Amount As Double = Val(lblDebit.Text)
        If Amount <= 0 Then MsgBox("Amount should be greater than zero", MsgBoxStyle.Information) : Exit Sub
        If Amount <> Val(lblCredit.Text) Then MsgBox("Debit and Credit totals should be equal", MsgBoxStyle.Information) : Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Ids come from GetMaxID before the transaction starts. A new voucher also takes a
            ' fresh number here.
            Dim ID As Integer = RefId
            If Not EditMode Then
                ID = obj.GetMaxID("[VchId]", "[tblJournal]")
                txtVchNo.Text = obj.GetVchID("[AN]", "[tblJournal]", VchType).ToString
            End If
            Dim AccId As Integer = obj.GetMaxID("[AccountID]", "[tblAccounts]")
            Trans = cn.BeginTransaction
            ' An edit rewrites the whole voucher. The header is updated, and its old detail and
            ' account rows are deleted so that the loops below can write them again.
            If EditMode Then
                obj.ExecuteNonQuery("UPDATE [tblJournal] SET [VchDate]=@p0,[Amount]=@p1,[Narration]=@p2 WHERE [VchId]=@p3", dtpDate.Value.Date, Amount, txtNarration.Text, ID)
                obj.ExecuteNonQuery("DELETE FROM [tblJournalDetails] WHERE [VchId]=@p0", ID)
                obj.ExecuteNonQuery("DELETE FROM [tblAccounts] WHERE [TrType]=@p0 AND [VchId]=@p1", VchType, ID)
            Else
                ' AN stores the number as an integer. CInt throws on non-numeric text, and the
                ' Catch reports it.
                obj.ExecuteNonQuery("INSERT INTO [tblJournal] ([VchId],[VchNo],[AN],[VchType],[VchDate],[Amount],[Narration]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6)",
                     ID, txtVchNo.Text, CInt(txtVchNo.Text), VchType, dtpDate.Value.Date, Amount, txtNarration.Text)
            End If
            For n As Integer = 0 To Lines.Count - 1
                Dim i As Integer = Lines(n)
                obj.ExecuteNonQuery("INSERT INTO [tblJournalDetails] ([VchId],[SlNo],[LedgerID],[Ledger],[Debit],[Credit]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5)",
                     ID, n + 1, CInt(grd.Cell(i, LId).Text), grd.Cell(i, Led).Text, Val(grd.Cell(i, Dr).Text), Val(grd.Cell(i, Cr).Text))
            Next
            ' Pairs each debit with the credits still open, in line order.
            Dim Debits As List(Of Integer) = Lines.Where(Function(i) Val(grd.Cell(i, Dr).Text) > 0).ToList
            Dim Credits As List(Of Integer) = Lines.Where(Function(i) Val(grd.Cell(i, Cr).Text) > 0).ToList
            ' DLeft and CLeft hold what is still unpaired on the current debit and credit lines.
            ' The indexes start at -1, so the first pass loads the first line of each list.
            Dim DLeft As Double = 0, CLeft As Double = 0, d As Integer = -1, c As Integer = -1
            Const Acc As String = "INSERT INTO [tblAccounts] ([AccountID],[VchId],[VchNo],[TrType],[TrDate],[DrLID],[DrCr],[CrLID],[Particulars],[Particulars1],[AmountD],[AmountC],[SalesManID],[Narration],[Set],[Particulars2]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,0,@p12,1,@p3)"
            Do
                ' The 0.001 margin treats floating leftovers as spent. Debits A 100 and B 50
                ' against credits X 120 and Y 30 give the pairs A–X 100, B–X 20 and B–Y 30. On the
                ' fourth pass d reaches 2 and the loop ends.
                If DLeft <= 0.001 Then
                    d += 1
                    If d = Debits.Count Then Exit Do
                    DLeft = Val(grd.Cell(Debits(d), Dr).Text)
                End If
                If CLeft <= 0.001 Then
                    c += 1
                    If c = Credits.Count Then Exit Do
                    CLeft = Val(grd.Cell(Credits(c), Cr).Text)
                End If
                ' Each pair writes two rows with consecutive AccountIDs: a Dr row for the debit
                ' ledger and a mirrored Cr row for the credit ledger. In each row, Particulars
                ' names the other ledger and Particulars1 names its own.
                Dim Part As Double = Math.Min(DLeft, CLeft)
                Dim DrRow As Integer = Debits(d), CrRow As Integer = Credits(c)
                obj.ExecuteNonQuery(Acc, AccId, ID, txtVchNo.Text, VchType, dtpDate.Value.Date, CInt(grd.Cell(DrRow, LId).Text), "Dr", CInt(grd.Cell(CrRow, LId).Text), grd.Cell(CrRow, Led).Text, grd.Cell(DrRow, Led).Text, Part, 0, txtNarration.Text)
                obj.ExecuteNonQuery(Acc, AccId + 1, ID, txtVchNo.Text, VchType, dtpDate.Value.Date, CInt(grd.Cell(CrRow, LId).Text), "Cr", CInt(grd.Cell(DrRow, LId).Text), grd.Cell(DrRow, Led).Text, grd.Cell(CrRow, Led).Text, 0, Part, txtNarration.Text)
                AccId += 2
                DLeft -= Part
                CLeft -= Part
            Loop
            Trans.Commit()
            obj.Log(If(EditMode, "EDIT", "CREATE"), VchType & " VchNo : " & txtVchNo.Text & ",Date :" & dtpDate.Text & " Amount : " & Amount)
            ' After a save, the form goes back to a blank new entry, even after an edit.
            NewEntry()
        Catch ex As Exception
            ' After Commit the transaction's Connection is Nothing, so a failure raised later, in
            ' Log, does not attempt a rollback.
            If Trans IsNot Nothing AndAlso Trans.Connection IsNot Nothing Then Trans.Rollback()
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        ' Reached on both the success and the error path. The early Exit Subs all come before the
        ' wait cursor is set.
        Me.Cursor = Cursors.Default
    End Sub

    Private Function Table(ByVal Query As String, ByVal ParamArray Values() As Object) As DataTable
        Return obj.ExcuteSelectQuery(Query, Values).Tables(0)
    End Function
End Class
