' Handles the purchase form's party and tax changes, the grid keystrokes that open search windows,
' and printing and export. Loading a party fills its state from the ledger, and that state decides
' intrastate or interstate supply. On a GST bill that means CGST and SGST columns versus an IGST
' column, with each row's rates reread from the item master, recalculated through Calculation, and
' then BillType applied. Print, preview and PDF each create a new print form, load it from this
' form, run it, and dispose it. Printer, rate-per-calculation and print scheme choices are saved
' through SetRegValue and SetSettings.
Option Explicit On

Imports FlexCell
Imports System.Data.OleDb

Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    '---------GLOBAL DECLARATIONS -----------------

    Private Sub cboState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged

        ' A party in the company's own state splits GST into central and state parts, and IGST is
        ' hidden and zeroed. Nothing changes here unless the tax type is GST.
        If cboState.Text = GCompanyState Then
            If cboTaxType.Text = "GST" Then
                grd.Column(CPer).Visible = True
                grd.Column(CAmt).Visible = True
                grd.Column(SPer).Visible = True
                grd.Column(SAmt).Visible = True
                grd.Column(IPer).Visible = False
                grd.Column(IAmt).Visible = False
                ' Row 0 is the header and the loop stops before the final grid row, so a grid with
                ' 5 rows reprocesses rows 1 to 3.
                For i = 1 To grd.Rows - 2
                    ' Val turns an empty item ID into 0, which matches no item. The rates are then
                    ' left as they were, but the row is still recalculated.
                    Dim strQuery As String = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                    Dim dst As DataSet = obj.ExcuteSelectQuery(strQuery)
                    For Each drw As DataRow In dst.Tables(0).Rows
                        grd.Cell(i, CPer).Text = Val(drw("CGST")).ToString
                        grd.Cell(i, SPer).Text = Val(drw("SGST")).ToString
                        grd.Cell(i, IPer).Text = 0
                    Next
                    ' Recomputes the row's amounts from the percentages just written.
                    Call Calculation(i)
                Next
            End If

        Else
            ' Interstate mirror of the branch above: only IGST is shown, and CGST and SGST are
            ' zeroed.
            If cboTaxType.Text = "GST" Then
                grd.Column(CPer).Visible = False
                grd.Column(CAmt).Visible = False
                grd.Column(SPer).Visible = False
                grd.Column(SAmt).Visible = False
                grd.Column(IPer).Visible = True
                grd.Column(IAmt).Visible = True
                For i = 1 To grd.Rows - 2
                    Dim strQuery As String = "SELECT [IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [ItemID]=" & Val(grd.Cell(i, IId).Text)
                    Dim dst As DataSet = obj.ExcuteSelectQuery(strQuery)
                    For Each drw As DataRow In dst.Tables(0).Rows
                        grd.Cell(i, CPer).Text = 0
                        grd.Cell(i, SPer).Text = 0
                        grd.Cell(i, IPer).Text = Val(drw("IGST")).ToString
                    Next
                    Call Calculation(i)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets the party from an ID and name: the name goes into txtParty, the ID into its Tag. The
    ''' party's state, GSTIN and credit limit are then read from tblLedger.
    ''' </summary>
    Sub LedgerLoad(ByVal LID As Integer, ByVal LName As String)
        txtParty.Text = LName
        txtParty.Tag = LID
        ' Reads the ID back from the Tag just assigned, so the query always uses the LID argument.
        Dim strQuery As String = "SELECT [LedgerName],[AliasName],[AccountGroupID],[AccountGroup],[Type],[OpBalance],[CreditLimit],[CreditDays],[Address],[GSTIN],[State] FROM [tblLedger] WHERE [LedgerID]=" & Val(txtParty.Tag)
        Dim dst As DataSet = obj.ExcuteSelectQuery(strQuery)
        ' If no ledger row matches, the state, GSTIN and credit limit keep their previous values.
        ' Setting cboState.Text to a listed state can select it and so raise
        ' cboState_SelectedIndexChanged, which re-rates the grid.
        For Each drw As DataRow In dst.Tables(0).Rows
            cboState.Text = drw("State").ToString
            PartyGSTIN = drw("GSTIN").ToString
            CreditLimit = Val(drw("CreditLimit"))
        Next
        If GCompanyState = cboState.Text Then
            lblSupply.Text = "INTRASTATE"
        Else
            lblSupply.Text = "INTERSTATE"
        End If
        ' Runs only after the supply label reflects the newly loaded state.
        Call BillType()
        'Load Purchase Order List
        If GOrderProcessing Then
            ' The open purchase order list is built only when order processing is on and SOP is
            ' off. It starts with a "<NONE>" entry whose value is "0", and that entry is selected,
            ' so no order is linked until the user picks one.
            If Not SOP Then
                strQuery = "SELECT [VchId],[VchNo],[VchDate] FROM [tblPurchase] WHERE [Processed]='False' AND [VchType]='PurchaseOrder' AND [LedgerId]=" & Val(txtParty.Tag)
                Dim dt As DataTable = obj.GetDataTable(strQuery, False)
                cboPurchaseOrder.Items.Clear()
                cboPurchaseOrder.Items.Add(New ValueDescriptionPair("0", "<NONE>"))
                For Each drw As DataRow In dt.Rows
                    ' Each unprocessed order shows its number and its date formatted as day,
                    ' three-letter month and four-digit year, while its VchId is kept as the
                    ' value.
                    cboPurchaseOrder.Items.Add(New ValueDescriptionPair(drw("VchId").ToString, "Vch No :" & drw("VchNo").ToString & " Date :" & Convert.ToDateTime(drw("VchDate")).ToString("dd-MMM-yyyy")))
                Next
                cboPurchaseOrder.SelectedIndex = 0
            End If
        End If
        ' Balance is this ledger's debits minus credits from FyStartDate to LoginDate. For
        ' example, debits of 1000 and credits of 2250.5 give -1250.5, shown as "1250.50 Cr". A
        ' zero balance shows nothing.
        Dim Balance As Double = obj.GetAmount("SELECT SUM([AmountD])- SUM([AmountC]) AS Balance FROM [tblAccounts] WHERE [DrLID]=" & Val(txtParty.Tag) & " AND [TrDate] BETWEEN '" & FyStartDate & "' AND '" & LoginDate & "'")
        If Balance > 0 Then
            lblLedgerBalance.Text = Math.Abs(Balance).ToString("0.00") & " Dr"
        ElseIf Balance < 0 Then
            lblLedgerBalance.Text = Math.Abs(Balance).ToString("0.00") & " Cr"
        Else
            lblLedgerBalance.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' With AdvancedSearch on, a letter or digit typed in the item code column opens the item
    ''' search seeded with that character. Any key in the serial number column opens the serial
    ''' number window. Exceptions raised while opening these windows are dropped.
    ''' </summary>
    Private Sub grd_KeyPress(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grd.KeyPress
        Try
            If AdvancedSearch Then
                If grd.ActiveCell.Col = ICo Then
                    If Char.IsLetterOrDigit(e.KeyChar) Then
                        If Not e.KeyChar = " " Then
                            frmItemSearch.MdiParent = Me.MdiParent
                            frmItemSearch.Search(e.KeyChar, Me, "Purchase")
                            frmItemSearch.Show()
                            frmItemSearch.Activate()
                        End If
                    End If
                End If
                ' The batch search opens only when both AdvancedSearch and BarCode are on, and
                ' only on a space typed in the item code column.
                If BarCode Then
                    If grd.ActiveCell.Col = ICo Then
                        If e.KeyChar = " " Then
                            frmBatchSearch.MdiParent = Me.MdiParent
                            frmBatchSearch.Search(e.KeyChar, Me, "Purchase")
                            frmBatchSearch.Show()
                            frmBatchSearch.Activate()
                        End If
                    End If
                End If
            End If
            ' This check does not depend on AdvancedSearch. The pressed key is handed to the
            ' serial number window.
            If grd.ActiveCell.Col = SNr Then
                frmSerialNo.MdiParent = Me.MdiParent
                frmSerialNo.LoadWindow(Me, e.KeyChar)
                frmSerialNo.Show()
                frmSerialNo.Activate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboBillType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBillType.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' "&lt;NONE&gt;" zeroes every tax percentage and sets HSN to "&lt;NONE&gt;". Any other choice
    ''' rereads the item master, but only "GST" writes values, so other tax types leave the cells
    ''' unchanged. Unlike a state change, column visibility is not touched here. Every row is
    ''' recalculated, and BillType runs once at the end.
    ''' </summary>
    Private Sub cboTaxType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxType.SelectedIndexChanged

        For i = 1 To grd.Rows - 2
            If cboTaxType.Text = "<NONE>" Then
                grd.Cell(i, CPer).Text = 0
                grd.Cell(i, SPer).Text = 0
                grd.Cell(i, IPer).Text = 0
                grd.Cell(i, CSPer).Text = 0
                grd.Cell(i, FCPer).Text = 0
                grd.Cell(i, CCPer).Text = 0
                grd.Cell(i, TPer).Text = 0
                grd.Cell(i, HSN).Text = "<NONE>"
            Else
                Dim strQuery As String = "SELECT [HSNCode],[IGST],[SGST],[CGST],[Cess],[CCess] FROM [tblItemMaster] WHERE [tblItemMaster].[ItemID]=" & Val(grd.Cell(i, IId).Text)
                Dim dst As DataSet = obj.ExcuteSelectQuery(strQuery)
                For Each drw As DataRow In dst.Tables(0).Rows
                    If cboTaxType.Text = "GST" Then
                        grd.Cell(i, HSN).Text = drw("HSNCode").ToString
                        ' The total percentage is IGST copied as raw text, while the other rates
                        ' go through Val.
                        grd.Cell(i, TPer).Text = drw("IGST").ToString
                        ' Same state comparison as cboState_SelectedIndexChanged. FCPer is zeroed
                        ' only in the interstate branch.
                        If cboState.Text = GCompanyState Then
                            grd.Cell(i, IPer).Text = 0
                            grd.Cell(i, CPer).Text = Val(drw("CGST")).ToString
                            grd.Cell(i, SPer).Text = Val(drw("SGST")).ToString
                        Else
                            grd.Cell(i, IPer).Text = Val(drw("IGST")).ToString
                            grd.Cell(i, CPer).Text = 0
                            grd.Cell(i, SPer).Text = 0
                            grd.Cell(i, FCPer).Text = 0
                        End If
                        grd.Cell(i, CSPer).Text = Val(drw("Cess")).ToString
                        grd.Cell(i, CCPer).Text = Val(drw("CCess")).ToString
                    End If
                Next
            End If
            Call Calculation(i)
        Next
        Call BillType()
    End Sub

    ''' <summary>
    ''' Stores the chosen barcode printer under the PurchaseWindow key so it can be restored later.
    ''' </summary>
    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBarcodePrinter.SelectedIndexChanged
        Call SetRegValue("PurchaseWindow", "Printer", cboBarcodePrinter.Text)
    End Sub

    Private Sub chkAutoPrint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call SetRegValue("PurchaseWindow", "AutoPrint", chkBarcodeAutoPrint.Checked)
    End Sub

    ''' <summary>
    ''' Clearing the party resets the state to the company's own state and clears the GSTIN. Because
    ''' cboState was just set to GCompanyState, the label below always becomes INTRASTATE.
    ''' </summary>
    Private Sub txtParty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtParty.TextChanged
        If txtParty.Text = "" Then
            cboState.Text = GCompanyState
            PartyGSTIN = ""
            If GCompanyState = cboState.Text Then
                lblSupply.Text = "INTRASTATE"
            Else
                lblSupply.Text = "INTERSTATE"
            End If
            Call BillType()
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the three rate-per-calculation columns together and saves the choice.
    ''' </summary>
    Private Sub chkRatePerCal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRatePerCal.CheckedChanged
        grd.Column(SRP).Visible = chkRatePerCal.Checked
        grd.Column(MEP).Visible = chkRatePerCal.Checked
        grd.Column(SMP).Visible = chkRatePerCal.Checked
        Call SetRegValue("PurchaseWindow", "RatePerCal", chkRatePerCal.Checked)
    End Sub

    ''' <summary>
    ''' Skips the header row and any change made while flgLoad is set.
    ''' </summary>
    Private Sub grd_CellChange(ByVal Sender As Object, ByVal e As FlexCell.Grid.CellChangeEventArgs) Handles grd.CellChange
        If e.Row = 0 Then Exit Sub
        If flgLoad Then Exit Sub

        If AdvancedSearch Then
            If e.Col = ICo Then
                Dim StrSearch As String = grd.Cell(e.Row, ICo).Text
                If Trim(StrSearch) = "" Then Exit Sub
                ' A batch search starts only after more than three characters: "ABCD" triggers it,
                ' "ABC" does not. Text that is only spaces exits earlier.
                If StrSearch.Length > 3 Then
                    Call BatchSearchLoad(StrSearch)
                End If
            End If
        End If


    End Sub



    ''' <summary>
    ''' Saves the scheme per voucher type, then opens the designer window for that scheme. Any
    ''' scheme other than the three named ones opens nothing.
    ''' </summary>
    Private Sub btnPrintDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintDesign.Click
        Call SetSettings(VchType & "_CURRENT PRINTSCHEME", cboPrintScheme.Text)
        If cboPrintScheme.Text = "Thermal Print" Then
            frmRollPrint.MdiParent = frmMain
            frmRollPrint.LoadWindow(Me, "ThermalWSPrint", "")
            frmRollPrint.Show()
            frmRollPrint.Activate()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            frmLinePrint.MdiParent = frmMain
            frmLinePrint.LoadWindow(Me)
            frmLinePrint.Show()
            frmLinePrint.Activate()
        End If
        If cboPrintScheme.Text = "STANDARD" Then
            frmSTDPrint.MdiParent = frmMain
            frmSTDPrint.LoadWindow(Me, "STANDARD", "")
            frmSTDPrint.Show()
            frmSTDPrint.Activate()
        End If
    End Sub

    Private Sub btnBCodePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBCodePrint.Click
        Call BarcodePrint()
    End Sub

    ''' <summary>
    ''' Each call builds a new print form. Its local obj shadows the form-level obj used for
    ''' queries. DoEvents lets pending window messages run before the form is disposed.
    ''' </summary>
    Sub PrintPreview()
        If cboPrintScheme.Text = "STANDARD" Then
            Dim obj As New frmSTDPrint
            obj.LoadWindow(Me, "STANDARD", "")
            obj.PrintPreview()
            Application.DoEvents()
            obj.Dispose()
        End If
        If cboPrintScheme.Text = "Thermal Print" Then
            Dim obj As New frmRollPrint
            obj.LoadWindow(Me, "ThermalWSPrint", "")
            obj.PrintPreview()
            Application.DoEvents()
            obj.Dispose()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            MsgBox("Line Print has no Preview available")
        End If
    End Sub

    Sub Print()
        ' Printing needs permission 5 for this voucher type; without it nothing prints.
        If Not CheckPermission(VchType, 5) Then Exit Sub
        If cboPrintScheme.Text = "STANDARD" Then
            Dim obj As New frmSTDPrint
            obj.LoadWindow(Me, "STANDARD", "")
            obj.Print()
            Application.DoEvents()
            obj.Dispose()
        End If

        If cboPrintScheme.Text = "Thermal Print" Then
            Dim obj As New frmRollPrint
            obj.LoadWindow(Me, "ThermalWSPrint", "")
            obj.Print()
            Application.DoEvents()
            obj.Dispose()
        End If
        If cboPrintScheme.Text = "Line Print" Then
            Dim obj As New frmLinePrint
            obj.LoadWindow(Me)
            obj.Print()
            Application.DoEvents()
            obj.Dispose()
        End If
    End Sub

    Private Sub txtParty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtParty.KeyPress
        If Char.IsLetterOrDigit(e.KeyChar) Then
            If Not e.KeyChar = " " Then
                frmPartySearch.MdiParent = Me.MdiParent
                frmPartySearch.LoadWindow("Supplier")
                frmPartySearch.Search(e.KeyChar, Me)
                frmPartySearch.Show()
                frmPartySearch.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports the grid to the chosen .xls file, with the voucher type as the default file name.
    ''' Any failure is shown as a message.
    ''' </summary>
    Private Sub ExcelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripButton.Click
        Try
            Dim savefile1 As New System.Windows.Forms.SaveFileDialog()
            savefile1.Filter = "Excel files (*.XLS)|*.xls"
            savefile1.FileName = VchType
            If savefile1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim filename As String = savefile1.FileName
                grd.ExportToExcel(filename, True, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message(), MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Call PrintPreview()
    End Sub

    Private Sub PDFToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PDFToolStripButton.Click
        ' PDF output works by passing the "Microsoft Print to PDF" printer name to the print form.
        ' It runs only when the OS name contains Windows 10 or 11.
        If My.Computer.Info.OSFullName.Contains("Microsoft Windows 10") Or My.Computer.Info.OSFullName.Contains("Microsoft Windows 11") Then
            Try
                If cboPrintScheme.Text = "STANDARD" Then
                    Dim obj As New frmSTDPrint
                    obj.LoadWindow(Me, "STANDARD", "Microsoft Print to PDF")
                    obj.Print()
                    Application.DoEvents()
                    obj.Dispose()
                End If
                ' WHOLESALE uses the STANDARD layout. Line Print has no branch here, so it
                ' produces no PDF.
                If cboPrintScheme.Text = "WHOLESALE" Then
                    Dim obj As New frmSTDPrint
                    obj.LoadWindow(Me, "STANDARD", "Microsoft Print to PDF")
                    obj.Print()
                    Application.DoEvents()
                    obj.Dispose()
                End If

                If cboPrintScheme.Text = "Thermal Print" Then
                    Dim obj As New frmRollPrint
                    obj.LoadWindow(Me, "ThermalWSPrint", "Microsoft Print to PDF")
                    obj.Print()
                    Application.DoEvents()
                    obj.Dispose()
                End If


            Catch ex As Exception
                MsgBox(ex.Message(), MsgBoxStyle.Information)
            End Try
        Else
            MsgBox("This feature only available in windows 10 or Higher")
        End If
    End Sub

End Class
