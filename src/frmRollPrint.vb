''' <summary>
''' Thermal roll print of a voucher, read from the voucher form given to LoadWindow. The window
''' shows the page and prints it.
''' </summary>
Public Class frmRollPrint
    Private Voucher As clsVoucherPrint
    Private Printer As String = ""

    Public Sub LoadWindow(ByVal _frm As Object, ByVal _PrintScheme As String, ByVal _Printer As String)
        ' A 3 inch roll.
        Voucher = New clsVoucherPrint(_frm, "Item|INa|17|L;Qty|Qty,QtyOut,QtyIn|6|R;Rate|Rat,SRat,PRate|8|R;Amount|NetAmt|9|R", 300, 7)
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

    Private Sub frmRollPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
