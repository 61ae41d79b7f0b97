''' <summary>
''' Keeps the area list in tblArea. LoadWindow stores the mode, the record id, the "called from a
''' party window" flag and that window; Load then reads the first two. Load fills the area box's
''' autocomplete from every stored name and, when editing, fills the fields. A save checks
''' permission, an empty name and a duplicate name, then updates or inserts. After a save, a call
''' from a party window adds the area to that window's combo and closes; an edit closes; a new entry
''' clears the form for the next one.
''' </summary>
Public Class frmArea
    Dim obj As New clsdbConnect("")
    Dim EditMode As Boolean
    Dim tp As Boolean
    Dim RefId As Integer
    Dim objParty As Object = Nothing

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If EditMode Then
                ' Area saves are checked against the "Customer" permission, with Edit or Create
                ' chosen by the mode.
                If CheckPermission("Customer", PermissionAction.Edit) = False Then Exit Sub
            Else
                If CheckPermission("Customer", PermissionAction.Create) = False Then Exit Sub
            End If
            If txtArea.Text.Trim = "" Then
                MsgBox("You please enter Area", MsgBoxStyle.Information)
                txtArea.Focus()
                Exit Sub
            End If
            ' RefId is 0 when adding, so every row except AreaID 0 counts as a duplicate; when
            ' editing, the record's own row is left out of the match.
            If obj.ExcuteSelectQuery("SELECT [AreaID] FROM [tblArea] WHERE [Area]=@p0 AND [AreaID]<>@p1", txtArea.Text.Trim, RefId).Tables(0).Rows.Count > 0 Then
                MsgBox("Area already Exist", MsgBoxStyle.OkOnly)
                txtArea.Focus()
                Exit Sub
            End If
            If EditMode Then
                ' If no row is updated, the ledger rename and the close are both skipped.
                If obj.ExecuteQuery("UPDATE [tblArea] SET [Area]=@p0,[Description]=@p1 WHERE [AreaID]=@p2", txtArea.Text.Trim, txtDescription.Text, RefId) = 0 Then Exit Sub
                ' Ledger rows hold their own copy of the area name, so renaming the area rewrites
                ' them to match.
                obj.ExecuteQuery("UPDATE [tblLedger] SET [Area]=@p0 WHERE [AreaID]=@p1", txtArea.Text.Trim, RefId)
            Else
                ' The new id is kept in RefId so the insert and the party combo use the same
                ' value.
                RefId = obj.GetMaxID("[AreaID]", "[tblArea]")
                If obj.ExecuteQuery("INSERT INTO [tblArea] ([AreaID],[Area],[Description],[Active]) VALUES (@p0,@p1,@p2,'True')", RefId, txtArea.Text.Trim, txtDescription.Text) = 0 Then Exit Sub
            End If
            If tp Then
                ' The party window that pressed F3 gets the new area selected.
                If objParty.IsDisposed = False Then
                    AddItemData(objParty.cboArea, RefId, txtArea.Text.Trim)
                    objParty.cboArea.Focus()
                End If
                Me.Close()
            ElseIf EditMode Then
                Me.Close()
            Else
                ' Resetting RefId to 0 makes the next save an insert and widens the duplicate
                ' check again.
                RefId = 0
                ' Load fills the autocomplete only once, so the new name is added by hand.
                txtArea.AutoCompleteCustomSource.Add(txtArea.Text.Trim)
                txtArea.Text = ""
                txtDescription.Text = ""
                txtArea.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmArea_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtArea.Focus()
    End Sub

    Private Sub frmArea_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F2 runs the same save path as the button.
        If e.KeyCode = Keys.F2 Then btnSave_Click(sender, e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmArea_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [Area] FROM [tblArea]").Tables(0).Rows
                txtArea.AutoCompleteCustomSource.Add(dr("Area").ToString)
            Next
            If EditMode Then
                For Each dr As DataRow In obj.ExcuteSelectQuery("SELECT [Area],[Description] FROM [tblArea] WHERE [AreaID]=@p0", RefId).Tables(0).Rows
                    txtArea.Text = dr("Area").ToString
                    txtDescription.Text = dr("Description").ToString
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmArea_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Centres on frmMain, 7 pixels left and 100 up; e.g. a main width of 1000 and a form width
        ' of 400 give 500 - 200 - 7 = 293.
        Me.Left = ((frmMain.Size.Width / 2) - (Me.Size.Width / 2)) - 7
        Me.Top = ((frmMain.Size.Height / 2) - (Me.Size.Height / 2)) - 100
    End Sub

    Private Sub SF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtArea.KeyDown, txtDescription.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' Call this before the form is shown, because Load reads EditMode and RefId.
    ''' </summary>
    Public Sub LoadWindow(ByVal _EditMode As Boolean, Optional ByVal _RefId As Integer = 0, Optional ByVal _tp As Boolean = False, Optional ByVal _objParty As Object = Nothing)
        EditMode = _EditMode
        tp = _tp
        RefId = _RefId
        objParty = _objParty
    End Sub
End Class
