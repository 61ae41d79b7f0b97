''' <summary>
''' Account groups made by the user. They take IDs above 100; the lower IDs are the program's own
''' groups.
''' </summary>
Public Class frmAccountGroup
    ''' <summary>
    ''' An empty name makes clsdbConnect work on the logged-in company's database.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    ''' <summary>
    ''' The id of the group being edited, or 0 while creating; it also keeps that group out of the
    ''' duplicate check.
    ''' </summary>
    Dim RefId As Integer

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                ' The permission checked follows the mode: Edit for an existing group, Create for
                ' a new one.
                If CheckPermission("AccountGroup", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("AccountGroup", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtAccountGroup.Text.Trim = "" Then
                MsgBox("You please enter Account Group", MsgBoxStyle.Information)
                txtAccountGroup.Focus()
                Exit Sub
            End If
            ' A name counts as taken only by a group whose id differs from RefId, so an edited
            ' group can be saved under its own name; while creating, RefId is 0 and every other
            ' group is checked.
            If obj.ExcuteSelectQuery("SELECT [AccountGroupID] FROM [tblAccountGroup] WHERE [AccountGroup]=@p0 AND [AccountGroupID]<>@p1", txtAccountGroup.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("Account Group already Exist", MsgBoxStyle.OkOnly)
                txtAccountGroup.Focus()
                Exit Sub
            End If
            If EditMode Then
                ' ExecuteQuery returns 0 both on failure and when no row matched, so either case
                ' leaves the form open and the ledgers untouched.
                If obj.ExecuteQuery("UPDATE [tblAccountGroup] SET [AccountGroup]=@p0,[BaseGroup]=@p1 WHERE [AccountGroupID]=@p2", txtAccountGroup.Text.Trim, cboBaseGroup.Text, RefId) = 0 Then Exit Sub
                ' Ledgers keep their own copy of the group name, renewed here once the group row
                ' has changed.
                obj.ExecuteQuery("UPDATE [tblLedger] SET [AccountGroup]=@p0 WHERE [AccountGroupID]=@p1", txtAccountGroup.Text.Trim, RefId)
                Me.Close()
            Else
                ' Math.Max keeps user groups at 101 or above: a table whose top id is 12 gives
                ' GetMaxID 13 and so 101, while a top id of 105 gives 106.
                RefId = Math.Max(obj.GetMaxID("[AccountGroupID]", "[tblAccountGroup]"), 101)
                If obj.ExecuteQuery("INSERT INTO [tblAccountGroup] ([AccountGroupID],[AccountGroup],[BaseGroup]) VALUES (@p0,@p1,@p2)", RefId, txtAccountGroup.Text.Trim, cboBaseGroup.Text) = 0 Then Exit Sub
                ' After a create the form stays open for the next entry, so RefId returns to 0 for
                ' the next duplicate check.
                RefId = 0
                txtAccountGroup.Text = ""
                txtAccountGroup.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmAccountGroup_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtAccountGroup.Focus()
    End Sub

    Private Sub frmAccountGroup_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmAccountGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The base group starts on its first item; in edit mode the stored value replaces it.
            cboBaseGroup.SelectedIndex = 0
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [AccountGroup],[BaseGroup] FROM [tblAccountGroup] WHERE [AccountGroupID]=@p0", RefId).Tables(0).Rows
                    txtAccountGroup.Text = dr("AccountGroup").ToString
                    cboBaseGroup.Text = dr("BaseGroup").ToString
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmAccountGroup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Places the form at the middle of frmMain, shifted 7 to the left and 100 up.
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAccountGroup.KeyDown, cboBaseGroup.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False)
        EditMode = _EditMode
        RefId = _RefId
    End Sub
End Class
