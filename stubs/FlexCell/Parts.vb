' Stand-in for the FlexCell grid control, written from this program's calls: the grid's helper
' types (cell, column, row and combo handles, report titles and the enums the forms name).

Public Enum AlignmentEnum
    LeftCenter = 1
    RightCenter = 10
    CellRightCenter = 11
End Enum

Public Enum BorderStyleEnum
    FlatBorder3D = 1
    Sunken = 3
End Enum

Public Enum CellTypeEnum
    ComboBox = 1
    Calendar = 2
    DatePicker = 3
    CheckBox = 4
End Enum

Public Enum MaskEnum
    Numeric = 1
    [Decimal] = 2
    Currency = 3
    [Double] = 4
    Numeric2 = 5
    ffDecimal = 6
End Enum

Public Enum SelectionModeEnum
    ByRow = 1
End Enum

''' <summary>A handle on one cell; Grid.Cell(r, c) and Grid.ActiveCell make a new one on each call.</summary>
Public Class Cell
    Private ReadOnly mGrid As Grid
    Private ReadOnly mRow, mCol As Integer

    Friend Sub New(grid As Grid, row As Integer, col As Integer)
        mGrid = grid : mRow = row : mCol = col
    End Sub

    Public ReadOnly Property Row As Integer
        Get
            Return mRow
        End Get
    End Property

    Public ReadOnly Property Col As Integer
        Get
            Return mCol
        End Get
    End Property

    Public Property Text As String
        Get
            Return mGrid.CellAt(mRow, mCol).Text
        End Get
        Set(value As String)
            mGrid.SetText(mRow, mCol, value)
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return mGrid.CellAt(mRow, mCol).Locked
        End Get
        Set(value As Boolean)
            mGrid.CellAt(mRow, mCol).Locked = value
            mGrid.LayoutChanged()
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return mGrid.CellAt(mRow, mCol).BackColor
        End Get
        Set(value As Color)
            mGrid.CellAt(mRow, mCol).BackColor = value
            mGrid.Invalidate(True)
        End Set
    End Property

    Public Sub SetFocus()
        mGrid.FocusCell(mRow, mCol)
    End Sub
End Class

''' <summary>A handle on one column's settings.</summary>
Public Class Column
    Private ReadOnly mGrid As Grid
    Private ReadOnly mIndex As Integer

    Friend Sub New(grid As Grid, index As Integer)
        mGrid = grid : mIndex = index
    End Sub

    Private ReadOnly Property Data As ColumnData
        Get
            Return mGrid.ColumnAt(mIndex)
        End Get
    End Property

    Public Property Width As Short
        Get
            Return Data.Width
        End Get
        Set(value As Short)
            Data.Width = Math.Max(value, 0S)
            mGrid.LayoutChanged()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return Data.Visible
        End Get
        Set(value As Boolean)
            Data.Visible = value
            mGrid.LayoutChanged()
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return Data.Locked
        End Get
        Set(value As Boolean)
            Data.Locked = value
            mGrid.LayoutChanged()
        End Set
    End Property

    Public Property Alignment As AlignmentEnum
        Get
            Return Data.Alignment
        End Get
        Set(value As AlignmentEnum)
            Data.Alignment = value
            mGrid.Invalidate(True)
        End Set
    End Property

    Public Property CellType As CellTypeEnum
        Get
            Return Data.CellType
        End Get
        Set(value As CellTypeEnum)
            Data.CellType = value
            mGrid.LayoutChanged()
        End Set
    End Property

    ''' <summary>Mask, MaxLength and DecimalLength limit what the user types; code writes any text.</summary>
    Public Property Mask As MaskEnum
        Get
            Return Data.Mask
        End Get
        Set(value As MaskEnum)
            Data.Mask = value
        End Set
    End Property

    Public Property MaxLength As Integer
        Get
            Return Data.MaxLength
        End Get
        Set(value As Integer)
            Data.MaxLength = value
        End Set
    End Property

    Public Property DecimalLength As Integer
        Get
            Return Data.DecimalLength
        End Get
        Set(value As Integer)
            Data.DecimalLength = value
        End Set
    End Property
End Class

Public Class Row
    Private ReadOnly mGrid As Grid
    Private ReadOnly mIndex As Integer

    Friend Sub New(grid As Grid, index As Integer)
        mGrid = grid : mIndex = index
    End Sub

    ''' <summary>Removes the row; the rows below move up and Rows drops by one.</summary>
    Public Sub Delete()
        mGrid.DeleteRow(mIndex)
    End Sub
End Class

''' <summary>The drop-down list of one column, shared by all its rows.</summary>
Public Class ComboBox
    Private ReadOnly mItems As ComboBoxItems

    Friend Sub New()
        mItems = New ComboBoxItems(Me)
    End Sub

    Public ReadOnly Property Items As ComboBoxItems
        Get
            Return mItems
        End Get
    End Property

    ''' <summary>The item last picked by the user; setting it only selects.</summary>
    Public Property SelectedIndex As Integer = -1

    Public Property AutoComplete As Boolean

    Public Function GetItemText(index As Integer) As String
        Return Convert.ToString(mItems(index))
    End Function
End Class

Public Class ComboBoxItems
    Private ReadOnly mOwner As ComboBox
    Friend ReadOnly List As New List(Of Object)

    Friend Sub New(owner As ComboBox)
        mOwner = owner
    End Sub

    Public Function Add(item As Object) As Integer
        List.Add(item)
        Return List.Count - 1
    End Function

    Public Sub Clear()
        List.Clear()
        mOwner.SelectedIndex = -1
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As Object
        Get
            Return List(index)
        End Get
    End Property
End Class

''' <summary>A line printed and exported above the grid.</summary>
Public Class ReportTitle
    Friend ReadOnly Text As String
    Friend ReadOnly Font As Font
    Friend ReadOnly Alignment As HorizontalAlignment
    Friend ReadOnly Color As Color
    Friend ReadOnly Visible As Boolean
    ''' <summary>Space left above the title, in hundredths of an inch when printed.</summary>
    Friend ReadOnly Offset As Integer

    Public Sub New(text As String, font As Font, alignment As HorizontalAlignment, color As Color, visible As Boolean, offset As Integer)
        Me.Text = text : Me.Font = font : Me.Alignment = alignment
        Me.Color = color : Me.Visible = visible : Me.Offset = offset
    End Sub
End Class

Public Class ReportTitles
    Friend ReadOnly List As New List(Of ReportTitle)

    Friend Sub New()
    End Sub

    Public Sub Add(title As ReportTitle)
        List.Add(title)
    End Sub

    Public Sub Clear()
        List.Clear()
    End Sub
End Class

Friend Class CellData
    Public Text As String = ""
    Public Locked As Boolean
    Public BackColor As Color = Color.Empty
End Class

Friend Class ColumnData
    Public Width As Short
    Public Visible As Boolean = True
    Public Locked As Boolean
    Public Alignment As AlignmentEnum
    Public CellType As CellTypeEnum
    Public Mask As MaskEnum
    Public MaxLength As Integer
    Public DecimalLength As Integer
    Public ReadOnly Combo As New ComboBox

    Public Sub New(index As Integer)
        Width = If(index = 0, 40S, 75S)
    End Sub
End Class

Friend Module GridKeys
    ''' <summary>Keys the grid moves on, so the form does not take them as dialog keys.</summary>
    Function IsGridKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Tab, Keys.Escape,
                 Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                Return True
        End Select
        Return False
    End Function
End Module

Friend Class GridCanvas
    Inherits Control

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        TabStop = True
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Return IsGridKey(keyData) OrElse MyBase.IsInputKey(keyData)
    End Function
End Class

Friend Class EditBox
    Inherits TextBox

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Return IsGridKey(keyData) OrElse MyBase.IsInputKey(keyData)
    End Function
End Class
