' Restores the check marks of a print-layout tree from a saved XML file and handles the clicks
' that edit grid columns and the company logo on the half-A4 form. TreeLoad reads the file once
' and makes three passes. They cover header labels and picture boxes, grid columns, and footer
' labels and boxes. Each match sets the Checked state of the same-named node under the Header,
' Detail or Footer branch of tv. The click handlers copy values between text boxes and the grid or
' the logo, show one settings group box and hide the rest, and show any exception in a message
' box. Ctrl_Settings sizes the grid from the margin and band-height boxes and passes failures to
' its caller.
Imports System.Management
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView
Imports System.Data.SqlClient
Imports BarcodeLib
Imports System.Drawing
Imports System.Xml
Imports System.IO
Partial Public Class frmHalfA4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only "Visible" child elements are read; any other child is ignored. If the file does not
    ''' exist, nothing changes and every tree node keeps its current check state.
    ''' </summary>
    Public Sub TreeLoad()
        ' The file name joins the folder in Path with the voucher type, so each voucher type has
        ' its own layout file.
        Dim File As String = Path & "\" & frm.VchType & "_HalfA4Print.xml"
        If System.IO.File.Exists(File) = True Then
            Dim load As New XmlDocument
            load.LoadXml(System.IO.File.ReadAllText(File))

            '=====================================================Load Header====================================================
            Dim lists As XmlNodeList
            ' The absolute XPath matches Header elements directly under a WindowsPrint root. If
            ' the root is named differently, the list is empty and the loop below changes nothing.
            lists = load.DocumentElement.SelectNodes("/WindowsPrint/Header")
            Dim treeChilds As TreeNodeCollection = tv.Nodes("Header").Nodes
            For Each ctrl As Control In pl.Controls
                If TypeOf ctrl Is Label Then
                    Dim lb As Label = CType(ctrl, Label)
                    ' Header labels are picked out by TabIndex 0, while footer labels use TabIndex
                    ' 4, so a label's TabIndex decides which branch it is matched against.
                    If lb.TabIndex = 0 Then
                        For Each listsNode As XmlNode In lists
                            Try
                                Dim nodes As XmlNodeList
                                ' SelectSingleNode returns Nothing when the XML has no element
                                ' named after the control, and reading ChildNodes then throws the
                                ' NullReferenceException caught below. This leaves that node's
                                ' check unchanged instead of ending the load.
                                nodes = listsNode.SelectSingleNode(lb.Name).ChildNodes
                                For Each n As XmlNode In nodes
                                    If n.Name = "Visible" Then
                                        For Each tn As TreeNode In treeChilds
                                            If tn.Name = ctrl.Name Then
                                                ' Convert.ToBoolean accepts "True" or "False" in any
                                                ' case. Any other text throws a FormatException,
                                                ' which these catches do not handle, so it leaves
                                                ' TreeLoad.
                                                tn.Checked = Convert.ToBoolean(n.InnerText)
                                            End If
                                        Next
                                    End If
                                Next
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If
                If TypeOf ctrl Is PictureBox Then
                    ' Only these five picture boxes belong to the header; Box5 to Box7 are matched
                    ' in the footer pass.
                    If ctrl.Name = "CompanyLogo" Or ctrl.Name = "Box1" Or ctrl.Name = "Box2" Or ctrl.Name = "Box3" Or ctrl.Name = "Box4" Then
                        For Each listsNode As XmlNode In lists
                            Try
                                Dim nodes As XmlNodeList
                                nodes = listsNode.SelectSingleNode(ctrl.Name).ChildNodes
                                Dim loc1 As Integer = ctrl.Location.X
                                Dim loc2 As Integer = ctrl.Location.Y
                                For Each n As XmlNode In nodes
                                    If n.Name = "Visible" Then
                                        For Each tn As TreeNode In treeChilds
                                            If tn.Name = ctrl.Name Then
                                                tn.Checked = Convert.ToBoolean(n.InnerText)
                                            End If
                                        Next
                                    End If
                                Next
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If
            Next

            '======================================================Load Detail==================================================
            Dim ListsCol As XmlNodeList
            ' Each Items element under Detail holds one child per grid column, named after the
            ' column's Name rather than its header text.
            ListsCol = load.DocumentElement.SelectNodes("/WindowsPrint/Detail/Items")
            Dim treeChildsCol As TreeNodeCollection = tv.Nodes("Detail").Nodes
            For Each oneNodeCol As XmlNode In ListsCol
                For i As Integer = 0 To dgv.Columns.Count - 1
                    Try
                        Dim nodesCol As XmlNodeList
                        ' A column with no matching element throws the NullReferenceException
                        ' caught below, so that column's tree node keeps its current check.
                        nodesCol = oneNodeCol.SelectSingleNode(dgv.Columns(i).Name).ChildNodes
                        For Each nCol As XmlNode In nodesCol
                            If nCol.Name = "Visible" Then
                                For Each tnCol As TreeNode In treeChildsCol
                                    If tnCol.Name = dgv.Columns(i).Name Then
                                        tnCol.Checked = Convert.ToBoolean(nCol.InnerText)
                                    End If
                                Next
                            End If
                        Next
                    Catch ex As NullReferenceException

                    End Try
                Next
            Next

            '=====================================================Load Footer====================================================
            Dim lists2 As XmlNodeList
            lists2 = load.DocumentElement.SelectNodes("/WindowsPrint/Footer")
            ' The same variable is reused and now points at the Footer branch, so footer controls
            ' are matched only against footer nodes.
            treeChilds = tv.Nodes("Footer").Nodes
            For Each ctrl As Control In pl.Controls
                If TypeOf ctrl Is Label Then
                    Dim lb As Label = CType(ctrl, Label)
                    If lb.TabIndex = 4 Then
                        For Each listsNode2 As XmlNode In lists2
                            Try
                                Dim nodes1 As XmlNodeList
                                nodes1 = listsNode2.SelectSingleNode(lb.Name).ChildNodes
                                For Each n1 As XmlNode In nodes1
                                    If n1.Name = "Visible" Then
                                        For Each tn As TreeNode In treeChilds
                                            If tn.Name = ctrl.Name Then
                                                tn.Checked = Convert.ToBoolean(n1.InnerText)
                                            End If
                                        Next
                                    End If
                                Next
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If
                If TypeOf ctrl Is PictureBox Then
                    If ctrl.Name = "Box5" Or ctrl.Name = "Box6" Or ctrl.Name = "Box7" Then
                        For Each listsNode2 As XmlNode In lists2
                            Try
                                Dim nodes1 As XmlNodeList
                                nodes1 = listsNode2.SelectSingleNode(ctrl.Name).ChildNodes
                                Dim loc1 As Integer = ctrl.Location.X
                                Dim loc2 As Integer = ctrl.Location.Y
                                For Each n1 As XmlNode In nodes1
                                    If n1.Name = "Visible" Then
                                        For Each tn As TreeNode In treeChilds
                                            If tn.Name = ctrl.Name Then
                                                tn.Checked = Convert.ToBoolean(n1.InnerText)
                                            End If
                                        Next
                                    End If
                                Next
                            Catch ex As NullReferenceException

                            End Try
                        Next
                    End If
                End If
            Next
        End If
    End Sub
    Private Sub btnUpdate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate1.Click
        Try
            ' The caption is applied before the width is parsed, so non-numeric width text shows
            ' an error but leaves the new caption in place.
            dgv.Columns(Index).HeaderText = txtCaption1.Text
            dgv.Columns(Index).Width = Convert.ToInt32(txtWidth1.Text)
            ' Only "Left", "Center" and "Right" change the header alignment; any other combo text
            ' leaves the current alignment as it is.
            If cboAlignment.Text = "Left" Then
                dgv.Columns(Index).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If
            If cboAlignment.Text = "Center" Then
                dgv.Columns(Index).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If
            If cboAlignment.Text = "Right" Then
                dgv.Columns(Index).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub dgv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.Click
        Try
            ' Clicking the grid shows the column editor (gbControl) and hides the detail, logo and
            ' box panels, then loads the grid's font name and size into the font fields.
            gbControl.Visible = True
            gbDetail.Visible = False
            gbLogo.Visible = False
            gbBox.Visible = False
            cboFont.Text = dgv.Font.Name
            txtSize.Text = dgv.Font.Size.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Places the grid under the header band and fits it between the header and footer bands. For
    ''' example, a height of 500, header 120 and footer 80 give a grid and a single row each 300
    ''' high.
    ''' </summary>
    Private Sub Ctrl_Settings()
        Try
            Dim x1 As Integer = Convert.ToInt32(txtMarginL.Text)
            Dim y2 As Integer = Convert.ToInt32(txtMarginT.Text)
            Dim width As Integer = Convert.ToInt32(txtMarginW.Text)
            Dim height As Integer = Convert.ToInt32(txtMarginH.Text)

            Dim loc As New Point(x1, y2)
            Dim wd As Integer = width
            Dim hg As Integer = height
            Dim hd As Integer = Convert.ToInt32(txtHeaderHeight.Text)
            Dim fd As Integer = Convert.ToInt32(txtFooterHeight.Text)

            loc = New Point(x1, hd)

            dgv.Location = loc
            dgv.Width = wd + 1
            dgv.Height = hg - (hd + fd)

            ' This needs at least one row in the grid; with none, Rows(0) throws and the exception
            ' passes to the caller.
            Dim r As DataGridViewRow = dgv.Rows(0)
            r.Height = hg - (hd + fd)
            Dim fnt As New Font(dgv.DefaultCellStyle.Font.Name, dgv.DefaultCellStyle.Font.Size, FontStyle.Regular)
            ' The header row height is one line of the default cell font plus 10 pixels of
            ' padding. The temporary font is disposed once its height has been read.
            dgv.ColumnHeadersHeight = fnt.Height + 10
            fnt.Dispose()

        Catch
            ' A bare Throw rethrows the exception with its stack trace unchanged, leaving the
            ' caller to report it.
            Throw
        End Try
    End Sub
    Private Sub Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Repaints the panel pl so its child controls redraw.
        pl.Refresh()
    End Sub
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim f1 As Boolean
            Dim oFD As OpenFileDialog
            oFD = New OpenFileDialog()
            oFD.Filter = "JPG Files (*.jpg)|*.jpg|JPEG Files (*.jpeg)|*.jpeg|PNG Files (*.png)|*.png|GIF Files (*.gif)|*.gif"
            oFD.FilterIndex = 1
            oFD.Multiselect = False
            ' Only an OK result copies the chosen file into txtPath; cancelling leaves the
            ' previous path in place.
            f1 = (oFD.ShowDialog() = System.Windows.Forms.DialogResult.OK)
            If f1 = True Then
                txtPath.Text = oFD.FileName
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub btnUpdate2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate2.Click
        Try
            Dim fname As String
            If txtPath.Text <> "" Then
                fname = System.IO.Path.GetFileName(txtPath.Text)
                ' The chosen image is copied over Logo.jpg in the startup folder whatever its real
                ' format. Image.FromFile reads it by its content, so a PNG or GIF saved under that
                ' name still loads.
                FileIO.FileSystem.CopyFile(txtPath.Text, Application.StartupPath & "//" & "Logo" & ".jpg", True)
                ' The image is copied into a new Bitmap inside Using, so the file handle is
                ' released and a later update can overwrite Logo.jpg again.
                Using img As Image = Image.FromFile(Application.StartupPath & "//" & "Logo" & ".jpg")
                    CompanyLogo.BackgroundImage = New Bitmap(img)
                End Using
            End If
            ' Position and size are applied even when no path is given. If the numbers are
            ' invalid, the image may already have changed when the error message appears.
            Dim loc As New Point(Convert.ToInt32(txtLX.Text), Convert.ToInt32(txtLY.Text))
            CompanyLogo.Location = loc
            CompanyLogo.Width = Convert.ToInt32(txtLWidth.Text)
            CompanyLogo.Height = Convert.ToInt32(txtLHeight.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CompanyLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompanyLogo.Click
        Try
            ' Loads the logo's current position and size into the fields that btnUpdate2 reads
            ' back, then shows only the logo panel.
            txtLX.Text = CompanyLogo.Location.X.ToString
            txtLY.Text = CompanyLogo.Location.Y.ToString
            txtLWidth.Text = CompanyLogo.Width.ToString
            txtLHeight.Text = CompanyLogo.Height.ToString
            gbLogo.Visible = True
            gbControl.Visible = False
            gbDetail.Visible = False
            gbBox.Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
