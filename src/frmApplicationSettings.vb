#Region "Namespace"
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO.Ports
#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmApplicationSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field below is Friend WithEvents, so any code in the assembly can reach it, and
    ''' methods with a Handles clause stay attached to whatever control the field currently holds;
    ''' assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents chkPriceRangeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents chkLimitCredit As System.Windows.Forms.CheckBox
    Friend WithEvents chkPoleDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents gbPoleDisplay As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A TextBox accepts any text, so nothing here limits the entry to a valid port name.
    ''' </summary>
    Friend WithEvents txtPoleDisplayPort As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Declaring a TabPage field does not by itself put the page in a TabControl or on the form; it
    ''' stays detached until something adds it to a control collection.
    ''' </summary>
    Friend WithEvents tabBackup As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackupPath As System.Windows.Forms.Button
    Friend WithEvents chkAutoBackup As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackupPath As System.Windows.Forms.Label
    Friend WithEvents txtBackupPath As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkInvoiceDiscount As CheckBox
    Friend WithEvents chkPrintMNFBarcode As CheckBox
    Friend WithEvents chkTTM As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowZeroBill As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents chkWarnItemExist As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeExpense As System.Windows.Forms.CheckBox
    Friend WithEvents chkSetFocusOnItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkPartySearch As System.Windows.Forms.CheckBox
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents chkFocustoNextRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxOnMargin As System.Windows.Forms.CheckBox
    Friend WithEvents chkQuotationProcessing As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each suffix box keeps its own independent Text value, and nothing in these declarations ties
    ''' the four together or stops two of them from holding the same text.
    ''' </summary>
    Friend WithEvents txtServiceSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtPettySalesSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtSuffixSales As System.Windows.Forms.TextBox
    Friend WithEvents txtSuffixPOS As System.Windows.Forms.TextBox
    ''' <summary>
    ''' btnSolve does nothing when clicked until a handler is attached, through either a Handles
    ''' clause on this field or AddHandler.
    ''' </summary>
    Friend WithEvents btnSolve As System.Windows.Forms.Button
    Friend WithEvents tabSales As TabPage
    Friend WithEvents chkShowCRate As CheckBox
    Friend WithEvents chkLockMixedMode As CheckBox
    Friend WithEvents chkEditSaleRate As CheckBox
    Friend WithEvents chkLockTaxType As CheckBox
    Friend WithEvents chkCashDesk As CheckBox
    Friend WithEvents chkHidePRate As CheckBox
    Friend WithEvents chkItemDescription As CheckBox
    Friend WithEvents chkLockDate As CheckBox
    Friend WithEvents chkAutoRoundoff As CheckBox
    Friend WithEvents chkSummarizeInvoice As CheckBox

    ''' <summary>
    ''' The initializer runs once for each form instance, before the rest of the constructor body,
    ''' so every frmApplicationSettings gets its own clsdbConnect; because the field is Private, no
    ''' other class can reach or replace it.
    ''' </summary>
    Private obj As New clsdbConnect("")
    ''' <summary>
    ''' A Boolean field starts as False, so any code that reads it before it is assigned sees False.
    ''' </summary>
    Public Authenticate As Boolean
End Class
