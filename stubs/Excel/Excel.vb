' Stand-in for the Excel interop assembly, written from the calls in frmGSTR1Report's export.
' The workbook is kept and saved as an .xlsx file by ClosedXML.
Imports System.Collections.Generic
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlLineStyle
        xlContinuous
    End Enum

    Public Class Application
        Private ReadOnly books As New Workbooks()

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return books
            End Get
        End Property

        Public Sub Quit()
            books.CloseAll()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly open As New List(Of Workbook)

        ' A new workbook starts with the sheets Sheet1 to Sheet3.
        Public Function Add() As Workbook
            Dim book As New Workbook(Me)
            ' Always three sheets here; Excel takes the count from its SheetsInNewWorkbook
            ' setting.
            For i As Integer = 1 To 3
                book.Worksheets.Add()
            Next
            open.Add(book)
            Return book
        End Function

        Friend Sub Remove(ByVal book As Workbook)
            open.Remove(book)
        End Sub

        Friend Sub CloseAll()
            For Each book As Workbook In open.ToArray()
                book.Close()
            Next
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Private ReadOnly sheetList As Sheets
        Friend ReadOnly Book As New XLWorkbook()

        Friend Sub New(ByVal owner As Workbooks)
            Me.owner = owner
            sheetList = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return sheetList
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return sheetList
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String)
            Book.SaveAs(Filename)
        End Sub

        ''' <summary>
        ''' Unsaved changes are dropped here without a prompt, whereas Excel's Close asks whether to
        ''' save them while alerts are on.
        ''' </summary>
        Public Sub Close()
            Book.Dispose()
            owner.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly parent As Workbook
        Private added As Integer

        Friend Sub New(ByVal parent As Workbook)
            Me.parent = parent
        End Sub

        Default Public ReadOnly Property Item(ByVal Name As String) As Worksheet
            Get
                Return New Worksheet(parent.Book.Worksheet(Name))
            End Get
        End Property

        ' A new sheet is named Sheet<n>, n counting every sheet added to the workbook.
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing) As Worksheet
            added += 1
            ' With neither Before nor After, the sheet is put after the last one here, whereas
            ' Excel inserts it before the active sheet.
            Dim position As Integer = parent.Book.Worksheets.Count + 1
            If Before IsNot Nothing Then position = CType(Before, Worksheet).Sheet.Position
            If After IsNot Nothing Then position = CType(After, Worksheet).Sheet.Position + 1
            Return New Worksheet(parent.Book.Worksheets.Add("Sheet" & added, position))
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(ByVal value As String)
                Sheet.Name = value
            End Set
        End Property

        ' A value is taken as Excel takes a typed entry: numbers become numbers.
        Public WriteOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            Set(ByVal value As Object)
                Dim number As Double
                If TypeOf value Is String AndAlso Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, number) Then
                    Sheet.Cell(RowIndex, ColumnIndex).Value = number
                Else
                    Sheet.Cell(RowIndex, ColumnIndex).Value = XLCellValue.FromObject(value, CultureInfo.CurrentCulture)
                End If
            End Set
        End Property

        Public ReadOnly Property Columns(ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Sheet.Column(ColumnIndex).AsRange())
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Address As String) As Range
            Get
                Return New Range(Sheet.Range(Address))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly cellRange As IXLRange

        Friend Sub New(ByVal cellRange As IXLRange)
            Me.cellRange = cellRange
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(cellRange)
            End Get
        End Property

        Public WriteOnly Property ColumnWidth As Object
            Set(ByVal value As Object)
                For Each col As IXLRangeColumn In cellRange.Columns()
                    col.WorksheetColumn().Width = CDbl(value)
                Next
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly cellRange As IXLRange

        Friend Sub New(ByVal cellRange As IXLRange)
            Me.cellRange = cellRange
        End Sub

        ' Sets the line round every cell of the range.
        Public WriteOnly Property LineStyle As Object
            Set(ByVal value As Object)
                ' Any value other than xlContinuous removes the borders here, whereas Excel draws
                ' the line style the value names.
                Dim style As XLBorderStyleValues = If(CInt(value) = XlLineStyle.xlContinuous, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
                cellRange.Style.Border.OutsideBorder = style
                cellRange.Style.Border.InsideBorder = style
            End Set
        End Property
    End Class

End Namespace
