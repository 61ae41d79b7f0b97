''' <summary>
''' A dialog that gathers serial numbers, one per line, and writes them into the active row of a
''' purchase grid. LoadWindow supplies the owning form and seeds the box with a typed character. OK
''' or F2 joins the non-blank lines with colons into column 6, puts their count in column 7, then
''' has the purchase form recalculate that row; Escape or an empty box closes without changes.
''' </summary>
Public Class frmSerialNo
    Dim ItemId As Integer
    Dim index As Integer
    Dim frm As New frmPurchase

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtSerialNo.Text = "" Then
            Me.Close()
            Exit Sub
        End If
        Dim rowcount As Integer = 0
        index = frm.grd.ActiveCell.Row()

        Dim rowdata() As String = txtSerialNo.Lines
        Dim rowcat As String = ""
        ' Whitespace-only lines are skipped, so the lines "A1", "", "B2" give "A1:B2" and a count
        ' of 2.
        For Each r In rowdata
            If r.Trim <> "" Then
                rowcat = rowcat & r & ":"
                rowcount = rowcount + 1
            End If
        Next
        ' Drops the trailing colon; when every line was blank, the text stays empty and the count
        ' is 0.
        If rowcat.Length > 0 Then
            Dim ln As Integer = rowcat.Length
            rowcat = rowcat.Substring(0, ln - 1)
        End If
        frm.grd.Cell(index, 6).Text = rowcat
        frm.grd.Cell(index, 7).Text = rowcount.ToString

        frm.grd.Cell(index, 7).SetFocus()
        frm.Calculation(index)
        Me.Close()
    End Sub

    Public Sub LoadWindow(ByVal _frm As frmPurchase, ByVal c As Char)
        frm = _frm
        Me.txtSerialNo.Text = c
    End Sub

    Private Sub frmSerialNo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub frmSerialNo_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.txtSerialNo.Focus()
        ' Places the caret after the seeded character, so typing continues rather than replacing
        ' it.
        Me.txtSerialNo.SelectionStart = Me.txtSerialNo.Text.Length
    End Sub

    Private Sub frmSerialNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Me.Activate()
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub txtSerialNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSerialNo.KeyDown
        Me.Activate()
        If e.KeyCode = Keys.F2 Then
            btnOK_Click(sender, e)
        End If
    End Sub

    Private Sub txtSerialNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNo.Enter
        Me.txtSerialNo.SelectionStart = Me.txtSerialNo.Text.Length
    End Sub
End Class
