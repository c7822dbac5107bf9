' Checks a loaded XML package file and records the problems it finds in per-category string
' collections, OR-ing flag bits into _xMLFile驗證結果 as it goes. Schema validation events reach
' xrs_ValidationEventHandler, which keeps the exceptions in _exs for the lazily built 格式錯誤項目
' array. checkRequestRowValues and checkAttributesValues walk the document for empty or over-long
' fields and blank attributes. checkExternalFiles resolves each reference URI against the
' document's folder and compares file digests, and checkRules evaluates the configured rules.
' removeXML filters a temporary missing-field list through an exclusion file and sets 資料錯誤 when
' missing-field or missing-attribute entries exist.
Imports System.Xml
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Runtime.CompilerServices

Partial Public Class XMLFile


    '暫存資料流

    Public ReadOnly Property fileName() As String
        Get
            Return _fileName
        End Get
    End Property

    Public ReadOnly Property xmlDocument() As XmlDocument
        Get
            Return _xmlDocument
        End Get
    End Property

    Public ReadOnly Property origXmlDocument() As XmlDocument
        Get
            Return _origXmlDocument
        End Get
    End Property

    Public ReadOnly Property 憑證陣列() As Cert()
        Get
            Return _crs
        End Get
    End Property

    Public ReadOnly Property 不符規定外部檔案集合() As stringCollection
        Get
            Return _不符規定外部檔案集合
        End Get
    End Property

    Public ReadOnly Property 雜湊錯誤外部檔案集合() As stringCollection
        Get
            Return _雜湊錯誤外部檔案集合
        End Get
    End Property

    Public ReadOnly Property 遺失外部檔案集合() As stringCollection
        Get
            Return _遺失外部檔案集合
        End Get
    End Property

    Public ReadOnly Property 違反原則集合() As stringCollection
        Get
            Return _違反原則集合
        End Get
    End Property

    Public ReadOnly Property 必要欄位未輸入集合() As stringCollection
        Get
            Return _必要欄位未輸入集合
        End Get
    End Property

    Public ReadOnly Property 必要欄位輸入錯誤集合() As stringCollection
        Get
            Return _必要欄位輸入錯誤集合
        End Get
    End Property

    Public ReadOnly Property 必要屬性未輸入集合() As stringCollection
        Get
            Return _必要屬性未輸入集合
        End Get
    End Property

    Public ReadOnly Property 檔案解密集合() As stringCollection
        Get
            Return _檔案解密集合
        End Get
    End Property

    Public ReadOnly Property 簽章錯誤元素ID集合() As stringCollection
        Get
            Return _簽章錯誤元素ID集合
        End Get
    End Property

    Public ReadOnly Property 檔名錯誤集合() As stringCollection
        Get
            Return _檔名錯誤集合
        End Get
    End Property

    Public ReadOnly Property ocspChecked() As Boolean
        Get
            Return _ocspChecked
        End Get
    End Property

    Public ReadOnly Property signChecked() As Boolean
        Get
            Return _signChecked
        End Get
    End Property

    Public ReadOnly Property xMLFile驗證結果() As EnumModule.XMLFile驗證結果
        Get
            Return _xMLFile驗證結果
        End Get
    End Property

    Public ReadOnly Property 驗證結果訊息() As String
        Get
            ' The "g" format yields the enum member name. The checks below combine bits with Or,
            ' so a value holding several bits is shown as a comma-separated list of names only if
            ' the enum has the Flags attribute; otherwise it is shown as a number.
            Return System.Enum.Format(GetType(EnumModule.XMLFile驗證結果), _xMLFile驗證結果, "g")
        End Get
    End Property

    Public ReadOnly Property viewPrompt() As String
        Get
            Return _viewPrompt
        End Get
    End Property

    Public ReadOnly Property viewable() As Boolean
        Get
            Return _viewable
        End Get
    End Property

    Public ReadOnly Property xmlSignatureNodeCollection() As XmlSignatureNodeCollection
        Get
            Return _XmlSignatureNodeCollection
        End Get
    End Property

    Public ReadOnly Property xMLFileTreeNode() As XMLFileTreeNode
        Get
            Return _xMLFileTreeNode
        End Get
    End Property

    Public ReadOnly Property 格式錯誤項目() As System.Xml.Schema.XmlSchemaException()
        Get
            ' The array is built on the first read and cached in _sexs. Later reads from this
            ' getter return the cached array even if _exs has grown since, so read it only after
            ' validation has finished.
            If _sexs Is Nothing Then
                Dim list As New ArrayList
                For i As Integer = 0 To _exs.Count - 1
                    Try
                        ' An entry that is not an XmlSchemaException makes CType throw, and the
                        ' empty Catch drops it, so the array can be shorter than _exs.
                        list.Add(CType(_exs(i), System.Xml.Schema.XmlSchemaException))
                    Catch ex As Exception

                    End Try
                Next
                If list.Count > 0 Then
                    ReDim _sexs(list.Count - 1)
                    For i As Integer = 0 To list.Count - 1
                        _sexs(i) = CType(list(i), System.Xml.Schema.XmlSchemaException)
                    Next
                Else
                    ' With no schema errors this returns an empty array rather than Nothing, so
                    ' callers can read Length directly.
                    _sexs = New System.Xml.Schema.XmlSchemaException() {}
                End If
            End If
            Return _sexs
        End Get
    End Property

    Public ReadOnly Property filePath() As String
        Get
            Return _filePath
        End Get
    End Property

    Public ReadOnly Property useCustomDTD() As Boolean
        Get
            Return _useCustomDTD
        End Get
    End Property

    Public ReadOnly Property DI錯誤集合() As Dictionary(Of String, DIChecker.DICheckResult)
        Get
            Return _DI錯誤集合
        End Get
    End Property

    Public ReadOnly Property lastDiFileName() As stringCollection
        Get
            Return _lastDiFileName
        End Get
    End Property

    ''' <summary>
    ''' Runs for each event the schema validator raises, warnings included, because e.Severity is
    ''' not checked.
    ''' </summary>
    Private Sub xrs_ValidationEventHandler(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs) '定義ValidationEventHandler的事件處理函式 
        ' Matches exact message texts, so the outcome depends on the language of the framework's
        ' validation messages. The four messages about 媒體封裝檔 or 移轉封裝檔 lacking 加簽時間 are ignored
        ' only while the current date is before the cutoff built into the comparison. After that
        ' cutoff they count like any other error.
        If Not ((e.Exception.Message.Equals("項目 '媒體封裝檔' 的內容不完整。可能項目清單必須是: '加簽時間'。") Or
            e.Exception.Message.Equals("項目 '移轉封裝檔' 的內容不完整。可能項目清單必須是: '加簽時間'。") Or
            e.Exception.Message.Equals("元素 '媒體封裝檔' 的內容不完整。可能元素清單必須是: '加簽時間'。") Or
           e.Exception.Message.Equals("元素 '移轉封裝檔' 的內容不完整。可能元素清單必須是: '加簽時間'。")) And DateTime.Compare(Date.Now, New Date(2023, 1, 1)) < 0) Then
            ' Messages saying 加簽時間 is undeclared are ignored regardless of date.
            If Not (e.Exception.Message.Equals("'加簽時間' 項目未宣告。") Or
           e.Exception.Message.Equals("'加簽時間' 元素未宣告。")) Then
                ' Any other message sets the 格式錯誤 bit and keeps the exception for 格式錯誤項目. Bits are
                ' only added with Or and are never cleared here.
                Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.格式錯誤

                Me._exs.Add(e.Exception)
            End If
        End If
    End Sub

    Private Sub checkTSA()
    End Sub

    ''' <summary>
    ''' Checks required fields named in checkXml.xml in the executable's folder, and does nothing if
    ''' that file is absent. It makes three passes: the listed fields of each 案卷, the 案件-level
    ''' fields inside each 案卷, and then every 案件 in the document with per-field length limits. Each
    ''' finding adds a text to _必要欄位未輸入集合, _必要欄位輸入錯誤集合 or _違反原則集合 and sets 資料錯誤.
    ''' </summary>
    Private Sub checkRequestRowValues(xd As XmlDocument)
        Dim xPath As String = System.Windows.Forms.Application.StartupPath & "\checkXml.xml"
        Dim ls As New List(Of String)

        If System.IO.File.Exists(xPath) Then
            ' With XmlResolver set to Nothing, the loader does not fetch external DTDs or entities
            ' referenced by the config file.
            Dim cxml As XmlDocument = New XmlDocument() With {.XmlResolver = Nothing}
            cxml.Load(xPath)
            ' The config's root must have at least two child elements. The first lists the element
            ' names checked per 案卷 and the second those checked per 案件, one name per child's
            ' InnerText.
            Dim childnodes As XmlNodeList = cxml.DocumentElement.ChildNodes
            Dim ls1 As New List(Of String)
            Dim ls2 As New List(Of String)
            For i As Integer = 0 To childnodes(0).ChildNodes.Count - 1
                ls1.Add(childnodes(0).ChildNodes(i).InnerText)
            Next
            For i As Integer = 0 To childnodes(1).ChildNodes.Count - 1
                ls2.Add(childnodes(1).ChildNodes(i).InnerText)
            Next

            Dim nodes As XmlNodeList = xd.SelectNodes("//案卷")
            Try
                For i As Integer = 0 To nodes.Count - 1
                Try
                    ' If 年度號, 分類號 or 案次號 is missing, InnerText throws and the Catch below skips
                    ' this 案卷 only.
                    Dim year As String = nodes(i).SelectSingleNode(".//年度號").InnerText
                    Dim classno As String = nodes(i).SelectSingleNode(".//分類號").InnerText
                    Dim caseno As String = nodes(i).SelectSingleNode(".//案次號").InnerText
                    ' The key identifies the 案卷 in messages: 年度號 "099", 分類號 "01" and 案次號 "5" give
                    ' "099=01=5".
                    Dim s As String = year & "=" & classno & "=" & caseno
                    For j As Integer = 0 To ls1.Count - 1
                        ' A ".//" path matches the first descendant of that name in document
                        ' order, which may lie inside a nested 案件. If there is none, xmlnode is
                        ' Nothing, the property access throws, and the empty Catch skips this name
                        ' without reporting it.
                        Dim xmlnode As XmlNode = nodes(i).SelectSingleNode(".//" & ls1(j))

                        Try
                            ' For 密等 the check is on the element's first attribute, whatever that
                            ' attribute is called, and not on its text.
                            If xmlnode.Name = "密等" Then
                                If xmlnode.Attributes.Count = 0 Then
                                    _必要欄位未輸入集合.Add("案卷(" & s & ") " & xmlnode.Name & "的「代碼」屬性")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    ' Only "" and a single space count as empty, so a value of two
                                    ' spaces or a tab passes.
                                    If xmlnode.Attributes(0).Value = "" Or xmlnode.Attributes(0).Value = " " Then
                                        _必要欄位未輸入集合.Add("案卷(" & s & ") " & xmlnode.Name & "的「代碼」值")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            Else
                                ' ChildNodes includes text nodes, so only an element with no
                                ' content at all reaches this branch, where its InnerText is ""
                                ' and it is always reported. An element holding text is checked
                                ' through its child nodes in the loop below.
                                If xmlnode.ChildNodes.Count = 0 Then
                                    Dim value As String = xmlnode.InnerText

                                    If value = "" Or value = " " Then
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                        _必要欄位未輸入集合.Add("案卷(" & s & ") " & xmlnode.Name)
                                    End If
                                Else
                                    For k = 0 To xmlnode.ChildNodes.Count - 1
                                        Dim cvalue As String = xmlnode.ChildNodes(k).InnerText

                                        If cvalue = "" Or cvalue = " " Then
                                            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                            _必要欄位未輸入集合.Add("案卷(" & s & ") " & xmlnode.Name & "(" & xmlnode.ChildNodes(k).Name & ")")
                                        End If
                                    Next

                                End If
                            End If

                        Catch ex As Exception

                        End Try

                    Next


                    ' Both 案件資訊 and 案件 descendants of this 案卷 are checked against the 案件 list. If
                    ' 卷次號 or 目次號 is missing in one of them, the exception reaches the Catch of the
                    ' 案卷 loop, and the remaining 案件 of that 案卷 are skipped.
                    Dim ns = nodes(i).SelectNodes(".//案件資訊 | .//案件")
                    For m = 0 To ns.Count - 1
                        Dim juan = ns(m).SelectSingleNode(".//卷次號").InnerText
                        Dim muci = ns(m).SelectSingleNode(".//目次號").InnerText
                        ' s is widened to five parts, e.g. "099=01=5=1=002", so 案件 messages can be
                        ' told apart from 案卷 ones.
                        s = year & "=" & classno & "=" & caseno & "=" & juan & "=" & muci
                        For j As Integer = 0 To ls2.Count - 1
                            Dim xmlnode As XmlNode = ns(m).SelectSingleNode(".//" & ls2(j))

                            Try
                                ' InnerText is read first, so a missing element throws here and is
                                ' skipped silently, as in the 案卷 pass.
                                Dim value As String = xmlnode.InnerText

                                If xmlnode.Name = "密等" Then

                                    If xmlnode.Attributes.Count = 0 Then
                                        _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」屬性")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    Else
                                        If xmlnode.Attributes(0).Value = "" Or xmlnode.Attributes(0).Value = " " Then
                                            _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」值")
                                            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                        End If
                                    End If

                                ElseIf xmlnode.Name = "檔案類別" Then
                                    If xmlnode.Attributes.Count = 0 Then
                                        _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」屬性")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    Else
                                        If xmlnode.Attributes(0).Value = "" Or xmlnode.Attributes(0).Value = " " Then
                                            _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」值")
                                            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                        End If
                                    End If
                                Else

                                    If value = "" Or value = " " Then
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                        _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name)
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                        Next

                    Next
                Catch ex As Exception

                End Try
                Next

            Catch ex As Exception

            End Try



            ' This pass covers every 案件 in the document, including those already checked
            ' inside a 案卷 above, so one empty field can be reported twice. A missing key
            ' element here skips only that 案件.
            Try
                Dim ns = xd.SelectNodes("//案件")
                Dim s As String
                For i As Integer = 0 To ns.Count - 1
                Try
                    ' The key fields are looked up only among the 案件's own descendants. A 案件 that
                    ' carries them only on an enclosing 案卷 is skipped whole by the Catch below.
                    Dim year As String = ns(i).SelectSingleNode(".//年度號").InnerText
                    Dim classno As String = ns(i).SelectSingleNode(".//分類號").InnerText
                    Dim caseno As String = ns(i).SelectSingleNode(".//案次號").InnerText
                    Dim juan = ns(i).SelectSingleNode(".//卷次號").InnerText
                    Dim muci = ns(i).SelectSingleNode(".//目次號").InnerText
                    s = year & "=" & classno & "=" & caseno & "=" & juan & "=" & muci
                    For j As Integer = 0 To ls2.Count - 1
                        Dim xmlnode As XmlNode = ns(i).SelectSingleNode(".//" & ls2(j))

                        Try
                            Dim value As String = xmlnode.InnerText
                            ' Here the listed names get per-field rules. The empty checks use
                            ' Trim, so "  " counts as empty, and several fields also have a
                            ' ceiling on the trimmed length.
                            If xmlnode.Name = "密等" Then
                                If xmlnode.Attributes.Count = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」屬性")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    If xmlnode.Attributes(0).Value = "" Or xmlnode.Attributes(0).Value = " " Then
                                        _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」值")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "檔案類別" Then
                                If xmlnode.Attributes.Count = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」屬性")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    If xmlnode.Attributes(0).Value = "" Or xmlnode.Attributes(0).Value = " " Then
                                        _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的「代碼」值")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "案由" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    ' A 案由 longer than 300 characters after trimming goes to
                                    ' _必要欄位輸入錯誤集合, not to the missing-field list.
                                    If xmlnode.InnerText.Trim.Length > 300 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If

                            ElseIf xmlnode.Name = "年度號" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    ' " 0999 " trims to length 4 and passes; "10000" has length 5
                                    ' and is reported.
                                    If xmlnode.InnerText.Trim.Length > 4 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "分類號" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    If xmlnode.InnerText.Trim.Length > 20 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    ElseIf InStr(xmlnode.InnerText.Trim, "/") <> 0 Or InStr(xmlnode.InnerText.Trim, "?") <> 0 Then
                                        containsIllegalSymbol = True
                                    End If
                                End If
                            ElseIf xmlnode.Name = "案次號" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    If xmlnode.InnerText.Trim.Length > 300 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "卷次號" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    If xmlnode.InnerText.Trim.Length > 4 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "目次號" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    ' 目次號 allows at most 3 trimmed characters, so "002" passes and
                                    ' "0002" is reported.
                                    If xmlnode.InnerText.Trim.Length > 3 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "機關代碼" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                Else
                                    ' 機關代碼 allows at most 10 trimmed characters.
                                    If xmlnode.InnerText.Trim.Length > 10 Then
                                        _必要欄位輸入錯誤集合.Add("案件(" & s & ") " & xmlnode.Name & "的值 長度錯誤")
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    End If
                                End If
                            ElseIf xmlnode.Name = "文件產生日期" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                End If
                                ' IndexOfAny receives the string "/" converted to a one-element
                                ' Char array, so this searches the untrimmed value for '/'. This
                                ' test runs independently of the empty test, so a value such as
                                ' "1/2" is reported as a rule violation.
                                If value.IndexOfAny("/") <> -1 Then
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    _違反原則集合.Add("案件(" & s & ") " & xmlnode.Name & " 日期不應包含'/'符號")
                                End If
                            ElseIf xmlnode.Name = "電子檔案名稱" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                End If
                            ElseIf xmlnode.Name = "電子檔案確認日期" Then
                                If xmlnode.InnerText.Trim.Length = 0 Then
                                    _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name & "的 值")
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                End If
                                ' The same '/' test as for 文件產生日期, written to _違反原則集合 under this
                                ' element's name.
                                If value.IndexOfAny("/") <> -1 Then
                                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                    _違反原則集合.Add("案件(" & s & ") " & xmlnode.Name & " 日期不應包含'/'符號")
                                End If
                            ElseIf value = "" Or value = " " Then
                                Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                _必要欄位未輸入集合.Add("案件(" & s & ") " & xmlnode.Name)
                            Else
                                If value.IndexOfAny("/") <> -1 Then
                                    If xmlnode.Name = "電子檔案確認日期" Or xmlnode.Name = "文件產生日期" Then
                                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                                        _違反原則集合.Add("案件(" & s & ") " & xmlnode.Name & " 日期不應包含'/'符號")
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ex.ToString()
                        End Try
                    Next
                Catch ex As Exception

                End Try
                Next

            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies entries of _必要欄位未輸入集合暫存 into _必要欄位未輸入集合 unless removeXML.xml in the executable's
    ''' folder lists the same text, one entry per child of its root. Without that file, or with an
    ''' empty temporary collection, nothing is copied. The final test runs in every case.
    ''' </summary>
    Private Sub removeXML()
        Dim xPath As String = System.Windows.Forms.Application.StartupPath & "\removeXML.xml"
        Dim ls As New List(Of String)
        If System.IO.File.Exists(xPath) Then
            If Me._必要欄位未輸入集合暫存.Count > 0 Then
                Dim cxml As XmlDocument = New XmlDocument() With {.XmlResolver = Nothing}
                cxml.Load(xPath)
                Dim childnodes As XmlNodeList = cxml.DocumentElement.ChildNodes
                For i = 0 To childnodes.Count - 1
                    ls.Add(childnodes(i).InnerText)
                Next

                For i = 0 To Me._必要欄位未輸入集合暫存.Count - 1
                    ' List.Contains compares exactly and case-sensitively, so an exclusion entry
                    ' must equal the whole stored message character for character.
                    If Not ls.Contains(Me._必要欄位未輸入集合暫存(i)) Then
                        Me._必要欄位未輸入集合.Add(Me._必要欄位未輸入集合暫存(i))
                    End If
                Next
            End If
        End If
        ' The bit is set from the collections' contents, so entries added by any earlier check,
        ' not only by this method, trigger it.
        If Me._必要欄位未輸入集合.Count > 0 Or Me._必要屬性未輸入集合.Count > 0 Then
            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
        End If
    End Sub

    ''' <summary>
    ''' Walks the tree depth first, handling a node's descendants before its own attributes. Each
    ''' attribute whose value is empty or a single space is reported as name:attribute, so &lt;a
    ''' b=""/&gt; gives "a:b". The recursion depth equals the document's nesting depth.
    ''' </summary>
    Private Sub checkAttributesValues(xd As XmlNode)
        For i As Integer = 0 To xd.ChildNodes.Count - 1
            Dim tn As XmlNode = xd.ChildNodes(i)
            If tn.ChildNodes.Count >= 1 Then checkAttributesValues(tn)
            Try
                ' Text and comment nodes have no Attributes collection; the resulting exception is
                ' caught and that node is skipped.
                If tn.Attributes.Count > 0 Then
                    For j = 0 To tn.Attributes.Count - 1
                        If tn.Attributes(j).Value = "" Or tn.Attributes(j).Value = " " Or tn.Attributes(j).Value.Length = 0 Then
                            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                            _必要屬性未輸入集合.Add(tn.Name & ":" & tn.Attributes(j).Name)
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try


        Next
    End Sub

    ''' <summary>
    ''' Checks each node in _ReferenceNods by its URI attribute. URIs starting with "#" point inside
    ''' the document and are not examined further. A missing URI, or one resolving outside the
    ''' package folder, is reported as 外部檔案不符規定. Other URIs are resolved against the XML document's
    ''' folder: a missing file is reported as 外部檔案遺失, and otherwise the file's extension is checked
    ''' and its digest compared with DigestValue.
    ''' </summary>
    Private Sub checkExternalFiles()

        For Each r As XmlNode In _ReferenceNods
            ' When the attribute is absent there is no name to report, so the fixed text URI屬性遺失
            ' is recorded instead.
            If r.Attributes("URI") Is Nothing Then
                Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案不符規定

                Me._不符規定外部檔案集合.Add("URI屬性遺失")
            ElseIf Not r.Attributes("URI").Value.StartsWith("#") AndAlso Not IsInsidePackageFolder(r.Attributes("URI").Value) Then
                Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案不符規定

                Me._不符規定外部檔案集合.Add(r.Attributes("URI").Value)
            ElseIf Not r.Attributes("URI").Value.StartsWith("#") Then

                ' The path joins the document's local directory with the URI text as written:
                ' folder C:\pkg and URI "a\b.pdf" give C:\pkg\a\b.pdf.
                Dim filePath As String = Path.GetDirectoryName(New Uri(xmlDocument.BaseURI).LocalPath) & "\" & r.Attributes("URI").Value
                Dim stream As Stream = Nothing
                Dim fi As New FileInfo(filePath)
                If System.IO.File.Exists(filePath) Then

                    ' settings must hold upper-case extensions without the dot, since "b.pdf" is
                    ' looked up as "PDF". A file with a disallowed extension is still hashed
                    ' below.
                    If Not settings.Contains(System.IO.Path.GetExtension(filePath).Replace(".", "").ToUpper) Then
                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案不符規定
                        Me._不符規定外部檔案集合.Add(System.IO.Path.GetFileName(filePath))
                    End If

                    ' Files over 104857600 bytes (100 × 1024 × 1024) are read directly through a
                    ' read-only FileStream with a 65536-byte buffer instead of through
                    ' _sp.getStream, so such files bypass whatever _sp does to the content.
                    If fi.Length > (104857600) Then
                        stream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read, 65536)
                    Else
                        stream = Me._sp.getStream(filePath)
                    End If

                    ' A Nothing stream from _sp.getStream is reported as a hash error in the Else
                    ' branch.
                    If Not stream Is Nothing Then
                        ' Looks for a direct child element named DigestValue, using no namespace
                        ' prefix in the path.
                        Dim digestValue As XmlNode = r.SelectSingleNode("DigestValue")
                        Dim hashValue As String
                        If digestValue Is Nothing Then
                            stream.Close()
                            Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案雜湊值錯誤
                            Me._雜湊錯誤外部檔案集合.Add("缺少DigestValue節點")
                        Else
                            ' The algorithm is chosen by the length of the stored Base64 digest. A
                            ' 20-byte SHA-1 digest encodes to exactly 28 characters, so anything
                            ' longer is hashed with sha2CSP, and anything of 28 or fewer
                            ' characters with sha1CSP.
                            If digestValue.InnerText.Length > 28 Then
                                hashValue = Convert.ToBase64String(sha2CSP.ComputeHash(stream))
                            Else
                                hashValue = Convert.ToBase64String(sha1CSP.ComputeHash(stream))
                            End If
                            stream.Close()
                            ' This is an exact match of the Base64 texts, so any surrounding
                            ' whitespace in DigestValue makes it fail.
                            If hashValue <> digestValue.InnerText Then
                                Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案雜湊值錯誤

                                Me._雜湊錯誤外部檔案集合.Add(System.IO.Path.GetFileName(filePath))
                            End If
                            ' When IsDecrypt is set after reading a file, that file is also listed
                            ' in _檔案解密集合, whether or not its hash matched.
                            If Me._sp.IsDecrypt Then
                                Me._檔案解密集合.Add(System.IO.Path.GetFileName(filePath) & "檔案已解密")
                            End If

                        End If
                    Else
                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案雜湊值錯誤

                        ' GetType.Equals matches the exact type only, so a subclass of
                        ' EncryptedStreamProvider gets the short message without the serial
                        ' number.
                        If Me._sp.GetType.Equals(GetType(EncryptedStreamProvider)) Then

                            Me._雜湊錯誤外部檔案集合.Add(String.Format("{0}取得資料流失敗,未使用憑證序號({1})之私密金鑰進行解密。請插入機關憑證進行解密，如無法解密，請進行憑證註冊並至GCA網站下載及安裝最新版本HICOS卡片管理工具。如為移轉(交)封裝檔，請洽移交機關重新下載憑證，重製移轉(交)封裝檔。請參閱操作手冊。", filePath, TryCast(Me._sp, EncryptedStreamProvider).SerialNumber))


                        Else
                            Me._雜湊錯誤外部檔案集合.Add(String.Format("{0}取得資料流失敗", filePath))
                        End If


                    End If


                Else
                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.外部檔案遺失

                    ' Only the file name is recorded, so files of the same name in different
                    ' subfolders look alike in this list.
                    Me._遺失外部檔案集合.Add(System.IO.Path.GetFileName(filePath))
                End If
            End If
        Next


    End Sub

    Private Function IsInsidePackageFolder(uriValue As String) As Boolean
        ' BaseURI is where the document was loaded from, and its folder, normalised by
        ' GetFullPath, is the package root. GetFullPath also resolves "..", so URI "..\x.pdf"
        ' under C:\pkg becomes C:\x.pdf and fails the test.
        Dim baseDir As String = Path.GetFullPath(Path.GetDirectoryName(New Uri(xmlDocument.BaseURI).LocalPath))
        Dim fullPath As String = Path.GetFullPath(baseDir & "\" & uriValue)
        ' The trailing separator stops a sibling folder from passing as inside. With base
        ' "C:\pkg", "C:\pkg2\a.pdf" would match a bare prefix but does not match "C:\pkg\".
        ' The comparison ignores case, as Windows paths do.
        If Not baseDir.EndsWith(Path.DirectorySeparatorChar) Then baseDir &= Path.DirectorySeparatorChar
        Return fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub checkRules()
        ' Each rule's Evaluate receives the whole document. A False result sets 資料錯誤 and records
        ' the rule's 原則名稱. A rule that throws is passed over with no entry, and a Nothing rules
        ' collection means no rule checks run at all.
        If Not rules Is Nothing Then
            For i = 0 To rules.Count - 1
                Try
                    If Not rules.Item(i).Evaluate(_xmlDocument) Then
                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.資料錯誤
                        Me._違反原則集合.Add(rules.Item(i).原則名稱)
                    End If

                Catch ex As Exception

                End Try

            Next
        End If
    End Sub


End Class
