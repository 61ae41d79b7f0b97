' Declares the controls and state of a Windows Forms form built around a line grid. A block of
' public integer constants gives each grid column a fixed index, from 0 to 48. Further fields hold
' editing and loading state. Every control is declared WithEvents, so handler methods can attach
' to their events through Handles clauses.
Imports FlexCell
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports BarcodeLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblBillType As System.Windows.Forms.Label
    Friend WithEvents tabFooter As TabControl
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents tabDetails As TabPage
    Friend WithEvents tabSettings As TabPage
    Friend WithEvents btnRateAutoCal As Button
    Friend WithEvents Label3 As Label
    ''' <summary>
    ''' The background worker and timer are components rather than visible controls, yet they are
    ''' declared WithEvents like the buttons so their events can be handled the same way.
    ''' </summary>
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents gbxPrintDesign As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblRInvNo As Label
    Friend WithEvents PDFToolStripButton As ToolStripButton
    Friend WithEvents ExcelToolStripButton As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator

    ''' <summary>
    ''' The column indexes run from 0 to 48 in steps of one, giving 49 positions in all. Adding or
    ''' moving a column means renumbering every constant after it, or two names will address the
    ''' same cell.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const BId As Integer = 1
    Public Const BCo As Integer = 2
    Public Const IId As Integer = 3
    Public Const ICo As Integer = 4
    Public Const INa As Integer = 5
    Public Const SNr As Integer = 6
    Public Const QtyIn As Integer = 7
    Public Const QtyOut As Integer = 8
    Public Const FreeIn As Integer = 9
    Public Const FreeOut As Integer = 10
    Public Const PRate As Integer = 11
    Public Const CRat As Integer = 12
    Public Const SRP As Integer = 13
    Public Const SRat As Integer = 14
    Public Const MEP As Integer = 15
    Public Const MRP As Integer = 16
    Public Const GroAmt As Integer = 17
    Public Const DisPer As Integer = 18
    Public Const DisAmt As Integer = 19
    Public Const EXD As Integer = 20
    Public Const Amt As Integer = 21
    Public Const txbl As Integer = 22
    Public Const Ntxbl As Integer = 23
    Public Const CPer As Integer = 24
    Public Const CAmt As Integer = 25
    Public Const SPer As Integer = 26
    Public Const SAmt As Integer = 27
    Public Const IPer As Integer = 28
    Public Const IAmt As Integer = 29
    Public Const CSPer As Integer = 30
    Public Const CSAmt As Integer = 31
    Public Const FCPer As Integer = 32
    Public Const FCAmt As Integer = 33
    Public Const TaxAmt As Integer = 34
    Public Const NetAmt As Integer = 35
    Public Const PInc As Integer = 36
    Public Const SInc As Integer = 37
    Public Const BCT As Integer = 38
    Public Const HSN As Integer = 39
    Public Const CCPer As Integer = 40
    Public Const CCAmt As Integer = 41
    Public Const Exp As Integer = 42
    Public Const Slb As Integer = 43
    Public Const TPer As Integer = 44
    Public Const SOH As Integer = 45
    Public Const ItTp As Integer = 46
    Public Const AQt As Integer = 47
    Public Const Unt As Integer = 48
    ''' <summary>
    ''' Unlike the constants above, these four are writable integers that start at 0. Until they are
    ''' assigned, they point at the same position as SNo.
    ''' </summary>
    Public Qty, Free, Rat As Integer
    Public TaxInc As Integer
    ' Lines have no description; a print layout's Description reads the SNo column, which holds no text.
    Public Const Des As Integer = SNo
    Public VchType As String
    ''' <summary>
    ''' Each of these flags starts as False and each integer starts at 0.
    ''' </summary>
    Private EditMode As Boolean
    Private RefID As Integer
    Private RatePerCal As Boolean
    Private flgLoad As Boolean
    Private RowIndex As Integer
    Private RowCount As Integer
    Private Savings As Boolean
    ''' <summary>
    ''' In Visual Basic, the single As clause applies to every name in the list, so all three flags
    ''' are Boolean.
    ''' </summary>
    Private flgVoucherLoad, flgLedgerLoad, flgSalesManLoad As Boolean

End Class
