' Renders a checked XML file's results on this form and lets the user view and print its pages.
' Certificate and file-name results become stacked labels in scrollable panels, and clicking a
' certificate icon writes it to a .cer file. For page viewing, the methods share the fields
' _currImage, _currPage, _currPageNode, _currImageNode and _currRatio. showPageImage or
' showDocumentImage set the node and reset the page to 1, then force the zoom to 25%, which leads
' to showThumbnailImage. buttonNextPage_Click and pd_PrintPage advance _currPage and rebuild
' _currImage, and showThumbnailImage reads those fields to enable or disable paging.
Imports Viewer
Imports System.IO
Imports System.Runtime
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.ComponentModel
Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lays out one row per entry of xf.憑證陣列: an icon whose Tag holds the certificate, with a label
    ''' to its right that gathers issuer, subject, status, validity period, signing time and any
    ''' warnings. Each row starts image height plus 40 pixels below the previous one. The label
    ''' starts green, and later checks recolor it, so the last matching check decides the color.
    ''' </summary>
    Private Sub showCertResult(ByVal xf As Com.Fennono.DigitalFilesToolKits.Entity.XMLFile)
        panelCert.Controls.Clear()
        Dim top As Integer = 0
        For i As Integer = 0 To xf.憑證陣列.Length - 1
            Dim err As New Label
            ' When this Message appears, the hint labels are hidden, a single red label is added
            ' and the method returns, so no entry from this one onward gets a row. err.Left is
            ' still 0 here, so the label spans the panel width minus 10.
            If xf.憑證陣列(i).Message = "憑證CA信任白名單已被異動，無法檢測" Then
                labelCertHint.Visible = False
                Label110.Visible = False
                err.ForeColor = Color.Red
                err.Text = "憑證CA信任白名單已被異動，無法檢測"
                err.Width = panelCert.Width - err.Left - 10
                panelCert.Controls.Add(err)

                Exit Sub
            End If

            Dim pic As New PictureBox
            pic.Top = top
            pic.Image = imageList2.Images.Item(0)
            pic.Height = pic.Image.Height
            pic.Tag = xf.憑證陣列(i).X509Certificate
            panelCert.Controls.Add(pic)
            top += pic.Image.Height + 40
            err.Left = pic.Left + pic.Width + 10
            err.Top = pic.Top
            err.Height = pic.Image.Height + 30
            ' The click handler is attached only when issuer and subject formatting succeeds, so
            ' pic_Click is only reachable with a non-Nothing Tag.
            If xf.憑證陣列(i).X509Certificate Is Nothing Then
                err.Text = "錯誤的憑證"
            Else
                Try
                    err.Text = String.Format("發行者 : {0} , 發給 : {1} , 狀態 : {2}", xf.憑證陣列(i).X509Certificate.Issuer, xf.憑證陣列(i).X509Certificate.Subject, xf.憑證陣列(i).憑證狀態.ToString)
                    pic.Cursor = Cursors.Hand
                    AddHandler pic.Click, AddressOf pic_Click
                Catch ex As Exception
                    err.Text = "錯誤的憑證"
                End Try
            End If

            ' With a Nothing certificate, reading NotBefore throws here, and the catch rewrites
            ' the error text. The next Try then throws on its first line, so such a row ends up
            ' red.
            Try
                err.ForeColor = Color.Green
                err.Text += " ; 憑證有效期間自" & xf.憑證陣列(i).X509Certificate.NotBefore.ToString & " 至:" & xf.憑證陣列(i).X509Certificate.NotAfter.ToString +
                    IIf(xf.憑證陣列(i).signTime.ToShortDateString = "1900/1/1",
                        "",
                        "  簽章時間:" & xf.憑證陣列(i).signTime.ToString)
            Catch ex As Exception
                err.Text = "錯誤的憑證"
            End Try

            Try
                Dim strNotAfter As String = xf.憑證陣列(i).X509Certificate.NotAfter
                Dim strsignTime As String = xf.憑證陣列(i).signTime
                Dim strNotBefore As String = xf.憑證陣列(i).X509Certificate.NotBefore

                If xf.憑證陣列(i).signTime.ToShortDateString <> "1900/1/1" Then
                    ' Both sides are fixed-width yyyyMMddHHmm strings, so comparing them as text
                    ' gives chronological order to the minute. A signing time after NotAfter or
                    ' before NotBefore turns the row red.
                    If xf.憑證陣列(i).X509Certificate.NotAfter.ToString("yyyyMMddHHmm") < xf.憑證陣列(i).signTime.ToString("yyyyMMddHHmm") Or xf.憑證陣列(i).X509Certificate.NotBefore.ToString("yyyyMMddHHmm") > xf.憑證陣列(i).signTime.ToString("yyyyMMddHHmm") Then
                        err.ForeColor = Color.Red
                        err.Text += IIf((xf.憑證陣列(i).X509Certificate.NotAfter.ToString("yyyyMMddHHmm") < xf.憑證陣列(i).signTime.ToString("yyyyMMddHHmm") Or xf.憑證陣列(i).X509Certificate.NotBefore.ToString("yyyyMMddHHmm") > xf.憑證陣列(i).signTime.ToString("yyyyMMddHHmm")) And xf.憑證陣列(i).signTime.ToShortDateString <> "1900/1/1", vbCrLf & "簽章時間不在憑證有效期限內", "")
                    End If
                End If

                Dim bGovan As Boolean = False
                ' For a signature node with this name, the Message is shown on a new line only
                ' when the issuer contains the given authority text. Otherwise only the " ; "
                ' separator is appended.
                If xf.憑證陣列(i).SignNode.Name = "檔案管理單位點收簽章" Then
                    If xf.憑證陣列(i).X509Certificate.Issuer.Contains("內政部憑證管理中心") Then
                        bGovan = True
                    End If
                    err.Text += " ; " + IIf(bGovan, vbCrLf + xf.憑證陣列(i).Message, "")
                End If

                ' Message holds at most one value, so at most one of the Message checks below
                ' matches. Each matching check sets its own color and appends its line.
                If xf.憑證陣列(i).Message = "此點收簽章之機關憑證非信任的機關憑證" Then
                    err.ForeColor = Color.Red
                    err.Text += vbCrLf + "此點收簽章之機關憑證非信任的機關憑證"
                End If

                If xf.憑證陣列(i).SignNode.ParentNode.Name = "補簽人員" Then
                    err.Text += vbCrLf + "補簽憑證"
                End If

                If xf.憑證陣列(i).Message = "憑證CA不在信任名單中" Then
                    err.ForeColor = Color.Red
                    err.Text += vbCrLf + "憑證CA不在信任名單中"
                End If

                If xf.憑證陣列(i).Message = "此臨時憑證已補簽" Then
                    err.ForeColor = Color.Orange
                    err.Text += vbCrLf + "此臨時憑證已補簽"
                End If

                If xf.憑證陣列(i).Message = "此臨時憑證之補簽憑證CA不在信任名單中" Then
                    err.ForeColor = Color.Red
                    err.Text += vbCrLf + "此臨時憑證之補簽憑證CA不在信任名單中"
                End If

                If xf.憑證陣列(i).Message = "憑證CA在自訂信任白名單中" Then
                    err.ForeColor = Color.Orange
                    err.Text += vbCrLf + "憑證CA在自訂信任白名單中"
                End If

                If xf.憑證陣列(i).Message = "此臨時憑證之補簽憑證CA在自訂信任白名單中" Then
                    err.ForeColor = Color.Orange
                    err.Text += vbCrLf + "此臨時憑證之補簽憑證CA在自訂信任白名單中"
                End If
            Catch ex As Exception
                err.ForeColor = Color.Red
            End Try

            err.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            panelCert.Controls.Add(err)
            ' Width is set after the label is added and is anchored left and right, so it tracks
            ' the panel when the panel resizes.
            err.Width = panelCert.Width - err.Left - 10
        Next
    End Sub
    ''' <summary>
    ''' Lists xf.檔名錯誤集合 as 30-pixel label rows from the top of panelFileNameErr. Entries containing
    ''' the organisation-code phrase show orange with the path only, and all others show red with
    ''' the naming-rule suffix.
    ''' </summary>
    Private Sub showFileNameResult(ByVal xf As Com.Fennono.DigitalFilesToolKits.Entity.XMLFile)
        panelFileNameErr.Controls.Clear()
        panelFileNameErr.Visible = True
        Dim top As Integer = 0
        For Each str As String In xf.檔名錯誤集合
            Dim err As New Label
            If str.Contains(" 機關代碼非現存機關代碼") Then
                err.ForeColor = Color.Orange
                err.Text = "檔案路徑：" + str
            Else
                err.ForeColor = Color.Red
                err.Text = "檔案路徑：" + str + " 不符電子檔案命名原則"
            End If
            err.Left = 10
            err.Top = top
            err.Height = 30
            err.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            panelFileNameErr.Controls.Add(err)
            err.Width = panelFileNameErr.Width - err.Left - 10
            top += 30
        Next
    End Sub
    ''' <summary>
    ''' ImageIndex 1 marks a tab whose check found errors, and 0 marks one without.
    ''' </summary>
    Private Sub imageTabPage(ByVal tp As TabPage, ByVal hasErr As Boolean)
        If hasErr Then
            tp.ImageIndex = 1
        Else
            tp.ImageIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' The label's Tag holds the current DTD error index as text, and Nothing counts as 0.
    ''' Increment on the local copy passes Tag + 1, so the first click requests index 1.
    ''' </summary>
    Private Sub buttonDTDNextErr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonDTDNextErr.Click
        Dim index As Integer = 0
        If labelDTDErrorDetail.Tag IsNot Nothing Then
            index = Int32.Parse(labelDTDErrorDetail.Tag.ToString)
        End If
        switchDTDEx(System.Threading.Interlocked.Increment(index))

    End Sub

    ''' <summary>
    ''' Mirrors the Next button, passing the Tag value minus one, so with no Tag it requests -1.
    ''' </summary>
    Private Sub buttonDTDPreErr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonDTDPreErr.Click
        Dim index As Integer = 0
        If labelDTDErrorDetail.Tag IsNot Nothing Then
            index = Int32.Parse(labelDTDErrorDetail.Tag.ToString)
        End If
        switchDTDEx(System.Threading.Interlocked.Decrement(index))
    End Sub
    ''' <summary>
    ''' Writes the raw certificate bytes from the icon's Tag to tmp.cer under AppSettings.datasPath,
    ''' overwriting any earlier one (FileMode.Create). It then hands that path to OpenDocument.
    ''' </summary>
    Private Sub pic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pic As PictureBox = sender
        Dim cert As Security.Cryptography.X509Certificates.X509Certificate = pic.Tag

        Dim fs As New FileStream(AppSettings.datasPath + "\tmp.cer", FileMode.Create)
        Dim bts As Byte() = cert.GetRawCertData
        fs.Write(bts, 0, bts.Length)
        fs.Close()

        OpenDocument(AppSettings.datasPath + "\tmp.cer")
    End Sub
    Private Sub frmDetailScreen_StyleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.StyleChanged
        ' Centers panelMessage in the form. The division yields a Double that is rounded to
        ' Integer, so height 600 with a 201-pixel panel gives 199.5 and a Top of 200.
        Me.panelMessage.Top = (Me.Height - Me.panelMessage.Height) / 2
        Me.panelMessage.Left = (Me.Width - Me.panelMessage.Width) / 2
    End Sub

    ''' <summary>
    ''' Reruns the check on the tree's root. A DirTreeNode root is treated as a directory path, and
    ''' the tree and _XMLFileCollection are cleared before checkDirectory repopulates them. Any
    ''' other root is cast to XMLFileTreeNode and its file is checked again. Afterwards only the
    ''' first result panel stays visible.
    ''' </summary>
    Private Sub rbtOCSP_True_CheckedChanged(sender As Object, e As EventArgs)
        If Me.treeViewFiles.Nodes.Count > 0 Then
            If Me.treeViewFiles.Nodes.Item(0).GetType.Equals(GetType(Entity.DirTreeNode)) Then
                Dim dirPath As String = Me.treeViewFiles.Nodes.Item(0).Text
                treeViewFiles.Nodes.Clear()
                _XMLFileCollection.Clear()
                checkDirectory(dirPath, Me.treeViewFiles.Nodes)
            Else
                checkFile(TryCast(Me.treeViewFiles.Nodes.Item(0), Entity.XMLFileTreeNode).xmlFile.fileName)
            End If
            Me.pnlSubMenu1_1Content.Visible = True
            Me.pnlSubMenu1_2Content.Visible = False
            Me.pnlSubMenu1_3Content.Visible = False
            Me.pnlSubMenu2_1Content.Visible = False
            Me.pnlSubMenu2_3Content.Visible = False
            Me.pnlSubMenu3_1Content.Visible = False
            Me.pnlSubMenu3_2Content.Visible = False
            Me.pnlSubMenu3_3Content.Visible = False
            Me.pnlSubMenu3_4Content.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Same re-check as rbtOCSP_True_CheckedChanged: rebuild from the root directory or re-check
    ''' the root file, then show only the first result panel.
    ''' </summary>
    Private Sub rbtCheckSignature_True_CheckedChanged(sender As Object, e As EventArgs)
        If Me.treeViewFiles.Nodes.Count > 0 Then
            If Me.treeViewFiles.Nodes.Item(0).GetType.Equals(GetType(Entity.DirTreeNode)) Then
                Dim dirPath As String = Me.treeViewFiles.Nodes.Item(0).Text
                treeViewFiles.Nodes.Clear()
                _XMLFileCollection.Clear()
                checkDirectory(dirPath, Me.treeViewFiles.Nodes)
            Else
                checkFile(TryCast(Me.treeViewFiles.Nodes.Item(0), Entity.XMLFileTreeNode).xmlFile.fileName)
            End If
            Me.pnlSubMenu1_1Content.Visible = True
            Me.pnlSubMenu1_2Content.Visible = False
            Me.pnlSubMenu1_3Content.Visible = False
            Me.pnlSubMenu2_1Content.Visible = False
            Me.pnlSubMenu2_3Content.Visible = False
            Me.pnlSubMenu3_1Content.Visible = False
            Me.pnlSubMenu3_2Content.Visible = False
            Me.pnlSubMenu3_3Content.Visible = False
            Me.pnlSubMenu3_4Content.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A Win32Exception from OpenDocument is reported as either a missing file or no associated
    ''' application, depending on whether filePath exists at that moment.
    ''' </summary>
    Private Sub openExtFile(ByVal filePath As String)
        Try
            OpenDocument(filePath)
        Catch exf As ComponentModel.Win32Exception
            Dim erroMsg As String = "沒有關聯的應用程式"
            If (Not File.Exists(filePath)) Then
                erroMsg = "檔案不存在"
            End If
            MessageBox.Show("無法開啟檔案，最有可能的原因是" + erroMsg, "開啟檔案")
        End Try
    End Sub

    ''' <summary>
    ''' Converts the .di file behind dtn to &lt;name&gt;_di.pdf in the temp folder and shows it in
    ''' PdfViewer1. Conversion runs only when that PDF is absent, and success is judged only by
    ''' whether the file exists afterwards. When it fails, the user may open the .di file
    ''' externally.
    ''' </summary>
    Private Sub showDi(ByVal dtn As Entity.DiTreeNode)
        Dim strTempPath As String = System.IO.Path.GetTempPath()
        If File.Exists(dtn.diPath) Then

            Try
                ' The old PDF is deleted first so it is regenerated from the current .di. If
                ' deletion fails, the error is ignored and the existing PDF is reused below.
                If File.Exists(strTempPath & "\" & Path.GetFileNameWithoutExtension(dtn.diPath) & "_di.pdf") Then
                    File.Delete(strTempPath & "\" & Path.GetFileNameWithoutExtension(dtn.diPath) & "_di.pdf")
                End If
            Catch ex As Exception
            End Try

            Dim xmlDi As System.Xml.XmlDocument = New Xml.XmlDocument
            Dim strPDFFilename As String

            If dtn.diPath.ToLower.EndsWith(".di") = False Then
                MessageBox.Show("文書本文檔非di檔案")
            Else
                ' With no resolver, Load does not fetch an external DTD or entities, so it can
                ' read a file whose declared DTD is unavailable.
                xmlDi.XmlResolver = Nothing

                xmlDi.Load(dtn.diPath)

                Dim diPDF = strTempPath & "\" & Path.GetFileNameWithoutExtension(dtn.diPath) & "_di.pdf"
                strPDFFilename = diPDF

                Try
                    If Not (File.Exists(diPDF)) Then
                        ' Both paths are recorded before the conversion runs.
                        cboDateSwitchDiPath = dtn.diPath
                        cboDateSwitchPdfPath = diPDF

                        DI2PDF(dtn.diPath, diPDF)

                    End If
                Catch ex As Exception
                    ' A conversion failure is explained as a missing DTD declaration only when the
                    ' loaded document has no DOCTYPE. Otherwise the failure is silent here and
                    ' caught by the existence check below.
                    If xmlDi.DocumentType Is Nothing Then
                        MessageBox.Show("文書本文檔缺少DTD宣告")
                    End If
                End Try
            End If

            xmlDi = Nothing

            Dim blStatus As Boolean = False

            ' strPDFFilename is still unset for a non-.di path, and File.Exists then returns
            ' False, so that case also ends in the fallback prompt.
            If File.Exists(strPDFFilename) Then
                blStatus = True
            Else
                blStatus = False
            End If

            If blStatus Then
                PdfViewer1.UseXPDF = False
                PdfViewer1.FileName = strPDFFilename
            Else
                MessageBox.Show("無法順利將電子來文DI檔轉置為PDF，請確認是否有安裝JAVA執行環境(JRE)。")
                If MsgBox("是否要另開啟檔案?", MsgBoxStyle.YesNo, "提示訊息") = vbYes Then
                    openExtFile(dtn.diPath)
                End If
            End If

        Else
            MessageBox.Show("電子來文DI檔不存在，因此無法預覽")
        End If

    End Sub

    ''' <summary>
    ''' Saves a copy of origDi under the same file name in the temp folder and returns its path. The
    ''' copy's DOCTYPE internal subset always declares entity h. A missing DOCTYPE gets one with a
    ''' fixed root name and system id, and an existing one keeps its name, public id and system id.
    ''' </summary>
    Private Function prePDFSDK(ByVal origDi As String) As String
        Dim strTempPath As String = System.IO.Path.GetTempPath()

        Dim xmlPath As String = ""
        xmlPath = strTempPath & "\" & Path.GetFileName(origDi)

        Dim xmlDi As New Xml.XmlDocument
        xmlDi.XmlResolver = Nothing
        xmlDi.Load(origDi)

        Dim nodeDocType As XmlDocumentType = xmlDi.DocumentType
        Dim newnodeDocTypes As XmlDocumentType

        If nodeDocType Is Nothing Then
            newnodeDocTypes = xmlDi.CreateDocumentType("函", "", "104_2_utf8.dtd", "<!ENTITY h 'hover'>")

            If xmlDi.FirstChild.NodeType = XmlNodeType.XmlDeclaration Then
                ' The DOCTYPE must come before the root element, so it goes right after the XML
                ' declaration, or first when there is none.
                xmlDi.InsertAfter(newnodeDocTypes, xmlDi.FirstChild)
            Else
                xmlDi.PrependChild(newnodeDocTypes)
            End If
        Else
            ' XmlDocumentType cannot be edited in place, so a new node with the same identifiers
            ' and the new internal subset replaces the old one.
            newnodeDocTypes = xmlDi.CreateDocumentType(nodeDocType.Name, nodeDocType.PublicId, nodeDocType.SystemId, "<!ENTITY h 'hover'>")
            xmlDi.ReplaceChild(newnodeDocTypes, nodeDocType)
        End If

        xmlDi.Save(xmlPath)

        prePDFSDK = xmlPath
    End Function
    ''' <summary>
    ''' Shows a page file. _currImageNode is cleared, so paging and printing work from
    ''' _currPageNode. A PDF goes to PdfViewer1 and returns. Any other file is loaded, copied into a
    ''' 32bpp ARGB bitmap, and scaled in the viewer.
    ''' </summary>
    Private Sub showPageImage(ByVal itn As PageTreeNode)
        _currImageNode = Nothing
        _currPage = 1
        If Path.GetExtension(itn.imagePath).ToUpper = ".PDF" Then
            'set viewmode
            PanelPDFView.Visible = True
            PanelComments.Visible = False
            Me.panelViewer.Visible = False
            Me.panelImageControl.Enabled = True
            PdfViewer1.UseXPDF = False
            PdfViewer1.FileName = itn.imagePath
            CboDateSwitch.Visible = False
            Exit Sub
        Else
            'set viewmode
            Me.panelViewer.Visible = True
            PanelPDFView.Visible = False

        End If

        Try

            _currPageNode = itn
            ' Backslashes in the stored path become the platform separator, so the same path loads
            ' on non-Windows systems.
            _currImage = System.Drawing.Image.FromFile(itn.imagePath.Replace("\"c, Path.DirectorySeparatorChar))
            ' Drawing onto a new bitmap gives a copy with a fixed pixel format, with the same size
            ' and resolution as the source.
            Dim bmp As New System.Drawing.Bitmap(_currImage.Width, _currImage.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            bmp.SetResolution(_currImage.HorizontalResolution, _currImage.VerticalResolution)

            imageUtil.waterMarkImage.SetResolution(_currImage.HorizontalResolution, _currImage.VerticalResolution)

            Dim gp As Graphics = Graphics.FromImage(bmp)

            Dim transparency As New Imaging.ColorMatrix()
            transparency.Matrix33 = 0.1

            Dim IAfsr As New System.Drawing.Imaging.ImageAttributes()
            IAfsr.SetColorMatrix(transparency)

            gp.DrawImage(_currImage, 0, 0)

            gp.Dispose()

            ' pd_PrintPage draws the page at its size at this resolution, so this sets the printed
            ' size. For example, 2480 px at 300 dpi prints 8.27 inches wide.
            bmp.SetResolution(300, 300)

            _currImage = bmp

        Catch ex As Exception
            ' On failure _currImage is Nothing, and showThumbnailImage then disables
            ' panelImageControl.
            MsgBox("檔案不存在或無法順利讀取文稿頁面檔" & vbCrLf & "檔名：" & itn.imagePath & vbCrLf & ex.Message)
            _currImage = Nothing
        End Try
        ' If the combo box is already on 25%, setting it raises no SelectedIndexChanged, so the
        ' thumbnail is redrawn directly. Otherwise the change event sets _currRatio and redraws.
        Dim index As Integer = Me.comboBoxRatio.FindString("25%")
        If Me.comboBoxRatio.SelectedIndex = index Then
            showThumbnailImage()
        Else
            comboBoxRatio.SelectedIndex = index
        End If

    End Sub
    ''' <summary>
    ''' Shows a document node from page 1. _currPageNode is cleared, so paging and printing go
    ''' through itn.xmlFile.makeImage. A PDF goes straight to PdfViewer1, and any other file is
    ''' rendered, followed by a report of files it could not read.
    ''' </summary>
    Private Sub showDocumentImage(ByVal itn As BaseImageTreeNode)
        _currImageNode = itn
        _currPage = 1
        _currPageNode = Nothing

        If Path.GetExtension(itn.Text).ToUpper = ".PDF" Then
            'set viewmode
            PanelPDFView.Visible = True
            PanelComments.Visible = False
            Me.panelViewer.Visible = False
            Me.panelImageControl.Enabled = True
            PdfViewer1.UseXPDF = False
            ' Text here is the file name, which is joined to the XML file's folder to form the
            ' full path.
            PdfViewer1.FileName = itn.xmlFile.filePath & "\" & itn.Text
            CboDateSwitch.Visible = False
            Exit Sub
        Else
            'set viewmode
            Me.panelViewer.Visible = True
            PanelPDFView.Visible = False

        End If

        Try
            Dim d1 As DateTime = System.DateTime.Now
            _currImage = itn.xmlFile.makeImage(itn, _currPage)
        Catch ex As Exception
            MsgBox(ex.Message)
            _currImage = Nothing
        End Try

        If _currImage Is Nothing Then
            MessageBox.Show("無法開啟檔案，最有可能的原因是檔案不存在")
            Exit Sub
        End If

        ' Files makeImage could not read are listed in one message, while the page is still shown.
        If itn.ErrFileCollection.Count > 0 Then

            Dim strAppend As New System.Text.StringBuilder("檔案:" + vbLf)
            For i As Integer = 0 To itn.ErrFileCollection.Count - 1
                strAppend.Append(itn.ErrFileCollection(i) + vbLf)
            Next
            strAppend.Append("無法讀取,可能的原因為檔案錯誤或金鑰信封解密失敗")

            MessageBox.Show(strAppend.ToString, "檔案錯誤", MessageBoxButtons.OK)
        End If

        Dim index As Integer = Me.comboBoxRatio.FindString("25%")
        If Me.comboBoxRatio.SelectedIndex = index Then
            showThumbnailImage()
        Else
            comboBoxRatio.SelectedIndex = index
        End If

    End Sub
    ''' <summary>
    ''' Prints _currImage through the print dialog. Pages are printed from the current _currPage
    ''' onward, not from page 1.
    ''' </summary>
    Private Sub buttonFit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonFit.Click
        If _currImage IsNot Nothing Then
            Dim pd As New PrintDocument
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            Me.printDialog1.Document = pd
            If Me.printDialog1.ShowDialog(Me) = DialogResult.OK Then
                pd.Print()
            End If
        End If

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        If _currImage IsNot Nothing Then
            ' Printer Graphics units are hundredths of an inch, so pixels * 100 / dpi keeps the
            ' physical size. For example, 1700 px at 200 dpi draws 850 units, or 8.5 inches.
            ev.Graphics.DrawImage(_currImage, 0, 0, _currImage.Width * 100 / _currImage.HorizontalResolution, _currImage.Height * 100 / _currImage.VerticalResolution)


            If _currImageNode Is Nothing Then

                If _currImage IsNot Nothing Then
                    ev.HasMorePages = False
                End If
            Else
                ' For a document node, the next page is rendered into _currImage before returning
                ' HasMorePages = True. Printing therefore moves the viewer forward, and it stops
                ' at pageCount or at the first page that fails to render.
                If _currPage < _currImageNode.pageCount Then
                    Try
                        _currImage = _currImageNode.xmlFile.makeImage(_currImageNode, System.Threading.Interlocked.Increment(_currPage))
                    Catch ex As Exception
                        _currImage = Nothing
                    End Try

                    If _currImage IsNot Nothing Then
                        Me.showThumbnailImage()
                        ev.HasMorePages = True
                    Else
                        ev.HasMorePages = False
                    End If
                Else
                    ' After the last page, printWaterMark is disposed and cleared.
                    ev.HasMorePages = False
                    If Not printWaterMark Is Nothing Then
                        printWaterMark.Dispose()
                        printWaterMark = Nothing
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub comboBoxRatio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboBoxRatio.SelectedIndexChanged
        ' Combo text such as "25%" has the percent sign trimmed, so _currRatio becomes 25.
        _currRatio = Int32.Parse(Me.comboBoxRatio.Text.TrimEnd("%"c))

        showThumbnailImage()
    End Sub
    ''' <summary>
    ''' Replaces the viewer image with a copy of _currImage scaled by _currRatio percent, rounded
    ''' up. For example, 2481 px at 25% is 620.25, which becomes 621. It also sets the page buttons
    ''' from the active node's page count.
    ''' </summary>
    Private Sub showThumbnailImage()

        If picViewer.Image IsNot Nothing Then
            ' The old thumbnail is disposed before it is replaced, so its GDI+ memory is freed; the
            ' viewer keeps no disposed image when no page follows.
            picViewer.Image.Dispose()
            picViewer.Image = Nothing
        End If
        If _currImage IsNot Nothing Then
            Dim a As Decimal = ((_currImage.Width * _currRatio) / 100.0)
            Dim b As Decimal = ((_currImage.Height * _currRatio) / 100.0)

            Dim nw = Convert.ToInt32(Math.Ceiling(a))
            Dim nh = Convert.ToInt32(Math.Ceiling(b))

            picViewer.Image = _currImage.GetThumbnailImage(nw, nh, Nothing, Nothing)
            Me.panelImageControl.Enabled = True

            Try
                ' The page limit comes from the page node's oneFileMutiPageCount. For a document
                ' node it comes from oneFileMutiPageCount when isOneFileOnePage is False, and from
                ' pageCount otherwise.
                If _currPageNode IsNot Nothing Then
                    buttonNextPage.Enabled = (_currPage) < _currPageNode.oneFileMutiPageCount
                Else
                    If _currImageNode.isOneFileOnePage = False Then
                        buttonNextPage.Enabled = _currPage < _currImageNode.oneFileMutiPageCount
                    Else
                        buttonNextPage.Enabled = _currPage < _currImageNode.pageCount
                    End If
                End If

                buttonPrevPage.Enabled = _currPage > 1
            Catch ex As Exception
                buttonNextPage.Enabled = False
                buttonPrevPage.Enabled = False
            End Try


        Else
            Me.panelImageControl.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Returns a standalone image of frame pageNumber, a zero-based index, from a multi-frame image
    ''' such as a TIFF. The frame is saved as BMP into a memory stream and reloaded from it. On
    ''' success the stream stays open, because GDI+ needs a FromStream image's stream for the
    ''' image's whole lifetime.
    ''' </summary>
    Public Function GetSpecificPage(image As Image, pageNumber As Integer) As Image
        Dim ms As MemoryStream = Nothing
        Dim returnBuiltImage As Image = Nothing
        Try
            ms = New MemoryStream()
            Dim objGuid As Guid = image.FrameDimensionsList(0)
            Dim frameDimension As Imaging.FrameDimension = New Imaging.FrameDimension(objGuid)
            image.SelectActiveFrame(frameDimension, pageNumber)
            image.Save(ms, Imaging.ImageFormat.Bmp)
            returnBuiltImage = Image.FromStream(ms)
            ' Mono's libgdiplus reads no resolution back from a BMP, so the source's is kept.
            CType(returnBuiltImage, Bitmap).SetResolution(image.HorizontalResolution, image.VerticalResolution)
            Return returnBuiltImage
        Catch ex As Exception
            ms.Close()
            returnBuiltImage.Dispose()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Moves forward one page. A page node reopens its file and extracts frame _currPage - 1 after
    ''' the increment, so page 2 reads frame 1. A document node renders the incremented page through
    ''' makeImage. A failure leaves _currImage Nothing, which disables the controls.
    ''' </summary>
    Private Sub buttonNextPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonNextPage.Click

        Try
            Dim d1 As DateTime = System.DateTime.Now

            If _currPageNode IsNot Nothing Then
                Dim img As Image = Image.FromFile(_currPageNode.imagePath.Replace("\"c, Path.DirectorySeparatorChar))

                _currPage += 1

                _currImage = TryCast(GetSpecificPage(img, _currPage - 1), Bitmap)
            Else
                _currImage = _currImageNode.xmlFile.makeImage(_currImageNode, System.Threading.Interlocked.Increment(_currPage))
            End If

        Catch ex As Exception
            _currImage = Nothing
        End Try

        Try
            ' This reads _currImageNode, which is Nothing while a page node is shown. The empty
            ' Catch lets the thumbnail still update in that case.
            If _currImageNode.ErrFileCollection.Count > 0 Then

                Dim strAppend As New System.Text.StringBuilder("檔案:" + vbLf)
                For i As Integer = 0 To _currImageNode.ErrFileCollection.Count - 1
                    strAppend.Append(_currImageNode.ErrFileCollection(i) + vbLf)
                Next
                strAppend.Append("無法讀取,可能的原因為檔案錯誤或金鑰信封解密失敗")

                MessageBox.Show(strAppend.ToString, "檔案錯誤", MessageBoxButtons.OK)
            End If
        Catch ex As Exception

        End Try

        showThumbnailImage()
    End Sub


End Class
