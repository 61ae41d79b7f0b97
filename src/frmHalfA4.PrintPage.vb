' Renders one page of a bill-style printout each time the PrintPage event fires. Header and footer
' labels and boxes are copied from the design panel pl at their on-screen positions, but only
' where a matching node under the Header or Footer branch of tv is checked. Column headings,
' widths, visibility and alignment come from the layout grid dgv. Row values come from frm.grd and
' totals from labels on frm. The fields LineCount, Lines, Y and PageNo live outside the handler
' and carry over between calls: a page that fills up sets HasMorePages and returns, and the next
' call redraws the header and continues from LineCount.
Imports System.Data.SqlClient
Imports DBase.clsDBCommand
Imports DBase.clsCompress
Imports System.Drawing.Printing
Imports System.Management
Partial Public Class frmHalfA4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the header, the column headings and as many item rows as fit above the footer band.
    ''' Only on the page where the rows run out does it also draw the totals row, the closing rules
    ''' and the footer. All coordinates are absolute page units measured from the page's top-left
    ''' corner. The heights typed into txtHeaderHeight and txtFooterHeight and the panel control
    ''' locations are used unchanged as page positions.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' The pen and BrushBlack are disposed on both exits: the page-break return inside the row
        ' loop and the end of the method.
        Dim Pen As Pen = New Pen(Brushes.Black)
        ' PageNo is a form field that is raised once per call, so it counts the pages rendered
        ' across successive calls of one job.
        PageNo = PageNo + 1
        ' Frames the margin area on every page; the column rules drawn later start at its left
        ' edge.
        e.Graphics.DrawRectangle(Pen, e.MarginBounds)
        ' gap is the spacing in page units added around rules and between text lines. One item
        ' line takes font.Height + gap, which is the line pitch used by the page-break test.
        Dim gap As Integer = 5
        Dim BrushBlack As SolidBrush = New SolidBrush(Color.Black)
        Dim font As Font
        Dim point As Point
        Dim RowX As Integer = 0
        Dim PrevRowY As Integer
        Dim Col As Integer
        Dim gt As TreeNodeCollection
        Dim Footer As Integer
        Dim obj As Control
        Dim HeaderChecked As Boolean
        Dim node As TreeNode
        Dim ImageChecked As Boolean
        Dim ShowNode As Boolean
        Dim FooterImageChecked As Boolean

        ' Header pass. Only Labels with TabIndex 0 count as header text. PictureBoxes are filtered
        ' only by their node in the Header branch.
        For Each obj In pl.Controls
            If TypeOf obj Is Label Then
                If obj.TabIndex = 0 Then
                    ' The checked state is taken from the Header child whose Name equals the
                    ' control's Name; if several children match, the last one wins.
                    For Each node In tv.Nodes("Header").Nodes
                        If obj.Name = node.Name Then
                            HeaderChecked = node.Checked
                        End If
                    Next
                    If HeaderChecked Then
                        point = obj.Location
                        Dim point1 As Point = New Point(point.X, point.Y)
                        ' A new Font keeps the label's family and size but only its bold flag, so
                        ' italic or underline on the panel label is not printed. The regular font
                        ' is disposed before the bold one replaces it, and whichever is used is
                        ' disposed right after drawing.
                        font = New Font(obj.Font.Name, obj.Font.Size, FontStyle.Regular)
                        If obj.Font.Bold Then
                            font.Dispose()
                            font = New Font(obj.Font.Name, obj.Font.Size, FontStyle.Bold)
                        End If
                        ' The label's panel location is drawn as-is, so the panel layout maps
                        ' one-to-one onto page coordinates.
                        e.Graphics.DrawString(obj.Text, font, BrushBlack, point1)
                        font.Dispose()
                    End If
                End If
            End If
            If TypeOf obj Is PictureBox Then
                For Each node In tv.Nodes("Header").Nodes
                    If obj.Name = node.Name Then
                        ImageChecked = node.Checked
                    End If
                Next
                If ImageChecked Then
                    If obj.Name = "CompanyLogo" Then
                        ' The logo comes from CompanyLogo's BackgroundImage, stretched to the
                        ' control's width and height; nothing is drawn when no image is set.
                        If CompanyLogo.BackgroundImage IsNot Nothing Then
                            e.Graphics.DrawImage(CompanyLogo.BackgroundImage, CompanyLogo.Location.X, CompanyLogo.Location.Y, CompanyLogo.Width, CompanyLogo.Height)
                        End If
                    ElseIf obj.Name = "Box1" Or obj.Name = "Box2" Or obj.Name = "Box3" Or obj.Name = "Box4" Then
                        ' Box1 to Box4 print only as outline rectangles of the control's bounds.
                        e.Graphics.DrawRectangle(Pens.Black, obj.Location.X, obj.Location.Y, obj.Width, obj.Height)
                    End If
                End If
            End If
        Next
        ' The body starts at the header height, an absolute Y from the page top rather than from
        ' the top margin. Text that is not a whole number makes Convert.ToInt32 throw
        ' FormatException out of the handler.
        Y = Convert.ToInt32(txtHeaderHeight.Text)
        ' The rule spans the margin width only, even if the header labels extend past it.
        e.Graphics.DrawLine(Pen, e.MarginBounds.Left, Y, e.MarginBounds.Right, Y)
        ' PrevRowY marks the top rule of the body. Both the page-break estimate and the vertical
        ' column rules are measured from it.
        PrevRowY = Y
        Y = Y + gap
        'Code for Printing Column header
        Dim X As Integer = e.MarginBounds.Left
        ' X walks the heading row and RowX the data rows. Both start at the left margin and grow
        ' by each visible column's width, so a column's left edge is the sum of the widths of the
        ' visible columns before it.
        RowX = e.MarginBounds.Left
        ' One font, the grid's default cell font in regular style, serves headings, rows and
        ' totals, and its Height sets the line pitch. It is released only at the page-break return
        ' or just before the footer pass.
        font = New Font(dgv.DefaultCellStyle.Font.Name, dgv.DefaultCellStyle.Font.Size, FontStyle.Regular)
        Dim ReduceQtoToChar As Integer = Convert.ToInt32(UD.Value)
        ' Item names longer than this many characters are split across two lines in the ItemName
        ' branch below.
        Dim ItemNameWrap As Integer = Convert.ToInt32(txtItemChar.Text)
        Col = 0
        ' Example of heading placement: with a left margin of 50 and visible columns 40 and 200
        ' wide, the second heading's cell spans X 90 to 290.
        While Col < dgv.ColumnCount
            If dgv.Columns(Col).Visible Then
                Dim Clabel As String = dgv.Columns(Col).HeaderText
                Dim size As SizeF = e.Graphics.MeasureString(Clabel, font)
                Dim Txt_Position As String = "Left"
                Dim LeftX As Integer = 0
                Dim RightX As Integer = 0
                ' Alignment is read from the header cell style. MiddleLeft, MiddleCenter and
                ' MiddleRight map to Left, Center and Right, and any other value falls back to
                ' Left. The same mapping is repeated for data cells and for totals.
                If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                    Txt_Position = "Left"
                End If
                If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                    Txt_Position = "Center"
                End If
                If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                    Txt_Position = "Right"
                End If
                LeftX = X
                RightX = X + dgv.Columns(Col).Width
                ' A heading is drawn only if its measured text, starting at the column's left
                ' edge, ends within the right margin. X still advances for a skipped heading, so
                ' later columns keep their positions.
                If e.MarginBounds.Right >= X + size.Width Then
                    If Txt_Position = "Right" Then
                        size = e.Graphics.MeasureString(Clabel, font)
                        ' Right alignment puts the measured end of the text on the column's right
                        ' edge. For example, RightX 290 and a label 60 wide give x = 230; the
                        ' Single result is converted to Integer for the Point.
                        point = New Point((RightX - size.Width), Y)
                        e.Graphics.DrawString(Clabel, font, Brushes.Black, point)
                    ElseIf Txt_Position = "Center" Then
                        ' Centred text uses a rectangle one font line tall spanning the column,
                        ' centred on both axes.
                        Dim Center As New RectangleF(LeftX, Y, RightX - LeftX, font.Height)
                        Dim sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        e.Graphics.DrawString(Clabel, font, Brushes.Black, Center, sf)
                    Else
                        ' Left alignment draws from the column's left edge with no inner padding.
                        point = New Point(LeftX, Y)
                        e.Graphics.DrawString(Clabel, font, Brushes.Black, point)
                    End If
                End If
                X = X + dgv.Columns(Col).Width
            End If
            ' Interlocked.Increment raises Col by one and the Math.Max result is discarded, so
            ' this line acts as Col += 1 for the While loop.
            Math.Max(System.Threading.Interlocked.Increment(Col), Col - 1)
        End While
        ' Y moves below the headings, then a rule is drawn with gap above and below it, so the
        ' first item line starts at heading Y + font.Height + 2 × gap.
        Y = Y + font.Height
        Y = Y + gap
        e.Graphics.DrawLine(Pen, e.MarginBounds.Left, Y, e.MarginBounds.Right, Y)
        Y = Y + gap
        Dim Height As Integer = Y
        ' Each pass prints one grid row. LineCount is a field that persists between pages and is
        ' raised before the row is read, so the row printed is the one after the count at entry.
        ' The loop stops once LineCount reaches frm.grd.Rows - 2. Example: with 6 rows and a count
        ' of 0, rows 1 through 4 are printed.
        While LineCount < frm.grd.Rows - 2
            ' Lines counts text lines printed on the current page, including the extra lines from
            ' wrapped names and serial numbers. It drives the page-break test below.
            Lines += 1
            LineCount += 1
            RowX = e.MarginBounds.Left
            ' RowY is a column index here, not a coordinate. Each visible column's value is drawn
            ' at the current Y, and RowX then advances by the column width. A visible column whose
            ' Name matches none of the branches below leaves a blank cell.
            For RowY = 0 To dgv.ColumnCount - 1 Step 1
                If dgv.Columns(RowY).Visible Then
                    Dim LeftX As Integer = 0
                    Dim RightX As Integer = 0
                    Dim Txt_Position As String = "Left"
                    Dim size As SizeF
                    ' Data cells follow the heading's alignment, not the grid's cell style.
                    If dgv.Columns(RowY).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                        Txt_Position = "Left"
                    End If
                    If dgv.Columns(RowY).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                        Txt_Position = "Center"
                    End If
                    If dgv.Columns(RowY).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        Txt_Position = "Right"
                    End If
                    LeftX = RowX
                    RightX = RowX + dgv.Columns(RowY).Width
                    ' The rectangle and StringFormat are built once per column from the Y at this
                    ' moment, so later changes to Y inside the ItemName branch do not move this
                    ' rectangle.
                    Dim Center As New RectangleF(LeftX, Y, RightX - LeftX, font.Height)
                    Dim sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    If dgv.Columns(RowY).Name = "SlNo" Then
                        point = New Point(LeftX, Y)
                        ' Prints the running row counter with a leading space, padded to at least
                        ' two digits: 7 gives " 07" and 123 gives " 123". Because LineCount is not
                        ' reset per page, numbering continues across pages.
                        e.Graphics.DrawString(" " & LineCount.ToString("00"), font, Brushes.Black, point)
                    End If
                    If dgv.Columns(RowY).Name = "ItemName" Then
                        ' Each column reads its text from frm.grd at the current row, using the
                        ' column index held in the matching field on frm.
                        Dim ItemName As String = frm.grd.Cell(LineCount, frm.INa).Text
                        Dim str1, str2 As String
                        ' The name is split at ItemNameWrap characters into a first line and the
                        ' whole remainder, and the remainder is never split again. Example: with a
                        ' limit of 10, a 23-character name prints 10 characters, then 13
                        ' characters on the next line.
                        If ItemName.Length > ItemNameWrap Then
                            str1 = ItemName.Substring(0, ItemNameWrap)
                            str2 = ItemName.Substring(ItemNameWrap)
                            If Txt_Position = "Right" Then
                                size = e.Graphics.MeasureString(str1, font)
                                point = New Point((RightX - size.Width), Y)
                                e.Graphics.DrawString(str1, font, Brushes.Black, point)
                            ElseIf Txt_Position = "Center" Then
                                e.Graphics.DrawString(str1, font, Brushes.Black, Center, sf)
                            Else
                                point = New Point(LeftX, Y)
                                e.Graphics.DrawString(str1, font, Brushes.Black, point)
                            End If
                            ' Y moves down one line pitch and Lines counts the extra line. Every
                            ' column to the right of ItemName in this row is then drawn at the
                            ' lowered Y.
                            Y = Y + font.Height + gap
                            Lines += 1
                            If Txt_Position = "Right" Then
                                size = e.Graphics.MeasureString(str2, font)
                                point = New Point((RightX - size.Width), Y)
                                e.Graphics.DrawString(str2, font, Brushes.Black, point)
                            ElseIf Txt_Position = "Center" Then
                                e.Graphics.DrawString(str2, font, Brushes.Black, Center, sf)
                            Else
                                point = New Point(LeftX, Y)
                                e.Graphics.DrawString(str2, font, Brushes.Black, point)
                            End If
                        Else
                            If Txt_Position = "Right" Then
                                size = e.Graphics.MeasureString(ItemName, font)
                                point = New Point((RightX - size.Width), Y)
                                e.Graphics.DrawString(ItemName, font, Brushes.Black, point)
                            ElseIf Txt_Position = "Center" Then
                                e.Graphics.DrawString(ItemName, font, Brushes.Black, Center, sf)
                            Else
                                point = New Point(LeftX, Y)
                                e.Graphics.DrawString(ItemName, font, Brushes.Black, point)
                            End If
                        End If
                        ' The serial number is added under the item name only when the option box
                        ' is ticked, GSerialNo is set and the serial is not blank after trimming.
                        ' It adds another line pitch to Y and another count to Lines, just as a
                        ' wrapped name does.
                        If chkSerialNoASDescription.Checked Then
                            Dim SerialNo As String = frm.grd.Cell(LineCount, frm.SNr).Text
                            If GSerialNo And SerialNo.Trim <> "" Then
                                Y = Y + font.Height + gap
                                Lines += 1
                                If Txt_Position = "Right" Then
                                    size = e.Graphics.MeasureString(SerialNo, font)
                                    point = New Point((RightX - size.Width), Y)
                                    e.Graphics.DrawString(SerialNo, font, Brushes.Black, point)
                                ElseIf Txt_Position = "Center" Then
                                    e.Graphics.DrawString(SerialNo, font, Brushes.Black, Center, sf)
                                Else
                                    point = New Point(LeftX, Y)
                                    e.Graphics.DrawString(SerialNo, font, Brushes.Black, point)
                                End If
                            End If
                        End If
                    End If
                    ' A separate SerialNo column prints the same grid cell in its own column at
                    ' the current Y, independent of the option above.
                    If dgv.Columns(RowY).Name = "SerialNo" Then
                        Dim SerialNo As String = frm.grd.Cell(LineCount, frm.SNr).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(SerialNo, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(SerialNo, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(SerialNo, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(SerialNo, font, Brushes.Black, point)
                        End If
                    End If
                    'Code for Printing InvoiceData
                    If dgv.Columns(RowY).Name = "HSNCode" Then
                        Dim HSNCode As String = frm.grd.Cell(LineCount, frm.HSN).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(HSNCode, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(HSNCode, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(HSNCode, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(HSNCode, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "Qty" Then
                        ' The grid column name and the index field on frm do not always share a
                        ' name (Rate uses Rat, Amount uses Amt, GrossAmt uses groAmt), so adding a
                        ' column needs both a column in dgv and a branch like this.
                        Dim Qty As String = frm.grd.Cell(LineCount, frm.Qty).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(Qty, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(Qty, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(Qty, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(Qty, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "Free" Then
                        Dim Free As String = frm.grd.Cell(LineCount, frm.Free).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(Free, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(Free, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(Free, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(Free, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "Rate" Then
                        Dim Rate As String = frm.grd.Cell(LineCount, frm.Rat).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(Rate, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(Rate, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(Rate, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(Rate, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "MRP" Then
                        Dim MRP As String = frm.grd.Cell(LineCount, frm.MRP).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(MRP, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(MRP, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(MRP, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(MRP, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "GrossAmt" Then
                        Dim GrossAmt As String = frm.grd.Cell(LineCount, frm.groAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(GrossAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(GrossAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(GrossAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(GrossAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "DisPer" Then
                        Dim DisPer As String = frm.grd.Cell(LineCount, frm.DisPer).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(DisPer, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(DisPer, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(DisPer, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(DisPer, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "DisAmt" Then
                        Dim DisAmt As String = frm.grd.Cell(LineCount, frm.DisAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(DisAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(DisAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(DisAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(DisAmt, font, Brushes.Black, point)
                        End If
                    End If
                    'Code for Printing Note
                    If dgv.Columns(RowY).Name = "Description" Then
                        Dim Description As String = frm.grd.Cell(LineCount, frm.Des).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(Description, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(Description, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(Description, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(Description, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "Amount" Then
                        Dim Amount As String = frm.grd.Cell(LineCount, frm.Amt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(Amount, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(Amount, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(Amount, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(Amount, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "TaxableAmt" Then
                        Dim TaxableAmt As String = frm.grd.Cell(LineCount, frm.txbl).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(TaxableAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(TaxableAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(TaxableAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(TaxableAmt, font, Brushes.Black, point)
                        End If
                    End If
                    ' The layout column is named NonTaxable, not NonTaxableAmt; the totals section
                    ' relies on this name when it looks the column up.
                    If dgv.Columns(RowY).Name = "NonTaxable" Then
                        Dim NtaxableAmt As String = frm.grd.Cell(LineCount, frm.Ntxbl).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(NtaxableAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(NtaxableAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(NtaxableAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(NtaxableAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "CGSTPer" Then
                        Dim CGSTPer As String = frm.grd.Cell(LineCount, frm.CPer).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(CGSTPer, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(CGSTPer, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(CGSTPer, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(CGSTPer, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "CGSTAmt" Then
                        Dim CGSTAmt As String = frm.grd.Cell(LineCount, frm.CAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(CGSTAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(CGSTAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(CGSTAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(CGSTAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "SGSTPer" Then
                        Dim SGSTPer As String = frm.grd.Cell(LineCount, frm.SPer).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(SGSTPer, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(SGSTPer, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(SGSTPer, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(SGSTPer, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "SGSTAmt" Then
                        Dim SGSTAmt As String = frm.grd.Cell(LineCount, frm.SAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(SGSTAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(SGSTAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(SGSTAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(SGSTAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "IGSTPer" Then
                        Dim IGSTPer As String = frm.grd.Cell(LineCount, frm.IPer).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(IGSTPer, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(IGSTPer, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(IGSTPer, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(IGSTPer, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "IGSTAmt" Then
                        Dim IGSTAmt As String = frm.grd.Cell(LineCount, frm.IAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(IGSTAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(IGSTAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(IGSTAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(IGSTAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "CessPer" Then
                        Dim CessPer As String = frm.grd.Cell(LineCount, frm.CSPer).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(CessPer, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(CessPer, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(CessPer, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(CessPer, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "CessAmt" Then
                        Dim CessAmt As String = frm.grd.Cell(LineCount, frm.CSAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(CessAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(CessAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(CessAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(CessAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "TaxAmt" Then
                        Dim TaxAmt As String = frm.grd.Cell(LineCount, frm.TaxAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(TaxAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(TaxAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(TaxAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(TaxAmt, font, Brushes.Black, point)
                        End If
                    End If
                    If dgv.Columns(RowY).Name = "NetAmt" Then
                        Dim NetAmt As String = frm.grd.Cell(LineCount, frm.NetAmt).Text
                        If Txt_Position = "Right" Then
                            size = e.Graphics.MeasureString(NetAmt, font)
                            point = New Point((RightX - size.Width), Y)
                            e.Graphics.DrawString(NetAmt, font, Brushes.Black, point)
                        ElseIf Txt_Position = "Center" Then
                            e.Graphics.DrawString(NetAmt, font, Brushes.Black, Center, sf)
                        Else
                            point = New Point(LeftX, Y)
                            e.Graphics.DrawString(NetAmt, font, Brushes.Black, point)
                        End If
                    End If
                    ' RowX advances only for visible columns, so hidden columns take no space on
                    ' the page.
                    RowX = RowX + dgv.Columns(RowY).Width
                End If
            Next
            ' Moves Y to the next row after all columns are drawn. If the name wrapped, this step
            ' comes on top of the extra lines already added.
            Y = Y + font.Height + gap
            ' The page-break test runs after a row is printed, so that row always appears on this
            ' page. It estimates the bottom as PrevRowY plus Lines line pitches and compares it
            ' with the margin height minus the footer height. Example: PrevRowY 150, pitch 20,
            ' footer 200 and margin height 1000 break when Lines reaches 33, since 150 + 33 × 20 =
            ' 810 ≥ 800.
            If (PrevRowY + Lines * (font.Height + gap)) >= e.MarginBounds.Height - Convert.ToInt32(txtFooterHeight.Text) Then
                ' Lines restarts at 1 for the next page, not 0.
                Lines = 1
                RowX = e.MarginBounds.Left
                ' Column rules run from the body's top rule down to the current Y, at the left
                ' edge of each visible column. RowX stops advancing once it passes the right
                ' margin, so no rules are drawn beyond it. The rules are drawn only when
                ' chkVerticalLine is ticked.
                For Col = 0 To dgv.ColumnCount - 1 Step 1
                    If dgv.Columns(Col).Visible Then
                        Dim LeftX As Integer = 0
                        Dim RightX As Integer = 0
                        If e.MarginBounds.Right >= RowX Then
                            LeftX = RightX = RowX
                            If chkVerticalLine.Checked Then
                                e.Graphics.DrawLine(Pen, RowX, PrevRowY, RowX, Y)
                            End If
                            RowX = RowX + dgv.Columns(Col).Width
                        End If
                    End If
                Next
                ' Closes the page's rows with a rule at the current Y.
                e.Graphics.DrawLine(Pen, e.MarginBounds.Left, Y, e.MarginBounds.Right, Y)
                ' Requests another page. The next call redraws the header and headings and resumes
                ' from LineCount; totals and footer appear only on the last page.
                e.HasMorePages = True
                ' The per-page objects are disposed here because the early return skips the
                ' disposal at the end of the method.
                font.Dispose()
                Pen.Dispose()
                BrushBlack.Dispose()
                Exit Sub
            End If
        End While

        ' In fixed mode, when fewer rows than UD.Value were printed in total, Y jumps to PrevRowY
        ' plus UD.Value + 2 line pitches. This keeps the totals at the same height whatever the
        ' row count. Example: UD 15, pitch 20 and PrevRowY 150 give Y = 490. With more rows, or
        ' outside fixed mode, Y stays where the last row left it.
        If rdoFix.Checked Then
            If LineCount < Convert.ToInt32(UD.Value) Then
                Y = PrevRowY + (Convert.ToInt32(UD.Value) + 2) * (font.Height + gap)
            End If
        End If
        ' Closes the item area with a rule and leaves gap before the totals line.
        e.Graphics.DrawLine(Pen, e.MarginBounds.Left, Y, e.MarginBounds.Right, Y)
        Y = Y + gap
        ' Each checked node under Summation prints one total in its own column. All totals share
        ' one line at the current Y, which does not change inside this loop.
        gt = tv.Nodes("Summation").Nodes
        For Each node In gt
            If node.Checked Then
                ' A node name is a five-character prefix followed by a grid column name, except
                ' TotalNonTaxableAmt, whose column is NonTaxable. A name shorter than five
                ' characters throws.
                Dim Node_Name As String = node.Name.Substring(5)
                If Node_Name = "NonTaxableAmt" Then Node_Name = "NonTaxable"
                ' A total is placed only when its column is visible, and only within that column's
                ' span, so it lines up with the heading above it.
                If dgv.Columns(Node_Name).Visible Then
                    Dim Total As Double = 0
                    RowX = e.MarginBounds.Left
                    ' Walks the visible columns again to find the left and right edges of the
                    ' matching column; the other columns only advance RowX.
                    For Col = 0 To dgv.ColumnCount - 1 Step 1
                        If dgv.Columns(Col).Visible Then
                            Dim Clabel As String = dgv.Columns(Col).HeaderText
                            Dim size As SizeF = e.Graphics.MeasureString(Clabel, font)
                            Dim Txt_Position As String = "Left"
                            Dim LeftX As Integer = 0
                            Dim RightX As Integer = 0
                            If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                                Txt_Position = "Left"
                            End If
                            If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                                Txt_Position = "Center"
                            End If
                            If dgv.Columns(Col).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                                Txt_Position = "Right"
                            End If
                            LeftX = RowX
                            RightX = RowX + dgv.Columns(Col).Width
                            '*******Code for Printing Total
                            If dgv.Columns(Col).Name = Node_Name Then
                                ' Defaults to "0.00" for any column name not listed below. The
                                ' labels do not always follow the column name: DisAmt reads
                                ' lblItemDiscount and NonTaxable reads lblNonTaxAmt.
                                Dim TotalText As String = "0.00"
                                If Node_Name = "Qty" Then
                                    TotalText = frm.lblQty.Text
                                End If
                                If Node_Name = "Free" Then
                                    TotalText = frm.lblFree.Text
                                End If
                                If Node_Name = "GrossAmt" Then
                                    TotalText = frm.lblGrossAmt.Text
                                End If
                                If Node_Name = "DisAmt" Then
                                    TotalText = frm.lblItemDiscount.Text
                                End If
                                If Node_Name = "Amount" Then
                                    TotalText = frm.lblAmount.Text
                                End If
                                If Node_Name = "TaxableAmt" Then
                                    TotalText = frm.lblTaxableAmt.Text
                                End If
                                If Node_Name = "NonTaxable" Then
                                    TotalText = frm.lblNonTaxAmt.Text
                                End If
                                If Node_Name = "CGSTAmt" Then
                                    TotalText = frm.lblCGSTAmt.Text
                                End If
                                If Node_Name = "SGSTAmt" Then
                                    TotalText = frm.lblSGSTAmt.Text
                                End If
                                If Node_Name = "IGSTAmt" Then
                                    TotalText = frm.lblIGSTAmt.Text
                                End If
                                If Node_Name = "CessAmt" Then
                                    TotalText = frm.lblCessAmt.Text
                                End If
                                If Node_Name = "TaxAmt" Then
                                    TotalText = frm.lblTaxAmt.Text
                                End If
                                If Node_Name = "NetAmt" Then
                                    TotalText = frm.lblNetAmt.Text
                                End If
                                ' Placed with the same alignment rules as headings and rows, using
                                ' this column's heading alignment.
                                If Txt_Position = "Right" Then
                                    size = e.Graphics.MeasureString(TotalText, font)
                                    point = New Point((RightX - size.Width), Y)
                                    e.Graphics.DrawString(TotalText, font, Brushes.Black, point)
                                ElseIf Txt_Position = "Center" Then
                                    Dim Center As New RectangleF(LeftX, Y, RightX - LeftX, font.Height)
                                    Dim sf As New StringFormat()
                                    sf.Alignment = StringAlignment.Center
                                    sf.LineAlignment = StringAlignment.Center
                                    e.Graphics.DrawString(TotalText, font, Brushes.Black, Center, sf)
                                Else
                                    point = New Point(LeftX, Y)
                                    e.Graphics.DrawString(TotalText, font, Brushes.Black, point)
                                End If
                            End If
                            RowX = RowX + dgv.Columns(Col).Width
                        End If
                    Next
                End If
            End If
        Next
        ' Moves past the totals line and closes it with a rule.
        Y = Y + font.Height + gap
        e.Graphics.DrawLine(Pen, e.MarginBounds.Left, Y, e.MarginBounds.Right, Y)
        RowX = e.MarginBounds.Left
        ' On the last page the column rules span from the body top down through the totals line.
        For Col = 0 To dgv.ColumnCount - 1 Step 1
            If dgv.Columns(Col).Visible Then
                Dim LeftX As Integer = 0
                Dim RightX As Integer = 0
                If e.MarginBounds.Right >= RowX Then
                    LeftX = RightX = RowX
                    If chkVerticalLine.Checked Then
                        e.Graphics.DrawLine(Pen, RowX, PrevRowY, RowX, Y)
                    End If
                    RowX = RowX + dgv.Columns(Col).Width
                End If
            End If
        Next
        ' The footer rule is drawn at the bottom margin minus the footer height, regardless of
        ' where the rows or totals ended. Example: a margin bottom of 1100 and a footer of 200
        ' draw it at 900.
        Footer = Convert.ToInt32(txtFooterHeight.Text)
        If chkFooterLine.Checked Then
            e.Graphics.DrawLine(Pen, e.MarginBounds.Left, e.MarginBounds.Bottom - Footer, e.MarginBounds.Right, e.MarginBounds.Bottom - Footer)
        End If
        ' The grid font is released before the footer pass reuses the variable for per-label
        ' fonts.
        font.Dispose()
        ' Footer pass, mirroring the header pass. It prints Labels with TabIndex 4 that are
        ' checked under the Footer branch, and Box5 to Box7 as outlines. Positions come straight
        ' from the panel, not from Y, so footer items can overlap the rows if the footer height is
        ' set too small.
        For Each obj In pl.Controls
            'Code for Printing Labels if the Node is Checked
            If TypeOf obj Is Label Then
                If obj.TabIndex = 4 Then
                    For Each node In tv.Nodes("Footer").Nodes
                        If obj.Name = node.Name Then
                            ShowNode = node.Checked
                        End If
                    Next
                    If ShowNode Then
                        point = obj.Location
                        Dim point1 As Point = New Point(point.X, point.Y)
                        font = New Font(obj.Font.Name, obj.Font.Size, FontStyle.Regular)
                        If obj.Font.Bold Then
                            font.Dispose()
                            font = New Font(obj.Font.Name, obj.Font.Size, FontStyle.Bold)
                        End If
                        e.Graphics.DrawString(obj.Text, font, BrushBlack, point1)
                        font.Dispose()
                    End If
                End If
            End If
            If TypeOf obj Is PictureBox Then
                For Each node In tv.Nodes("Footer").Nodes
                    If obj.Name = node.Name Then
                        FooterImageChecked = node.Checked
                    End If
                Next
                If FooterImageChecked Then
                    If obj.Name = "Box5" Or obj.Name = "Box6" Or obj.Name = "Box7" Then
                        e.Graphics.DrawRectangle(Pens.Black, obj.Location.X, obj.Location.Y, obj.Width, obj.Height)
                    End If
                End If
            End If
        Next
        ' Releases the pen and brush on the last page; the page-break path released them earlier.
        Pen.Dispose()
        BrushBlack.Dispose()

        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
