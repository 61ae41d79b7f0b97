Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Barcodes, labels and the weighing scale, from the main window's menu after a purchase with
''' batches. Items, batches and the purchase get names unique to the run.
''' </summary>
<TestFixture, LeavesDemoLoggedIn>
Public Class BarcodeTests
    Private ReadOnly db As New clsdbConnect("")
    ''' <summary>
    ''' Five uppercase hex digits from a new GUID, added to every item, batch and purchase number
    ''' this fixture creates. The LIKE queries therefore match only this run's rows, and Printed
    ''' finds this run's PDF by it.
    ''' </summary>
    Private ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper()
    ''' <summary>
    ''' ID of the purchase created in StartProgram. Line writes its detail and stock rows under it,
    ''' and Batches reads them back.
    ''' </summary>
    Private VchId As Integer

    <OneTimeSetUp>
    Public Sub StartProgram()
        Forms.frmMain.Show()
        Forms.frmLogin.Hide()
        Using New MessageBoxes
            Login()
        End Using
        ' Seeding starts only once dtLM has been set by the login.
        Pump(Function() dtLM IsNot Nothing)
        ' Items A and B are counted in PCS and W in KG. Each gets an ItemCode of its letter plus
        ' Tag.
        Item("A", "PCS") : Item("B", "PCS") : Item("W", "KG")
        VchId = db.GetMaxID("[VchID]", "[tblPurchase]")
        db.Execute("INSERT INTO [tblPurchase] ([VchID],[VchNo],[AN],[VchType],[VchDate],[LedgerID],[Party],[Qty],[BillAmount],[Cancelled]) VALUES (" &
                   VchId & ",'P" & Tag & "'," & VchId & ",'Purchase','" & FyStartDate & "',101,'<GENERAL SUPPLIER>',5,0,'False')", True)
        AsSaved("tblPurchase", VchId)
        Line(1, "A", "A" & Tag & "1", 2, 40, 50) : Line(2, "B", "B" & Tag & "1", 3, 70, 80)
        ' A second batch of B gets no purchase line and so no stock, for the delete test. W's WS
        ' batch has no stock either; it is the one the board rate test edits.
        Batch("B", "B" & Tag & "X", "Normal", 70, 80)
        Batch("W", "W" & Tag, "WS", 30, 35)
        ' The batch and item lists the windows offer are read at login.
        Using New MessageBoxes
            Forms.frmMain.LogToolStripMenuItem.PerformClick()
            Forms.frmLogin.Hide()
            Login()
        End Using
        ' The wait ends once dtIM lists the new W item exactly once.
        Pump(Function() dtIM IsNot Nothing AndAlso dtIM.Select("[ItemCode]='W" & Tag & "'").Length = 1)
    End Sub

    <TearDown>
    Public Sub CloseWindows()
        ' Every MDI window is closed after each test inside a MessageBoxes scope, so each test
        ' opens its windows afresh from the menu.
        Using New MessageBoxes
            For Each f In Forms.frmMain.MdiChildren : f.Close() : Next
        End Using
    End Sub

    <Test>
    Public Sub ManagerChangesABatchRateAndRenamesItOnTheVoucherLines()
        Dim f As frmBarcodeManager = Open(Of frmBarcodeManager)(Forms.frmMain.BarcodeManagerToolStripMenuItem)
        Pump(Function() f.cboItemCode.Items.Count > 1)
        Choose(f.cboItemCode, "A" & Tag)
        Choose(f.cboBatchCode, "A" & Tag & "1")
        ' Batch A was saved with sale rate 50 and MRP 60, which is the sale rate plus 10.
        Assert.That({f.txtSRate.Text, f.txtMRP.Text}, [Is].EqualTo({"50", "60"}))
        f.txtSRate.Text = "55"
        Assert.That(Click(f.btnUpdate), [Is].EqualTo({"Batch details Updated"}))
        Assert.That(db.GetAmount("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='A" & Tag & "1'"), [Is].EqualTo(55))

        f.txtNewBatchCode.Text = "A" & Tag & "R"
        Assert.That(Click(f.btnChange), [Is].EqualTo({"BatchCode Changed"}))
        ' The LIKE pattern matches both the old code (A plus Tag plus 1) and the new one (A plus
        ' Tag plus R). One row per table reading the new code therefore shows the rename reached
        ' the batch, the purchase line and the stock history alike.
        For Each t In {"tblBatch", "tblPurchaseDetails", "tblStockHistory"}
            Assert.That(db.GetCount("SELECT COUNT(*) FROM [" & t & "] WHERE [BatchCode] LIKE 'A" & Tag & "%'"), [Is].EqualTo(1), t)
            Assert.That(db.GetValue("SELECT [BatchCode] FROM [" & t & "] WHERE [BatchCode] LIKE 'A" & Tag & "%'"), [Is].EqualTo("A" & Tag & "R"), t)
        Next
    End Sub

    <Test>
    Public Sub ManagerDeletesAnUnusedBatchButNotOneInStock()
        Dim f As frmBarcodeManager = Open(Of frmBarcodeManager)(Forms.frmMain.BarcodeManagerToolStripMenuItem)
        Pump(Function() f.cboItemCodeDel.Items.Count > 1)
        Choose(f.cboItemCodeDel, "B" & Tag)
        ' Ticking every batch of B asks to delete both. The first batch holds 3 in stock and is
        ' refused with a message; the X batch holds none and is deleted, in that order.
        For Each i As ListViewItem In f.lvDel.Items : i.Checked = True : Next
        Assert.That(Click(f.btnDelete), [Is].EqualTo({"This Batch 'B" & Tag & "1' in stock; so it does not delete", "Batch Successfully Deleted"}))
        Assert.That(db.GetValue("SELECT [BatchCode] FROM [tblBatch] WHERE [ItemID]=" & ItemID("B")), [Is].EqualTo("B" & Tag & "1"))
        Assert.That(f.lvDel.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text), [Is].EqualTo({"B" & Tag & "1"}))
    End Sub

    <Test>
    Public Sub BarcodePrintSendsThePurchaseLabelsToThePrinter()
        Dim f As frmBarcodePrint = Open(Of frmBarcodePrint)(Forms.frmMain.BarcodePrintToolStripMenuItem)
        Pump(Function() f.cboItemCode.Items.Count > 1)
        f.cboVchType.Text = "Purchase"
        Choose(f.cboInvNo, "P" & Tag)
        ' <BCODE> prints the batch code, <N> the quantity and <PRICE> the sale rate. The template
        ' is saved to BarcodeTemplate.ini, which the Finally deletes so other tests get the
        ' window's default.
        f.txtTemplate.Text = "<BCODE> x<N>" & vbCrLf & "Rs <PRICE> <PRateENC>"
        Dim Template As String = Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        Try
            Assert.That(Click(f.btnSaveTemplate), [Is].EqualTo({"Template Saved"}))
            ' With this key each digit d becomes the letter d places after A, so purchase rate
            ' 40.00 prints as EA.AA and 70.00 as HA.AA.
            f.txtEncryptKey.Text = "ABCDEFGHIJ"
            f.cboPrinter.Text = "PDF"
            ' pdftotext writes the PDF's text to standard output because of the "-". Runs of
            ' whitespace are folded to one space so line breaks between labels don't affect the
            ' match.
            Dim Text As String = System.Text.RegularExpressions.Regex.Replace(Run("pdftotext", """" & Printed(Sub() Click(f.btnPrint)) & """ -"), "\s+", " ")
            ' Batch codes are read from the purchase lines rather than built from Tag, so they
            ' match whatever the lines hold when this test runs.
            Dim Codes = Batches()
            Assert.That(Text, Does.Contain(Codes(0) & " x2 Rs 50.00 EA.AA " & Codes(1) & " x3 Rs 80.00 HA.AA"))
        Finally
            File.Delete(Template)
        End Try
    End Sub

    <Test>
    Public Sub LabelPrintPreviewsAndPrintsASheetWhoseBarcodesAreTheBatchCodes()
        Dim d As frmLabelDesigner = OpenDesigner()
        Dim Pages As List(Of Image) = Nothing
        ' Preview presses the preview's own print button, and Printed waits for the PDF that this
        ' produces. Pages holds the preview images, copied before the dialog closed.
        Dim Sheet = Barcodes(Printed(Sub() Pages = Preview(d, True)))
        Assert.That(Pages.Count, [Is].EqualTo(1))
        ' Every barcode decoded on the page is one of the purchase's batch codes, and each batch
        ' code appears at least once, whatever the number of copies.
        Assert.That(Sheet.Select(Function(r) r.Text).Distinct(), [Is].EquivalentTo(Batches()))
    End Sub

    <Test>
    Public Sub BarcodePrintPutsTheBatchCodeAfterAPriceShorterThanItsTag()
        Dim f As frmBarcodePrint = Open(Of frmBarcodePrint)(Forms.frmMain.BarcodePrintToolStripMenuItem)
        Pump(Function() f.cboItemCode.Items.Count > 1)
        f.cboVchType.Text = "Purchase"
        Choose(f.cboInvNo, "P" & Tag)
        ' "50.00" is shorter than the tag <PRICE> it replaces. -layout keeps text positions, so
        ' the check shows the batch code still follows the price on the same label.
        f.txtTemplate.Text = "Rs <PRICE> <BCODE>"
        Dim Template As String = Application.StartupPath & "\Resources\BarcodeTemplate.ini"
        Try
            Assert.That(Click(f.btnSaveTemplate), [Is].EqualTo({"Template Saved"}))
            f.cboPrinter.Text = "PDF"
            Dim Text As String = System.Text.RegularExpressions.Regex.Replace(Run("pdftotext", "-layout """ & Printed(Sub() Click(f.btnPrint)) & """ -"), "\s+", " ")
            Dim Codes = Batches()
            Assert.That(Text, Does.Contain("Rs 50.00 " & Codes(0) & " Rs 80.00 " & Codes(1)))
        Finally
            File.Delete(Template)
        End Try
    End Sub

    <Test>
    Public Sub LabelSheetOfTwoRowsFillsEveryPageAndPrintsTheRowsAfterAFractionalCount()
        Dim d As frmLabelDesigner = OpenDesigner()
        d.Controls.Find("txtRows", True)(0).Text = "2"
        ' With two rows per sheet a page holds twice the column count; with 3 columns PerPage is
        ' 6.
        Dim PerPage As Integer = 2 * Val(d.Controls.Find("txtCols", True)(0).Text)
        ' 1.5 labels print as two; the second line fills the rest of two pages.
        Forms.frmLabelPrint.grd.Cell(1, frmLabelPrint.lbl).Text = "1.5"
        Forms.frmLabelPrint.grd.Cell(2, frmLabelPrint.lbl).Text = (2 * PerPage - 2).ToString
        Dim Text As String = Run("pdftotext", """" & Printed(Sub() d.PrintToolStripButton.PerformClick()) & """ -")
        Assert.That(Text, Does.Contain(Batches()(1)))
        ' pdftotext ends every page with a form feed (character 12), so splitting on it gives one
        ' more piece than there are pages.
        Assert.That(Text.Split(ChrW(12)).Length - 1, [Is].EqualTo(2), "pages")
    End Sub

    <Test>
    Public Sub LabelPrintsTheItemCodeWhenItsBoxIsTicked()
        Dim d As frmLabelDesigner = OpenDesigner()
        d.chkItemCode.Checked = True
        Dim Text As String = Run("pdftotext", "-layout """ & Printed(Sub() d.PrintToolStripButton.PerformClick()) & """ -")
        ' \b on both sides lets A plus Tag match only as a word of its own, not inside batch codes
        ' such as A plus Tag plus 1.
        Assert.That(Text, Does.Match("\bA" & Tag & "\b"))
    End Sub

    <Test>
    Public Sub LabelDesignerMovesTheBarcodeAndTheNextPrintPutsItThere()
        Dim d As frmLabelDesigner = OpenDesigner()
        ' Saving the layout writes LabelPrint.xml in the company's folder, and the Finally deletes
        ' it so other tests get the default layout.
        Dim Layout As String = Application.StartupPath & "\Resources\" & GCompanyCode & "\LabelPrint.xml"
        Try
            Dim Bar As Control = d.Controls.Find("BarCode", True)(0)
            Dim Moved As Point = Bar.Location + New Size(0, 40)
            ' Dragging with the left button from (5,5) to (5,45) inside the barcode moves it 40
            ' down, which is the Moved point.
            Mouse(Bar, "OnMouseDown", 5, 5) : Mouse(Bar, "OnMouseMove", 5, 45) : Mouse(Bar, "OnMouseUp", 5, 45)
            Using Boxes As New MessageBoxes
                d.SaveToolStripButton.PerformClick()
                Assert.That(Boxes.Texts, [Is].EqualTo({"The template has been Saved"}))
            End Using
            d.Close()

            ' Opening the designer again reads the saved layout back, so the barcode must be where
            ' it was dropped.
            d = OpenDesigner()
            Bar = d.Controls.Find("BarCode", True)(0)
            Assert.That(Bar.Location, [Is].EqualTo(Moved))
            ' Pages come at 300 dots per inch; the layout is in hundredths of an inch.
            Dim Top As Integer = (Moved.Y + Val(d.Controls.Find("txtMarginT", True)(0).Text)) * 3
            ' With a barcode top of 60 and a top margin of 20, Top is (60 + 20) × 3 = 240 pixels.
            ' Every point of each decoded barcode must lie within 5 pixels of the band from Top to
            ' Top plus three times its height.
            For Each r In Barcodes(Printed(Sub() d.PrintToolStripButton.PerformClick()))
                Assert.That(r.ResultPoints.Select(Function(p) p.Y), Has.All.InRange(Top - 5, Top + Bar.Height * 3 + 5))
            Next
        Finally
            File.Delete(Layout)
        End Try
    End Sub

    <Test>
    Public Sub BoardRateUpdateSavesRatesAndWritesThePluFile()
        Dim f As frmBoardRateUpdate = Open(Of frmBoardRateUpdate)(Forms.frmMain.BoardRateUpdateToolStripMenuItem)
        ' Rows 1 to Rows − 1 are searched for the row whose BCo cell holds W's batch code; First
        ' throws if none does.
        Dim r As Integer = Enumerable.Range(1, f.grd.Rows - 1).First(Function(i) f.grd.Cell(i, frmBoardRateUpdate.BCo).Text = "W" & Tag)
        f.grd.Cell(r, frmBoardRateUpdate.SRat).Text = "32"
        f.grd.Cell(r, frmBoardRateUpdate.MP).Text = "36"
        ' The PLU file goes into TestServer.Folder under a name unique to this run.
        f.txtPath.Text = Path.Combine(TestServer.Folder, "plu" & Tag & ".txt")
        f.chkFileExport.Checked = True
        Assert.That(Click(f.btnSave), [Is].EqualTo({"Updated"}))
        Assert.That(db.GetAmount("SELECT [SRate] FROM [tblBatch] WHERE [BatchCode]='W" & Tag & "'"), [Is].EqualTo(32))
        Assert.That(db.GetAmount("SELECT [MRP] FROM [tblItemMaster] WHERE [ItemCode]='W" & Tag & "'"), [Is].EqualTo(36))
        ' The file must hold a line for W with the new sale rate 32 and MRP 36, and W's ItemID
        ' last.
        Assert.That(File.ReadAllLines(f.txtPath.Text), Has.Member("W" & Tag & ",Item W,2,32,36,,W" & Tag & "," & ItemID("W")))
    End Sub

#Region "Helpers"
    Private Shared Sub Pump(ByVal Done As Func(Of Boolean))
        ' Done is polled every 10 ms for up to 20 seconds while messages are pumped, then asserted
        ' once more. A wait that never comes true therefore fails with "timed out" instead of
        ' letting the test run on.
        Dim Until As Date = Now.AddSeconds(20)
        While Not Done() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.That(Done(), "timed out")
    End Sub

    ''' <summary>
    ''' Clicks the menu item and returns the last open MDI child of type T; Last throws if the click
    ''' opened none.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal Item As ToolStripMenuItem) As T
        Item.PerformClick()
        Return Forms.frmMain.MdiChildren.OfType(Of T)().Last()
    End Function

    Private Shared Sub Choose(ByVal c As ComboBox, ByVal Text As String)
        For i As Integer = 0 To c.Items.Count - 1
            ' Compares the text the combo box displays for each item and selects the match by
            ' index, which raises the box's selection-change handlers. A text that isn't listed
            ' fails the test.
            If c.GetItemText(c.Items(i)) = Text Then c.SelectedIndex = i : Exit Sub
        Next
        Assert.Fail(Text & " is not listed")
    End Sub

    Private Shared Function Click(ByVal b As Button) As List(Of String)
        Dim c As Control = b
        ' Each TabPage around the button, innermost first, becomes its TabControl's selected tab.
        ' Button.PerformClick raises Click only when the button can be selected, which a button on
        ' a hidden tab cannot.
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        Using Boxes As New MessageBoxes
            b.PerformClick()
            ' DoEvents lets messages posted by the click run inside the scope, so their message
            ' boxes are among the texts returned.
            Application.DoEvents()
            Return Boxes.Texts
        End Using
    End Function

    Private Shared Sub Mouse(ByVal c As Control, ByVal Name As String, ByVal X As Integer, ByVal Y As Integer)
        ' Calls the protected OnMouseDown, OnMouseMove or OnMouseUp by name, with the left button
        ' and X, Y relative to the control. This runs the control's own mouse handling without
        ' real input.
        GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
    End Sub

    ''' <summary>
    ''' Label printing with the purchase chosen for the printer "PDF", and its designer opened.
    ''' </summary>
    Private Function OpenDesigner() As frmLabelDesigner
        ' An already open label print window is reused, otherwise one is opened from the menu. The
        ' designer returned is frmLabelDesigner's default instance, which btnDesigner must have
        ' shown.
        Dim f As frmLabelPrint = If(Forms.frmMain.MdiChildren.OfType(Of frmLabelPrint).FirstOrDefault(), Open(Of frmLabelPrint)(Forms.frmMain.LabelPrintingToolStripMenuItem))
        f.rdoPurchase.Checked = True
        Choose(f.cboPurchase, "P" & Tag)
        f.cboPrinter.Text = "PDF"
        f.btnDesigner.PerformClick()
        Return Forms.frmLabelDesigner
    End Function

    ''' <summary>
    ''' Opens the designer's print preview, keeps copies of the pages it drew, presses its print
    ''' button if asked, and closes it. Mono's preview control keeps the pages in page_infos.
    ''' </summary>
    Private Shared Function Preview(ByVal d As frmLabelDesigner, ByVal Print As Boolean) As List(Of Image)
        Dim Pages As New List(Of Image)
        ' The timer polls every 50 ms. Its Tick runs on the UI thread while the preview dialog is
        ' up, which is how the pages are read and the dialog closed.
        Using Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick,
                Sub()
                    For Each p As PrintPreviewDialog In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList()
                        ' page_infos is read by reflection from the dialog's preview control. It
                        ' stays Nothing until the pages are drawn, so that dialog is left for a
                        ' later tick.
                        Dim Infos = CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p.PrintPreviewControl), Printing.PreviewPageInfo())
                        If Infos Is Nothing Then Continue For
                        ' Each page image is copied into a new Bitmap so it outlives the dialog.
                        Pages.AddRange(Infos.Select(Function(i) New Bitmap(i.Image)))
                        Dim Bar As ToolBar = p.Controls.OfType(Of ToolBar).First()
                        ' When Print is set, button 0 of the dialog's tool bar is pressed through
                        ' the protected OnButtonClick. Closing the dialog afterwards lets the
                        ' PerformClick below return.
                        If Print Then GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Bar, {New ToolBarButtonClickEventArgs(Bar.Buttons(0))})
                        p.Close()
                    Next
                End Sub
            Watch.Start()
            d.PrintPreviewToolStripButton.PerformClick()
        End Using
        Return Pages
    End Function

    ''' <summary>
    ''' Runs Print and returns the new PDF of the printer "PDF" that holds this run's tag.
    ''' </summary>
    Private Function Printed(ByVal Print As Action) As String
        ' Output of the printer PDF is looked for in a PDF folder under the user's profile. Files
        ' already there are remembered so that only new ones are examined.
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(Folder)
        Dim Old As New HashSet(Of String)(Directory.GetFiles(Folder, "*.pdf"))
        Using Boxes As New MessageBoxes
            Print()
            ' Printing must show no message at all.
            Assert.That(Boxes.Texts, [Is].Empty)
        End Using
        Dim Till As Date = Now.AddMinutes(1)
        ' New PDFs are checked every half second for up to a minute. One counts only if its text
        ' contains Tag; a file not yet holding it is tried again on the next round.
        Do While Now < Till
            For Each f In Directory.GetFiles(Folder, "*.pdf").Where(Function(x) Not Old.Contains(x))
                If Run("pdftotext", """" & f & """ -").Contains(Tag) Then Return f
            Next
            Threading.Thread.Sleep(500)
        Loop
        Assert.Fail("nothing printed")
        ' Never reached, since Assert.Fail throws; it only gives the function an ending return.
        Return Nothing
    End Function

    ''' <summary>
    ''' The CODE39 barcodes found on the PDF's first page drawn at 300 dots per inch.
    ''' </summary>
    Private Function Barcodes(ByVal Pdf As String) As ZXing.Result()
        Dim Png As String = Path.Combine(TestServer.Folder, "sheet" & Tag)
        ' pdftoppm draws only the first page (-singlefile) at 300 dpi and adds .png to the name
        ' given, hence Png & ".png" below.
        Run("pdftoppm", "-r 300 -png -singlefile """ & Pdf & """ """ & Png & """")
        ' Only CODE 39 is looked for, with TryHarder asking for a more thorough search.
        Dim Reader As New ZXing.BarcodeReader With {.Options = New ZXing.Common.DecodingOptions With {.PossibleFormats = {ZXing.BarcodeFormat.CODE_39}, .TryHarder = True}}
        Using Page As New Bitmap(Png & ".png")
            ' DecodeMultiple gives Nothing when it finds no barcode; that becomes an empty array
            ' so callers can loop over it.
            Return If(Reader.DecodeMultiple(Page), {})
        End Using
    End Function

    Private Shared Function Run(ByVal Exe As String, ByVal Args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(Exe, Args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            ' Standard output is read to the end before WaitForExit, so a child that fills the
            ' output pipe cannot block while this waits.
            Dim Text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Text
        End Using
    End Function

    ''' <summary>
    ''' The batch codes on the purchase's lines, in line order.
    ''' </summary>
    Private Function Batches() As String()
        Return db.GetDataTable("SELECT [BatchCode] FROM [tblPurchaseDetails] WHERE [VchID]=" & VchId & " ORDER BY [SlNo]", True).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray()
    End Function

    Private Function ItemID(ByVal Code As String) As Integer
        ' Code is a letter such as A; the stored ItemCode is that letter followed by Tag.
        Return db.GetID("SELECT [ItemID] FROM [tblItemMaster] WHERE [ItemCode]='" & Code & Tag & "'")
    End Function

    Private Sub Item(ByVal Code As String, ByVal Unit As String)
        Dim ID As Integer = db.GetMaxID("[ItemID]", "[tblItemMaster]")
        ' PLUNo is set to the ItemID and the name to "Item " plus the letter. The item's rates
        ' stay 0, since the batches carry the rates.
        db.Execute("INSERT INTO [tblItemMaster] ([ItemID],[ItemCode],[ItemName],[Category],[Description],[MRP],[SRate],[PRate],[CRate],[HSNCode],[IGST],[CGST],[SGST],[Cess],[ROL],[SIncl],[PIncl],[ItemType],[Unit],[PLUNo],[USP],[Active]) VALUES (" &
                   ID & ",'" & Code & Tag & "','Item " & Code & "','<NONE>','',0,0,0,0,'<NONE>',0,0,0,0,0,'False','False','STOCK ITEM','" & Unit & "','" & ID & "','','True')", True)
    End Sub

    Private Function Batch(ByVal Code As String, ByVal BatchCode As String, ByVal BatchType As String, ByVal PRate As Double, ByVal SRate As Double) As Integer
        Dim ID As Integer = db.GetMaxID("[BatchId]", "[tblBatch]")
        ' CRate repeats PRate, and MRP is always SRate + 10, so a batch sold at 50 gets MRP 60.
        db.Execute("INSERT INTO [tblBatch] ([BatchId],[BatchType],[AN],[BatchCode],[ItemID],[PRate],[CRate],[SRate],[MRP],[ExpDate],[Active],[ItemCode],[ItemName],[Rack],[iActive]) VALUES (" &
                   ID & ",'" & BatchType & "',0,'" & BatchCode & "'," & ItemID(Code) & "," & PRate & "," & PRate & "," & SRate & "," & SRate + 10 & ",'','True',N'" & Code & Tag & "',N'Item " & Code & "','0','True')", True)
        Return ID
    End Function

    ''' <summary>
    ''' A purchase line with its new batch and its stock, as the purchase voucher saves them.
    ''' </summary>
    Private Sub Line(ByVal SlNo As Integer, ByVal Code As String, ByVal BatchCode As String, ByVal Qty As Double, ByVal PRate As Double, ByVal SRate As Double)
        Dim BatchId As Integer = Batch(Code, BatchCode, "Normal", PRate, SRate)
        db.Execute("INSERT INTO [tblPurchaseDetails] ([VchID],[SlNo],[ItemID],[ItemCode],[ItemName],[HSNCode],[BatchId],[BatchType],[BatchCode],[Qty],[PRate],[CRate],[SRate],[MRP],[Amount],[Free],[ExpDate]) VALUES (" &
                   VchId & "," & SlNo & "," & ItemID(Code) & ",N'" & Code & Tag & "',N'Item " & Code & "','<NONE>'," & BatchId & ",'Normal','" & BatchCode & "'," & Qty & "," & PRate & "," & PRate & "," & SRate & "," & SRate + 10 & "," & Qty * PRate & ",0,'')", True)
        ' The stock history row records the quantity as coming in on FyStartDate, with RefId
        ' pointing at the purchase. This is what gives B's first batch the stock that stops its
        ' deletion.
        db.Execute("INSERT INTO [tblStockHistory] ([StockHisId],[VchType],[VchDate],[RefId],[ItemID],[BatchId],[BatchType],[BatchCode],[ExpDate],[QtyIN],[FreeQtyIn],[PRate],[CRate],[SRate],[MRP],[SerialNo],[PValue]) VALUES (" &
                   db.GetMaxID("[StockHisId]", "[tblStockHistory]") & ",'Purchase','" & FyStartDate & "'," & VchId & "," & ItemID(Code) & "," & BatchId & ",'Normal','" & BatchCode & "',''," & Qty & ",0," & PRate & "," & PRate & "," & SRate & "," & SRate + 10 & ",''," & Qty * PRate & ")", True)
    End Sub
#End Region
End Class
