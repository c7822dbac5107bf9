Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports Microsoft.Win32
Imports System.Text
Imports System.Xml.Schema
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Reflection

Partial Public Class XMLFile

    ''' <summary>
    ''' Validation outcome used as a bit set: the constructor resets it to 無錯誤 and then adds each
    ''' problem with Or. After the root-element check it is compared with 0, so any flag raised up
    ''' to that point sends the file down the short error path.
    ''' </summary>
    Private _xMLFile驗證結果 As EnumModule.XMLFile驗證結果 = EnumModule.XMLFile驗證結果.尚未驗證
    ''' <summary>
    ''' Cleared just before the reload with the custom DTD, so messages gathered during the first
    ''' validation pass do not survive that reload.
    ''' </summary>
    Private _exs As New ArrayList()
    Private _ruleExs As New ArrayList()
    Private _XmlSignatureNodeCollection As New XmlSignatureNodeCollection
    Private _簽核點定義清單 As New SignNodeCollection()
    ''' <summary>
    ''' Path.GetTempPath returns the user's temp folder with a trailing directory separator, so a
    ''' file name can be appended to it directly.
    ''' </summary>
    Private _tmpWorkingDirectory As String = IO.Path.GetTempPath()   '暫存檔路徑/Temp ex:C:\Documents and Settings\user\Local Settings\Temp\
    Private _viewable As Boolean = False
    Private _viewPrompt As String = ""
    Private _fileName As String = ""
    Private _useCustomDTD As Boolean = False
    Private _檔案解密集合 As New stringCollection
    ''' <summary>
    ''' Filled in the constructor with seven upper-case extensions; entries carry no leading dot.
    ''' </summary>
    Private _imageLimitList As New List(Of String)
    Private _lasDIFilerCode As String
    Private _Images As IDictionary
    ''' <summary>
    ''' DTD檔名
    ''' </summary>
    ''' <remarks></remarks>
    Public DTD As String = ""
    ''' <summary>
    ''' Set only for 電子封裝檔 documents that declare a DOCTYPE, from the digits before the first
    ''' underscore of the SystemId; it stays 0 otherwise.
    ''' </summary>
    Public DTDYear As Integer = 0
    ''' <summary>
    ''' Set by the root-element branch. If it is still False once loading succeeds, the file gets
    ''' 資料錯誤 and the missing SI hash message.
    ''' </summary>
    Public si As Boolean = False
    ''' <summary>
    ''' Raised by the 媒體封裝檔 branch when a referenced XML file is missing or is not an ermeta
    ''' document.
    ''' </summary>
    Public 檔名有問題 As Boolean = False
    Public containsIllegalSymbol As Boolean = False

    ''' <summary>
    ''' 建構子
    ''' </summary>
    ''' <param name="fileName">XML檔案</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal fileName As String, ByVal checkOcspFlag As Boolean, Optional ByVal checksign As Boolean = True, Optional ByVal planNo As String = "")
        ' Allowed file extensions, all upper case, so comparisons against this list need an
        ' upper-cased extension.
        _imageLimitList.Add("TIF")
        _imageLimitList.Add("TIFF")
        _imageLimitList.Add("PDF")
        _imageLimitList.Add("JPG")
        _imageLimitList.Add("JPEG")
        _imageLimitList.Add("PNG")
        _imageLimitList.Add("WDL")
        ' Starts from 無錯誤 so that every later check can only add flags with Or, except the
        ' stream-provider failure branch, which overwrites the value.
        _xMLFile驗證結果 = Entity.EnumModule.XMLFile驗證結果.無錯誤
        _fileName = fileName
        Dim 必要欄位沒輸入1 As Boolean = False
        Dim 必要欄位沒輸入2 As Boolean = False
        Dim 必要欄位沒輸入3 As Boolean = False
        Try
            Dim tmpXmlDoc As New XmlDocument
            ' With no resolver, this first load neither fetches the DTD nor expands external
            ' entities. It only needs the root element to choose a branch; full validation happens
            ' later on the normal path.
            tmpXmlDoc.XmlResolver = Nothing
            tmpXmlDoc.Load(fileName)
            ' ToUpper matters only for Latin names: it lets ROWSET match in any case, and leaves
            ' the Chinese root names unchanged.
            Dim roolName = tmpXmlDoc.DocumentElement.Name.ToUpper
            Select Case roolName
                ' ROWSET documents skip every hash check by marking the SI, content and metadata
                ' flags as present.
                Case "ROWSET"
                    si = True
                    ex = True
                    meta = True
                    XMLType = tmpXmlDoc.DocumentElement.Name.ToUpper
                Case "媒體封裝檔"
                    XMLType = tmpXmlDoc.DocumentElement.Name.ToUpper
                    ' Each signed Reference URI is converted to a backslash path so that it can be
                    ' split into folder segments and joined to the package directory.
                    For Each ndes As XmlNode In tmpXmlDoc.DocumentElement.SelectNodes("//Signature/SignedInfo/Reference")
                        Dim mfile As String = ndes.Attributes("URI").Value.Replace("/", "\")
                        ' Any URI containing "metadata" counts as the metadata reference; only
                        ' other URIs ending in .xml get the folder-name checks below.
                        If mfile.ToLower.Contains("metadata") Then
                            meta = True
                        ElseIf mfile.ToLower.EndsWith(".xml") Then
                            ' Trimming a trailing backslash keeps Split from producing an empty
                            ' last segment.
                            If mfile.EndsWith("\") Then
                                mfile = Left(mfile, mfile.Length - 1)
                            End If
                            Dim ps() As String = mfile.Split("\")
                            ' URIs with fewer than three segments, such as "folder\item.xml", are
                            ' resolved next to the package file. They count as metadata only if
                            ' the file loads and its DOCTYPE SystemId contains "ermeta".
                            If ps.Length < 3 Then
                                Dim file As New System.IO.FileInfo(fileName)
                                Dim docs As New XmlDocument
                                docs.XmlResolver = Nothing
                                If (System.IO.File.Exists(file.DirectoryName + "\" + mfile)) Then
                                    Try
                                        docs.Load(file.DirectoryName + "\" + mfile)
                                        ' An exception here, including one from a file that has no
                                        ' DOCTYPE, lands in the Catch, which moves on to the next
                                        ' reference without recording an error.
                                        If (docs.DocumentType.SystemId.ToLower.Contains("ermeta")) Then
                                            meta = True
                                            Continue For
                                        End If
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                                End If
                                檔名有問題 = True
                                _檔名錯誤集合.Add(mfile)
                            Else
                                ' Deeper URIs are checked segment by segment. The first segment
                                ' must start with a known organisation code, and the first segment
                                ' containing "=" is checked as a case folder.
                                For i = 0 To ps.Count - 1
                                    If i = 0 Then
                                        '案編單位代碼
                                        Dim tmpsqlStr6 As String = "SELECT * FROM Orgs"
                                        ' The Orgs table is queried again for every deep
                                        ' reference. Only codes at least 10 characters long are
                                        ' kept, cut to their first 10 characters, and rows that
                                        ' throw are skipped.
                                        Dim tmpdt As DataTable = DataAcess.CommonDB.ExecuteSelectQuery(tmpsqlStr6)
                                        Dim tmplist As New stringCollection
                                        Dim ss As String
                                        For Each tmprow As DataRow In tmpdt.Rows
                                            Try
                                                If Not IsDBNull(tmprow("OrgCode")) Then
                                                    If tmprow("OrgCode").Length >= 10 Then
                                                        tmplist.Add(CStr(tmprow("OrgCode").Substring(0, 10)))
                                                    End If
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        Next
                                        If ps(0).Length >= 10 Then
                                            ss = ps(0).Substring(0, 10)
                                        End If
                                        ' A first segment shorter than 10 characters, or whose
                                        ' first 10 characters are not in the list, gets the
                                        ' "機關代碼非現存機關代碼" message. This path does not set 檔名有問題.
                                        If ps(0).Length < 10 Or tmplist.Contains(ss) = False Then
                                            _檔名錯誤集合.Add(mfile + " 機關代碼非現存機關代碼")
                                            Exit For
                                        End If
                                    End If
                                    ' The segment containing "=" is paired with the segment after
                                    ' it. "a=b=c" followed by "1=2=3=4=5" gives 3 and 5 parts and
                                    ' is accepted. Any other split falls back to the ermeta check
                                    ' used for short paths.
                                    If ps(i).Contains("=") Then
                                        Dim caseFolderParts() As String = ps(i).Split("=")
                                        Dim itemFolderParts() As String = ps(i + 1).Split("=")
                                        If caseFolderParts.Length = 3 And itemFolderParts.Length = 5 Then
                                            Exit For
                                        Else
                                            Dim file As New System.IO.FileInfo(fileName)
                                            Dim docs As New XmlDocument
                                            docs.XmlResolver = Nothing
                                            If (System.IO.File.Exists(file.DirectoryName + "\" + mfile)) Then
                                                Try
                                                    docs.Load(file.DirectoryName + "\" + mfile)
                                                    If (docs.DocumentType.SystemId.ToLower.Contains("ermeta")) Then
                                                        meta = True
                                                        Exit For
                                                    End If
                                                Catch ex As Exception
                                                    Exit For
                                                End Try
                                            End If
                                            檔名有問題 = True
                                            _檔名錯誤集合.Add(mfile)
                                            Exit For
                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next
                    ' SI and content hashes are treated as present for media packages whatever the
                    ' references contained; only the metadata flag depends on the loop above.
                    si = True
                    ex = True
                    Exit Select
                Case "線上簽核"
                    Try
                        ' Every 檔案名稱 must appear as a Reference URI inside the signature block.
                        ' That block is reached by climbing six parents and taking the first child
                        ' of the first child.
                        For Each nodes As XmlNode In tmpXmlDoc.DocumentElement.SelectNodes("//檔案清單/電子檔案資訊/檔案名稱")
                            If nodes.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ChildNodes(0).ChildNodes(0).SelectSingleNode("Reference[@URI='" & nodes.InnerText & "']") Is Nothing Then
                                ex = False
                                _必要欄位輸入錯誤集合.Add("簽章資訊內未包含參照之<參照檔案，" & nodes.InnerText & ">的電子(影音)檔案資訊元素所紀錄之檔案雜湊值")
                            End If
                        Next
                    Catch exc As Exception  '只有106 XML才有記載各檔案雜湊值
                        ex = True
                    End Try
                    Dim imgFileNodes As XmlNodeList = Nothing '文稿頁面檔
                    ' Packages that Util.是否為附件三封裝檔 accepts keep their page files under a different
                    ' path, so the XPath is chosen per layout.
                    If Util.是否為附件三封裝檔(fileName) Then
                        imgFileNodes = tmpXmlDoc.DocumentElement.SelectNodes("//電子檔案/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/文稿簽核頁面")
                    Else
                        imgFileNodes = tmpXmlDoc.DocumentElement.SelectNodes("//線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/簽核文稿清單/文稿/文稿頁面檔")
                    End If
                    Dim hejiNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//詮釋資料/案件/併案/母文") '併案
                    Dim zjsns As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/子文簽核文件夾")
                    Dim wgbbNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/簽核文稿清單/文稿")
                    If Not imgFileNodes Is Nothing Then
                        ' The missing page-file error is raised only when there are no page files,
                        ' no 併案 母文 entries and no 子文簽核文件夾. Merged or child-document packages are
                        ' exempt.
                        If imgFileNodes.Count = 0 And hejiNodes.Count = 0 And imgFileNodes.Count = 0 And zjsns.Count = 0 Then
                            _必要欄位輸入錯誤集合.Add("缺少文稿頁面檔")
                            必要欄位沒輸入1 = True
                        End If
                    End If
                    If Not wgbbNodes Is Nothing Then
                        If wgbbNodes.Count = 0 Then
                            _必要欄位輸入錯誤集合.Add("缺少文書本文檔")
                            必要欄位沒輸入2 = True
                        Else
                            ' The last 文稿 in document order is taken as the final version. Its
                            ' 原始檔序號 (for example "3") selects 電子檔案資訊[@原始檔序號='3'], whose 檔案格式 must
                            ' read DI in any case. If no such node exists, the access throws and
                            ' the outer Catch marks the file 不合法的XML.
                            Dim versionNodeStr As String = wgbbNodes(wgbbNodes.Count - 1).Attributes("原始檔序號").Value
                            If tmpXmlDoc.DocumentElement.SelectSingleNode("//電子檔案資訊[@原始檔序號='" & versionNodeStr & "']/檔案格式").InnerText.ToUpper <> "DI" Then
                                _必要欄位輸入錯誤集合.Add("應有最後一版文書本文檔(di)")
                                必要欄位沒輸入2 = True
                            End If
                        End If
                    End If
                    XMLType = tmpXmlDoc.DocumentElement.Name.ToUpper
                    si = True
                    meta = True
                ' Transfer packages and classification files need no hash checks, so all three
                ' flags are set.
                Case "移轉封裝檔", "檔案分類"
                    XMLType = tmpXmlDoc.DocumentElement.Name.ToUpper
                    si = True
                    ex = True
                    meta = True
                Case "電子封裝檔"
                    meta = True
                    ' 封裝檔資訊 selects which hashes to verify. 電子檔案 checks the document file names.
                    ' 電子影音檔案 checks the media file names, one level deeper, and only when 封裝檔電子簽章
                    ' exists. Any other value, or a missing node, which throws into the Catch,
                    ' leaves ex True.
                    Dim 封裝檔資訊node As XmlNode = tmpXmlDoc.DocumentElement.SelectSingleNode("//封裝檔內容/封裝檔資訊")
                    Try
                        If (封裝檔資訊node.InnerText = "電子檔案") Then
                            For Each nodes As XmlNode In tmpXmlDoc.DocumentElement.SelectNodes("//檔案清單/電子檔案資訊/檔案名稱")
                                If nodes.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ChildNodes(0).ChildNodes(0).SelectSingleNode("Reference[@URI='" & nodes.InnerText & "']") Is Nothing Then
                                    ex = False
                                    _必要欄位輸入錯誤集合.Add("簽章資訊內未包含參照之<參照檔案，" & nodes.InnerText & ">的電子(影音)檔案資訊元素所紀錄之檔案雜湊值")
                                End If
                            Next
                        ElseIf (封裝檔資訊node.InnerText = "電子影音檔案") And (tmpXmlDoc.DocumentElement.SelectSingleNode("//封裝檔電子簽章") IsNot Nothing) Then
                            For Each nodes As XmlNode In tmpXmlDoc.DocumentElement.SelectNodes("//電子影音檔案資訊/檔案名稱")
                                If nodes.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.ChildNodes(0).ChildNodes(0).ChildNodes(0).SelectSingleNode("Reference[@URI='" & nodes.InnerText & "']") Is Nothing Then
                                    ex = False
                                    _必要欄位輸入錯誤集合.Add("簽章資訊內未包含參照之<參照檔案，" & nodes.InnerText & ">的電子(影音)檔案資訊元素所紀錄之檔案雜湊值")
                                End If
                            Next
                        Else
                            ex = True
                        End If

                    Catch exc As Exception
                        ex = True
                    End Try

                    XMLType = tmpXmlDoc.DocumentElement.Name.ToUpper
                    ' Without a DOCTYPE this whole block is skipped, so si stays False and the
                    ' file later gets 資料錯誤 with the missing SI message.
                    If tmpXmlDoc.DocumentType Is Nothing = False Then
                        DTD = tmpXmlDoc.DocumentType.SystemId
                        ' The year is the text before the first underscore: a SystemId of
                        ' "104_x.dtd" gives 104. A non-numeric prefix makes si True without any
                        ' check.
                        Dim yyearstr As String = Me.DTD.Split("_"c)(0)
                        If IsNumeric(yyearstr) Then
                            DTDYear = CInt(yyearstr)
                            ' From year 104 on, when a 點收簽章 exists, si is True only if one of its
                            ' References has a URI ending in ".si". Otherwise si is True
                            ' unconditionally.
                            If (DTDYear >= 104) And (tmpXmlDoc.DocumentElement.SelectNodes("//檔案管理單位點收簽章").Count > 0) Then
                                For Each NODES As XmlNode In tmpXmlDoc.DocumentElement.SelectNodes("//檔案管理單位點收簽章/Signature/SignedInfo/Reference")
                                    ' Attributes.Count is used as a Boolean here: any nonzero
                                    ' count is True.
                                    If NODES.Attributes.Count Then
                                        If NODES.Attributes("URI") Is Nothing = False Then
                                            If NODES.Attributes("URI").Value.ToLower.EndsWith(".si") Then
                                                si = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                            Else
                                si = True
                            End If
                        Else
                            si = True
                        End If
                        ' The XPath union covers both the nested 線上簽核 layout and the 文稿簽核頁面 layout
                        ' in a single query.
                        Dim imgFileNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//封裝檔內容/電子檔案/線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/簽核文稿清單/文稿/文稿頁面檔 | //電子封裝檔/封裝檔內容/電子檔案/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/文稿簽核頁面")
                        Dim hejiNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//封裝檔內容/詮釋資料/案件/併案/母文") '併案
                        Dim zjsns As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//封裝檔內容/電子檔案/線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/子文簽核文件夾")

                        Dim wgbbNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//封裝檔內容/電子檔案/線上簽核/線上簽核資訊/簽核點定義/Object/簽核資訊/簽核文件夾/簽核文稿清單/文稿")
                        Dim imgVideoFileNodes As XmlNodeList = tmpXmlDoc.DocumentElement.SelectNodes("//電子影音檔案資訊")
                        ' The required-field checks apply only when 封裝檔資訊 is exactly "電子檔案"; they
                        ' repeat the 線上簽核 rules with paths rooted at 封裝檔內容.
                        If imgFileNodes IsNot Nothing And 封裝檔資訊node.InnerXml = "電子檔案" Then
                            If imgFileNodes.Count = 0 And hejiNodes.Count = 0 And zjsns.Count = 0 Then
                                _必要欄位輸入錯誤集合.Add("缺少文稿頁面檔")
                                必要欄位沒輸入1 = True
                            End If
                        End If
                        If wgbbNodes IsNot Nothing And 封裝檔資訊node.InnerXml = "電子檔案" Then
                            If wgbbNodes.Count = 0 Then
                                _必要欄位輸入錯誤集合.Add("缺少文書本文檔")
                                必要欄位沒輸入2 = True
                            Else
                                Dim versionNodeStr As String = wgbbNodes(wgbbNodes.Count - 1).Attributes("原始檔序號").Value
                                If tmpXmlDoc.DocumentElement.SelectSingleNode("//電子檔案資訊[@原始檔序號='" & versionNodeStr & "']/檔案格式").InnerText.ToUpper <> "DI" Then
                                    _必要欄位輸入錯誤集合.Add("應有最後一版文書本文檔(di)")
                                    必要欄位沒輸入2 = True
                                End If
                            End If
                        End If
                        ' A media package must list at least one 電子影音檔案資訊, otherwise flag 3 is
                        ' set.
                        If imgVideoFileNodes IsNot Nothing And 封裝檔資訊node.InnerXml = "電子影音檔案" Then
                            If imgVideoFileNodes.Count = 0 Then
                                _必要欄位輸入錯誤集合.Add("缺少電子影音檔案")
                                必要欄位沒輸入3 = True
                            End If
                        End If
                        ' Every package type other than 電子檔案 gets si True here, which overrides
                        ' the .si reference check above.
                        If 封裝檔資訊node Is Nothing Or 封裝檔資訊node.InnerXml <> "電子檔案" Then
                            si = True
                        End If
                    End If
                Case Else
                    ' Any other root element marks the file as not a package, and the remaining
                    ' checks are skipped.
                    _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.不是封裝檔
            End Select
        Catch ex As Exception
            Dim str = ex.Message
            ' These prefixes are the Traditional Chinese texts of .NET XmlException messages, so
            ' matching them depends on the runtime's UI language. Any other message is classed as
            ' 不合法的XML.
            If ex.Message.StartsWith("指定編碼中有無效字元") Or ex.Message.StartsWith("'?' 字元、十六進位值 0x3F，無法包含在名稱中") Or ex.Message.StartsWith("必須是外部 ID、'[' 或 '>'") Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.編碼錯誤
            Else
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.不合法的XML
            End If
        End Try
        If _xMLFile驗證結果 <> 0 Then
            ' The file still gets a tree node, shown with icon 1, but no document, validation or
            ' certificate work is done.
            _xMLFileTreeNode = New XMLFileTreeNode(Me)
            _xMLFileTreeNode.ImageIndex = 1
            _xMLFileTreeNode.SelectedImageIndex = _xMLFileTreeNode.ImageIndex
        Else
            ' Flags 1 and 3 (missing page files or missing media files) become 資料錯誤 only on this
            ' path.
            If (必要欄位沒輸入1 Or 必要欄位沒輸入3) Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
            End If
            If 必要欄位沒輸入2 Then
                _xMLFile驗證結果 = _xMLFile驗證結果
            End If
            _filePath = System.IO.Path.GetDirectoryName(fileName)
            _origXmlDocument = New XmlDocument()

            ' This copy is loaded with whitespace preserved and no resolver. It is the document
            ' that all later checks use, because _xmlDocument is replaced by it after validation.
            _origXmlDocument.PreserveWhitespace = True
            _origXmlDocument.XmlResolver = Nothing
            _origXmlDocument.Load(fileName)
            '先用程式檢查DTD
            If _origXmlDocument.DocumentType Is Nothing = True Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.文件型別未指定
            End If
            ' DTD pass. The reader resolves the DTD through _xmlResolver, and ProhibitDtd must be
            ' False or the DOCTYPE would be rejected. Since a ValidationEventHandler is attached,
            ' validation problems go to the handler rather than being thrown, so only XmlException
            ' here raises 其他錯誤.
            Dim xrs As New XmlReaderSettings()
            AddHandler xrs.ValidationEventHandler, AddressOf xrs_ValidationEventHandler
            _xmlDocument = New XmlDocument()
            _xmlDocument.PreserveWhitespace = True
            xrs.XmlResolver = _xmlResolver
            xrs.IgnoreWhitespace = True
            xrs.ValidationType = ValidationType.DTD
            xrs.ProhibitDtd = False

            Dim xr As XmlReader
            xr = XmlReader.Create(fileName, xrs)
            Try
                _xmlDocument.Load(xr)
            Catch ex As XmlException
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.其他錯誤
            Finally
                xr.Close()
            End Try

            '再用程式檢查xsd
            If _xmlDocument.DocumentType Is Nothing = False Then
                ' The schema file name comes from the DOCTYPE: a SystemId of "x.dtd" looks for
                ' "xsd\x.xsd" beside this assembly. The same settings object is reused, so the
                ' resolver and handler carry over, while the validation type switches to Schema.
                Dim xsdFileStr = IO.Path.GetFileNameWithoutExtension(_xmlDocument.DocumentType.SystemId) + ".xsd"
                Dim xsdFilePath = IO.Path.GetDirectoryName(Me.GetType().Assembly.Location) + "\xsd\" + xsdFileStr
                If System.IO.File.Exists(xsdFilePath) Then
                    _xmlDocument = New XmlDocument()
                    _xmlDocument.PreserveWhitespace = True
                    xrs.ValidationType = ValidationType.Schema
                    xrs.Schemas.Add(Nothing, xsdFilePath)
                    '20181002增加參照
                    xrs.ValidationFlags = xrs.ValidationFlags Or System.Xml.Schema.XmlSchemaValidationFlags.ProcessInlineSchema '針對 XSD 結構描述標記，處理所遇到的內嵌結構描述
                    xrs.ValidationFlags = xrs.ValidationFlags Or System.Xml.Schema.XmlSchemaValidationFlags.ReportValidationWarnings    '針對驗證警告傳送 ValidationEventHandler 事件給使用者。
                    xrs.ProhibitDtd = False

                    xr = XmlReader.Create(fileName, xrs)
                    Try
                        _xmlDocument.Load(xr)
                    Catch ex As XmlException
                        ' XmlException during the schema pass is swallowed, so this pass reports
                        ' only through the validation handler.
                        Dim str = ex.Message
                    Finally
                        xr.Close()
                    End Try
                End If
            End If

            ' These three flags were settled by the root-element branch. A False value for any of
            ' them turns into 資料錯誤, with a message for the SI and metadata cases.
            If si = False Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                _必要欄位輸入錯誤集合.Add("電子封裝檔未包含SI雜湊值")
            End If
            If ex = False Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
            End If
            If meta = False Then
                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                _必要欄位輸入錯誤集合.Add("簽章資訊(元素名:SignedInfo)未包含(引用ermeta dtd)詮釋資料雜湊值")
            End If
            '2015/5/26 應貴公司要求將附件三封裝檔串xsd有問題之文件放到自定版本。
            If _origXmlDocument.DocumentType Is Nothing = False And _
            (((_xMLFile驗證結果 And Entity.EnumModule.XMLFile驗證結果.格式錯誤) = Entity.EnumModule.XMLFile驗證結果.格式錯誤) Or _
                ((_xMLFile驗證結果 And Entity.EnumModule.XMLFile驗證結果.其他錯誤) = Entity.EnumModule.XMLFile驗證結果.其他錯誤)) Then
                Dim DTD As String = _origXmlDocument.DocumentType.SystemId
                '20171110 increase customer dtd url config
                If AppSettings.CustomDTDPath <> "" AndAlso
                    (AppSettings.CustomDTDPath <> AppSettings.DTDPath _
                    And IO.File.Exists(AppSettings.CustomDTDPath & "\" & DTD)) Then
                    '清除比對階段的錯誤訊息
                    _exs.Clear()
                    ' Xor toggles the bit, so each flag is cleared only after checking that it is
                    ' set. Without the guard, Xor would turn the error on instead.
                    If ((_xMLFile驗證結果 And Entity.EnumModule.XMLFile驗證結果.格式錯誤) = Entity.EnumModule.XMLFile驗證結果.格式錯誤) Then
                        _xMLFile驗證結果 = _xMLFile驗證結果 Xor Entity.EnumModule.XMLFile驗證結果.格式錯誤
                    End If
                    If ((_xMLFile驗證結果 And Entity.EnumModule.XMLFile驗證結果.其他錯誤) = Entity.EnumModule.XMLFile驗證結果.其他錯誤) Then
                        _xMLFile驗證結果 = _xMLFile驗證結果 Xor Entity.EnumModule.XMLFile驗證結果.其他錯誤
                    End If
                    _useCustomDTD = True
                    ' The reload reuses the earlier reader settings, handler included, with
                    ' myXmlResolver pointed at the custom folder. A missing file or bad XML raises
                    ' 其他錯誤 again.
                    xrs.XmlResolver = New myXmlResolver(AppSettings.CustomDTDPath)
                    _xmlDocument = New XmlDocument()
                    _xmlDocument.PreserveWhitespace = True
                    xr = XmlReader.Create(fileName, xrs)
                    Try
                        _xmlDocument.Load(xr)
                    Catch ex As System.IO.FileNotFoundException
                        _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.其他錯誤
                    Catch ex As XmlException
                        _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.其他錯誤
                    Finally
                        xr.Close()
                    End Try

                End If
            End If
            ' All validation passes only contribute flags. From here on the raw,
            ' whitespace-preserving copy is the working document.
            _xmlDocument = _origXmlDocument

            Dim certNodes As XmlNodeList
            certNodes = _xmlDocument.SelectNodes("//X509Certificate")
            ' One Cert per X509Certificate node; with no nodes, ReDim to -1 leaves an empty array.
            ' In the XML-DSig layout X509Certificate/X509Data/KeyInfo/Signature, the fourth parent
            ' is the element that owns the signature.
            ReDim _crs(certNodes.Count - 1)
            For i As Integer = 0 To certNodes.Count - 1 ' 構造X509憑證
                _crs(i) = New Cert(Cert.CertificateType.Base64, certNodes.Item(i).InnerText)
                _crs(i).SignNode = certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode ' 記錄簽核節點

                '' 取得簽核時間
                Dim signTime = DateTime.Parse("1900/1/1") '預設時間
                Dim signTimeValue As String
                Try
                    '/* 只有簽章節點存在，才有簽章時間。use by 文書
                    Dim isCreateTime = False
                    Try
                        ' The time comes from 異動資訊/簽章時間, or from a direct 加簽時間 child. A blank
                        ' value adds a missing-field message and a value over 11 characters adds a
                        ' length message; each message names the case by joining five 案件 fields
                        ' with "=", and both raise 資料錯誤.
                        signTimeValue = certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode.SelectSingleNode("Object/異動資訊/簽章時間 | 加簽時間").InnerText
                        If Trim(signTimeValue) = "" Then
                            '空白
                            _必要欄位未輸入集合.Add("案件(" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/年度號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/分類號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/案次號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/卷次號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/目次號").InnerXml + ") 加簽時間 的值 在 " + certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode.SelectSingleNode("Object/異動資訊/簽章時間 | 加簽時間").OuterXml)
                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                        ElseIf Trim(signTimeValue).Length > 11 Then
                            '長度過長，有可能是從土地轉來的臨時資料
                            _必要欄位輸入錯誤集合.Add("案件(" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/年度號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/分類號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/案次號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/卷次號").InnerXml + "=" + certNodes.Item(i).OwnerDocument.DocumentElement.SelectSingleNode("封裝檔內容/詮釋資料/案件/目次號").InnerXml + ") 加簽時間 的值 長度錯誤 在 " + certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode.SelectSingleNode("Object/異動資訊/簽章時間 | 加簽時間").OuterXml)
                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                        End If
                    Catch ex As Exception
                        ' The node was absent, so the 產生時間 attribute of the element one level
                        ' above the signer is used instead.
                        isCreateTime = True
                    End Try

                    If isCreateTime = True Then
                        '我們要的節點不存在，只好直接使用package 的 createTime當作簽章時間
                        signTimeValue = certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode.ParentNode.Attributes("產生時間").Value
                    End If
                    ' The value is read as a minguo date: the first three digits plus 1911 give
                    ' the year (105 becomes 2016), then two digits each for month, day, hour and
                    ' minute. Eleven characters in total, which matches the length rule above.
                    ' Parse failures keep the marker.
                    Dim year As Integer = Integer.Parse(signTimeValue.Substring(0, 3))
                    year = year + 1911
                    signTime = DateTime.Parse(year.ToString() + "/" + signTimeValue.Substring(3, 2) + "/" + signTimeValue.Substring(5, 2) + " " + signTimeValue.Substring(7, 2) + ":" + signTimeValue.Substring(9, 2))

                Catch ex As Exception
                End Try

                ' As a fallback, the time-stamp GenTime under 簽章時戳 is read as yyyyMMddHHmmss from
                ' its first 14 characters. A failure again leaves the marker.
                If signTime = CDate("1900/1/1") Then
                    Try
                        signTimeValue = certNodes.Item(i).ParentNode.ParentNode.ParentNode.ParentNode.SelectSingleNode("簽章時戳/GenTime").InnerText
                        signTime = DateTime.Parse(signTimeValue.Substring(0, 4) + "/" + signTimeValue.Substring(4, 2) + "/" + signTimeValue.Substring(6, 2) + " " + signTimeValue.Substring(8, 2) + ":" + signTimeValue.Substring(10, 2) + ":" + signTimeValue.Substring(12, 2))
                    Catch ex As Exception
                    End Try
                End If
                _crs(i).signTime = signTime

                If _crs(i).signTime.ToShortDateString <> "1900/1/1" Then
                    Try
                        ' Fixed-width yyyyMMddHHmm strings compare in the same order as the times
                        ' they encode, so the string comparison tests whether the signing time
                        ' lies within NotBefore to NotAfter. Any exception, for example from an
                        ' unreadable certificate, raises 憑證錯誤 instead.
                        If (_crs(i).X509Certificate.NotAfter.ToString("yyyyMMddHHmm") < _crs(i).signTime.ToString("yyyyMMddHHmm") Or _
                            _crs(i).X509Certificate.NotBefore.ToString("yyyyMMddHHmm") > _crs(i).signTime.ToString("yyyyMMddHHmm")) Then
                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.時戳錯誤
                            _簽章錯誤元素ID集合.Add("簽章時間不在憑證有效期限內")
                        End If
                    Catch ex As Exception
                        _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                    End Try
                End If

                ' Receipt signatures whose issuer is not the 內政部 CA must match one of the
                ' comma-separated CheckCert keys. With "GCA,XCA", an issuer containing 組織及團體憑證管理中心
                ' fails GCA and passes XCA. An empty CheckCert disables the check, and unknown
                ' keys leave inFile as it was.
                If _crs(i).SignNode.Name = "檔案管理單位點收簽章" Then
                    If _crs(i).X509Certificate.Issuer.Contains("內政部憑證管理中心") = False And
                        AppSettings.CheckCert <> "" Then
                        Dim inFile As Boolean = False
                        For i1 As Integer = 0 To AppSettings.CheckCert.Split(",").Count - 1
                            Dim singleCA = AppSettings.CheckCert.Split(",")(i1).ToUpper
                            Select Case singleCA
                                Case "GCA" '政府憑證管理中心
                                    inFile = _crs(i).X509Certificate.Issuer.Contains("政府憑證管理中心")
                                Case "XCA"
                                    inFile = _crs(i).X509Certificate.Issuer.Contains("組織及團體憑證管理中心")
                                Case "TESTGCA"
                                    inFile = _crs(i).X509Certificate.Issuer.Contains("(測試用) 政府測試憑證管理中心")
                                Case "MOICA"
                                    inFile = _crs(i).X509Certificate.Issuer.Contains("內政部憑證管理中心")
                                Case "MOEACA"
                                    inFile = _crs(i).X509Certificate.Issuer.Contains("工商憑證管理中心")
                            End Select
                            If inFile = True Then
                                Exit For
                            End If
                        Next
                        If inFile = False Then
                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                            _簽章錯誤元素ID集合.Add("此點收簽章之機關憑證非信任的機關憑證")
                            _crs(i).Message = "此點收簽章之機關憑證非信任的機關憑證"
                        End If
                    End If
                End If
                'check ca white list
                Dim strHash = "SHA1"
                ' Both files are resolved under Datas in the application base directory. Either
                ' one missing counts as a tampered list, and the white-list lookup below is then
                ' skipped through the message check.
                Dim caWhiteListPath = System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\CAWhiteList.xml"
                Dim caHashPath = System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\CA_Hash.txt"
                If (IO.File.Exists(caWhiteListPath) = False Or IO.File.Exists(caHashPath) = False) Then
                    '如果CA信任白名單不存在，則無法進行判斷，此時認為臨時憑證不是信任的憑證
                    _簽章錯誤元素ID集合.Add("憑證CA信任白名單已被異動，無法檢測")
                    _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                    _crs(i).Message = "憑證CA信任白名單已被異動，無法檢測"
                Else
                    ' The stored hash is read as the whole file text and must equal the computed
                    ' hex string exactly, so any extra whitespace or lower-case letters in the
                    ' file cause a mismatch.
                    Dim savedHash = My.Computer.FileSystem.ReadAllText(System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\CA_Hash.txt")
                    Using hasher As HashAlgorithm = HashAlgorithm.Create(strHash)
                        Using fStream As System.IO.Stream = New System.IO.FileStream(caWhiteListPath, FileMode.Open, FileAccess.Read)
                            Dim hash As Byte() = hasher.ComputeHash(fStream)

                            ' 用 StringBuilder 來展開 byte() 的數值
                            Dim sb As New System.Text.StringBuilder(hash.Length)

                            For Each b As Byte In hash
                                ' 這裡具有大小寫的問題在 X2 上，部分系統對不同大小寫的識別會有問題。
                                sb.AppendFormat("{0:X2}", b)
                            Next
                            If savedHash = sb.ToString Then

                            Else
                                '如果檔案已經被排進，則無法進行判斷，此時認為臨時憑證不是信任的憑證
                                _簽章錯誤元素ID集合.Add("憑證CA信任白名單已被異動，無法檢測")
                                _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                                _crs(i).Message = "憑證CA信任白名單已被異動，無法檢測"
                            End If
                        End Using
                        ' 釋放資源
                    End Using
                End If

                ' The white-list comparison runs only when the integrity check did not set its
                ' message on this certificate.
                If _crs(i).Message <> "憑證CA信任白名單已被異動，無法檢測" Then
                    ' Only the thumbprint elements are read from each list. The custom list is
                    ' optional and is simply empty when its file does not exist.
                    Dim whiteListNodes = XDocument.Load(System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\CAWhiteList.xml").Descendants("thumbprint").ToList()
                    Dim whiteList As New List(Of String)
                    For Each thumbprintNode As XElement In whiteListNodes
                        whiteList.Add(thumbprintNode.Value)
                    Next
                    Dim customWhiteList As New List(Of String)
                    If IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\Custom_CAWhiteList.xml") Then
                        Dim customWhiteListNodes = XDocument.Load(System.AppDomain.CurrentDomain.BaseDirectory.ToString() + "\Datas\Custom_CAWhiteList.xml").Descendants("thumbprint").ToList()
                        For Each customNode As XElement In customWhiteListNodes
                            customWhiteList.Add(customNode.Value)
                        Next
                    End If
                    ' A certificate missing from the standard list passes if the custom list holds
                    ' it. Otherwise a re-signing certificate under 補簽人員 can settle the outcome.
                    If Util.IsCAinWhiteList(_crs(i).X509Certificate, whiteList) = False Then
                        '檢查自定白名單
                        Dim bln_FindInCustomList As Boolean = False
                        If Util.IsCAinWhiteList(_crs(i).X509Certificate, customWhiteList) = True Then
                            _crs(i).Message = "憑證CA在自訂信任白名單中"
                            bln_FindInCustomList = True
                        Else
                            '檢查是否有補簽,此作法只能針對單一補簽,無法再補簽的簽章(ds1)
                            Dim certNodes1 As XmlNodeList
                            ' The re-signer arrays are rebuilt for each outer certificate. A
                            ' re-signer's fifth parent is its sign node, which matches when its
                            ' URI equals the original's URI or "#" plus the original's Id. If the
                            ' original has no URI the loop ends without a match.
                            certNodes1 = _xmlDocument.SelectNodes("//補簽人員//X509Certificate")
                            ReDim _crsa(certNodes1.Count - 1)
                            For i1 As Integer = 0 To certNodes1.Count - 1
                                _crsa(i1) = New Cert(Cert.CertificateType.Base64, certNodes1.Item(i1).InnerText)
                                _crsa(i1).SignNode = certNodes1.Item(i1).ParentNode.ParentNode.ParentNode.ParentNode.ParentNode ' 記錄簽核節點

                                Dim strRefU As String = _crsa(i1).SignNode.Attributes("URI").Value

                                If _crs(i).SignNode.Attributes("URI") Is Nothing = True Then
                                    Exit For
                                Else
                                    Dim strRefUr As String = _crs(i).SignNode.Attributes("URI").Value
                                    Dim strRefI As String = "#" & _crs(i).SignNode.Attributes("Id").Value
                                    ' A matched re-signer in the custom list only sets a message,
                                    ' one in neither list raises 憑證錯誤, and one in the standard
                                    ' list counts as re-signed. Each outcome blocks the generic
                                    ' "not trusted" error below.
                                    If strRefUr = strRefU Or strRefI = strRefU Then
                                        '比較兩個簽核人員,但是不相同人才要判斷
                                        If Util.IsCAinWhiteList(_crsa(i1).X509Certificate, whiteList) = False And Util.IsCAinWhiteList(_crsa(i1).X509Certificate, customWhiteList) = True Then
                                            _crs(i).Message = "此臨時憑證之補簽憑證CA在自訂信任白名單中"
                                            bln_FindInCustomList = True
                                        ElseIf Util.IsCAinWhiteList(_crsa(i1).X509Certificate, whiteList) = False And Util.IsCAinWhiteList(_crsa(i1).X509Certificate, customWhiteList) = False Then
                                            _簽章錯誤元素ID集合.Add("此臨時憑證之補簽憑證CA不在信任名單中")
                                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                                            _crs(i).Message = "此臨時憑證之補簽憑證CA不在信任名單中"
                                            bln_FindInCustomList = True
                                        Else
                                            _crs(i).Message = "此臨時憑證已補簽"
                                            bln_FindInCustomList = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' Reached when neither the custom list nor a matching re-signer accounted
                        ' for the certificate.
                        If bln_FindInCustomList = False Then
                            _簽章錯誤元素ID集合.Add("憑證CA不在信任名單中")
                            _xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                            _crs(i).Message = "憑證CA不在信任名單中"
                        End If
                    End If
                End If
            Next


            checkRequestRowValues(_xmlDocument)

            ' Every Reference element with a URI is cached from the final working document.
            _ReferenceNods = _xmlDocument.SelectNodes("//Reference[@URI]")
            _xMLFileTreeNode = New XMLFileTreeNode(Me)
            ' All remaining checks run only when a stream provider could be created from this file
            ' and pincode.
            _sp = BaseStreamProvider.Create(Me, pincode)
            If _sp IsNot Nothing Then
                checkLastDI()
                If checkOcspFlag Then
                    checkOCSP()
                End If
                checkRules()
                If checksign Then
                    checkSignature()
                End If
                checkTSA()
                checkExternalFiles()
                ' Icon 0 is used only when the result is exactly 無錯誤 or exactly 外部檔案不符規定; any
                ' other flag, or any combination, shows icon 1.
                _xMLFileTreeNode.ImageIndex = If(_xMLFile驗證結果 = EnumModule.XMLFile驗證結果.無錯誤 Or _xMLFile驗證結果 = EnumModule.XMLFile驗證結果.外部檔案不符規定, 0, 1)
                _xMLFileTreeNode.SelectedImageIndex = _xMLFileTreeNode.ImageIndex
                ' Without a DOCTYPE, only a 電子封裝檔 root can be viewed, and only when no external
                ' file is missing. With a DOCTYPE, names 電子封裝檔 and 線上簽核 are viewable and leave
                ' _viewPrompt empty.
                If _xmlDocument.DocumentType Is Nothing = True Then
                    If _xmlDocument.DocumentElement.Name.Equals("電子封裝檔") Then
                        Select Case _遺失外部檔案集合.Count
                            Case 0
                                _viewable = True
                                _viewPrompt = "檔案格式包含可忽略的錯誤,但檢視結果可能不正確"
                            Case Else
                                _viewPrompt = "檔案格式包含無法忽略的錯誤(外部檔案遺失),無法檢視"
                        End Select
                    Else
                        _viewPrompt = "只有電子封裝檔才能檢視"
                    End If
                Else
                    If _xmlDocument.DocumentType.Name.Equals("電子封裝檔") Then
                        _viewable = True
                    ElseIf _xmlDocument.DocumentType.Name.Equals("線上簽核") Then
                        _viewable = True
                    Else
                        _viewPrompt = "只有電子封裝檔或線上簽核檔才能檢視"
                    End If
                End If
            Else
                _xMLFileTreeNode.ImageIndex = 1
                _xMLFileTreeNode.SelectedImageIndex = _xMLFileTreeNode.ImageIndex
                _ocspChecked = True
                _signChecked = True
                ' The result is overwritten, not combined: earlier flags are dropped and replaced
                ' by this fixed set. OCSP and signature are marked as checked although neither
                ' check ran.
                _xMLFile驗證結果 = EnumModule.XMLFile驗證結果.簽章錯誤 Or EnumModule.XMLFile驗證結果.憑證錯誤 Or EnumModule.XMLFile驗證結果.外部檔案雜湊值錯誤 Or EnumModule.XMLFile驗證結果.外部檔案遺失 Or EnumModule.XMLFile驗證結果.外部檔案不符規定 Or EnumModule.XMLFile驗證結果.尚未驗證 Or EnumModule.XMLFile驗證結果.無法驗證
                _viewable = False
                _viewPrompt = "無法讀取資料流,最有可能的原因是金鑰解密錯誤或金鑰信封遺失X509Certificate節點"
            End If
        End If

    End Sub

End Class
