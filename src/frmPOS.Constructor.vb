' Builds the form's designer controls on construction and, on Dispose, frees the designer
' component container before the base form's cleanup; it also holds per-form state: a clsdbConnect
' object, three DataTables and a GSTIN string.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft
Imports System.Windows.Forms
Imports System.Math
Imports BarcodeLib
Imports Microsoft.Win32
Imports System.Data.Odbc

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    Dim obj As New clsdbConnect("")

    Dim dtVoucher As New DataTable
    Dim dtLedger As New DataTable
    Dim dtSalesMan As New DataTable
    Dim PartyGSTIN As String = ""

    Dim interval As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
