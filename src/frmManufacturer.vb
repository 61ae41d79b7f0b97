''' <summary>
''' Keeps the manufacturer list in tblMnf: btnSave_Click checks that the name is present and unique,
''' then inserts a row or updates one, and a rename also rewrites the Mnf text on items linked by
''' MnfID. LoadWindow must run before the form is shown, because Load reads EditMode and RefId to
''' fill the fields, and it also records whether an item window opened this form. After a save from
''' an item window, the manufacturer is added to that window's cboMnf and this form closes. Edits
''' close as well, while new entries clear the form for the next one.
''' </summary>
Public Class frmManufacturer
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer
    Dim objItem As Object = Nothing

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                If CheckPermission("Manufacturer", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("Manufacturer", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtMnf.Text.Trim = "" Then
                MsgBox("You please enter Manufacturer", MsgBoxStyle.Information)
                txtMnf.Focus()
                Exit Sub
            End If
            ' The duplicate check leaves out this manufacturer's own id, so an edit can keep its
            ' name. A new one passes RefId 0.
            If obj.ExcuteSelectQuery("SELECT [MnfID] FROM [tblMnf] WHERE [Mnf]=@p0 AND [MnfID]<>@p1", txtMnf.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("Manufacturer already Exist", MsgBoxStyle.OkOnly)
                txtMnf.Focus()
                Exit Sub
            End If
            If EditMode Then
                ' If no row is updated, the method stops before item rows are touched.
                If obj.ExecuteQuery("UPDATE [tblMnf] SET [Mnf]=@p0,[Description]=@p1 WHERE [MnfID]=@p2", txtMnf.Text.Trim, txtDescription.Text, RefId) = 0 Then Exit Sub
                ' Items keep a copy of the manufacturer name, so a rename is copied to every item
                ' with this MnfID.
                obj.ExecuteQuery("UPDATE [tblItemMaster] SET [Mnf]=@p0 WHERE [MnfID]=@p1", txtMnf.Text.Trim, RefId)
            Else
                ' The new id comes from GetMaxID and is also the value handed to the item window's
                ' list.
                RefId = obj.GetMaxID("[MnfID]", "[tblMnf]")
                If obj.ExecuteQuery("INSERT INTO [tblMnf] ([MnfID],[Mnf],[Description],[Active]) VALUES (@p0,@p1,@p2,'True')", RefId, txtMnf.Text.Trim, txtDescription.Text) = 0 Then Exit Sub
            End If
            If tp Then
                ' The item window that pressed F3 gets the new manufacturer selected.
                If objItem.IsDisposed = False Then
                    AddItemData(objItem.cboMnf, RefId, txtMnf.Text.Trim)
                    objItem.cboMnf.Focus()
                    objItem.isNewMaster = True
                End If
                Me.Close()
            ElseIf EditMode Then
                Me.Close()
            Else
                RefId = 0
                ' The new name joins the autocomplete list, so it is suggested without reloading.
                txtMnf.AutoCompleteCustomSource.Add(txtMnf.Text.Trim)
                txtMnf.Text = ""
                txtDescription.Text = ""
                txtMnf.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmManufacturer_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtMnf.Focus()
    End Sub

    Private Sub frmManufacturer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmManufacturer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Suggestions cover every tblMnf row, with no Active filter.
            For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [Mnf] FROM [tblMnf]").Tables(0).Rows
                txtMnf.AutoCompleteCustomSource.Add(dr("Mnf").ToString)
            Next
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [Mnf],[Description] FROM [tblMnf] WHERE [MnfID]=@p0", RefId).Tables(0).Rows
                    txtMnf.Text = dr("Mnf").ToString
                    txtDescription.Text = dr("Description").ToString
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmManufacturer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMnf.KeyDown, txtDescription.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objItem As Object = Nothing)
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        objItem = _objItem
    End Sub
End Class
