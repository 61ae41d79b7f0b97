' Stand-in for the FlexCell grid control, written from this program's calls: printing, print
' preview and the PDF, Excel and CSV exports. Each writes the visible columns; the exports take
' row 0 when exportFixedRow is set and column 0 when exportFixedCol is set.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports SS = NPOI.SS.UserModel

Partial Public Class Grid
    Private mPrintRow As Integer

    Public Sub Print()
        Try
            Using doc As PrintDocument = NewDocument()
                doc.Print()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub PrintPreview()
        Try
            Using doc As PrintDocument = NewDocument(), dlg As New PrintPreviewDialog
                dlg.Document = doc
                dlg.WindowState = FormWindowState.Maximized
                dlg.ShowDialog(FindForm())
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Function NewDocument() As PrintDocument
        Dim doc As New PrintDocument
        Dim form As Form = FindForm()
        doc.DocumentName = If(form IsNot Nothing, form.Text, Name)
        AddHandler doc.BeginPrint, Sub(s, e) mPrintRow = 1
        AddHandler doc.PrintPage,
            Sub(s, e) e.HasMorePages = DrawPage(e.Graphics, e.MarginBounds, doc.PrintController Is Nothing OrElse Not doc.PrintController.IsPreview)
        Return doc
    End Function

    Private Function OutputCols(withFixedCol As Boolean) As List(Of Integer)
        Dim list As New List(Of Integer)
        For c As Integer = If(withFixedCol, 0, 1) To Cols - 1
            If ColWidth(c) > 0 OrElse (c = 0 AndAlso withFixedCol) Then list.Add(c)
        Next
        Return list
    End Function

    ''' <summary>Draws the titles (first page only), the header row and the rows from mPrintRow
    ''' that fit in bounds (hundredths of an inch), shrunk to the page width; True while rows are left.</summary>
    Private Function DrawPage(g As Graphics, bounds As Rectangle, toPrinter As Boolean) As Boolean
        Dim cols As List(Of Integer) = OutputCols(False)
        Dim total As Integer = 0
        For Each c In cols
            total += ColWidth(c)
        Next
        Dim scale As Single = If(total > bounds.Width, CSng(bounds.Width / total), 1.0F)
        Dim state As Drawing2D.GraphicsState = g.Save()
        Dim fontScale As Single = 1
        If toPrinter AndAlso g.PageUnit = GraphicsUnit.Display Then
            ' Printer pages: Mono places text in points whatever the unit, so the page is drawn in
            ' points, scaled back to hundredths of an inch, with the fonts enlarged to match.
            g.PageUnit = GraphicsUnit.Point
            g.ScaleTransform(0.72F, 0.72F)
            fontScale = 1 / 0.72F
        End If
        g.TranslateTransform(bounds.Left, bounds.Top)
        g.ScaleTransform(scale, scale)
        Dim height As Single = bounds.Height / scale
        Dim y As Single = 0
        If mPrintRow = 1 Then
            For Each t In mTitles.List
                If Not t.Visible Then Continue For
                y += t.Offset
                Using b As New SolidBrush(t.Color), f As New Font(If(t.Font, DefaultFont).FontFamily, If(t.Font, DefaultFont).SizeInPoints * fontScale, If(t.Font, DefaultFont).Style, GraphicsUnit.Point)
                    Dim h As Single = f.GetHeight(g)
                    PrintText(g, t.Text, f, b, New RectangleF(0, y, Math.Max(total, bounds.Width / scale), h),
                              If(t.Alignment = HorizontalAlignment.Center, StringAlignment.Center,
                                 If(t.Alignment = HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near)))
                    y += h
                End Using
            Next
            If y > 0 Then y += 10
        End If
        Dim rowH As Single = mRowHeight
        Using font As New Font(DefaultFont.FontFamily, DefaultFont.SizeInPoints * fontScale, DefaultFont.Style, GraphicsUnit.Point),
              bold As New Font(font, FontStyle.Bold), pen As New Pen(Color.Black, 1 / scale)
            Dim r As Integer = 0
            Do
                Dim x As Single = 0
                For Each c In cols
                    Dim rect As New RectangleF(x, y, ColWidth(c), rowH)
                    If r = 0 Then g.FillRectangle(Brushes.Gainsboro, rect)
                    g.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height)
                    PrintText(g, mCells(r)(c).Text, If(r = 0, bold, font), Brushes.Black, RectangleF.Inflate(rect, -2, 0),
                              If(r = 0, StringAlignment.Center, If(IsRight(mColumns(c).Alignment), StringAlignment.Far, StringAlignment.Near)))
                    x += ColWidth(c)
                Next
                y += rowH
                r = If(r = 0, mPrintRow, r + 1)
            Loop While r < Rows AndAlso y + rowH <= height
            mPrintRow = r
        End Using
        g.Restore(state)
        Return mPrintRow < Rows
    End Function

    ''' <summary>Draws text at a point, cut to the width: Mono's printer graphics drop text drawn
    ''' into a layout rectangle, with a StringFormat alignment or under a clip.</summary>
    Private Shared Sub PrintText(g As Graphics, text As String, font As Font, brush As Brush, rect As RectangleF, align As StringAlignment)
        Dim size As SizeF = g.MeasureString(text, font)
        While text.Length > 0 AndAlso size.Width > rect.Width
            text = text.Substring(0, text.Length - 1)
            size = g.MeasureString(text, font)
        End While
        Dim x As Single = If(align = StringAlignment.Far, rect.Right - size.Width, If(align = StringAlignment.Center, rect.X + (rect.Width - size.Width) / 2, rect.X))
        g.DrawString(text, font, brush, x, rect.Y + (rect.Height - size.Height) / 2)
    End Sub

    ''' <summary>Writes the printed pages as images into a PDF file.</summary>
    Public Sub ExportToPDF(fileName As String)
        Dim pages As New List(Of Byte())
        Const pageW As Integer = 827, pageH As Integer = 1169, zoom As Integer = 2
        mPrintRow = 1
        Do
            Using bmp As New Bitmap(pageW * zoom, pageH * zoom), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
                g.Clear(Color.White)
                g.ScaleTransform(zoom, zoom)
                Dim more As Boolean = DrawPage(g, New Rectangle(60, 60, pageW - 120, pageH - 120), False)
                bmp.Save(ms, Imaging.ImageFormat.Jpeg)
                pages.Add(ms.ToArray())
                If Not more Then Exit Do
            End Using
        Loop
        Using fs As New FileStream(fileName, FileMode.Create)
            Dim offsets As New List(Of Long)
            Dim put = Sub(text As String)
                          Dim b As Byte() = Encoding.ASCII.GetBytes(text)
                          fs.Write(b, 0, b.Length)
                      End Sub
            Dim startObj = Sub(n As Integer)
                               offsets.Add(fs.Position)
                               put(n & " 0 obj" & vbLf)
                           End Sub
            put("%PDF-1.4" & vbLf)
            Dim kids As New StringBuilder
            For i As Integer = 0 To pages.Count - 1
                kids.Append(3 + i * 3 & " 0 R ")
            Next
            startObj(1) : put("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
            startObj(2) : put("<< /Type /Pages /Kids [" & kids.ToString() & "] /Count " & pages.Count & " >>" & vbLf & "endobj" & vbLf)
            For i As Integer = 0 To pages.Count - 1
                Dim n As Integer = 3 + i * 3
                Dim pageSize As String = (pageW * 72 \ 100) & " " & (pageH * 72 \ 100)
                Dim content As String = "q " & pageSize.Replace(" ", " 0 0 ") & " 0 0 cm /Im0 Do Q"
                startObj(n)
                put("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & pageSize & "] /Resources << /XObject << /Im0 " & n + 1 &
                    " 0 R >> >> /Contents " & n + 2 & " 0 R >>" & vbLf & "endobj" & vbLf)
                startObj(n + 1)
                put("<< /Type /XObject /Subtype /Image /Width " & pageW * zoom & " /Height " & pageH * zoom &
                    " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & pages(i).Length & " >>" & vbLf & "stream" & vbLf)
                fs.Write(pages(i), 0, pages(i).Length)
                put(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                startObj(n + 2)
                put("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream" & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = fs.Position
            put("xref" & vbLf & "0 " & offsets.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                put(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            put("trailer" & vbLf & "<< /Size " & offsets.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        End Using
    End Sub

    ''' <summary>Writes an Excel 97-2003 workbook (.xlsx when the name says so): the report titles,
    ''' then the rows. Whole and decimal numbers are written as numbers, other text as text.</summary>
    Public Sub ExportToExcel(fileName As String, exportFixedRow As Boolean, exportFixedCol As Boolean)
        Dim book As SS.IWorkbook
        If fileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
            book = New NPOI.XSSF.UserModel.XSSFWorkbook()
        Else
            book = New NPOI.HSSF.UserModel.HSSFWorkbook()
        End If
        Dim sheet As SS.ISheet = book.CreateSheet("Sheet1")
        Dim cols As List(Of Integer) = OutputCols(exportFixedCol)
        Dim number As New Regex("^-?(0|[1-9][0-9]{0,14})(\.([0-9]{1,10}))?$")
        Dim styles As New Dictionary(Of Integer, SS.ICellStyle)
        Dim headStyle As SS.ICellStyle = book.CreateCellStyle()
        Dim headFont As SS.IFont = book.CreateFont()
        headFont.IsBold = True
        headStyle.SetFont(headFont)
        Dim n As Integer = 0
        For Each t In mTitles.List
            If Not t.Visible Then Continue For
            Dim style As SS.ICellStyle = book.CreateCellStyle()
            Dim f As SS.IFont = book.CreateFont()
            If t.Font IsNot Nothing Then
                f.FontName = t.Font.Name
                f.FontHeightInPoints = t.Font.SizeInPoints
                f.IsBold = t.Font.Bold
            End If
            style.SetFont(f)
            style.Alignment = If(t.Alignment = HorizontalAlignment.Center, SS.HorizontalAlignment.Center,
                                 If(t.Alignment = HorizontalAlignment.Right, SS.HorizontalAlignment.Right, SS.HorizontalAlignment.Left))
            Dim row As SS.IRow = sheet.CreateRow(n)
            row.HeightInPoints = CSng(f.FontHeightInPoints * 1.5)
            Dim cell As SS.ICell = row.CreateCell(0)
            cell.SetCellValue(t.Text)
            cell.CellStyle = style
            If cols.Count > 1 Then sheet.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(n, n, 0, cols.Count - 1))
            n += 1
        Next
        For r As Integer = If(exportFixedRow, 0, 1) To Rows - 1
            Dim row As SS.IRow = sheet.CreateRow(n)
            For i As Integer = 0 To cols.Count - 1
                Dim text As String = mCells(r)(cols(i)).Text
                If text = "" Then Continue For
                Dim cell As SS.ICell = row.CreateCell(i)
                Dim m As Match = number.Match(text)
                If r = 0 Then
                    cell.SetCellValue(text)
                    cell.CellStyle = headStyle
                ElseIf m.Success Then
                    Dim places As Integer = m.Groups(3).Length
                    If Not styles.ContainsKey(places) Then
                        styles(places) = book.CreateCellStyle()
                        styles(places).DataFormat = book.CreateDataFormat().GetFormat(If(places = 0, "0", "0." & New String("0"c, places)))
                    End If
                    cell.SetCellValue(Double.Parse(text, Globalization.CultureInfo.InvariantCulture))
                    cell.CellStyle = styles(places)
                Else
                    cell.SetCellValue(text)
                End If
            Next
            n += 1
        Next
        For i As Integer = 0 To cols.Count - 1
            sheet.SetColumnWidth(i, Math.Min(255 * 256, Math.Max(ColWidth(cols(i)), 20) * 256 \ 7))
        Next
        Using fs As New FileStream(fileName, FileMode.Create)
            book.Write(fs)
        End Using
    End Sub

    Public Sub ExportToCSV(fileName As String, exportFixedRow As Boolean, exportFixedCol As Boolean)
        Dim cols As List(Of Integer) = OutputCols(exportFixedCol)
        Dim sb As New StringBuilder
        For r As Integer = If(exportFixedRow, 0, 1) To Rows - 1
            Dim fields As New List(Of String)
            For Each c In cols
                Dim text As String = mCells(r)(c).Text
                If text.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then text = """" & text.Replace("""", """""") & """"
                fields.Add(text)
            Next
            sb.Append(String.Join(",", fields)).Append(vbCrLf)
        Next
        File.WriteAllText(fileName, sb.ToString(), New UTF8Encoding(False))
    End Sub
End Class
