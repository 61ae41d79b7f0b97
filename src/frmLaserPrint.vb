''' <summary>
''' A4 laser print of a voucher with its GST split, read from the voucher form given to LoadWindow.
''' The window shows the page and prints it.
''' </summary>
Public Class frmLaserPrint
    Private Voucher As clsVoucherPrint
    Private Printer As String = ""

    Public Sub LoadWindow(ByVal _frm As Object, ByVal _PrintScheme As String, ByVal _Printer As String)
        Voucher = New clsVoucherPrint(_frm, "No||4|L;Item|INa|26|L;HSN|HSN|9|L;Qty|Qty,QtyOut,QtyIn|7|R;Rate|Rat,SRat,PRate|9|R;Taxable|txbl|10|R;CGST|CAmt|8|R;SGST|SAmt|8|R;IGST|IAmt|8|R;Amount|NetAmt|11|R", 827, 8)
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

    Private Sub frmLaserPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
