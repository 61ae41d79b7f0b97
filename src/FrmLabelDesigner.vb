' Lets a user lay out one label on the panel pl by dragging and styling its field labels, saves
' that layout to LabelPrint.xml under the per-company Resources folder, reads it back, and prints
' a grid of labels from the rows of frmLabelPrint.grd. LoadWindow has to run before printing: it
' stores the caller form whose cboPrinter PreparePrintDocument reads, then loads the template and
' the checkbox states. Printing goes from PreparePrintDocument to repeated pd_PrintPage calls.
' Those calls share their progress through form fields (ItemRow, Qty, QtyRow, PageRows, StartRow,
' StartCol and the X/Y pairs), so each run must start from a fresh PreparePrintDocument.
' Ctrl_Click records the chosen control in Ctrl, and btnUpdate_Click then edits that control.
Imports System.Xml

Public Class frmLabelDesigner
    ''' <summary>
    ''' Set on MouseDown and cleared on MouseUp, so whileDragging moves a control only while a
    ''' button is held. startX and startY hold the press point in the pressed control's own
    ''' coordinates. All draggable controls share these handlers and fields.
    ''' </summary>
    Private dragging As Boolean = False
    Private startX As Integer = 0
    Private startY As Integer = 0
    ''' <summary>
    ''' Control most recently passed to Ctrl_Click, which is the one btnUpdate_Click edits.
    ''' </summary>
    Dim Ctrl As Control
    Dim Y As Integer = 0
    Dim pbBox As PictureBox
    Dim Printer As String = ""
    ''' <summary>
    ''' Copies of the current grid item still to print. Zero means the next item's quantity has not
    ''' been read yet. It survives between PrintPage calls, so an item split across pages resumes
    ''' where it stopped.
    ''' </summary>
    Dim Qty As Double
    Dim lbl As Double

    ''' <summary>
    ''' First-page starting cell, taken from txtStartLocation. Each is set back to 1 once its offset
    ''' has been used: StartCol at the first row wrap and StartRow at the first page break.
    ''' </summary>
    Dim StartRow As Integer
    Dim StartCol As Integer
    ''' <summary>
    ''' Page coordinates of each printed field for the label being drawn. pd_PrintPage recomputes
    ''' and advances them, and they are kept as fields so a page break can leave them for the next
    ''' call.
    ''' </summary>
    Dim CompanyX As Integer
    Dim CompanyY As Integer

    Dim ItemNameX As Integer
    Dim ItemNameY As Integer

    Dim RateX As Integer
    Dim RateY As Integer

    Dim MRPX As Integer
    Dim MRPY As Integer

    Dim BatchCodeX As Integer
    Dim BatchCodeY As Integer

    Dim BarCodeX As Integer
    Dim BarCodeY As Integer

    Dim ItemCodeX As Integer
    Dim ItemCodeY As Integer

    ''' <summary>
    ''' PageRows counts the label rows completed on the current page. ItemRow is the grid row being
    ''' printed, starting at 1. QtyRow is the 1-based slot of the next label within the current row.
    ''' </summary>
    Dim PageRows As Integer
    Dim ItemRow As Integer = 1
    Dim QtyRow As Integer = 1

    Dim PageNo As Integer = 0

    ''' <summary>
    ''' Late-bound caller form set by LoadWindow. PreparePrintDocument reads frm.cboPrinter from it.
    ''' </summary>
    Private frm As Object
    ''' <summary>
    ''' Folder that holds LabelPrint.xml for the current company code. Save creates it when it is
    ''' missing.
    ''' </summary>
    Private Path As String = Application.StartupPath & "\Resources\" & GCompanyCode
    ''' <summary>
    ''' Wires dragging, sizes the panel to one label and fills the font list. Ctrl_Settings and the
    ''' font loop share one Try, so when Ctrl_Settings throws on a non-numeric margin the font combo
    ''' stays empty and only the message shows.
    ''' </summary>
    Private Sub frmLabelDesigner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            For Each ctl As Control In pl.Controls
                ' The outer test admits controls with TabIndex 0 or 4 and every PictureBox. The
                ' inner test then keeps only Labels and PictureBoxes, so other controls with those
                ' tab indexes get no handlers.
                If ctl.TabIndex = 0 Or ctl.TabIndex = 4 Or TypeOf (ctl) Is PictureBox Then
                    If TypeOf (ctl) Is Label Or TypeOf (ctl) Is PictureBox Then
                        AddHandler ctl.MouseDown, AddressOf startDrag
                        AddHandler ctl.MouseMove, AddressOf whileDragging
                        AddHandler ctl.MouseUp, AddressOf endDrag
                        AddHandler ctl.Click, AddressOf Ctrl_Click
                    End If
                End If
            Next
            Ctrl_Settings()
            With cboFont
                For Each f As FontFamily In FontFamily.Families
                    .Items.Add(f.Name)
                Next
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only records where the press happened inside the control. whileDragging measures movement
    ''' from this point.
    ''' </summary>
    Private Sub startDrag(ByVal sender As Object, ByVal e As MouseEventArgs)
        dragging = True
        startX = e.X
        startY = e.Y
    End Sub

    Private Sub whileDragging(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim Ctrl As Control = DirectCast(sender, Control)
        If dragging Then
            ' e.X and e.Y are relative to the control, and the control moves with the mouse, so
            ' adding the offset from the press point keeps the grabbed spot under the cursor.
            ' Example: pressed at (10,5) on a label at (100,50), the mouse moves to (14,7), and
            ' the label goes to (104,52), where the cursor is again at (10,5) inside it.
            Ctrl.Location = New Point(Ctrl.Location.X + e.X - startX, Ctrl.Location.Y + e.Y - startY)
            ' Repaints the invalidated parts of the panel at once, so the old position is cleared
            ' while the drag is still going.
            pl.Update()
        End If
    End Sub
    Private Sub endDrag(ByVal sender As Object, ByVal e As EventArgs)
        dragging = False
        Dim Ctrl As Control = DirectCast(sender, Control)
        If TypeOf (Ctrl) Is Label Then
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole template, overwriting any earlier file. Settings holds the layout text
    ''' boxes exactly as typed plus the barcode picture box position. Details holds one element per
    ''' field label, named after the control's Name, which is how Get_Ctrl_Properties and TreeLoad
    ''' find it again. Renaming a control therefore stops old templates from matching it.
    ''' </summary>
    Private Sub Save(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not System.IO.Directory.Exists(Path) Then
                IO.Directory.CreateDirectory(Path)
            End If
            Dim Filename As String = Path & "\LabelPrint.xml"
            Dim Writer As Xml.XmlTextWriter = New Xml.XmlTextWriter(Filename, System.Text.Encoding.UTF8)
            ' True writes standalone="yes" into the XML declaration.
            Writer.WriteStartDocument(True)
            Writer.Formatting = Xml.Formatting.Indented
            Writer.Indentation = 2
            Writer.WriteStartElement("LabelPrint")
            Writer.WriteStartElement("Settings")
            Writer.WriteStartElement("MarginT")
            Writer.WriteString(txtMarginT.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("MarginL")
            Writer.WriteString(txtMarginL.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("Cols")
            Writer.WriteString(txtCols.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("Rows")
            Writer.WriteString(txtRows.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("LabelHeight")
            Writer.WriteString(txtLabelHeight.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("LabelWidth")
            Writer.WriteString(txtLabelWidth.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("StartLocation")
            Writer.WriteString(txtStartLocation.Text)
            Writer.WriteEndElement()
            Writer.WriteStartElement("BarcodeLocationX")
            ' The Integer coordinate is converted to a String implicitly, because WriteString
            ' takes only strings.
            Writer.WriteString(BarCode.Location.X)
            Writer.WriteEndElement()
            Writer.WriteStartElement("BarcodeLocationY")
            Writer.WriteString(BarCode.Location.Y)
            Writer.WriteEndElement()
            ' Closes Settings. Details is written as its sibling under LabelPrint.
            Writer.WriteEndElement()
            'Details Section
            Writer.WriteStartElement("Details")
            Writer.WriteStartElement(CompanyName.Name)
            Set_Ctrl_Properties(CompanyName.Text, CompanyName.Font.Name, CompanyName.Font.Size.ToString, CompanyName.Location.X.ToString, CompanyName.Location.Y.ToString, CompanyName.Width.ToString, CompanyName.Visible.ToString, CompanyName.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            Writer.WriteStartElement(ItemName.Name)
            Set_Ctrl_Properties(ItemName.Text, ItemName.Font.Name, ItemName.Font.Size.ToString, ItemName.Location.X.ToString, ItemName.Location.Y.ToString, ItemName.Width.ToString, ItemName.Visible.ToString, ItemName.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            Writer.WriteStartElement(ItemCode.Name)
            Set_Ctrl_Properties(ItemCode.Text, ItemCode.Font.Name, ItemCode.Font.Size.ToString, ItemCode.Location.X.ToString, ItemCode.Location.Y.ToString, ItemCode.Width.ToString, ItemCode.Visible.ToString, ItemCode.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            Writer.WriteStartElement(BatchCode.Name)
            Set_Ctrl_Properties(BatchCode.Text, BatchCode.Font.Name, BatchCode.Font.Size.ToString, BatchCode.Location.X.ToString, BatchCode.Location.Y.ToString, BatchCode.Width.ToString, BatchCode.Visible.ToString, BatchCode.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            ' Drops anything after the first colon and puts back a single colon, so "Rate: 120" is
            ' saved and shown as "Rate:". pd_PrintPage prints this caption followed by the grid
            ' value. When the text begins with a colon, st(0) is empty and the caption is left as
            ' it is. The label on screen is changed too, not only the saved copy.
            If Rate.Text.Contains(":") = True Then
                Dim st As String() = Rate.Text.Split(New Char() {":"c})
                If Not String.IsNullOrEmpty(st(0)) Then
                    Rate.Text = st(0) & ":"
                End If
            End If

            Writer.WriteStartElement(Rate.Name)
            Set_Ctrl_Properties(Rate.Text, Rate.Font.Name, Rate.Font.Size.ToString, Rate.Location.X.ToString, Rate.Location.Y.ToString, Rate.Width.ToString, Rate.Visible.ToString, Rate.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            ' Same colon trimming for the MRP caption, which pd_PrintPage prefixes to grid column
            ' 12.
            If MRP.Text.Contains(":") = True Then
                Dim st As String() = MRP.Text.Split(New Char() {":"c})
                If Not String.IsNullOrEmpty(st(0)) Then
                    MRP.Text = st(0) & ":"
                End If
            End If
            Writer.WriteStartElement(MRP.Name)
            Set_Ctrl_Properties(MRP.Text, MRP.Font.Name, MRP.Font.Size.ToString, MRP.Location.X.ToString, MRP.Location.Y.ToString, MRP.Width.ToString, MRP.Visible.ToString, MRP.Font.Bold.ToString, Writer)
            Writer.WriteEndElement()
            'Details Section

            Writer.WriteEndElement()


            ' The LabelPrint root never gets its own WriteEndElement; WriteEndDocument closes
            ' every element still open, and that includes the root.
            Writer.WriteEndDocument() 'Close the Xml Declaration.
            Writer.Close()
            MessageBox.Show("The template has been Saved")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes eight child elements into whichever element the caller has opened, and the caller
    ''' closes it afterwards. The values come in already formatted as strings in the current
    ''' culture, for example a size of "8.25" or "8,25". Get_Ctrl_Properties parses them back in the
    ''' current culture and matches them by name, so the order here does not matter when reading.
    ''' </summary>
    Private Sub Set_Ctrl_Properties(ByVal Text As String, ByVal Font As String, ByVal Size As String, ByVal X As String, ByVal Y As String, ByVal Width As String, ByVal Visible As String, ByVal Bold As String, ByVal writer As System.Xml.XmlTextWriter)
        Try
            writer.WriteStartElement("Text")
            writer.WriteString(Text)
            writer.WriteEndElement()
            writer.WriteStartElement("Font")
            writer.WriteString(Font)
            writer.WriteEndElement()
            writer.WriteStartElement("Size")
            writer.WriteString(Size)
            writer.WriteEndElement()
            writer.WriteStartElement("X")
            writer.WriteString(X)
            writer.WriteEndElement()
            writer.WriteStartElement("Y")
            writer.WriteString(Y)
            writer.WriteEndElement()
            writer.WriteStartElement("Width")
            writer.WriteString(Width)
            writer.WriteEndElement()
            writer.WriteStartElement("Visible")
            writer.WriteString(Visible)
            writer.WriteEndElement()
            writer.WriteStartElement("Bold")
            writer.WriteString(Bold)
            writer.WriteEndElement()
        Catch ex As Exception
            ' Rethrows with the stack trace intact, so Save's handler shows the message.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Applies one control's saved element. When the element is absent, SelectSingleNode returns
    ''' Nothing and the ChildNodes access throws NullReferenceException, which LoadTemplate catches.
    ''' X and Y start from the current location, so a missing coordinate keeps its present value.
    ''' Location and font are applied after the loop, so the order of children in the file does not
    ''' matter. A missing Size leaves S at 0, and New Font then throws ArgumentException, which is
    ''' not caught as a null reference.
    ''' </summary>
    Private Sub Get_Ctrl_Properties(ByVal Node As XmlNode, ByVal lbl As Control)
        Try
            Dim colCtrl As XmlNodeList = Node.SelectSingleNode(lbl.Name).ChildNodes
            Dim X As Integer = lbl.Location.X
            Dim Y As Integer = lbl.Location.Y
            Dim F As String = ""
            Dim S As Single = 0
            Dim B As Boolean = False
            For Each Child As XmlNode In colCtrl
                If Child.Name = "Text" Then lbl.Text = Child.InnerText
                If Child.Name = "X" Then X = Convert.ToInt32(Child.InnerText)
                If Child.Name = "Y" Then Y = Convert.ToInt32(Child.InnerText)
                If Child.Name = "Width" Then lbl.Width = Convert.ToInt32(Child.InnerText)
                If Child.Name = "Font" Then F = Child.InnerText
                If Child.Name = "Size" Then S = Convert.ToSingle(Child.InnerText)
                If Child.Name = "Visible" Then lbl.Visible = Convert.ToBoolean(Child.InnerText)
                If Child.Name = "Bold" Then B = Convert.ToBoolean(Child.InnerText)
            Next
            Dim Loc As New Point(X, Y)
            lbl.Location = Loc

            ' Only Regular or Bold is rebuilt. Any other style the label had is dropped.
            Dim ft As New Font(F, S, FontStyle.Regular)
            If B Then ft = New Font(F, S, FontStyle.Bold)
            lbl.Font = ft
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Draws as many labels as fit on one page and keeps all progress in form fields. A field's
    ''' position is its place on the designer panel plus the margin, and on the first page it is
    ''' also offset by StartCol-1 label widths and StartRow-1 label heights. Example: MarginL 10,
    ''' LabelWidth 200, StartCol 3 and ItemName at X 15 give ItemNameX = 15+10+400 = 425. Val
    ''' returns Double, so each assignment rounds to Integer.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim p As Pen
        Dim ft As Font
        Dim Loc As Point
        p = New Pen(Brushes.DarkSlateGray)
        PageNo += 1
        Dim ItemHeight As Integer = 5
        Dim br As New SolidBrush(Color.Black)
        ' The margins are added to the coordinates here, so the page margins set in
        ' PreparePrintDocument do not shift the drawing; PrintDocument leaves OriginAtMargins
        ' False by default.
        CompanyX = CompanyName.Location.X + Val(txtMarginL.Text)
        ItemNameX = ItemName.Location.X + Val(txtMarginL.Text)
        ItemCodeX = ItemCode.Location.X + Val(txtMarginL.Text)
        BatchCodeX = BatchCode.Location.X + Val(txtMarginL.Text)
        BarCodeX = BarCode.Location.X + Val(txtMarginL.Text)
        RateX = Rate.Location.X + Val(txtMarginL.Text)
        MRPX = MRP.Location.X + Val(txtMarginL.Text)

        If StartCol > 1 Then
            CompanyX = CompanyX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            ItemNameX = ItemNameX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            ItemCodeX = ItemCodeX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            BatchCodeX = BatchCodeX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            BarCodeX = BarCodeX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            RateX = RateX + (Val(txtLabelWidth.Text) * (StartCol - 1))
            MRPX = MRPX + (Val(txtLabelWidth.Text) * (StartCol - 1))
        End If

        CompanyY = CompanyName.Location.Y + Val(txtMarginT.Text)
        ItemNameY = ItemName.Location.Y + Val(txtMarginT.Text)
        ItemCodeY = ItemCode.Location.Y + Val(txtMarginT.Text)
        BatchCodeY = BatchCode.Location.Y + Val(txtMarginT.Text)
        BarCodeY = BarCode.Location.Y + Val(txtMarginT.Text)
        RateY = Rate.Location.Y + Val(txtMarginT.Text)
        MRPY = MRP.Location.Y + Val(txtMarginT.Text)

        ' The row offset applies only while StartRow is above 1. The page break sets it back to 1,
        ' so later pages start at the top margin.
        If StartRow > 1 Then
            CompanyY = CompanyY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            ItemNameY = ItemNameY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            ItemCodeY = ItemCodeY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            BatchCodeY = BatchCodeY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            BarCodeY = BarCodeY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            RateY = RateY + (Val(txtLabelHeight.Text) * (StartRow - 1))
            MRPY = MRPY + (Val(txtLabelHeight.Text) * (StartRow - 1))
        End If
        Dim Company As String = ""
        ' Prints grid rows 1 through Rows-2, which leaves out rows 0 and Rows-1. With grd.Rows =
        ' 5, rows 1 to 3 print. ItemRow carries on from the previous page rather than restarting.
        While ItemRow <= frmLabelPrint.grd.Rows - 2
            ' The quantity comes from column 8 through Val, so non-numeric text gives 0 and the
            ' item prints nothing. A fraction rounds up in effect: 2.5 prints three labels,
            ' because the loop runs at 2.5, 1.5 and 0.5.
            If Qty = 0 Then Qty = Val(frmLabelPrint.grd.Cell(ItemRow, 8).Text)
            While Qty > 0
                ' Wraps when the next slot would pass the last column. Example: Cols 4 and
                ' StartCol 3 place labels in columns 3 and 4 (QtyRow 1 and 2). QtyRow 3 then gives
                ' 3+3-1 = 5 > 4, which wraps. StartCol becomes 1 so that later rows fill all four
                ' columns.
                If QtyRow + StartCol - 1 > Val(txtCols.Text) Then
                    QtyRow = 1
                    ' X goes back to the left margin with no start-column offset, and Y moves down
                    ' one label height.
                    CompanyX = CompanyName.Location.X + Val(txtMarginL.Text)
                    ItemNameX = ItemName.Location.X + Val(txtMarginL.Text)
                    ItemCodeX = ItemCode.Location.X + Val(txtMarginL.Text)
                    BatchCodeX = BatchCode.Location.X + Val(txtMarginL.Text)
                    BarCodeX = BarCode.Location.X + Val(txtMarginL.Text)
                    RateX = Rate.Location.X + Val(txtMarginL.Text)
                    MRPX = MRP.Location.X + Val(txtMarginL.Text)

                    CompanyY = CompanyY + Val(txtLabelHeight.Text)
                    ItemNameY = ItemNameY + Val(txtLabelHeight.Text)
                    ItemCodeY = ItemCodeY + Val(txtLabelHeight.Text)
                    BatchCodeY = BatchCodeY + Val(txtLabelHeight.Text)
                    BarCodeY = BarCodeY + Val(txtLabelHeight.Text)
                    RateY = RateY + Val(txtLabelHeight.Text)
                    MRPY = MRPY + Val(txtLabelHeight.Text)
                    PageRows += 1
                    StartCol = 1
                End If
                ' Checked before drawing, so the label that would fall past the last row is
                ' neither drawn nor counted. Qty keeps its value, and the next page starts with
                ' that label. PageRows is 0 at the top of every page. Returning with
                ' HasMorePages True makes the document raise PrintPage again. Leaving the outer
                ' loop leaves it False, which ends the job.
                If PageRows + StartRow - 1 >= Val(txtRows.Text) Then
                    ' Example of the break test: with Rows 3 and StartRow 2, the first wrap gives
                    ' 1+2-1 = 2 < 3, so printing continues. The second gives 2+2-1 = 3, which
                    ' breaks, so page 1 holds only label rows 2 and 3. X and Y go back to the
                    ' plain margins and StartRow to 1, so the next page starts at its top-left
                    ' cell with QtyRow already 1.
                    PageRows = 0
                    e.HasMorePages = True
                    CompanyY = CompanyName.Location.Y + Val(txtMarginT.Text)
                    ItemNameY = ItemName.Location.Y + Val(txtMarginT.Text)
                    ItemCodeY = ItemCode.Location.Y + Val(txtMarginT.Text)
                    BatchCodeY = BatchCode.Location.Y + Val(txtMarginT.Text)
                    BarCodeY = BarCode.Location.Y + Val(txtMarginT.Text)
                    RateY = Rate.Location.Y + Val(txtMarginT.Text)
                    MRPY = MRP.Location.Y + Val(txtMarginT.Text)

                    CompanyX = CompanyName.Location.X + Val(txtMarginL.Text)
                    ItemNameX = ItemName.Location.X + Val(txtMarginL.Text)
                    ItemCodeX = ItemCode.Location.X + Val(txtMarginL.Text)
                    BatchCodeX = BatchCode.Location.X + Val(txtMarginL.Text)
                    BarCodeX = BarCode.Location.X + Val(txtMarginL.Text)
                    RateX = Rate.Location.X + Val(txtMarginL.Text)
                    MRPX = MRP.Location.X + Val(txtMarginL.Text)
                    StartRow = 1
                    p.Dispose()
                    br.Dispose()
                    Exit Sub
                End If

                ' Each field builds a Font from its designer label's name and size, keeping only
                ' Bold, and draws only when its checkbox is ticked. The printed state follows the
                ' checkboxes, not the labels' Visible property.
                Loc = New Point(CompanyX, CompanyY)
                ft = New Font(CompanyName.Font.Name, CompanyName.Font.Size, FontStyle.Regular)
                If CompanyName.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(CompanyName.Font.Name, CompanyName.Font.Size, FontStyle.Bold)
                End If
                If chkCompany.Checked Then e.Graphics.DrawString(CompanyName.Text, ft, br, Loc)
                ft.Dispose()

                Loc = New Point(ItemNameX, ItemNameY)
                ft = New Font(ItemName.Font.Name, ItemName.Font.Size, FontStyle.Regular)
                If ItemName.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(ItemName.Font.Name, ItemName.Font.Size, FontStyle.Bold)
                End If
                ' Company is reused as the text of every field in turn: column 4 goes to the
                ' ItemName slot, column 3 to ItemCode and column 2 to BatchCode.
                Company = frmLabelPrint.grd.Cell(ItemRow, 4).Text
                If chkItemName.Checked Then e.Graphics.DrawString(Company, ft, br, Loc)
                ft.Dispose()

                Loc = New Point(ItemCodeX, ItemCodeY)
                ft = New Font(ItemCode.Font.Name, ItemCode.Font.Size, FontStyle.Regular)
                If ItemCode.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(ItemCode.Font.Name, ItemCode.Font.Size, FontStyle.Bold)
                End If
                Company = frmLabelPrint.grd.Cell(ItemRow, 3).Text
                If chkItemCode.Checked Then e.Graphics.DrawString(Company, ft, br, Loc)
                ft.Dispose()

                Loc = New Point(BatchCodeX, BatchCodeY)
                ft = New Font(BatchCode.Font.Name, BatchCode.Font.Size, FontStyle.Regular)
                If BatchCode.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(BatchCode.Font.Name, BatchCode.Font.Size, FontStyle.Bold)
                End If
                Company = frmLabelPrint.grd.Cell(ItemRow, 2).Text
                If chkBatchCode.Checked Then e.Graphics.DrawString(Company, ft, br, Loc)
                ft.Dispose()

                ' The barcode encodes Company, which at this point still holds the batch-code text
                ' from column 2, so moving this block changes what is encoded. The old image is
                ' disposed only after the new one has been assigned, so the picture box never
                ' holds a disposed image. The barcode is drawn whatever the checkboxes say,
                ' stretched to the picture box's size on the designer.
                Dim OldBarCode As Image = BarCode.Image
                BarCode.Image = BarcodeLib.Barcode.DoEncode(BarcodeLib.TYPE.CODE39, Company)
                If OldBarCode IsNot Nothing Then OldBarCode.Dispose()
                Loc = New Point(BarCodeX, BarCodeY)
                e.Graphics.DrawImage(BarCode.Image, BarCodeX, BarCodeY, BarCode.Width, BarCode.Height)

                Loc = New Point(RateX, RateY)
                ft = New Font(Rate.Font.Name, Rate.Font.Size, FontStyle.Regular)
                If Rate.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(Rate.Font.Name, Rate.Font.Size, FontStyle.Bold)
                End If
                ' The colon-trimmed caption from Save is followed by the value in column 11. MRP
                ' below works the same way with column 12.
                Company = Rate.Text & frmLabelPrint.grd.Cell(ItemRow, 11).Text
                If chkRate.Checked Then e.Graphics.DrawString(Company, ft, br, Loc)
                ft.Dispose()

                Loc = New Point(MRPX, MRPY)
                ft = New Font(MRP.Font.Name, MRP.Font.Size, FontStyle.Regular)
                If MRP.Font.Bold Then
                    ft.Dispose()
                    ft = New Font(MRP.Font.Name, MRP.Font.Size, FontStyle.Bold)
                End If
                Company = MRP.Text & frmLabelPrint.grd.Cell(ItemRow, 12).Text
                If chkMRP.Checked Then e.Graphics.DrawString(Company, ft, br, Loc)
                ft.Dispose()

                ' Moves every field one label width to the right for the next slot, then uses up
                ' one copy and one column slot.
                CompanyX = CompanyX + Val(txtLabelWidth.Text)
                ItemNameX = ItemNameX + Val(txtLabelWidth.Text)
                ItemCodeX = ItemCodeX + Val(txtLabelWidth.Text)
                BatchCodeX = BatchCodeX + Val(txtLabelWidth.Text)
                BarCodeX = BarCodeX + Val(txtLabelWidth.Text)
                RateX = RateX + Val(txtLabelWidth.Text)
                MRPX = MRPX + Val(txtLabelWidth.Text)
                Qty -= 1
                QtyRow += 1
            End While
            ' Cleared after an item finishes, so the next row reads its own quantity instead of
            ' reusing this one.
            Qty = 0
            ItemRow += 1
        End While
        p.Dispose()
        br.Dispose()
    End Sub
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call PrintPreview()
    End Sub
    ''' <summary>
    ''' Shows the document in a preview dialog. The first toolbar button is swapped for one that
    ''' calls Print through PrintToolStripButton_Click. Print goes through PreparePrintDocument and
    ''' so resets the row and quantity counters, which the preview run leaves at their final values.
    ''' </summary>
    Public Sub PrintPreview()
        Try
            Dim PrintPreviewDialog1 As New PrintPreviewDialog()
            PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
            PrintPreviewDialog1.Width = 1000
            PrintPreviewDialog1.Height = 700
            Dim btn As New ToolStripButton()
            ' Mono's dialog has a ToolBar first instead, whose print button prints nothing.
            If Not TypeOf PrintPreviewDialog1.Controls(1) Is ToolStrip Then
                AddHandler CType(PrintPreviewDialog1.Controls(0), ToolBar).ButtonClick, Sub(s, a) If a.Button Is CType(s, ToolBar).Buttons(0) Then Print()
            Else
            ' Reuses the first image in the dialog's own ImageList so the new button looks like
            ' the one it replaces, then puts it at the same index 0.
            btn.Image = CType(PrintPreviewDialog1.Controls(1), ToolStrip).ImageList.Images(0)
            btn.ToolTipText = "Print"
            btn.DisplayStyle = ToolStripItemDisplayStyle.Image
            AddHandler btn.Click, AddressOf Me.PrintToolStripButton_Click
            CType(PrintPreviewDialog1.Controls(1), ToolStrip).Items.RemoveAt(0)
            CType(PrintPreviewDialog1.Controls(1), ToolStrip).Items.Insert(0, btn)
            End If

            Dim Document As New Printing.PrintDocument()
            Document = PreparePrintDocument()
            PrintPreviewDialog1.Document = Document
            ' The preview renders by raising PrintPage for every page, and this uses up the
            ' counters. The document and dialog are disposed only after the dialog closes.
            PrintPreviewDialog1.ShowDialog()
            Document.Dispose()
            PrintPreviewDialog1.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub PrintPreview_PrintClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Print()
    End Sub
    ''' <summary>
    ''' Applies the editor fields to Ctrl. The conversions for location and font run first, but the
    ''' width is converted last, so invalid width text leaves the new caption, location and font
    ''' applied and only shows the message. When Bold is ticked, the regular font is built and then
    ''' replaced.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Dim X As New Point(txtX.Text, txtY.Text)
            Dim Ft As New Font(cboFont.Text, CSng(txtSize.Text), FontStyle.Regular)
            If chkBold.Checked Then
                Ft = New Font(cboFont.Text, CSng(txtSize.Text), FontStyle.Bold)
            End If
            Ctrl.Text = txtCaption.Text
            Ctrl.Location = X
            Ctrl.Font = Ft
            Ctrl.Width = txtWidth.Text
            pl.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub LoadTemplate()
        ' Fills the layout text boxes and the barcode position from the Settings element, then
        ' each field label from Details. Setting XmlResolver to Nothing stops the document from
        ' resolving external resources. When the file is missing, nothing changes.
        Dim filename As String = Path & "\LabelPrint.xml"
        If System.IO.File.Exists(filename) Then
            Dim doc As New Xml.XmlDocument()
            doc.XmlResolver = Nothing
            doc.LoadXml(System.IO.File.ReadAllText(filename))
            Dim NodeList As Xml.XmlNodeList = doc.DocumentElement.SelectNodes("/LabelPrint/Settings")
            For Each Node As Xml.XmlNode In NodeList
                Dim ColNode As Xml.XmlNodeList = Node.ChildNodes
                For Each Child As Xml.XmlNode In ColNode
                    If Child.Name = "MarginT" Then txtMarginT.Text = Child.InnerText
                    If Child.Name = "MarginL" Then txtMarginL.Text = Child.InnerText
                    If Child.Name = "Cols" Then txtCols.Text = Child.InnerText
                    If Child.Name = "Rows" Then txtRows.Text = Child.InnerText
                    If Child.Name = "LabelHeight" Then txtLabelHeight.Text = Child.InnerText
                    If Child.Name = "LabelWidth" Then txtLabelWidth.Text = Child.InnerText
                    If Child.Name = "StartLocation" Then txtStartLocation.Text = Child.InnerText
                    ' A Dim without an initializer inside a loop keeps its value across iterations
                    ' in VB, so BarX survives until BarY is read. The barcode is moved on every
                    ' child, and the last move, made after both coordinates are read, is the one
                    ' that remains. A Settings element without these children puts the barcode at
                    ' (0,0).
                    Dim BarX As Integer
                    Dim BarY As Integer
                    If Child.Name = "BarcodeLocationX" Then BarX = Val(Child.InnerText)
                    If Child.Name = "BarcodeLocationY" Then BarY = Val(Child.InnerText)
                    Dim p As New Point(BarX, BarY)
                    BarCode.Location = p
                Next
            Next
            ' The controls load in this order. A missing element throws NullReferenceException,
            ' which is swallowed, and the controls after it in that Details node keep their
            ' current look. Other exceptions, such as a bad number, leave LoadTemplate and then
            ' LoadWindow.
            Dim Nodeitem As Xml.XmlNodeList = doc.DocumentElement.SelectNodes("/LabelPrint/Details")
            For Each Node As Xml.XmlNode In Nodeitem
                Try
                    Get_Ctrl_Properties(Node, CompanyName)
                    Get_Ctrl_Properties(Node, ItemName)
                    Get_Ctrl_Properties(Node, ItemCode)
                    Get_Ctrl_Properties(Node, BatchCode)
                    Get_Ctrl_Properties(Node, Rate)
                    Get_Ctrl_Properties(Node, MRP)
                Catch ex As NullReferenceException
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets each field's checkbox from its saved Visible value. A change of Checked raises
    ''' CheckedChanged, which sets the matching label's Visible, so the checkboxes and labels agree
    ''' with the template. Any exception abandons the rest of that Details node without a message.
    ''' </summary>
    Sub TreeLoad()
        Dim filename As String = Path & "\LabelPrint.xml"
        If System.IO.File.Exists(filename) Then
            Dim doc As New Xml.XmlDocument()
            doc.XmlResolver = Nothing
            doc.LoadXml(System.IO.File.ReadAllText(filename))
            Dim Nodeitem As Xml.XmlNodeList = doc.DocumentElement.SelectNodes("/LabelPrint/Details")
            For Each Node As Xml.XmlNode In Nodeitem
                Try
                    Dim colCtrl As XmlNodeList = Node.SelectSingleNode(CompanyName.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkCompany.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                    colCtrl = Node.SelectSingleNode(ItemName.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkItemName.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                    colCtrl = Node.SelectSingleNode(ItemCode.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkItemCode.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                    colCtrl = Node.SelectSingleNode(BatchCode.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkBatchCode.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                    colCtrl = Node.SelectSingleNode(Rate.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkRate.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                    colCtrl = Node.SelectSingleNode(MRP.Name).ChildNodes
                    For Each Child As XmlNode In colCtrl
                        If Child.Name = "Visible" Then chkMRP.Checked = Convert.ToBoolean(Child.InnerText)
                    Next
                Catch ex As Exception
                End Try
            Next
        End If

    End Sub
    ''' <summary>
    ''' Sizes the panel to one label using Val, so non-numeric width or height becomes 0. The
    ''' margins go through Convert.ToInt32, which throws on empty or non-numeric text, and that is
    ''' rethrown to the caller.
    ''' </summary>
    Private Sub Ctrl_Settings()
        Try
            Dim MarginT As Integer = Convert.ToInt32(txtMarginT.Text)
            Dim MarginL As Integer = Convert.ToInt32(txtMarginL.Text)
            Dim lm As Point = New Point(MarginL, MarginT)
            pl.Width = Val(txtLabelWidth.Text)
            pl.Height = Val(txtLabelHeight.Text)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh document and resets the print counters that pd_PrintPage keeps in fields, so
    ''' each preview or print starts at grid row 1. StartRow and StartCol come from "row,col" text:
    ''' "2,3" gives row 2 and column 3. "2" sets StartRow to 2, then fails on sr(1), and the catch
    ''' sets both back to 1. Non-numeric text also falls back to 1,1.
    ''' </summary>
    Private Function PreparePrintDocument() As Printing.PrintDocument
        PageRows = 0
        ItemRow = 1
        QtyRow = 1
        Qty = 0
        Try
            Dim sr() As String = txtStartLocation.Text.Split(New Char() {","c})
            StartRow = sr(0)
            StartCol = sr(1)
        Catch ex As Exception
            StartRow = 1
            StartCol = 1
        End Try
        Dim Cn As New clsdbConnect("")
        Dim Document As New Printing.PrintDocument()
        Dim pagesetup As New Printing.PageSettings()
        Dim MarginL As Integer = Convert.ToInt32(txtMarginL.Text)
        Dim MarginT As Integer = Convert.ToInt32(txtMarginT.Text)
        ' The right and bottom margins are worked out from the custom paper size so that each pair
        ' of opposite margins adds up to the paper's width or height. Both sizes are in hundredths
        ' of an inch.
        Dim mg As New Printing.Margins(MarginL, 827 - MarginL, MarginT, 1169 - MarginT)
        pagesetup.Margins = mg
        Dim sz As New Printing.PaperSize("Custom", 827, 1169)
        pagesetup.PaperSize = sz
        Document.DefaultPageSettings = pagesetup
        ' The printer chosen on the caller form is applied first. A non-empty printer passed to
        ' LoadWindow is assigned afterwards, so it wins.
        If frm.cboPrinter.Text <> "" Then Document.PrinterSettings.PrinterName = frm.cboPrinter.Text
        If Printer <> "" Then Document.PrinterSettings.PrinterName = Printer
        AddHandler Document.PrintPage, AddressOf pd_PrintPage
        Return Document
    End Function
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Print()
    End Sub
    ''' <summary>
    ''' Print runs synchronously and raises PrintPage until a page returns with HasMorePages False.
    ''' Errors from building or printing the document are shown as a message.
    ''' </summary>
    Public Sub Print()
        Try
            Dim Document As New Printing.PrintDocument()
            Document = PreparePrintDocument()
            Document.Print()
            Document.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the caller form and printer, then loads the template before TreeLoad. TreeLoad relies
    ''' on the Visible values LoadTemplate has just applied.
    ''' </summary>
    Public Sub LoadWindow(ByVal _frm As Object, Optional ByVal _PrintScheme As String = "STANDARD", Optional ByVal _Printer As String = "")
        frm = _frm
        Printer = _Printer
        Call LoadTemplate()
        Call TreeLoad()
    End Sub
    Private Enum Align As Integer
        Left = 16
        Center = 32
        Right = 64
    End Enum
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Call Save(sender, e)
    End Sub
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Call Print()
    End Sub
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Call PrintPreview()
    End Sub
    ''' <summary>
    ''' Centres this form over frmMain with fixed pixel corrections. The Double results of "/" round
    ''' when assigned to Left and Top.
    ''' </summary>
    Private Sub frmLabelDesigner_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 43
    End Sub
    Private Sub frmLabelDesigner_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F2 Then
            Call Save(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Loads a clicked label's caption, font, position and width into the editor and shows it.
    ''' Me.Ctrl is assigned for any clicked control, picture boxes included, but the editor group
    ''' shows only for labels.
    ''' </summary>
    Private Sub Ctrl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Ctrl As Control = DirectCast(sender, Control)
        If TypeOf (Ctrl) Is Label Then
            Dim lblCtrl As Label = DirectCast(sender, Label)
            txtCaption.Text = lblCtrl.Text
            cboFont.Text = lblCtrl.Font.FontFamily.Name
            txtSize.Text = lblCtrl.Font.Size.ToString
            chkBold.Checked = lblCtrl.Font.Bold
            txtX.Text = lblCtrl.Location.X.ToString
            txtY.Text = lblCtrl.Location.Y.ToString
            txtWidth.Text = lblCtrl.Width.ToString
            gbControl.Visible = True
        Else
            gbControl.Visible = False
        End If
        Me.Ctrl = Ctrl
    End Sub
    Private Sub tv_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        NodeSelect(e.Node)
    End Sub
    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        NodeSelect(e.Node)
    End Sub

    ''' <summary>
    ''' Only level-1 nodes under "Header" or "Footer" have any effect. Level 1 means Parent is never
    ''' Nothing here. Every label and picture box loses its drag handlers and labels lose Click and
    ''' their border. Then only the control whose Name equals the node's Name gets them back, and
    ''' only when the node is checked. That control gets a border, is brought to the front and is
    ''' loaded into the editor.
    ''' </summary>
    Sub NodeSelect(ByVal TN As TreeNode)
        gbControl.Visible = False
        If TN.Level = 1 Then
            If TN.Parent.Name = "Header" Or TN.Parent.Name = "Footer" Then
                For Each ctl As Control In pl.Controls
                    If TypeOf (ctl) Is Label Or TypeOf (ctl) Is PictureBox Then
                        RemoveHandler ctl.MouseDown, AddressOf startDrag
                        RemoveHandler ctl.MouseMove, AddressOf whileDragging
                        RemoveHandler ctl.MouseUp, AddressOf endDrag
                        If TypeOf (ctl) Is Label Then
                            RemoveHandler ctl.Click, AddressOf Ctrl_Click
                            Dim Label As Label = DirectCast(ctl, Label)
                            Label.BorderStyle = BorderStyle.None
                        End If
                        Dim rr As New EventArgs
                        If ctl.Name = TN.Name Then
                            If TN.Checked Then
                                AddHandler ctl.MouseDown, AddressOf startDrag
                                AddHandler ctl.MouseMove, AddressOf whileDragging
                                AddHandler ctl.MouseUp, AddressOf endDrag
                                If TypeOf (ctl) Is Label Then
                                    AddHandler ctl.Click, AddressOf Ctrl_Click
                                    Dim Label As Label = DirectCast(ctl, Label)
                                    Label.BorderStyle = BorderStyle.FixedSingle
                                    Label.BringToFront()
                                    Ctrl_Click(Label, rr)
                                End If
                            End If
                        End If
                    End If
                Next

            End If
        End If
    End Sub

    Private Sub pl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pl.Paint

    End Sub

    ''' <summary>
    ''' Resizes the panel from the label width and height boxes, then repaints it.
    ''' </summary>
    Private Sub btnPageUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageHeight.Click
        Ctrl_Settings()
        pl.Refresh()
    End Sub

    ''' <summary>
    ''' Each checkbox mirrors onto its field label's Visible property. pd_PrintPage reads the
    ''' checkbox itself, and Save stores the label's Visible value.
    ''' </summary>
    Private Sub chkCompany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompany.CheckedChanged
        CompanyName.Visible = chkCompany.Checked
    End Sub

    Private Sub chkItemName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkItemName.CheckedChanged
        ItemName.Visible = chkItemName.Checked
    End Sub

    Private Sub chkItemCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkItemCode.CheckedChanged
        ItemCode.Visible = chkItemCode.Checked
    End Sub

    Private Sub chkRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRate.CheckedChanged
        Rate.Visible = chkRate.Checked
    End Sub

    Private Sub chkMRP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMRP.CheckedChanged
        MRP.Visible = chkMRP.Checked
    End Sub

    Private Sub chkBatchCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatchCode.CheckedChanged
        BatchCode.Visible = chkBatchCode.Checked
    End Sub
End Class
