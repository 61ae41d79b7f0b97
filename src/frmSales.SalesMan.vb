' Drives part of the sales invoice window: customer lookup, discount spreading, salesman list
' loading, invoice cancellation and PDF export. A background worker fills dtSalesMan and dtLedger
' off the UI thread, then passes Bind back to the UI thread through AccessControl, and the
' completion handler lists installed printers. The salesman combo is filled lazily by
' SalesManLoad, from the drop-down event or from timer ticks, and flgSalesManLoad keeps the items
' from being added twice. Cancelling an invoice flags the sale and deletes its stock and account
' rows, all keyed by VchType and RefId.
Partial Public Class frmSales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F7 opens the party search only when GPartySearch is on; the search form becomes a child of
    ''' the same MDI parent and is given this form as its second argument.
    ''' </summary>
    Private Sub txtParty_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtParty.KeyUp
        If GPartySearch = True Then
            If e.KeyCode = Keys.F7 Then
                frmPartySearch.MdiParent = Me.MdiParent
                frmPartySearch.LoadWindow("Customer")
                frmPartySearch.Search(Nothing, Me)
                frmPartySearch.Show()
                frmPartySearch.Activate()
            End If
        End If
    End Sub


    ''' <summary>
    ''' The bill discount is the gross times the percentage, e.g. 1250 at 10 gives 125.00;
    ''' non-numeric text reads as 0 through Val. The loop covers rows 1 to Rows-2, leaving out row 0
    ''' and the last row, and each row gets the percentage before CalculateDisPer and Calculation
    ''' recompute it.
    ''' </summary>
    Private Sub txtInvDisPer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInvDisPer.KeyUp
        'Bill Discount
        txtInvDiscount.Text = Math.Round(Val(lblGrossAmt.Text) * Val(txtInvDisPer.Text) / 100, 2).ToString("0.00")
        'Row Discount
        For I As Integer = 1 To grd.Rows - 2
            grd.Cell(I, DisPer).Text = Val(txtInvDisPer.Text)
            CalculateDisPer(I)
            Calculation(I)
        Next
    End Sub

    ''' <summary>
    ''' The ledger table is queried only once the number reaches 9 characters, and then again on
    ''' every later key release; single quotes are doubled before the number goes into the SQL.
    ''' </summary>
    Private Sub txtMobileNo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMobileNo.KeyUp
        If txtMobileNo.Text.Trim = "" Then Exit Sub
        If txtMobileNo.Text.Length < 9 Then Exit Sub

        Dim dt As DataTable
        dt = obj.GetDataTable("SELECT [LedgerID],[LedgerName],[AliasName] FROM [tblLedger] WHERE [MobileNo]='" & txtMobileNo.Text.Replace("'", "''") & "'", False)

        ' Each ledger sharing this mobile number is passed to LedgerLoad in turn.
        For Each dr As DataRow In dt.Rows
            LedgerLoad(Val(dr("LedgerID")), dr("LedgerName").ToString)
        Next
    End Sub


    Private Sub cboDeliveryNote_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The "&lt;NONE&gt;" entry loads nothing; otherwise SOP is set before LoadData receives the
    ''' Value of the selected pair.
    ''' </summary>
    Private Sub cboSalesOrder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSalesOrder.SelectedIndexChanged
        If cboSalesOrder.Text = "<NONE>" Then Exit Sub
        SOP = True
        LoadData(CType(cboSalesOrder.SelectedItem, ValueDescriptionPair).Value)
    End Sub

    ''' <summary>
    ''' Clearing the party restores the company state and drops the GSTIN. Because cboState is read
    ''' back just after being set, INTERSTATE results only if the combo does not take the company
    ''' state text; BillType then reapplies the bill type.
    ''' </summary>
    Private Sub txtParty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParty.TextChanged
        If txtParty.Text = "" Then
            cboState.Text = GCompanyState
            PartyGSTIN = ""
            If GCompanyState <> cboState.Text Then
                lblSupply.Text = "INTERSTATE"
            Else
                lblSupply.Text = "INTRASTATE"
            End If
            BillType()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so AccessControl is needed to reach the controls through Bind.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        dtSalesMan = obj.GetDataTable("SELECT [EmpID],[EmpCode] FROM [tblEmployeeMaster] WHERE [Active]='True' AND [Designation]='SALES MAN'")
        dtLedger = obj.GetDataTable("SELECT [LedgerID],[LedgerName] FROM [tblLedger] WHERE [AccountGroup]='CUSTOMER' OR [CS]='True'")

        AccessControl()
    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes, on the thread that started the worker.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        For Each sPrinter As String In Printing.PrinterSettings.InstalledPrinters
            cboPrinter.Items.Add(sPrinter)
        Next
    End Sub

    ''' <summary>
    ''' Items are added only while flgSalesManLoad is false. The flag is set only when rows exist,
    ''' so an empty table leaves later calls free to retry.
    ''' </summary>
    Sub SalesManLoad()
        If Not flgSalesManLoad Then
            For Each dr As DataRow In dtSalesMan.Rows
                cboSalesMan.Items.Add(New ValueDescriptionPair(dr("EmpID").ToString, dr("EmpCode").ToString))
            Next
        End If

        If dtSalesMan.Rows.Count > 0 Then
            flgSalesManLoad = True
            ' In edit mode the current text is written back so the loaded invoice's salesman is
            ' matched against the new items. New bills pick the first entry, then the salesman
            ' stored in the registry for this company, if any.
            If EditMode = True Then
                Dim temp As String
                temp = cboSalesMan.Text
                If temp.Trim <> "" Then
                    cboSalesMan.Text = temp
                End If
            Else
                cboSalesMan.SelectedIndex = 0
                Dim str As String
                str = GetRegValue("SalesWindow_" & GCompanyCode, "SalesMan")
                If str <> "" Then
                    cboSalesMan.Text = str
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Calls itself again through Invoke when on a worker thread, so Bind always runs on the form's
    ''' thread.
    ''' </summary>
    Private Sub AccessControl()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf AccessControl))
        Else
            Bind()
        End If
    End Sub

    Private Sub cboSalesMan_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSalesMan.DropDown
        SalesManLoad()
    End Sub

    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        ' interval counts ticks since the timer started.
        interval += 1
        ' Loading is retried at ticks 1, 3, 5, 10, 20, 40 and 55.
        If interval = 1 Or interval = 3 Or interval = 5 Or interval = 10 Or interval = 20 Or interval = 40 Or interval = 55 Then
            ' Loads only when the worker has returned rows and nothing is loaded yet.
            If dtSalesMan.Rows.Count > 0 AndAlso Not flgSalesManLoad Then
                SalesManLoad()
            End If
        End If
        ' After 60 ticks the timer stops, ending the retries.
        If interval = 60 Then
            timer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Needs edit mode, permission 4 for this voucher type and a saved RefId. Only Sales and
    ''' PettySales vouchers are cancelled.
    ''' </summary>
    Private Sub CancelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripButton.Click
        Try
            If EditMode = True Then
                If CheckPermission(VchType, 4) = False Then Exit Sub
                Dim InvNo As String = txtInvNo.Text
                If RefId = 0 Then Exit Sub
                If VchType = "Sales" Or VchType = "PettySales" Then
                    If MsgBox("Are you sure want to Cancel the Invoice", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    Dim Failed As Boolean

                    ' Each statement that affects no rows sets Failed, so the success message and
                    ' log entry appear only when the sale, its stock history and its account
                    ' entries were all found.
                    If obj.ExecuteQuery("UPDATE [tblSales] SET [Cancelled] = 'True' WHERE [InvId] = " & RefId) = 0 Then
                        Failed = True
                    End If
                    If obj.ExecuteQuery("DELETE FROM [tblStockHistory] WHERE [VchType]='" & VchType & "' AND [RefId]=" & RefId) = 0 Then
                        Failed = True
                    End If
                    If obj.ExecuteQuery("DELETE FROM [tblAccounts] WHERE [TrType]='" & VchType & "' AND [VchId]=" & RefId) = 0 Then
                        Failed = True
                    End If
                    If Not Failed Then
                        obj.Log("CANCEL", VchType & " VchNo: " & InvNo)
                        MsgBox("Cancelled your sales Invoice")
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Export needs edit mode and an unchanged total: lblTotal.Tag holds the total to compare, and
    ''' any difference asks the user to save first.
    ''' </summary>
    Private Sub PDFToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PDFToolStripButton.Click
        If EditMode = True Then
            If Val(lblTotal.Tag) = Val(lblTotal.Text) Then
                ' The OS name is checked because every scheme prints to the "Microsoft Print to
                ' PDF" printer.
                If My.Computer.Info.OSFullName.Contains("Microsoft Windows 10") Or My.Computer.Info.OSFullName.Contains("Microsoft Windows 11") Then
                    Try
                        ' Each print scheme has its own print form. It is loaded, printed, given a
                        ' DoEvents pass for pending messages and then disposed. A scheme with no
                        ' match does nothing.
                        If cboPrintScheme.Text = "A4 PRINT" Then
                            Dim it As New frmLaserPrint
                            it.LoadWindow(Me, "A4Print", "Microsoft Print to PDF")
                            it.Print()
                            Application.DoEvents()
                            it.Dispose()
                        End If

                        If cboPrintScheme.Text = "Half A4 Print" Then
                            Dim it As New frmHalfA4
                            it.LoadWindow(Me, "Microsoft Print to PDF")
                            it.Print()
                            Application.DoEvents()
                            it.Dispose()
                        End If

                        If cboPrintScheme.Text = "STANDARD" Then
                            Dim it As New frmSTDPrint
                            it.LoadWindow(Me, "STANDARD", "Microsoft Print to PDF")
                            it.Print()
                            Application.DoEvents()
                            it.Dispose()
                        End If

                        If cboPrintScheme.Text = "Thermal Print" Then
                            Dim it As New frmRollPrint
                            it.LoadWindow(Me, "ThermalWSPrint", "Microsoft Print to PDF")
                            it.Print()
                            Application.DoEvents()
                            it.Dispose()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Information)
                    End Try
                Else
                    MsgBox("This feature only available in windows 10 or Higher")
                End If
            Else
                MsgBox("Bill Amount Changed;Please Save the Bill")
            End If
        End If
    End Sub

    Private Sub chkShowSOH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowSOH.CheckedChanged
        ' Shows or hides the stock-on-hand column to match the checkbox.
        grd.Column(SOH).Visible = chkShowSOH.Checked
    End Sub

    Private Sub cboSalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSalesMan.SelectedIndexChanged
        ' Id stays 0 when nothing is selected or the cast fails, and Val also turns a non-numeric
        ' value into 0.
        Dim Id As Integer = 0
        Try
            Id = CInt(Val(CType(cboSalesMan.SelectedItem, ValueDescriptionPair).Value))
        Catch ex As Exception
        End Try
        ' The selected salesman's ID is kept in Tag for other code to read.
        cboSalesMan.Tag = Id

    End Sub

End Class
