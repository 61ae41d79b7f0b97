' Holds the field declarations of a Windows Forms sales form, shared with the other partial parts
' of frmSales. It declares the form's controls as WithEvents fields, a run of named integer
' constants, and per-instance state. The public fields can be set by outside code before the form
' is used, and the private fields are visible only inside the class.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports FlexCell
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until code assigns a container, so any code that uses it must check for
    ''' Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause catch this field's events, and assigning a new
    ''' object to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents grdMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ResetMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSOH As System.Windows.Forms.Label
    Friend WithEvents lblSOH1 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tabFooter As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabDetails As System.Windows.Forms.TabPage
    Friend WithEvents tabSettings As System.Windows.Forms.TabPage
    Friend WithEvents lblPriceList As System.Windows.Forms.Label
    Friend WithEvents tabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblMobileNo As System.Windows.Forms.Label
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread, so that handler must not
    ''' touch these controls directly; ProgressChanged and RunWorkerCompleted come back on the
    ''' thread that called RunWorkerAsync.
    ''' </summary>
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update controls but
    ''' blocks the form while it runs.
    ''' </summary>
    Friend WithEvents timer As System.Windows.Forms.Timer
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PDFToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkShowSOH As System.Windows.Forms.CheckBox
    Friend WithEvents tabNote As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblLedgerBalance As System.Windows.Forms.Label
    Friend WithEvents chkPartyDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblProfit1 As System.Windows.Forms.Label
    Friend WithEvents ExcelToolStripButton As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' The constants run 0 through 43 in order, with no gaps or repeats, so each name marks a
    ''' separate position; inserting a new one means renumbering every constant after it.
    ''' </summary>
    Public Const SNo As Integer = 0
    Public Const BId As Integer = 1
    Public Const BCo As Integer = 2
    Public Const IId As Integer = 3
    Public Const ICo As Integer = 4
    Public Const INa As Integer = 5
    Public Const SNr As Integer = 6
    Public Const MRP As Integer = 7
    Public Const CRat As Integer = 8
    Public Const Qty As Integer = 9
    Public Const Free As Integer = 10
    Public Const unt As Integer = 11
    Public Const prt As Integer = 12
    Public Const Rat As Integer = 13
    Public Const groAmt As Integer = 14
    Public Const DisPer As Integer = 15
    Public Const DisAmt As Integer = 16
    Public Const Des As Integer = 17
    Public Const EXD As Integer = 18
    Public Const Amt As Integer = 19
    Public Const txbl As Integer = 20
    Public Const Ntxbl As Integer = 21
    Public Const CPer As Integer = 22
    Public Const CAmt As Integer = 23
    Public Const SPer As Integer = 24
    Public Const SAmt As Integer = 25
    Public Const IPer As Integer = 26
    Public Const IAmt As Integer = 27
    Public Const CSPer As Integer = 28
    Public Const CSAmt As Integer = 29
    Public Const TaxAmt As Integer = 30
    Public Const NetAmt As Integer = 31
    Public Const taxInc As Integer = 32
    Public Const BCT As Integer = 33
    Public Const HSN As Integer = 34
    Public Const CCPer As Integer = 35
    Public Const CCAmt As Integer = 36
    Public Const Exp As Integer = 37
    Public Const Slb As Integer = 38
    Public Const TPer As Integer = 39
    Public Const ROL As Integer = 40
    Public Const SOH As Integer = 41
    Public Const ItTp As Integer = 42
    Public Const Cat As Integer = 43
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it must allow for an unset value.
    ''' </summary>
    Public VchType As String
    Public isCashDesk As Boolean

    ''' <summary>
    ''' Defaults to False until a caller sets it.
    ''' </summary>
    Public EditMode As Boolean
    ''' <summary>
    ''' A Dim at class level is Private, and every variable on this line gets its type's default: 0
    ''' for the Integers and False for the Booleans.
    ''' </summary>
    Dim RefId As Integer, iLoad As Boolean, SOP As Boolean, QOP As Boolean, RowIndex As Integer, RowCount As Integer, Cancelled As Boolean
    Private strSql As String
    ''' <summary>
    ''' Starts at 0 until it is assigned.
    ''' </summary>
    Private CreditLimit As Double
    Private PartyId As Integer
    Private Party As String
    Private Savings As Boolean
    ''' <summary>
    ''' In VB.NET the single As Boolean applies to all four names, so each flag is a Boolean that
    ''' starts as False.
    ''' </summary>
    Dim flgVoucherLoad, flgPrinterLoad, flgLedgerLoad, flgSalesManLoad As Boolean
End Class
