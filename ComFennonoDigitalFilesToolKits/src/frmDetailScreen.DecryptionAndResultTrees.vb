Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Schema
Imports Com.Fennono.DigitalFilesToolKits.Entity

Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searches the current user's personal certificate store for the first certificate that has a
    ''' private key and whose thumbprint matches the given certificate, ignoring case. It returns
    ''' Nothing when none matches. The Finally block closes the store on both paths, including the
    ''' early Return from inside the loop.
    ''' </summary>
    Private Function FindMatchingCertificate(xmlCert As X509Certificate2) As X509Certificate2
        Dim store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        Try
            store.Open(OpenFlags.ReadOnly)
            For Each cert As X509Certificate2 In store.Certificates
                If cert.HasPrivateKey AndAlso cert.Thumbprint.Equals(xmlCert.Thumbprint, StringComparison.OrdinalIgnoreCase) Then
                    Return cert
                End If
            Next
        Finally
            store.Close()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False when there is no private key. Otherwise it looks only at the first key-usage
    ''' extension it finds and returns whether that extension includes KeyEncipherment. A
    ''' certificate with no key-usage extension at all is treated as able to decrypt, so the result
    ''' is True.
    ''' </summary>
    Private Function CanDecrypt(cert As X509Certificate2) As Boolean
        If Not cert.HasPrivateKey Then
            Return False
        End If
        For Each ext As X509Extension In cert.Extensions
            If TypeOf ext Is X509KeyUsageExtension Then
                Return (DirectCast(ext, X509KeyUsageExtension).KeyUsages And X509KeyUsageFlags.KeyEncipherment) = X509KeyUsageFlags.KeyEncipherment
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Unwraps a symmetric key with the certificate's RSA private key using PKCS#1 v1.5 padding.
    ''' Any failure returns Nothing instead of throwing, so callers must test for Nothing. Failures
    ''' include a missing RSA key, which raises the exception thrown just below and is caught by the
    ''' outer Catch, or a key that does not match the data.
    ''' </summary>
    Private Function DecryptSymmetricKey(cert As X509Certificate2, encryptedKey As Byte()) As Byte()
        Try
            Using rsaKey As RSA = cert.GetRSAPrivateKey()
                If rsaKey Is Nothing Then
                    Throw New CryptographicException("無法取得憑證的RSA私鑰")
                End If
                ' The cast succeeds only when the key is backed by the legacy CryptoAPI provider.
                ' For other RSA implementations the persistence flag is left untouched.
                Dim csp As RSACryptoServiceProvider = TryCast(rsaKey, RSACryptoServiceProvider)
                If csp IsNot Nothing Then
                    csp.PersistKeyInCsp = False
                End If
                Return rsaKey.Decrypt(encryptedKey, RSAEncryptionPadding.Pkcs1)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decrypts a whole file with TripleDES into the output path. Opening the input fails if it
    ''' does not exist, and FileMode.Create replaces any existing output. The key length must be one
    ''' TripleDES accepts, or setting .Key throws. Cipher mode and padding are the provider
    ''' defaults.
    ''' </summary>
    Private Sub DecryptFile(inputFile As String, outputFile As String, key As Byte())
        Using input As New FileStream(inputFile, FileMode.Open)
            Using output As New FileStream(outputFile, FileMode.Create)
                ' The IV is eight bytes, the TripleDES block size, with every byte left at its
                ' default of zero. A decryptor for data encrypted with a different IV therefore
                ' garbles the first block.
                Using tdes As New TripleDESCryptoServiceProvider() With {.Key = key, .IV = New Byte(7) {}}
                    Using cs As New CryptoStream(input, tdes.CreateDecryptor(), CryptoStreamMode.Read)
                        ' Reads through a 1000-byte buffer. For example, a 2500-byte plaintext is
                        ' written in chunks of 1000, 1000 and 500 bytes until Read returns 0.
                        Dim buffer As Byte() = New Byte(999) {}
                        Dim bytesRead As Integer
                        ' The loop condition both reads and tests. The Write below uses bytesRead,
                        ' so each pass depends on the helper having stored the count that cs.Read
                        ' returned.
                        While EnvelopProcess.InlineAssignHelper(Of Integer)(bytesRead, cs.Read(buffer, 0, buffer.Length)) > 0
                            output.Write(buffer, 0, bytesRead)
                        End While
                        Return
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Builds a file-based Cert for the given path and runs its OCSP check. Nothing is returned,
    ''' and the Cert instance is not kept.
    ''' </summary>
    Private Sub checkOCSPByFile(certFile As String)
        Call New Cert(Cert.CertificateType.File, certFile).checkOCSP()
    End Sub

    ''' <summary>
    ''' Shows the schema error at position idx for the file selected in the file tree, then moves
    ''' the text box to that error's line. DirectCast assumes the selected node is an
    ''' XMLFileTreeNode and throws for any other node type. An index that is negative or past the
    ''' end does nothing. For example, with 3 errors and idx 0 the count label reads 3 errors and
    ''' position 1.
    ''' </summary>
    Private Sub switchDTDEx(idx As Integer)
        If idx >= 0 AndAlso treeViewFiles.SelectedNode IsNot Nothing Then
            Dim xf As XMLFile = DirectCast(treeViewFiles.SelectedNode, XMLFileTreeNode).xmlFile
            If xf IsNot Nothing AndAlso idx < xf.格式錯誤項目.Length Then
                labelDTDErrorDetail.ForeColor = Color.Red
                labelDTDErrorCount.Visible = True
                labelDTDErrorCount.Text = String.Format("共有{0}個錯誤, 目前在第{1}個錯誤", xf.格式錯誤項目.Length, idx + 1)
                Dim ex As XmlSchemaException = xf.格式錯誤項目(idx)
                ' Keeps the current error index on the label so other code can read which error is
                ' shown.
                labelDTDErrorDetail.Tag = idx
                labelDTDErrorDetail.Text = ex.Message & ";行: " & ex.LineNumber.ToString() & ",位置:" & ex.LinePosition.ToString()
                selectLine(richTextBox1, ex.LineNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses exact type comparison, so a node class derived from DirTreeNode or XMLFileTreeNode
    ''' matches neither branch and nothing changes. Setting SplitterDistance to the full height
    ''' collapses the lower step tree.
    ''' </summary>
    Private Sub treeViewFiles_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeViewFiles.AfterSelect
        If e.Node.GetType().Equals(GetType(DirTreeNode)) Then
            panelValidateResult.Visible = False
            treeSplitPanel.SplitterDistance = treeSplitPanel.Height
            Return
        End If
        If e.Node.GetType().Equals(GetType(XMLFileTreeNode)) Then
            panelValidateResult.Visible = True
            panelViewer.Visible = False
            PanelPDFView.Visible = False
            PanelComments.Visible = False
            ' Fills every result tab before the tab selection resets to the first one.
            showValidationResult(DirectCast(e.Node, XMLFileTreeNode))
            tabControlValidateResult.SelectedIndex = 0
            Dim xf As XMLFile = TryCast(e.Node, XMLFileTreeNode).xmlFile
            ' Only viewable files get a step tree. Otherwise any steps left from a previously
            ' selected file are cleared and the lower pane is collapsed.
            If xf.viewable Then
                showSignStepTreeView(xf)
                Return
            End If
            treeViewSignSteps.Nodes.Clear()
            treeSplitPanel.SplitterDistance = treeSplitPanel.Height
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the step tree from the file. The split is set to half the height only when
    ''' makeFlowSteps added nodes, and collapses otherwise. For example, a height of 401 gives 401 /
    ''' 2 = 200.5, which CInt rounds to the even value 200.
    ''' </summary>
    Private Sub showSignStepTreeView(xf As XMLFile)
        treeViewSignSteps.Nodes.Clear()
        xf.makeFlowSteps(treeViewSignSteps)
        If treeViewSignSteps.Nodes.Count > 0 Then
            treeSplitPanel.SplitterDistance = CInt(treeSplitPanel.Height / 2)
            Return
        End If
        treeSplitPanel.SplitterDistance = treeSplitPanel.Height
    End Sub

    ''' <summary>
    ''' For a viewable file, a non-empty prompt is shown as a notice and the file then builds its
    ''' child nodes under this tree node. For a file that is not viewable, only the prompt is shown,
    ''' even when it is empty, and no nodes are built.
    ''' </summary>
    Private Sub generateImageNodes(tn As FlowNodeTreeNode)
        Dim xf As XMLFile = tn.xmlFile
        If xf.viewable Then
            If Not xf.viewPrompt.Equals(String.Empty) Then
                MessageBox.Show(xf.viewPrompt, "提示", MessageBoxButtons.OK)
            End If
            xf.proccessTo(tn)
            Return
        End If
        MessageBox.Show(xf.viewPrompt, "提示", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Follows the same prompt-then-process rule as generateImageNodes, applied to a scan page
    ''' group node.
    ''' </summary>
    Private Sub generateScanImageNodes(tn As ScanPageGroupTreeNode)
        Dim xf As XMLFile = tn.xmlFile
        If xf.viewable Then
            If Not xf.viewPrompt.Equals(String.Empty) Then
                MessageBox.Show(xf.viewPrompt, "提示", MessageBoxButtons.OK)
            End If
            xf.proccessTo(tn)
            Return
        End If
        MessageBox.Show(xf.viewPrompt, "提示", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Dispatches on the selected step node. Most branches compare exact types, so derived classes
    ''' fall through. The BaseImageTreeNode test uses TypeOf, which also matches derived types, so
    ''' any node deriving from it stops there before the PageTreeNode, DiTreeNode and
    ''' CommentTreeNode checks.
    ''' </summary>
    Private Sub treeViewSignSteps_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeViewSignSteps.AfterSelect
        If e.Node.GetType().Equals(GetType(FlowNodeTreeNode)) Then
            generateImageNodes(DirectCast(e.Node, FlowNodeTreeNode))
            ' Expands after generating so the newly added child nodes become visible at once.
            e.Node.Expand()
            Return
        End If
        If e.Node.GetType().Equals(GetType(ScanPageGroupTreeNode)) Then
            generateScanImageNodes(DirectCast(e.Node, ScanPageGroupTreeNode))
            e.Node.Expand()
            Return
        End If
        If e.Node.GetType().Equals(GetType(FileTreeNode)) Then
            openExtFile(DirectCast(e.Node, FileTreeNode).filePath)
            Return
        End If
        If e.Node.GetType().Equals(GetType(AttachmentTreeNode)) Then
            ' Builds the attachment path by joining the owning file's filePath and the node's text
            ' with a backslash.
            openExtFile(DirectCast(e.Node, AttachmentTreeNode).xmlFile.filePath & "\" & e.Node.Text)
            Return
        End If
        If TypeOf e.Node Is BaseImageTreeNode Then
            panelValidateResult.Visible = False
            showDocumentImage(DirectCast(e.Node, BaseImageTreeNode))
            Return
        End If
        If e.Node.GetType().Equals(GetType(PageTreeNode)) Then
            panelValidateResult.Visible = False
            showPageImage(DirectCast(e.Node, PageTreeNode))
            Return
        End If
        If e.Node.GetType().Equals(GetType(DiTreeNode)) Then
            panelValidateResult.Visible = False
            panelViewer.Visible = False
            PanelComments.Visible = False
            PanelPDFView.Visible = True
            ' Shows only the PDF panel, with the other viewers hidden, before loading the DI
            ' content.
            showDi(DirectCast(e.Node, DiTreeNode))
            Return
        End If
        If e.Node.GetType().Equals(GetType(CommentTreeNode)) Then
            panelValidateResult.Visible = False
            panelViewer.Visible = False
            PanelPDFView.Visible = False
            PanelComments.Visible = True
            ' Binds the comment node's table straight to the grid, replacing any previous data
            ' source.
            DataGridView1.DataSource = DirectCast(e.Node, CommentTreeNode).table
        End If
    End Sub

    ''' <summary>
    ''' Renders every result tab for one file from the bit flags in xMLFile驗證結果 and the collections
    ''' on the XMLFile. Branches are tested in order: bit 1024, then bits 2048 and 16384, each of
    ''' which shows only the error panel. Any other file fills all tabs, may run OCSP and signature
    ''' checks on demand, and finally sets each tab's status image through imageTabPage.
    ''' </summary>
    Private Sub showValidationResult(tn As XMLFileTreeNode)
        Console.Write(tn.xmlFile.ToString())
        Dim xf As XMLFile = tn.xmlFile
        If (CInt(xf.xMLFile驗證結果) And 1024) = 1024 Then
            panelErrDocument.Visible = True
            tabControlValidateResult.Visible = False
            labelErrDocument.Text = "檔案不是合法的XML"
            ' A file with bit 1024 is still shown with tabs if mediaEnveFiles has an entry for its
            ' file name. In that case every tab is emptied and passed True. Without an entry, only
            ' the error panel stays visible.
            If XMLFile.mediaEnveFiles IsNot Nothing AndAlso XMLFile.mediaEnveFiles(xf.fileName) IsNot Nothing Then
                panelErrDocument.Visible = False
                tabControlValidateResult.Visible = True
                For Each tp As TabPage In tabControlValidateResult.TabPages
                    tp.ImageIndex = 3
                Next
                tabControlValidateResult.Update()
                richTextBox1.Text = ""
                labelDTDErrorDetail.Text = ""
                labelExtFileHashStatus.Text = ""
                labelExtFileExistStatus.Text = ""
                labelExtFileFormatStatus.Text = ""
                labelExtFileDesStatus.Text = ""
                panelSignature.Controls.Clear()
                panelData.Controls.Clear()
                panelCert.Controls.Clear()
                imageTabPage(tabPageDTD, True)
                imageTabPage(tabPageData, True)
                imageTabPage(tabPageCert, True)
                imageTabPage(tabPageSignature, True)
                imageTabPage(tabPageExtFile, True)
                imageTabPage(tabPageDI, True)
                imageTabPage(tabPageOther, True)
                imageTabPage(tabPageFileName, True)
                Return
            End If
        Else
            If (CInt(xf.xMLFile驗證結果) And 2048) = 2048 Then
                panelErrDocument.Visible = True
                tabControlValidateResult.Visible = False
                labelErrDocument.Text = "檔案不是數位封裝檔"
                ' New Uri requires fileName to be an absolute path or URI, or it throws
                ' UriFormatException.
                webBrowser1.Url = New Uri(xf.fileName)
                Return
            End If
            If (CInt(xf.xMLFile驗證結果) And 16384) = 16384 Then
                panelErrDocument.Visible = True
                tabControlValidateResult.Visible = False
                labelErrDocument.Text = "檔案編碼錯誤"
                webBrowser1.DocumentText = "<font color='red'><b>" & xf.fileName & " 檔案內容無法辨識，請檢查編碼。</b></font>"
                Return
            End If
            panelErrDocument.Visible = False
            tabControlValidateResult.Visible = True
            ' Resets every tab to image index 3 and repaints before the slower checks below run,
            ' so stale status icons from the previous file are not shown meanwhile.
            For Each tp As TabPage In tabControlValidateResult.TabPages
                tp.ImageIndex = 3
            Next
            tabControlValidateResult.Update()
            richTextBox1.Text = xf.origXmlDocument.OuterXml
            ' Bit 32 takes priority over bit 1. Only when bit 32 is clear and bit 1 is set does
            ' switchDTDEx(0) jump to the first schema error. In the bit-32 case the error count
            ' label keeps its previous visibility.
            If (CInt(xf.xMLFile驗證結果) And 32) = 32 Then
                labelDTDErrorDetail.ForeColor = Color.Red
                labelDTDErrorDetail.Text = "文件型別未指定,請於XML中加入DocumentType宣告"
            ElseIf (CInt(xf.xMLFile驗證結果) And 1) = 1 Then
                labelDTDErrorDetail.ForeColor = Color.Red
                labelDTDErrorDetail.Text = "DTD驗證格式錯誤"
                switchDTDEx(0)
            Else
                labelDTDErrorDetail.Text = "DTD驗證格式正確"
                labelDTDErrorDetail.ForeColor = Color.Green
                labelDTDErrorCount.Visible = False
            End If
            If (CInt(xf.xMLFile驗證結果) And 64) = 64 Then
                labelExtFileHashStatus.Text = "外部檔案雜湊值檢測失敗" & vbLf
                ' Bit 8192 adds an extra line, which the message attributes to decryption failure,
                ' before the list of files that failed the hash check.
                If (CInt(xf.xMLFile驗證結果) And 8192) = 8192 Then
                    labelExtFileHashStatus.Text &= "無法讀取外部檔案,最有可能的原因是檔案解密失敗" & vbLf
                End If
                For i As Integer = 0 To xf.雜湊錯誤外部檔案集合.Count - 1
                    labelExtFileHashStatus.Text &= xf.雜湊錯誤外部檔案集合(i) & vbLf
                Next
                labelExtFileHashStatus.ForeColor = Color.Red
            Else
                labelExtFileHashStatus.Text = "外部檔案雜湊值檢測成功"
                labelExtFileHashStatus.ForeColor = Color.Green
            End If
            If (CInt(xf.xMLFile驗證結果) And 128) = 128 Then
                labelExtFileExistStatus.Text = "外部檔案遺失" & vbLf
                For i As Integer = 0 To xf.遺失外部檔案集合.Count - 1
                    labelExtFileExistStatus.Text &= xf.遺失外部檔案集合(i) & vbLf
                Next
                labelExtFileExistStatus.ForeColor = Color.Red
            Else
                labelExtFileExistStatus.Text = "外部檔案存在"
                labelExtFileExistStatus.ForeColor = Color.Green
            End If
            If (CInt(xf.xMLFile驗證結果) And 256) = 256 Then
                labelExtFileFormatStatus.Text = "外部檔案不符合建議檔案格式" & vbLf
                For i As Integer = 0 To xf.不符規定外部檔案集合.Count - 1
                    labelExtFileFormatStatus.Text &= xf.不符規定外部檔案集合(i) & vbLf
                Next
                ' Format problems are shown in dark orange rather than red, matching the warning
                ' colour used in showDataResult.
                labelExtFileFormatStatus.ForeColor = Color.DarkOrange
            Else
                labelExtFileFormatStatus.Text = "外部檔案符合建議檔案格式"
                labelExtFileFormatStatus.ForeColor = Color.Green
            End If
            ' This label is written only when the decryption collection has entries.
            If xf.檔案解密集合.Count > 0 Then
                labelExtFileDesStatus.Text = "外部檔案檔案解密" & vbLf
                For i As Integer = 0 To xf.檔案解密集合.Count - 1
                    labelExtFileDesStatus.Text &= xf.檔案解密集合(i) & vbLf
                Next
                labelExtFileDesStatus.ForeColor = Color.Green
            End If
            showDataResult(xf)
            ' Runs OCSP only once per file, when it has not been checked yet and the option is on.
            ' The call is synchronous. panelMessage.Update forces the wait message to paint before
            ' the UI thread blocks. The LostFocus handler is attached only for the duration of the
            ' call.
            If Not xf.ocspChecked AndAlso rbtOCSP_True.Checked Then
                buttonBreak.Visible = False
                labelMessage1.Text = "OCSP檢查憑證....請稍候"
                panelMessage.Visible = True
                AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                panelMessage.Update()
                xf.checkOCSP()
                RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            End If
            ' Called after the optional OCSP check so the certificate tab reflects its outcome.
            showCertResult(xf)
            If Not xf.signChecked AndAlso rbtCheckSignature_True.Checked Then
                buttonBreak.Visible = False
                labelMessage1.Text = "驗證簽章中....請稍候"
                panelMessage.Visible = True
                AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                panelMessage.Update()
                xf.checkSignature()
                RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            End If
            ' Called after the optional signature check so the signature tab shows fresh results.
            showSignatureResult(xf)
            showDiResult(xf)
            showFileNameResult(xf)
            panelMessage.Visible = False
            imageTabPage(tabPageDTD, (CInt(xf.xMLFile驗證結果) And 1) = 1 OrElse (CInt(xf.xMLFile驗證結果) And 32) = 32)
            imageTabPage(tabPageData, (CInt(xf.xMLFile驗證結果) And 2) = 2)
            imageTabPage(tabPageCert, (CInt(xf.xMLFile驗證結果) And 16) = 16 OrElse (CInt(xf.xMLFile驗證結果) And 8) = 8)
            ' The signature tab is also flagged when signature checking is switched off, not only
            ' when bit 4 is set.
            imageTabPage(tabPageSignature, (CInt(xf.xMLFile驗證結果) And 4) = 4 OrElse Not rbtCheckSignature_True.Checked)
            imageTabPage(tabPageExtFile, (CInt(xf.xMLFile驗證結果) And 64) = 64 OrElse (CInt(xf.xMLFile驗證結果) And 128) = 128)
            imageTabPage(tabPageDI, (CInt(xf.xMLFile驗證結果) And 65536) = 65536)
            imageTabPage(tabPageOther, (CInt(xf.xMLFile驗證結果) And 512) = 512)
            imageTabPage(tabPageFileName, xf.檔名有問題)
        End If
    End Sub

    ''' <summary>
    ''' Lists DI problems as read-only multiline text boxes, one per entry in DI錯誤集合, each 90 high
    ''' with a 10 gap, so their tops are 0, 100, 200. When there are no errors, one green label per
    ''' name in lastDiFileName is shown instead, 30 high with a 10 gap.
    ''' </summary>
    Private Sub showDiResult(xf As XMLFile)
        panelDiErr.Controls.Clear()
        Dim yPos As Integer
        If xf.DI錯誤集合.Count > 0 Then
            yPos = 0
            For Each kv As KeyValuePair(Of String, DIChecker.DICheckResult) In xf.DI錯誤集合
                Dim msg As String = ""
                msg &= String.Join(vbCrLf, kv.Value.Errs.ToArray())
                msg &= String.Join(vbCrLf, kv.Value.SchemaErrs.Select(Function(ex) ex.Message).ToArray())
                Dim tb As New TextBox()
                tb.Top = yPos
                tb.Text = kv.Key & ":" & msg
                tb.Height = 90
                tb.Width = panelData.Width - 10
                ' The colour is captured before ReadOnly is set and assigned back afterwards. A
                ' WinForms TextBox turned read-only shows the grey control colour unless BackColor
                ' has been set explicitly.
                Dim origBackColor As Color = tb.BackColor
                tb.ForeColor = Color.Red
                tb.ScrollBars = ScrollBars.Vertical
                tb.Multiline = True
                tb.WordWrap = True
                tb.ReadOnly = True
                tb.BackColor = origBackColor
                panelDiErr.Controls.Add(tb)
                yPos += tb.Height + 10
            Next
        Else
            Dim yPosOk As Integer = 0
            For i As Integer = 0 To xf.lastDiFileName.Count - 1
                Dim lbl As New Label()
                lbl.Top = yPosOk
                lbl.Text = xf.lastDiFileName(i) & ":文書本文檔驗證無誤"
                lbl.Height = 30
                lbl.Width = panelData.Width - 10
                lbl.ForeColor = Color.Green
                panelDiErr.Controls.Add(lbl)
                yPosOk += lbl.Height + 10
            Next
        End If
    End Sub

    ''' <summary>
    ''' Displays signature results only when signature checking is enabled. Bit 8192 comes first and
    ''' replaces everything with the decryption failure label. With bit 4, each signature gets a
    ''' label, and each invalid one is followed by its references, indented 80 and 70 high. For
    ''' example, one invalid signature with two references places tops at 0, 40 and 120. With
    ''' neither bit, the single OK label is shown.
    ''' </summary>
    Private Sub showSignatureResult(xf As XMLFile)
        panelSignature.Controls.Clear()
        If rbtCheckSignature_True.Checked Then
            If (CInt(xf.xMLFile驗證結果) And 8192) = 8192 Then
                Dim lblDecrypt As New Label()
                lblDecrypt.Text = "外部檔案解密失敗,無法驗簽"
                lblDecrypt.ForeColor = Color.Red
                lblDecrypt.Width = panelData.Width - 10
                lblDecrypt.Height = 30
                panelSignature.Controls.Add(lblDecrypt)
                Return
            End If
            If (CInt(xf.xMLFile驗證結果) And 4) = 4 Then
                Dim yPos As Integer = 0
                For i As Integer = 0 To xf.xmlSignatureNodeCollection.Count - 1
                    Dim lblNode As New Label()
                    lblNode.Top = yPos
                    lblNode.Text = xf.xmlSignatureNodeCollection(i).Message
                    lblNode.Height = 30
                    lblNode.Width = panelData.Width - 10
                    lblNode.ForeColor = If(xf.xmlSignatureNodeCollection(i).isValid, Color.Green, Color.Red)
                    panelSignature.Controls.Add(lblNode)
                    yPos += lblNode.Height + 10
                    If Not xf.xmlSignatureNodeCollection(i).isValid Then
                        For j As Integer = 0 To xf.xmlSignatureNodeCollection(i).xmlSignatureReferenceCollection.Count - 1
                            Dim lblRef As New Label()
                            lblRef.Top = yPos
                            lblRef.Left = 80
                            lblRef.Text = xf.xmlSignatureNodeCollection(i).xmlSignatureReferenceCollection(j).Message
                            lblRef.Height = 70
                            lblRef.Width = panelData.Width - lblRef.Left - 10
                            lblRef.ForeColor = If(xf.xmlSignatureNodeCollection(i).xmlSignatureReferenceCollection(j).isValid, Color.Green, Color.Red)
                            panelSignature.Controls.Add(lblRef)
                            yPos += lblRef.Height + 10
                        Next
                    End If
                Next
                Return
            End If
            Dim lblOk As New Label()
            lblOk.Text = "簽章檢驗無誤"
            lblOk.ForeColor = Color.Green
            lblOk.Width = panelData.Width - 10
            lblOk.Height = 30
            panelSignature.Controls.Add(lblOk)
            Return
        End If
        ' Reached only when the signature option is off.
        Dim lblNotChecked As New Label()
        lblNotChecked.Text = "簽章尚未檢測(請於設定勾選[驗簽]執行簽章驗證)"
        lblNotChecked.ForeColor = Color.Red
        lblNotChecked.Width = panelData.Width - 10
        lblNotChecked.Height = 30
        panelSignature.Controls.Add(lblNotChecked)
    End Sub

    ''' <summary>
    ''' Fills the data tab as a column of labels, each 30 high with a 10 gap. With bit 2 it lists
    ''' four collections in a fixed order, followed by an optional warning about illegal symbols.
    ''' Without bit 2, an illegal symbol shows only that warning. Otherwise the OK label is shown,
    ''' and the two specific missing-document messages, if present, are still listed beneath it in
    ''' orange.
    ''' </summary>
    Private Sub showDataResult(xf As XMLFile)
        panelData.Controls.Clear()
        Dim yPos As Integer = 0
        If (CInt(xf.xMLFile驗證結果) And 2) = 2 Then
            For i As Integer = 0 To xf.違反原則集合.Count - 1
                Dim lbl As New Label()
                lbl.Top = yPos
                lbl.Text = String.Format("違反原則 {0}", xf.違反原則集合(i))
                lbl.Height = 30
                lbl.ForeColor = Color.Red
                lbl.Width = panelData.Width - 10
                panelData.Controls.Add(lbl)
                yPos += lbl.Height + 10
            Next
            For i As Integer = 0 To xf.必要欄位未輸入集合.Count - 1
                Dim lbl As New Label()
                lbl.Top = yPos
                lbl.Text = String.Format("{0}  欄位未輸入", xf.必要欄位未輸入集合(i))
                lbl.Height = 30
                lbl.ForeColor = Color.Red
                lbl.Width = panelData.Width - 10
                panelData.Controls.Add(lbl)
                yPos += lbl.Height + 10
            Next
            For i As Integer = 0 To xf.必要欄位輸入錯誤集合.Count - 1
                Dim lbl As New Label()
                lbl.Top = yPos
                lbl.Text = String.Format("{0} ", xf.必要欄位輸入錯誤集合(i))
                lbl.Height = 30
                ' The comparison includes a trailing space because the format "{0} " appends one.
                ' These two messages are shown in orange as warnings, and all other entries in
                ' red.
                If lbl.Text = "缺少文書本文檔 " Or lbl.Text = "應有最後一版文書本文檔(di) " Then
                    lbl.ForeColor = Color.DarkOrange
                Else
                    lbl.ForeColor = Color.Red
                End If
                lbl.Width = panelData.Width - 10
                panelData.Controls.Add(lbl)
                yPos += lbl.Height + 10
            Next
            For i As Integer = 0 To xf.必要屬性未輸入集合.Count - 1
                Dim lbl As New Label()
                lbl.Top = yPos
                lbl.Text = String.Format("屬性值未輸入 {0}", xf.必要屬性未輸入集合(i))
                lbl.Height = 30
                lbl.ForeColor = Color.Red
                lbl.Width = panelData.Width - 10
                panelData.Controls.Add(lbl)
                yPos += lbl.Height + 10
            Next
            If xf.containsIllegalSymbol Then
                Dim lblSymbol As New Label()
                lblSymbol.Top = yPos
                lblSymbol.Text = String.Format("分類號 不可包含特定符號 ")
                lblSymbol.Height = 30
                lblSymbol.ForeColor = Color.DarkOrange
                lblSymbol.Width = panelData.Width - 10
                panelData.Controls.Add(lblSymbol)
                yPos += lblSymbol.Height + 10
            End If
        Else
            If xf.containsIllegalSymbol Then
                Dim lblSymbol As New Label()
                lblSymbol.Top = yPos
                lblSymbol.Text = String.Format("分類號 不可包含特定符號 ")
                lblSymbol.Height = 30
                lblSymbol.ForeColor = Color.DarkOrange
                lblSymbol.Width = panelData.Width - 10
                panelData.Controls.Add(lblSymbol)
                yPos += lblSymbol.Height + 10
                ' Returning here means the OK label is never added when the illegal symbol warning
                ' is shown.
                Return
            End If
            Dim lblOk As New Label()
            lblOk.Text = "資料檢驗無誤"
            lblOk.ForeColor = Color.Green
            lblOk.Width = panelData.Width - 10
            lblOk.Height = 30
            panelData.Controls.Add(lblOk)
            If xf.必要欄位輸入錯誤集合.Count <> 0 Then
                For i As Integer = 0 To xf.必要欄位輸入錯誤集合.Count - 1
                    ' The raw collection entries have no trailing space, so they are compared
                    ' without it. Only these two messages are echoed below the OK label.
                    If xf.必要欄位輸入錯誤集合(i) = "缺少文書本文檔" Or xf.必要欄位輸入錯誤集合(i) = "應有最後一版文書本文檔(di)" Then
                        Dim lbl As New Label()
                        ' yPos is advanced before the label is placed, so the first echoed message
                        ' sits below the OK label at top 40.
                        yPos += lblOk.Height + 10
                        lbl.Top = yPos
                        lbl.Text = String.Format("{0} ", xf.必要欄位輸入錯誤集合(i))
                        lbl.Height = 30
                        If lbl.Text = "缺少文書本文檔 " Or lbl.Text = "應有最後一版文書本文檔(di) " Then
                            lbl.ForeColor = Color.DarkOrange
                        End If
                        lbl.Width = panelData.Width - 10
                        panelData.Controls.Add(lbl)
                        yPos += lbl.Height + 10
                    End If
                Next
            End If
        End If
    End Sub
End Class
