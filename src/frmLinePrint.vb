''' <summary>
''' Line (dot matrix) print of a voucher as 70 columns of text, read from the voucher form given
''' to LoadWindow and sent through clsLinePrinter. The window shows the text.
''' </summary>
Public Class frmLinePrint
    Private Printer As String = ""

    Public Sub LoadWindow(ByVal _frm As Object)
        txt.Lines = New clsVoucherPrint(_frm, "No||4|L;Item|INa|32|L;Qty|Qty,QtyOut,QtyIn|8|R;Rate|Rat,SRat,PRate|12|R;Amount|NetAmt|14|R", 827, 9).Text
        Printer = _frm.cboPrinter.Text
    End Sub

    Public Sub Print()
        Try
            Dim FileName As String = IO.Path.GetTempFileName
            IO.File.WriteAllLines(FileName, txt.Lines)
            Dim clp As New clsLinePrinter
            ' With no printer chosen on the voucher form, the default printer.
            clp.BillPrint(If(Printer <> "", Printer, New Printing.PrinterSettings().PrinterName), FileName)
            IO.File.Delete(FileName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Print()
    End Sub

    Private Sub frmLinePrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
