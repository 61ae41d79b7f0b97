''' <summary>
''' Copies voucher data from the logged-in company's database into another company's database. Load
''' lists every company except DEMO and the current one, and sets the date range to the financial
''' year. Transfer derives each database name as "BRARIMEX" plus the company code. It then runs one
''' transaction per voucher type that empties the destination table and refills it from the source.
''' </summary>
Public Class frmTRN

    Private Sub frmTRN_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            Dim cnCompany As New clsdbConnect("TSGSETUP")
            ' Doubling apostrophes keeps a code like O'NEIL inside the SQL string literal.
            Dim ds As DataSet = cnCompany.ExcuteSelectQuery("SELECT [CompanyID],[CompanyCode],[CompanyName] FROM [tblCompany] WHERE [CompanyCode]<>'DEMO' AND [CompanyCode]<>'" & Replace(GCompanyCode, "'", "''") & "'")
            lblSource.Text = GCompanyName
            dtpFrom.Value = FyStartDate
            dtpTo.Value = FyEndDate
            For Each dr As DataRow In ds.Tables(0).Rows
                cboDestination.Items.Add(New ValueDescriptionPair(dr("CompanyCode").ToString, dr("CompanyName").ToString))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnTransfer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTransfer.Click
        Try
            Dim cn As New clsServerConnect
            ' Doubling "]" keeps the name inside the bracket delimiter used in the queries.
            Dim sourceDb As String = "BRARIMEX" & Replace(GCompanyCode, "]", "]]")
            ' With no destination chosen, SelectedItem is Nothing, and reading Value throws into
            ' the Catch below.
            Dim destinationDb As String = "BRARIMEX" & Replace(CStr(CType(cboDestination.SelectedItem, ValueDescriptionPair).Value), "]", "]]")
            ' yyyyMMdd with the invariant culture gives a date literal SQL Server reads the same
            ' under any language setting.
            Dim fromDate As String = dtpFrom.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Dim toDate As String = dtpTo.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            If cboVoucher.Text = "Sales" Then
                Dim Query As String = "DELETE FROM [" & destinationDb & "].[dbo].[tblSales]"
                ' The whole table is emptied, but only rows dated within the range are copied
                ' back. XACT_ABORT rolls everything back on any error, so a failed insert never
                ' leaves the table empty.
                Query = "SET XACT_ABORT ON; BEGIN TRAN; " & Query & "; INSERT INTO [" & destinationDb & "].[dbo].[tblSales] SELECT * FROM [" & sourceDb & "].[dbo].[tblSales] WHERE [InvDate] BETWEEN '" & fromDate & "' AND '" & toDate & "' ORDER BY [InvId]; COMMIT TRAN;"
                cn.ExecuteQuery(Query)
                Query = "SELECT * FROM [" & destinationDb & "].[dbo].[tblSales] WHERE [InvDate] BETWEEN '" & fromDate & "' AND '" & toDate & "' ORDER BY [InvId]"
            End If
            If cboVoucher.Text = "Purchase" Then
                ' Purchase copies header and detail tables in full and ignores the chosen dates.
                Dim Query As String = "SET XACT_ABORT ON; BEGIN TRAN; DELETE FROM [" & destinationDb & "].[dbo].[tblPurchase]; "
                Query &= "INSERT INTO [" & destinationDb & "].[dbo].[tblPurchase] SELECT * FROM [" & sourceDb & "].[dbo].[tblPurchase] ORDER BY [VchId]; "
                Query &= "DELETE FROM [" & destinationDb & "].[dbo].[tblPurchaseDetails]; "
                Query &= "INSERT INTO [" & destinationDb & "].[dbo].[tblPurchaseDetails] SELECT * FROM [" & sourceDb & "].[dbo].[tblPurchaseDetails] ORDER BY [VchId]; COMMIT TRAN;"
                cn.ExecuteQuery(Query)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
