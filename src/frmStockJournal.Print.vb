' Partial form code for the stock journal that handles printing, PDF export, Excel export, party
' lookup and saving window settings. Print, PrintPreview and the PDF button all pick a print form
' from the text of cboPrintScheme, load it with this form and a scheme name, run it, then dispose
' it. The PDF button passes the printer name "Microsoft Print to PDF", while the other paths pass
' an empty printer name. Print, PrintPreview and the print-design button act only when VchType is
' "SalesReturn" or "PurchaseReturn", but the PDF button has no such check. Checkbox, printer and
' salesman choices are kept in the registry by SaveWindow and GetWindow, and the current scheme
' name goes to tblSettings through SetSettings.
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    Private Sub PDFToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PDFToolStripButton.Click
        ' The check matches on the operating system's display name, so only names containing
        ' "Microsoft Windows 10" or "Microsoft Windows 11" reach the PDF path. "Line Print" has no
        ' branch here, so that scheme produces no PDF.
        If My.Computer.Info.OSFullName.Contains("Microsoft Windows 10") Or My.Computer.Info.OSFullName.Contains("Microsoft Windows 11") Then
            Try
                If cboPrintScheme.Text = "A4 PRINT" Then
                    Dim LP As New frmLaserPrint
                    LP.LoadWindow(Me, "A4Print", "Microsoft Print to PDF")
                    LP.Print()
                    ' DoEvents lets pending window messages from the print run be handled before
                    ' the print form is disposed.
                    Application.DoEvents()
                    LP.Dispose()
                End If
                If cboPrintScheme.Text = "Half A4 Print" Then
                    Dim LP As New frmHalfA4
                    LP.LoadWindow(Me, "Microsoft Print to PDF")
                    LP.Print()
                    Application.DoEvents()
                    LP.Dispose()
                End If
                If cboPrintScheme.Text = "STANDARD" Then
                    Dim LP As New frmSTDPrint
                    LP.LoadWindow(Me, "STANDARD", "Microsoft Print to PDF")
                    LP.Print()
                    Application.DoEvents()
                    LP.Dispose()
                End If
                If cboPrintScheme.Text = "WHOLESALE" Then
                    Dim LP As New frmSTDPrint
                    LP.LoadWindow(Me, "WHOLESALE", "Microsoft Print to PDF")
                    LP.Print()
                    Application.DoEvents()
                    LP.Dispose()
                End If
                If cboPrintScheme.Text = "Thermal Print" Then
                    Dim LP As New frmRollPrint
                    LP.LoadWindow(Me, "ThermalWSPrint", "Microsoft Print to PDF")
                    LP.Print()
                    Application.DoEvents()
                    LP.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        Else
            MsgBox("This feature only available in windows 10 or Higher")
        End If
    End Sub

    Private Sub txtParty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtParty.KeyPress
        If Char.IsLetterOrDigit(e.KeyChar) Then
            If e.KeyChar <> " " Then
                frmPartySearch.MdiParent = Me.MdiParent
                ' For sales returns the customer list opens on a typed letter or digit only when
                ' GPartySearch is False, while every other voucher type opens the supplier list.
                ' The typed character is passed as the first search text.
                If VchType = "SalesReturn" Then
                    If GPartySearch = False Then
                        frmPartySearch.LoadWindow("Customer")
                        frmPartySearch.Search(e.KeyChar, Me)
                        frmPartySearch.Show()
                        frmPartySearch.Activate()
                    End If
                Else
                    frmPartySearch.LoadWindow("Supplier")
                    frmPartySearch.Search(e.KeyChar, Me)
                    frmPartySearch.Show()
                    frmPartySearch.Activate()
                End If
            End If
        End If
    End Sub

    Private Sub txtParty_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyUp
        ' When GPartySearch is True, customer search for sales returns opens only on F7 and starts
        ' with no search text.
        If VchType = "SalesReturn" Then
            If GPartySearch = True Then
                If e.KeyCode = Keys.F7 Then
                    frmPartySearch.MdiParent = Me.MdiParent
                    frmPartySearch.LoadWindow("Customer")
                    frmPartySearch.Search(Nothing, Me)
                    frmPartySearch.Show()
                    frmPartySearch.Activate()
                End If
            End If
        End If
    End Sub

    Private Sub ExcelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripButton.Click
        Try
            Dim dlg As New SaveFileDialog
            dlg.Filter = "Excel files (*.XLS)|*.xls"
            ' The suggested file name is the voucher type, for example "SalesReturn", and the
            ' filter adds the .xls extension.
            dlg.FileName = VchType
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim FileName As String
                FileName = dlg.FileName
                grd.ExportToExcel(FileName, True, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnPrintDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintDesign.Click
        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
            ' The chosen scheme is stored under a key built from the voucher type, for example
            ' "SalesReturn_CURRENT PRINTSCHEME", before the designer form opens.
            SetSettings(VchType + "_CURRENT PRINTSCHEME", cboPrintScheme.Text)
            If cboPrintScheme.Text = "STANDARD" Then
                ' The designer opens the shared default instance of the print form as a child of
                ' frmMain with an empty printer name, rather than a new instance as Print does.
                frmSTDPrint.MdiParent = frmMain
                frmSTDPrint.LoadWindow(Me, "STANDARD", "")
                frmSTDPrint.Show()
                frmSTDPrint.Activate()
            End If
            If cboPrintScheme.Text = "WHOLESALE" Then
                frmSTDPrint.MdiParent = frmMain
                frmSTDPrint.LoadWindow(Me, "WHOLESALE", "")
                frmSTDPrint.Show()
                frmSTDPrint.Activate()
            End If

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
            If cboPrintScheme.Text = "A4 PRINT" Then
                frmLaserPrint.MdiParent = frmMain
                frmLaserPrint.LoadWindow(Me, "A4Print", "")
                frmLaserPrint.Show()
                frmLaserPrint.Activate()
            End If
            If cboPrintScheme.Text = "Half A4 Print" Then
                frmHalfA4.MdiParent = frmMain
                frmHalfA4.LoadWindow(Me, "")
                frmHalfA4.Show()
                frmHalfA4.Activate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes any row with the key and then inserts the new pair, so the table keeps one row per
    ''' key. Single quotes are doubled, so a key of a'b is written as 'a''b'. If the delete works
    ''' but the insert fails, the key is left with no row and the error is shown in a message box.
    ''' </summary>
    Public Sub SetSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            obj.ExecuteQuery("DELETE FROM [tblSettings] WHERE [KeyName]='" & Replace(KeyName, "'", "''") & "'")
            obj.ExecuteQuery("INSERT INTO [tblSettings]([KeyName],[KeyValue]) VALUES ('" & Replace(KeyName, "'", "''") & "','" & Replace(KeyValue, "'", "''") & "')")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub SaveWindow()
        Try
            ' AutoPrint, PrintPreview and Printer are saved separately for each voucher type, but
            ' SalesMan goes under one shared section for all voucher types. Any error is ignored.
            SetRegValue("StockJournalWindow_" & VchType, "AutoPrint", chkAutoPrint.Checked)
            SetRegValue("StockJournalWindow_" & VchType, "PrintPreview", chkPrintPreview.Checked)
            SetRegValue("StockJournalWindow_" & VchType, "Printer", cboPrinter.Text)
            SetRegValue("StockJournalWindow", "SalesMan", cboSalesMan.Text)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads back the values that SaveWindow writes. An empty string counts as "not stored" and
    ''' leaves the control as it is. The checkbox values are stored strings such as "True" that are
    ''' converted when assigned. A failed conversion jumps to the Catch, which skips every setting
    ''' after it.
    ''' </summary>
    Public Sub GetWindow()
        Dim buff As String = ""
        Try
            buff = GetRegValue("StockJournalWindow_" & VchType, "AutoPrint")
            If buff <> "" Then chkAutoPrint.Checked = buff
            buff = GetRegValue("StockJournalWindow_" & VchType, "PrintPreview")
            If buff <> "" Then chkPrintPreview.Checked = buff
            buff = GetRegValue("StockJournalWindow_" & VchType, "Printer")
            If buff <> "" Then cboPrinter.Text = buff
            buff = GetRegValue("StockJournalWindow", "SalesMan")
            If buff <> "" Then cboSalesMan.Text = buff
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmStockJournal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Confirmation is asked only when the grid has more than two rows and the form is not in
        ' edit mode. Answering No cancels the close and also skips SaveWindow.
        If grd.Rows > 2 And EditMode = False Then
            If MessageBox.Show("do you want to close this window", "Close", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Settings are saved on every close that goes ahead.
        SaveWindow()
    End Sub
    Private Sub PrintPreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' Forwards the toolbar click to the public overload so other code can start a preview
        ' without an event.
        PrintPreview()
    End Sub
    Public Sub PrintPreview()
        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
            If cboPrintScheme.Text = "STANDARD" Then
                Dim LP As New frmSTDPrint
                LP.LoadWindow(Me, "STANDARD", "")
                LP.PrintPreview()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "WHOLESALE" Then
                Dim LP As New frmSTDPrint
                LP.LoadWindow(Me, "WHOLESALE", "")
                LP.PrintPreview()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "Thermal Print" Then
                Dim LP As New frmRollPrint
                LP.LoadWindow(Me, "ThermalWSPrint", "")
                LP.PrintPreview()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "A4 PRINT" Then
                Dim LP As New frmLaserPrint
                LP.LoadWindow(Me, "A4Print", "")
                LP.PrintPreview()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "Half A4 Print" Then
                Dim LP As New frmHalfA4
                LP.LoadWindow(Me, "")
                LP.PrintPreview()
                Application.DoEvents()
                LP.Dispose()
            End If
            ' Line Print has no preview form, so the user gets a message instead.
            If cboPrintScheme.Text = "Line Print" Then
                MsgBox("Line Print has no Preview available")
            End If
        End If
    End Sub
    Private Sub Print(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Forwards the toolbar click to the public Print overload.
        Print()
    End Sub
    ''' <summary>
    ''' Each scheme gets a new print form instance that is disposed after printing, so the shared
    ''' instances used by the print-design button are not touched. Unknown scheme names and other
    ''' voucher types print nothing.
    ''' </summary>
    Public Sub Print()
        If VchType = "SalesReturn" Or VchType = "PurchaseReturn" Then
            If cboPrintScheme.Text = "STANDARD" Then
                Dim LP As New frmSTDPrint
                LP.LoadWindow(Me, "STANDARD", "")
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "WHOLESALE" Then
                Dim LP As New frmSTDPrint
                LP.LoadWindow(Me, "WHOLESALE", "")
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "Thermal Print" Then
                Dim LP As New frmRollPrint
                LP.LoadWindow(Me, "ThermalWSPrint", "")
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "Line Print" Then
                Dim LP As New frmLinePrint
                LP.LoadWindow(Me)
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If
            If cboPrintScheme.Text = "A4 PRINT" Then
                Dim LP As New frmLaserPrint
                LP.LoadWindow(Me, "A4Print", "")
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If

            If cboPrintScheme.Text = "Half A4 Print" Then
                Dim LP As New frmHalfA4
                LP.LoadWindow(Me, "")
                LP.Print()
                Application.DoEvents()
                LP.Dispose()
            End If
        End If
    End Sub

    Private Sub cboSalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSalesMan.SelectedIndexChanged
        Dim Value As Integer = 0
        Try
            ' Val turns the pair's Value into a number, for example "12" becomes 12. If
            ' SelectedItem is Nothing or not a ValueDescriptionPair, the cast throws, and Value
            ' stays 0.
            Value = Val(CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value)
        Catch ex As Exception

        End Try
        ' Tag holds the selected salesman's numeric value, or 0 when none could be read.
        cboSalesMan.Tag = Value
    End Sub
End Class
