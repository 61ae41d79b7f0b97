' Manages per-company print template files stored as
' Application.StartupPath\Resources\<company>\<voucher type>_<scheme file>. On load, the form
' fills the company and voucher-type combos, with optional types gated by global feature flags.
' Import copies a browsed file into that location. Export copies it out to a chosen path. Copy
' duplicates a template from one company/voucher pair to the destination pair, enabled through
' chkCopy. Import, Export and Copy each rebuild the same scheme-to-file-name mapping from
' cboScheme and cboVchType, so their paths agree only while those mappings stay in step.
Imports System.IO
Public Class frmPrintManager
    Private Sub frmPrintManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objServerConnect = New clsServerConnect
        ' The same active-company query feeds both the source and destination company lists, so
        ' either can be chosen for a copy.
        Dim strsql = "SELECT [CompanyID],[CompanyCode] FROM [TSGSETUP].[dbo].[tblCompany] WHERE [Active]='True'"
        Call FillItemData(cboCompany, strsql, True)
        Call FillItemData(cboDestination, strsql, True)
        ' Both company combos start on the current global company code, which makes a copy target
        ' the same company unless the user changes it.
        cboCompany.Text = GCompanyCode
        cboDestination.Text = GCompanyCode
        cboScheme.SelectedIndex = 0
        ' Both voucher-type lists receive identical items in the same order; each optional type is
        ' added only when its global feature flag is True.
        cboVchType.Items.Add("Sales")
        cboDestVchType.Items.Add("Sales")
        If GPettySales = True Then
            cboVchType.Items.Add("PettySales")
            cboDestVchType.Items.Add("PettySales")
        End If
        If GServiceReceipt = True Then
            cboVchType.Items.Add("Service")
            cboDestVchType.Items.Add("Service")
        End If
        If GPOS = True Then
            cboVchType.Items.Add("POS")
            cboDestVchType.Items.Add("POS")
        End If
        If GQuotation = True Then
            cboVchType.Items.Add("Quotation")
            cboDestVchType.Items.Add("Quotation")
        End If
        cboVchType.Items.Add("SalesReturn")
        cboDestVchType.Items.Add("SalesReturn")
        If GPurchaseSalesOrder = True Then
            cboVchType.Items.Add("SalesOrder")
            cboDestVchType.Items.Add("SalesOrder")
        End If
        If GDeliveryReceiptNote = True Then
            cboVchType.Items.Add("DeliveryNote")
            cboDestVchType.Items.Add("DeliveryNote")
        End If
        cboVchType.Items.Add("Purchase")
        cboDestVchType.Items.Add("Purchase")
        If GLocalPurchase = True Then
            cboVchType.Items.Add("LocalPurchase")
            cboDestVchType.Items.Add("LocalPurchase")
        End If
        cboVchType.Items.Add("PurchaseReturn")
        cboDestVchType.Items.Add("PurchaseReturn")
        If GPurchaseSalesOrder = True Then
            cboVchType.Items.Add("PurchaseOrder")
            cboDestVchType.Items.Add("PurchaseOrder")
        End If
        If GDeliveryReceiptNote = True Then
            cboVchType.Items.Add("ReceiptNote")
            cboDestVchType.Items.Add("ReceiptNote")
        End If
        cboVchType.Items.Add("Receipt")
        cboDestVchType.Items.Add("Receipt")
        cboVchType.Items.Add("Payment")
        cboDestVchType.Items.Add("Payment")
        If GDebitCreditNote = True Then
            cboVchType.Items.Add("CreditNote")
            cboDestVchType.Items.Add("CreditNote")
        End If
        If GDebitCreditNote = True Then
            cboVchType.Items.Add("DebitNote")
            cboDestVchType.Items.Add("DebitNote")
        End If

        ' Index 0 is always "Sales", because it is added unconditionally before any flag-dependent
        ' type.
        cboVchType.SelectedIndex = 0
        cboDestVchType.SelectedIndex = 0

        If DBVersion > 1 Then
            cboScheme.Items.Remove("A4 PRINT")
            cboScheme.Items.Remove("Half A4 Print")
        End If


    End Sub

    ''' <summary>
    ''' Copies the browsed template into the resources folder under the name built from the selected
    ''' company, voucher type and scheme, asking before it replaces an existing file.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Try
            If txtImportPath.Text = "" Then
                MsgBox("Browse Path")
                Exit Sub
            End If
            ' Defaults to the A4 file name when the scheme text matches none of the checks below.
            Dim PrintPath = "A4Print.xml"
            If cboScheme.Text = "A4 Print" Then PrintPath = "A4Print.xml"
            If cboScheme.Text = "Line Print" Then PrintPath = "LinePrint.txt"
            If cboScheme.Text = "Thermal Print" Then PrintPath = "ThermalWSPrint.xml"
            If cboScheme.Text = "Half A4 Print" Then PrintPath = "HalfA4Print.xml"
            If cboScheme.Text = "STANDARD" Then PrintPath = "STANDARD.xml"
            If cboScheme.Text = "WHOLESALE" Then PrintPath = "WHOLESALE.xml"

            ' Thermal templates for Receipt, Payment, CreditNote and DebitNote use a separate
            ' file, so the thermal name is overridden here. For example, company ABC with Receipt
            ' gives Resources\ABC\Receipt_Thermal Print.xml instead of Receipt_ThermalWSPrint.xml.
            If cboScheme.Text = "Thermal Print" And (cboVchType.Text = "Receipt" Or cboVchType.Text = "Payment" Or cboVchType.Text = "CreditNote" Or cboVchType.Text = "DebitNote") Then PrintPath = "Thermal Print.xml"
            Dim PrintSource = Application.StartupPath & "\Resources\" & cboCompany.Text & "\" & cboVchType.Text & "_" & PrintPath
            Dim ImportPath = txtImportPath.Text
            ' The company folder is created first so that CopyFile has an existing target
            ' directory.
            If Not Directory.Exists(Application.StartupPath & "\Resources\" & cboCompany.Text) Then Directory.CreateDirectory(Application.StartupPath & "\Resources\" & cboCompany.Text)
            If File.Exists(PrintSource) Then
                ' Answering No leaves the existing template untouched and skips the copy.
                If MsgBox("Print Template already Exist in your Destination path; Do you want replace it", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = vbNo Then Exit Sub
            End If
            If File.Exists(ImportPath) Then
                ' The final True overwrites the target, which the user has already agreed to when
                ' the file existed.
                My.Computer.FileSystem.CopyFile(ImportPath, PrintSource, True)
            Else
                MsgBox("Browse Template Path")
                Exit Sub
            End If
            MsgBox("Template Imported")
            ' Clearing the path means a second click reports "Browse Path" instead of importing
            ' again.
            txtImportPath.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the template selected by company, voucher type and scheme to the path chosen through
    ''' btnEBrowse. It overwrites that path without asking, because the save dialog has already set
    ''' it.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            If txtExportPath.Text = "" Then
                MsgBox("Browse Path")
                Exit Sub
            End If
            Dim PrintPath = "A4Print.xml"
            If cboScheme.Text = "A4 Print" Then PrintPath = "A4Print.xml"
            If cboScheme.Text = "Line Print" Then PrintPath = "LinePrint.txt"
            If cboScheme.Text = "Thermal Print" Then PrintPath = "ThermalWSPrint.xml"
            If cboScheme.Text = "Half A4 Print" Then PrintPath = "HalfA4Print.xml"
            If cboScheme.Text = "STANDARD" Then PrintPath = "STANDARD.xml"
            If cboScheme.Text = "WHOLESALE" Then PrintPath = "WHOLESALE.xml"
            If cboScheme.Text = "Thermal Print" And (cboVchType.Text = "Receipt" Or cboVchType.Text = "Payment" Or cboVchType.Text = "CreditNote" Or cboVchType.Text = "DebitNote") Then PrintPath = "Thermal Print.xml"
            Dim ExportPath = txtExportPath.Text
            Dim PrintSource = Application.StartupPath & "\Resources\" & cboCompany.Text & "\" & cboVchType.Text & "_" & PrintPath
            If File.Exists(PrintSource) Then
                My.Computer.FileSystem.CopyFile(PrintSource, ExportPath, True)
            Else
                MsgBox("Print Template does not exist")
                Exit Sub
            End If
            MsgBox("Template Exported")
            txtExportPath.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Duplicates the source company/voucher template onto the destination company/voucher pair,
    ''' keeping the same scheme file suffix on both sides.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            Dim PrintPath = "A4Print.xml"
            If cboScheme.Text = "A4 Print" Then PrintPath = "A4Print.xml"
            If cboScheme.Text = "Line Print" Then PrintPath = "LinePrint.txt"
            If cboScheme.Text = "Thermal Print" Then PrintPath = "ThermalWSPrint.xml"
            If cboScheme.Text = "Half A4 Print" Then PrintPath = "HalfA4Print.xml"
            If cboScheme.Text = "STANDARD" Then PrintPath = "STANDARD.xml"
            If cboScheme.Text = "WHOLESALE" Then PrintPath = "WHOLESALE.xml"
            If cboScheme.Text = "Thermal Print" And (cboVchType.Text = "Receipt" Or cboVchType.Text = "Payment" Or cboVchType.Text = "CreditNote" Or cboVchType.Text = "DebitNote") Then PrintPath = "Thermal Print.xml"

            ' When company and voucher type both match, source and destination resolve to the same
            ' file, so the handler returns without a message.
            If cboCompany.Text = cboDestination.Text Then
                If cboVchType.Text = cboDestVchType.Text Then Exit Sub
            End If
            Dim DestinationPath = Application.StartupPath & "\Resources\" & cboDestination.Text & "\" & cboDestVchType.Text & "_" & PrintPath
            Dim PrintSource = Application.StartupPath & "\Resources\" & cboCompany.Text & "\" & cboVchType.Text & "_" & PrintPath
            If Not Directory.Exists(Application.StartupPath & "\Resources\" & cboCompany.Text) Then Directory.CreateDirectory(Application.StartupPath & "\Resources\" & cboCompany.Text)
            ' The replace prompt is shown before the source is checked, so a No answer ends the
            ' handler even when the source is missing.
            If File.Exists(DestinationPath) Then
                If MsgBox("Print Template already Exist in your Destination path; Do you want replace it", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = vbNo Then Exit Sub
            End If
            If File.Exists(PrintSource) Then
                My.Computer.FileSystem.CopyFile(PrintSource, DestinationPath, True)

            Else
                MsgBox("Print Template does not exist")
                Exit Sub
            End If

            MsgBox("Print Template Copied")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub chkCopy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCopy.CheckedChanged
        ' The destination group, and so the copy target choice, is usable only while the copy box
        ' is ticked.
        gbDestination.Enabled = chkCopy.Checked
    End Sub

    ''' <summary>
    ''' Only the file extension is filtered (.txt for Line Print, .xml otherwise). The chosen file's
    ''' name is not checked, because Import renames it on copy.
    ''' </summary>
    Private Sub btnImpBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImpBrowse.Click
        Dim Filter = "Template Files (*.xml)|*.xml"
        If cboScheme.Text = "Line Print" Then Filter = "Template Files (*.txt)|*.txt"
        Dim dlgOpen As New OpenFileDialog
        dlgOpen.InitialDirectory = Application.StartupPath & "\Resources\" & cboCompany.Text
        dlgOpen.Filter = Filter
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then
            Dim ImportPath = dlgOpen.FileName
            txtImportPath.Text = ImportPath
        End If
    End Sub

    ''' <summary>
    ''' Suggests a default export file name in My Documents. This name carries no voucher-type
    ''' prefix and covers only four of the schemes, falling back to A4Print.xml for the others.
    ''' </summary>
    Private Sub btnEBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEBrowse.Click
        Dim Filter = "Template Files (*.xml)|*.xml"
        If cboScheme.Text = "Line Print" Then Filter = "Template Files (*.txt)|*.txt"

        Dim FileName = "A4Print.xml"
        If cboScheme.Text = "A4 Print" Then FileName = "A4Print.xml"
        If cboScheme.Text = "Line Print" Then FileName = "LinePrint.txt"
        If cboScheme.Text = "Thermal Print" Then FileName = "ThermalWSPrint.xml"
        If cboScheme.Text = "Half A4 Print" Then FileName = "HalfA4Print.xml"

        Dim dlgOpen As New SaveFileDialog
        dlgOpen.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dlgOpen.Filter = Filter
        dlgOpen.FileName = FileName
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then
            txtExportPath.Text = dlgOpen.FileName
        End If
    End Sub

    Private Sub frmPrintManager_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Positions the form relative to frmMain's size on every resize. For a 1000x700 main form
        ' and a 400x300 dialog, Left = 500 - 200 - 10 = 290 and Top = 350 - 150 - 42 = 158.
        Me.Left = CInt(frmMain.Size.Width / 2 - Me.Size.Width / 2 - 10)
        Me.Top = CInt(frmMain.Size.Height / 2 - Me.Size.Height / 2 - 42)
    End Sub

    Private Sub frmPrintManager_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form; the key only arrives here when the form itself receives KeyDown,
        ' for example with KeyPreview enabled.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
