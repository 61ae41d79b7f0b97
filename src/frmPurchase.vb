' Declares part of a Windows Forms form class: several control fields declared WithEvents so that
' event handlers can attach to them through Handles clauses, private per-instance state, and a
' block of public integer constants. The constants give names to the consecutive values 0 through
' 45.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ResetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbxPrintDesign As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLedgerBalance As System.Windows.Forms.Label
    Friend WithEvents PDFToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExcelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

#Region "Variables"

    ''' <summary>
    ''' VchType is Public, so code outside the form can assign it. The other fields declared with
    ''' Dim at class level are Private.
    ''' </summary>
    Public VchType As String
    ''' <summary>
    ''' Field initializers run before the constructor body, so this object is created once for each
    ''' form instance, and every method of that instance shares it.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Dim RowCount As Integer
    Dim flgLoad As Boolean
    Dim EditMode As Boolean
    Dim RefID As Integer
    Dim SOP As Boolean
    Dim RowIndex As Integer
    Dim Savings As Boolean
    Dim PartyGSTIN As String
    Dim RatePerCal As Boolean
    Dim strSql As String
    Dim CreditLimit As Double
    Dim dtVoucher As DataTable
    Dim dtLedger As DataTable
    Dim dtSalesMan As DataTable
    Dim flgVoucherLoad As Boolean
    Dim flgLedgerLoad As Boolean
    Dim flgSalesManLoad As Boolean
    Dim dtBatch As DataTable
    Dim interval As Integer
    ''' <summary>
    ''' The 46 constants cover every value from 0 to 45 exactly once, in declaration order. Public
    ''' Const values are compiled into the code that references them, so inserting or reordering one
    ''' shifts every later value and all of that code must be rebuilt.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const IId As Integer = 1
    Public Const ICo As Integer = 2
    Public Const INa As Integer = 3
    Public Const BId As Integer = 4
    Public Const BCo As Integer = 5
    Public Const SNr As Integer = 6
    Public Const Qty As Integer = 7
    Public Const Free As Integer = 8
    Public Const PRate As Integer = 9
    Public Const CRat As Integer = 10
    Public Const SRP As Integer = 11
    Public Const Rat As Integer = 12
    Public Const MEP As Integer = 13
    Public Const MRP As Integer = 14
    Public Const SMP As Integer = 15
    Public Const GroAmt As Integer = 16
    Public Const DisPer As Integer = 17
    Public Const DisAmt As Integer = 18
    Public Const EXD As Integer = 19
    Public Const Amt As Integer = 20
    Public Const txbl As Integer = 21
    Public Const Ntxbl As Integer = 22
    Public Const CPer As Integer = 23
    Public Const CAmt As Integer = 24
    Public Const SPer As Integer = 25
    Public Const SAmt As Integer = 26
    Public Const IPer As Integer = 27
    Public Const IAmt As Integer = 28
    Public Const CSPer As Integer = 29
    Public Const CSAmt As Integer = 30
    Public Const FCPer As Integer = 31
    Public Const FCAmt As Integer = 32
    Public Const TaxAmt As Integer = 33
    Public Const NetAmt As Integer = 34
    Public Const PInc As Integer = 35
    Public Const BCT As Integer = 36
    Public Const NBc As Integer = 37
    Public Const HSN As Integer = 38
    Public Const CCPer As Integer = 39
    Public Const CCAmt As Integer = 40
    Public Const Exp As Integer = 41
    Public Const Slb As Integer = 42
    Public Const TPer As Integer = 43
    Public Const SOH As Integer = 44
    ''' <summary>
    ''' ItTp has the highest value, 45, so anything indexed by these constants needs 46 positions (0
    ''' through 45).
    ''' </summary>
    Public Const ItTp As Integer = 45

#End Region

End Class
