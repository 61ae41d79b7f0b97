' Part of the purchase form that restores per-voucher-type window settings, prints barcode labels
' from a text template, and keeps item cost rates and the bill total in step with the freight and
' customs duty boxes. GetWindow reads saved values from sections keyed by VchType, ResetMenuItem
' writes default column widths back under the same keys, and closing the form calls SaveWindow.
' BarcodePrint fills the template for each eligible grid row, writes a fixed text file, closes it
' and only then hands it to clsLinePrinter. Item rows are always 1 to grd.Rows - 2, so row 0 and
' the last row are never touched.
Imports FlexCell
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each setting is read from the section "PurchaseWindow_" plus VchType, so every voucher type
    ''' keeps its own printers, check boxes, tax type and column widths. Empty values leave the
    ''' control as it is.
    ''' </summary>
    Public Sub GetWindow()
        Dim s As String = ""
        Try
            s = GetRegValue("PurchaseWindow_" & VchType, "BarcodePrinter")
            If s <> "" Then
                cboBarcodePrinter.Text = s
            End If
            s = GetRegValue("PurchaseWindow_" & VchType, "BarcodeAutoPrint")
            If s <> "" Then
                ' A stored text such as "True" or "False" is converted implicitly to Boolean here;
                ' other text throws and ends the method through the empty Catch.
                chkBarcodeAutoPrint.Checked = s
            End If
            ' RatePerCal is read from the shared "PurchaseWindow" section, so it is the same for
            ' all voucher types.
            s = GetRegValue("PurchaseWindow", "RatePerCal")
            If s <> "" Then
                chkRatePerCal.Checked = s
            End If
            s = GetRegValue("PurchaseWindow_" & VchType, "TaxType")
            If s <> "" Then
                cboTaxType.Text = s
            End If
            s = GetRegValue("PurchaseWindow_" & VchType, "AutoPrint")
            If s <> "" Then
                chkAutoPrint.Checked = s
            End If
            s = GetRegValue("PurchaseWindow_" & VchType, "PrintPreview")
            If s <> "" Then
                chkPrintPreview.Checked = s
            End If
            s = GetRegValue("PurchaseWindow_" & VchType, "Printer")
            If s <> "" Then
                cboPrinter.Text = s
            End If
            ' Widths are assigned without an empty check, so the first missing or non-numeric
            ' value throws; that column and every later one keep their current width.
            grd.Column(ICo).Width = GetRegValue("PurchaseWindow_" & VchType, "ICo")
            grd.Column(INa).Width = GetRegValue("PurchaseWindow_" & VchType, "INa")
            grd.Column(BCo).Width = GetRegValue("PurchaseWindow_" & VchType, "BCo")
            grd.Column(SNr).Width = GetRegValue("PurchaseWindow_" & VchType, "SNr")
            grd.Column(MRP).Width = GetRegValue("PurchaseWindow_" & VchType, "MRP")
            grd.Column(CRat).Width = GetRegValue("PurchaseWindow_" & VchType, "CRat")
            grd.Column(Qty).Width = GetRegValue("PurchaseWindow_" & VchType, "Qty")
            grd.Column(Free).Width = GetRegValue("PurchaseWindow_" & VchType, "Free")
            grd.Column(PRate).Width = GetRegValue("PurchaseWindow_" & VchType, "PRate")
            ' The Rat column is stored under the key "SRate"; ResetMenuItem uses the same key, and
            ' both methods must change together.
            grd.Column(Rat).Width = GetRegValue("PurchaseWindow_" & VchType, "SRate")
            grd.Column(MEP).Width = GetRegValue("PurchaseWindow_" & VchType, "MEP")
            grd.Column(SRP).Width = GetRegValue("PurchaseWindow_" & VchType, "SRP")
            grd.Column(SMP).Width = GetRegValue("PurchaseWindow_" & VchType, "SMP")
            grd.Column(GroAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "groAmt")
            grd.Column(DisPer).Width = GetRegValue("PurchaseWindow_" & VchType, "DisPer")
            grd.Column(DisAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "DisAmt")
            grd.Column(EXD).Width = GetRegValue("PurchaseWindow_" & VchType, "EXD")
            grd.Column(Amt).Width = GetRegValue("PurchaseWindow_" & VchType, "Amt")
            grd.Column(txbl).Width = GetRegValue("PurchaseWindow_" & VchType, "txbl")
            grd.Column(CPer).Width = GetRegValue("PurchaseWindow_" & VchType, "CPer")
            grd.Column(CAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "CAmt")
            grd.Column(SPer).Width = GetRegValue("PurchaseWindow_" & VchType, "SPer")
            grd.Column(SAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "SAmt")
            grd.Column(IPer).Width = GetRegValue("PurchaseWindow_" & VchType, "IPer")
            grd.Column(IAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "IAmt")
            grd.Column(TaxAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "TaxAmt")
            grd.Column(NetAmt).Width = GetRegValue("PurchaseWindow_" & VchType, "NetAmt")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Restores default widths and saves each one at once under the keys GetWindow reads, so the
    ''' defaults also apply the next time the window opens for this VchType.
    ''' </summary>
    Private Sub ResetMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetMenuItem.Click
        Try
            With grd
                .Column(ICo).Width = 200
                ' The width is read back from the grid after being set, so the value stored is the
                ' width the grid accepted.
                SetRegValue("PurchaseWindow_" & VchType, "ICo", grd.Column(ICo).Width)

                .Column(INa).Width = 150
                SetRegValue("PurchaseWindow_" & VchType, "INa", grd.Column(INa).Width)

                .Column(BCo).Width = 150
                SetRegValue("PurchaseWindow_" & VchType, "BCo", grd.Column(BCo).Width)

                .Column(SNr).Width = 130
                SetRegValue("PurchaseWindow_" & VchType, "SNr", grd.Column(SNr).Width)

                .Column(MRP).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "MRP", grd.Column(MRP).Width)

                .Column(CRat).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "CRat", grd.Column(CRat).Width)

                .Column(Qty).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "Qty", grd.Column(Qty).Width)

                .Column(Free).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "Free", grd.Column(Free).Width)

                .Column(PRate).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "PRate", grd.Column(PRate).Width)

                .Column(Rat).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "SRate", grd.Column(Rat).Width)

                .Column(MEP).Width = 50
                SetRegValue("PurchaseWindow_" & VchType, "MEP", grd.Column(MEP).Width)

                .Column(SRP).Width = 50
                SetRegValue("PurchaseWindow_" & VchType, "SRP", grd.Column(SRP).Width)

                .Column(SMP).Width = 50
                SetRegValue("PurchaseWindow_" & VchType, "SMP", grd.Column(SMP).Width)

                .Column(GroAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "groAmt", grd.Column(GroAmt).Width)

                .Column(DisPer).Width = 70
                SetRegValue("PurchaseWindow_" & VchType, "DisPer", grd.Column(DisPer).Width)

                .Column(DisAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "DisAmt", grd.Column(DisAmt).Width)

                .Column(EXD).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "EXD", grd.Column(EXD).Width)

                .Column(Amt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "Amt", grd.Column(Amt).Width)

                .Column(txbl).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "txbl", grd.Column(txbl).Width)

                .Column(CPer).Width = 70
                SetRegValue("PurchaseWindow_" & VchType, "CPer", grd.Column(CPer).Width)

                .Column(CAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "CAmt", grd.Column(CAmt).Width)

                .Column(SPer).Width = 70
                SetRegValue("PurchaseWindow_" & VchType, "SPer", grd.Column(SPer).Width)

                .Column(SAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "SAmt", grd.Column(SAmt).Width)

                .Column(IPer).Width = 70
                SetRegValue("PurchaseWindow_" & VchType, "IPer", grd.Column(IPer).Width)

                .Column(IAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "IAmt", grd.Column(IAmt).Width)

                .Column(TaxAmt).Width = 80
                SetRegValue("PurchaseWindow_" & VchType, "TaxAmt", grd.Column(TaxAmt).Width)

                .Column(NetAmt).Width = 100
                SetRegValue("PurchaseWindow_" & VchType, "NetAmt", grd.Column(NetAmt).Width)
            End With
        Catch ex As Exception
        End Try

    End Sub
    Private Sub frmPurchase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' More than two rows means at least one item row exists between row 0 and the last row.
        ' Edit mode skips the question.
        If grd.Rows > 2 And Not EditMode Then
            If MessageBox.Show("do you want to close this window", "Close", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then
                ' Answering No cancels the close and returns before SaveWindow, so nothing is
                ' saved.
                e.Cancel = True
                Exit Sub
            End If
        End If
        SaveWindow()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Print()
    End Sub

    ''' <summary>
    ''' Each eligible grid row is printed by running every template line through a tag scanner. Text
    ''' outside angle brackets is copied as it is. Each tag is replaced by a value from the row,
    ''' placed at the column where its "&lt;" stood in the template line.
    ''' </summary>
    Public Sub BarcodePrint()
        Dim ip As String = Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        If IO.Directory.Exists("C:\TSDATA\Data") = False Then
            IO.Directory.CreateDirectory("C:\TSDATA\Data")
        End If
        ' The StreamWriter overwrites any earlier BarcodePrint.txt. If the template file does not
        ' exist, the output file is left empty and is still passed to BillPrint.
        Dim f As New IO.StreamWriter("C:\TSDATA\Data\BarcodePrint.txt")
        Try
        If IO.File.Exists(ip) Then
            Dim Lines() As String
            Lines = IO.File.ReadAllLines(ip)
            ' A row is included when its BCT cell reads "Normal", or for any row when
            ' mdlMain.GPrintMNFBarcode is set. Each included row gets a full copy of every
            ' template line.
            For i = 1 To grd.Rows - 2
                If grd.Cell(i, BCT).Text = "Normal" Or mdlMain.GPrintMNFBarcode Then
                    ' RCount and RowSplit are reset once per grid row, not per line, so a Split
                    ' tag affects every N tag on later lines for that row.
                    Dim RCount As Integer = 0
                    Dim RowSplit As Boolean = False
                    For Each ln In Lines
                        Dim PrintText As String = ""
                        Dim IsEnd As Boolean = False
                        Dim FoundStart As Boolean = False
                        Dim FoundEnd As Boolean = False
                        Dim c() As Char = ln.ToCharArray
                        Dim NewText As String = ""
                        Dim F1 As Integer = 0
                        Dim F2 As Integer = 0
                        ' Col counts positions in the template line, not in NewText, so F1 is the
                        ' tag's template column.
                        Dim Col As Integer = 0
                        For Each ch As Char In c
                            If CStr(ch) = "<" Then
                                FoundStart = True
                                F1 = Col
                            End If
                            If CStr(ch) = ">" Then
                                If FoundStart Then FoundEnd = True
                                F2 = Col
                            End If
                            ' While inside a tag, characters, including the leading "<", build
                            ' PrintText, so a finished tag reads like "<MRP" without the ">".
                            If FoundStart And Not FoundEnd Then
                                PrintText &= CStr(ch)
                            ElseIf FoundStart And FoundEnd Then
                                If PrintText = "<Split" Then
                                    ' Split writes nothing. It only counts how many parts later N
                                    ' quantities are divided into.
                                    RCount += 1
                                    RowSplit = True
                                End If
                                If PrintText = "<ItemName" Then
                                    ' NewText is padded or cut to F1 + 1 characters and the value
                                    ' is inserted at F1. For example, "Rs " with "<" at column 3
                                    ' and value "45" becomes "Rs 45 ". Any text beyond F1 + 1 from
                                    ' an earlier, longer value is dropped.
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    NewText = NewText.Insert(F1, grd.Cell(i, INa).Text)
                                End If
                                If PrintText = "<BCODE" Then
                                    ' This tag is padded only to F1 characters, so no extra
                                    ' space is left after the barcode value.
                                    NewText = NewText.PadRight(F1, " ")
                                    NewText = NewText.Substring(0, F1)
                                    NewText = NewText.Insert(F1, grd.Cell(i, BCo).Text)
                                End If
                                If PrintText = "<PRICE" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    NewText = NewText.Insert(F1, grd.Cell(i, Rat).Text)
                                End If
                                If PrintText = "<MRP" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    NewText = NewText.Insert(F1, grd.Cell(i, MRP).Text)
                                End If
                                If PrintText = "<N" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    ' <Exp> reads EXD, not Exp.
                                    Dim NoItem As String = grd.Cell(i, Qty).Text
                                    If RowSplit Then
                                        Dim NewNI As Integer = 0
                                        ' An odd quantity is rounded up to even before dividing.
                                        ' With two Splits, Qty 6 gives 3 and Qty 5 gives 6 / 2 =
                                        ' 3. With one Split, Qty 7 gives 8. CInt rounds half to
                                        ' even, so 2.5 becomes 2.
                                        If Val(grd.Cell(i, Qty).Text) Mod 2 = 0 Then
                                            NewNI = CInt(Val(grd.Cell(i, Qty).Text) / RCount)
                                        Else
                                            NewNI = CInt((Val(grd.Cell(i, Qty).Text) + 1) / RCount)
                                        End If
                                        NoItem = NewNI
                                    End If
                                    NewText = NewText.Insert(F1, NoItem)
                                End If
                                If PrintText = "<Exp" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    NewText = NewText.Insert(F1, grd.Cell(i, EXD).Text)
                                End If
                                ' Each digit of the purchase rate selects the character at that
                                ' index of GBarCodeENC, and a "." is kept as it is. For example,
                                ' "12.5" becomes the characters at indexes 1 and 2, then ".", then
                                ' the character at index 5.
                                If PrintText = "<PRateENC" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    Dim Dic As String = GBarCodeENC
                                    Dim PRateText As String = grd.Cell(i, PRate).Text
                                    Dim EncRate As String = ""
                                    For rc As Integer = 0 To PRateText.Length - 1
                                        If PRateText.Substring(rc, 1) = "." Then
                                            EncRate &= "."
                                        Else
                                            ' The one-character digit text is converted implicitly
                                            ' to Integer to use as the index.
                                            Dim CNO As Integer = PRateText.Substring(rc, 1)
                                            EncRate &= Dic.Substring(CNO, 1)
                                        End If
                                    Next
                                    NewText = NewText.Insert(F1, EncRate)
                                End If
                                ' Same digit lookup as PRateENC, applied to the CRat column.
                                If PrintText = "<CRateENC" Then
                                    NewText = NewText.PadRight(F1 + 1, " ")
                                    NewText = NewText.Substring(0, F1 + 1)
                                    Dim Dic As String = GBarCodeENC
                                    Dim BRate As String = grd.Cell(i, CRat).Text
                                    Dim EncRate As String = ""
                                    For rc As Integer = 0 To BRate.Length - 1
                                        If BRate.Substring(rc, 1) = "." Then
                                            EncRate &= "."
                                        Else
                                            Dim CNO As Integer = BRate.Substring(rc, 1)
                                            EncRate &= Dic.Substring(CNO, 1)
                                        End If
                                    Next
                                    NewText = NewText.Insert(F1, EncRate)
                                End If
                                ' Clearing the tag state lets a later "<" on the same line start a
                                ' new tag.
                                PrintText = ""
                                FoundStart = False
                                FoundEnd = False
                            Else
                                NewText &= CStr(ch)
                            End If
                            Col += 1
                        Next
                        ' One output line is written per template line, including lines that had
                        ' only a Split tag, which come out as the text around the tag.
                        f.WriteLine(NewText)
                    Next
                End If
            Next
        End If
        Finally
            ' The writer is closed in Finally so the file is flushed and released before BillPrint
            ' opens it, even if a row throws.
            f.Close()
            f.Dispose()
        End Try
        Dim L As New clsLinePrinter
        ' The printer name is taken from cboBarcodePrinter, which GetWindow may have restored.
        L.BillPrint(cboBarcodePrinter.Text, "C:\TSDATA\Data\BarcodePrint.txt")
    End Sub

    Private Sub txtFreightCharge_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFreightCharge.KeyPress
        ' A key is accepted only if the current text with the key added at the end is numeric, or
        ' if it is Backspace. For example, "12" plus "." gives "12." and is accepted, while "12.5"
        ' plus "." is rejected. The caret position is not considered.
        If Not (IsNumeric(txtFreightCharge.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub

    Private Sub txtCustomsDuty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustomsDuty.KeyPress
        If Not (IsNumeric(txtCustomsDuty.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Recomputes CRat for every item row. Other expense, discount, freight and customs duty are
    ''' spread in proportion to each row's PRate against the gross total, then lblTotal is rebuilt.
    ''' </summary>
    Private Sub txtFreightCharge_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreightCharge.TextChanged
        Try
            Dim gTot As Double = Val(lblGrossAmt.Text)
            For i As Integer = 1 To grd.Rows - 2
                If gTot > 0 Then
                    ' The per-unit share is charge divided by gross, times the row's PRate. For
                    ' example, freight 50, gross 1000 and PRate 20 give frPer = 1.
                    Dim oePer As Double = (Val(txtOtherExpense.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim DisShare As Double = (Val(txtDiscount.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim frPer As Double = (Val(txtFreightCharge.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim cdPer As Double = (Val(txtCustomsDuty.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    ' With PInc "True", Amt is treated as already including tax. Otherwise TaxAmt
                    ' / Qty is added. For example, Amt 200, Qty 10 and frPer 1 give 21 before the
                    ' other shares.
                    If grd.Cell(i, PInc).Text = "True" Then
                        ' Rounded to GPriceRound decimals and shown in FixPFormat.
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + oePer + frPer + cdPer - DisShare, GPriceRound).ToString(FixPFormat)
                    Else
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, TaxAmt).Text) / Val(grd.Cell(i, Qty).Text) + oePer + frPer + cdPer - DisShare, GPriceRound).ToString(FixPFormat)
                    End If
                Else
                    ' With no positive gross total there is nothing to spread charges over, so
                    ' each CRat is set to 0.
                    grd.Cell(i, CRat).Text = 0
                End If
            Next
        Catch ex As Exception

        End Try
        ' Runs after the Try even if a row failed. For example, net 1000, discount 50 and
        ' round-off 0.5 give 950.5. With GIncludeExpense set, other expense 20 and freight 30 make
        ' it 1000.5. Customs duty is not part of this total.
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        If GIncludeExpense Then
            lblTotal.Text = Val(lblTotal.Text) + Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same cost-rate formula as txtFreightCharge_TextChanged, so a change to one must be
    ''' made in both.
    ''' </summary>
    Private Sub txtCustomsDuty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCustomsDuty.TextChanged
        Try
            Dim gTot As Double = Val(lblGrossAmt.Text)
            For i As Integer = 1 To grd.Rows - 2
                If gTot > 0 Then
                    Dim oePer As Double = (Val(txtOtherExpense.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim DisShare As Double = (Val(txtDiscount.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim frPer As Double = (Val(txtFreightCharge.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    Dim cdPer As Double = (Val(txtCustomsDuty.Text) / gTot) * Val(grd.Cell(i, PRate).Text)
                    If grd.Cell(i, PInc).Text = "True" Then
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + oePer + frPer + cdPer - DisShare, GPriceRound).ToString(FixPFormat)
                    Else
                        grd.Cell(i, CRat).Text = Math.Round(Val(grd.Cell(i, Amt).Text) / Val(grd.Cell(i, Qty).Text) + Val(grd.Cell(i, TaxAmt).Text) / Val(grd.Cell(i, Qty).Text) + oePer + frPer + cdPer - DisShare, GPriceRound).ToString(FixPFormat)
                    End If
                Else
                    ' Same zero fallback as the freight handler when the gross total is not
                    ' positive.
                    grd.Cell(i, CRat).Text = 0
                End If
            Next
        Catch ex As Exception
        End Try
        ' The total is net amount less discount plus round-off, with other expense and freight
        ' added when GIncludeExpense is set, as in the other handlers.
        lblTotal.Text = Val(lblNetAmt.Text) - Val(txtDiscount.Text) + Val(txtRoundOff.Text)
        If GIncludeExpense Then
            lblTotal.Text = Val(lblTotal.Text) + Val(txtOtherExpense.Text) + Val(txtFreightCharge.Text)
        End If
    End Sub

    Private Sub txtFreightCharge_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFreightCharge.KeyDown
        ' Key handling for these boxes is left to the shared SetFocus routine.
        SetFocus(e)
    End Sub
    Private Sub txtCustomsDuty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCustomsDuty.KeyDown
        SetFocus(e)
    End Sub
    Private Sub grd_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick
        ' Only a double-click in the item name column opens the item window.
        If grd.ActiveCell.Col = INa Then
            ' Val turns a blank or non-numeric IId into 0, so rows without an item return early.
            Dim itmNo As Integer = CInt(Val(grd.Cell(grd.ActiveCell.Row, IId).Text))
            If itmNo = 0 Then Exit Sub
            frmItem.LoadWindow(True, itmNo, True, Me)
            ' frmItem is loaded with the item id, then shown as an MDI child of frmMain and
            ' brought to the front.
            frmItem.MdiParent = frmMain
            frmItem.Show()
            frmItem.Activate()
        End If
    End Sub
End Class
