' Prints a sales voucher on an A4 page using a layout the user has designed. Call LoadWindow
' first: it keeps the voucher form and printer choice, applies the saved layout for the voucher
' type to the design controls, and fills the value labels from that form. Print and PrintPreview
' each build a fresh PrintDocument from the current margin boxes and printer, so edits made after
' loading are used. Each document gets two PrintPage handlers in a fixed order, and its BeginPrint
' handler resets the shared paging counters LineCount, Lines and PageNo.
#Region "Imports"

Imports System.IO
Imports System.Drawing.Printing
Imports System.Management
Imports BarcodeLib

#End Region 'Imports

Partial Public Class frmHalfA4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Goes through the same PrintPreview path that outside callers use.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrintPreview()
    End Sub

    ''' <summary>
    ''' Any error here, including non-numeric margin text rejected in PreparePrintDocument, is shown
    ''' in a message box instead of being thrown to the caller.
    ''' </summary>
    Public Sub PrintPreview()
        Try
            Dim pdlg As PrintPreviewDialog = New PrintPreviewDialog()
            ' A zoom of 1.0 shows the page at full size inside the 1000 by 700 window.
            pdlg.PrintPreviewControl.Zoom = 1.0
            pdlg.Width = 1000
            pdlg.Height = 700
            'Change the print button on the preview print dialog box to custom one
            ' Mono's dialog has a ToolBar first instead, whose print button prints nothing.
            If Not TypeOf pdlg.Controls(1) Is ToolStrip Then
                ' ButtonClick fires for every toolbar button, so only the first one (print) is
                ' sent to Print. The dialog's own handling of that click still runs alongside this
                ' handler.
                AddHandler CType(pdlg.Controls(0), ToolBar).ButtonClick, Sub(s, a) If a.Button Is CType(s, ToolBar).Buttons(0) Then PrintToolStripButton_Click(s, a)
            Else
            ' Builds a replacement print button that reuses the stock image at index 0, so it
            ' looks the same but calls Print instead.
            Dim btnPrint As New ToolStripButton()
            btnPrint.Image = CType(pdlg.Controls(1), ToolStrip).ImageList.Images(0)
            btnPrint.ToolTipText = "Print"
            btnPrint.DisplayStyle = ToolStripItemDisplayStyle.Image
            AddHandler btnPrint.Click, AddressOf PrintToolStripButton_Click
            ' The stock button is removed before the new one is inserted at index 0, so the
            ' replacement takes the same position.
            CType(pdlg.Controls(1), ToolStrip).Items.RemoveAt(0)
            CType(pdlg.Controls(1), ToolStrip).Items.Insert(0, btnPrint)
            End If
            Dim PrintDoc As PrintDocument = New PrintDocument()
            ' The returned document already has paper, margins, printer and page handlers set up.
            PrintDoc = PreparePrintDocument()
            pdlg.Document = PrintDoc
            ' ShowDialog blocks until the preview is closed, so both objects are disposed only
            ' after the user is done.
            pdlg.ShowDialog()
            PrintDoc.Dispose()
            pdlg.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the edit boxes to Ctrl. X, Y and size are converted before anything changes, so bad
    ''' text there leaves Ctrl untouched. A bad width fails only after the text, location and font
    ''' are already applied.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Dim p As Point = New Point(Convert.ToInt32(txtX.Text), Convert.ToInt32(txtY.Text))
            Dim f As Font = New Font(cboFont.Text, Convert.ToSingle(txtSize.Text), FontStyle.Regular)
            ' Bold builds a second font with the same family and size, which replaces the regular
            ' one.
            If chkBold.Checked Then f = New Font(cboFont.Text, Convert.ToSingle(txtSize.Text), FontStyle.Bold)
            Ctrl.Text = txtCaption.Text
            Ctrl.Location = p
            Ctrl.Font = f
            Ctrl.Width = Convert.ToInt32(txtWidth.Text)
            ' Redraws the design panel so the moved or restyled control appears right away.
            pl.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the layout file for the voucher type and applies its Settings, Header, Detail/Items,
    ''' Summation and Footer sections to the design controls. If the file is missing, every control
    ''' keeps its current state.
    ''' </summary>
    Private Sub LoadTemplate()

        ' For example, a VchType of Sales gives Path\Sales_HalfA4Print.xml.
        Dim xmlPath As String = Path + "\" & frm.VchType & "_HalfA4Print.xml"
        If File.Exists(xmlPath) Then
            Dim xmlDoc As New Xml.XmlDocument
            ' With no resolver, external DTDs and entities in the file are not fetched while it
            ' loads.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(File.ReadAllText(xmlPath))
            Dim setN As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("/WindowsPrint/Settings")
            For Each dNode As Xml.XmlNode In setN
                Dim setC As Xml.XmlNodeList = dNode.ChildNodes
                For Each dchldNode As Xml.XmlNode In setC
                    ' The single Margin value only fills the left margin; if the file has both
                    ' Margin and MarginL, whichever appears later wins.
                    If dchldNode.Name = "Margin" Then txtMarginL.Text = dchldNode.InnerText
                    Try
                        If dchldNode.Name = "MarginL" Then txtMarginL.Text = dchldNode.InnerText
                        If dchldNode.Name = "MarginT" Then txtMarginT.Text = dchldNode.InnerText
                        If dchldNode.Name = "MarginW" Then txtMarginW.Text = dchldNode.InnerText
                        If dchldNode.Name = "MarginH" Then txtMarginH.Text = dchldNode.InnerText
                    Catch ex As NullReferenceException

                    End Try
                    ' Conversion errors in this loop are not caught, and setting UD.Value outside
                    ' the control's range throws, so one malformed setting ends the whole load.
                    If dchldNode.Name = "NoofItems" Then UD.Value = Convert.ToDecimal(dchldNode.InnerText)
                    If dchldNode.Name = "HeaderHeight" Then txtHeaderHeight.Text = dchldNode.InnerText
                    If dchldNode.Name = "FooterHeight" Then txtFooterHeight.Text = dchldNode.InnerText
                    If dchldNode.Name = "Fix" Then rdoFix.Checked = Convert.ToBoolean(dchldNode.InnerText)
                    If dchldNode.Name = "Var" Then rdoVar.Checked = Convert.ToBoolean(dchldNode.InnerText)
                    If dchldNode.Name = "VerticalLine" Then chkVerticalLine.Checked = Convert.ToBoolean(dchldNode.InnerText)
                    If dchldNode.Name = "FooterLine" Then chkFooterLine.Checked = Convert.ToBoolean(dchldNode.InnerText)
                    If dchldNode.Name = "ItemChar" Then txtItemChar.Text = dchldNode.InnerText
                    If dchldNode.Name = "SerialNoASDescription" Then chkSerialNoASDescription.Checked = Convert.ToBoolean(dchldNode.InnerText)
                Next
            Next

            ' The TabIndex of a label marks its section: 0 is header and 4 is footer. Picture
            ' boxes are picked by name instead.
            Dim secN As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("/WindowsPrint/Header")
            For Each ctl As Control In pl.Controls
                If TypeOf (ctl) Is Label Then
                    Dim lbl As Label = DirectCast(ctl, Label)
                    If lbl.TabIndex = 0 Then
                        For Each dNode As Xml.XmlNode In secN
                            Try
                                ' SelectSingleNode returns Nothing when the file has no element
                                ' for this label, so reading ChildNodes throws. The catch swallows
                                ' that, and the label keeps its designed state.
                                Dim setC As Xml.XmlNodeList = dNode.SelectSingleNode(lbl.Name).ChildNodes
                                ' The position starts from the current location, so a missing X or
                                ' Y keeps that coordinate.
                                Dim x As Integer = lbl.Location.X
                                Dim yPos As Integer = lbl.Location.Y
                                Dim F As String = ""
                                Dim s As Single = 0
                                Dim b As Boolean = False
                                For Each dchldNode As Xml.XmlNode In setC
                                    If dchldNode.Name = "Text" Then lbl.Text = dchldNode.InnerText
                                    If dchldNode.Name = "X" Then x = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Y" Then yPos = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Width" Then lbl.Width = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Font" Then F = dchldNode.InnerText
                                    If dchldNode.Name = "Size" Then s = Convert.ToSingle(dchldNode.InnerText)
                                    If dchldNode.Name = "Visible" Then lbl.Visible = Convert.ToBoolean(dchldNode.InnerText)
                                    If dchldNode.Name = "Bold" Then b = Convert.ToBoolean(dchldNode.InnerText)
                                Next
                                ' X and Y are gathered during the loop and applied together as a
                                ' single Location.
                                Dim p1 As Point = New Point(x, yPos)
                                lbl.Location = p1
                                ' A Size of 0, which is what results when the element has no Size,
                                ' makes New Font throw ArgumentException. The
                                ' NullReferenceException catch does not handle that, so every
                                ' saved label element needs a positive Size.
                                Dim f1 As Font = New Font(F, s, FontStyle.Regular)
                                If b Then f1 = New Font(F, s, FontStyle.Bold)
                                lbl.Font = f1
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If

                ' Picture boxes store only position, size and visibility; they have no font or
                ' text.
                If TypeOf (ctl) Is PictureBox Then
                    If ctl.Name = "CompanyLogo" Or ctl.Name = "Box1" Or ctl.Name = "Box2" Or ctl.Name = "Box3" Or ctl.Name = "Box4" Then
                        For Each dNode As Xml.XmlNode In secN
                            Try
                                Dim setC As Xml.XmlNodeList = dNode.SelectSingleNode(ctl.Name).ChildNodes
                                Dim x As Integer = ctl.Location.X
                                Dim yPos As Integer = ctl.Location.Y
                                For Each dchldNode As Xml.XmlNode In setC
                                    If dchldNode.Name = "X" Then x = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Y" Then yPos = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Width" Then ctl.Width = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Height" Then ctl.Height = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Visible" Then ctl.Visible = Convert.ToBoolean(dchldNode.InnerText)
                                Next
                                Dim p1 As Point = New Point(x, yPos)
                                ctl.Location = p1
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If

            Next

            ' Each grid column is matched by its Name to a child of Items; a column that has no
            ' element keeps its current header.
            Dim detN As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("/WindowsPrint/Detail/Items")
            For Each dNode As Xml.XmlNode In detN
                For v As Integer = 0 To dgv.Columns.Count - 1
                    Try
                        Dim detC As Xml.XmlNodeList = dNode.SelectSingleNode(dgv.Columns(v).Name).ChildNodes
                        For Each dchldNode As Xml.XmlNode In detC
                            If dchldNode.Name = "Text" Then dgv.Columns(v).HeaderText = dchldNode.InnerText
                            If dchldNode.Name = "Width" Then dgv.Columns(v).Width = Convert.ToInt32(dchldNode.InnerText)
                            If dchldNode.Name = "Visible" Then dgv.Columns(v).Visible = Convert.ToBoolean(dchldNode.InnerText)
                            ' Any value other than Left, Center or Right leaves the header
                            ' alignment as it was, and the alignment applies only to the header
                            ' cell.
                            If dchldNode.Name = "Alignment" Then
                                If dchldNode.InnerText = "Left" Then dgv.Columns(v).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                If dchldNode.InnerText = "Center" Then dgv.Columns(v).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                If dchldNode.InnerText = "Right" Then dgv.Columns(v).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                            End If
                        Next
                    Catch ex As NullReferenceException

                    End Try

                Next
            Next

            Dim sumN As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("/WindowsPrint/Summation")
            ' Each child of the Summation tree node is checked or unchecked to match its saved
            ' Visible value.
            For Each tNode As TreeNode In tv.Nodes("Summation").Nodes
                For Each dNode As Xml.XmlNode In sumN
                    Try
                        Dim sumC As Xml.XmlNodeList = dNode.SelectSingleNode(tNode.Name).ChildNodes
                        For Each dchldnode As Xml.XmlNode In sumC
                            If dchldnode.Name = "Visible" Then tNode.Checked = Convert.ToBoolean(dchldnode.InnerText)
                        Next
                    Catch ex As NullReferenceException

                    End Try
                Next
            Next

            ' Same handling as the header, but for labels with TabIndex 4 and boxes Box5 to Box7.
            Dim menuN As Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("/WindowsPrint/Footer")
            For Each ctl As Control In pl.Controls
                If TypeOf (ctl) Is Label Then
                    Dim lbl As Label = DirectCast(ctl, Label)
                    If lbl.TabIndex = 4 Then
                        For Each dNode As Xml.XmlNode In menuN
                            Try
                                Dim setC As Xml.XmlNodeList = dNode.SelectSingleNode(lbl.Name).ChildNodes
                                Dim x As Integer = lbl.Location.X
                                Dim yPos As Integer = lbl.Location.Y
                                Dim F As String = ""
                                Dim s As Single = 0
                                Dim b As Boolean = False
                                For Each dchldNode As Xml.XmlNode In setC
                                    If dchldNode.Name = "Text" Then lbl.Text = dchldNode.InnerText
                                    If dchldNode.Name = "X" Then x = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Y" Then yPos = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Width" Then lbl.Width = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Font" Then F = dchldNode.InnerText
                                    If dchldNode.Name = "Size" Then s = Convert.ToSingle(dchldNode.InnerText)
                                    If dchldNode.Name = "Visible" Then lbl.Visible = Convert.ToBoolean(dchldNode.InnerText)
                                    If dchldNode.Name = "Bold" Then b = Convert.ToBoolean(dchldNode.InnerText)
                                Next
                                Dim p1 As Point = New Point(x, yPos)
                                lbl.Location = p1
                                Dim f1 As Font = New Font(F, s, FontStyle.Regular)
                                If b Then f1 = New Font(F, s, FontStyle.Bold)
                                lbl.Font = f1
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If

                If TypeOf (ctl) Is PictureBox Then
                    If ctl.Name = "Box5" Or ctl.Name = "Box6" Or ctl.Name = "Box7" Then
                        For Each dNode As Xml.XmlNode In menuN
                            Try
                                Dim setC As Xml.XmlNodeList = dNode.SelectSingleNode(ctl.Name).ChildNodes
                                Dim x As Integer = ctl.Location.X
                                Dim yPos As Integer = ctl.Location.Y
                                For Each dchldNode As Xml.XmlNode In setC
                                    If dchldNode.Name = "X" Then x = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Y" Then yPos = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Width" Then ctl.Width = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Height" Then ctl.Height = Convert.ToInt32(dchldNode.InnerText)
                                    If dchldNode.Name = "Visible" Then ctl.Visible = Convert.ToBoolean(dchldNode.InnerText)
                                Next
                                Dim p1 As Point = New Point(x, yPos)
                                ctl.Location = p1
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads the layout of the voucher type of _frm and shows that voucher in it. Must run before
    ''' Print or PrintPreview; _Printer, when given, wins over the voucher form's printer.
    ''' </summary>
    Public Sub LoadWindow(ByVal _frm As Object, Optional ByVal _Printer As String = "")
        frm = _frm
        Printer = _Printer
        ' Without a saved layout the company lines start from the company's own details.
        If Not File.Exists(Path & "\" & frm.VchType & "_HalfA4Print.xml") Then
            CompanyName.Text = GCompanyName
            CompanyAddress.Text = GCompanyAddress
            GSTIN.Text = "GSTIN - " & GCompanyGSTIN
        End If
        ' The template runs before the SetValue calls, so saved captions are in place before the
        ' values are appended after them.
        Call LoadTemplate()
        Call TreeLoad()
        SetValue(InvoiceNo, frm.txtInvNo.Text)
        ' The voucher date is written as day-month-year separated by dashes.
        SetValue(InvoiceDate, Format(frm.dtpDate.Value, "dd-MM-yyyy"))
        SetValue(MOP, frm.cboMOP.Text)
        SetValue(BillType, frm.cboBillType.Text)
        SetValue(State, frm.cboState.Text)
        SetValue(PartyGSTIN, frm.txtPartyGSTIN.Text)
        ' Not passed through SetValue, so this label holds only the party name and address on two
        ' lines, with no caption.
        PartyDetails.Text = frm.txtParty.Text & vbCrLf & frm.txtAddress.Text
        SetValue(BillAmount, frm.lblTotal.Text)
        ' Val reads the leading number of the total's text, and text that does not start with a
        ' number gives 0.
        BillAmountInWords.Text = InWords(Val(frm.lblTotal.Text))
        SetValue(SalesMan, frm.cboSalesMan.Text)
        SetValue(CGST, frm.lblCGSTAmt.Text)
        SetValue(SGST, frm.lblSGSTAmt.Text)
        SetValue(IGST, frm.lblIGSTAmt.Text)
        SetValue(Cess, frm.lblCessAmt.Text)
        SetValue(OtherExpense, frm.txtOtherExpense.Text)
        SetValue(Discount, frm.txtDiscount.Text)
        SetValue(RoundOff, frm.txtRoundOff.Text)
    End Sub

    ''' <summary>
    ''' Puts the value after the label's caption: "Invoice No :" becomes "Invoice No : 12". Save
    ''' keeps only the caption.
    ''' </summary>
    Private Sub SetValue(ByVal lbl As Label, ByVal Value As String)
        ' Only text before the first colon is kept. Running this again on "Invoice No : 12" with
        ' 13 gives "Invoice No : 13", so values never pile up. A caption with no colon keeps its
        ' full text and gains ": value".
        lbl.Text = lbl.Text.Split(":"c)(0) & ": " & Value
    End Sub

    Private Function PreparePrintDocument() As PrintDocument
        Dim Document As New PrintDocument()
        ' Resets the paging state kept by pd_PrintPage, so every print starts at the first item.
        AddHandler Document.BeginPrint, Sub(s, e)
                                            LineCount = 0
                                            Lines = 0
                                            PageNo = 0
                                        End Sub
        ' Non-numeric margin text throws here, and the calling Print or PrintPreview reports it.
        Dim MarginL As Integer = Convert.ToInt32(txtMarginL.Text)
        Dim MarginT As Integer = Convert.ToInt32(txtMarginT.Text)
        ' A4 in hundredths of an inch; the margin bounds are the layout's page box (Left, Top,
        ' Width, Height).
        Document.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
        ' Margins take left, right, top and bottom. For example, left 20 with width 787 gives a
        ' right margin of 827-20-787 = 20, and top 30 with height 1100 gives a bottom margin of
        ' 1169-30-1100 = 39. A box larger than the page is clamped to a margin of 0.
        Document.DefaultPageSettings.Margins = New Margins(MarginL, Math.Max(0, 827 - MarginL - Convert.ToInt32(txtMarginW.Text)), MarginT, Math.Max(0, 1169 - MarginT - Convert.ToInt32(txtMarginH.Text)))
        ' Empty values leave the system default printer selected.
        If frm.cboPrinter.Text <> "" Then Document.PrinterSettings.PrinterName = frm.cboPrinter.Text
        If Printer <> "" Then Document.PrinterSettings.PrinterName = Printer
        ' Handlers run in the order they are added, so the page unit is set before pd_PrintPage
        ' draws.
        AddHandler Document.PrintPage, AddressOf pd_PageUnit
        AddHandler Document.PrintPage, AddressOf pd_PrintPage
        Return Document
    End Function

    ''' <summary>
    ''' Mono's printer pages place text in points whatever the page unit, so there the page is
    ''' drawn in points scaled back to hundredths of an inch (fonts come out at 72%).
    ''' </summary>
    Private Sub pd_PageUnit(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' The sender is the document being printed, which is needed to check whether it is a
        ' preview.
        Dim Document As PrintDocument = sender
        ' The Mono.Runtime type exists only under Mono, so on .NET this handler does nothing.
        If System.Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        ' Preview pages are left unscaled.
        If Document.PrintController IsNot Nothing AndAlso Document.PrintController.IsPreview Then Exit Sub
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' There are 72 points per inch, so one hundredth of an inch is 0.72 points. A coordinate
        ' of 100 (one inch) is drawn at 72 points.
        e.Graphics.ScaleTransform(0.72F, 0.72F)
    End Sub

    ''' <summary>
    ''' A new document is built for every call, so the current margins and printer are used. It
    ''' prints straight away, without a printer dialog.
    ''' </summary>
    Public Sub Print()
        Try
            Dim Document As PrintDocument = PreparePrintDocument()
            Document.Print()
            Document.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both the form's toolbar button and the replacement button in the preview dialog come here.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripButton.Click
        Call Print()
    End Sub

End Class
