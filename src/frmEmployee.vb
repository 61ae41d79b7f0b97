''' <summary>
''' Salesman master: rows of tblEmployeeMaster with Designation 'SALES MAN'. Vouchers pick a
''' salesman by code.
''' </summary>
Public Class frmEmployee
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim RefId As Integer

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                ' Salesman saves are checked under "Salesman", with Edit or Create chosen by the
                ' mode.
                If CheckPermission("Salesman", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("Salesman", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtCode.Text.Trim = "" Then
                MsgBox("You please enter SalesMan Code", MsgBoxStyle.Information)
                txtCode.Focus()
                Exit Sub
            End If
            ' A blank name takes the code, e.g. code "S01" is saved with name "S01".
            If txtName.Text.Trim = "" Then txtName.Text = txtCode.Text
            ' The code must be unique across all employees, not only salesmen. RefId is 0 when
            ' adding, so no row is excluded unless its EmpID is 0.
            If obj.ExcuteSelectQuery("SELECT [EmpID] FROM [tblEmployeeMaster] WHERE [EmpCode]=@p0 AND [EmpID]<>@p1", txtCode.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("SalesMan Code already Exist", MsgBoxStyle.OkOnly)
                txtCode.Focus()
                Exit Sub
            End If
            If EditMode Then
                ' Designation is not in the update, so editing keeps the row's existing
                ' designation.
                If obj.ExecuteQuery("UPDATE [tblEmployeeMaster] SET [EmpCode]=@p0,[EmpName]=@p1,[Active]=@p2 WHERE [EmpID]=@p3", txtCode.Text.Trim, txtName.Text.Trim, chkActive.Checked, RefId) = 0 Then Exit Sub
                ' Edit closes only after a row was updated; the insert branch stays open for the
                ' next entry.
                Me.Close()
            Else
                ' The new id is kept in RefId for the insert.
                RefId = obj.GetMaxID("[EmpID]", "[tblEmployeeMaster]")
                ' Every insert gets the fixed designation 'SALES MAN'; Active comes from the
                ' checkbox.
                If obj.ExecuteQuery("INSERT INTO [tblEmployeeMaster] ([EmpID],[EmpCode],[EmpName],[Designation],[Active]) VALUES (@p0,@p1,@p2,'SALES MAN',@p3)", RefId, txtCode.Text.Trim, txtName.Text.Trim, chkActive.Checked) = 0 Then Exit Sub
                ' Resetting RefId to 0 makes the next save an insert again.
                RefId = 0
                txtCode.Text = ""
                txtName.Text = ""
                ' New entries start active.
                chkActive.Checked = True
                txtCode.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmEmployee_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtCode.Focus()
    End Sub

    Private Sub frmEmployee_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmEmployee_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [EmpCode],[EmpName],[Active] FROM [tblEmployeeMaster] WHERE [EmpID]=@p0", RefId).Tables(0).Rows
                    txtCode.Text = dr("EmpCode").ToString
                    txtName.Text = dr("EmpName").ToString
                    ' A NULL Active reads as unchecked.
                    chkActive.Checked = Not IsDBNull(dr("Active")) AndAlso CBool(dr("Active"))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmEmployee_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown, txtName.KeyDown, chkActive.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _obj As Object = Nothing)
        ' EditMode and RefId are the only values Load and the save read.
        EditMode = _EditMode
        RefId = _RefId
    End Sub
End Class
