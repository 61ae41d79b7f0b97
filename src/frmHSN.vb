''' <summary>
''' HSN codes with their GST and cess rates. GST splits into IGST, or CGST and SGST at half each.
''' With Slab set, the rate follows the price: each slab row gives the GST for prices From..To.
''' </summary>
Public Class frmHSN
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer
    Dim objItem As Object = Nothing

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                ' Saves are checked under "HSN", with Edit or Create chosen by the mode.
                If CheckPermission("HSN", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("HSN", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtHSNCode.Text.Trim = "" Then
                MsgBox("You please enter HSN Code", MsgBoxStyle.Information)
                txtHSNCode.Focus()
                Exit Sub
            End If
            ' RefId is 0 when adding, so every existing code except the one with HSNId 0 counts as
            ' a duplicate.
            If obj.ExcuteSelectQuery("SELECT [HSNId] FROM [tblHSN] WHERE [HSNCode]=@p0 AND [HSNId]<>@p1", txtHSNCode.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("HSN Code already Exist", MsgBoxStyle.OkOnly)
                txtHSNCode.Focus()
                Exit Sub
            End If
            ' Val gives 0 for empty or non-numeric text. For example, "18" gives IGST 18 and CGST
            ' and SGST 9 each.
            Dim GST As Double = Val(txtGST.Text)
            If EditMode Then
                ' @p1 fills both GSTPer and IGSTPer, and @p2 fills both CGSTPer and SGSTPer. If no
                ' row is updated, nothing else is saved.
                If obj.ExecuteQuery("UPDATE [tblHSN] SET [HSNCode]=@p0,[GSTPer]=@p1,[IGSTPer]=@p1,[CGSTPer]=@p2,[SGSTPer]=@p2,[CessPer]=@p3,[CCessPer]=@p4,[Slab]=@p5 WHERE [HSNId]=@p6", txtHSNCode.Text.Trim, GST, GST / 2, Val(txtCess.Text), Val(txtCCess.Text), chkSlab.Checked, RefId) = 0 Then Exit Sub
                ' Items keep their own copy of the HSN code, so a rename is copied to them.
                obj.ExecuteQuery("UPDATE [tblItemMaster] SET [HSNCode]=@p0 WHERE [HSNId]=@p1", txtHSNCode.Text.Trim, RefId)
                ' Old slabs are removed so the grid can rewrite them below; with Slab unchecked,
                ' none are written back.
                obj.ExecuteQuery("DELETE FROM [tblHSNDetails] WHERE [HSNId]=@p0", RefId)
            Else
                ' The new id is kept in RefId so the slab rows below link to it.
                RefId = obj.GetMaxID("[HSNId]", "[tblHSN]")
                If obj.ExecuteQuery("INSERT INTO [tblHSN] ([HSNId],[HSNCode],[GSTPer],[IGSTPer],[CGSTPer],[SGSTPer],[CessPer],[CCessPer],[Slab],[Active]) VALUES (@p0,@p1,@p2,@p2,@p3,@p3,@p4,@p5,@p6,'True')", RefId, txtHSNCode.Text.Trim, GST, GST / 2, Val(txtCess.Text), Val(txtCCess.Text), chkSlab.Checked) = 0 Then Exit Sub
            End If
            If chkSlab.Checked Then
                ' SlabId numbers the rows 1, 2, 3 in grid order, and Load reads them back in that
                ' order.
                Dim SlabId As Integer = 0
                For Each r As DataGridViewRow In dgvSlab.Rows
                    ' Skips the grid's blank entry row.
                    If r.IsNewRow Then Continue For
                    SlabId += 1
                    Dim Rate As Double = Val(r.Cells("colGST").Value)
                    ' A row From 0, To 1000, GST 5 is stored as IGST 5 with CGST and SGST 2.5
                    ' each; empty cells become 0.
                    obj.ExecuteQuery("INSERT INTO [tblHSNDetails] ([HSNId],[SlabId],[From],[To],[IGST],[CGST],[SGST]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p5)", RefId, SlabId, Val(r.Cells("colFrom").Value), Val(r.Cells("colTo").Value), Rate, Rate / 2)
                Next
            End If
            If tp Then
                ' The item window that pressed F3 or F4 gets the code selected, so it reads the
                ' rates again.
                If objItem.IsDisposed = False Then
                    ' The combo is refilled first, so the new code is in its list when it is
                    ' selected by text.
                    FillItemData(objItem.cboHSN, "SELECT [HSNID],[HSNCode] FROM [tblHSN] ORDER BY [HSNID]", False)
                    objItem.cboHSN.Text = txtHSNCode.Text.Trim
                    objItem.cboHSN.Focus()
                    objItem.isNewMaster = True
                End If
                Me.Close()
            ElseIf EditMode Then
                Me.Close()
            Else
                RefId = 0
                ' Only the code and the slab grid are cleared; the GST, cess and Slab values carry
                ' over to the next entry.
                txtHSNCode.Text = ""
                dgvSlab.Rows.Clear()
                txtHSNCode.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub chkSlab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSlab.CheckedChanged
        ' The slab grid can be edited only while Slab is checked.
        dgvSlab.Enabled = chkSlab.Checked
    End Sub

    Private Sub frmHSN_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtHSNCode.Focus()
    End Sub

    Private Sub frmHSN_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmHSN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [HSNCode],[GSTPer],[CessPer],[CCessPer],[Slab] FROM [tblHSN] WHERE [HSNId]=@p0", RefId).Tables(0).Rows
                    txtHSNCode.Text = dr("HSNCode").ToString
                    ' Val normalises the stored value, e.g. NULL shows as "0" and "18.00" as "18".
                    txtGST.Text = Val(dr("GSTPer").ToString).ToString
                    txtCess.Text = Val(dr("CessPer").ToString).ToString
                    txtCCess.Text = Val(dr("CCessPer").ToString).ToString
                    chkSlab.Checked = Not IsDBNull(dr("Slab")) AndAlso CBool(dr("Slab"))
                Next
                ' Only IGST is read back, because CGST and SGST are stored as its halves; the grid
                ' column holds the full GST.
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [From],[To],[IGST] FROM [tblHSNDetails] WHERE [HSNId]=@p0 ORDER BY [SlabId]", RefId).Tables(0).Rows
                    dgvSlab.Rows.Add(dr("From"), dr("To"), dr("IGST"))
                Next
            End If
            ' Set here because CheckedChanged fires only on a change, so a Slab that stays
            ' unchecked would never update the grid.
            dgvSlab.Enabled = chkSlab.Checked
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmHSN_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHSNCode.KeyDown, txtGST.KeyDown, txtCess.KeyDown, txtCCess.KeyDown, chkSlab.KeyDown
        SetFocus(e)
    End Sub

    Private Sub Rate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGST.KeyPress, txtCess.KeyPress, txtCCess.KeyPress
        ' A key is kept only if the text with it added is still numeric, or if it is Backspace;
        ' e.g. "12" then "." gives "12." and is kept, while "12" then "a" is dropped.
        If Not (IsNumeric(sender.Text & e.KeyChar) Or Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objItem As Object = Nothing)
        ' Load reads EditMode and RefId; the save reads tp and objItem.
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        objItem = _objItem
    End Sub
End Class
