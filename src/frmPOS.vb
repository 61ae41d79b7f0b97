' Declares members of the frmPOS Windows Forms class: four event-capable controls, fixed integer
' positions numbered 0 through 37, and form-level state fields. Because the class is Partial,
' these members combine with any other frmPOS declarations into a single class, and every instance
' keeps its own copy of the state.
Imports FlexCell
Imports System.Net.Mail
Imports System.ComponentModel

Imports System.Drawing.Printing


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods handle these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents lblPriceList As System.Windows.Forms.Label
    Friend WithEvents lblLedgerBalance As System.Windows.Forms.Label
    Friend WithEvents chkPartyDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents plCellNumKb As System.Windows.Forms.Panel

#Region "Variable Declaration..."

    ''' <summary>
    ''' The values run from 0 to 37 with no gaps or repeats, so inserting a new position means
    ''' renumbering every constant after it.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const BId As Integer = 1
    Public Const BCo As Integer = 2
    Public Const IId As Integer = 3
    Public Const ICo As Integer = 4
    Public Const INa As Integer = 5
    Public Const MRP As Integer = 6
    Public Const Qty As Integer = 7
    Public Const Free As Integer = 8
    Public Const unt As Integer = 9
    Public Const prt As Integer = 10
    Public Const CRat As Integer = 11
    Public Const Rat As Integer = 12
    Public Const groAmt As Integer = 13
    Public Const DisPer As Integer = 14
    Public Const DisAmt As Integer = 15
    Public Const EXD As Integer = 16
    Public Const Amt As Integer = 17
    Public Const txbl As Integer = 18
    Public Const Ntxbl As Integer = 19
    Public Const CPer As Integer = 20
    Public Const CAmt As Integer = 21
    Public Const SPer As Integer = 22
    Public Const SAmt As Integer = 23
    Public Const IPer As Integer = 24
    Public Const IAmt As Integer = 25
    Public Const CSPer As Integer = 26
    Public Const CSAmt As Integer = 27
    Public Const TaxAmt As Integer = 28
    Public Const NetAmt As Integer = 29
    Public Const taxInc As Integer = 30
    Public Const BCT As Integer = 31
    Public Const HSN As Integer = 32
    Public Const CCPer As Integer = 33
    Public Const CCAmt As Integer = 34
    Public Const Exp As Integer = 35
    Public Const Slb As Integer = 36
    Public Const TPer As Integer = 37

    ''' <summary>
    ''' These three fields are Public, so any code holding the form can read or set them.
    ''' </summary>
    Public VchType As String
    Public isCashDesk As Boolean
    Public EditMode As Boolean


    ''' <summary>
    ''' Dim at class level makes a field Private to the form.
    ''' </summary>
    Dim RefId As Integer
    Dim CreditLimit As Double
    Dim strSql As String
    ''' <summary>
    ''' The As clause applies to every name in the list, so both fields are Integer.
    ''' </summary>
    Dim RowIndex, RowCount As Integer
    Dim Cancelled As Boolean
    Dim iLoad As Boolean
    Dim gCol, gRow As Integer
    Dim Savings As Boolean

    ''' <summary>
    ''' All three flags are Boolean and start as False.
    ''' </summary>
    Dim flgVoucherLoad, flgLedgerLoad, flgSalesManLoad As Boolean

    Dim Ctrl As System.Windows.Forms.Control
    Dim rIndex, cIndex As Integer
    Dim CellEnter As Boolean

#End Region

End Class
