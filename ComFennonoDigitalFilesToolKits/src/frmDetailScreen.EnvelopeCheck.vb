' Checks electronic envelope files (.XML and .SI) for this form and decrypts encrypted ones into a
' target folder. The check click first compares the CA whitelist in Datas with the SHA1 hex digest
' stored beside it and offers to restore both files from lib. It then checks either one file or a
' whole directory tree: checkMediaXML records encrypted files named by a media description file in
' XMLFile.mediaEnveFiles, and checkDirectory builds tree nodes for every envelope file it finds.
' The shared _break flag is tested after each file and directory to end these walks early, so
' callers reset it before and after each pass. The decrypt click unwraps a symmetric key with a
' matching local certificate, then decrypts or copies each file of the media description file's
' folder into the output folder.
Imports System.IO
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports System.Text
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "註冊軟體邏輯"


    ''' <summary>
    ''' Adds weighted points from three independent tests: 40 when the upper-cased subject has one
    ''' of the listed marks, 60 when the private key is a CSP RSA key whose provider name has one of
    ''' the smart-card keywords, 30 instead of that when reading the key throws, and 25 for each
    ''' KeyUsage extension with NonRepudiation. Example: a matching subject, a matching provider and
    ''' NonRepudiation give 40 + 60 + 25 = 125. The outer Catch swallows errors and returns whatever
    ''' was summed so far.
    ''' </summary>
    Private Function GetSmartCardScore(cert As X509Certificate2) As Integer
        Dim score As Integer = 0
        Try
            Dim subject = cert.Subject.ToUpper()
            Dim issuer = cert.Issuer.ToUpper()

            ' 憑證內容特徵判斷
            If subject.Contains("CITIZEN DIGITAL CERTIFICATE") OrElse
               subject.Contains("GOVERNMENT EMPLOYEE") OrElse
               subject.Contains("MOICA") OrElse
               subject.Contains("HICOS") Then
                score += 40
            End If

            ' 結合憑證與私鑰，檢查 Provider 是否為「智慧卡」
            Try
                ' GetRSAPrivateKey returns Nothing for non-RSA keys, and only keys that cast to
                ' RSACryptoServiceProvider expose CspKeyContainerInfo, so other key kinds earn no
                ' provider points here.
                Using rsaProv = cert.GetRSAPrivateKey()
                    If rsaProv IsNot Nothing Then
                        Dim cspProvider = TryCast(rsaProv, RSACryptoServiceProvider)
                        If cspProvider IsNot Nothing AndAlso cspProvider.CspKeyContainerInfo IsNot Nothing Then
                            Dim provider = cspProvider.CspKeyContainerInfo.ProviderName.ToUpper()
                            If provider.Contains("HICOS") OrElse
                               provider.Contains("SMART CARD") OrElse
                               provider.Contains("MICROSOFT BASE SMART CARD") OrElse
                               provider.Contains("GEMPLUS") OrElse
                               provider.Contains("GEMALTO") Then
                                score += 60
                            End If
                        End If
                    End If
                End Using
            Catch ex As Exception
                ' 存取私鑰可能拋例外，此時給少量分數
                score += 30
            End Try

            ' 若包含 NonRepudiation（ContentCommitment），增加可信度
            For Each ext In cert.Extensions
                If TypeOf ext Is X509KeyUsageExtension Then
                    Dim keyUsage = CType(ext, X509KeyUsageExtension).KeyUsages
                    ' Masks the flag out of the combined KeyUsages value, so other usage bits on
                    ' the same extension do not affect the test.
                    If (keyUsage And X509KeyUsageFlags.NonRepudiation) = X509KeyUsageFlags.NonRepudiation Then
                        score += 25
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
        Return score
    End Function


    ''' <summary>
    ''' The "all certificates" type matches every certificate, and any type not listed in the Select
    ''' also returns True, so only the four named types can reject one.
    ''' </summary>
    Private Function MatchIssuerByCertType(c As X509Certificate2, certType As CertUtil.憑證類型) As Boolean
        If certType = CertUtil.憑證類型.所有憑證因為沒有指定憑證類型 Then Return True

        ' Spaces are removed from the issuer DN before the substring tests, so an issuer written
        ' with spaces inside the CA name still matches.
        Dim issuer = c.Issuer.Replace(" ", "")

        Select Case certType
            Case CertUtil.憑證類型.政府憑證
                ' The test CA name puts extra characters inside the production name, so it does
                ' not contain the first string and needs its own check.
                Return issuer.Contains("政府憑證管理中心") OrElse issuer.Contains("(測試用)政府測試憑證管理中心")
            Case CertUtil.憑證類型.自然人憑證
                Return issuer.Contains("內政部憑證管理中心")
            Case CertUtil.憑證類型.工商憑證
                Return issuer.Contains("工商憑證管理中心")
            Case CertUtil.憑證類型.檔案交換憑證
                Return issuer.Contains("組織及團體憑證管理中心")
            Case Else

        End Select
        Return True
    End Function

    ''' <summary>
    ''' Needs a private key. The first KeyUsage extension alone decides: True if it has
    ''' DigitalSignature or NonRepudiation, otherwise False. The Enhanced Key Usage list is
    ''' consulted only when there is no KeyUsage. Example: KeyUsage with only KeyEncipherment
    ''' returns False even if the EKU lists a signing purpose.
    ''' </summary>
    Private Function IsSigningCert(cert As X509Certificate2) As Boolean
        If Not cert.HasPrivateKey Then Return False

        Dim keyUsageFound As Boolean = False
        Dim isNonRepudiation As Boolean = False

        ' 檢查是否有 KeyUsage (2.5.29.15) 擴充內容
        For Each ext In cert.Extensions
            If TypeOf ext Is X509KeyUsageExtension Then
                keyUsageFound = True
                Dim usage = CType(ext, X509KeyUsageExtension).KeyUsages

                ' 必須有 DigitalSignature 或 NonRepudiation
                If (usage And X509KeyUsageFlags.DigitalSignature) = X509KeyUsageFlags.DigitalSignature OrElse
                   (usage And X509KeyUsageFlags.NonRepudiation) = X509KeyUsageFlags.NonRepudiation Then
                    isNonRepudiation = True
                Else
                    ' Rejects outright instead of falling through to the EKU test below.
                    Return False ' 有 KeyUsage 但不是用於簽章
                End If
                ' Only the first KeyUsage extension is examined.
                Exit For
            End If
        Next

        If keyUsageFound Then
            Return isNonRepudiation
        End If

        ' 如果讀不到 KeyUsage，就以 Enhanced Key Usage 判斷
        Dim ekuExt As X509EnhancedKeyUsageExtension = Nothing
        For Each ext In cert.Extensions
            If TypeOf ext Is X509EnhancedKeyUsageExtension Then
                ekuExt = CType(ext, X509EnhancedKeyUsageExtension)
                Exit For
            End If
        Next

        ' A certificate with a private key but neither extension is accepted.
        If ekuExt Is Nothing Then
            ' 預設為可簽章（為保守起見）
            Return True
        End If

        ' 若包含簽章相關用途則視為可簽
        Dim allowedSigningPurposes = {
            "1.3.6.1.5.5.7.3.2", ' Client Authentication
            "1.3.6.1.5.5.7.3.3", ' Code Signing
            "1.3.6.1.5.5.7.3.4", ' Email Protection
            "1.3.6.1.4.1.311.10.3.12" ' Document Signing
        }
        ' Any single listed OID is enough; OID values are compared as exact strings.
        For Each oid In ekuExt.EnhancedKeyUsages
            If allowedSigningPurposes.Contains(oid.Value) Then
                Return True
            End If
        Next

        Return False
    End Function

#Region "驗證電子封裝檔"

    ''' <summary>
    ''' Sets the path box from a file dialog or a folder dialog depending on which radio button is
    ''' checked; if neither is checked, nothing happens.
    ''' </summary>
    Private Sub btnOpenXMLFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenCheckXMLFile.Click
        If rbtOpenFile.Checked Then
            oFileBrowser.Filter = "電子封裝檔(*.XML)|*.XML|線上簽核檔(*.SI)|*.SI"
            If oFileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtCheckXMLPath.Text = oFileBrowser.FileName
            End If
        ElseIf rbtOpenDirectory.Checked Then
            If oFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtCheckXMLPath.Text = oFolderBrowser.SelectedPath
            End If
        End If
    End Sub

    Private Sub btnCheckXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckXML.Click
        Dim result As DialogResult
        Dim hashName = "SHA1"
        Dim whitelistPath = System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CAWhiteList.xml"
        Dim hashPath = System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CA_Hash.txt"

        ' ✅ Step 0: 先檢查白名單文件是否存在
        If Not System.IO.File.Exists(whitelistPath) Or Not System.IO.File.Exists(hashPath) Then
            ' When either file is missing the user is only asked; on Yes both standard copies from
            ' lib overwrite Datas, and on No checking continues without restoring.
            If MessageBox.Show("憑證CA信任白名單已被異動，請問是否要回復標準版白名單？", "問題", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                My.Computer.FileSystem.CopyFile(System.AppDomain.CurrentDomain.BaseDirectory + "\lib\CAWhiteList.xml", System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CAWhiteList.xml", True)
                My.Computer.FileSystem.CopyFile(System.AppDomain.CurrentDomain.BaseDirectory + "\lib\CA_Hash.txt", System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CA_Hash.txt", True)
            End If
        Else
            ' === ✅ Step 1: 比對 Hash 檢查白名單是否有被異動
            Dim hash = My.Computer.FileSystem.ReadAllText(System.AppDomain.CurrentDomain.BaseDirectory +
                                                          "\Datas\CA_Hash.txt")
            ' The digest is built as two uppercase hex characters per byte (SHA1 gives 20 bytes,
            ' so 40 characters) and compared by exact string equality with the whole text of
            ' CA_Hash.txt, which is the format btnRenewCA_Click writes.
            Dim oHashAlgorithm As HashAlgorithm = HashAlgorithm.Create(hashName)
            Using oHashAlgorithm
                Using objFileStream As Stream = New FileStream(whitelistPath, FileMode.Open, FileAccess.Read)
                    Dim oArrayBytes() As Byte = oHashAlgorithm.ComputeHash(objFileStream)
                    ' The capacity is only an initial size; the builder grows to twice the byte
                    ' count.
                    Dim oStringBuilder As New StringBuilder(oArrayBytes.Length)
                    For Each b As Byte In oArrayBytes
                        oStringBuilder.AppendFormat("{0:X2}", b)
                    Next
                    If hash = oStringBuilder.ToString Then
                        ' Hash 相符，不需回復
                    Else
                        result = MessageBox.Show("憑證CA信任白名單已被異動，請問是否要回復標準版白名單？", "問題", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    End If
                End Using
            End Using
            ' result keeps its default, which is not Yes, when the hashes matched, so the restore
            ' copy runs only after the user answers Yes.
            If result = DialogResult.Yes Then
                My.Computer.FileSystem.CopyFile(System.AppDomain.CurrentDomain.BaseDirectory + "\lib\CAWhiteList.xml", System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CAWhiteList.xml", True)
                My.Computer.FileSystem.CopyFile(System.AppDomain.CurrentDomain.BaseDirectory + "\lib\CA_Hash.txt", System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CA_Hash.txt", True)
            End If
        End If


        ' Clears the previous file-name comparison result before the new check.
        panelFileNameErr.Controls.Clear()
        If (rbtOpenFile.Checked And txtCheckXMLPath.Text.Length <> 0) Then
            _XMLFileCollection.Clear()
            treeViewFiles.Nodes.Clear()
            ' checkFile also clears the tree and collection, but only when there are no
            ' command-line arguments.
            Me.checkFile(txtCheckXMLPath.Text)
            '如果是檔案的話，就產生媒體與結構組件所組成的檔名是否與元資料的內容相同
            If txtCheckXMLPath.Text.ToLower.Contains("metadata") Then
                ' Runs only when the path contains "metadata" in any letter case. This XMLFile is
                ' built with OCSP and signature checks off, and is used only for the log and the
                ' file-name comparison display.
                Dim x As Entity.XMLFile = New Entity.XMLFile(txtCheckXMLPath.Text, False, False, "")
                writeLog("", x)
                showFileNameResult(x)
            End If
        ElseIf (rbtOpenDirectory.Checked And txtCheckXMLPath.Text.Length <> 0) Then
            _XMLFileCollection.Clear()
            treeViewFiles.Nodes.Clear()
            ' Shows the progress panel and counter that checkDirectory updates, and keeps focus
            ' pinned on the message label while the walk runs.
            panelMessage.Visible = True
            lblCount.Text = "0"
            lblCount.Visible = True
            lblCountLabel.Visible = True
            AddHandler labelMessage1.LostFocus, AddressOf Me.labelMessage_LostFocus
            Try
            buttonBreak.Visible = True
            ' A fresh table per run means keys from an earlier run cannot collide, since
            ' Hashtable.Add throws on a duplicate key.
            XMLFile.mediaEnveFiles = New Hashtable
            _break = False
            ' checkMediaXML sets _break once it finds an envelope, so _break is reset here;
            ' otherwise checkDirectory would stop after its first file.
            Me.checkMediaXML(txtCheckXMLPath.Text) '檢查加密檔案
            _break = False
            If XMLFile.mediaEnveFiles.Count > 0 Then
                MessageBox.Show("可至工具箱進行解密後執行檢測")
            End If
            Me.checkDirectory(txtCheckXMLPath.Text, treeViewFiles.Nodes)
            Finally
            ' Runs even when a walk throws, so the flag, the focus handler and the progress
            ' controls are always restored.
            _break = False
            RemoveHandler labelMessage1.LostFocus, AddressOf Me.labelMessage_LostFocus
            panelMessage.Visible = False
            lblCount.Visible = False
            lblCountLabel.Visible = False
            End Try
            ' Walks down the first child at each level so the deepest first node ends up selected
            ' and shown.
            If treeViewFiles.Nodes.Count > 0 Then
                Dim nextNode As System.Windows.Forms.TreeNode = treeViewFiles.Nodes(0)
                While (nextNode.Nodes.Count > 0)
                    nextNode = nextNode.Nodes(0)
                End While
                treeViewFiles.SelectedNode = nextNode
            End If
            Dim dir As New System.IO.DirectoryInfo(txtCheckXMLPath.Text)
            ' Searches every subdirectory for MetaData.xml and uses only the first match the
            ' search returns.
            Dim metaXML() As FileInfo = dir.GetFiles("MetaData.xml", SearchOption.AllDirectories)
            If metaXML.Count <> 0 Then
                Dim x As Entity.XMLFile = New Entity.XMLFile(metaXML(0).FullName, False, False, "")
                writeLog("", x)
                showFileNameResult(x)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Util.是否為封裝檔 classifies the file. Any known envelope type becomes an XMLFile with the OCSP
    ''' and signature options taken from the radio buttons. The file is then logged, kept in
    ''' _XMLFileCollection, and its tree node is added and selected. Unknown formats only raise a
    ''' warning.
    ''' </summary>
    Private Sub checkFile(ByVal pfileName As String)
        ' When the program was started with command-line arguments, the existing tree and
        ' collection are kept rather than cleared.
        If My.Application.CommandLineArgs.Count = 0 Then
            treeViewFiles.Nodes.Clear()
            _XMLFileCollection.Clear()
        End If
        Dim fileType As Entity.封裝檔類型 = Util.是否為封裝檔(pfileName)
        If fileType <> Entity.封裝檔類型.非封裝檔未知的檔案格式 Then
            Dim y As Entity.XMLFile = New Entity.XMLFile(pfileName, rbtOCSP_True.Checked, rbtCheckSignature_True.Checked, "")
            writeLog("", y)
            _XMLFileCollection.Add(y)
            treeViewFiles.Nodes.Add(y.xMLFileTreeNode)
            treeViewFiles.SelectedNode = y.xMLFileTreeNode
        Else
            ShowWarnMsg("所瀏覽的檔案並非封裝檔!")
        End If
    End Sub

    ''' <summary>
    ''' Scans the .xml files of a directory for media description files whose root has a direct
    ''' 受移轉機關金鑰信封 child. Each Reference URI of such a file is keyed into XMLFile.mediaEnveFiles
    ''' against that envelope node, and _break is then set, which ends this loop and the recursion
    ''' in every caller. The remaining directories are not scanned after that.
    ''' </summary>
    Private Function checkMediaXML(ByVal path As String) As Boolean
        Dim isFileChecked As Boolean = False
        Dim dir As New System.IO.DirectoryInfo(path)
        Dim files() As FileInfo = dir.GetFiles("*.xml")
        For j As Integer = 0 To files.Length - 1
            If Util.是否為封裝檔(files(j).FullName) = Entity.封裝檔類型.媒體描述檔 Then
                '可能加密電子封裝檔，可以透過媒體描述檔解析存放位置，改變check動作
                Try
                    Dim xmlDoc As New XmlDocument()
                    ' Without a resolver, Load does not fetch external DTDs or entities named in
                    ' the file.
                    xmlDoc.XmlResolver = Nothing
                    xmlDoc.Load(files(j).FullName)
                    ' Searched relative to the document element, so only a direct child of the
                    ' root counts.
                    Dim node = xmlDoc.DocumentElement.SelectSingleNode("受移轉機關金鑰信封")
                    If Not node Is Nothing Then
                        Dim nodes As XmlNodeList = xmlDoc.SelectNodes("//Reference")
                        For i As Integer = 0 To nodes.Count - 1
                            Dim filePath As String = CheckTransferEnvelope.RelativePathTo(dir.FullName, nodes(i).Attributes("URI").Value)
                            ' The key is the path CheckTransferEnvelope.RelativePathTo builds from
                            ' the directory and the URI. A duplicate key throws, and the exception
                            ' is swallowed below, so the rest of that file's references are
                            ' skipped and _break stays unset for it.
                            XMLFile.mediaEnveFiles.Add(filePath, node)
                        Next
                        _break = True
                    End If
                Catch ex As Exception
                End Try
            End If
            If _break Then
                Exit For
            Else
                isFileChecked = True
            End If
        Next

        ' Recurses into every subdirectory until some level sets _break.
        Dim childDirs() As DirectoryInfo = dir.GetDirectories()
        For j As Integer = 0 To childDirs.Length - 1
            If Not isFileChecked Then
                isFileChecked = checkMediaXML(childDirs(j).FullName)
            Else
                checkMediaXML(childDirs(j).FullName)
            End If
            If _break Then
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Adds a directory node, then classifies every .xml file followed by every .si file and adds a
    ''' child node for each envelope file, then recurses into subdirectories. The node is removed
    ''' again unless this directory or a descendant held an envelope file; otherwise it is expanded.
    ''' Returns that result, so a parent with no files of its own keeps its node when a child
    ''' directory returns True.
    ''' </summary>
    Private Function checkDirectory(ByVal path As String, ByVal tc As TreeNodeCollection) As Boolean
        labelMessage1.Text = "處理目錄" + path
        panelMessage.Update()
        Dim hasPack As Boolean = False
        Dim dTreeNode As DirTreeNode = New DirTreeNode(path, 2, 2)
        tc.Add(dTreeNode)
        Dim dir As New System.IO.DirectoryInfo(path)
        Dim files() As FileInfo = dir.GetFiles("*.xml")
        Dim siFiles() As FileInfo = dir.GetFiles("*.si")
        ' Sized to hold both lists; when both are empty the bound is -1, which gives an empty
        ' array and the loop does not run.
        Dim allFiles(files.Length + siFiles.Length - 1) As FileInfo
        ' 將 files 的內容複製到 allFiles
        Array.ConstrainedCopy(files, 0, allFiles, 0, files.Length)
        ' 將 siFiles 的內容複製到 allFiles 的後面
        Array.ConstrainedCopy(siFiles, 0, allFiles, files.Length, siFiles.Length)
        For j As Integer = 0 To allFiles.Length - 1
            ' Lets the form repaint and handle input during a long walk, so a click can be
            ' processed between files.
            Windows.Forms.Application.DoEvents()
            Try
                ' The running count lives only in the label text; a value that fails to parse is
                ' ignored and the count is not advanced.
                If Not (lblCount.Text.Equals(String.Empty)) Then
                    Dim intRowCount As Integer = Integer.Parse(lblCount.Text)
                    lblCount.Text = (intRowCount + 1).ToString
                End If
            Catch ex As Exception

            End Try
            labelMessage1.Text = String.Format("處理檔案{0}", allFiles(j).FullName)
            labelMessage2.Text = ""
            panelMessage.Update()
            Dim fileType As Entity.封裝檔類型 = Util.是否為封裝檔(allFiles(j).FullName)
            If fileType <> Entity.封裝檔類型.非封裝檔未知的檔案格式 Then
                Dim y As Entity.XMLFile = New Entity.XMLFile(allFiles(j).FullName, rbtOCSP_True.Checked, rbtCheckSignature_True.Checked, "")
                writeLog("", y)
                _XMLFileCollection.Add(y)
                ' The OCSP notice appears only when OCSP checking is on and at least one
                ' certificate of the file needs it.
                If (Not y.憑證陣列 Is Nothing) AndAlso (rbtOCSP_True.Checked) Then
                    For i As Integer = 0 To y.憑證陣列.Length - 1
                        If y.憑證陣列(i).需作OCSP檢查 Then
                            labelMessage2.Text = "OCSP檢查憑證狀態,這可能需要幾秒鐘"
                            Exit For
                        End If
                    Next
                End If
                dTreeNode.Nodes.Add(y.xMLFileTreeNode)
                hasPack = True
            End If
            ' Checked after each file, so a stop request takes effect before the next file is
            ' processed.
            If _break Then
                Exit For
            End If
        Next
        Dim dirs() As DirectoryInfo = dir.GetDirectories()
        For j As Integer = 0 To dirs.Length - 1
            If Not hasPack Then
                hasPack = checkDirectory(dirs(j).FullName, dTreeNode.Nodes)
            Else
                checkDirectory(dirs(j).FullName, dTreeNode.Nodes)
            End If
            If _break Then
                Exit For
            End If
        Next
        ' Removing the empty node keeps directories without envelope files out of the tree.
        If Not hasPack Then
            tc.Remove(dTreeNode)
        Else
            dTreeNode.Toggle()
        End If
        treeViewFiles.Update()
        Return hasPack
    End Function

    Private Sub selectLine(ByVal rtb As RichTextBox, ByVal line As Integer)
        Dim ci As Integer = 0
        For i As Integer = 0 To line - 2
            If i >= rtb.Lines.Length Then
                Exit For
            Else
                ci += rtb.Lines(i).Length + 1
            End If
        Next
        rtb.Focus()
        If line <> 0 Then
            rtb.Select(ci, rtb.Lines(line - 1).Length)
            rtb.SelectionColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Sends focus back to the label, so input during a walk cannot move focus to other controls.
    ''' </summary>
    Private Sub labelMessage_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        labelMessage1.Focus()
    End Sub

    Private Sub btnDTDPathSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDTDPathSetting.Click
        If (oFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK) Then
            txtDTDPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub btnJAVAPathSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJAVAPathSetting.Click
        ' Limits the dialog to .exe files.
        oOpenFile.Filter = "Excel (*.Exe)|*.exe"
        If (oOpenFile.ShowDialog = Windows.Forms.DialogResult.OK) Then
            txtJAVAPath.Text = oOpenFile.FileName
        End If
    End Sub

    Private Sub btnCAPathSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCAPathSetting.Click
        ' Limits the dialog to .xml files.
        oOpenFile.Filter = "Excel (*.Xml)|*.xml"
        If (oOpenFile.ShowDialog = Windows.Forms.DialogResult.OK) Then
            txtCAPath.Text = oOpenFile.FileName
        End If
    End Sub

    ''' <summary>
    ''' Accepts only an existing file named CAWhiteList.xml (in any letter case). It hashes that
    ''' file, copies it over the working whitelist and writes its uppercase hex SHA1 digest to
    ''' CA_Hash.txt without a newline, so the next check click finds the whitelist unchanged.
    ''' </summary>
    Private Sub btnRenewCA_Click(sender As Object, e As EventArgs) Handles btnRenewCA.Click
        Dim CAXML As String = txtCAPath.Text
        Dim filename As String = System.IO.Path.GetFileName(CAXML).ToUpper()
        If txtCAPath.Text = "" Then
            ShowWarnMsg("路徑不可為空白")
            Return
        End If
        If Not System.IO.File.Exists(txtCAPath.Text) Then
            ShowWarnMsg("檔案不存在")
            Return
        End If
        If filename <> "CAWHITELIST.XML" Then
            ShowWarnMsg("標準白名單檔名錯誤，無法更新")
            Return
        End If
        Dim oHashAlgorithm As HashAlgorithm = HashAlgorithm.Create("SHA1")
        Using oHashAlgorithm
            ' The file is shared for reading, so the copy below can read it while the hash stream
            ' is still open.
            Using objFileStream As Stream = New FileStream(CAXML, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim oArrayBytes() As Byte = oHashAlgorithm.ComputeHash(objFileStream)
                Dim oStringBuilder As New StringBuilder(oArrayBytes.Length)

                For Each b As Byte In oArrayBytes
                    oStringBuilder.AppendFormat("{0:X2}", b)
                Next
                My.Computer.FileSystem.CopyFile(txtCAPath.Text, System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CAWhiteList.xml", True)
                My.Computer.FileSystem.WriteAllText(System.AppDomain.CurrentDomain.BaseDirectory + "\Datas\CA_Hash.txt", oStringBuilder.ToString(), False)
            End Using
        End Using
        ShowWarnMsg("更新成功")
    End Sub

    Private Sub btnMediaPathSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMediaPathSetting.Click
        If (oOpenFile.ShowDialog = Windows.Forms.DialogResult.OK) Then
            txtMediaPath.Text = oOpenFile.FileName
        End If
    End Sub

    Private Sub btnDecPathSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecPathSetting.Click
        If (oFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK) Then
            txtDecPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reads the wrapped symmetric key and the transfer certificate from the media description
    ''' file. It needs a local certificate that matches the transfer certificate and can decrypt. It
    ''' then decrypts the referenced top-level files, copies the other top-level files, and decrypts
    ''' every file in subdirectories, keeping relative paths. Example: media file
    ''' C:\in\Box\media.xml with output D:\out sends C:\in\Box\sub\a.pdf to D:\out\Box\sub\a.pdf.
    ''' </summary>
    Private Sub btnDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDec.Click
        _break = False
        If (txtMediaPath.Text = "" Or txtDecPath.Text = "") Then
            ShowWarnMsg("路徑不可為空白")
            Return
        End If

        Dim filePath = txtMediaPath.Text
        Dim decPath = txtDecPath.Text

        '====== 1. 載入 XML ======
        Dim doc As New XmlDocument()
        ' Without a resolver, Load does not fetch external DTDs or entities.
        doc.XmlResolver = Nothing
        Dim cert As X509Certificate2 = Nothing
        Dim transferCert As X509Certificate2 = Nothing

        Try
            ' A missing or malformed media file throws here and is reported by the general Catch.
            doc.Load(filePath)
            ' The // queries search the whole document and take the first match. A missing node
            ' leaves Nothing, and the dereference that follows throws into the general Catch.
            Dim encryptedNode = doc.DocumentElement.SelectSingleNode("//CipherValue")
            Dim certNode = doc.DocumentElement.SelectSingleNode("//EncryptedKey/KeyInfo/X509Data/X509Certificate")
            Dim encryptedSymmetricKey = Convert.FromBase64String(encryptedNode.InnerText)  ' 密文金鑰 (Base64)
            ' === 5. 載入媒體所使用憑證 ===
            ' ——————來源 XML 包含媒體所使用憑證，我們要先取得它 —————
            transferCert = New X509Certificate2(Convert.FromBase64String(certNode.InnerText))  '移轉憑證
            cert = FindMatchingCertificate(transferCert)
            ' An early Return still runs Finally; removing a handler that was never added has no
            ' effect.
            If cert Is Nothing Then
                ShowWarnMsg("解密失敗，找不到對應私鑰憑證")
                Return
            End If

            ' === 2. 檢查私鑰能力 ===
            If Not CanDecrypt(cert) Then
                ShowWarnMsg("所選憑證不具備解密功能，請確認憑證用途設定")
                Return
            End If

            ' === 3. 解密對稱金鑰 ===
            Dim symmetricKey As Byte() = DecryptSymmetricKey(cert, encryptedSymmetricKey)
            If symmetricKey Is Nothing Then
                ShowWarnMsg("解密對稱金鑰失敗，請檢查憑證或PIN碼")
                Return
            End If
            '開啟處理Panel
            panelMessage1.Visible = True
            lblCount1.Text = "0"
            lblCount1.Visible = True
            lblCountLabel1.Visible = True
            AddHandler labelMessage11.LostFocus, AddressOf Me.labelMessage_LostFocus

            Dim fi As New FileInfo(filePath)
            Dim sourceDir = fi.DirectoryName
            Dim sourceDirName = Path.GetFileName(sourceDir)

            labelMessage11.Text = "處理目錄 " + sourceDir
            buttonBreak1.Visible = True
            panelMessage1.Update()
            Dim i = 0


            ' ====== 1. 取得媒體描述檔第一層檔案 ======
            Dim firstLevelFiles = My.Computer.FileSystem.GetFiles(sourceDir,
                                FileIO.SearchOption.SearchTopLevelOnly)
            ' ====== 2. 取得媒體描述檔中所描述的明檔 ======
            Dim secure_aid_files As New ArrayList
            ' Full names are built so they compare equal to the strings GetFiles returns, because
            ' ArrayList.Contains uses exact, case-sensitive string matching.
            For Each refNode As XmlNode In doc.DocumentElement.SelectNodes("//Reference")
                Dim origin As New FileInfo(Path.Combine(sourceDir, refNode.Attributes("URI").Value))
                secure_aid_files.Add(origin.FullName)
            Next

            ' ====== 3. 處理第一層檔案 ======
            For Each file_path In firstLevelFiles
                Windows.Forms.Application.DoEvents()

                ' Only top-level files named by a Reference are decrypted; the media description
                ' file and any other top-level files are copied as they are, overwriting existing
                ' targets.
                If secure_aid_files.Contains(file_path) Then

                    Dim sourceFile As New FileInfo(file_path)
                    Dim targetFile As String = Path.Combine(decPath, sourceDirName, sourceFile.Name)
                    My.Computer.FileSystem.CreateDirectory(Path.GetDirectoryName(targetFile))
                    DecryptFile(sourceFile.FullName, targetFile, symmetricKey)
                    i += 1
                    lblCount1.Text = i.ToString()
                    labelMessage11.Text = "處理檔案 " + sourceFile.FullName
                    panelMessage1.Update()
                Else
                    Dim sourceFile As New FileInfo(file_path)
                    My.Computer.FileSystem.CopyFile(file_path, Path.Combine(decPath, sourceDirName, sourceFile.Name), True)
                End If

                If _break = True Then
                    Exit For
                End If
            Next

            ' ====== 4. 處理子目錄 ======
            Dim allFiles = My.Computer.FileSystem.GetFiles(sourceDir,
                                FileIO.SearchOption.SearchAllSubDirectories)

            ' Every file below a subdirectory is decrypted, whether or not a Reference names it.
            For Each filepath2 In allFiles
                If _break = True Then
                    Exit For
                End If
                If Not firstLevelFiles.Contains(filepath2) Then
                    Windows.Forms.Application.DoEvents()

                    Dim sourceFile As New FileInfo(filepath2)
                    ' Removing the source folder prefix and its leading separator keeps the
                    ' subdirectory structure under decPath\sourceDirName.
                    Dim targetFile As String = Path.Combine(decPath, sourceDirName, sourceFile.FullName.Substring(sourceDir.Length).TrimStart(Path.DirectorySeparatorChar))
                    My.Computer.FileSystem.CreateDirectory(Path.GetDirectoryName(targetFile))
                    DecryptFile(sourceFile.FullName, targetFile, symmetricKey)
                    i += 1
                    lblCount1.Text = i.ToString()
                    labelMessage11.Text = "處理檔案 " + sourceFile.FullName
                    panelMessage1.Update()

                    If _break = True Then
                        Exit For
                    End If
                End If
            Next
            ' No success message appears when the user stopped the run part-way.
            If Not _break Then ShowWarnMsg("解密成功")
        Catch ex As CryptographicException
            ShowWarnMsg("解密失敗（密碼學錯誤）：" & ex.Message & "。可能是PIN碼錯誤或憑證問題。")
        Catch ex As Exception
            ShowWarnMsg("解密失敗：" & ex.Message)
        Finally
            RemoveHandler labelMessage11.LostFocus, AddressOf Me.labelMessage_LostFocus
            panelMessage1.Visible = False
            lblCount1.Visible = False
            lblCountLabel1.Visible = False
        End Try


    End Sub


#End Region

End Class
