' Declares part of a designer-generated form class, with fields for a control, a picture box and
' an untyped object.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmHalfA4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim Ctrl As Control
    Dim pbBox As PictureBox
    Private frm As Object
End Class
