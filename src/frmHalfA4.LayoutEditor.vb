' Edits and saves a half-A4 print template. Labels and picture boxes on panel pl, plus the columns
' of grid dgv, are shown or hidden by checking tree nodes. A selected node makes its control
' draggable, and its properties load into one of four group boxes for editing. Save walks
' pl.Controls, grouping labels by TabIndex (0 into Header, 4 into Footer) and picture boxes by
' name, and writes them with the grid columns and page settings to one XML file per voucher type.
' Several members share state: dragging, startX and startY during a drag; pbBox and Ctrl for the
' current selection; and Index for the chosen column.
Imports System.Xml
Imports System.IO

Partial Public Class frmHalfA4
    Inherits System.Windows.Forms.Form

#Region "Display Properties"
#Region "   Declaration"

    ''' <summary>
    ''' The font list is filled before SelectedIndex is set to 0, since an empty list would make
    ''' that assignment throw. Any exception here shows its message and skips the steps after it,
    ''' including Ctrl_Settings.
    ''' </summary>
    Private Sub frmHalfA4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            For Each ff As FontFamily In FontFamily.Families
                cboFont.Items.Add(ff.Name)
            Next
            cboFont.SelectedIndex = 0
            cboAlignment.SelectedIndex = 0
            Me.tv.ExpandAll()
            Call Ctrl_Settings()
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records where the mouse went down, in the control's own client coordinates, for
    ''' whileDragging to measure against.
    ''' </summary>
    Private Sub startDrag(ByVal sender As Object, ByVal e As MouseEventArgs)
        dragging = True
        startX = e.X
        startY = e.Y
    End Sub
    Private Sub whileDragging(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim c As Control = sender

        If dragging Then
            ' e.X and e.Y are relative to the control, which moves with each step, so e.X - startX
            ' is the motion since the last step and the grab point stays under the cursor.
            ' Example: grabbed at (10,5) and the pointer is now at (14,5) inside it, so the
            ' control moves 4 px right and the pointer is back at (10,5) relative to it. pl.Update
            ' repaints at once so the dashed margins stay drawn during the drag.
            c.Location = New Point(c.Location.X + e.X - startX, c.Location.Y + e.Y - startY)
            pl.Update()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the flag stops MouseMove without a pressed button from moving the control.
    ''' </summary>
    Private Sub endDrag(ByVal sender As Object, ByVal e As EventArgs)
        dragging = False
    End Sub

    ''' <summary>
    ''' Only second-level nodes act, and each node's Name must equal a control's Name or a dgv
    ''' column's Name for its check box to have any effect.
    ''' </summary>
    Private Sub tv_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterCheck
        If e.Node.Level <> 1 Then Exit Sub
        If e.Node.Parent.Name = "Header" Then
            For Each c As Control In pl.Controls
                ' Because of the OrElse, a PictureBox qualifies whatever its TabIndex, so Header
                ' and Footer nodes can both toggle picture boxes by name. The inner test drops
                ' TabIndex-0 controls that are neither labels nor picture boxes.
                If c.TabIndex = 0 OrElse TypeOf c Is PictureBox Then
                    If TypeOf c Is Label OrElse TypeOf c Is PictureBox Then
                        If c.Name = e.Node.Name Then c.Visible = e.Node.Checked
                    End If
                End If
            Next
        End If

        ' The node name must be an existing column name, because the collection returns Nothing
        ' for an unknown name and setting Visible on it would then throw.
        If e.Node.Parent.Name = "Detail" Then dgv.Columns(e.Node.Name).Visible = e.Node.Checked

        If e.Node.Parent.Name = "Summation" Then
            For Each c As Control In pl.Controls
                ' Summation labels are the ones with TabIndex 3; Save records this section from
                ' the node check states, not from these labels.
                If c.TabIndex = 3 AndAlso TypeOf c Is Label Then
                    If c.Name = e.Node.Name Then c.Visible = e.Node.Checked
                End If
            Next
        End If

        If e.Node.Parent.Name = "Footer" Then
            For Each c As Control In pl.Controls
                If c.TabIndex = 4 OrElse TypeOf c Is PictureBox Then
                    If TypeOf c Is Label OrElse TypeOf c Is PictureBox Then
                        If c.Name = e.Node.Name Then c.Visible = e.Node.Checked
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows exactly one of the four editing group boxes for the clicked control and copies its
    ''' current geometry into that box's fields. Labels also copy caption, font family, size and
    ''' bold.
    ''' </summary>
    Private Sub Ctrl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c As Control = sender

        If TypeOf c Is Label Then
            Dim lbl As Label = sender
            txtCaption.Text = lbl.Text
            cboFont.Text = lbl.Font.FontFamily.Name
            txtSize.Text = lbl.Font.Size.ToString
            chkBold.Checked = lbl.Font.Bold

            txtX.Text = lbl.Location.X.ToString
            txtY.Text = lbl.Location.Y.ToString
            txtWidth.Text = lbl.Width.ToString

            gbLogo.Visible = False
            gbControl.Visible = True
            gbDetail.Visible = False
            gbBox.Visible = False
        End If

        If TypeOf c Is PictureBox Then
            Dim Logo As PictureBox = sender

            If Logo.Name = "CompanyLogo" Then
                txtLX.Text = Logo.Location.X.ToString
                txtLY.Text = Logo.Location.Y.ToString
                txtLWidth.Text = Logo.Width.ToString
                txtLHeight.Text = Logo.Height.ToString

                gbLogo.Visible = True
                gbControl.Visible = False
                gbDetail.Visible = False
                gbBox.Visible = False
            Else
                ' Only non-logo picture boxes are kept in pbBox; btnUpdate3 writes its fields back
                ' to whichever box was stored here last.
                pbBox = c
                txtX3.Text = pbBox.Location.X.ToString
                txtY3.Text = pbBox.Location.Y.ToString
                txtWidth3.Text = pbBox.Width.ToString
                txtHeight3.Text = pbBox.Height.ToString

                gbLogo.Visible = False
                gbControl.Visible = False
                gbDetail.Visible = False
                gbBox.Visible = True
            End If
        End If

        ' Kept as the current selection for any control type, including ones that matched neither
        ' branch above.
        Me.Ctrl = c
    End Sub
#End Region
#End Region

#Region "Save Properties"
    'Saving option for every Control of the template
    Private Sub Save(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The file is named from Path and frm.VchType, so each voucher type has its own template,
        ' and a save replaces the previous file. The directory is created first because the writer
        ' cannot create missing folders.
        Try
            If Not Directory.Exists(Path) Then Directory.CreateDirectory(Path)
            Dim FileName As String = Path & "\" & frm.VchType & "_HalfA4Print.xml"

            Dim write As New XmlTextWriter(FileName, System.Text.Encoding.UTF8)
            ' Passing True writes standalone="yes" in the XML declaration.
            write.WriteStartDocument(True)
            write.Formatting = Formatting.Indented
            write.Indentation = 2

            Dim count As Integer
            write.WriteStartElement("WindowsPrint")

            write.WriteStartElement("Settings")
            ' Margin and MarginL both carry the value of txtMarginL.
            write.WriteStartElement("Margin")
            write.WriteString(txtMarginL.Text)
            write.WriteEndElement()
            write.WriteStartElement("MarginL")
            write.WriteString(txtMarginL.Text)
            write.WriteEndElement()
            write.WriteStartElement("MarginT")
            write.WriteString(txtMarginT.Text)
            write.WriteEndElement()
            write.WriteStartElement("MarginW")
            write.WriteString(txtMarginW.Text)
            write.WriteEndElement()
            write.WriteStartElement("MarginH")
            write.WriteString(txtMarginH.Text)
            write.WriteEndElement()
            write.WriteStartElement("HeaderHeight")
            write.WriteString(txtHeaderHeight.Text)
            write.WriteEndElement()
            write.WriteStartElement("FooterHeight")
            write.WriteString(txtFooterHeight.Text)
            write.WriteEndElement()
            write.WriteStartElement("NoofItems")
            ' Booleans below are written as "True" or "False" by ToString, and UD.Value as its
            ' decimal text.
            write.WriteString(UD.Value.ToString)
            write.WriteEndElement()
            write.WriteStartElement("Fix")
            write.WriteString(rdoFix.Checked.ToString)
            write.WriteEndElement()
            write.WriteStartElement("Var")
            write.WriteString(rdoVar.Checked.ToString)
            write.WriteEndElement()
            write.WriteStartElement("VerticalLine")
            write.WriteString(chkVerticalLine.Checked.ToString)
            write.WriteEndElement()
            write.WriteStartElement("FooterLine")
            write.WriteString(chkFooterLine.Checked.ToString)
            write.WriteEndElement()
            write.WriteStartElement("ItemChar")
            write.WriteString(txtItemChar.Text)
            write.WriteEndElement()
            write.WriteStartElement("SerialNoASDescription")
            write.WriteString(chkSerialNoASDescription.Checked.ToString)
            write.WriteEndElement()

            write.WriteEndElement()

            write.WriteStartElement("Header")

            ' Elements follow the order of pl.Controls, which BringToFront in NodeSelect changes.
            ' Element order in the file therefore varies, and only the element names identify
            ' controls.
            For Each c As Control In pl.Controls
                If TypeOf c Is Label Then
                    Dim l As Label = c
                    If c.TabIndex = 0 Then
                        write.WriteStartElement(l.Name)

                        Dim Txt As String = l.Text
                        ' Outside the listed names, a caption with a colon is cut to the text
                        ' before the first colon plus the colon, e.g. "Invoice No: 123" becomes
                        ' "Invoice No:". A caption starting with a colon is kept whole because its
                        ' first piece is empty. The listed labels are saved verbatim.
                        If l.Name <> "CompanyAddress" And l.Name <> "TaxDeclaration" And l.Name <> "GSTIN" And l.Name <> "Narration5" And l.Name <> "Narration6" And l.Name <> "Narration7" And l.Name <> "Narration8" And l.Name <> "Narration9" Then
                            If Txt.Contains(":") Then
                                Dim TextArray() As String = Txt.Split(":"c)
                                If Not String.IsNullOrEmpty(TextArray(0)) Then Txt = TextArray(0) + ":"
                            End If
                        End If
                        Set_Ctrl_Properties(Txt, l.Font.Name, l.Font.Size.ToString, l.Location.X.ToString, l.Location.Y.ToString, l.Width.ToString, l.Visible.ToString, l.Font.Bold.ToString, write)

                        write.WriteEndElement()
                    End If
                End If

                If TypeOf c Is PictureBox Then
                    ' Only these five picture boxes are written in Header, whatever their
                    ' TabIndex; any other picture box is not saved.
                    If c.Name = "CompanyLogo" Or c.Name = "Box1" Or c.Name = "Box2" Or c.Name = "Box3" Or c.Name = "Box4" Then
                        write.WriteStartElement(c.Name)

                        write.WriteStartElement("X")
                        write.WriteString(c.Location.X.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Y")
                        write.WriteString(c.Location.Y.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Width")
                        write.WriteString(c.Width.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Height")
                        write.WriteString(c.Height.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Visible")
                        write.WriteString(c.Visible.ToString)
                        write.WriteEndElement()

                        write.WriteEndElement()
                    End If
                End If
            Next

            write.WriteEndElement()

            write.WriteStartElement("Detail")
            ' Section holds the grid font family and size shared by all columns.
            write.WriteStartElement("Section")
            write.WriteStartElement("Font")
            write.WriteString(dgv.Font.Name)
            write.WriteEndElement()
            write.WriteStartElement("Size")
            write.WriteString(dgv.Font.Size.ToString)
            write.WriteEndElement()
            write.WriteEndElement()

            ' One element per column, named after the column, in column index order rather than
            ' display order.
            write.WriteStartElement("Items")
            count = 0
            While count < dgv.Columns.Count
                write.WriteStartElement(dgv.Columns(count).Name)
                write.WriteStartElement("Text")
                write.WriteString(dgv.Columns(count).HeaderText)
                write.WriteEndElement()
                write.WriteStartElement("Width")
                write.WriteString(dgv.Columns(count).Width.ToString)
                write.WriteEndElement()
                write.WriteStartElement("Visible")
                write.WriteString(dgv.Columns(count).Visible.ToString)
                write.WriteEndElement()
                write.WriteStartElement("Alignment")
                ' Only the three middle alignments map to Left, Center or Right; any other header
                ' alignment is written as the literal "Alignment".
                If dgv.Columns(count).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                    write.WriteString("Left")
                ElseIf dgv.Columns(count).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then
                    write.WriteString("Center")
                ElseIf dgv.Columns(count).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                    write.WriteString("Right")
                Else
                    write.WriteString("Alignment")
                End If
                write.WriteEndElement()
                write.WriteEndElement()
                ' Only the increment matters: count goes up by one and the Math.Max result is
                ' discarded.
                Math.Max(Threading.Interlocked.Increment(count), count - 1)
            End While

            ' Closes Items, then Detail.
            write.WriteEndElement()
            write.WriteEndElement()

            write.WriteStartElement("Summation")
            ' Summation entries come from the child nodes of the tree node named "Summation", so
            ' that node must exist. Each entry stores only the node's checked state.
            Dim Summation As System.Windows.Forms.TreeNodeCollection = tv.Nodes("Summation").Nodes()
            For Each node As TreeNode In Summation
                write.WriteStartElement(node.Name)
                write.WriteStartElement("Visible")
                write.WriteString(node.Checked.ToString)
                write.WriteEndElement()
                write.WriteEndElement()
            Next
            write.WriteEndElement()

            write.WriteStartElement("Footer")
            For Each c As Control In pl.Controls
                If TypeOf c Is Label Then
                    Dim l As Label = c
                    ' Footer labels are those with TabIndex 4; the colon trimming below uses its
                    ' own list of names that are saved verbatim.
                    If l.TabIndex = 4 Then
                        write.WriteStartElement(l.Name)
                        Dim Txt As String = l.Text
                        If l.Name <> "AuthorisedSignatory" And l.Name <> "Declaration" And l.Name <> "Narration1" And l.Name <> "Narration2" And l.Name <> "Narration3" And l.Name <> "Narration4" And l.Name <> "Narration" Then
                            If Txt.Contains(":") Then
                                Dim TextArray() As String = Txt.Split(":"c)
                                If Not String.IsNullOrEmpty(TextArray(0)) Then Txt = TextArray(0) + ":"
                            End If
                        End If
                        Set_Ctrl_Properties(Txt, l.Font.Name, l.Font.Size.ToString, l.Location.X.ToString, l.Location.Y.ToString, l.Width.ToString, l.Visible.ToString, l.Font.Bold.ToString, write)

                        write.WriteEndElement()
                    End If
                End If

                If TypeOf c Is PictureBox Then
                    ' Footer picture boxes are limited to Box5, Box6 and Box7.
                    If c.Name = "Box5" Or c.Name = "Box6" Or c.Name = "Box7" Then
                        write.WriteStartElement(c.Name)

                        write.WriteStartElement("X")
                        write.WriteString(c.Location.X.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Y")
                        write.WriteString(c.Location.Y.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Width")
                        write.WriteString(c.Width.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Height")
                        write.WriteString(c.Height.ToString)
                        write.WriteEndElement()
                        write.WriteStartElement("Visible")
                        write.WriteString(c.Visible.ToString)
                        write.WriteEndElement()

                        write.WriteEndElement()
                    End If
                End If
            Next
            write.WriteEndElement()

            ' Closes the WindowsPrint root; Close then flushes the indented output to the file.
            write.WriteEndElement()
            write.WriteEndDocument()
            write.Close()

            MessageBox.Show("The template has been Saved")

        Catch ex As Exception
            ' Any failure while building or writing shows its message instead of the confirmation.
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Writes eight child elements in the fixed order Text, Font, Size, X, Y, Width, Visible, Bold
    ''' into the element the caller has already opened; the caller closes it. All values arrive as
    ''' strings, and Font is the font family name. Errors are rethrown to Save's handler.
    ''' </summary>
    Private Sub Set_Ctrl_Properties(ByVal Text As String, ByVal Font As String, ByVal Size As String, ByVal X As String, ByVal Y As String, ByVal Width As String, ByVal Visible As String, ByVal Bold As String, ByVal writer As XmlTextWriter)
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
        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The seven boxes share one handler; none is named CompanyLogo, so Ctrl_Click always shows
    ''' them in gbBox and stores them in pbBox.
    ''' </summary>
    Private Sub Box_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Box1.Click, Box2.Click, Box3.Click, Box4.Click, Box5.Click, Box6.Click, Box7.Click
        Ctrl_Click(sender, e)
    End Sub

    Private Sub btnUpdate3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate3.Click
        Try
            ' Convert.ToInt32 throws FormatException on non-numeric text, and the message is
            ' shown. Assignments already made stay applied: a bad width leaves the new location in
            ' place.
            pbBox.Location = New Point(Convert.ToInt32(txtX3.Text), Convert.ToInt32(txtY3.Text))
            pbBox.Width = Convert.ToInt32(txtWidth3.Text)
            pbBox.Height = Convert.ToInt32(txtHeight3.Text)
            pl.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnPageUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageUpdate.Click
        Try
            ' Settings are reapplied before the refresh, so pl_Paint draws the updated margins.
            Call Ctrl_Settings()
            pl.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the page box and the footer line where pd_PrintPage prints them.
    ''' </summary>
    Private Sub pl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pl.Paint
        Try
            ' The dashed rectangle is the margin area. The footer line runs FooterHeight above its
            ' bottom, e.g. top 20, height 500 and footer 80 give r.Bottom 520 and a line at y 440.
            Dim r As New Rectangle(Convert.ToInt32(txtMarginL.Text), Convert.ToInt32(txtMarginT.Text), Convert.ToInt32(txtMarginW.Text), Convert.ToInt32(txtMarginH.Text))
            Using p As New Pen(Color.Gray)
                p.DashStyle = Drawing2D.DashStyle.Dash
                e.Graphics.DrawRectangle(p, r)
                e.Graphics.DrawLine(p, r.Left, r.Bottom - Convert.ToInt32(txtFooterHeight.Text), r.Right, r.Bottom - Convert.ToInt32(txtFooterHeight.Text))
            End Using
        Catch ex As FormatException
        End Try
    End Sub

    ''' <summary>
    ''' AfterSelect does not fire when the node is already selected; NodeMouseClick covers that
    ''' case, so one click may run NodeSelect twice.
    ''' </summary>
    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        NodeSelect(e.Node)
    End Sub

    Private Sub tv_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tv.NodeMouseClick
        NodeSelect(e.Node)
    End Sub

    ''' <summary>
    ''' A Header or Footer node makes its control, when checked, the one that can be dragged and
    ''' clicked, and loads it for editing. A Detail node loads its column for editing.
    ''' </summary>
    Private Sub NodeSelect(ByVal TN As TreeNode)
        ' Only second-level nodes are handled. The Detail branch sets the shared Index and
        ' defaults the alignment box to Left unless the header is centred or right-aligned.
        If TN.Level <> 1 Then Exit Sub
        If TN.Parent.Name = "Detail" Then
            Index = dgv.Columns(TN.Name).Index
            txtCaption1.Text = dgv.Columns(Index).HeaderText
            txtWidth1.Text = dgv.Columns(Index).Width.ToString
            cboAlignment.Text = "Left"
            If dgv.Columns(Index).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter Then cboAlignment.Text = "Center"
            If dgv.Columns(Index).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight Then cboAlignment.Text = "Right"
            gbDetail.Visible = True
            gbControl.Visible = False
            gbLogo.Visible = False
            gbBox.Visible = False
        End If
        ' Drag and click handlers are first removed from every label and picture box, so at most
        ' one control is draggable at a time; removing a handler that is not attached does
        ' nothing. Click is wired only for labels, because the boxes already reach Ctrl_Click
        ' through Box_Click. An unchecked node leaves no control draggable.
        If TN.Parent.Name = "Header" Or TN.Parent.Name = "Footer" Then
            For Each c As Control In pl.Controls
                If TypeOf c Is Label Or TypeOf c Is PictureBox Then
                    RemoveHandler c.MouseDown, AddressOf startDrag
                    RemoveHandler c.MouseMove, AddressOf whileDragging
                    RemoveHandler c.MouseUp, AddressOf endDrag
                    If TypeOf c Is Label Then RemoveHandler c.Click, AddressOf Ctrl_Click
                    If c.Name = TN.Name And TN.Checked Then
                        AddHandler c.MouseDown, AddressOf startDrag
                        AddHandler c.MouseMove, AddressOf whileDragging
                        AddHandler c.MouseUp, AddressOf endDrag
                        If TypeOf c Is Label Then AddHandler c.Click, AddressOf Ctrl_Click
                        ' BringToFront also moves the control to the start of pl.Controls, which
                        ' changes the order in which Save writes elements.
                        c.BringToFront()
                        Ctrl_Click(c, EventArgs.Empty)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so F2 saves and Escape closes while a text box has focus.
    ''' </summary>
    Private Sub frmHalfA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Save receives the KeyEventArgs as its EventArgs.
        If e.KeyCode = Keys.F2 Then Call Save(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmHalfA4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centred in the main window; a print-only instance has no parent.
        If Me.MdiParent Is Nothing Then Exit Sub
        ' / yields a Double, which is rounded to even on assignment to the Integer property. For
        ' example, a parent 1000 wide and a form 801 wide give 99.5, so Left becomes 100. A form
        ' wider than the parent gets a negative offset.
        Me.Left = (Me.MdiParent.ClientSize.Width - Me.Width) / 2
        Me.Top = (Me.MdiParent.ClientSize.Height - Me.Height) / 2
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' The toolbar Save button uses the same path as F2.
        Call Save(sender, e)
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ' The toolbar preview button delegates to btnPreview_Click with its own sender and
        ' arguments.
        Call btnPreview_Click(sender, e)
    End Sub

#Region "Declaration"

#End Region

End Class
