Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' A sales invoice of two lines printed through the schemes of the sales form on the cups-pdf
''' printer "PDF", read back from the PDF it writes.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class PrintTests
    Private Sales As frmSales
    Private InvNo As String

    <OneTimeSetUp>
    Public Sub OpenInvoice()
        ' Login and opening the sales form happen inside MessageBoxes, so any message shown at
        ' start-up is collected rather than left on screen.
        Using Boxes As New MessageBoxes
            Login()
            Forms.frmMain.Show()
            Forms.frmMain.SalesToolStripMenuItem.PerformClick()
        End Using
        Sales = Forms.frmMain.MdiChildren.OfType(Of frmSales).Last
        ' The invoice number is built from the time down to milliseconds, which lets Printed pick
        ' out this invoice's PDF.
        InvNo = "PT" & DateTime.Now.ToString("HHmmssfff")
        Sales.txtInvNo.Text = InvNo
        Sales.txtParty.Text = "Printing Party"
        ' Four rows are set aside, and rows 1 and 2 are filled with the two item lines.
        Sales.grd.Rows = 4
        ' Each array holds row, item name, quantity, rate and amount. The amounts are typed in
        ' directly, not computed by the form.
        For Each r In {({"1", "Basmati Rice", "2", "100.00", "200.00"}), ({"2", "Crystal Sugar", "1", "130.00", "130.00"})}
            Sales.grd.Cell(r(0), frmSales.INa).Text = r(1)
            Sales.grd.Cell(r(0), frmSales.Qty).Text = r(2)
            Sales.grd.Cell(r(0), frmSales.Rat).Text = r(3)
            Sales.grd.Cell(r(0), frmSales.NetAmt).Text = r(4)
        Next
        ' The total is set by hand to 200 + 130 = 330.00 to match the typed lines.
        Sales.lblTotal.Text = "330.00"
        Sales.cboPrinter.Text = "PDF"
    End Sub

    <OneTimeTearDown>
    Public Sub CloseInvoice()
        Sales.Dispose()
    End Sub

    ''' <summary>
    ''' Runs Print and returns the text of the new PDF that holds the invoice number ("" if none
    ''' comes within a minute).
    ''' </summary>
    Private Function Printed(ByVal Print As Action) As String
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(Folder)
        ' Files already in the folder are remembered so that only PDFs from this print are read.
        Dim Old As New HashSet(Of String)(Directory.GetFiles(Folder, "*.pdf"))
        Using Boxes As New MessageBoxes
            Print()
            ' Printing must not show any message.
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        Dim Till As Date = Now.AddMinutes(1)
        Do While Now < Till
            For Each f In Directory.GetFiles(Folder, "*.pdf").Where(Function(x) Not Old.Contains(x))
                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & f & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim Text As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                ' The first new PDF containing the invoice number is returned. Files without it
                ' are read again on the next pass.
                If Text.Contains(InvNo) Then Return Text
            Next
            Threading.Thread.Sleep(500)
        Loop
        Return ""
    End Function

    <Test>
    Public Sub EachSchemePrintsInvoiceNumberPartyLinesAndTotal()
        For Each Scheme As String In Sales.cboPrintScheme.Items
            Sales.cboPrintScheme.Text = Scheme
            Dim Text As String = Printed(Sub() Sales.Print())
            ' The scheme name is passed as the assert message, so a failure names the scheme that
            ' printed wrongly.
            Assert.That(Text, Does.Contain(InvNo).And.Contain("Printing Party").And.Contain("Basmati Rice").And.Contain("Crystal Sugar").And.Contain("330.00"), Scheme)
        Next
    End Sub

    <Test>
    Public Sub EachSchemePreviewsButLinePrint()
        Dim Shown As New List(Of String)
        Dim Watch As New Timer With {.Interval = 200}
        ' Every 200 ms, the timer closes any preview window it finds and records the scheme chosen
        ' at that moment.
        AddHandler Watch.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList()
                                       Shown.Add(Sales.cboPrintScheme.Text)
                                       f.Close()
                                   Next
                               End Sub
        Watch.Start()
        Using Boxes As New MessageBoxes
            For Each Scheme As String In Sales.cboPrintScheme.Items
                Sales.cboPrintScheme.Text = Scheme
                Sales.PrintPreview()
            Next
            ' Line Print is the only scheme that answers with a message instead of a preview.
            Assert.That(Boxes.Texts, [Is].EqualTo({"Line Print has no Preview available"}))
        End Using
        Watch.Stop()
        ' The previews must come from every scheme except Line Print, in list order.
        Assert.That(Shown, [Is].EqualTo(Sales.cboPrintScheme.Items.Cast(Of String).Where(Function(s) s <> "Line Print")))
    End Sub

    <Test>
    Public Sub HalfA4DesignSavesLayoutThatPrintsUse()
        Sales.cboPrintScheme.Text = "Half A4 Print"
        Sales.tabFooter.SelectedTab = Sales.tabSettings
        Using Boxes As New MessageBoxes
            ' Opens the Half A4 designer from the settings tab and saves its template. The XML
            ' checked below is the file this save writes.
            Sales.btnPrintDesign.PerformClick()
            Forms.frmHalfA4.SaveToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"The template has been Saved"}))
        End Using
        Forms.frmHalfA4.Close()
        Dim FileName As String = Application.StartupPath & "\Resources\" & GCompanyCode & "\Sales_HalfA4Print.xml"
        Dim Layout As New XmlDocument
        Layout.LoadXml(File.ReadAllText(FileName))
        Dim Caption As XmlNode = Layout.SelectSingleNode("/WindowsPrint/Header/InvoiceNo/Text")
        ' The template holds the caption text, not the invoice number, which is filled in only at
        ' print time.
        Assert.That(Caption.InnerText, Does.Not.Contain(InvNo))
        Caption.InnerText = "Bill Number :"
        File.WriteAllText(FileName, Layout.OuterXml)
        Try
            Assert.That(Printed(Sub() Sales.Print()), Does.Contain("Bill Number : " & InvNo))
        Finally
            ' The written template is deleted even when the print fails, so it does not carry into
            ' later tests.
            File.Delete(FileName)
        End Try
    End Sub

    <Test>
    Public Sub HalfA4PrintsTheNonTaxableTotal()
        Sales.cboPrintScheme.Text = "Half A4 Print"
        Sales.tabFooter.SelectedTab = Sales.tabSettings
        Using Boxes As New MessageBoxes
            Sales.btnPrintDesign.PerformClick()
            Dim Tree As TreeView = Forms.frmHalfA4.Controls.Find("tv", True)(0)
            ' Ticking these two nodes adds the non-taxable column and the non-taxable total to the
            ' saved layout.
            Tree.Nodes("Detail").Nodes("NonTaxable").Checked = True
            Tree.Nodes("Summation").Nodes("TotalNonTaxableAmt").Checked = True
            Forms.frmHalfA4.SaveToolStripButton.PerformClick()
            Assert.That(Boxes.Texts, [Is].EqualTo({"The template has been Saved"}))
        End Using
        Forms.frmHalfA4.Close()
        ' Crystal Sugar is the bill's non-taxable line: its rate and amount show its amount, and so
        ' does the non-taxable total.
        Sales.lblNonTaxAmt.Text = Sales.grd.Cell(2, frmSales.NetAmt).Text
        Try
            ' The printed text is split on white space and exact words are counted, so numbers
            ' such as 330.00 are not mistaken for the non-taxable amount.
            Assert.That(Printed(Sub() Sales.Print()).Split().Count(Function(w) w = Sales.lblNonTaxAmt.Text), [Is].EqualTo(3))
        Finally
            File.Delete(Application.StartupPath & "\Resources\" & GCompanyCode & "\Sales_HalfA4Print.xml")
        End Try
    End Sub
    <Test>
    Public Sub PrintManagerCopiesTemplateToAnotherVoucherType()
        Dim Folder As String = Application.StartupPath & "\Resources\" & GCompanyCode
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Folder & "\Sales_ThermalWSPrint.xml", "<WindowsPrint>" & InvNo & "</WindowsPrint>")
        Forms.frmMain.PrintManagerToolStripMenuItem.PerformClick()
        With Forms.frmPrintManager
            .chkCopy.Checked = True
            .cboScheme.Text = "Thermal Print"
            .cboVchType.Text = "Sales"
            .cboDestVchType.Text = "Purchase"
            Using Boxes As New MessageBoxes
                .btnCopy.PerformClick()
                Assert.That(Boxes.Texts, [Is].EqualTo({"Print Template Copied"}))
            End Using
            .Close()
        End With
        ' The copy keeps the ThermalWS file name with the destination voucher type as its prefix.
        Assert.That(File.ReadAllText(Folder & "\Purchase_ThermalWSPrint.xml"), Does.Contain(InvNo))
        File.Delete(Folder & "\Sales_ThermalWSPrint.xml")
        File.Delete(Folder & "\Purchase_ThermalWSPrint.xml")
    End Sub
End Class
