''' <summary>
''' A4 print of a voucher in the STANDARD or WHOLESALE scheme, read from the voucher form given to
''' LoadWindow. The window shows the page and prints it.
''' </summary>
Public Class frmSTDPrint
    Private Voucher As clsVoucherPrint
    Private Printer As String = ""

    Public Sub LoadWindow(ByVal _frm As Object, ByVal _PrintScheme As String, ByVal _Printer As String)
        Dim Columns As String = "No||4|L;Item|INa|38|L;HSN|HSN|10|L;Qty|Qty,QtyOut,QtyIn|8|R;Rate|Rat,SRat,PRate|10|R;Amount|NetAmt|12|R"
        If _PrintScheme = "WHOLESALE" Then Columns = "No||4|L;Item|INa|30|L;HSN|HSN|9|L;Qty|Qty,QtyOut,QtyIn|7|R;Rate|Rat,SRat,PRate|9|R;Taxable|txbl|11|R;GST|TaxAmt|9|R;Amount|NetAmt|11|R"
        Voucher = New clsVoucherPrint(_frm, Columns, 827, 9)
        ' The voucher form's printer, unless the caller names one.
        Printer = _frm.cboPrinter.Text
        If _Printer <> "" Then Printer = _Printer
        Me.Text = "Windows [" & _PrintScheme & "] Print"
        ' The page shown in the window; Print makes its own for the printer.
        ppc.Document = Voucher.Document("")
    End Sub

    Public Sub Print()
        Voucher.Print(Printer)
    End Sub

    Public Sub PrintPreview()
        Voucher.PrintPreview(Printer)
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Print()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        PrintPreview()
    End Sub

    Private Sub frmSTDPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
