Imports System.Management
''' <summary>
''' Registers this installation either offline, by typing a product key, serial key and activation
''' code, or online, where the key is checked against a server table and the activation code is
''' generated here. Both routes end in KeyActivate. The hardware fields below are filled at load and
''' again on re-registration; they are sent with each server insert or update.
''' </summary>
Public Class frmRegister
    Dim ProcessorName As String = ""
    Dim ProcessorId As String = ""
    Dim DriveModel As String = ""
    Dim DriveSerialNumber As String = ""
    ''' <summary>
    ''' Total physical memory in gigabytes, as computed by GetMemoryInfo; it is rounded to a whole
    ''' number only when written to the server.
    ''' </summary>
    Dim MemorySize As Double = 0
    ''' <summary>
    ''' The four str fields hold the WMI values cut or padded to a fixed width at load; they are
    ''' trimmed again before being put into SQL.
    ''' </summary>
    Dim strDriveModel As String
    Dim strProcessorName As String
    Dim strDriveSerialNumber As String
    Dim strProcessorId As String
    Dim ComputerName As String
    Dim OSName As String
    Dim LicenseKey As String = ""
    Dim CustomerName As String = ""
    ''' <summary>
    ''' In client mode both register buttons are disabled, but the rest of the load still runs, so
    ''' the hardware details and company fields are still filled.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If mdlMain.ServerModel.ToUpper = "CLIENT" Then
            btnRegister.Enabled = False
            btnOnlineRegister.Enabled = False
        End If
        ' The authentication code is worked out once, from whatever txtSKey holds at load. Nothing
        ' in this form recomputes it when the serial key is edited later.
        txtAuthentication.Text = Key.Register.GetAuthenticationCode(txtSKey.Text)
        ' Reset must run before the company details are filled in below; otherwise it would blank
        ' txtCustomerName and txtAddress again.
        Call Reset()
        GetHardDiskInfo()
        GetProcessorInfo()
        GetMemoryInfo()
        ' PadRight followed by Substring gives exactly 50 characters. For example, a 12-character
        ' model gets 38 trailing spaces, and a 60-character model is cut to its first 50.
        strDriveModel = DriveModel.PadRight(50)
        strDriveModel = strDriveModel.Substring(0, 50)
        strProcessorName = ProcessorName.PadRight(50)
        strProcessorName = strProcessorName.Substring(0, 50)
        strDriveSerialNumber = DriveSerialNumber.PadRight(30)
        strDriveSerialNumber = strDriveSerialNumber.Substring(0, 30)
        strProcessorId = ProcessorId.PadRight(30)
        strProcessorId = strProcessorId.Substring(0, 30)

        ' The computer name and OS name are fitted to 50 characters and then trimmed at once, so
        ' they end up at most 50 characters with no padding.
        ComputerName = My.Computer.Name.PadRight(50)
        ComputerName = ComputerName.Substring(0, 50)
        ComputerName = ComputerName.Trim
        OSName = My.Computer.Info.OSFullName.PadRight(50)
        OSName = OSName.Substring(0, 50)
        OSName = OSName.Trim
        If Not GCompanyCode = "DEMO" Then
            txtCustomerName.Text = GCompanyName
            txtAddress.Text = GCompanyAddress
        End If
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If txtSKey.Text = "" Then
            MsgBox("Please Enter the Serial Code")
            Exit Sub
        End If
        If txtPKey.Text = "" Then
            MsgBox("Please Enter the Product Key")
            Exit Sub
        End If
        ' The empty Then branch means the key passes if it contains any of the four codes
        ' anywhere. For example, "XTSB9" is accepted.
        If (txtPKey.Text.Contains("TSG")) Or (txtPKey.Text.Contains("TSB")) Or (txtPKey.Text.Contains("DCS")) Or (txtPKey.Text.Contains("USS")) Then
        Else
            MsgBox("Please Enter Valid Product Key")
            Exit Sub
        End If
        If txtActivation.Text = "" Then
            MsgBox("Please Enter the Activation Code")
            Exit Sub
        End If
        Call KeyActivate()
    End Sub
    ''' <summary>
    ''' Msg controls whether the success or failure boxes appear. Offline controls whether bwUO then
    ''' pushes the hardware details to the server. Returns True only when Key.Register.Activate
    ''' accepts the three codes. On success it saves the keys locally, sets the registration flags,
    ''' writes License.txt and Role.ini, and refreshes the main form.
    ''' </summary>
    Public Function KeyActivate(Optional ByVal Msg As Boolean = True, Optional ByVal Offline As Boolean = True) As Boolean
        If Key.Register.Activate(txtPKey.Text, txtSKey.Text, txtActivation.Text) = True Then
            ' SM is the last character of the product key. A key ending in "M" turns on multi-user
            ' mode, and one ending in "S" is written as Single. Any other letter writes no User
            ' line.
            Dim SM As String = txtPKey.Text.Substring(txtPKey.Text.Length - 1, 1)
            Dim Db As New clsdbConnect("TSGSETUP")
            ' The UPDATE has no WHERE clause, so it sets every row of tblRegister in the TSGSETUP
            ' database.
            Db.Execute1("UPDATE [tblRegister] SET [SKey] = '" & Replace(txtSKey.Text, "'", "''") & "',[PKey] = '" & Replace(txtPKey.Text, "'", "''") & "',[AC]='" & Replace(txtActivation.Text, "'", "''") & "',[SM] = '" & Replace(SM, "'", "''") & "',[RegDate] = '" & Date.Now & "',[IsReg] ='True'", True)
            mdlMain.IsRegistered = True
            ' MultiUser is only ever set to True here; a single-user key leaves any earlier value
            ' in place.
            If SM = "M" Then mdlMain.MultiUser = True
            frmMain.lblTrial.Visible = False
            If Msg Then MessageBox.Show("Activation Success")
            Dim objWrite As New System.IO.StreamWriter(Application.StartupPath & "\Resources\License.txt")
            objWrite.WriteLine(mdlMain.PNAME & " LICENSE DETAILS")
            objWrite.WriteLine("=========================================================")
            objWrite.WriteLine("")
            objWrite.WriteLine("License Key : " & txtPKey.Text & "-" & txtSKey.Text)
            objWrite.WriteLine("Authentication Code : " & txtAuthentication.Text)
            objWrite.WriteLine("Activation Code : " & txtActivation.Text)
            If SM = "S" Then objWrite.WriteLine("User : Single")
            If SM = "M" Then objWrite.WriteLine("User : Multi")

            ' The checks run in order and the last match wins. TSB alone gives BASIC, and the
            ' other codes give STANDARD. A key containing both TSB and USS ends as STANDARD. If no
            ' code matches, Role keeps its previous value.
            If txtPKey.Text.Contains("TSG") Then
                mdlMain.Role = "STANDARD"
            End If
            If txtPKey.Text.Contains("TSB") Then
                mdlMain.Role = "BASIC"
            End If
            If txtPKey.Text.Contains("DCS") Then
                mdlMain.Role = "STANDARD"
            End If
            If txtPKey.Text.Contains("USS") Then
                mdlMain.Role = "STANDARD"
            End If
            ' The role is written after it is chosen above, so License.txt and Role.ini agree with
            ' mdlMain.Role.
            objWrite.WriteLine("Version : " & mdlMain.Role)
            objWrite.Close()
            frmMain.ToolStripStatusProduct.Text = mdlMain.Role & " " & My.Application.Info.Version.ToString
            frmLogin.FixRole()
            Dim Server As String = Application.StartupPath & "\Resources"
            objWrite = New System.IO.StreamWriter(Server & "\Role.ini")
            objWrite.WriteLine(mdlMain.Role)
            objWrite.Close()
            ' The file writes above must finish before the worker starts, because UpdateOnline
            ' reads the text boxes this method used.
            If Offline Then bwUO.RunWorkerAsync()
            Return True
        Else
            If Msg Then MessageBox.Show("Activation Failed")
            Return False
        End If
    End Function
    Private Sub frmRegister_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmRegister_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Centres the form over frmMain, then shifts it by fixed offsets. For example, with
        ' frmMain at 1000x700 and this form at 400x300: Left = 500 - 200 - 7 = 293, and Top = 350
        ' - 150 - 42 = 158.
        Me.Left = CInt((frmMain.Size.Width / 2) - (Me.Size.Width / 2) - 7)
        Me.Top = CInt((frmMain.Size.Height / 2) - (Me.Size.Height / 2) - 42)
    End Sub

    Private Sub btnOnlineRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOnlineRegister.Click
        ' The checks run in order and only the first failing one shows a message, so the user
        ' fixes one field at a time.
        If Not My.Computer.Network.IsAvailable Then
            MsgBox("Network is not available")
        ElseIf (txtCustomerName.Text.Trim = "") Then
            MsgBox("You should enter Cutomer Name")
            txtCustomerName.Focus()
        ElseIf (txtAddress.Text.Trim = "") Then
            MsgBox("You should enter Address")
            txtAddress.Focus()
        ElseIf (txtMobileNo.Text.Trim = "") Then
            MsgBox("You should enter Mobile No")
            txtMobileNo.Focus()
        ElseIf (cboBusiness.Text = "-- Select --") Then
            MsgBox("You should Choose Business")
            cboBusiness.Focus()
        ElseIf (txtPKey.Text.Trim = "") Then
            MsgBox("You should enter Product Key")
        ElseIf (txtSKey.Text.Trim = "") Then
            MsgBox("You should enter Serial Key")
        ElseIf Not (txtPKey.Text.Contains("TSG") Or txtPKey.Text.Contains("TSB") Or txtPKey.Text.Contains("DCS") Or txtPKey.Text.Contains("USS")) Then
            MsgBox("Please Enter Valid Product Key")
        Else
            ' serialKey is the product key and serial key joined by a hyphen, with single quotes
            ' doubled. It is the value matched against SerialKey in every query below.
            Dim serialKey As String = Replace(txtPKey.Text & "-" & txtSKey.Text, "'", "''")
            LicenseKey = serialKey
            ' The key and customer name are copied into fields because Reset and the clearing of
            ' the text boxes below run before bw_DoWork reads them on its worker thread.
            CustomerName = txtCustomerName.Text
            Try
                Dim Dealer As String = "ADMIN"
                Me.Cursor = Cursors.WaitCursor
                Dim ANC As Boolean
                Dim s As New SQLReg1
                ' KeyCheck returns the dealer only for a key that is active and not yet
                ' registered. An empty result means the key was never issued or is already used,
                ' and that leads to the message in the Else branch.
                Dealer = s.KeyCheck("SELECT [Dealer] FROM [tblKey] WHERE [SerialKey]='" & serialKey & "' AND [Reg]='False' AND [Active]='True'")
                If Dealer <> "" Then ANC = True
                If ANC = True Then
                    ' One batch inserts the registration row, including the hardware details from
                    ' load, and marks the key as registered in tblKey.
                    Dim str As String = "INSERT INTO [tblRegister]([CustomerName],[ContactName],[Address],[MobileNo],[MailID],[Product],[SerialKey],[Dealer],[AuthCode],[AC],[Active],[Date],[ComputerName],[OS],[RAM],[Business],[DriveModel],[DriveSerialNumber],[ProcessorName],[ProcessorId],[Online]) VALUES  ('" & Replace(txtCustomerName.Text, "'", "''").Trim & "','" & Trim(Replace(txtContactName.Text, "'", "''")) & "','" & Replace(txtAddress.Text, "'", "''").Trim & "','" & Trim(Replace(txtMobileNo.Text, "'", "''")) & "','" & Trim(Replace(txtMailID.Text, "'", "''")) & "','" & mdlMain.Role & "','" & serialKey & "','" & Replace(Dealer, "'", "''") & "','" & Trim(Replace(txtAuthentication.Text, "'", "''")) & "','" & Trim(Replace(txtActivation.Text, "'", "''")) & "','True','" & Now & "','" & Replace(ComputerName, "'", "''") & "','" & Replace(OSName, "'", "''") & "','" & Math.Round(MemorySize, 0).ToString & "','" & Replace(cboBusiness.Text, "'", "''") & "','" & Trim(Replace(strDriveModel, "'", "''")) & "','" & Trim(Replace(strDriveSerialNumber, "'", "''")) & "','" & Trim(Replace(strProcessorName, "'", "''")) & "','" & Trim(Replace(strProcessorId, "'", "''")) & "','True') UPDATE [tblKey] SET [Reg] = 'True' WHERE [SerialKey] ='" & serialKey & "'"
                    Dim cntInsertUser As Integer
                    Dim rowAff As Boolean
                    cntInsertUser = s.Execute(str)
                    ' Activation continues only when Execute reports a nonzero count. A zero count
                    ' leaves the form as it is, with no message.
                    If cntInsertUser = 0 Then
                        rowAff = True
                    End If
                    If rowAff = False Then
                        ' Here the activation code is generated on this machine rather than typed
                        ' in. It is then stored on the server row just inserted.
                        txtActivation.Text = Key.Register.GetActivationCode(txtPKey.Text, txtSKey.Text, txtAuthentication.Text, "YOUR_ACTIVATION_SECRET")
                        Try
                            str = "UPDATE [tblRegister] SET [AC] = '" & Replace(txtActivation.Text, "'", "''") & "' WHERE [SerialKey] ='" & serialKey & "'"
                            s.Execute(str)
                        Catch ex As Exception

                        End Try
                        Call Reset()
                        ' Passing False, False suppresses the message boxes and skips the bwUO
                        ' server update, because the insert above already sent the hardware
                        ' details.
                        KeyActivate(False, False)
                        ' DoEvents lets the main form repaint after KeyActivate has changed its
                        ' labels, before the background send starts.
                        Application.DoEvents()
                        'call Start BackgroundWorker
                        bw.RunWorkerAsync()
                        txtPKey.Text = ""
                        txtSKey.Text = ""
                        txtActivation.Text = ""
                    End If
                Else
                    MsgBox("This Key is not issued or already registered !!!")

                End If
                s.CloseConnection()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Clears the customer entry fields and returns the business list to its first item. It leaves
    ''' the key boxes alone.
    ''' </summary>
    Sub Reset()
        txtCustomerName.Text = ""
        txtContactName.Text = ""
        txtMobileNo.Text = ""
        txtAddress.Text = ""
        txtMailID.Text = ""
        cboBusiness.SelectedIndex = 0
    End Sub
   
    Private Sub bwUO_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwUO.DoWork
        UpdateOnline()
    End Sub
    ''' <summary>
    ''' Reads every disk drive through WMI. Each non-USB drive overwrites the fields, so the last
    ''' one listed wins. A drive whose property is missing throws on ToString, is skipped by the
    ''' empty Catch, and leaves the earlier values in place.
    ''' </summary>
    Private Sub GetHardDiskInfo()
        Dim objMOS As New ManagementClass("Win32_DiskDrive")
        Dim colMO As ManagementObjectCollection = objMOS.GetInstances()
        For Each devUnderTest As ManagementObject In colMO
            Try
                If Not devUnderTest("InterfaceType").ToString() = "USB" Then
                    DriveSerialNumber = devUnderTest("SerialNumber").ToString()
                    DriveModel = devUnderTest("Model").ToString()
                End If
            Catch
            End Try
        Next
    End Sub
    Private Sub toolStripPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStripPaste.Click
        Try
            If Clipboard.ContainsText() Then
                Dim Clp As String = Clipboard.GetText
                ' Only a 10-character clipboard text is accepted. For example, "TSG12-3456" splits
                ' into "TSG12" and "3456". Text with no hyphen makes keyParts(1) throw, and the
                ' empty Catch ignores that.
                If Clp.Length = 10 Then
                    If (Clp.Contains("TSG") OrElse Clp.Contains("TSB") OrElse Clp.Contains("DCS") OrElse Clp.Contains("DCS")) OrElse Clp.Contains("USS") Then
                        Dim keyParts() As String = Clp.Split("-"c)
                        txtPKey.Text = keyParts(0)
                        txtSKey.Text = keyParts(1)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Msg.SendWhatsApp("911234567890", "This+key(" & LicenseKey & ")+has+been+Registered+for+" & Replace(CustomerName, " ", "+"))
    End Sub

    Private Sub btnReReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReReg.Click
        If Not My.Computer.Network.IsAvailable Then
            MsgBox("Network is not available")
        ElseIf (txtPKey.Text.Trim = "") Then
            MsgBox("You should enter Product Key")
        ElseIf (txtSKey.Text.Trim = "") Then
            MsgBox("You should enter Serial Key")
        ElseIf txtPKey.Text.Contains("TSG") = False And txtPKey.Text.Contains("TSB") = False And txtPKey.Text.Contains("DCS") = False And txtPKey.Text.Contains("USS") = False Then
            MsgBox("Please Enter Valid Product Key")
        Else
            ' Re-registration needs an active server row for this key. Either the stored drive
            ' serial or the stored processor id must match this machine.
            Dim serialKey As String = Replace(txtPKey.Text & "-" & txtSKey.Text, "'", "''")
            Dim DSN As String = ""
            Dim PID As String = ""
            Dim s As New SQLReg1
            Dim Check As String = s.KeyCheck("SELECT [CustomerName] FROM [tblRegister] WHERE [Active]='True' AND [SerialKey]='" & serialKey & "'")
            If Check <> "" Then

                Dim Dt As DataSet = s.ExecuteSelectQuery("SELECT [DriveSerialNumber],[ProcessorId] FROM [tblRegister] WHERE [SerialKey]='" & serialKey & "'")
                ' If several rows share the key, the last row read supplies the values compared
                ' below.
                For Each Dr As DataRow In Dt.Tables(0).Rows
                    DSN = Dr("DriveSerialNumber").ToString
                    PID = Dr("ProcessorId").ToString
                Next
                Dim Con As Boolean = False
                GetHardDiskInfo()
                GetProcessorInfo()
                ' Either match is enough. For example, a replaced disk with the same processor
                ' still passes.
                If DriveSerialNumber.Trim = DSN.Trim Then Con = True
                If ProcessorId.Trim = PID.Trim Then Con = True

                If Con Then
                    txtActivation.Text = Key.Register.GetActivationCode(txtPKey.Text, txtSKey.Text, txtAuthentication.Text, "YOUR_ACTIVATION_SECRET")
                    ' The Offline flag keeps its default of True, so bwUO also runs UpdateOnline
                    ' and refreshes the full hardware details. The UPDATE below then records the
                    ' new drive and codes.
                    If KeyActivate(False) Then
                        s.Execute("UPDATE [tblRegister] SET [AuthCode]='" & Replace(txtAuthentication.Text, "'", "''") & "',[AC] = '" & Replace(txtActivation.Text, "'", "''") & "',[DriveModel]='" & Replace(DriveModel, "'", "''") & "',[DriveSerialNumber]='" & Replace(DriveSerialNumber, "'", "''") & "' WHERE [SerialKey] ='" & serialKey & "'")
                        MsgBox("Activation Success")
                    Else
                        MsgBox("Activation Failed")
                    End If
                Else
                    MsgBox("The information on your PC does not match")
                End If
            Else
                MsgBox("This Key is not registered !!!")
            End If
        End If
    End Sub

    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted

    End Sub
   
    ''' <summary>
    ''' Each processor overwrites both fields, so on a machine with several sockets the last one
    ''' listed wins. A failure reading either property is ignored.
    ''' </summary>
    Private Sub GetProcessorInfo()
        Dim DeviceID As String = ""
        Dim objMOS As New ManagementClass("Win32_Processor")
        Dim colMO As ManagementObjectCollection = objMOS.GetInstances()
        For Each devUnderTest As ManagementObject In colMO
            Try
                ProcessorName = devUnderTest("Name").ToString()
                ProcessorId = devUnderTest("ProcessorId").ToString()
            Catch
            End Try
        Next
    End Sub

    Private Sub GetMemoryInfo()
        Try
            ' Converts bytes to gigabytes by dividing by 1024 three times. For example, 8589934592
            ' bytes gives 8.0.
            Dim TotPhysMem As Double = My.Computer.Info.TotalPhysicalMemory
            TotPhysMem = TotPhysMem / 1024
            TotPhysMem = TotPhysMem / 1024
            TotPhysMem = TotPhysMem / 1024
            MemorySize = TotPhysMem
        Catch
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Process.Start("http://api.whatsapp.com/send?phone=+911234567890&text=Hai")
    End Sub
    ''' <summary>
    ''' Runs on the bwUO worker thread. It does nothing when offline, and it ignores any error, so a
    ''' failed server update never reaches the user. It matches the row by the same quote-doubled
    ''' key used in the registration queries.
    ''' </summary>
    Sub UpdateOnline()
        If Not My.Computer.Network.IsAvailable Then Exit Sub
        Dim serialKey As String = Replace(txtPKey.Text & "-" & txtSKey.Text, "'", "''")
        Try
            Dim str As String = "UPDATE [tblRegister] SET [AuthCode] = '" & Replace(txtAuthentication.Text, "'", "''") & "',[AC] = '" & Trim(Replace(txtActivation.Text, "'", "''")) & "',[ComputerName] = '" & Replace(ComputerName, "'", "''") & "',[OS] = '" & Replace(OSName, "'", "''") & "' ,[RAM] ='" & Math.Round(MemorySize, 0).ToString & "',[DriveModel] = '" & Trim(Replace(strDriveModel, "'", "''")) & "',[DriveSerialNumber] ='" & Trim(Replace(strDriveSerialNumber, "'", "''")) & "',[ProcessorName] ='" & Trim(Replace(strProcessorName, "'", "''")) & "',[ProcessorId] = '" & Trim(Replace(strProcessorId, "'", "''")) & "',[Online] ='True' WHERE [SerialKey]='" & serialKey & "'"
            SQLReg.Execute(str, True)
        Catch ex As Exception

        End Try
    End Sub
End Class
