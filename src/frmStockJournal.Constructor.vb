Imports System
Imports FlexCell
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports BarcodeLib.Barcode
Partial Public Class frmStockJournal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim obj As New clsdbConnect("")
    Dim PartyGSTIN As String = ""
    Dim dtVoucher As New DataTable
    Dim dtLedger As New DataTable
    Dim dtSalesMan As New DataTable
    Dim interval As Int32 = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose call, never from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so the base form still releases its resources even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
