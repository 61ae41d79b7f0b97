' Drives the sales voucher form's printing, its saved layout and its grid-driven behaviour. Print
' hands the form to one of several print forms chosen by the print-scheme combo, while SaveWindow,
' GetWindow and the reset menu item keep control settings and grid column widths in the registry
' under a key built from VchType, so each voucher type keeps its own layout. Batch codes typed or
' scanned into the batch column pass through grd_CellChange, which unpacks weight, piece and QR
' codes before calling BatchLoad; BatchRateLoad then fills one row's rates and recalculates it.
' The shared iLoad flag makes grd_CellChange ignore cell writes the code makes itself, and tax
' changes rerun Calculation over the data rows.
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the print form by an exact, case-sensitive match on the scheme text, so only the
    ''' matching block runs, and any other text prints nothing. Each block creates a print form,
    ''' loads it from this form, prints, then disposes it.
    ''' </summary>
    Public Sub Print()
        If cboPrintScheme.Text = "STANDARD" Then
            Dim fobj As New frmSTDPrint
            fobj.LoadWindow(Me, "STANDARD", "")
            fobj.Print()
            ' Lets queued window messages be processed before the print form is disposed.
            Application.DoEvents()
            fobj.Dispose()
        End If

        If cboPrintScheme.Text = "WHOLESALE" Then
            ' WHOLESALE uses the same print form as STANDARD; only the scheme name passed to
            ' LoadWindow differs.
            Dim fobj As New frmSTDPrint
            fobj.LoadWindow(Me, "WHOLESALE", "")
            fobj.Print()
            Application.DoEvents()
            fobj.Dispose()
        End If
        If cboPrintScheme.Text = "Thermal Print" Then
            Dim fobj As New frmRollPrint
            fobj.LoadWindow(Me, "ThermalWSPrint", "")
            fobj.Print()
            Application.DoEvents()
            fobj.Dispose()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            Dim fobj As New frmLinePrint
            fobj.LoadWindow(Me)
            fobj.Print()
            Application.DoEvents()
            fobj.Dispose()
        End If
        If cboPrintScheme.Text = "A4 PRINT" Then
            Dim fobj As New frmLaserPrint
            fobj.LoadWindow(Me, "A4Print", "")
            fobj.Print()
            Application.DoEvents()
            fobj.Dispose()
        End If
        If cboPrintScheme.Text = "Half A4 Print" Then
            Dim fobj As New frmHalfA4
            fobj.LoadWindow(Me, "")
            fobj.Print()
            Application.DoEvents()
            fobj.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Writes settings in the same order GetWindow reads them back. If any write throws, the
    ''' exception is swallowed and every later write in the method is skipped.
    ''' </summary>
    Public Sub SaveWindow()
        Try
            SetRegValue("SalesWindow_" & VchType, "TaxType", cboTaxType.Text)
            SetRegValue("SalesWindow_" & VchType, "AutoPrint", chkAutoPrint.Checked)
            SetRegValue("SalesWindow_" & VchType, "PrintPreview", chkPrintPreview.Checked)
            SetRegValue("SalesWindow_" & VchType, "Printer", cboPrinter.Text)
            SetRegValue("SalesWindow_" & VchType, "Copy", cboCopy.Text)
            ' The salesman is keyed by company code rather than voucher type, so it is shared by
            ' all voucher types of one company.
            SetRegValue("SalesWindow_" & GCompanyCode, "SalesMan", cboSalesMan.Text)
            ' ShowSOH uses the bare SalesWindow key, so one value applies to every voucher type.
            SetRegValue("SalesWindow", "ShowSOH", chkShowSOH.Checked)

            ' Widths are stored as Integer; GetWindow converts them back with CShort, so a stored
            ' width must fit in a Short to be restored.
            SetRegValue("SalesWindow_" & VchType, "ICo", CInt(grd.Column(ICo).Width))
            SetRegValue("SalesWindow_" & VchType, "INa", CInt(grd.Column(INa).Width))
            SetRegValue("SalesWindow_" & VchType, "BCo", CInt(grd.Column(BCo).Width))
            SetRegValue("SalesWindow_" & VchType, "SNr", CInt(grd.Column(SNr).Width))
            SetRegValue("SalesWindow_" & VchType, "MRP", CInt(grd.Column(MRP).Width))
            SetRegValue("SalesWindow_" & VchType, "CRat", CInt(grd.Column(CRat).Width))
            SetRegValue("SalesWindow_" & VchType, "Qty", CInt(grd.Column(Qty).Width))
            SetRegValue("SalesWindow_" & VchType, "Free", CInt(grd.Column(Free).Width))
            SetRegValue("SalesWindow_" & VchType, "Rat", CInt(grd.Column(Rat).Width))
            SetRegValue("SalesWindow_" & VchType, "groAmt", CInt(grd.Column(groAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "DisPer", CInt(grd.Column(DisPer).Width))
            SetRegValue("SalesWindow_" & VchType, "DisAmt", CInt(grd.Column(DisAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "Des", CInt(grd.Column(Des).Width))
            SetRegValue("SalesWindow_" & VchType, "Rat", CInt(grd.Column(Rat).Width))
            SetRegValue("SalesWindow_" & VchType, "groAmt", CInt(grd.Column(groAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "DisPer", CInt(grd.Column(DisPer).Width))
            SetRegValue("SalesWindow_" & VchType, "DisAmt", CInt(grd.Column(DisAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "Des", CInt(grd.Column(Des).Width))
            SetRegValue("SalesWindow_" & VchType, "EXD", CInt(grd.Column(EXD).Width))
            SetRegValue("SalesWindow_" & VchType, "Amt", CInt(grd.Column(Amt).Width))
            SetRegValue("SalesWindow_" & VchType, "txbl", CInt(grd.Column(txbl).Width))
            SetRegValue("SalesWindow_" & VchType, "CPer", CInt(grd.Column(CPer).Width))
            SetRegValue("SalesWindow_" & VchType, "CAmt", CInt(grd.Column(CAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "SPer", CInt(grd.Column(SPer).Width))
            SetRegValue("SalesWindow_" & VchType, "SAmt", CInt(grd.Column(SAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "IPer", CInt(grd.Column(IPer).Width))
            SetRegValue("SalesWindow_" & VchType, "IAmt", CInt(grd.Column(IAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "TaxAmt", CInt(grd.Column(TaxAmt).Width))
            SetRegValue("SalesWindow_" & VchType, "NetAmt", CInt(grd.Column(NetAmt).Width))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores what SaveWindow stored. An empty value means nothing is stored, and the control
    ''' keeps its current value.
    ''' </summary>
    Public Sub GetWindow()
        Dim val As String = ""
        Try
            val = GetRegValue("SalesWindow_" & VchType, "TaxType")
            If val <> "" Then cboTaxType.Text = val

            val = GetRegValue("SalesWindow_" & VchType, "AutoPrint")
            ' CBool accepts the stored "True"/"False" text; any other text throws, and the Catch
            ' then skips every remaining restore, including all column widths.
            If val <> "" Then chkAutoPrint.Checked = CBool(val)

            val = GetRegValue("SalesWindow_" & VchType, "PrintPreview")
            If val <> "" Then chkPrintPreview.Checked = CBool(val)

            val = GetRegValue("SalesWindow_" & VchType, "Printer")
            If val <> "" Then cboPrinter.Text = val

            val = GetRegValue("SalesWindow_" & VchType, "Copy")
            If val <> "" Then cboCopy.Text = val

            val = GetRegValue("SalesWindow", "ShowSOH")
            If val <> "" Then chkShowSOH.Checked = CBool(val)

            ' Widths are read with no empty-value check. When a key has never been saved,
            ' CShort("") throws, the Catch ends the method, and this width plus every later one
            ' keep their design-time values. The control settings above are restored first, so
            ' they survive that failure.
            grd.Column(ICo).Width = CShort(GetRegValue("SalesWindow_" & VchType, "ICo"))
            grd.Column(INa).Width = CShort(GetRegValue("SalesWindow_" & VchType, "INa"))
            grd.Column(BCo).Width = CShort(GetRegValue("SalesWindow_" & VchType, "BCo"))
            grd.Column(SNr).Width = CShort(GetRegValue("SalesWindow_" & VchType, "SNr"))
            grd.Column(MRP).Width = CShort(GetRegValue("SalesWindow_" & VchType, "MRP"))
            grd.Column(CRat).Width = CShort(GetRegValue("SalesWindow_" & VchType, "CRat"))
            grd.Column(Qty).Width = CShort(GetRegValue("SalesWindow_" & VchType, "Qty"))
            grd.Column(Free).Width = CShort(GetRegValue("SalesWindow_" & VchType, "Free"))
            grd.Column(Rat).Width = CShort(GetRegValue("SalesWindow_" & VchType, "Rat"))
            grd.Column(groAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "groAmt"))
            grd.Column(DisPer).Width = CShort(GetRegValue("SalesWindow_" & VchType, "DisPer"))
            grd.Column(DisAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "DisAmt"))
            grd.Column(Des).Width = CShort(GetRegValue("SalesWindow_" & VchType, "Des"))
            grd.Column(EXD).Width = CShort(GetRegValue("SalesWindow_" & VchType, "EXD"))
            grd.Column(Amt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "Amt"))
            grd.Column(txbl).Width = CShort(GetRegValue("SalesWindow_" & VchType, "txbl"))
            grd.Column(CPer).Width = CShort(GetRegValue("SalesWindow_" & VchType, "CPer"))
            grd.Column(CAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "CAmt"))
            grd.Column(SPer).Width = CShort(GetRegValue("SalesWindow_" & VchType, "SPer"))
            grd.Column(SAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "SAmt"))
            grd.Column(IPer).Width = CShort(GetRegValue("SalesWindow_" & VchType, "IPer"))
            grd.Column(IAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "IAmt"))
            grd.Column(TaxAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "TaxAmt"))
            grd.Column(NetAmt).Width = CShort(GetRegValue("SalesWindow_" & VchType, "NetAmt"))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Puts every column back to a fixed default width and writes each width to the registry right
    ''' away, so the next GetWindow restores the defaults, for example 200 for ICo and 100 for
    ''' NetAmt.
    ''' </summary>
    Private Sub ResetMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMenuItem.Click
        Try
            With grd
                .Column(ICo).Width = 200
                SetRegValue("SalesWindow_" & VchType, "ICo", CInt(grd.Column(ICo).Width))
                .Column(INa).Width = 150
                SetRegValue("SalesWindow_" & VchType, "INa", CInt(grd.Column(INa).Width))
                .Column(BCo).Width = 150
                SetRegValue("SalesWindow_" & VchType, "BCo", CInt(grd.Column(BCo).Width))
                .Column(SNr).Width = 130
                SetRegValue("SalesWindow_" & VchType, "SNr", CInt(grd.Column(SNr).Width))
                .Column(MRP).Width = 80
                SetRegValue("SalesWindow_" & VchType, "MRP", CInt(grd.Column(MRP).Width))
                .Column(CRat).Width = 80
                SetRegValue("SalesWindow_" & VchType, "CRat", CInt(grd.Column(CRat).Width))
                .Column(Qty).Width = 80
                SetRegValue("SalesWindow_" & VchType, "Qty", CInt(grd.Column(Qty).Width))
                .Column(Free).Width = 80
                SetRegValue("SalesWindow_" & VchType, "Free", CInt(grd.Column(Free).Width))
                .Column(Rat).Width = 80
                SetRegValue("SalesWindow_" & VchType, "Rat", CInt(grd.Column(Rat).Width))
                .Column(groAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "groAmt", CInt(grd.Column(groAmt).Width))
                .Column(DisPer).Width = 70
                SetRegValue("SalesWindow_" & VchType, "DisPer", CInt(grd.Column(DisPer).Width))
                .Column(DisAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "DisAmt", CInt(grd.Column(DisAmt).Width))
                .Column(Des).Width = 150
                SetRegValue("SalesWindow_" & VchType, "Des", CInt(grd.Column(Des).Width))
                .Column(EXD).Width = 80
                SetRegValue("SalesWindow_" & VchType, "EXD", CInt(grd.Column(EXD).Width))
                .Column(Amt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "Amt", CInt(grd.Column(Amt).Width))
                .Column(txbl).Width = 80
                SetRegValue("SalesWindow_" & VchType, "txbl", CInt(grd.Column(txbl).Width))
                .Column(CPer).Width = 70
                SetRegValue("SalesWindow_" & VchType, "CPer", CInt(grd.Column(CPer).Width))
                .Column(CAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "CAmt", CInt(grd.Column(CAmt).Width))
                .Column(SPer).Width = 70
                SetRegValue("SalesWindow_" & VchType, "SPer", CInt(grd.Column(SPer).Width))
                .Column(SAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "SAmt", CInt(grd.Column(SAmt).Width))
                .Column(IPer).Width = 70
                SetRegValue("SalesWindow_" & VchType, "IPer", CInt(grd.Column(IPer).Width))
                .Column(IAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "IAmt", CInt(grd.Column(IAmt).Width))
                .Column(TaxAmt).Width = 80
                SetRegValue("SalesWindow_" & VchType, "TaxAmt", CInt(grd.Column(TaxAmt).Width))
                .Column(NetAmt).Width = 100
                SetRegValue("SalesWindow_" & VchType, "NetAmt", CInt(grd.Column(NetAmt).Width))

            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grd_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseClick
    End Sub

    ''' <summary>
    ''' Hides the column that holds the active cell. Visibility is not among the values SaveWindow
    ''' stores, so the column comes back with the form's initial layout.
    ''' </summary>
    Private Sub HideMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grd.Column(grd.ActiveCell.Col).Visible = False
    End Sub

    ''' <summary>
    ''' Double-clicking the item-name column opens the item master for that row's item, as a child
    ''' window of frmMain.
    ''' </summary>
    Private Sub grd_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick
        If grd.ActiveCell.Col = INa Then
            ' Val turns blank or non-numeric text into 0, so rows without an item id exit here and
            ' open nothing.
            Dim ID As Integer = CInt(Val(grd.Cell(grd.ActiveCell.Row, IId).Text))
            If ID = 0 Then Exit Sub
            frmItem.LoadWindow(True, ID, True, Me)
            frmItem.MdiParent = frmMain
            frmItem.Show()
            frmItem.Activate()
        End If


    End Sub


    ''' <summary>
    ''' Refreshes tax rates on rows 1 to Rows-2; row 0 is the header and the last row is not
    ''' processed. &lt;NONE&gt; clears every tax rate; GST reloads each row's rates from the item
    ''' master. Every processed row is then recalculated, and BillType runs once at the end.
    ''' </summary>
    Private Sub cboTaxType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTaxType.SelectedIndexChanged
        Dim i As Integer
        ' For any tax type other than <NONE> or GST, the query still runs but no cell is changed,
        ' so each row is only recalculated with its current rates.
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
                Dim sqlstr As String
                ' The item id passes through Val, so only a number reaches the SQL text; a blank
                ' id becomes ItemID=0.
                sqlstr = "SELECT [HSNCode],[IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [tblItemMaster].[ItemID]=" & Val(grd.Cell(i, IId).Text)
                Dim ds As DataSet = obj.ExcuteSelectQuery(sqlstr)
                For Each dr As DataRow In ds.Tables(0).Rows
                    If cboTaxType.Text = "GST" Then
                        grd.Cell(i, HSN).Text = dr("HSNCode").ToString
                        ' TPer always receives the IGST figure as the total rate, whichever way
                        ' the tax is split below.
                        grd.Cell(i, TPer).Text = Val(dr("IGST")).ToString
                        ' A customer in the company's own state gets CGST plus SGST and no IGST;
                        ' any other state gets IGST only. Example with IGST 18, CGST 9, SGST 9:
                        ' same state gives IPer 0, CPer 9, SPer 9; another state gives IPer 18,
                        ' CPer 0, SPer 0; TPer is 18 in both.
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
    ''' Changing the tax mode keeps every rate and only reruns Calculation on each data row.
    ''' </summary>
    Private Sub cboTaxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTaxMode.SelectedIndexChanged

        Dim i As Integer
        For i = 1 To grd.Rows - 2
            Calculation(i)
        Next
    End Sub

    Private Sub grd_CellChange(ByVal Sender As System.Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles grd.CellChange
        ' Row 0 is the header. While iLoad is set, writes from loading code or from this handler
        ' itself are ignored, which stops the handler from re-entering.
        If e.Row = 0 Then Exit Sub
        If iLoad = True Then Exit Sub

        Dim bts As Boolean
        If e.Col = BCo Then
            Dim btp As String = grd.Cell(e.Row, BCo).Text
            Dim qtyText As String = "1"
            Dim bt As String = grd.Cell(e.Row, BCo).Text
            ' A 12-character code is a scale label: 3-character prefix, 4-character item code,
            ' then a 5-digit quantity. With the weight prefix, "xxx1234" & "01250" gives code
            ' "1234" and quantity "01.250". With the piece prefix the 5 digits are kept whole, for
            ' example "00005".
            If btp.Length = 12 Then
                If btp.Substring(0, 3) = GWeightPrefix Then
                    bts = True
                    bt = btp.Substring(3, 4)
                    qtyText = btp.Substring(7, 2) + "." + btp.Substring(9, 3)
                    iLoad = True
                    ' The cell is rewritten to the short code under iLoad, so this write does not
                    ' run the handler again.
                    grd.Cell(e.Row, BCo).Text = bt
                    iLoad = False
                    BatchLoad(bt, bts, qtyText)
                End If
                If btp.Substring(0, 3) = GPcsPrefix Then
                    bts = True
                    bt = btp.Substring(3, 4)
                    qtyText = btp.Substring(7, 5)
                    iLoad = True
                    grd.Cell(e.Row, BCo).Text = bt
                    iLoad = False
                    BatchLoad(bt, bts, qtyText)
                End If
            End If
            ' A code longer than 12 characters must start with the 2-character QR prefix. Every occurrence
            ' of that prefix becomes a space. The leading space is dropped and the rest is split
            ' on spaces, so each token is one weight or piece code loaded in turn.
            If btp.Length > 12 Then
                If btp.Substring(0, 2) = GQRPrefix Then
                    bts = True
                    btp = btp.Replace(GQRPrefix, " ")
                    btp = btp.Substring(1, btp.Length - 1)
                    Dim strarr() As String = btp.Split(" "c)
                    For Each tmpstr As String In strarr
                        btp = tmpstr
                        ' Each token is cut with the same positions as a single 12-character scale
                        ' label.
                        If btp.Substring(0, 3) = GWeightPrefix Then
                            bt = btp.Substring(3, 4)
                            qtyText = btp.Substring(7, 2) + "." + btp.Substring(9, 3)
                        End If
                        If btp.Substring(0, 3) = GPcsPrefix Then
                            bt = btp.Substring(3, 4)
                            qtyText = btp.Substring(7, 5)
                        End If
                        iLoad = True
                        ' The code is written to the active row, and each token is loaded by its
                        ' own BatchLoad call.
                        grd.Cell(grd.ActiveCell.Row, BCo).Text = bt
                        iLoad = False

                        BatchLoad(bt, bts, qtyText)
                    Next
                End If
            End If

            ' Codes shorter than 12 characters, and longer codes without a recognised prefix, are
            ' loaded exactly as typed with a quantity of "1".
            If bts = False Then
                BatchLoad(btp, bts, qtyText)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the writes inside grd_CellChange, this write does not set iLoad, so any CellChange it
    ''' raises is handled as typed input.
    ''' </summary>
    Public Sub BatchSearchLoad(ByVal BatchCode As String)
        grd.Cell(grd.ActiveCell.Row, BCo).Text = BatchCode
    End Sub

    ''' <summary>
    ''' Fills one row's rates for a chosen batch, then recalculates that row. The rate and MRP cells
    ''' change only when MultiBatchRate is on, and the expiry cell only when GExpiry is on. The
    ''' stock label always receives _SOH.
    ''' </summary>
    Public Sub BatchRateLoad(ByVal _SRate As Double, ByVal _MRP As Double, ByVal _SOH As Double, ByVal _index As Integer, ByVal _ExpDate As String)
        If MultiBatchRate Then
            grd.Cell(_index, MRP).Text = _MRP
        End If
        ' Single quotes in the batch code are doubled, so O'Brien becomes O''Brien. The MRP is
        ' formatted with the invariant culture, so 12.5 is written as "12.5" even where the locale
        ' uses a decimal comma.
        Dim _tbl As DataTable = obj.GetDataTable("SELECT [PRate],[CRate],[SRate] FROM [tblStockHistory] WHERE [BatchCode]='" & grd.Cell(_index, BCo).Text.Replace("'", "''") & "' AND [MRP]=" & Val(grd.Cell(_index, MRP).Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " ORDER BY [StockHisId]", False)
        ' Rows come in StockHisId order and each one overwrites the rate cells, so the last
        ' matching row's rates remain. If no row matches, the rates are left unchanged.
        For Each _tr As DataRow In _tbl.Rows
            If MultiBatchRate Then
                grd.Cell(_index, Rat).Text = _tr("SRate").ToString
            End If
            If MultiBatchRate Then
                grd.Cell(_index, CRat).Text = _tr("CRate").ToString
            End If
            If MultiBatchRate Then
                grd.Cell(_index, prt).Text = _tr("PRate").ToString
            End If
        Next
        If GExpiry Then
            grd.Cell(_index, EXD).Text = _ExpDate
        End If
        lblSOH.Text = _SOH
        ' Recalculates only the row that was loaded.
        Calculation(_index)
    End Sub

End Class
