''' <summary>
''' Adds a new category row or edits an existing one in tblCategories, with all SQL going through
''' the clsdbConnect instance in obj. LoadWindow must set the mode, the target CategoryID and the
''' optional tp flag and caller object before the form loads, because Load and Save both read those
''' fields. Load fills txtCategory's autocomplete list and, in edit mode, the fields from the stored
''' row. Save checks permission, writes the row and then either hands the new category back to the
''' caller's cboCategory, closes the form, or clears the fields for another entry.
''' </summary>
Public Class frmCategory
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer
    Dim objItem As Object = Nothing

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim sw As Boolean
            Dim SQL As String
            If EditMode Then
                ' Edits need Edit permission. Creates need Create permission and a name not
                ' already in tblCategories. That duplicate check runs before the empty-name check,
                ' and edits skip it.
                If CheckPermission("Category", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("Category", PermissionAction.Create) = False Then Exit Sub
                If obj.isExist("SELECT [Category] FROM [tblCategories] WHERE [Category] ='" + txtCategory.Text.Replace("'", "''") + "'") = True Then
                    MsgBox("Category already Exist", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            If txtCategory.Text = "" Then
                MsgBox("You please enter Category", MsgBoxStyle.Information)
                txtCategory.Focus()
                Exit Sub
            End If
            If EditMode Then
                ' POS is stored as the text of the Boolean, so the value is "True" or "False".
                SQL = "UPDATE [tblCategories] SET [Category] ='" + txtCategory.Text.Replace("'", "''") + "',[Description] = '" + txtDescription.Text.Replace("'", "''") + "',[POS] = '" + CStr(chkPOS.Checked) + "' WHERE [CategoryID]=" + CStr(RefId)
                ' A zero result from ExecuteQuery sets sw, which skips the whole close-or-clear
                ' block after the save.
                If obj.ExecuteQuery(SQL) = 0 Then
                    sw = True
                End If

                ' Copies the new name onto every tblItemMaster row with this CategoryID, so item
                ' rows show the renamed category.
                SQL = "UPDATE [tblItemMaster] SET [Category] ='" + txtCategory.Text.Replace("'", "''") + "' WHERE [CategoryID] =" + CStr(RefId)
                obj.ExecuteQuery(SQL)
            Else
                ' The new ID comes from GetMaxID on CategoryID and is inserted explicitly, and new
                ' rows always start with Active set to 'True'.
                RefId = obj.GetMaxID("[CategoryID]", "[tblCategories]")
                SQL = "INSERT INTO [tblCategories] ([CategoryID],[Category],[Description],[POS],[Active]) VALUES(" + CStr(RefId) + ",'" + txtCategory.Text.Replace("'", "''") + "','" + txtDescription.Text.Replace("'", "''") + "','" + CStr(chkPOS.Checked) + "','True')"
                If obj.ExecuteQuery(SQL) = 0 Then
                    sw = True
                End If
            End If
            If sw = False Then
                ' When tp was passed, the caller's cboCategory gets the saved name and its ID,
                ' which is looked up again by name. If that object is disposed, the lookup is
                ' skipped but this form still closes.
                If tp Then
                    If objItem.IsDisposed = False Then
                        Dim _RefId As Integer = obj.GetID("SELECT [CategoryID] FROM [tblCategories] WHERE [Category]='" + txtCategory.Text.Replace("'", "''") + "'")
                        AddItemData(objItem.cboCategory, _RefId, txtCategory.Text)
                        objItem.cboCategory.Focus()
                        objItem.isNewMaster = True
                    End If
                    Me.Close()
                    Exit Sub
                ElseIf EditMode Then
                    Me.Close()
                    Exit Sub
                End If
                ' Create mode without tp stays open for another entry. chkPOS keeps its current
                ' state.
                txtCategory.Text = ""
                txtDescription.Text = ""
                txtCategory.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmCategory_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtCategory.Focus()
    End Sub

    Private Sub frmCategory_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet
        Try
            ds = obj.ExcuteSelectQuery("SELECT [Category] FROM [tblCategories]")
            For Each dr As DataRow In ds.Tables(0).Rows
                txtCategory.AutoCompleteCustomSource.Add(dr("Category").ToString)
            Next
            ' EditMode and RefId are only set by LoadWindow, so it must run before Load fires.
            If EditMode Then
                ds = obj.ExcuteSelectQuery("SELECT [Category],[Description],[POS] FROM [tblCategories] WHERE [CategoryID]=" + CStr(RefId))
                For Each dr As DataRow In ds.Tables(0).Rows
                    txtCategory.Text = dr("Category").ToString
                    txtDescription.Text = dr("Description").ToString
                    ' A POS value that CBool cannot parse leaves the checkbox unchanged instead of
                    ' aborting the load.
                    Try
                        chkPOS.Checked = CBool(dr("POS").ToString)
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmCategory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres the form on frmMain's size, shifted 7 left and 100 up. For example, frmMain 1000
        ' wide and this form 400 wide gives Left = 500 - 200 - 7 = 293.
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub txtCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCategory.KeyDown
        SetFocus(e)
    End Sub

    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDescription.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Sets the mode, the CategoryID to edit, and the tp flag and object used after a save.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objItem As Object = Nothing)
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        objItem = _objItem
    End Sub
End Class
