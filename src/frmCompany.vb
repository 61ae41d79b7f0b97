''' <summary>
''' Manages company records, with tabMain's selected tab deciding what btnSave_Click does (F2 also
''' calls it). Tab 1 creates a company by restoring a template backup as a new database named
''' "BRARIMEX" plus the code, registering the code in TSGSETUP's tblCompany, and seeding the new
''' database's tblCompanyMaster. Tab 0 edits the current company's master row and refreshes the
''' global company values, and tab 3 restores a user-chosen backup file as another new company. Tab
''' 2 lists the other companies for deletion, which only runs once the password dialog has left
''' Authenticate True. A lock tab, removed at load and brought back with Ctrl+U, writes each
''' company's Lock flag.
''' </summary>
Public Class frmCompany
    ''' <summary>
    ''' Public so it can be set from outside this form; btnDelete_Click reads it after the password
    ''' dialog closes and stops when it is False.
    ''' </summary>
    Public Authenticate As Boolean
    ''' <summary>
    ''' Shared connection used by frmCompany_Load to read tblCompanyMaster and by the tab 3 RESTORE
    ''' statement.
    ''' </summary>
    Dim obj As New clsdbConnect("")
    ''' <summary>
    ''' Fiscal-year bounds filled in by btnSave_Click before they go into its SQL text.
    ''' </summary>
    Dim FySDate As Date
    ''' <summary>
    ''' Always moved to 23:59:59 of its day before use, so the stored end date covers the whole last
    ''' day of the year.
    ''' </summary>
    Dim FyEDate As Date
    ''' <summary>
    ''' Used by the tab 0 edit, whose statements name their database explicitly.
    ''' </summary>
    Dim objServ As New clsServerConnect
    ''' <summary>
    ''' The three tab branches are separate If blocks on SelectedIndex, and only the branch for the
    ''' visible tab does any work.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try
            ' Every tab except 0 needs Create permission, including the restore on tab 3; tab 0
            ' checks Edit permission on its own further down.
            If tabMain.SelectedIndex <> 0 AndAlso CheckPermission("Company", PermissionAction.Create) = False Then Exit Sub

            Dim Query As String

            If tabMain.SelectedIndex = 1 Then
                If txtCompanyCode.Text = "" Then
                    MsgBox("Please Enter Company Code", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf IsValidCompanyCode(txtCompanyCode.Text) = False Then
                    MsgBox("Company Code may contain only letters and digits", MsgBoxStyle.Information)
                    txtCompanyCode.Focus()
                    Exit Sub
                ElseIf txtCompanyName.Text = "" Then
                    MsgBox("Please Enter Company Name", MsgBoxStyle.Information)
                    Exit Sub
                End If

                Dim objSetup As New clsdbConnect("TSGSETUP")

                ' The duplicate check runs before any database is built, so a taken code never
                ' reaches CreateNewDB.
                If objSetup.isDuplicate("SELECT COUNT(*) FROM [tblCompany] WHERE [CompanyCode]='" & txtCompanyCode.Text & "'") = True Then
                    MsgBox("Company Code already used try another one", MsgBoxStyle.Information)
                    txtCompanyCode.Text = ""
                    txtCompanyCode.Focus()
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                ' For code "ABC" this gives "BRARIMEXABC", the same name CreateNewDB gives the
                ' database and its files, and the name obj1 connects to below.
                Dim DBName As String = "BRARIMEX" & txtCompanyCode.Text

                If CreateNewDB(DBName) = False Then
                    Me.Cursor = Cursors.Arrow
                    MsgBox("Database creation Problem", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' Runs only after CreateNewDB has returned True, so the database with this name
                ' already exists.
                UpdateDB(False, DBName, False)

                Dim Err As Boolean = False

                If Err = False Then
                    objSetup = New clsdbConnect("TSGSETUP")

                    ' Registers the company as unlocked and active; a zero result from
                    ' ExecuteQuery is counted as a failure through Err.
                    Query = "INSERT INTO [tblCompany]([CompanyCode],[CompanyName],[Lock],[Active]) " & _
                                "VALUES('" & txtCompanyCode.Text & "','" & Replace(txtCompanyName.Text, "'", "''") & "','False','True')"

                    If objSetup.ExecuteQuery(Query) = 0 Then Err = True

                    Try
                        ' The pickers' Text is parsed with the invariant culture in the
                        ' "dd-MMM-yyyy" form. If either parse throws, the empty Catch leaves the
                        ' field with the value it held before.
                        FySDate = Date.ParseExact(dtpFyStartDate.Text, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
                        FyEDate = Date.ParseExact(dtpFyEndDate.Text, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)

                        FyEDate = FyEDate.AddHours(23)
                        FyEDate = FyEDate.AddMinutes(59)
                        FyEDate = FyEDate.AddSeconds(59)
                    Catch ex As Exception

                    End Try

                    ' Each company has its own database, so its master row is written with
                    ' CompanyId 1. Dates are written as "yyyyMMdd HH:mm:ss" with the invariant
                    ' culture so SQL Server reads them the same way whatever the machine's locale.
                    ' City, PinCode and FaxNo stay empty, Country is 'India' and BatchCode is
                    ' 'False'.
                    Query = "INSERT INTO [tblCompanyMaster]([CompanyId],[CompanyCode],[CompanyName],[Address],[City],[State],[Country],[PinCode],[PhoneNo],[FaxNo],[FyStartDate],[FyEndDate],[GSTIN],[BatchCode]) " & _
                           "VALUES (1,'" & txtCompanyCode.Text & "','" & Replace(txtCompanyName.Text, "'", "''") & "','" & Replace(txtAddress.Text, "'", "''") & "','','" & cboState.Text & "','India','','" & Replace(txtPhoneNo.Text, "'", "''") & "','','" & FySDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','" & FyEDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "','" & Replace(txtGSTIN.Text, "'", "''") & "','False')"

                    Dim obj1 As New clsdbConnect("BRARIMEX" & txtCompanyCode.Text)

                    If obj1.ExecuteQuery(Query) = 0 Then Err = True


                    ' The Resources folder for the code is made only after both inserts report
                    ' rows. A failure to create it is ignored, and NewEntry then clears the inputs
                    ' for the next company.
                    If Err = False Then
                        Try
                            Dim strPath As String = Application.StartupPath & "\Resources\" & txtCompanyCode.Text
                            If System.IO.Directory.Exists(strPath) = False Then
                                System.IO.Directory.CreateDirectory(strPath)
                            End If
                        Catch ex As Exception

                        End Try
                        MsgBox("Successfuly Created", MsgBoxStyle.Information)
                        Call NewEntry()
                    End If
                End If
                Me.Cursor = Cursors.Arrow
            End If


            ' Edit branch: it changes the current company's details but never its code, since
            ' txtCompanyCode1 is only checked for being non-empty.
            If tabMain.SelectedIndex = 0 Then
                If CheckPermission("Company", PermissionAction.Edit) = False Then Exit Sub

                If txtCompanyCode1.Text = "" Then
                    MsgBox("Please Enter Company Code", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf txtCompanyName1.Text = "" Then
                    MsgBox("Please Enter Company Name", MsgBoxStyle.Information)
                    Exit Sub
                End If

                Dim Err As Boolean = False

                Try
                    ' Reads the picker's Value directly, so unlike the create branch it does not
                    ' depend on the text format.
                    FyEDate = dtpFyEndDate1.Value.Date

                    FyEDate = FyEDate.AddHours(23)
                    FyEDate = FyEDate.AddMinutes(59)
                    FyEDate = FyEDate.AddSeconds(59)
                Catch ex As Exception

                End Try


                ' Has no WHERE clause, so every row of tblCompanyMaster in DataBaseName gets these
                ' values; the create branch writes exactly one such row. The start date is stored
                ' as a bare date at midnight, and the end date carries its 23:59:59 time.
                Query = "UPDATE [" & DataBaseName & "].[dbo].[tblCompanyMaster] SET " & _
                    "[CompanyName] ='" & Replace(txtCompanyName1.Text, "'", "''") & "'," & _
                    "[Address] ='" & Replace(txtAddress1.Text, "'", "''") & "'," & _
                    "[City] =''," & _
                    "[State] = '" & cboState1.Text & "'," & _
                    "[Country] ='India'," & _
                    "[PinCode] ='',[PhoneNo] ='" & Replace(txtPhoneNo1.Text, "'", "''") & "' ," & _
                    "[FaxNo] = ''," & _
                    "[FyStartDate] ='" & dtpFyStartDate1.Value.Date.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "'," & _
                    "[FyEndDate] ='" & FyEDate.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "' " & _
                    ",[GSTIN] = '" & Replace(txtGSTIN1.Text, "'", "''") & "'"

                If objServ.ExecuteQuery(Query) = 0 Then Err = True

                ' Keeps the registry name in TSGSETUP matching the master row, keyed by the
                ' company code currently in use.
                Query = "UPDATE [TSGSETUP].[dbo].[tblCompany] SET [CompanyName] ='" & Replace(txtCompanyName1.Text, "'", "''") & "' WHERE [CompanyCode]='" & GCompanyCode & "'"

                If objServ.ExecuteQuery(Query) = 0 Then Err = True

                ' The global company values are refreshed only when both updates report rows, so
                ' the rest of the program sees the new details only after they are stored.
                If Err = False Then
                    GCompanyName = txtCompanyName1.Text
                    GCompanyAddress = txtAddress1.Text
                    GCompanyState = cboState1.Text
                    GCompanyGSTIN = txtGSTIN1.Text
                    FyStartDate = dtpFyStartDate1.Value.Date
                    FyEndDate = FyEDate


                    MsgBox("Successfuly Updated", MsgBoxStyle.Information)
                End If
            End If

            ' Restore branch: it turns a chosen backup file into a new company database under the
            ' entered code.
            If tabMain.SelectedIndex = 3 Then
                If txtCompanyCodeSave.Text = "" Then
                    MsgBox("Please Enter Company Code", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf IsValidCompanyCode(txtCompanyCodeSave.Text) = False Then
                    MsgBox("Company Code may contain only letters and digits", MsgBoxStyle.Information)
                    txtCompanyCodeSave.Focus()
                    Exit Sub
                ElseIf txtCompanyNameSave.Text = "" Then
                    MsgBox("Please Enter Company Name", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf txtBackupPath.Text = "" Then
                    MsgBox("Please Choose Backup Path", MsgBoxStyle.Information)
                    Exit Sub
                End If

                Dim objSetup As New clsdbConnect("TSGSETUP")

                If objSetup.isDuplicate("SELECT COUNT(*) FROM [tblCompany] WHERE [CompanyCode]='" & txtCompanyCodeSave.Text & "'") = True Then
                    MsgBox("Company Code already used try another one", MsgBoxStyle.Information)
                    txtCompanyCodeSave.Text = ""
                    txtCompanyCodeSave.Focus()
                    Exit Sub
                End If

                Dim StrDB As String = "BRARIMEX" & txtCompanyCodeSave.Text

                ' Copy Backup file to temporary location
                If Not System.IO.Directory.Exists("C:\TSDATA\Temp") Then
                    System.IO.Directory.CreateDirectory("C:\TSDATA\Temp")
                End If

                ' The backup is copied to one fixed name, and an older copy is deleted first
                ' because File.Copy without overwrite throws when the target exists.
                Dim FilePath As String = "C:\TSDATA\Temp\BKUP.BAK"

                If System.IO.File.Exists(FilePath) = True Then System.IO.File.Delete(FilePath)

                System.IO.File.Copy(txtBackupPath.Text, FilePath)

                Dim Obj1 As New clsServerConnect

                ' RESTORE FILELISTONLY returns one row per file in the backup. Row 0 is taken as
                ' the data file and row 1 as the log, so a backup listing fewer than two files
                ' throws here and ends in the outer Catch.
                Dim dt As DataTable = Obj1.GetDataTable("RESTORE FILELISTONLY FROM DISK = '" & FilePath & "'")

                Dim _mDFName As String = dt.Rows(0).Item("LogicalName").ToString
                Dim _lDFName As String = dt.Rows(1).Item("LogicalName").ToString

                ' Puts the files at C:\TSDATA\SQLData\<db>.mdf and <db>_log.ldf, the same layout
                ' CreateNewDB produces. A zero result stops before anything is registered.
                Query = "RESTORE DATABASE [" & StrDB & "] FROM  DISK = N'" & FilePath & "' WITH  FILE = 1, " & _
                        "MOVE N'" & _mDFName & "' TO N'C:\TSDATA\SQLData\" & StrDB & ".mdf'," & _
                        " MOVE N'" & _lDFName & "' TO N'C:\TSDATA\SQLData\" & StrDB & "_log.ldf',  NOUNLOAD,  STATS = 10"

                If obj.ExecuteQuery(Query) = 0 Then
                    MsgBox("Restore failed")
                    Exit Sub
                End If

                ' Renames the logical file names after the new database name, matching what
                ' CreateNewDB does; the results of these two statements are not checked.
                Query = "ALTER DATABASE [" & StrDB & "] MODIFY FILE (NAME = " & _mDFName & ", NEWNAME = " & StrDB & ")"
                Obj1.ExecuteQuery(Query)

                Query = "ALTER DATABASE [" & StrDB & "] MODIFY FILE (NAME = " & _lDFName & ", NEWNAME = " & StrDB & "_log)"
                Obj1.ExecuteQuery(Query)


                Dim Err As Boolean = False


                If Err = False Then
                    objSetup = New clsdbConnect("TSGSETUP")

                    ' Registers the restored company as unlocked and active, the same way the
                    ' create branch does.
                    Query = "INSERT INTO [tblCompany]([CompanyCode],[CompanyName],[Lock],[Active]) " & _
                                "VALUES('" & txtCompanyCodeSave.Text & "','" & Replace(txtCompanyNameSave.Text, "'", "''") & "','False','True')"

                    If objSetup.ExecuteQuery(Query) = 0 Then Err = True

                    ' Has no WHERE clause, so every master row in the restored database takes the
                    ' new code and name in place of whatever the backup carried.
                    Query = "UPDATE [tblCompanyMaster] SET " & _
                            "[CompanyCode] ='" & txtCompanyCodeSave.Text & "'," & _
                            "[CompanyName]='" & Replace(txtCompanyNameSave.Text, "'", "''") & "'"

                    Dim objConnect As New clsdbConnect("BRARIMEX" & txtCompanyCodeSave.Text)

                    If objConnect.ExecuteQuery(Query) = 0 Then Err = True

                    ' On success it creates the company's Resources folder, ignoring any error,
                    ' and clears the restore inputs.
                    If Err = False Then
                        Try
                            Dim strPath As String = Application.StartupPath & "\Resources\" & txtCompanyCodeSave.Text
                            If System.IO.Directory.Exists(strPath) = False Then
                                System.IO.Directory.CreateDirectory(strPath)
                            End If
                        Catch ex As Exception

                        End Try
                        MsgBox("Successfuly Created", MsgBoxStyle.Information)
                        txtCompanyCodeSave.Text = ""
                        txtCompanyNameSave.Text = ""
                        txtBackupPath.Text = ""
                    End If
                End If

            End If
        Catch ex As Exception
            ' Any exception from any branch lands here; the cursor is reset because the create
            ' branch may have left the wait cursor showing.
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Builds a company database from Resources\TSGTEMP.BAK. It restores the backup as TSGTEMP,
    ''' points the catalog at the new file names, takes the database offline, renames the physical
    ''' files, brings it back online, then renames the logical files and the database. It returns
    ''' True when it reaches the end and False when the file move or any other step throws.
    ''' </summary>
    Public Function CreateNewDB(ByVal _DBName As String)

        Try

            Dim _FileName As String = _DBName
            Dim _mDFFileName As String = "C:\TSDATA\SQLData\TSGTEMP.mdf"
            Dim _lDFFileName As String = "C:\TSDATA\SQLData\TSGTEMP_log.ldf"

            Dim StrPath As String = Application.StartupPath & "\Resources"

            Dim ObjCon As New clsServerConnect
            Dim Query As String

            ' REPLACE overwrites any TSGTEMP database already on the server, so each run starts
            ' from the template backup.
            Query = "RESTORE DATABASE [TSGTEMP] FROM DISK = '" & StrPath & "\TSGTEMP.BAK' WITH RECOVERY, MOVE 'TSGTEMP' TO '" & _mDFFileName & "', MOVE 'TSGTEMP_log' TO '" & _lDFFileName & "', REPLACE"
            ObjCon.ExecuteQuery(Query)

            ' MODIFY FILE with FILENAME only records the new path, which SQL Server uses the next
            ' time the database starts. That is why the database is taken offline and the files
            ' are renamed on disk before it comes back online.
            Query = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = 'TSGTEMP', FILENAME = 'C:\TSDATA\SQLData\" & _FileName & ".mdf')"
            ObjCon.ExecuteQuery(Query)

            Query = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = 'TSGTEMP_log', FILENAME = 'C:\TSDATA\SQLData\" & _FileName & "_log.ldf')"
            ObjCon.ExecuteQuery(Query)

            Query = "ALTER DATABASE [TSGTEMP] SET OFFLINE WITH ROLLBACK IMMEDIATE"
            ObjCon.ExecuteQuery(Query)

            Try
                Dim sourcePath As String = "C:\TSDATA\SQLData\TSGTEMP.mdf"
                Dim destinationPath As String = "C:\TSDATA\SQLData\" & _FileName & ".mdf"

                ' The files are moved with the same C:\TSDATA\SQLData paths that SQL Server was
                ' told to use, so the server and this program must see the same folder.
                System.IO.File.Move(sourcePath, destinationPath)

                sourcePath = "C:\TSDATA\SQLData\TSGTEMP_log.ldf"
                destinationPath = "C:\TSDATA\SQLData\" & _FileName & "_log.ldf"

                System.IO.File.Move(sourcePath, destinationPath)

            Catch ex As Exception
                ' When the move fails, TSGTEMP is brought back online and dropped so no half-built
                ' template is left, and the caller gets False.
                MsgBox(ex.Message)
                Query = "ALTER DATABASE [TSGTEMP] SET ONLINE"
                ObjCon.Execute(Query, False)
                Query = "DROP DATABASE [TSGTEMP]"
                ObjCon.Execute(Query, False)
                ObjCon.CloseConnection()
                Return False
            End Try

            Query = "ALTER DATABASE [TSGTEMP] SET ONLINE"
            ObjCon.ExecuteQuery(Query)

            ' The logical files and then the database take the new name; for "BRARIMEXABC" the
            ' files become BRARIMEXABC and BRARIMEXABC_log.
            Query = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = TSGTEMP, NEWNAME = " & _FileName & ")"
            ObjCon.ExecuteQuery(Query)

            Query = "ALTER DATABASE [TSGTEMP] MODIFY FILE (NAME = TSGTEMP_log, NEWNAME = " & _FileName & "_log)"
            ObjCon.ExecuteQuery(Query)

            Query = "ALTER DATABASE [TSGTEMP] MODIFY NAME = " & _FileName
            ObjCon.ExecuteQuery(Query)

            Query = "DROP DATABASE [TSGTEMP]"
            ObjCon.Execute(Query, False)

            Application.DoEvents()
            ObjCon.CloseConnection()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Char.IsLetterOrDigit accepts any Unicode letter or digit, not only ASCII. An empty string
    ''' returns True, but every caller rejects empty codes before calling this.
    ''' </summary>
    Private Function IsValidCompanyCode(ByVal code As String) As Boolean
        For Each c As Char In code
            If Not Char.IsLetterOrDigit(c) Then Return False
        Next
        Return True
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmCompany_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        txtCompanyCode.Focus()
    End Sub

    ''' <summary>
    ''' F2 runs the same save as the button, Escape closes the form, and Ctrl+U brings back the lock
    ''' tab that frmCompany_Load removes.
    ''' </summary>
    Private Sub frmCompany_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            btnSave_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.U And e.Control Then
            tabMain.TabPages.Add(tabLock)
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit tab from the current company's master row, hides the lock tab, and sets
    ''' default fiscal-year dates on the create tab.
    ''' </summary>
    Private Sub frmCompany_Load(sender As Object, e As EventArgs) Handles Me.Load
        cboState.Text = "Kerala - 32"
        Dim DS As DataSet = obj.ExcuteSelectQuery("SELECT [CompanyCode],[CompanyName],[Address],[City],[State],[Country],[PinCode],[PhoneNo],[FaxNo],[FyStartDate],[FyEndDate],[GSTIN] FROM [tblCompanyMaster] WHERE [CompanyCode]='" & GCompanyCode & "'")

        ' If the query returns several rows the last one wins; if it returns none, the edit fields
        ' stay empty.
        For Each DRow As DataRow In DS.Tables(0).Rows
            txtAddress1.Text = DRow("Address").ToString
            txtCompanyCode1.Text = DRow("CompanyCode").ToString
            txtCompanyName1.Text = DRow("CompanyName").ToString
            txtPhoneNo1.Text = DRow("PhoneNo").ToString
            cboState1.Text = DRow("State").ToString
            txtGSTIN1.Text = DRow("GSTIN").ToString

            ' CDate parses the text with the current culture, so it reads back whatever format the
            ' date values turn into under that culture.
            dtpFyStartDate1.Value = CDate(DRow("FyStartDate").ToString)
            dtpFyEndDate1.Value = CDate(DRow("FyEndDate").ToString)
        Next

        tabMain.TabPages.Remove(tabLock)

        Try
            ' The start month defaults to April; the end date is always 31 March of the year after
            ' the current one.
            Dim fyear As String = "Apr"

            If Now.Month = 1 Then
                fyear = "Jan"
                If Now.Month = 2 Then
                    fyear = "Feb"
                    If Now.Month = 3 Then
                        fyear = "Mar"
                    End If
                End If
            End If

            ' Joins a string such as "01-Apr-" plus the current year and parses it with the same
            ' invariant "dd-MMM-yyyy" format that btnSave_Click uses.
            dtpFyStartDate.Value = Date.ParseExact("01-" & fyear & "-" & Now.Year, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
            dtpFyEndDate.Value = Date.ParseExact("31-Mar-" & Now.Year + 1, "dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmCompany_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the form on frmMain and then subtracts the fixed offsets 105 and 65.
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 105)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 65)
    End Sub
    ''' <summary>
    ''' Resets the create tab after a successful create; the fiscal-year pickers keep their values.
    ''' </summary>
    Public Sub NewEntry()
        txtAddress.Text = ""
        txtCompanyCode.Text = ""
        txtCompanyName.Text = ""
        txtPhoneNo.Text = ""
        cboState.Text = "Kerala - 32"
        txtGSTIN.Text = ""
        txtCompanyCode.Focus()

    End Sub
    
    ''' <summary>
    ''' One handler sends KeyDown from every text box on the create and edit tabs to SetFocus.
    ''' </summary>
    Private Sub SF_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAddress.KeyDown, txtCompanyCode.KeyDown, _
        txtCompanyName.KeyDown, txtGSTIN.KeyDown, txtPhoneNo.KeyDown, txtGSTIN1.KeyDown, txtAddress1.KeyDown, txtCompanyCode1.KeyDown, txtCompanyName1.KeyDown, txtPhoneNo1.KeyDown
        SetFocus(e)
    End Sub

    Private Sub dtpFyEndDate_KeyDown(sender As Object, e As KeyEventArgs) Handles dtpFyEndDate.KeyDown
        SetFocus(e)
    End Sub
    Private Sub dtpFyEndDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles dtpFyEndDate1.KeyDown
        SetFocus(e)
    End Sub
    Private Sub dtpFyStartDate_KeyDown(sender As Object, e As KeyEventArgs) Handles dtpFyStartDate.KeyDown
        SetFocus(e)
    End Sub
    Private Sub dtpFyStartDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles dtpFyStartDate1.KeyDown
        SetFocus(e)
    End Sub

    ''' <summary>
    ''' The company lists are reloaded each time their tab is shown, so they reflect earlier deletes
    ''' and lock changes.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        If tabMain.SelectedIndex = 1 Then
            txtCompanyCode.Focus()
        End If
        If tabMain.SelectedIndex = 0 Then
            txtCompanyCode1.Focus()
        End If

        If tabMain.SelectedIndex = 2 Then
            LoadComapanyList()
        End If

        If tabMain.SelectedTab Is tabLock Then
            LoadCompanyListLock()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' The delete goes ahead only if Authenticate is True once this modal dialog has closed.
        Dim frmPass As New frmPassword
        frmPass.LoadWindow(Me)
        frmPass.ShowDialog()
        If Authenticate = False Then Exit Sub
        Dim Err As Boolean
        Dim ErrValue As Boolean
        Dim objCon As New clsServerConnect
        ' SubItems(1) holds the company code, following the column layout set by LoadComapanyList.
        For chk As Integer = 0 To lv.Items.Count - 1
            If lv.Items(chk).Checked = True Then
                ' Delete database
                objCon.ExecuteQuery("ALTER DATABASE [BRARIMEX" & lv.Items(chk).SubItems(1).Text & "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE")
                objCon.ExecuteQuery("DROP DATABASE [BRARIMEX" & lv.Items(chk).SubItems(1).Text & "]")

                Application.DoEvents()

                ' Delete Company ID
                If objCon.ExecuteQuery("DELETE FROM [TSGSETUP].[dbo].[tblCompany] WHERE [CompanyCode]='" & lv.Items(chk).SubItems(1).Text & "'") = 0 Then
                    Err = True
                End If

                ' ErrValue records that at least one item was checked, so the success message
                ' appears only when something was deleted.
                ErrValue = True

                ' Delete From Resource.
                Try
                    Dim sPath As String = Application.StartupPath & "\Resources\" & lv.Items(chk).SubItems(1).Text

                    If System.IO.Directory.Exists(sPath) Then
                        My.Computer.FileSystem.DeleteDirectory(sPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If

                Catch ex As Exception

                End Try
            End If
        Next

        ' The list is reloaded only when no registry delete failed.
        If Err = False Then

            If ErrValue = True Then
                MsgBox("Company Successfully Deleted", MsgBoxStyle.Information)
            End If

            LoadComapanyList()
        End If

    End Sub

    ''' <summary>
    ''' Leaves out DEMO and the company now in use, so neither can be picked for deletion. For
    ''' CompanyID 5, code ABC and name X, the item text is "5", SubItems(1) is "ABC" and SubItems(2)
    ''' is "(ABC) X". The counter i follows the item just added because Items.Add appends to the
    ''' end.
    ''' </summary>
    Public Sub LoadComapanyList()
        Try
            Dim Obj As New clsdbConnect("TSGSETUP")
            Dim DS As DataSet = Obj.ExcuteSelectQuery("SELECT [CompanyID],[CompanyCode],[CompanyName] FROM [tblCompany] WHERE [CompanyCode]<>'DEMO' AND [CompanyCode]<>'" & GCompanyCode & "'")

            Dim i As Integer
            lv.Items.Clear()
            For Each DRow As DataRow In DS.Tables(0).Rows

                lv.Items.Add(DRow("CompanyID").ToString)
                lv.Items(i).SubItems.Add(DRow("CompanyCode").ToString)
                lv.Items(i).SubItems.Add("(" & DRow("CompanyCode").ToString & ") " & DRow("CompanyName").ToString)

                i = i + 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same filter and columns as LoadComapanyList, and ticks each checkbox from the
    ''' stored Lock text through CBool, so the text must read as True or False.
    ''' </summary>
    Public Sub LoadCompanyListLock()
        Try
            Dim Obj As New clsdbConnect("TSGSETUP")
            Dim DS As DataSet = Obj.ExcuteSelectQuery("SELECT [CompanyID],[CompanyCode],[CompanyName],[Lock] FROM [tblCompany] WHERE [CompanyCode]<>'DEMO' AND [CompanyCode]<>'" & GCompanyCode & "'")

            Dim i As Integer
            lvLock.Items.Clear()
            For Each DRow As DataRow In DS.Tables(0).Rows

                lvLock.Items.Add(DRow("CompanyID").ToString)
                lvLock.Items(i).SubItems.Add(DRow("CompanyCode").ToString)
                lvLock.Items(i).SubItems.Add("(" & DRow("CompanyCode").ToString & ") " & DRow("CompanyName").ToString)
                lvLock.Items(i).Checked = CBool(DRow("Lock").ToString)
                i = i + 1
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Lets only letters, digits and Backspace through. Pasted text does not pass through KeyPress,
    ''' so btnSave_Click checks the code again with IsValidCompanyCode.
    ''' </summary>
    Private Sub txtCompanyCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCompanyCode.KeyPress
        If Char.IsLetterOrDigit(e.KeyChar) Or e.KeyChar = Convert.ToChar(Keys.Back) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the Lock flag of every listed company from its checkbox, 'True' when ticked and
    ''' 'False' when not. Any zero result sets Err, which hides the success message, and ErrValue is
    ''' True whenever the list has at least one item.
    ''' </summary>
    Private Sub btnLock_Click(sender As Object, e As EventArgs) Handles btnLock.Click
        Dim Err As Boolean
        Dim ErrValue As Boolean
        Dim objCon As New clsServerConnect
        For chk As Integer = 0 To lvLock.Items.Count - 1
            If lvLock.Items(chk).Checked = True Then
                ' Lock COmpany
                If objCon.ExecuteQuery("UPDATE [TSGSETUP].[dbo].[tblCompany] SET [Lock] = 'True' WHERE [CompanyCode]='" & lvLock.Items(chk).SubItems(1).Text & "'") = 0 Then
                    Err = True
                End If

                ErrValue = True

            Else
                ' Unlock COmpany
                If objCon.ExecuteQuery("UPDATE [TSGSETUP].[dbo].[tblCompany] SET [Lock] = 'False' WHERE [CompanyCode]='" & lvLock.Items(chk).SubItems(1).Text & "'") = 0 Then
                    Err = True
                End If

                ErrValue = True
            End If
        Next

        If Err = False Then

            If ErrValue = True Then
                MsgBox("Company Successfully Lock status changed", MsgBoxStyle.Information)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The same key filter as txtCompanyCode, for the code typed on the restore tab.
    ''' </summary>
    Private Sub txtCompanyCodeSave_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCompanyCodeSave.KeyPress
        If Char.IsLetterOrDigit(e.KeyChar) Or e.KeyChar = Convert.ToChar(Keys.Back) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub btnBackupPath_Click(sender As Object, e As EventArgs) Handles btnBackupPath.Click
        Dim dlg As New OpenFileDialog()
        ' Files are shown only when they end in .bak; the chosen path is copied to a temporary
        ' file when the restore runs.
        dlg.Filter = "Backup Files (*.bak*)|*.bak"
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtBackupPath.Text = dlg.FileName
        End If

    End Sub
End Class
