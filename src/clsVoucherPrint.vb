Imports System.Drawing
Imports System.Drawing.Printing
''' <summary>
''' A voucher laid out for print from its form: the header, the item lines of the grid and the
''' totals, as rows of cells at column stops counted in characters. The rows are drawn on printer
''' pages (Document) or written as plain text (Text).
''' </summary>
Public Class clsVoucherPrint
    ''' <summary>
    ''' Kind: "L", "C" or "R" one text across the width; "B" a left and a right text; "T" a total
    ''' (caption and amount, both at the right); "H" column headings; "I" an item line; "-" a rule.
    ''' </summary>
    Private Class Row
        Public Kind As String
        Public Cells() As String
        Public Bold As Boolean
    End Class

    Private frm As Object
    Private Rows As New List(Of Row)
    Private Titles() As String
    Private Widths() As Integer
    Private Rights() As Boolean
    Private Width As Integer
    Private PrintFont As Font
    Private PaperWidth As Integer
    Private RowNo As Integer

    ''' <summary>
    ''' Columns are "Heading|constants of the form, first one it has|width|R for right aligned",
    ''' separated by ";". Paper width and font size are for the Document.
    ''' </summary>
    Public Sub New(ByVal _frm As Object, ByVal Columns As String, ByVal _PaperWidth As Integer, ByVal FontSize As Single)
        frm = _frm
        PaperWidth = _PaperWidth
        PrintFont = New Font(FontFamily.GenericSansSerif, FontSize, FontStyle.Regular, GraphicsUnit.Point)
        Dim Cols() As String = Columns.Split(";"c)
        ReDim Titles(Cols.Length - 1), Widths(Cols.Length - 1), Rights(Cols.Length - 1)
        Dim Keys(Cols.Length - 1) As String
        For i As Integer = 0 To Cols.Length - 1
            Dim c() As String = Cols(i).Split("|"c)
            Titles(i) = c(0)
            Keys(i) = c(1)
            Widths(i) = Val(c(2))
            Rights(i) = c(3) = "R"
            Width += Widths(i)
        Next

        Add("C", True, GCompanyName)
        If GCompanyAddress <> "" Then Add("C", False, GCompanyAddress)
        If GCompanyGSTIN <> "" Then Add("C", False, "GSTIN : " & GCompanyGSTIN)
        Add("C", True, frm.VchType)
        Add("B", False, "No : " & Value("txtInvNo"), "Date : " & Format(frm.dtpDate.Value, "dd-MM-yyyy"))
        Add("B", False, "Party : " & Value("txtParty"), IIf(Value("cboMOP") = "", "", "MOP : " & Value("cboMOP")))
        If Value("txtAddress") <> "" Then Add("L", False, Value("txtAddress").Replace(vbCrLf, ", ").Replace(vbLf, ", "))
        If Value("txtPartyGSTIN") <> "" Then Add("L", False, "GSTIN : " & Value("txtPartyGSTIN"))
        Add("-", False)
        Add("H", True, Titles)
        Add("-", False)

        Dim ColNo(Keys.Length - 1) As Integer
        For i As Integer = 0 To Keys.Length - 1
            ColNo(i) = -1
            For Each k As String In Keys(i).Split(","c)
                Try
                    If k <> "" Then ColNo(i) = CallByName(frm, k, CallType.Get)
                    Exit For
                Catch ex As MissingMemberException
                End Try
            Next
        Next
        Dim NameCol As Integer = CallByName(frm, "INa", CallType.Get)
        Dim SlNo As Integer = 0
        For r As Integer = 1 To frm.grd.Rows - 1
            If frm.grd.Cell(r, NameCol).Text.Trim = "" Then Continue For
            SlNo += 1
            Dim Cells(Keys.Length - 1) As String
            For i As Integer = 0 To Keys.Length - 1
                If Keys(i) = "" Then
                    Cells(i) = SlNo.ToString
                ElseIf ColNo(i) >= 0 Then
                    Cells(i) = frm.grd.Cell(r, ColNo(i)).Text
                Else
                    Cells(i) = ""
                End If
            Next
            Add("I", False, Cells)
        Next
        Add("-", False)

        AddTotal("Gross Amount", "lblGrossAmt")
        AddTotal("Item Discount", "lblItemDiscount")
        AddTotal("Taxable Amount", "lblTaxableAmt")
        AddTotal("CGST", "lblCGSTAmt")
        AddTotal("SGST", "lblSGSTAmt")
        AddTotal("IGST", "lblIGSTAmt")
        AddTotal("Cess", "lblCessAmt")
        AddTotal("Other Expense", "txtOtherExpense")
        AddTotal("Discount", "txtDiscount")
        AddTotal("Round Off", "txtRoundOff")
        Add("T", True, "Total", Value("lblTotal"))
        Add("L", False, InWords(Val(Value("lblTotal"))))
        If Value("txtNarration") <> "" Then Add("L", False, Value("txtNarration"))
        Add("R", False, "Authorised Signatory")
    End Sub

    Private Sub Add(ByVal Kind As String, ByVal Bold As Boolean, ByVal ParamArray Cells() As String)
        Rows.Add(New Row With {.Kind = Kind, .Bold = Bold, .Cells = Cells})
    End Sub

    ''' <summary>
    ''' A total line for a label or text box of the form, left out when the form has none or it is 0.
    ''' </summary>
    Private Sub AddTotal(ByVal Caption As String, ByVal Name As String)
        If Val(Value(Name)) <> 0 Then Add("T", False, Caption, Value(Name))
    End Sub

    ''' <summary>
    ''' The text of a control of the form; "" when the form has no control of that name.
    ''' </summary>
    Private Function Value(ByVal Name As String) As String
        Try
            Return CallByName(frm, Name, CallType.Get).Text
        Catch ex As MissingMemberException
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The cells of a row placed in Width characters: (text, the character it starts at, or ends
    ''' at when right aligned, -1 when centred; right aligned).
    ''' </summary>
    Private Function Place(ByVal r As Row) As List(Of Tuple(Of String, Integer, Boolean))
        Dim p As New List(Of Tuple(Of String, Integer, Boolean))
        Select Case r.Kind
            Case "L" : p.Add(Tuple.Create(r.Cells(0), 0, False))
            Case "R" : p.Add(Tuple.Create(r.Cells(0), Width, True))
            Case "C" : p.Add(Tuple.Create(r.Cells(0), -1, False))
            Case "B"
                p.Add(Tuple.Create(r.Cells(0), 0, False))
                p.Add(Tuple.Create(r.Cells(1), Width, True))
            Case "T"
                p.Add(Tuple.Create(r.Cells(0) & " :", Width - 14, True))
                p.Add(Tuple.Create(r.Cells(1), Width, True))
            Case "H", "I"
                Dim x As Integer = 0
                For i As Integer = 0 To Widths.Length - 1
                    Dim t As String = r.Cells(i)
                    If t.Length > Widths(i) - 1 Then t = t.Substring(0, Math.Max(Widths(i) - 1, 0))
                    p.Add(Tuple.Create(t, If(Rights(i), x + Widths(i) - 1, x), Rights(i)))
                    x += Widths(i)
                Next
        End Select
        Return p
    End Function

    ''' <summary>
    ''' The voucher as lines of Width characters, for a line printer.
    ''' </summary>
    Public Function Text() As String()
        Dim Lines As New List(Of String)
        For Each r As Row In Rows
            If r.Kind = "-" Then
                Lines.Add(New String("-"c, Width))
                Continue For
            End If
            Dim l As New System.Text.StringBuilder(New String(" "c, Width))
            For Each c In Place(r)
                Dim t As String = c.Item1
                If t.Length > Width Then t = t.Substring(0, Width)
                Dim x As Integer = If(c.Item2 < 0, (Width - t.Length) \ 2, If(c.Item3, c.Item2 - t.Length, c.Item2))
                x = Math.Max(0, Math.Min(x, Width - t.Length))
                l.Remove(x, t.Length).Insert(x, t)
            Next
            Lines.Add(l.ToString.TrimEnd)
        Next
        Return Lines.ToArray
    End Function

    ''' <summary>
    ''' A print document on PrinterName ("" for the default printer). A4 pages, or a roll page as
    ''' long as the voucher when the paper is narrower than A4.
    ''' </summary>
    Public Function Document(ByVal PrinterName As String) As PrintDocument
        Dim Doc As New PrintDocument
        Doc.DocumentName = frm.VchType & " " & Value("txtInvNo")
        If PrinterName <> "" Then Doc.PrinterSettings.PrinterName = PrinterName
        Dim Margin As Integer = If(PaperWidth < 827, 10, 50)
        Dim Height As Integer = If(PaperWidth < 827, CInt(Rows.Count * LineHeight()) + 2 * Margin, 1169)
        Doc.DefaultPageSettings.PaperSize = New PaperSize("Voucher", PaperWidth, Height)
        Doc.DefaultPageSettings.Margins = New Margins(Margin, Margin, Margin, Margin)
        AddHandler Doc.BeginPrint, Sub(s, e) RowNo = 0
        AddHandler Doc.PrintPage, AddressOf PrintPage
        Return Doc
    End Function

    ''' <summary>
    ''' The height of a row in hundredths of an inch.
    ''' </summary>
    Private Function LineHeight() As Single
        Return PrintFont.GetHeight(100) * 1.2F
    End Function

    ''' <summary>
    ''' Draws the rows from RowNo that fit the page, in hundredths of an inch. Printer pages are
    ''' drawn in points scaled back, with the font enlarged to match: Mono places text in points
    ''' there whatever the unit. Text is drawn at a point, as Mono drops text given a rectangle.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim Doc As PrintDocument = sender
        Dim FontScale As Single = 1
        If Doc.PrintController Is Nothing OrElse Not Doc.PrintController.IsPreview Then
            g.PageUnit = GraphicsUnit.Point
            g.ScaleTransform(0.72F, 0.72F)
            FontScale = 1 / 0.72F
        End If
        Dim Left As Single = e.MarginBounds.Left
        Dim Right As Single = e.MarginBounds.Right
        Dim Y As Single = e.MarginBounds.Top
        Dim Unit As Single = (Right - Left) / Width
        Dim h As Single = LineHeight()
        Using Normal As New Font(PrintFont.FontFamily, PrintFont.SizeInPoints * FontScale, FontStyle.Regular, GraphicsUnit.Point),
              Bold As New Font(Normal, FontStyle.Bold)
            Do While RowNo < Rows.Count
                If Y + h > e.MarginBounds.Bottom Then Exit Do
                Dim r As Row = Rows(RowNo)
                If r.Kind = "-" Then
                    g.DrawLine(Pens.Black, Left, Y + h / 2, Right, Y + h / 2)
                Else
                    Dim f As Font = If(r.Bold, Bold, Normal)
                    For Each c In Place(r)
                        Dim w As Single = g.MeasureString(c.Item1, f).Width
                        Dim x As Single = If(c.Item2 < 0, (Left + Right - w) / 2, Left + c.Item2 * Unit - If(c.Item3, w, 0))
                        g.DrawString(c.Item1, f, Brushes.Black, x, Y)
                    Next
                End If
                Y += h
                RowNo += 1
            Loop
        End Using
        e.HasMorePages = RowNo < Rows.Count
    End Sub

    Public Sub Print(ByVal PrinterName As String)
        Try
            Using Doc As PrintDocument = Document(PrinterName)
                Doc.Print()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub PrintPreview(ByVal PrinterName As String)
        Try
            Using Doc As PrintDocument = Document(PrinterName), dlg As New PrintPreviewDialog
                dlg.Document = Doc
                dlg.Width = 1000
                dlg.Height = 700
                dlg.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
