' Checks archive metadata XML for blank required fields, reads a comma-separated mapping file,
' refreshes DTD copies in checked folders and picks a signing certificate for the current user.
' checkRequestRowValues loads a rule file from the application folder and returns one message per
' blank field it finds under each 案卷 or 案件, with GetNumberFieldText supplying the number fields
' that identify each record. CheckCardCer collects the user's personal certificates and keeps
' signing certificates with a private key, narrowed to the requested CA when configured. It orders
' them through SortCertificatesByPreference and GetCertificateScore, lets the user confirm or pick
' one, test-signs with it and stores its Base64 encoding in u_strCardCert. Its result is a message
' string, empty on success.
Imports System.IO ' 處理檔案操作
Imports System.Xml ' 處理 XML 文件
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Microsoft.Ink
Imports System.Collections.Specialized
Imports Viewer
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports System.Text
Imports SE153CardCert
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Com.Fennono.DigitalFilesToolKits.Entity.CertUtil

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the list of blank-field messages for xd. type "案卷" walks each 案卷 and then the 案件
    ''' inside it; any other value walks every 案件 in the document. When checkXml.xml is absent
    ''' beside the executable, no check runs and the list comes back empty.
    ''' </summary>
    Private Function checkRequestRowValues(xd As XmlDocument, type As String) As Entity.stringCollection
        Dim lstValues As New Entity.stringCollection()
        Dim xmlPath As String = Application.StartupPath + "\checkXml.xml"
        Dim canNullFielName As New List(Of String)()
        Dim canHaveNullMeta As New List(Of String)()
        If System.IO.File.Exists(xmlPath) Then
            ' With XmlResolver set to Nothing, loading the rule file does not fetch external DTDs
            ' or entities.
            Dim doc As New XmlDocument With {
                .XmlResolver = Nothing
            }
            doc.Load(xmlPath)
            Dim chilNodes As XmlNodeList = doc.DocumentElement.ChildNodes
            Dim tempBoxName As String
            Dim tempFolderName As String
            Dim tempCaseName As String
            Dim tempVolumeNumber As String
            Dim tempObjectNumber As String
            Dim caseCode As String

            ' The rule root needs at least two child elements: the first lists the paths checked
            ' on each 案卷 and the second lists those checked on each 案件. With fewer, the indexer
            ' returns Nothing and the exception escapes this method, because the Try blocks start
            ' later.
            For i As Integer = 0 To chilNodes(0).ChildNodes.Count - 1
                canNullFielName.Add(chilNodes(0).ChildNodes(i).InnerText)
            Next
            For i As Integer = 0 To chilNodes(1).ChildNodes.Count - 1
                canHaveNullMeta.Add(chilNodes(1).ChildNodes(i).InnerText)
            Next

            ' Record codes join the number fields with "=". Messages start with 案卷 or 案件 and that
            ' code, so the user can find the record.
            If type = "案卷" Then
                Dim caseNode As XmlNodeList = xd.SelectNodes("//案卷")
                ' An exception outside the per-field Try blocks ends the whole scan. The messages
                ' collected up to that point are still returned.
                Try
                    For i As Integer = 0 To caseNode.Count - 1
                        ' A 案卷 missing 年度號, 分類號 or 案次號 leaves that part of its code empty.
                        tempBoxName = GetNumberFieldText(caseNode.Item(i), "年度號")
                        tempFolderName = GetNumberFieldText(caseNode.Item(i), "分類號")
                        tempCaseName = GetNumberFieldText(caseNode.Item(i), "案次號")
                        ' Example: 年度號 110, 分類號 0101 and 案次號 3 give "110=0101=3", so a blank 題名 is
                        ' reported as "案卷(110=0101=3) 題名".
                        caseCode = tempBoxName + "=" + tempFolderName + "=" + tempCaseName
                        For j As Integer = 0 To canNullFielName.Count - 1
                            ' 執行 Xpath，在密等注意前後的空白，命名可以跑回圈改
                            Dim c As XmlNode = caseNode.Item(i).SelectSingleNode(".//" + canNullFielName(j))
                            Try
                                '不能為空的欄位就直接跳過，都不用處理
                                If c.Name = "密等" Then
                                    If c.Attributes.Count = 0 Then
                                        lstValues.Add("案卷(" + caseCode + ") " + c.Name + "的「代碼」屬性")
                                    Else
                                        '如果有屬性值，則檢查是否為空值
                                        If c.Attributes(0).Value = "" Or c.Attributes(0).Value = " " Then
                                            lstValues.Add("案卷(" + caseCode + ") " + c.Name + "的「代碼」值")
                                        End If
                                    End If
                                Else
                                    ' Attributes are not child nodes, so an element with no
                                    ' children has an empty InnerText. Reaching this branch
                                    ' therefore always reports the field.
                                    If c.ChildNodes.Count = 0 Then '如果有沒有子節點，則檢查當前節點是否為空值
                                        Dim t As String = c.InnerText
                                        If t = "" Or t = " " Then
                                            lstValues.Add("案卷(" + caseCode + ") " + c.Name)
                                        End If
                                    Else '如果有子節點，則檢查子節點是否為空值
                                        ' Each child is judged by its own InnerText and reported
                                        ' under its node name. An element holding plain text has a
                                        ' single text child, so that text is what gets judged.
                                        For k As Integer = 0 To c.ChildNodes.Count - 1
                                            Dim t As String = c.ChildNodes(k).InnerText
                                            If t = "" Or t = " " Then
                                                lstValues.Add("案卷(" + caseCode + ") " + c.Name + "(" + c.ChildNodes(k).Name + ")")
                                            End If
                                        Next
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        Next

                        ' The union returns each matching node once, in document order. A 案件
                        ' nested inside a 案件資訊 is checked separately from its parent.
                        Dim reqNodeList As XmlNodeList = caseNode.Item(i).SelectNodes(".//案件資訊 | .//案件")
                        For j As Integer = 0 To reqNodeList.Count - 1
                            ' The first three numbers come from the enclosing 案卷. A missing 卷次號 or
                            ' 目次號 leaves that part of the code empty.
                            tempVolumeNumber = GetNumberFieldText(reqNodeList.Item(j), "卷次號")
                            tempObjectNumber = GetNumberFieldText(reqNodeList.Item(j), "目次號")
                            caseCode = tempBoxName + "=" + tempFolderName + "=" + tempCaseName + "=" + tempVolumeNumber + "=" + tempObjectNumber
                            For k As Integer = 0 To canHaveNullMeta.Count - 1
                                ' 執行 Xpath，在密等注意前後的空白，命名可以跑回圈改
                                Dim c As XmlNode = reqNodeList.Item(j).SelectSingleNode(".//" + canHaveNullMeta(k))
                                Try
                                    ' InnerText is read before the name test, so a rule entry that
                                    ' matches nothing throws here and is skipped by the Catch.
                                    Dim t As String = c.InnerText
                                    If c.Name = "密等" Then
                                        If c.Attributes.Count = 0 Then
                                            lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」屬性")
                                        Else
                                            '如果有屬性，則檢查是否為空值
                                            If c.Attributes(0).Value = "" Or c.Attributes(0).Value = " " Then
                                                lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」值")
                                            End If
                                        End If
                                    ElseIf c.Name = "檔案類別" Then
                                        '先檢查屬性，檔案類別節點底下還有三個props子節點
                                        If c.Attributes.Count = 0 Then
                                            lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」屬性")
                                        Else
                                            '如果有屬性，則檢查是否為空值
                                            If c.Attributes(0).Value = "" Or c.Attributes(0).Value = " " Then
                                                lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」值")
                                            End If
                                        End If
                                    Else
                                        '檢查值是否為空
                                        If t = "" Or t = " " Then
                                            lstValues.Add("案件(" + caseCode + ") " + c.Name)
                                        Else
                                            ' 檢查是否有 /，並將結果加入列表中
                                            If t.IndexOfAny("/".ToCharArray()) >= 0 Then
                                                lstValues.Add("案件(" + caseCode + ") " + c.Name)
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                        Next
                    Next '案件迴圈
                Catch ex As Exception
                End Try
            Else
                ' Each 案件 takes all five numbers from its own descendants, so its code does not
                ' depend on any enclosing element.
                Try
                    ' Each 案件 holds all five numbers itself. A missing one leaves that part of
                    ' its code empty.
                    Dim caseNode As XmlNodeList = xd.SelectNodes("//案件")
                    For i As Integer = 0 To caseNode.Count - 1
                        tempBoxName = GetNumberFieldText(caseNode.Item(i), "年度號")
                        tempFolderName = GetNumberFieldText(caseNode.Item(i), "分類號")
                        tempCaseName = GetNumberFieldText(caseNode.Item(i), "案次號")
                        tempVolumeNumber = GetNumberFieldText(caseNode.Item(i), "卷次號")
                        tempObjectNumber = GetNumberFieldText(caseNode.Item(i), "目次號")
                        caseCode = tempBoxName + "=" + tempFolderName + "=" + tempCaseName + "=" + tempVolumeNumber + "=" + tempObjectNumber
                        For k As Integer = 0 To canHaveNullMeta.Count - 1
                            ' 執行 Xpath，在密等注意前後的空白，命名可以跑回圈改
                            Dim c As XmlNode = caseNode.Item(i).SelectSingleNode(".//" + canHaveNullMeta(k))
                            Try
                                Dim t As String = c.InnerText
                                If c.Name = "密等" Then
                                    If c.Attributes.Count = 0 Then
                                        lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」屬性")
                                    Else
                                        '如果有屬性，則檢查是否為空值
                                        If c.Attributes(0).Value = "" Or c.Attributes(0).Value = " " Then
                                            lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」值")
                                        End If
                                    End If
                                ElseIf c.Name = "檔案類別" Then
                                    '先檢查屬性，檔案類別節點底下還有三個props子節點
                                    If c.Attributes.Count = 0 Then
                                        lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」屬性")
                                    Else
                                        '如果有屬性，則檢查是否為空值
                                        If c.Attributes(0).Value = "" Or c.Attributes(0).Value = " " Then
                                            lstValues.Add("案件(" + caseCode + ") " + c.Name + "的「代碼」值")
                                        End If
                                    End If
                                Else
                                    '檢查值是否為空
                                    If t = "" Or t = " " Then
                                        lstValues.Add("案件(" + caseCode + ") " + c.Name)
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
        ' Messages come in scan order and may repeat, for example when two rule entries resolve to
        ' the same node.
        Return lstValues
    End Function

    ''' <summary>
    ''' Returns the InnerText of the first descendant called name in document order, or "" when
    ''' there is none. InnerText joins all nested text. Because the search covers all descendants, a
    ''' node without its own field picks up the first one inside any nested element.
    ''' </summary>
    Private Function GetNumberFieldText(parent As XmlNode, name As String) As String
        Dim n As XmlNode = parent.SelectSingleNode(".//" + name)
        If n Is Nothing Then Return ""
        Return n.InnerText
    End Function

    ''' <summary>
    ''' Builds a table from the first column to the second column of a comma-separated text file.
    ''' Example: header "a,b,c" sets three columns, then "R1,X,Y" stores R1→X, while "R2,X" is
    ''' logged and skipped. A missing or empty file yields an empty table.
    ''' </summary>
    Private Function MappingRuleParsing(argFilePath As String) As HybridDictionary
        Dim lstData As New HybridDictionary()
        ' 讀取 TXT 檔案內容
        If File.Exists(argFilePath) Then
            ' Encoding.Default reads the file in the system's ANSI code page, so files saved in
            ' another encoding may decode wrongly.
            Using reader As New StreamReader(argFilePath, System.Text.Encoding.Default)

                ' 逐行讀取
                Dim firstLine As String = reader.ReadLine()
                If firstLine Is Nothing Then Return lstData
                ' The header only fixes the expected column count and is never stored as data.
                Dim fieldNumber As Integer = firstLine.Split(",").Length '第一行作為參照長度
                While (reader.Peek() >= 0)
                    ' An exception on any line is logged and reading moves on to the next line.
                    ' For example, a one-column header makes data(1) throw for each row.
                    Try
                        Dim data() As String = reader.ReadLine().Split(",")
                        If fieldNumber <> data.Length Then
                            ' The first column is logged only when the line split into more than
                            ' one part.
                            log.AddLog("資料不足，收文號：" & IIf(data.Length > 1, data(0), ""))
                            Continue While
                        End If
                        ' On a duplicate key the first occurrence wins, and later rows with that
                        ' key are dropped without a log entry.
                        If Not lstData.Contains(data(0)) Then
                            lstData.Add(data(0), data(1))
                        End If

                    Catch ex As Exception
                        log.AddLog("讀取對應資料錯誤。")
                    End Try
                End While
            End Using
        End If
        Return lstData
    End Function

    Private Sub btnUserDefinedPath_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUserDefinedPath.Click
        oFileBrowser.Filter = "Text files (*.TXT)|*.TXT"

        ' The text box changes only when the dialog returns OK, so cancelling keeps the previous
        ' path.
        If oFileBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtUserDefinedPath.Text = oFileBrowser.FileName
        End If

    End Sub

    ''' <summary>
    ''' For every row of 附件四檢核完成 with a folder path, copies the four DTD files named in My.Settings
    ''' from the DTDS folder beside the executable into that folder, replacing any earlier copy.
    ''' </summary>
    Private Sub CopyDTDFile(argDS As System.Data.DataSet)
        Dim tableObject As DataTable
        tableObject = argDS.Tables("附件四檢核完成")
        Dim strDigitFileFlderPath As String = ""

        ' One failure stops all remaining files and folders and writes a single log line. Files
        ' already copied stay in place.
        Try
            ' The filter stays on the table's DefaultView after this method returns. Rows whose
            ' path is null do not pass it either.
            tableObject.DefaultView.RowFilter = "DigitFileFlderPath <> ''"
            For i As Integer = 0 To tableObject.DefaultView.Count - 1
                strDigitFileFlderPath = CStr(tableObject.DefaultView.Item(i).Item("DigitFileFlderPath"))
                ' A DTD missing from the source folder is skipped for every row, and any copy
                ' already in the target is left untouched.
                If File.Exists(Application.StartupPath + "\DTDS\" + My.Settings.Att4DTDFile) Then
                    '如果原檔案存在，則先刪除複製的檔案，之後再複製。因為複製的檔案是唯讀檔，沒辦法直接複製並覆蓋
                    If File.Exists(strDigitFileFlderPath & "\" & My.Settings.Att4DTDFile) Then File.SetAttributes(strDigitFileFlderPath & "\" & My.Settings.Att4DTDFile, FileAttributes.Normal)
                    ' File.Delete does not throw when the file is absent, so the first copy into a
                    ' new folder works. Clearing read-only first is needed because deleting a
                    ' read-only file fails.
                    File.Delete(strDigitFileFlderPath & "\" & My.Settings.Att4DTDFile)
                    File.Copy(Application.StartupPath + "\DTDS\" + My.Settings.Att4DTDFile, strDigitFileFlderPath & "\" & My.Settings.Att4DTDFile)
                End If
                If File.Exists(Application.StartupPath + "\DTDS\" + My.Settings.FileBasicTagFile) Then
                    '如果原檔案存在，則先刪除複製的檔案，之後再複製。因為複製的檔案是唯讀檔，沒辦法直接複製並覆蓋
                    If File.Exists(strDigitFileFlderPath & "\" & My.Settings.FileBasicTagFile) Then File.SetAttributes(strDigitFileFlderPath & "\" & My.Settings.FileBasicTagFile, FileAttributes.Normal)
                    File.Delete(strDigitFileFlderPath & "\" & My.Settings.FileBasicTagFile)
                    File.Copy(Application.StartupPath + "\DTDS\" + My.Settings.FileBasicTagFile, strDigitFileFlderPath & "\" & My.Settings.FileBasicTagFile)
                End If
                If File.Exists(Application.StartupPath + "\DTDS\" + My.Settings.FileInternalTagFile) Then
                    '如果原檔案存在，則先刪除複製的檔案，之後再複製。因為複製的檔案是唯讀檔，沒辦法直接複製並覆蓋
                    If File.Exists(strDigitFileFlderPath & "\" & My.Settings.FileInternalTagFile) Then File.SetAttributes(strDigitFileFlderPath & "\" & My.Settings.FileInternalTagFile, FileAttributes.Normal)
                    File.Delete(strDigitFileFlderPath & "\" & My.Settings.FileInternalTagFile)
                    File.Copy(Application.StartupPath + "\DTDS\" + My.Settings.FileInternalTagFile, strDigitFileFlderPath & "\" & My.Settings.FileInternalTagFile)
                End If
                If File.Exists(Application.StartupPath + "\DTDS\" + My.Settings.FileTransferTagFile) Then
                    '如果原檔案存在，則先刪除複製的檔案，之後再複製。因為複製的檔案是唯讀檔，沒辦法直接複製並覆蓋
                    If File.Exists(strDigitFileFlderPath & "\" & My.Settings.FileTransferTagFile) Then File.SetAttributes(strDigitFileFlderPath & "\" & My.Settings.FileTransferTagFile, FileAttributes.Normal)
                    File.Delete(strDigitFileFlderPath & "\" & My.Settings.FileTransferTagFile)
                    File.Copy(Application.StartupPath + "\DTDS\" + My.Settings.FileTransferTagFile, strDigitFileFlderPath & "\" & My.Settings.FileTransferTagFile)
                End If
            Next
        Catch ex As Exception
            log.AddLog("複製電子檔案詮釋資料DTD檔案發生錯誤。")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" after storing the chosen certificate in u_strCardCert, or a user-facing message
    ''' explaining why no certificate can be used. The steps run in this order: gather the store,
    ''' apply the CA filter, apply the signing filter, sort, select, check the choice, test-sign.
    ''' </summary>
    Private Function CheckCardCer(argKeyNumber As KeyNumber, certType As 憑證類型) As String
        Try
            Dim certificates As New List(Of X509Certificate2)

            ' 開啟個人憑證存放區
            Using store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                ' OpenExistingOnly makes the open fail rather than create the store. That
                ' exception reaches the outer Catch, which returns its message.
                store.Open(OpenFlags.OpenExistingOnly)
                For Each cert As X509Certificate2 In store.Certificates
                    certificates.Add(cert)
                Next
            End Using
            ' 依環境設定決定是否檢查憑證中心
            If certType <> 憑證類型.不檢查 AndAlso AppSettings.evnelopCheckCertType Then
                certificates = certificates.Where(Function(c)
                                                      ' 先過濾出指定 CA 的憑證，再判斷私鑰與用途
                                                      Return MatchIssuerByCertType(c, certType)
                                                  End Function).ToList
                ' 如果有指定 CA 類型且沒有憑證符合，回傳錯誤訊息
                If certificates.Count = 0 Then
                    Return "找不到符合指定 CA 類型的憑證。"
                End If
            End If

            ' 過濾出可用於簽章的憑證（具私鑰且 KeyUsage = 數位簽章）
            certificates = certificates.Where(Function(c) c.HasPrivateKey AndAlso IsSigningCert(c)).ToList
            If certificates.Count = 0 Then
                Return "未找到可用於簽章（具私鑰且 KeyUsage 為簽章用途）的憑證。"
            End If

            ' 如果有指定 CA 類型，才將指定類型的憑證排在前面
            Dim sortedCerts As List(Of X509Certificate2) = SortCertificatesByPreference(certificates, certType)

            ' 若只有一張憑證則直接使用；三張以內由系統推薦並確認；更多則讓使用者選擇
            Dim selectedCert As X509Certificate2
            Dim certCollection As New X509Certificate2Collection
            For Each cert As X509Certificate2 In sortedCerts
                certCollection.Add(cert)
            Next

            selectedCert = Nothing

            ' The collection cannot be empty here because of the return at 300. Two or three
            ' certificates get a Yes/No prompt, and answering No opens the same picker used for
            ' four or more.
            If certCollection.Count = 1 Then
                selectedCert = certCollection(0)
            ElseIf certCollection.Count <= 3 Then
                ' 系統自動選擇排序後的第一張憑證，使用者可改為手動選擇
                selectedCert = certCollection(0)
                If System.Windows.Forms.MessageBox.Show(
                    $"系統自動為您選擇最適合的憑證：{vbCrLf}{vbCrLf}" +
                    $"主體：{selectedCert.Subject}{vbCrLf}" +
                    $"簽發日期：{selectedCert.NotBefore:yyyy/MM/dd}{vbCrLf}" +
                    $"到期日期：{selectedCert.NotAfter:yyyy/MM/dd}{vbCrLf}{vbCrLf}" +
                    "是否要使用此憑證？",
                           "自動憑證選擇",
                           System.Windows.Forms.MessageBoxButtons.YesNo,
                           System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    ' 使用系統 UI 讓使用者選擇憑證
                    Dim selectCert = X509Certificate2UI.SelectFromCollection(certCollection,
                                                                             "選擇憑證",
                                                                             "請選擇一個要用來簽章的憑證（第一個為系統推薦）。",
                                                                             X509SelectionFlag.SingleSelection)
                    ' Cancelling the picker returns before u_strCardCert is touched.
                    If selectCert Is Nothing OrElse selectCert.Count = 0 Then
                        Return "您已取消選擇憑證，簽章動作已取消。"
                    End If
                    selectedCert = selectCert(0)
                End If
            Else
                ' 使用系統 UI 讓使用者選擇憑證
                Dim selectCert = X509Certificate2UI.SelectFromCollection(certCollection,
                                                                         "選擇憑證",
                                                                         "請選擇一個要用來簽章的憑證（第一個為系統推薦）。",
                                                                         X509SelectionFlag.SingleSelection)
                If selectCert Is Nothing OrElse selectCert.Count = 0 Then
                    Return "您已取消選擇憑證，簽章動作已取消。"
                End If
                selectedCert = selectCert(0)
            End If

            ' 再次確認所選憑證可用於簽章與擁有私鑰
            If Not selectedCert.HasPrivateKey Then
                Return "所選憑證沒有私鑰，無法用於簽章。請選擇一個含有私鑰的憑證。"
            End If

            If Not IsSigningCert(selectedCert) Then
                Return "所選憑證用途並非簽章（可能是加密或僅用於鑑別），請改選可簽章的憑證。"
            End If

            ' 驗證所選憑證是否符合使用者指定的 CA 憑證類型
            If certType <> 憑證類型.不檢查 AndAlso AppSettings.evnelopCheckCertType Then
                ' Issuer is the full distinguished name with spaces removed, so the names match
                ' anywhere in it, whatever the spacing. Only GCA, MOICA, MOEACA and XCA are
                ' tested; any other requested type passes.
                Dim selectedIssuerCN As String = selectedCert.Issuer.Replace(" ", "")
                If certType = 憑證類型.GCA AndAlso (selectedIssuerCN.Contains("政府憑證管理中心") = False AndAlso selectedIssuerCN.Contains("(測試用)政府測試憑證管理中心") = False) Then
                    Return "請使用GCA憑證"
                ElseIf certType = 憑證類型.MOICA AndAlso selectedIssuerCN.Contains("內政部憑證管理中心") = False Then
                    Return "請使用MOICA憑證"
                ElseIf certType = 憑證類型.MOEACA AndAlso selectedIssuerCN.Contains("工商憑證管理中心") = False Then
                    Return "請使用MOEACA憑證"
                ElseIf certType = 憑證類型.XCA AndAlso selectedIssuerCN.Contains("組織及團體憑證管理中心") = False Then
                    Return "請使用XCA憑證"
                End If
            End If

            ' 測試一次簽章以確認私鑰是否可用（此操作會觸發 PIN 提示若尚未與 CSP 關聯）
            Try
                ' GetRSAPrivateKey returns Nothing for certificates whose key is not RSA. For a
                ' card-held key, this is where the card may ask for its PIN.
                Using rsaKey As RSA = selectedCert.GetRSAPrivateKey()
                    If rsaKey Is Nothing Then
                        Return "無法取得憑證的RSA私鑰。請確認憑證類型與卡片驅動是否正確安裝。"
                    End If

                    ' Only applies when the key comes back as the legacy CSP class; other RSA
                    ' implementations are used as returned.
                    Dim providerRsa As RSACryptoServiceProvider = TryCast(rsaKey, RSACryptoServiceProvider)
                    If providerRsa IsNot Nothing Then
                        providerRsa.PersistKeyInCsp = False
                    End If

                    ' Signs fixed bytes with SHA-256 and PKCS#1 v1.5 padding, then verifies them
                    ' with the certificate's public key, which proves the private key matches the
                    ' certificate. A CryptographicException returns the message at 397; any other
                    ' exception goes to the outer Catch.
                    Dim testData As Byte() = Encoding.UTF8.GetBytes("123")
                    Dim signature As Byte() = rsaKey.SignData(testData, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)

                    Dim publicKey As RSA = selectedCert.GetRSAPublicKey()
                    Dim isValid As Boolean = publicKey.VerifyData(testData, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)

                    If Not isValid Then
                        Return "選擇的憑證無法完成測試簽章驗證。"
                    End If
                End Using
            Catch ex As System.Security.Cryptography.CryptographicException
                Return "簽章失敗：" & ex.Message & "。這通常表示 PIN 碼錯誤或使用者取消操作。"
            End Try

            ' RawData holds the DER bytes of the certificate. This is the only place u_strCardCert
            ' is set, so every failure path leaves its previous value.
            u_strCardCert = Convert.ToBase64String(selectedCert.RawData)
            Return ""

        Catch ex As Exception
            ' This prefix test compares against the exception's localized message text, so it only
            ' matches when that text starts this way.
            If ex.Message.StartsWith("指定的演算法") Then
                Return "指定的演算法無效，1：若作業為Windows XP，請確認是否有安裝 .NET Framework 3.5 SP1。2：請確認HiCOS卡片管理工具是否為最新版本。"
            Else
                Return ex.Message
            End If
        End Try
    End Function

    ''' <summary>
    ''' 依據使用者指定的 CA 憑證類型與智慧卡資訊，將憑證排序，把最適合的憑證排在最前面。
    ''' </summary>
    ''' <param name="candidates">候選憑證清單。</param>
    ''' <param name="certType">使用者指定的 CA 憑證類型（GCA、MOICA、MOEACA、XCA 或 0 表示不限）。</param>
    ''' <returns>排序後的憑證清單（最適合的排在前）。</returns>
    Private Function SortCertificatesByPreference(candidates As List(Of X509Certificate2),
                                                 certType As 憑證類型) As List(Of X509Certificate2)

        ' 排列順序依 GetCertificateScore 的分數，分數高者在前：
        ' 1. 如果有指定憑證類型，優先使用該類型的憑證（+100）
        ' 2. 憑證簽發時間越接近現在分數越高
        ' 3. 到期剩餘天數越多分數越高，已過期扣分
        ' 4. 智慧卡資訊加分
        ' 5. 金鑰長度越長越好

        Dim certScoreList = (From cert In candidates
                             Select Certificate = cert,
                                    Score = GetCertificateScore(cert, certType),
                                    Subject = cert.Subject,
                                    NotBefore = cert.NotBefore,
                                    NotAfter = cert.NotAfter
                             ).OrderByDescending(Function(x) x.Score).ToList

        ' Under a debugger, writes the score and subject of at most the top five; an empty list
        ' writes nothing.
        If Debugger.IsAttached Then
            For I As Integer = 0 To Math.Min(4, certScoreList.Count - 1)
                Dim item = certScoreList(I)
                Debug.WriteLine(item.Score & " " & item.Subject)
            Next
        End If

        ' OrderByDescending is a stable sort, so certificates with equal scores keep their order
        ' from the store.
        Dim sortedList As List(Of X509Certificate2) = (From cert In certScoreList Select cert.Certificate).ToList

        Return sortedList
    End Function

    ''' <summary>
    ''' 計算單張憑證的排序分數；分數越高代表越適合簽章。
    ''' 依據簽發時間、到期剩餘天數與指定 CA 類型給分（指定類型 +100），並加入智慧卡資訊分數。
    ''' 金鑰長度給分（2048 以上 +20，1024 以上 +10）。
    ''' </summary>
    ''' <param name="cert">待評分的憑證。</param>
    ''' <param name="certType">使用者指定的 CA 類型。</param>
    ''' <returns>分數（數值越大越適合）。</returns>
    Private Function GetCertificateScore(cert As X509Certificate2, certType As 憑證類型) As Integer
        ' Example: issued 10 days ago +100, 400 days left +30, matching the requested CA +100 and
        ' a 2048-bit key +20 give 250 plus GetSmartCardScore. An expired certificate issued three
        ' years ago starts at -100.
        Dim e_score As Integer = 0
        Try
            ' === 憑證時效性加分邏輯 ===

            ' 計算憑證距離簽發日期的天數
            Dim daysSinceIssued = (DateTime.Now - cert.NotBefore).TotalDays

            ' 距離簽發日越近分數越高
            If daysSinceIssued < 1 Then
                e_score += 200
            ElseIf daysSinceIssued < 7 Then
                e_score += 150
            ElseIf daysSinceIssued < 30 Then
                e_score += 100
            ElseIf daysSinceIssued < 90 Then
                e_score += 80
            ElseIf daysSinceIssued < 180 Then
                e_score += 60
            ElseIf daysSinceIssued < 365 Then
                e_score += 40
            ElseIf daysSinceIssued < 730 Then
                e_score += 20
            End If
            ' 簽發超過兩年的不加分

            ' 計算距離到期日的天數
            Dim daysUntilExpiry = (cert.NotAfter - DateTime.Now).TotalDays

            ' 判斷到期剩餘天數，給予加分
            If daysUntilExpiry > 365 Then
                ' 1 年以上
                e_score += 30
            ElseIf daysUntilExpiry > 180 Then
                ' 6 至 12 個月
                e_score += 25
            ElseIf daysUntilExpiry > 90 Then
                ' 3 至 6 個月
                e_score += 20
            ElseIf daysUntilExpiry > 30 Then
                ' 1 至 3 個月
                e_score += 15
            ElseIf daysUntilExpiry > 0 Then
                ' 小於 1 個月
                e_score += 5
            Else
                ' 如果憑證已經過期，則給負分
                e_score -= 100
            End If

            ' === 重要條件加分 ===

            ' 如果有指定 CA 類型，且憑證符合指定的 CA 類型，則加 100 分
            If certType <> 憑證類型.不檢查 AndAlso MatchIssuerByCertType(cert, certType) Then
                e_score += 100
            End If

            ' === 卡片資訊分數 ===
            e_score += GetSmartCardScore(cert)

            ' === 檢查金鑰長度是否符合標準（2048位元或更高）===
            Try
                ' GetRSAPublicKey returns Nothing for non-RSA keys, which then get no key-length
                ' points. Keys under 1024 bits also get none.
                Using keyRsa = cert.GetRSAPublicKey()
                    If keyRsa IsNot Nothing Then
                        Dim keySize = keyRsa.KeySize
                        If keySize >= 2048 Then
                            e_score += 20
                        ElseIf keySize >= 1024 Then
                            e_score += 10
                            ' 金鑰過小不扣分不加分
                        End If
                    End If
                End Using
            Catch
                ' 無法取得金鑰資訊不扣分
            End Try
        Catch ex As Exception
            ' Any failure outside the key-length block replaces the partial sum with 1, whatever
            ' had been added so far.
            e_score = 1
        End Try

        Return e_score
    End Function

End Class
