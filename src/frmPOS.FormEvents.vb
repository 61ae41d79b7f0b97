' Sets up and tears down a point-of-sale entry form. On load it picks defaults, starts the bw
' worker and the timer, and adds one button per POS category. It then binds the voucher list,
' starts a new entry or loads RefId in edit mode, clears leftover rows, and writes any missing
' print-scheme XML to disk. A category click rebuilds the item buttons for that category, and an
' item click passes the item's ID to ItemLoad. Closing asks for confirmation when the grid holds
' lines outside edit mode, then calls SaveWindow.
Imports System.IO
Imports System.Text

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    Public WithEvents txtPartyGSTIN As System.Windows.Forms.TextBox
    Public WithEvents txtAddress As System.Windows.Forms.TextBox
    Public WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Public WithEvents lblPayMethod As System.Windows.Forms.Label
    Public WithEvents lblUPIAmount As System.Windows.Forms.Label
    Public WithEvents txtInvDiscount As System.Windows.Forms.TextBox
    Public WithEvents txtInvDisPer As System.Windows.Forms.TextBox
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents cboBillType As System.Windows.Forms.ComboBox
    Public WithEvents lblQuickReceipt As System.Windows.Forms.Label
    Public WithEvents txtQuickReceipt As System.Windows.Forms.TextBox
    Public WithEvents lblPartyDisPer As System.Windows.Forms.Label
    Public WithEvents txtParty As System.Windows.Forms.TextBox
    Private WithEvents btnC As System.Windows.Forms.Button
    Private WithEvents bClose As System.Windows.Forms.Button
    Private WithEvents bClear As System.Windows.Forms.Button
    Private WithEvents bDot As System.Windows.Forms.Button
    Private WithEvents b0 As System.Windows.Forms.Button
    Private WithEvents b9 As System.Windows.Forms.Button
    Private WithEvents b8 As System.Windows.Forms.Button
    Private WithEvents b7 As System.Windows.Forms.Button
    Private WithEvents b6 As System.Windows.Forms.Button
    Private WithEvents b5 As System.Windows.Forms.Button
    Private WithEvents b4 As System.Windows.Forms.Button
    Private WithEvents b3 As System.Windows.Forms.Button
    Private WithEvents b2 As System.Windows.Forms.Button
    Private WithEvents b1 As System.Windows.Forms.Button

    Private Sub frmPOS_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Runs on every activation, so the cursor returns to batch-code entry in BarCode mode and
        ' to item-code entry otherwise.
        If BarCode Then txtBatchCode.Focus() Else txtItemCode.Focus()
    End Sub

    Private Sub frmPOS_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Outside edit mode, a grid with more than two rows counts as unsaved lines. Answering No
        ' sets e.Cancel, which keeps the form open and also skips SaveWindow.
        If (Me.grd.Rows > 2) And Not EditMode Then
            If MessageBox.Show("do you want to close this window", "Close", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        SaveWindow()
    End Sub

    Private Sub frmPOS_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 passes the key event's sender and args straight to Save. Escape goes through Close,
        ' so the FormClosing prompt still applies.
        If e.KeyCode = Keys.F2 Then Save(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmPOS_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' cboTaxType gets index 1 first, and the later Text assignment then decides the final tax
        ' type.
        cboMOP.SelectedIndex = 0
        cboTaxType.SelectedIndex = 1
        cboState.Text = GCompanyState
        cboBillType.Text = "NONE"
        cboTaxType.Text = "GST"
        cboCopy.SelectedIndex = 0
        ' Starts bw without waiting, so the rest of Load runs on the UI thread meanwhile.
        bw.RunWorkerAsync()
        timer.Start()
        SetWindow()


        Dim dtCategory As DataTable
        ' Only categories flagged for POS are listed, and the <NONE> placeholder is left out. Each
        ' button's Tag keeps CategoryID as a string, which btn_Click turns back into a number with
        ' CLng.
        dtCategory = obj.GetDataTable("SELECT [CategoryID],[Category],[Description],[Active] FROM [tblCategories] WHERE [POS]='True' AND [Category]<>'<NONE>'", False)
        For Each dr As DataRow In dtCategory.Rows
            Dim btn As New Button
            btn.Text = dr("Category").ToString
            btn.Tag = dr("CategoryID").ToString
            btn.Width = 100
            btn.Height = 40
            btn.BackgroundImage = My.Resources.LightBlueBtn
            btn.BackgroundImageLayout = ImageLayout.Stretch
            btn.ForeColor = Color.White
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.Margin = New Padding(1)
            btn.Font = New Font("Microsoft sans serif", 8, FontStyle.Bold)
            AddHandler btn.Click, AddressOf btn_Click
            flpCategory.Controls.Add(btn)
        Next

        ' <NONE> is inserted at index 0 even when GPriceList is off and nothing was filled, so
        ' index 0 is always valid.
        If GPriceList Then FillItemData(cboPriceList, "SELECT [PriceListID],[PriceList] FROM [tblPriceList] WHERE [Active]='True'", True)
        cboPriceList.Items.Insert(0, "<NONE>")
        cboPriceList.SelectedIndex = 0

        ' Bind must run before NewEntry so the new voucher row and number exist. In edit mode,
        ' LoadData then fills the form from RefId.
        Bind()
        NewEntry()
        If EditMode Then
            LoadData(RefId)
        End If

        cboPrintScheme.SelectedIndex = 0
        ErrorCheck()

        Dim CurSch As String
        ' A saved scheme is applied only if it is one of the three known names. Any other value
        ' leaves index 0 selected.
        CurSch = GetSettings(VchType & "_CURRENT PRINTSCHEME")
        If CurSch <> "" Then
            If CurSch = "Thermal Print" Or CurSch = "STANDARD" Or CurSch = "WHOLESALE" Then cboPrintScheme.Text = CurSch
        End If

        ' The thermal file name is fixed as ThermalWSPrint, while STANDARD and WHOLESALE use the
        ' scheme text, e.g. POS_WHOLESALE.xml. An existing file is never overwritten.
        If cboPrintScheme.Text = "Thermal Print" Then
            Dim path As String = Application.StartupPath & "\Resources\" & GCompanyCode
            If Not Directory.Exists(path) Then Directory.CreateDirectory(path)
            Dim SaveLocation As String = path & "\" & VchType & "_" & "ThermalWSPrint" & ".xml"

            If Not File.Exists(SaveLocation) Then
                Dim obj As Object = GetPrintScheme(VchType, cboPrintScheme.Text)
                If obj IsNot Nothing Then
                    Dim bytes As Byte() = DirectCast(obj, Byte())
                    ' The stored scheme is a byte array that DecompressString expands as UTF-8
                    ' text before it is written out.
                    Dim sample As String = DecompressString(New MemoryStream(bytes), Encoding.UTF8)

                    Dim sw As New StreamWriter(SaveLocation)
                    sw.Write(sample)
                    sw.Close()
                End If
            End If
        End If


        If cboPrintScheme.Text = "STANDARD" Or cboPrintScheme.Text = "WHOLESALE" Then
            Dim path As String = Application.StartupPath & "\Resources\" & GCompanyCode
            If Not Directory.Exists(path) Then Directory.CreateDirectory(path)
            Dim SaveLocation As String = path & "\" & VchType & "_" & cboPrintScheme.Text & ".xml"

            If Not File.Exists(SaveLocation) Then
                Dim obj As Object = GetPrintScheme(VchType, cboPrintScheme.Text)
                If obj IsNot Nothing Then
                    Dim bytes As Byte() = DirectCast(obj, Byte())
                    Dim sample As String = DecompressString(New MemoryStream(bytes), Encoding.UTF8)

                    Dim sw As New StreamWriter(SaveLocation)
                    sw.Write(sample)
                    sw.Close()
                End If
            End If
        End If
    End Sub

    Private Sub btn_Click(sender As Object, e As EventArgs)
        ' The old item buttons are copied into an array before Clear, so disposing them doesn't
        ' change the collection being looped over. Disposing their background images releases the
        ' image files opened by Image.FromFile.
        Dim oldCtls(Me.flpItem.Controls.Count - 1) As Control
        Me.flpItem.Controls.CopyTo(oldCtls, 0)
        Me.flpItem.Controls.Clear()
        For Each oldCtl As Control In oldCtls
            If oldCtl.BackgroundImage IsNot Nothing Then oldCtl.BackgroundImage.Dispose()
            oldCtl.Dispose()
        Next
        Dim btn As Button
        btn = sender

        Dim strSQL As String
        ' The category comes from the clicked button's Tag. In BarCode mode, only items whose
        ' BarCodeType is MNF or WS are listed.
        strSQL = "SELECT [ItemID],[ItemCode],[ItemName] FROM [tblItemMaster] WHERE [CategoryID]=" & CLng(btn.Tag)
        If BarCode Then strSQL = "SELECT [ItemID],[ItemCode],[ItemName] FROM [tblItemMaster] WHERE ([BarCodeType]='MNF' OR [BarCodeType]='WS') AND [CategoryID]=" & CLng(btn.Tag)

        Dim dt As DataTable
        dt = obj.GetDataTable(strSQL, False)
        For Each dr As DataRow In dt.Rows
            Dim btnPrd As New Button
            btnPrd.Text = dr("ItemName").ToString
            btnPrd.Tag = dr("ItemID").ToString
            btnPrd.Width = 120
            btnPrd.Height = 50


            btnPrd.BackgroundImage = My.Resources.Greybtn

            btnPrd.BackgroundImageLayout = ImageLayout.Stretch
            btnPrd.ForeColor = Color.White
            btnPrd.FlatStyle = FlatStyle.Flat
            btnPrd.FlatAppearance.BorderSize = 0
            btnPrd.Margin = New Padding(1)
            btnPrd.Font = New Font("Microsoft sans serif", 8, FontStyle.Bold)

            'Image Path
            Dim strImgPath As String
            ' For ItemID 42 this points to .../ItemImage/img42.jpg under the company folder. When
            ' that file exists it replaces the grey background.
            strImgPath = Application.StartupPath & "/Resources/" & GCompanyCode & "/ItemImage" & "/img" & dr("ItemID").ToString & ".jpg"

            If File.Exists(strImgPath) Then
                btnPrd.BackgroundImage = Image.FromFile(strImgPath)
            End If

            AddHandler btnPrd.Click, AddressOf btnItem_Click
            flpItem.Controls.Add(btnPrd)
        Next
    End Sub


    Private Sub btnItem_Click(sender As Object, e As System.EventArgs)
        Dim btnPrd As Button
        btnPrd = sender
        ' The Tag holds ItemID as a string, and ItemLoad receives it as is.
        ItemLoad(btnPrd.Tag)
    End Sub


    Sub Bind()
        Dim strSQL As String

        ' Lists the existing invoices of this voucher type by InvId, with single quotes in VchType
        ' doubled.
        strSQL = "SELECT [InvId],[InvNo] FROM [tblSales] WHERE [VchType]='" & Replace(VchType, "'", "''") & "' ORDER BY [InvId]"
        dtVoucher = obj.GetDataTable(strSQL, False)

        Dim dr As DataRow = dtVoucher.NewRow
        ' The next-invoice row is added only to the in-memory dtVoucher. It takes the next InvId
        ' from GetMaxID and its number from GetVchID, prefixed with GPrefixPOS for POS.
        dr.Item("InvId") = obj.GetMaxID("InvId", "tblSales")
        dr.Item("InvNo") = obj.GetVchID("AN", "tblSales", VchType)
        If VchType = "POS" Then dr.Item("InvNo") = GPrefixPOS & obj.GetVchID("AN", "tblSales", VchType)
        dtVoucher.Rows.Add(dr)

        ' txt shows the new row's InvNo and its Tag holds the InvId. With five existing invoices,
        ' RowIndex becomes 5, pointing at the new row.
        Me.txt.Text = dtVoucher.Rows(dtVoucher.Rows.Count - 1).Item(1).ToString
        Me.txt.Tag = dtVoucher.Rows(dtVoucher.Rows.Count - 1).Item(0).ToString
        RowIndex = dtVoucher.Rows.Count - 1
    End Sub
    Sub ErrorCheck()
        If Not EditMode Then
            Try
                ' New-entry mode only. Detail, stock-history and account rows whose ids exceed the
                ' last saved InvId belong to no stored invoice and are deleted. For example, with
                ' last id 120, details for InvId 121 are removed. Any exception is swallowed so
                ' loading continues.
                Dim MaxId As Integer = obj.GetLastID("InvId", "tblSales")

                obj.Execute("DELETE FROM [tblSalesDetails] WHERE [InvId]>" & MaxId, True)
                obj.Execute("DELETE FROM [tblStockHistory] WHERE [RefId]>" & MaxId & " AND ([VchType]='Sales' OR [VchType]='POS' OR [VchType]='PettySales' OR [VchType]='DeliveryNote')", True)
                obj.Execute("DELETE FROM [tblAccounts] WHERE [VchId]>" & MaxId & " AND ([TrType]='Sales' OR [TrType]='POS' OR [TrType]='PettySales')", True)
            Catch ex As Exception
            End Try

        End If
    End Sub


End Class
