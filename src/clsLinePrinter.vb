Imports System.Drawing
Imports System.Drawing.Printing
''' <summary>
''' Prints a text file line by line on the named printer (barcode labels).
''' </summary>
Public Class clsLinePrinter
    ''' <summary>
    ''' Lines and LineNo are shared between BillPrint and the PrintPage handler: the file is read
    ''' once, and LineNo carries the next line to print from one page to the next.
    ''' </summary>
    Private Lines() As String
    Private LineNo As Integer
    Private PrintFont As Font

    Public Sub BillPrint(ByVal PrinterName As String, ByVal FilePath As String)
        Try
            Lines = System.IO.File.ReadAllLines(FilePath)
            LineNo = 0
            Using pd As New PrintDocument, fnt As New Font(FontFamily.GenericMonospace, 10)
                PrintFont = fnt
                Dim Found As Boolean = False
                For Each p As String In PrinterSettings.InstalledPrinters
                    If p = PrinterName Then Found = True
                Next
                ' An unknown name stops before printing instead of falling back to another
                ' printer.
                If Not Found Then
                    MsgBox("Printer not found : " & PrinterName, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                pd.PrinterSettings.PrinterName = PrinterName
                pd.DefaultPageSettings.Margins = New Margins(10, 10, 10, 10)
                AddHandler pd.PrintPage, AddressOf PrintPage
                pd.Print()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Lines are placed in points; the margins come in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Margins come in hundredths of an inch, and an inch is 72 points, so each one is scaled
        ' by 0.72; a margin of 10 becomes 7.2 points.
        Dim x As Single = e.MarginBounds.Left * 0.72F
        Dim top As Single = e.MarginBounds.Top * 0.72F
        Dim bottom As Single = e.MarginBounds.Bottom * 0.72F
        Dim y As Single = top
        Dim h As Single = PrintFont.GetHeight(e.Graphics)
        Do While LineNo < Lines.Length
            ' The y > top test lets at least one line onto every page, so a line taller than the
            ' page cannot leave HasMorePages true with nothing printed.
            If y > top AndAlso y + h > bottom Then Exit Do
            e.Graphics.DrawString(Lines(LineNo), PrintFont, Brushes.Black, x, y)
            y += h
            LineNo += 1
        Loop
        ' True makes the print system call this handler again for a new page, starting from the
        ' saved LineNo.
        e.HasMorePages = LineNo < Lines.Length
    End Sub
End Class
