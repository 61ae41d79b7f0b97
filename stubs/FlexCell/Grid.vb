' Stand-in for the FlexCell grid control, written from this program's calls. Row 0 is the header
' row and column 0 the fixed column; Rows and Cols count them. Cell text is kept exactly as
' written, and CellChange is raised whenever a cell's text really changes, by code or by typing.
Imports System.ComponentModel

Partial Public Class Grid
    Inherits UserControl

    Public Class CellChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class ComboClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Event CellChange(ByVal Sender As Object, ByVal e As CellChangeEventArgs)
    Public Event ComboClick(ByVal Sender As Object, ByVal e As ComboClickEventArgs)

    Private ReadOnly mCells As New List(Of List(Of CellData))
    Private ReadOnly mColumns As New List(Of ColumnData)
    Private ReadOnly mTitles As New ReportTitles
    Private mRow As Integer = 1, mCol As Integer = 1
    Private mTopRow As Integer = 1, mLeftCol As Integer = 1
    Private mFrozen As Integer
    Private mRowHeight As Short = 20
    Private mDefaultFont As Font
    Private mBorder As BorderStyleEnum = BorderStyleEnum.FlatBorder3D
    Private mDataSource As Object

    Private ReadOnly mCanvas As New GridCanvas
    Private ReadOnly mEditor As New EditBox
    Private ReadOnly mVBar As New VScrollBar
    Private ReadOnly mHBar As New HScrollBar
    Private mList As ListBox
    Private mCalendar As MonthCalendar
    Private mEditing, mSyncing, mPicked As Boolean
    Private mOriginal As String
    Private mLastKey As Keys
    Private mResizeCol As Integer = -1, mResizeX, mResizeWidth As Integer

    Public Sub New()
        mEditor.BorderStyle = Windows.Forms.BorderStyle.None
        mEditor.Visible = False
        mEditor.TabStop = False
        mCanvas.Controls.Add(mEditor)
        mVBar.Visible = False : mVBar.TabStop = False
        mHBar.Visible = False : mHBar.TabStop = False
        Controls.Add(mCanvas)
        Controls.Add(mVBar)
        Controls.Add(mHBar)
        AddHandler mCanvas.Paint, Sub(s, e) PaintGrid(e.Graphics)
        AddHandler mCanvas.KeyDown, Sub(s, e) OnKeyDown(e)
        AddHandler mCanvas.KeyPress, Sub(s, e) OnKeyPress(e)
        AddHandler mCanvas.KeyUp, Sub(s, e) OnKeyUp(e)
        AddHandler mCanvas.MouseDown, AddressOf Canvas_MouseDown
        AddHandler mCanvas.MouseMove, AddressOf Canvas_MouseMove
        AddHandler mCanvas.MouseUp, Sub(s, e) mResizeCol = -1
        AddHandler mCanvas.Click, Sub(s, e) OnClick(e)
        AddHandler mCanvas.MouseClick, Sub(s, e) OnMouseClick(e)
        AddHandler mCanvas.MouseDoubleClick, Sub(s, e) OnMouseDoubleClick(e)
        AddHandler mCanvas.MouseWheel, Sub(s, e) ScrollRows(-Math.Sign(e.Delta) * 3)
        AddHandler mEditor.KeyDown, Sub(s, e) OnKeyDown(e)
        AddHandler mEditor.KeyPress, Sub(s, e) OnKeyPress(e)
        AddHandler mEditor.KeyUp, Sub(s, e) OnKeyUp(e)
        AddHandler mEditor.TextChanged, AddressOf Editor_TextChanged
        AddHandler mEditor.MouseDoubleClick,
            Sub(s, e) OnMouseDoubleClick(New MouseEventArgs(e.Button, e.Clicks, e.X + mEditor.Left, e.Y + mEditor.Top, e.Delta))
        AddHandler mVBar.Scroll, Sub(s, e) ScrollTo(e.NewValue, mLeftCol)
        AddHandler mHBar.Scroll, Sub(s, e) ScrollTo(mTopRow, e.NewValue)
        Cols = 6
        Rows = 10
    End Sub

#Region " Properties "

    Public Property Rows As Integer
        Get
            Return mCells.Count
        End Get
        Set(value As Integer)
            value = Math.Max(value, 1)
            If mEditing AndAlso mRow >= value Then EndEdit()
            If value < mCells.Count Then mCells.RemoveRange(value, mCells.Count - value)
            While mCells.Count < value
                Dim cells As New List(Of CellData)
                For c As Integer = 1 To mColumns.Count
                    cells.Add(New CellData)
                Next
                mCells.Add(cells)
            End While
            LayoutChanged()
        End Set
    End Property

    Public Property Cols As Integer
        Get
            Return mColumns.Count
        End Get
        Set(value As Integer)
            value = Math.Max(value, 1)
            If mEditing AndAlso mCol >= value Then EndEdit()
            If value < mColumns.Count Then
                mColumns.RemoveRange(value, mColumns.Count - value)
                For Each cells In mCells
                    cells.RemoveRange(value, cells.Count - value)
                Next
            End If
            While mColumns.Count < value
                mColumns.Add(New ColumnData(mColumns.Count))
                For Each cells In mCells
                    cells.Add(New CellData)
                Next
            End While
            LayoutChanged()
        End Set
    End Property

    Public ReadOnly Property Cell(r As Integer, c As Integer) As FlexCell.Cell
        Get
            Return New FlexCell.Cell(Me, r, c)
        End Get
    End Property

    Public ReadOnly Property Column(c As Integer) As FlexCell.Column
        Get
            Return New FlexCell.Column(Me, c)
        End Get
    End Property

    Public ReadOnly Property Row(r As Integer) As FlexCell.Row
        Get
            Return New FlexCell.Row(Me, r)
        End Get
    End Property

    Public ReadOnly Property ComboBox(c As Integer) As FlexCell.ComboBox
        Get
            Return ColumnAt(c).Combo
        End Get
    End Property

    ''' <summary>The current cell; it stays when focus leaves the grid.</summary>
    Public ReadOnly Property ActiveCell As FlexCell.Cell
        Get
            Return New FlexCell.Cell(Me, mRow, mCol)
        End Get
    End Property

    Public ReadOnly Property ReportTitles As ReportTitles
        Get
            Return mTitles
        End Get
    End Property

    ''' <summary>A DataTable fills column 1 on from its columns, row 0 from the captions, and rows
    ''' 1 on from its rows, with one blank row after them; column settings start afresh.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataSource As Object
        Get
            Return mDataSource
        End Get
        Set(value As Object)
            mDataSource = value
            Dim table As DataTable = TryCast(value, DataTable)
            If table Is Nothing Then Exit Property
            EndEdit()
            mColumns.Clear()
            mCells.Clear()
            For c As Integer = 0 To table.Columns.Count
                mColumns.Add(New ColumnData(c))
            Next
            Rows = table.Rows.Count + 2
            For c As Integer = 0 To table.Columns.Count - 1
                mCells(0)(c + 1).Text = table.Columns(c).Caption
                For r As Integer = 0 To table.Rows.Count - 1
                    mCells(r + 1)(c + 1).Text = Convert.ToString(table.Rows(r)(c))
                Next
            Next
            mRow = 1 : mCol = 1 : mTopRow = 1 : mLeftCol = 1
            LayoutChanged()
        End Set
    End Property

    ''' <summary>The first n data columns stay in place when the grid scrolls sideways.</summary>
    Public Property FrozenCols As Integer
        Get
            Return mFrozen
        End Get
        Set(value As Integer)
            mFrozen = Math.Max(value, 0)
            LayoutChanged()
        End Set
    End Property

    Public Property DefaultRowHeight As Short
        Get
            Return mRowHeight
        End Get
        Set(value As Short)
            mRowHeight = Math.Max(value, 8S)
            LayoutChanged()
        End Set
    End Property

    Public Shadows Property DefaultFont As Font
        Get
            Return If(mDefaultFont, Font)
        End Get
        Set(value As Font)
            mDefaultFont = value
            LayoutChanged()
        End Set
    End Property

    Public Shadows Property BorderStyle As BorderStyleEnum
        Get
            Return mBorder
        End Get
        Set(value As BorderStyleEnum)
            mBorder = value
            mCanvas.Invalidate()
        End Set
    End Property

    Public Property BackColor1 As Color = SystemColors.Window
    ''' <summary>Back colour of every second data row.</summary>
    Public Property BackColor2 As Color = SystemColors.Window
    Public Property BackColorBkg As Color = SystemColors.AppWorkspace
    Public Property GridColor As Color = Color.Silver
    Public Property CheckedImage As Bitmap
    Public Property UncheckedImage As Bitmap
    Public Property DisplayRowArrow As Boolean
    Public Property DisplayRowNumber As Boolean
    Public Property MultiSelect As Boolean = True
    Public Property NullText As String = ""
    Public Property SelectionMode As SelectionModeEnum

#End Region

#Region " Model "

    Friend Function CellAt(r As Integer, c As Integer) As CellData
        If r < 0 OrElse r >= mCells.Count OrElse c < 0 OrElse c >= mColumns.Count Then Return New CellData
        Return mCells(r)(c)
    End Function

    Friend Function ColumnAt(c As Integer) As ColumnData
        If c < 0 OrElse c >= mColumns.Count Then Return New ColumnData(c)
        Return mColumns(c)
    End Function

    Friend Sub SetText(r As Integer, c As Integer, value As String)
        If r < 0 OrElse r >= mCells.Count OrElse c < 0 OrElse c >= mColumns.Count Then Exit Sub
        If value Is Nothing Then value = ""
        Dim d As CellData = mCells(r)(c)
        If d.Text = value Then Exit Sub
        d.Text = value
        If mEditing AndAlso r = mRow AndAlso c = mCol AndAlso mEditor.Text <> value Then
            mSyncing = True
            mEditor.Text = value
            mEditor.SelectionStart = value.Length
            mSyncing = False
        End If
        mCanvas.Invalidate()
        RaiseEvent CellChange(Me, New CellChangeEventArgs(r, c))
    End Sub

    Friend Sub DeleteRow(r As Integer)
        If r < 1 OrElse r >= mCells.Count Then Exit Sub
        EndEdit()
        mCells.RemoveAt(r)
        If mRow > r Then mRow -= 1
        LayoutChanged()
    End Sub

    Private Function IsEditable(r As Integer, c As Integer) As Boolean
        If r < 1 OrElse c < 1 OrElse r >= Rows OrElse c >= Cols Then Return False
        Dim col As ColumnData = mColumns(c)
        Return col.Visible AndAlso col.Width > 0 AndAlso Not col.Locked AndAlso Not mCells(r)(c).Locked
    End Function

    Private Shared Function IsChecked(text As String) As Boolean
        Return text = "1" OrElse String.Equals(text, "True", StringComparison.OrdinalIgnoreCase)
    End Function

#End Region

#Region " Layout "

    Private Function ColWidth(c As Integer) As Integer
        Dim col As ColumnData = mColumns(c)
        Return If(col.Visible, CInt(col.Width), 0)
    End Function

    Private ReadOnly Property FirstScrollCol As Integer
        Get
            Return Math.Min(mFrozen, Cols - 1) + 1
        End Get
    End Property

    ''' <summary>The columns drawn on the canvas, each as {col, x, width}.</summary>
    Private Function ColLayout() As List(Of Integer())
        Dim list As New List(Of Integer())
        Dim x As Integer = 0
        For c As Integer = 0 To Cols - 1
            If c >= FirstScrollCol AndAlso c < mLeftCol Then Continue For
            Dim w As Integer = ColWidth(c)
            If w <= 0 Then Continue For
            list.Add({c, x, w})
            x += w
            If x >= mCanvas.Width Then Exit For
        Next
        Return list
    End Function

    ''' <summary>The rows drawn on the canvas, each as {row, y}.</summary>
    Private Function RowLayout() As List(Of Integer())
        Dim list As New List(Of Integer()) From {New Integer() {0, 0}}
        Dim y As Integer = mRowHeight
        For r As Integer = mTopRow To Rows - 1
            If y >= mCanvas.Height Then Exit For
            list.Add({r, y})
            y += mRowHeight
        Next
        Return list
    End Function

    Private Function CellRect(r As Integer, c As Integer) As Rectangle
        Dim y As Integer = -1
        For Each rr In RowLayout()
            If rr(0) = r Then y = rr(1)
        Next
        If y < 0 Then Return Rectangle.Empty
        For Each cc In ColLayout()
            If cc(0) = c Then Return New Rectangle(cc(1), y, cc(2), mRowHeight)
        Next
        Return Rectangle.Empty
    End Function

    Private Function HitTest(x As Integer, y As Integer, ByRef r As Integer, ByRef c As Integer) As Boolean
        r = -1 : c = -1
        For Each rr In RowLayout()
            If y >= rr(1) AndAlso y < rr(1) + mRowHeight Then r = rr(0)
        Next
        For Each cc In ColLayout()
            If x >= cc(1) AndAlso x < cc(1) + cc(2) Then c = cc(0)
        Next
        Return r >= 0 AndAlso c >= 0
    End Function

    Private Function FitRows() As Integer
        Return Math.Max(1, (mCanvas.Height - mRowHeight) \ mRowHeight)
    End Function

    ''' <summary>The last left column from which the remaining columns fill the canvas.</summary>
    Private Function MaxLeftCol() As Integer
        Dim avail As Integer = mCanvas.Width
        For c As Integer = 0 To FirstScrollCol - 1
            avail -= ColWidth(c)
        Next
        Dim left As Integer = Cols
        Dim used As Integer = 0
        While left > FirstScrollCol AndAlso used + ColWidth(left - 1) <= avail
            left -= 1
            used += ColWidth(left)
        End While
        Return Math.Max(Math.Min(left, Cols - 1), FirstScrollCol)
    End Function

    ''' <summary>Redoes scroll bars, keeps the active cell in range and the editor on its cell.</summary>
    Friend Sub LayoutChanged()
        If mCells.Count = 0 OrElse mColumns.Count = 0 Then Exit Sub
        If mRow >= Rows Then mRow = Rows - 1
        If mRow < 1 AndAlso Rows > 1 Then mRow = 1
        If mCol >= Cols Then mCol = Cols - 1
        If mCol < 1 AndAlso Cols > 1 Then mCol = 1
        Dim sbw As Integer = SystemInformation.VerticalScrollBarWidth
        Dim sbh As Integer = SystemInformation.HorizontalScrollBarHeight
        Dim needV, needH As Boolean
        Dim total As Integer = 0
        For c As Integer = 0 To Cols - 1
            total += ColWidth(c)
        Next
        For pass As Integer = 1 To 2
            Dim w As Integer = ClientSize.Width - If(needV, sbw, 0)
            Dim h As Integer = ClientSize.Height - If(needH, sbh, 0)
            needV = Rows * mRowHeight > h
            needH = total > w
        Next
        mCanvas.SetBounds(0, 0, Math.Max(ClientSize.Width - If(needV, sbw, 0), 1), Math.Max(ClientSize.Height - If(needH, sbh, 0), 1))
        Dim fit As Integer = FitRows()
        mTopRow = Math.Max(1, Math.Min(mTopRow, Rows - fit))
        mLeftCol = Math.Max(FirstScrollCol, Math.Min(mLeftCol, MaxLeftCol()))
        mVBar.Visible = needV
        If needV Then
            mVBar.SetBounds(mCanvas.Width, 0, sbw, mCanvas.Height)
            mVBar.Minimum = 1
            mVBar.Maximum = Math.Max(Rows - 1, 1)
            mVBar.LargeChange = fit
            mVBar.Value = mTopRow
        End If
        mHBar.Visible = needH
        If needH Then
            mHBar.SetBounds(0, mCanvas.Height, mCanvas.Width, sbh)
            mHBar.Minimum = FirstScrollCol
            mHBar.Maximum = MaxLeftCol()
            mHBar.LargeChange = 1
            mHBar.Value = mLeftCol
        End If
        If mEditing Then
            If IsEditable(mRow, mCol) AndAlso Not CellRect(mRow, mCol).IsEmpty Then PlaceEditor() Else EndEdit()
        End If
        mCanvas.Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        LayoutChanged()
    End Sub

    Private Sub ScrollTo(top As Integer, left As Integer)
        If top = mTopRow AndAlso left = mLeftCol Then Exit Sub
        mTopRow = top : mLeftCol = left
        LayoutChanged()
    End Sub

    Private Sub ScrollRows(n As Integer)
        ScrollTo(mTopRow + n, mLeftCol)
    End Sub

    Private Sub EnsureVisible(r As Integer, c As Integer)
        Dim fit As Integer = FitRows()
        If r >= 1 AndAlso r < mTopRow Then mTopRow = r
        If r >= mTopRow + fit Then mTopRow = r - fit + 1
        If c >= FirstScrollCol Then
            If c < mLeftCol Then mLeftCol = c
            While mLeftCol < c AndAlso mLeftCol < MaxLeftCol()
                Dim last = ColLayout().FindLast(Function(cc) cc(1) + cc(2) <= mCanvas.Width)
                If last IsNot Nothing AndAlso last(0) >= c Then Exit While
                mLeftCol += 1
            End While
        End If
        LayoutChanged()
    End Sub

#End Region

#Region " Painting "

    Private Shared Function IsRight(align As AlignmentEnum) As Boolean
        Return align = AlignmentEnum.RightCenter OrElse align = AlignmentEnum.CellRightCenter
    End Function

    Private Shared Function AlignFormat(align As AlignmentEnum) As StringFormat
        Dim sf As New StringFormat(StringFormatFlags.NoWrap)
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.Alignment = If(IsRight(align), StringAlignment.Far, StringAlignment.Near)
        Return sf
    End Function

    Private Sub PaintGrid(g As Graphics)
        g.Clear(BackColorBkg)
        Dim font As Font = DefaultFont
        Using gridPen As New Pen(GridColor), headPen As New Pen(SystemColors.ControlDark),
              headBrush As New SolidBrush(SystemColors.Control)
            For Each rr In RowLayout()
                Dim r As Integer = rr(0)
                For Each cc In ColLayout()
                    Dim c As Integer = cc(0)
                    Dim rect As New Rectangle(cc(1), rr(1), cc(2), mRowHeight)
                    Dim d As CellData = mCells(r)(c)
                    Dim text As String = d.Text
                    Dim fore As Color = ForeColor
                    If r = 0 OrElse c = 0 Then
                        g.FillRectangle(headBrush, rect)
                        g.DrawRectangle(headPen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                        If c = 0 AndAlso r > 0 AndAlso text = "" AndAlso DisplayRowNumber Then text = r.ToString()
                        If c = 0 AndAlso r = mRow AndAlso DisplayRowArrow Then
                            Dim m As Integer = rect.Y + rect.Height \ 2
                            g.FillPolygon(Brushes.Black, {New Point(rect.X + 3, m - 4), New Point(rect.X + 3, m + 4), New Point(rect.X + 7, m)})
                        End If
                        Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                            g.DrawString(text, font, Brushes.Black, rect, sf)
                        End Using
                        Continue For
                    End If
                    Dim back As Color = If(r Mod 2 = 1, BackColor1, BackColor2)
                    If Not d.BackColor.IsEmpty Then back = d.BackColor
                    Dim selected As Boolean = r = mRow AndAlso (c = mCol OrElse SelectionMode = SelectionModeEnum.ByRow)
                    If selected AndAlso (SelectionMode = SelectionModeEnum.ByRow OrElse Not IsEditable(r, c)) Then
                        back = SystemColors.Highlight : fore = SystemColors.HighlightText
                    End If
                    Using b As New SolidBrush(back)
                        g.FillRectangle(b, rect)
                    End Using
                    g.DrawLine(gridPen, rect.Right - 1, rect.Y, rect.Right - 1, rect.Bottom - 1)
                    g.DrawLine(gridPen, rect.X, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                    Dim col As ColumnData = mColumns(c)
                    If col.CellType = CellTypeEnum.CheckBox Then
                        Dim img As Image = If(IsChecked(text), CheckedImage, UncheckedImage)
                        Dim box As New Rectangle(rect.X + (rect.Width - 13) \ 2, rect.Y + (rect.Height - 13) \ 2, 13, 13)
                        If img IsNot Nothing Then
                            g.DrawImage(img, rect.X + (rect.Width - img.Width) \ 2, rect.Y + (rect.Height - img.Height) \ 2)
                        Else
                            ControlPaint.DrawCheckBox(g, box, If(IsChecked(text), ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
                        End If
                    Else
                        Dim textRect As Rectangle = Rectangle.Inflate(rect, -2, 0)
                        If selected AndAlso c = mCol AndAlso (col.CellType = CellTypeEnum.ComboBox OrElse col.CellType = CellTypeEnum.Calendar OrElse
                                col.CellType = CellTypeEnum.DatePicker) AndAlso IsEditable(r, c) Then
                            Dim btn As New Rectangle(rect.Right - 17, rect.Y + 1, 16, rect.Height - 3)
                            ControlPaint.DrawComboButton(g, btn, ButtonState.Normal)
                            textRect.Width -= 16
                        End If
                        Using b As New SolidBrush(fore), sf As StringFormat = AlignFormat(col.Alignment)
                            g.DrawString(text, font, b, textRect, sf)
                        End Using
                    End If
                    If selected AndAlso c = mCol Then
                        Using p As New Pen(SystemColors.ControlText, 2)
                            g.DrawRectangle(p, rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2)
                        End Using
                    End If
                Next
            Next
        End Using
        Dim all As New Rectangle(0, 0, mCanvas.Width, mCanvas.Height)
        If mBorder = BorderStyleEnum.Sunken Then
            ControlPaint.DrawBorder3D(g, all, Border3DStyle.Sunken)
        Else
            ControlPaint.DrawBorder(g, all, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End If
    End Sub

#End Region

#Region " Editing "

    Private Sub SetActive(r As Integer, c As Integer)
        r = Math.Max(0, Math.Min(r, Rows - 1))
        c = Math.Max(0, Math.Min(c, Cols - 1))
        If r = mRow AndAlso c = mCol Then Exit Sub
        EndEdit()
        mRow = r : mCol = c
        EnsureVisible(r, c)
    End Sub

    Friend Sub FocusCell(r As Integer, c As Integer)
        SetActive(r, c)
        If mEditing Then mEditor.Focus() Else mCanvas.Focus()
    End Sub

    Private Sub BeginEdit(selectAll As Boolean)
        If mEditing OrElse Not IsEditable(mRow, mCol) Then Exit Sub
        Dim col As ColumnData = mColumns(mCol)
        If col.CellType = CellTypeEnum.CheckBox Then Exit Sub
        EnsureVisible(mRow, mCol)
        mOriginal = mCells(mRow)(mCol).Text
        mSyncing = True
        mEditor.Font = DefaultFont
        mEditor.MaxLength = If(col.CellType = 0 AndAlso col.MaxLength > 0, col.MaxLength, 32767)
        mEditor.TextAlign = If(IsRight(col.Alignment), HorizontalAlignment.Right, HorizontalAlignment.Left)
        mEditor.Text = mOriginal
        mSyncing = False
        mEditing = True
        mPicked = False
        PlaceEditor()
        mEditor.Visible = True
        mEditor.Focus()
        If selectAll Then mEditor.SelectAll() Else mEditor.SelectionStart = mEditor.TextLength
        mCanvas.Invalidate()
    End Sub

    Private Sub PlaceEditor()
        Dim rect As Rectangle = CellRect(mRow, mCol)
        Dim t As CellTypeEnum = mColumns(mCol).CellType
        If t = CellTypeEnum.ComboBox OrElse t = CellTypeEnum.Calendar OrElse t = CellTypeEnum.DatePicker Then rect.Width -= 16
        Dim h As Integer = mEditor.PreferredHeight
        mEditor.SetBounds(rect.X + 3, rect.Y + Math.Max((rect.Height - h) \ 2, 1), Math.Max(rect.Width - 6, 1), Math.Min(h, rect.Height - 2))
    End Sub

    Private Sub EndEdit(Optional keepFocus As Boolean = True)
        If Not mEditing Then Exit Sub
        mEditing = False
        ClosePopups()
        If keepFocus AndAlso mEditor.Focused Then mCanvas.Focus()
        mEditor.Visible = False
        mCanvas.Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        EndEdit(False)
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
        mCanvas.ContextMenuStrip = ContextMenuStrip
        MyBase.OnContextMenuStripChanged(e)
    End Sub

    Private Sub Editor_TextChanged(sender As Object, e As EventArgs)
        If mSyncing OrElse Not mEditing Then Exit Sub
        Dim col As ColumnData = mColumns(mCol)
        If col.CellType = CellTypeEnum.ComboBox Then
            mPicked = False
            Dim items As List(Of Object) = col.Combo.Items.List
            Dim typed As String = mEditor.Text
            Dim found As Integer = FindItem(items, typed, True)
            If col.Combo.AutoComplete AndAlso typed <> "" AndAlso found >= 0 AndAlso mLastKey <> Keys.Back AndAlso mLastKey <> Keys.Delete Then
                mSyncing = True
                mEditor.Text = Convert.ToString(items(found))
                mEditor.Select(typed.Length, mEditor.TextLength - typed.Length)
                mSyncing = False
            End If
            col.Combo.SelectedIndex = FindItem(items, mEditor.Text, False)
            If typed <> "" AndAlso found >= 0 Then OpenList(found)
        End If
        SetText(mRow, mCol, mEditor.Text)
    End Sub

    Private Shared Function FindItem(items As List(Of Object), text As String, prefix As Boolean) As Integer
        Return items.FindIndex(Function(o) If(prefix, Convert.ToString(o).StartsWith(text, StringComparison.CurrentCultureIgnoreCase),
                                              String.Equals(Convert.ToString(o), text, StringComparison.CurrentCultureIgnoreCase)))
    End Function

    ''' <summary>Whether the column's mask lets ch be typed at pos into t (t without the selection).</summary>
    Private Function MaskAllows(t As String, pos As Integer, ch As Char) As Boolean
        Dim col As ColumnData = mColumns(mCol)
        If col.Mask = 0 OrElse col.CellType <> 0 OrElse Char.IsControl(ch) Then Return True
        Dim dot As Integer = t.IndexOf("."c)
        If ch = "-"c Then Return pos = 0 AndAlso Not t.StartsWith("-")
        If ch = "."c Then Return col.DecimalLength > 0 AndAlso dot < 0 AndAlso t.Length - pos <= col.DecimalLength
        If Not Char.IsDigit(ch) Then Return False
        Return dot < 0 OrElse pos <= dot OrElse t.Length - dot - 1 < col.DecimalLength
    End Function

    Private Sub ToggleCheck()
        If IsEditable(mRow, mCol) AndAlso mColumns(mCol).CellType = CellTypeEnum.CheckBox Then
            SetText(mRow, mCol, If(IsChecked(mCells(mRow)(mCol).Text), "False", "True"))
        End If
    End Sub

#End Region

#Region " Drop-downs "

    Private Sub OpenList(Optional index As Integer = -1)
        Dim items As List(Of Object) = mColumns(mCol).Combo.Items.List
        If items.Count = 0 Then Exit Sub
        If mList Is Nothing Then
            mList = New ListBox With {.TabStop = False, .IntegralHeight = False, .Visible = False}
            mCanvas.Controls.Add(mList)
            AddHandler mList.MouseClick, Sub(s, e) PickItem(mList.IndexFromPoint(e.Location))
        End If
        mList.BeginUpdate()
        mList.Items.Clear()
        mList.Items.AddRange(items.ToArray())
        mList.EndUpdate()
        mList.Font = DefaultFont
        Dim rect As Rectangle = CellRect(mRow, mCol)
        Dim h As Integer = Math.Min(items.Count, 8) * mList.ItemHeight + 4
        Dim y As Integer = If(rect.Bottom + h > mCanvas.Height AndAlso rect.Y - h >= 0, rect.Y - h, rect.Bottom)
        mList.SetBounds(rect.X, y, Math.Max(rect.Width, 160), h)
        mList.SelectedIndex = If(index >= 0, index, FindItem(items, mEditor.Text, False))
        mList.Visible = True
        mList.BringToFront()
    End Sub

    Private Sub OpenCalendar()
        If mCalendar Is Nothing Then
            mCalendar = New MonthCalendar With {.MaxSelectionCount = 1, .TabStop = False, .Visible = False}
            mCanvas.Controls.Add(mCalendar)
            AddHandler mCalendar.DateSelected,
                Sub(s, e)
                    mEditor.Text = e.Start.ToShortDateString()
                    ClosePopups()
                    mEditor.Focus()
                End Sub
        End If
        Dim d As Date
        If Date.TryParse(mEditor.Text, d) Then mCalendar.SetDate(d)
        Dim rect As Rectangle = CellRect(mRow, mCol)
        Dim sz As Size = mCalendar.Size
        Dim y As Integer = If(rect.Bottom + sz.Height > mCanvas.Height AndAlso rect.Y - sz.Height >= 0, rect.Y - sz.Height, rect.Bottom)
        mCalendar.Location = New Point(Math.Max(0, Math.Min(rect.X, mCanvas.Width - sz.Width)), y)
        mCalendar.Visible = True
        mCalendar.BringToFront()
    End Sub

    Private Function PopupOpen() As Boolean
        Return (mList IsNot Nothing AndAlso mList.Visible) OrElse (mCalendar IsNot Nothing AndAlso mCalendar.Visible)
    End Function

    Private Sub ClosePopups()
        If mList IsNot Nothing Then mList.Visible = False
        If mCalendar IsNot Nothing Then mCalendar.Visible = False
    End Sub

    Private Sub OpenDropDown()
        BeginEdit(False)
        If Not mEditing Then Exit Sub
        mEditor.Focus()
        If mColumns(mCol).CellType = CellTypeEnum.ComboBox Then OpenList() Else OpenCalendar()
    End Sub

    ''' <summary>The user picks an item: the cell takes its text, SelectedIndex its index, and
    ''' ComboClick is raised with the cell still active.</summary>
    Private Sub PickItem(index As Integer)
        Dim combo As FlexCell.ComboBox = mColumns(mCol).Combo
        If index < 0 OrElse index >= combo.Items.Count Then Exit Sub
        ClosePopups()
        If mEditing Then mEditor.Focus()
        SetText(mRow, mCol, Convert.ToString(combo.Items(index)))
        combo.SelectedIndex = index
        mPicked = True
        RaiseEvent ComboClick(Me, New ComboClickEventArgs(mRow, mCol))
    End Sub

#End Region

#Region " Keyboard and mouse "

    ''' <summary>Raises KeyDown for keys typed in the grid or its editor; unless a handler set
    ''' Handled or SuppressKeyPress, the grid then moves or edits.</summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        mLastKey = e.KeyCode
        MyBase.OnKeyDown(e)
        If e.Handled OrElse e.SuppressKeyPress Then Exit Sub
        Dim handled As Boolean = True
        Dim listOpen As Boolean = mList IsNot Nothing AndAlso mList.Visible
        Select Case e.KeyCode
            Case Keys.Enter
                Dim r As Integer = mRow, c As Integer = mCol
                If mEditing AndAlso mColumns(mCol).CellType = CellTypeEnum.ComboBox Then
                    Dim index As Integer = If(listOpen, mList.SelectedIndex, FindItem(mColumns(mCol).Combo.Items.List, mEditor.Text, False))
                    If listOpen OrElse (Not mPicked AndAlso mEditor.Text <> mOriginal) Then PickItem(index)
                End If
                If r = mRow AndAlso c = mCol Then MoveNext(1)
            Case Keys.Tab
                MoveNext(If(e.Shift, -1, 1))
            Case Keys.Escape
                If PopupOpen() Then
                    ClosePopups()
                ElseIf mEditing Then
                    SetText(mRow, mCol, mOriginal)
                    EndEdit()
                Else
                    handled = False
                End If
            Case Keys.Down, Keys.Up
                If e.Alt AndAlso e.KeyCode = Keys.Down Then
                    OpenDropDown()
                ElseIf listOpen Then
                    mList.SelectedIndex = Math.Max(0, Math.Min(mList.Items.Count - 1, mList.SelectedIndex + If(e.KeyCode = Keys.Down, 1, -1)))
                ElseIf mCalendar IsNot Nothing AndAlso mCalendar.Visible Then
                    handled = False
                Else
                    MoveRow(If(e.KeyCode = Keys.Down, 1, -1))
                End If
            Case Keys.Left, Keys.Right
                Dim atEdge As Boolean = Not mEditing OrElse mEditor.SelectionLength = mEditor.TextLength OrElse
                    If(e.KeyCode = Keys.Left, mEditor.SelectionStart = 0, mEditor.SelectionStart = mEditor.TextLength)
                If atEdge Then MoveCol(If(e.KeyCode = Keys.Left, -1, 1)) Else handled = False
            Case Keys.PageDown, Keys.PageUp
                MoveRow(If(e.KeyCode = Keys.PageDown, 1, -1) * FitRows())
            Case Keys.Home, Keys.End
                If mEditing Then
                    handled = False
                ElseIf e.Control Then
                    MoveRow(If(e.KeyCode = Keys.End, Rows, -Rows))
                Else
                    MoveCol(If(e.KeyCode = Keys.End, Cols, -Cols))
                End If
            Case Keys.F2
                BeginEdit(False)
            Case Keys.Delete
                If Not mEditing AndAlso IsEditable(mRow, mCol) AndAlso mColumns(mCol).CellType <> CellTypeEnum.CheckBox Then SetText(mRow, mCol, "") Else handled = False
            Case Keys.Space
                If Not mEditing AndAlso mColumns(mCol).CellType = CellTypeEnum.CheckBox Then ToggleCheck() Else handled = False
            Case Else
                handled = False
        End Select
        If handled Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>Raises KeyPress; a character typed on a selected cell starts editing it.</summary>
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub
        If Not mEditing Then
            e.Handled = True
            If Not ContainsFocus OrElse Not IsEditable(mRow, mCol) OrElse Not MaskAllows("", 0, e.KeyChar) Then Exit Sub
            BeginEdit(True)
            If Not mEditing Then Exit Sub
            mEditor.Text = e.KeyChar
            mEditor.SelectionStart = mEditor.TextLength
        ElseIf Not MaskAllows(mEditor.Text.Remove(mEditor.SelectionStart, mEditor.SelectionLength), mEditor.SelectionStart, e.KeyChar) Then
            e.Handled = True
        ElseIf Not mEditor.Focused Then
            e.Handled = True
            mEditor.SelectedText = e.KeyChar
        End If
    End Sub

    Private Sub MoveRow(n As Integer)
        If Rows < 2 Then Exit Sub
        SetActive(Math.Max(1, Math.Min(Rows - 1, mRow + n)), mCol)
        mCanvas.Focus()
    End Sub

    Private Sub MoveCol(n As Integer)
        Dim c As Integer = mCol
        Dim stepBy As Integer = Math.Sign(n)
        For i As Integer = 1 To Math.Abs(n)
            Dim nxt As Integer = c + stepBy
            While nxt >= 1 AndAlso nxt < Cols AndAlso ColWidth(nxt) = 0
                nxt += stepBy
            End While
            If nxt < 1 OrElse nxt >= Cols Then Exit For
            c = nxt
        Next
        SetActive(mRow, c)
        mCanvas.Focus()
    End Sub

    ''' <summary>Enter and Tab: the next visible column, locked ones included, then the next row.</summary>
    Private Sub MoveNext(direction As Integer)
        Dim c As Integer = mCol + direction
        While c >= 1 AndAlso c < Cols AndAlso ColWidth(c) = 0
            c += direction
        End While
        If c >= 1 AndAlso c < Cols Then
            SetActive(mRow, c)
        ElseIf mRow + direction >= 1 AndAlso mRow + direction < Rows Then
            c = If(direction > 0, 1, Cols - 1)
            While c >= 1 AndAlso c < Cols AndAlso ColWidth(c) = 0
                c += direction
            End While
            SetActive(mRow + direction, Math.Max(1, Math.Min(c, Cols - 1)))
        End If
        mCanvas.Focus()
    End Sub

    Private Sub Canvas_MouseDown(sender As Object, e As MouseEventArgs)
        Dim r, c As Integer
        mCanvas.Focus()
        If e.Button = MouseButtons.Left AndAlso e.Y < mRowHeight Then
            For Each cc In ColLayout()
                If Math.Abs(e.X - (cc(1) + cc(2))) <= 3 Then
                    mResizeCol = cc(0) : mResizeX = e.X : mResizeWidth = cc(2)
                    Exit Sub
                End If
            Next
        End If
        If Not HitTest(e.X, e.Y, r, c) OrElse r = 0 Then Exit Sub
        Dim wasActive As Boolean = r = mRow AndAlso c = mCol
        If c = 0 Then c = mCol
        SetActive(r, c)
        If e.Button <> MouseButtons.Left OrElse e.Clicks > 1 Then Exit Sub
        Dim rect As Rectangle = CellRect(r, c)
        Dim t As CellTypeEnum = mColumns(c).CellType
        If t = CellTypeEnum.CheckBox Then
            ToggleCheck()
        ElseIf t <> 0 AndAlso wasActive AndAlso e.X >= rect.Right - 17 Then
            OpenDropDown()
        ElseIf wasActive Then
            BeginEdit(False)
        End If
    End Sub

    Private Sub Canvas_MouseMove(sender As Object, e As MouseEventArgs)
        If mResizeCol >= 0 AndAlso e.Button = MouseButtons.Left Then
            mColumns(mResizeCol).Width = CShort(Math.Max(4, Math.Min(Short.MaxValue, mResizeWidth + e.X - mResizeX)))
            LayoutChanged()
            Exit Sub
        End If
        Dim nearEdge As Boolean = False
        If e.Y < mRowHeight Then
            nearEdge = ColLayout().Exists(Function(cc) Math.Abs(e.X - (cc(1) + cc(2))) <= 3)
        End If
        mCanvas.Cursor = If(nearEdge, Cursors.SizeWE, Cursors.Default)
    End Sub

#End Region

End Class
