Partial Public Class frmHalfA4
	Inherits System.Windows.Forms.Form

	Dim dragging As Boolean = False
	Private startX As Integer = 0 ' mouse down X
	Private startY As Integer = 0 ' mouse down Y

	Dim Index As Integer = 0
	Dim Y As Integer = 0
	Dim Lines As Integer = 0
	Dim LineCount As Integer = 0
	Dim PageNo As Integer = 0
	Dim Printer As String = ""
	''' <summary>
	''' Built once when the form is created, so a later change to GCompanyCode does not reach this
	''' form.
	''' </summary>
	Dim Path As String = Application.StartupPath & "\Resources\" & GCompanyCode

	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			' Runs even if disposing the components throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer

End Class
