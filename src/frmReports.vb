'TODO skeleton: written in full by its own issue
Public Class frmReports
    Inherits System.Windows.Forms.Form
    Friend WithEvents grd As FlexCell.Grid
    Public Sub LoadWindow(ByVal strSQL As String, ByVal strHead As String, ByVal SumCols As String, ByVal FormatCols As String)
        'TODO skeleton
    End Sub
    Public Sub FillExpData(ByVal strSQL As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal SumCols As String)
        'TODO skeleton
    End Sub
    Public Sub FillGroupData(ByVal ID As Object, ByVal Kind As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date)
        'TODO skeleton
    End Sub
    Public Sub FillRowData(ByVal Kind As String, ByVal strHead As String, ByVal FromDate As Date, ByVal ToDate As Date)
        'TODO skeleton
    End Sub
    Public Sub LoadStock(ByVal strSQL As String, ByVal strHead As String, ByVal Cols1 As String, ByVal Cols2 As String, ByVal Cols3 As String)
        'TODO skeleton
    End Sub
    Public Sub LoadTaxSplit(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Vch As String, ByVal TaxTypeCon As String, ByVal VchTypeCon As String, ByVal BillTypeCon As String, ByVal VchType As String, ByVal Mode As String, ByVal SumCols As String)
        'TODO skeleton
    End Sub
    Public Sub SetWindow(ByVal Kind As String, ByVal VchType As String)
        'TODO skeleton
    End Sub
End Class
