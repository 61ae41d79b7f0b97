' Holds the sales form's instance fields and its lifecycle: the constructor builds the designer
' controls, and Dispose releases the component container before the base form cleans up.
Imports FlexCell
Imports System.Collections.Generic
Imports System.Security
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Web.Script.Serialization

Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim obj As New clsdbConnect("")
    Private PartyGSTIN As String = ""
    Dim dtVoucher As New DataTable
    Dim dtPrinter As New DataTable
    Dim dtLedger As New DataTable
    Dim dtSalesMan As New DataTable
    Dim interval As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates the form's controls, so it must run before any code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still disposes even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
