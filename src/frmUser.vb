''' <summary>
''' A form that adds a user row or edits an existing one. LoadWindow must run before the form loads,
''' because Load and Save both read the EditMode and RefId it sets. Load fills the group list and,
''' in edit mode, copies the stored user into the controls. Save checks permission and input, builds
''' an UPDATE or INSERT string and runs it through obj. On success, edit mode closes the form, while
''' add mode clears the fields for the next user.
''' </summary>
Public Class frmUser
    Dim obj As New clsdbConnect("")
    Private EditMode As Boolean
    ''' <summary>
    ''' UserId of the row being edited; stays 0 in add mode and is only read when EditMode is True.
    ''' </summary>
    Private RefId As Integer
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim Qry As String
        Dim nId As Integer
        Try
            '----------Check user group
            If mdlMain.UserGroupId <> 1 Then
                ' Only group id 1 may save; everyone else is stopped before any input is checked.
                MsgBox("You don't have Permission to do this")
                Exit Sub
            End If
            '----------User ID
            If txtUserName.Text = "" Then
                MsgBox("You should enter User Name")
                Exit Sub
            End If
            '----------Password
            If txtPassword.Text = "" Then
                MsgBox("You should enter Password")
                Exit Sub
            End If
            '----------Check Password
            If txtPassword.Text <> txtConPassword.Text Then
                MsgBox("Check your Password")
                Exit Sub
            End If
            '----------Save or Update
            Qry = ""
            ' Replace doubles single quotes so a name like O'Neil is sent as O''Neil inside the
            ' quoted literal; Active is written as the text True or False.
            If EditMode Then
                '----------check the Edit mode or not
                Qry = "UPDATE [tblUser] SET [UserGroupId] = " & CType(cboGroup.SelectedItem, mdlMain.ValueDescriptionPair).Value & _
                            ",[DisplayName] ='" & Replace(txtDisplayName.Text, "'", "''") & _
                            "',[Password]='" & Replace(txtPassword.Text, "'", "''") & _
                            "',[Active] ='" & chkStatus.Checked & _
                            "' WHERE [UserId] = " & RefId
            Else
                '----------Non Edit mode
                nId = obj.GetMaxID("[UserId]", "[tblUser]")
                Qry = "INSERT INTO [tblUser]([UserID],[DisplayName],[UserName],[Password],[UserGroupID],[Active]) VALUES (" & nId & ",'" & Replace(txtDisplayName.Text, "'", "''") & "','" & Replace(txtUserName.Text, "'", "''") & "','" & Replace(txtPassword.Text, "'", "''") & "'," & _
                      CType(cboGroup.SelectedItem, mdlMain.ValueDescriptionPair).Value & ",'" & chkStatus.Checked & "')"
            End If
            '----------Execute Non Select Sql query
            If obj.ExecuteQuery(Qry) Then
                ' When ExecuteQuery returns False the form stays as it is and no message is shown
                ' here.
                If EditMode = True Then
                    Me.Close()
                Else
                    ' The group and status are kept, so several users of one group can be entered
                    ' in a row.
                    txtDisplayName.Text = ""
                    txtUserName.Text = ""
                    txtPassword.Text = ""
                    txtConPassword.Text = ""
                    txtDisplayName.Focus()
                End If
            End If
        Catch ex As Exception
            ' Any exception, such as an empty group selection, ends up here and the form stays
            ' open.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub frmUser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 reuses the save handler, passing the key arguments as its EventArgs.
        If e.KeyCode = Keys.F2 Then
            btnSave_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub frmUser_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '----------Fill the Group combobox----------
        mdlMain.FillItemData(cboGroup, "SELECT [UserGroupId],[UserGroup] FROM [tblUserGroup]", True)
        ' UserName is locked in edit mode because the UPDATE never writes it.
        If EditMode = True Then
            Dim strSelectQuery As String = "SELECT [tblUser].[DisplayName],[tblUser].[UserName],[tblUser].[Password],[tblUserGroup].[UserGroup],[tblUser].[Active]  FROM [tblUserGroup],[tblUser] WHERE [tblUser].[UserGroupId]=[tblUserGroup].[UserGroupId] AND [tblUser].[UserId]=" & RefId
            Dim ds As DataSet = obj.ExcuteSelectQuery(strSelectQuery)
            ' The filter on UserId yields at most one row; with none, the fields stay empty.
            For Each row In ds.Tables(0).Rows
                txtDisplayName.Text = row.Item("DisplayName").ToString
                txtUserName.Text = row.Item("UserName").ToString
                ' The group is chosen by its displayed name, not by its id.
                cboGroup.Text = row.Item("UserGroup").ToString
                txtPassword.Text = row.Item("Password").ToString
                txtConPassword.Text = row.Item("Password").ToString
                chkStatus.Checked = CBool(row.Item("Active").ToString)
            Next
            '-----------UserID can't change value
            txtUserName.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Call this before the form is shown, since Load reads both values.
    ''' </summary>
    Public Sub LoadWindow(_EditMode As Boolean, Optional _RefId As Integer = 0)
        EditMode = _EditMode
        RefId = _RefId
    End Sub
    Private Sub frmUser_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Centres on frmMain, then shifts 7 left and 100 up; e.g. main width 1000, form width 400
        ' gives 500 - 200 - 7 = 293.
        Me.Left = (My.Forms.frmMain.Size.Width / 2 - Me.Size.Width / 2) - 7
        Me.Top = (My.Forms.frmMain.Size.Height / 2 - Me.Size.Height / 2) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboGroup.KeyDown, txtConPassword.KeyDown, txtDisplayName.KeyDown, txtPassword.KeyDown, txtUserName.KeyDown, chkStatus.KeyDown
        ' The input controls share this handler, which hands the key event to mdlMain.SetFocus.
        mdlMain.SetFocus(e)
    End Sub


End Class
