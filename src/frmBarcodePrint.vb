' Loads purchase or production voucher lines, or one stock batch, into a grid where the user sets
' how many labels each row gets and the packing and expiry dates. The grid rows are then rendered
' through a text template into a file, and that file is sent to a chosen printer. At load a
' background worker marshals onto the UI thread to fill the item list and the installed printers.
' Two selection chains feed the grid, and each clears it first: voucher type to invoice number to
' lines, and item code to batch code to a single batch row. BarcodePrint reads only the template
' file on disk, so template edits in the text box take effect once saved.
Imports System.ComponentModel
Imports FlexCell.Grid
Imports FlexCell
Imports System.IO

Public Class frmBarcodePrint
    ''' <summary>
    ''' These are grid column indexes, and the designer sets Cols to 14 to match.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const BCo As Integer = 1
    Public Const ICo As Integer = 2
    Public Const INa As Integer = 3
    Public Const Qty As Integer = 4
    Public Const lbl As Integer = 5
    Public Const PRat As Integer = 6
    Public Const CRat As Integer = 7
    Public Const SRat As Integer = 8
    Public Const MRP As Integer = 9
    Public Const BCT As Integer = 10
    ''' <summary>
    ''' PKD is never filled by either loader, so a packing date only appears on labels when the user
    ''' enters one in the grid.
    ''' </summary>
    Public Const PKD As Integer = 11
    Public Const EXD As Integer = 12
    Public Const Dec As Integer = 13
    ''' <summary>
    ''' Shared database helper that runs every grid, combo and stock query on this form.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Private Sub frmBarcodePrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The worker only marshals AccessControl back to this thread, so the item and printer
        ' combos are filled when RunWorkerCompleted fires, not before the following lines run.
        bw.RunWorkerAsync()
        Me.cboVchType.SelectedIndex = 0

        Me.cboInvNo.Items.Add(New ValueDescriptionPair("0", "-- InvNo --"))
        Me.cboInvNo.SelectedIndex = 0
        Call SetWindow()
        Me.txtEncryptKey.Text = GBarCodeENC
        Me.cboPrinter.Text = GetRegValue("BarcodePrint", "Printer")
        ' The same template path is read by BarcodePrint and written by btnSaveTemplate_Click, so
        ' the text box starts out showing what will actually print.
        Dim sTempLate As String = System.Windows.Forms.Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        If File.Exists(sTempLate) Then
            txtTemplate.Text = File.ReadAllText(sTempLate)
        End If
    End Sub
    Private Sub cboInvNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInvNo.SelectedIndexChanged
        ' Shrinking to one row and growing to two clears every data row and leaves the header plus
        ' one blank row; the fill loop keeps that trailing blank row by adding a row after each
        ' record.
        grd.Rows = 1 : grd.Rows = 2
        If cboInvNo.Text = "-- InvNo --" Then Exit Sub
        Dim sql As String = "SELECT [SlNo],[BatchId],[BatchCode],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[BatchType],[ExpDate] FROM [tblPurchaseDetails] WHERE [VchId]=" & DirectCast(cboInvNo.SelectedItem, ValueDescriptionPair).Value & " ORDER BY [SlNo]"
        ' Production vouchers take their lines from tblSalesItem, and every other voucher type
        ' takes them from tblPurchaseDetails, keyed by the VchId held in the selected pair.
        If cboVchType.Text = "Production" Then
            sql = "SELECT [VchId],[SlNo],[BatchId],[BatchCode],[ItemID],[ItemCode],[ItemName],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[BatchType],[ExpDate],[blnExp] FROM [tblSalesItem] WHERE [VchId]=" & DirectCast(cboInvNo.SelectedItem, ValueDescriptionPair).Value & " ORDER BY [SlNo]"
        End If
        Dim dt As DataTable = obj.GetDataTable(sql, False)
        Dim k As Integer = 1
        For Each row As DataRow In dt.Rows
            grd.Cell(k, SNo).Text = k.ToString("00")
            grd.Cell(k, ICo).Text = row("ItemCode").ToString
            grd.Cell(k, INa).Text = row("ItemName").ToString
            grd.Cell(k, BCT).Text = row("BatchType").ToString
            grd.Cell(k, BCo).Text = row("BatchCode").ToString
            grd.Cell(k, PRat).Text = Math.Round(Val(row("PRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(k, CRat).Text = Math.Round(Val(row("CRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(k, SRat).Text = Math.Round(Val(row("SRate")), GPriceRound).ToString(FixPFormat)
            grd.Cell(k, MRP).Text = Math.Round(Val(row("MRP")), GPriceRound).ToString(FixPFormat)
            grd.Cell(k, Qty).Text = Math.Round(Val(row("Qty")), GQtyRound).ToString(FixQFormat)
            ' The label count defaults to the line quantity; a zero or negative quantity still
            ' yields one label, so the row is not skipped at print time.
            If Val(row("Qty")) > 0 Then
                grd.Cell(k, lbl).Text = Math.Round(Val(row("Qty")), GQtyRound).ToString(FixQFormat)
            Else
                grd.Cell(k, lbl).Text = "1"
            End If
            grd.Cell(k, EXD).Text = row("ExpDate").ToString
            ' Looks up the item description separately; if several rows come back, the last
            ' non-null one wins, and a null leaves the hidden Dec cell empty.
            sql = "SELECT [Description] FROM [tblItemMaster] WHERE [ItemID]=" & row("ItemID").ToString
            Dim dt2 As DataTable = obj.GetDataTable(sql, False)
            For Each row2 As DataRow In dt2.Rows
                If Not IsDBNull(row2("Description")) Then
                    grd.Cell(k, Dec).Text = row2("Description").ToString
                End If
            Next
            k += 1 : grd.Rows += 1
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the invoice list for the chosen voucher type, newest VchId first, always keeping
    ''' the placeholder at index 0.
    ''' </summary>
    Private Sub cboVchType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVchType.SelectedIndexChanged
        cboInvNo.Items.Clear()
        cboInvNo.Items.Add(New ValueDescriptionPair("0", "-- InvNo --"))
        If cboVchType.Text = "-- VchType --" Then Exit Sub
        Dim sql As String = "SELECT [VchId],[VchNo] FROM [tblPurchase] WHERE [VchType]='" & cboVchType.Text.Replace("'", "''") & "' ORDER BY [VchId] DESC"
        If cboVchType.Text = "Production" Then sql = "SELECT [VchId],[VchNo] FROM [tblProduction] ORDER BY [VchId] DESC"
        Dim dt As DataTable = obj.GetDataTable(sql, False)
        For Each row As DataRow In dt.Rows
            cboInvNo.Items.Add(New ValueDescriptionPair(row("VchId").ToString, row("VchNo").ToString))
        Next
        ' Selecting the placeholder raises cboInvNo_SelectedIndexChanged, which clears the grid so
        ' no lines from the previous voucher remain.
        cboInvNo.SelectedIndex = 0
    End Sub
    Public Sub SetWindow()
        Try

            With grd
                ' Dec gets no header because it is hidden below; its value reaches labels only
                ' through the Desc tag.
                .Cell(0, SNo).Text = "SlNo"
                .Cell(0, BCo).Text = "BatchCode"
                .Cell(0, ICo).Text = "Item Code"
                .Cell(0, INa).Text = "Item Name"
                .Cell(0, Qty).Text = "Qty"
                .Cell(0, lbl).Text = "Label"
                .Cell(0, PRat).Text = "P.Rate"
                .Cell(0, CRat).Text = "C.Rate"
                .Cell(0, SRat).Text = "S.Rate"
                .Cell(0, MRP).Text = "MRP"
                .Cell(0, BCT).Text = "BatchType"
                .Cell(0, PKD).Text = "PKD.Date"
                .Cell(0, EXD).Text = "Exp.Date"
            End With

            With grd
                .Column(ICo).Width = 200
                .Column(INa).Width = 200
                .Column(BCo).Width = 125
                .Column(BCT).Visible = False
                .Column(ICo).Visible = False
                .Column(Dec).Visible = False
                ' Item name, batch code, quantity, P.Rate, S.Rate and MRP are locked, while Label,
                ' C.Rate and the two date columns stay editable so they can be adjusted before
                ' printing.
                .Column(INa).Locked = True
                .Column(BCo).Locked = True
                .Column(Qty).Locked = True
                .Column(PRat).Locked = True
                .Column(SRat).Locked = True
                .Column(MRP).Locked = True
                ' The label count is a whole number of up to ten characters; BarcodePrint skips
                ' any row whose value is not above zero.
                .Column(lbl).MaxLength = 10
                .Column(lbl).Mask = MaskEnum.Double
                .Column(lbl).DecimalLength = 0
                .Column(EXD).CellType = CellTypeEnum.Calendar
                .Column(PKD).CellType = CellTypeEnum.Calendar

                .Column(Qty).Alignment = AlignmentEnum.RightCenter
                .Column(lbl).Alignment = AlignmentEnum.RightCenter
                .Column(PRat).Alignment = AlignmentEnum.RightCenter
                .Column(CRat).Alignment = AlignmentEnum.RightCenter
                .Column(SRat).Alignment = AlignmentEnum.RightCenter
                .Column(MRP).Alignment = AlignmentEnum.RightCenter
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' Mono raises Load before the form records its thread, so InvokeRequired is False here.
        ' EndInvoke waits for the form's thread and passes a failure on to e.Error.
        EndInvoke(BeginInvoke(New MethodInvoker(AddressOf AccessControl)))
    End Sub
    ''' <summary>
    ''' Builds an ItemID-to-ItemCode dictionary from the active rows of dtIM, with key "0" as the
    ''' placeholder, and binds it to cboItemCode. It then lists every installed printer. When called
    ''' off the UI thread it re-invokes itself on that thread. A repeated ItemID would make dic.Add
    ''' throw, and that error would surface through the worker's e.Error.
    ''' </summary>
    Private Sub AccessControl()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            Dim dic As New Dictionary(Of String, String)
            dic.Add("0", "<Item Code>")
            For Each row As DataRow In dtIM.Rows
                If row("Active") = "True" Then
                    dic.Add(row("ItemID"), row("ItemCode"))
                End If
            Next
            cboItemCode.DataSource = New BindingSource(dic, Nothing)
            cboItemCode.DisplayMember = "Value"
            cboItemCode.ValueMember = "Key"
            cboItemCode.SelectedIndex = 0
            For Each printer As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                cboPrinter.Items.Add(printer)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reports any exception raised in AccessControl, which reaches e.Error through the EndInvoke
    ''' call in bw_DoWork.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Information)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For a real item, shows its description and reloads the batch list with a placeholder at
    ''' index 0. Selecting that placeholder clears the grid through the batch handler. Choosing the
    ''' item placeholder leaves the batch list as it was.
    ''' </summary>
    Private Sub cboItemCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemCode.SelectedIndexChanged
        Dim iID As Integer
        If cboItemCode.Text = "<Item Code>" Then
            iID = 0
        Else
            ' The dictionary key is a string ItemID; the assignment converts it to Integer.
            iID = DirectCast(cboItemCode.SelectedItem, KeyValuePair(Of String, String)).Key
            Dim dt As DataTable = obj.GetDataTable("SELECT [ItemID],[ItemCode],[ItemName],[Description] FROM [tblItemMaster] WHERE [Active]='True' AND [ItemID]=" & iID, False)
            For Each row As DataRow In dt.Rows
                Me.lblDesc.Text = row("Description").ToString
            Next
            FillItemData(Me.cboBatchCode, "SELECT [BatchId],[BatchCode] FROM [tblBatch] WHERE [Active]='True' AND [ItemID]=" & iID, False)
            Me.cboBatchCode.Items.Insert(0, "<Batch Code>")
            Me.cboBatchCode.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills one grid row from the selected batch. The batch handler expects every item but the
    ''' placeholder to be a ValueDescriptionPair.
    ''' </summary>
    Private Sub cboBatchCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBatchCode.SelectedIndexChanged
        grd.Rows = 1 : grd.Rows = 2
        If Me.cboBatchCode.Text = "<Batch Code>" Then Exit Sub
        Try
            Dim sSql As String = "SELECT [BatchID],[BatchType],[BatchCode],[ItemID],[ItemCode],[ItemName],[PRate],[CRate],[SRate],[MRP],[ExpDate] FROM [tblBatch] WHERE [BatchId]=" & DirectCast(cboBatchCode.SelectedItem, ValueDescriptionPair).Value
            Dim dt As DataTable = obj.GetDataTable(sSql, False)
            Dim k As Integer = 1
            For Each row As DataRow In dt.Rows
                grd.Cell(k, SNo).Text = k.ToString("00")
                grd.Cell(k, ICo).Text = row("ItemCode").ToString
                grd.Cell(k, INa).Text = row("ItemName").ToString
                grd.Cell(k, BCT).Text = row("BatchType").ToString
                grd.Cell(k, BCo).Text = row("BatchCode").ToString
                grd.Cell(k, PRat).Text = Math.Round(Val(row("PRate")), GPriceRound).ToString(FixPFormat)
                grd.Cell(k, CRat).Text = Math.Round(Val(row("CRate")), GPriceRound).ToString(FixPFormat)
                grd.Cell(k, SRat).Text = Math.Round(Val(row("SRate")), GPriceRound).ToString(FixPFormat)
                grd.Cell(k, MRP).Text = Math.Round(Val(row("MRP")), GPriceRound).ToString(FixPFormat)
                ' Quantity here is the live stock balance (total QtyIN minus QtyOut for this batch
                ' code), not a stored batch quantity. A balance of zero or below still gives one
                ' label.
                Dim dQOH As Double = obj.QOH("SELECT SUM([QtyIN]- [QtyOut]) AS Balance FROM [tblStockHistory] WHERE [BatchCode]='" & cboBatchCode.Text.Replace("'", "''") & "'")
                grd.Cell(k, Qty).Text = Math.Round(dQOH, GQtyRound).ToString(FixQFormat)
                If dQOH > 0 Then
                    grd.Cell(k, lbl).Text = Math.Round(dQOH, GQtyRound).ToString(FixQFormat)
                Else
                    grd.Cell(k, lbl).Text = "1"
                End If
                grd.Cell(k, EXD).Text = row("ExpDate").ToString
                sSql = "SELECT [Description] FROM [tblItemMaster] WHERE [ItemID]=" & row("ItemID").ToString
                Dim dt2 As DataTable = obj.GetDataTable(sSql, False)
                For Each row2 As DataRow In dt2.Rows
                    If Not IsDBNull(row2("Description")) Then
                        grd.Cell(k, Dec).Text = row2("Description").ToString
                    End If
                Next
                k += 1 : grd.Rows += 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Renders every labelled grid row through the template, writing each template line once per
    ''' row to a text file, then sends that file to the printer chosen in cboPrinter.
    ''' </summary>
    Public Sub BarcodePrint()
        Dim sTempLate As String = System.Windows.Forms.Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        If Not Directory.Exists("C:\TSDATA\Data") Then
            Directory.CreateDirectory("C:\TSDATA\Data")
        End If

        ' Opening the writer overwrites any previous BarcodePrint.txt, so the file only ever holds
        ' the current print run.
        Dim objW As New StreamWriter("C:\TSDATA\Data\BarcodePrint.txt")
        Try
        ' With no template on disk, the file stays empty but is still sent to the printer below.
        If File.Exists(sTempLate) Then
            Dim sList As String() = File.ReadAllLines(sTempLate)
            ' Row 0 is the header and the last row is the trailing blank one. For example, three
            ' data rows make Rows equal 5, so the loop covers rows 1 to 3.
            For Row As Integer = 1 To grd.Rows - 2
                ' iSplit and sPlace reset per grid row but not per template line, so a Split tag
                ' on one line affects N tags on every later line for that row.
                Dim iSplit As Integer = 0
                Dim sPlace As Boolean = False
                If Val(grd.Cell(Row, lbl).Text) > 0 Then
                    For Each list As String In sList
                        Dim sTag As String = ""
                        Dim sPrint As String = ""
                        Dim startTag As Boolean = False, endTag As Boolean = False
                        Dim chars() As Char = list.ToCharArray
                        Dim sStr As String = ""
                        ' Contant is the index of the current character in the template line, and
                        ' Start records where the latest '<' sat. Values are therefore placed by
                        ' template column, not by how long the output has grown.
                        Dim Start = 0, TEnd = 0, Contant = 0
                        For Each c As Char In chars
                            If c = "<" Then
                                startTag = True
                                Start = Contant
                            End If
                            If c = ">" Then
                                If startTag Then endTag = True
                                TEnd = Contant
                            End If


                            ' Characters from '<' up to but not including '>' build the tag name,
                            ' for example "<ItemCode". Neither bracket is ever copied to the
                            ' output, and text after an unclosed '<' is dropped.
                            If startTag AndAlso Not endTag Then
                                sTag &= c
                            ElseIf startTag AndAlso endTag Then
                                ' An unrecognised tag matches none of these branches, so it is
                                ' simply removed from the line.
                                If sTag = "<Split" Then
                                    iSplit += 1
                                    sPlace = True
                                End If
                                If sTag = "<ItemCode" Then
                                    ' Pads or cuts the output to Start+1 characters and inserts
                                    ' the value at Start, leaving one space after it. For example,
                                    ' "AB<ItemCode>" with code X1 gives "AB ", then "ABX1 ".
                                    ' Cutting also drops anything an earlier value wrote past that
                                    ' column.
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, ICo).Text)
                                End If
                                If sTag = "<ItemName" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, INa).Text)
                                End If
                                If sTag = "<BCODE" Then
                                    ' <BCODE> and <N> pad or cut to exactly Start, so the value
                                    ' follows directly with no trailing space.
                                    sStr = sStr.PadRight(Start, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, BCo).Text)
                                End If
                                If sTag = "<PRICE" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, SRat).Text)
                                End If
                                If sTag = "<MRP" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, MRP).Text)
                                End If
                                If sTag = "<N" Then
                                    sStr = sStr.PadRight(Start, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start)
                                    Dim sImNo As String = Val(grd.Cell(Row, lbl).Text).ToString
                                    ' Once a Split tag has been seen, the count is halved or
                                    ' divided by the number of splits, with odd counts first
                                    ' raised by one. For example, label 5 with one split gives 6/1
                                    ' = 6, with two splits gives 6/2 = 3, and label 4 with two
                                    ' splits gives 2.
                                    If sPlace Then
                                        Dim iNo As Integer = 0
                                        If Val(sImNo) Mod 2 = 0 Then
                                            iNo = Val(sImNo) / iSplit
                                        Else
                                            iNo = (Val(sImNo) + 1) / iSplit
                                        End If
                                        ' iNo was assigned from a Double division, so fractional
                                        ' results were already rounded; for example, label 4 with
                                        ' three splits gives 4/3, which becomes 1.
                                        sImNo = iNo
                                    End If
                                    sStr = sStr.Insert(Start, sImNo)
                                End If
                                If sTag = "<PKD" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, PKD).Text)
                                End If
                                If sTag = "<Exp" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, EXD).Text)
                                End If
                                If sTag = "<Desc" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    sStr = sStr.Insert(Start, grd.Cell(Row, Dec).Text)
                                End If
                                ' Encodes the purchase rate digit by digit: each digit picks the
                                ' key character at that index, and '.' is kept. With key
                                ' "ABCDEFGHIJ", rate "12.50" becomes "BC.FA". The rate text must
                                ' hold only digits and '.', and the key used is whatever
                                ' txtEncryptKey currently holds, saved or not.
                                If sTag = "<PRateENC" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    Dim sKey As String = txtEncryptKey.Text
                                    Dim sFormat As String = ""
                                    For lenFormat = 0 To grd.Cell(Row, PRat).Text.Length - 1
                                        Dim nubFormat As String = grd.Cell(Row, PRat).Text.Substring(lenFormat, 1)
                                        If nubFormat = "." Then
                                            sFormat &= "."
                                        Else
                                            Dim Encno As Integer = CType(nubFormat, Integer)
                                            sFormat &= sKey.Substring(Encno, 1)
                                        End If
                                    Next
                                    sStr = sStr.Insert(Start, sFormat)
                                End If
                                ' Same digit substitution as PRateENC, applied to the C.Rate cell,
                                ' which the user may have edited in the grid.
                                If sTag = "<CRateENC" Then
                                    sStr = sStr.PadRight(Start + 1, CType(" ", Char))
                                    sStr = sStr.Substring(0, Start + 1)
                                    Dim sKey As String = txtEncryptKey.Text
                                    Dim sFormat As String = ""
                                    For lenFormat = 0 To grd.Cell(Row, CRat).Text.Length - 1
                                        Dim nubFormat As String = grd.Cell(Row, CRat).Text.Substring(lenFormat, 1)
                                        If nubFormat = "." Then
                                            sFormat &= "."
                                        Else
                                            Dim Encno As Integer = CType(nubFormat, Integer)
                                            sFormat &= sKey.Substring(Encno, 1)
                                        End If
                                    Next
                                    sStr = sStr.Insert(Start, sFormat)
                                End If

                                ' Clearing the tag state lets the next '<' on the same line start
                                ' a new tag.
                                sTag = ""
                                startTag = False : endTag = False
                            Else
                                ' Literal template text, including a stray '>' with no open tag,
                                ' is copied unchanged.
                                sStr &= c
                            End If
                            Contant += 1
                        Next

                        objW.WriteLine(sStr)
                    Next
                End If
            Next
        End If

        Finally
        '-- End Write Content --'
        objW.Close() : objW.Dispose()
        End Try
        '-- Barcode Print --'
        Dim clp As New clsLinePrinter
        ' Runs after Finally, so the file is closed and complete before printing. An exception
        ' while rendering propagates past Finally and skips printing.
        clp.BillPrint(cboPrinter.Text, "C:\TSDATA\Data\BarcodePrint.txt")

    End Sub
    ''' <summary>
    ''' Every change of printer is stored in the registry at once, and Load restores it from there.
    ''' </summary>
    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        SetRegValue("BarcodePrint", "Printer", cboPrinter.Text)
    End Sub
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        BarcodePrint()
    End Sub
    Private Sub frmBarcodePrint_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Skipping the minimized state keeps the size and centring below from being applied to a
        ' minimized window.
        If WindowState = Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If
        ' Width follows the screen rather than the user's drag. For example, a 1366-pixel screen
        ' gives 1366 - 130 = 1236, and a 1024-pixel screen gives 1014.
        If My.Computer.Screen.Bounds.Width > 1024 Then
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 30 - 100, Me.Height)
        Else
            Me.Size = New Size(My.Computer.Screen.Bounds.Width - 10, Me.Height)
        End If
        Me.tabMain.Size = New Size(Me.Width - Me.tabMain.Location.X - 10, Me.tabMain.Size.Height)
        Me.grd.Size = New Size(Me.Width - Me.grd.Location.X - 30, Me.grd.Size.Height)
        Me.txtTemplate.Size = New Size(Me.Width - Me.txtTemplate.Location.X - 30, Me.txtTemplate.Size.Height)

        If My.Computer.Screen.Bounds.Width > 1024 Then
            ' Centres the form horizontally on frmMain, shifted left by 60 or 10 pixels depending
            ' on the same screen-width test; the vertical centre is shifted up by 45.
            Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 60
        Else
            Me.Left = (frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 10
        End If
        Me.Top = (frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 45
    End Sub
    Private Sub frmBarcodePrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnENCSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnENCSave.Click
        ' A blank or short key is refused because every digit 0 to 9 needs a letter from it.
        If Me.txtEncryptKey.Text = "" Then
            MsgBox("Encrypt Key should not be blank")
            Exit Sub
        End If
        If Me.txtEncryptKey.Text.Length < 10 Then
            MsgBox("Encrypt Key should have at least ten characters")
            Exit Sub
        End If
        ' The key is stored under the BARCODEENC setting and copied into GBarCodeENC, which Load
        ' uses to fill txtEncryptKey next time.
        Dim sName As String = "BARCODEENC"
        Dim sValue As String = txtEncryptKey.Text
        GBarCodeENC = txtEncryptKey.Text
        SetSettings(sName, sValue)
        SetRegValue("BarcodePrint", "Printer", cboPrinter.Text)
        MsgBox("Saved")
    End Sub

    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        ' Each SelectedIndex change below raises that combo's handler, and those handlers clear
        ' the grid again and refresh the dependent lists.
        grd.Rows = 1 : grd.Rows = 2
        cboBatchCode.SelectedIndex = 0
        cboInvNo.SelectedIndex = 0
        cboItemCode.SelectedIndex = 0
        cboVchType.SelectedIndex = 0
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        BarcodePrint()
    End Sub

    ''' <summary>
    ''' Writes the template text to the file that BarcodePrint reads, so unsaved edits do not affect
    ''' printing; any write error is shown rather than thrown.
    ''' </summary>
    Private Sub btnSaveTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveTemplate.Click
        Try
            Dim sPath As String = System.Windows.Forms.Application.StartupPath & "\Resources\BarcodeTemplate.ini"
            File.WriteAllText(sPath, txtTemplate.Text)
            MsgBox("Template Saved")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
End Class
