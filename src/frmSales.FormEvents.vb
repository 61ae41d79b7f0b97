' Drives the sales voucher form's lifecycle and voucher navigation. On load it sets default
' selections, starts the background worker and timer, and fills the item and price-list lists. It
' then resets the form, loads an existing voucher when in edit mode, and makes sure the chosen
' print scheme's file exists on disk. Bind builds dtVoucher from saved vouchers of the current
' VchType and appends one unsaved row carrying the next number. The Prev/Next buttons and the
' number box move RowIndex through that table and load the chosen voucher; EditMode ends up False
' only on the last, unsaved row.
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports BarcodeLib

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    Public WithEvents cboSalesOrder As System.Windows.Forms.ComboBox
    Public WithEvents cboQuotation As System.Windows.Forms.ComboBox
    Public WithEvents lblProfit As System.Windows.Forms.Label



    ''' <summary>
    ''' Each time the form is activated, focus goes to the last grid row: the barcode column in
    ''' barcode mode, otherwise the item column only when GSetFocusonItem is set.
    ''' </summary>
    Private Sub frmSales_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        If BarCode = True Then
            grd.Cell(grd.Rows - 1, BCo).SetFocus()
        Else
            If GSetFocusonItem = True Then grd.Cell(grd.Rows - 1, ICo).SetFocus()
        End If
    End Sub

    Private Sub frmSales_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Confirmation is asked only for a new voucher whose grid has more than two rows;
        ' answering No cancels the close and also skips SaveWindow.
        If grd.Rows > 2 And Me.EditMode = False Then
            If MessageBox.Show("do you want to close this window", "Close", MessageBoxButtons.YesNo) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        SaveWindow()
    End Sub

    Private Sub frmSales_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The three keys are tested independently, so exactly one action runs per key press.
        If e.KeyCode = Keys.F2 Then Save(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F11 Then ShowProfit()
    End Sub

    Private Sub frmSales_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' cboTaxType is set by index here and then overwritten by Text = "GST" below, so the text
        ' assignment decides the final value.
        cboMOP.SelectedIndex = 0
        cboTaxType.SelectedIndex = 1
        cboTaxMode.SelectedIndex = 0
        cboPrintScheme.SelectedIndex = 0
        cboState.Text = GCompanyState
        cboBillType.Text = "NONE"
        cboTaxType.Text = "GST"
        cboSalesOrder.SelectedIndex = 0
        cboCopy.SelectedIndex = 0
        bw.RunWorkerAsync()
        timer.Start()
        SetWindow()
        Dim ItemType As String = "STOCK ITEM"
        If VchType = "Service" Then ItemType = "SERVICE"
        ' The item list is filled only when neither barcode entry nor advanced search is in use,
        ' limited to active items of ItemType ("SERVICE" for Service vouchers, otherwise "STOCK
        ' ITEM").
        If BarCode = False Then
            If AdvancedSearch = False Then
                FillItemData(grd.ComboBox(ICo), "SELECT [ItemID],[ItemCode] FROM [tblItemMaster] WHERE [Active]='True' AND [ItemType]='" & ItemType & "'", True)
            End If
        End If

        If GPriceList = True Then FillItemData(cboPriceList, "SELECT [PriceListID],[PriceList] FROM [tblPriceList] WHERE [Active]='True'", True)
        ' "<NONE>" is inserted at index 0 even when no price lists were loaded, so SelectedIndex 0
        ' is always valid.
        cboPriceList.Items.Insert(0, "<NONE>")
        cboPriceList.SelectedIndex = 0
        ' NewEntry runs before LoadData, so an edited voucher is loaded onto a freshly reset form.
        NewEntry()
        If EditMode = True Then LoadData(RefId)
        ErrorCheck()
        Dim SCh As String = GetSettings(VchType & "_CURRENT PRINTSCHEME")
        ' A saved scheme name is applied only when it matches one of the six known entries;
        ' anything else leaves the default index 0.
        If SCh <> "" Then
            If SCh = "A4 PRINT" Or SCh = "Thermal Print" Or SCh = "Line Print" Or SCh = "Half A4 Print" Or SCh = "STANDARD" Or SCh = "WHOLESALE" Then cboPrintScheme.Text = SCh
        End If

        ' The scheme file is written only when it is missing: the stored bytes are decompressed as
        ' UTF-8 text and saved under Resources\<company code>. The two blocks below repeat this
        ' with other file names, and Line Print and Half A4 Print get no file here.
        If cboPrintScheme.Text = "A4 PRINT" Then
            Dim spath As String = Application.StartupPath & "\Resources\" & GCompanyCode
            If Directory.Exists(spath) = False Then Directory.CreateDirectory(spath)
            Dim s As String = spath & "\" & VchType & "_A4Print.xml"
            If File.Exists(s) = False Then
                Dim bytStr As Object = GetPrintScheme(VchType, cboPrintScheme.Text)
                If bytStr IsNot Nothing Then
                    Dim bytarr As Byte() = bytStr
                    Dim str As String = DecompressString(New MemoryStream(bytarr), Encoding.UTF8)
                    Dim sw As New StreamWriter(s)
                    sw.Write(str)
                    sw.Close()
                End If
            End If
        End If

        If cboPrintScheme.Text = "STANDARD" Or cboPrintScheme.Text = "WHOLESALE" Then
            Dim spath As String = Application.StartupPath & "\Resources\" & GCompanyCode
            If Directory.Exists(spath) = False Then Directory.CreateDirectory(spath)
            Dim s As String = spath & "\" & VchType & "_" & cboPrintScheme.Text & ".xml"
            If File.Exists(s) = False Then
                Dim bytStr As Object = GetPrintScheme(VchType, cboPrintScheme.Text)
                If bytStr IsNot Nothing Then
                    Dim bytarr As Byte() = bytStr
                    Dim str As String = DecompressString(New MemoryStream(bytarr), Encoding.UTF8)
                    Dim sw As New StreamWriter(s)
                    sw.Write(str)
                    sw.Close()
                End If
            End If
        End If

        If cboPrintScheme.Text = "Thermal Print" Then
            Dim spath As String = Application.StartupPath & "\Resources\" & GCompanyCode
            If Directory.Exists(spath) = False Then Directory.CreateDirectory(spath)
            Dim s As String = spath & "\" & VchType & "_ThermalWSPrint.xml"
            If File.Exists(s) = False Then
                Dim bytStr As Object = GetPrintScheme(VchType, cboPrintScheme.Text)
                If bytStr IsNot Nothing Then
                    Dim bytarr As Byte() = bytStr
                    Dim str As String = DecompressString(New MemoryStream(bytarr), Encoding.UTF8)
                    Dim sw As New StreamWriter(s)
                    sw.Write(str)
                    sw.Close()
                End If

            End If

        End If

        ' The company name is padded and cut to exactly 20 characters, then padded and cut to 40,
        ' so the last 20 characters are blank. For example, a 30-character name keeps only its
        ' first 20.
        If GPoleDisplay = True Then
            Dim s As String = GCompanyName & "                         "
            s = s.Substring(0, 20)
            s = s & "                         "
            s = s.Substring(0, 40)
            PoleDisplay(s)
            Application.DoEvents()
        End If

        ' These schemes are removed after the saved scheme and its file have already been handled
        ' above.
        If DBVersion > 1 Then
            cboPrintScheme.Items.Remove("A4 PRINT")
            cboPrintScheme.Items.Remove("Half A4 Print")
        End If
    End Sub

    ''' <summary>
    ''' Applies only to new entries. It deletes detail, stock-history and account rows whose ids
    ''' exceed the last saved InvId. For example, with a last InvId of 120, rows for 121 and above
    ''' go. Any exception is swallowed, and the stock-history filter also covers DeliveryNote, which
    ''' the accounts filter does not.
    ''' </summary>
    Sub ErrorCheck()
        If EditMode = False Then
            Try
                Dim i As Int32 = obj.GetLastID("InvId", "tblSales")
                obj.Execute("DELETE FROM [tblSalesDetails] WHERE [InvId]>" & i, True)
                obj.Execute("DELETE FROM [tblStockHistory] WHERE [RefId]>" & i & " AND ([VchType]='Sales' OR [VchType]='POS' OR [VchType]='PettySales' OR [VchType]='DeliveryNote')", True)
                obj.Execute("DELETE FROM [tblAccounts] WHERE [VchId]>" & i & " AND ([TrType]='Sales' OR [TrType]='POS' OR [TrType]='PettySales')", True)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saved vouchers of this VchType are loaded in InvId order. One new row with the next InvId
    ''' and voucher number is then added; Sales, PettySales and Service numbers get their configured
    ''' prefix. RowIndex and txt are left pointing at that new row.
    ''' </summary>
    Public Sub Bind()
        Dim str As String = "SELECT [InvId],[InvNo] FROM [tblSales] WHERE [VchType]='" & Replace(VchType, "'", "''") & "' ORDER BY [InvId]"
        dtVoucher = obj.GetDataTable(str, False)
        Dim NewRow As DataRow = dtVoucher.NewRow
        NewRow("InvId") = obj.GetMaxID("InvId", "tblSales")
        NewRow("InvNo") = obj.GetVchID("AN", "tblSales", VchType)
        If VchType = "Sales" Then NewRow("InvNo") = GPrefixSales & CStr(obj.GetVchID("AN", "tblSales", VchType))
        If VchType = "PettySales" Then NewRow("InvNo") = GPrefixPettySales & CStr(obj.GetVchID("AN", "tblSales", VchType))
        If VchType = "Service" Then NewRow("InvNo") = GPrefixService & CStr(obj.GetVchID("AN", "tblSales", VchType))
        dtVoucher.Rows.Add(NewRow)
        txt.Text = dtVoucher.Rows(dtVoucher.Rows.Count - 1)(1).ToString
        txt.Tag = dtVoucher.Rows(dtVoucher.Rows.Count - 1)(0).ToString
        RowIndex = dtVoucher.Rows.Count - 1
    End Sub

#Region "NavBtn Functions"

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If RowIndex = dtVoucher.Rows.Count - 1 Then
            EditMode = False
        Else
            EditMode = True
        End If
        ' Moving back is only possible above row 0; the EditMode check after the move decides the
        ' final state.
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
        ' Both flags are cleared after every navigation click, whether or not the position
        ' changed.
        SOP = False : QOP = False
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' NewEntry runs only when Next actually reaches the unsaved row, so pressing Next while
        ' already there does not clear the form.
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
        SOP = False : QOP = False
    End Sub

    ''' <summary>
    ''' Despite its name, this handles KeyUp. The match on InvNo ignores case, and k counts the rows
    ''' before the match to give its RowIndex.
    ''' </summary>
    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' This local RefId shadows the form field, which is why the field is assigned through
            ' Me.RefId.
            Dim RefId As Integer = 0
            Dim k As Int32 = 0
            For Each dr As DataRow In dtVoucher.Rows()
                If dr("InvNo").ToString.ToUpper = txt.Text.ToUpper Then
                    RefId = CInt(dr("InvId"))
                    Exit For
                End If
                k = k + 1
            Next
            ' A RefId of 0 means no number matched, and the last row is the unsaved new number. In
            ' both cases the current position is left unchanged.
            If RefId <> 0 AndAlso k < dtVoucher.Rows.Count - 1 Then
                RowIndex = k
                EditMode = True
                Me.RefId = RefId
                LoadData(RefId)
            End If
        End If
    End Sub
#End Region

End Class
