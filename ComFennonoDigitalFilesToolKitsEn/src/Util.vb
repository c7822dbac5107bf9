Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' Instance members check signatures and references and record failures in the two lists; the
''' Shared members read single fields from package XML files and need no instance state.
''' </summary>
Public Class Util

    ''' <summary>
    ''' arrNotPassItems and arrNotPassDescs are parallel: ValidSig always adds one entry to each
    ''' together, so equal indexes pair a failed item with its description. Nothing in this class
    ''' clears them, so results accumulate across calls on one instance.
    ''' </summary>
    Public arrNotPassItems As ArrayList = New ArrayList()
    Public arrNotPassDescs As ArrayList = New ArrayList()



    ''' <summary>
    ''' Returns the C14N form of the given XML text, with comments dropped; malformed input makes
    ''' LoadXml throw, and the Catch passes that exception to the caller unchanged.
    ''' </summary>
    Public Function GetCanonicalXML(ByVal argXML As String) As String
        Dim retXml As String = ""

        Try
            Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            doc.LoadXml(argXML)

            Dim t As Security.Cryptography.Xml.XmlDsigC14NTransform = New Security.Cryptography.Xml.XmlDsigC14NTransform()
            t.LoadInput(doc)
            Dim so As System.IO.Stream = t.GetOutput(GetType(System.IO.Stream))
            retXml = (New System.IO.StreamReader(so)).ReadToEnd()


            '20080714增加,因.NET Framework 1.1版本會將xml中特殊的cr字元:bytes 13 改為 "
            If retXml.IndexOf("&#xD") <> -1 Then
                retXml = retXml.Replace("&#xD;", "")
            End If

        Catch ex As Exception
            Throw
        End Try

        Return retXml

    End Function

    Public Function GetFileHash(ByVal argFilePath As String, ByVal argAlgo As String) As String
        ' The algorithm URI is compared after ToUpper, so any letter case matches. Only the
        ' XMLDSig SHA-1 and SHA-256 URIs are handled; anything else returns an empty string.
        If argAlgo.ToUpper = "HTTP://WWW.W3.ORG/2000/09/XMLDSIG#SHA1" Then
            Try
                Dim sha1Sec As Security.Cryptography.SHA1CryptoServiceProvider = New Security.Cryptography.SHA1CryptoServiceProvider()

                ' FileShare.ReadWrite lets the file be hashed while another process holds it open
                ' for writing. The digest is returned as Base64, the same form as an XMLDSig
                ' DigestValue, and any I/O error returns an empty string instead of throwing.
                Dim fs As New IO.FileStream(argFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                Dim arrHash() As Byte = sha1Sec.ComputeHash(fs)

                fs.Close()

                Return Convert.ToBase64String(arrHash)
            Catch ex As Exception
                Return ""
            End Try
        ElseIf argAlgo.ToUpper = "HTTP://WWW.W3.ORG/2001/04/XMLDSIG-MORE#SHA256" Then

            Try
                Dim sha256Sec As Security.Cryptography.SHA256CryptoServiceProvider = New Security.Cryptography.SHA256CryptoServiceProvider()

                Dim fs As New IO.FileStream(argFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

                Dim arrHash() As Byte = sha256Sec.ComputeHash(fs)
                fs.Close()


                Return Convert.ToBase64String(arrHash)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the string, using the same URI rules as GetFileHash. An unknown
    ''' URI or any failure gives an empty string, which never equals the non-empty Base64 text of a
    ''' real digest.
    ''' </summary>
    Public Function GetStrHash(ByVal argString As String, ByVal argAlgo As String) As String
        If argAlgo.ToUpper = "HTTP://WWW.W3.ORG/2000/09/XMLDSIG#SHA1" Then
            Dim sha1Sec As Security.Cryptography.SHA1CryptoServiceProvider = New Security.Cryptography.SHA1CryptoServiceProvider()
            Try
                Dim arrTemp() As Byte = Text.Encoding.UTF8.GetBytes(argString)
                Return Convert.ToBase64String(sha1Sec.ComputeHash(arrTemp))
            Catch ex As Exception
                Return ""
            End Try
        ElseIf argAlgo.ToUpper = "HTTP://WWW.W3.ORG/2001/04/XMLDSIG-MORE#SHA256" Then
            Try
                Dim sha256Sec As Security.Cryptography.SHA256CryptoServiceProvider = New Security.Cryptography.SHA256CryptoServiceProvider()
                Dim arrTemp() As Byte = Text.Encoding.UTF8.GetBytes(argString)
                Return Convert.ToBase64String(sha256Sec.ComputeHash(arrTemp))
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    '檢查檔案路徑長度
    Public Shared Function 是否檔案路徑太長(ByVal argString As String) As Integer
        ' A path of exactly 200 characters still returns 0; only 201 or more characters return -1.
        ' A Nothing argument throws.
        If argString.Length > 200 Then
            Return -1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The type comes from the root element name. Unknown names stay 不是封裝檔, and only the
    ''' parse-error messages listed below turn into 無法判斷.
    ''' </summary>
    Public Shared Function 是否為封裝檔(ByVal fileName As String) As 封裝檔類型

        Dim SignFileType As 封裝檔類型 = 封裝檔類型.不是封裝檔

        Try
            Dim bXmlModified As Boolean = False

            Dim xDoc As XmlDocument = New XmlDocument()
            ' Without a resolver, an external DTD or external entities named by a DOCTYPE are not
            ' fetched while loading.
            xDoc.XmlResolver = Nothing

            Dim sr As StreamReader = New StreamReader(fileName, True)
            ' Peek makes the reader consume any byte order mark, so CurrentEncoding reflects the
            ' detected encoding rather than the default.
            sr.Peek()
            Dim enc1 As String = sr.CurrentEncoding.HeaderName
            sr.Close()

            xDoc.Load(fileName)

            ' ToUpper changes only Latin letters, so a root named rowset or Rowset also matches
            ' ROWSET, while the Chinese names must match exactly.
            Select Case xDoc.DocumentElement.Name.ToUpper()
                Case "電子封裝檔", "線上簽核"
                    SignFileType = 封裝檔類型.電子檔案封裝檔
                Case "媒體封裝檔"
                    SignFileType = 封裝檔類型.電子媒體封裝檔格式
                Case "移轉封裝檔"
                    SignFileType = 封裝檔類型.移轉交電子媒體封裝檔格式
                Case "ROWSET"
                    SignFileType = 封裝檔類型.公文檔案管理傳輸格式
                    ' Each assignment overwrites the previous one, so a ROWSET root is reported as
                    ' 檔案目錄彙送格式.
                    SignFileType = 封裝檔類型.電子檔案詮釋資料格式
                    SignFileType = 封裝檔類型.檔案目錄彙送格式
                Case "檔案分類"
                    SignFileType = 封裝檔類型.分類表彙送格式
                Case Else

            End Select


        Catch ex As Exception
            'It cannot be signfile if it cannot be loaded for parsing   
            If ex.Message.StartsWith("指定編碼中有無效字元") Or ex.Message.StartsWith("'?' 字元、十六進位值 0x3F，無法包含在名稱中") Or ex.Message.StartsWith("必須是外部 ID、'[' 或 '>'") Or ex.Message.Contains("是無效的字元") Then
                ' These checks compare localized exception text, so they match only when the
                ' runtime reports these messages in that wording; every other load error keeps
                ' 不是封裝檔.
                SignFileType = 封裝檔類型.無法判斷
                Console.WriteLine(ex.Message)
            End If
        End Try

        ' An entry under this exact file name in mediaEnveFiles overrides whatever the XML check
        ' decided, including 無法判斷 and 不是封裝檔.
        If XMLFile.mediaEnveFiles IsNot Nothing Then
            If XMLFile.mediaEnveFiles(fileName) IsNot Nothing Then
                SignFileType = 封裝檔類型.電子檔案封裝檔
            End If
        End If

        Return SignFileType

    End Function

    Public Shared Function 是否為附件三封裝檔(ByVal fileName As String) As Boolean
        Dim bIsAtt3 As Boolean = False
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)

            ' Only a root named 電子封裝檔 counts. A 線上簽核 root, which 是否為封裝檔 treats as the same type,
            ' returns False here, as does any load error.
            Select Case xDoc.DocumentElement.Name.ToUpper()
                Case "電子封裝檔"
                    bIsAtt3 = True
                Case Else
                    bIsAtt3 = False
            End Select

        Catch ex As Exception
            bIsAtt3 = False
        End Try

        Return bIsAtt3

    End Function

    Public Shared Function GetDocNo(ByVal fileName As String) As String
        Dim strDocNo As String = ""
        Try

            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            ' Takes the first 收文字號 anywhere in the document. If it is absent or its text is empty,
            ' the first 發文字號 is used instead; a load error gives an empty string.
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("收文字號")

            If selectedNodes.Count > 0 Then
                strDocNo = selectedNodes.Item(0).InnerText
            Else
                strDocNo = ""
            End If

            If strDocNo = "" Then
                selectedNodes = xDoc.GetElementsByTagName("發文字號")
                If selectedNodes.Count > 0 Then
                    strDocNo = selectedNodes.Item(0).InnerText
                Else
                    strDocNo = ""
                End If
            End If

        Catch ex As Exception
            strDocNo = ""
        End Try

        Return strDocNo
    End Function

    Public Shared Function GetCreateDate(ByVal fileName As String) As String
        Dim strDate As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            Dim selectedNodes As XmlNodeList

            Dim strDocType As String = If(xDoc.DocumentType IsNot Nothing, xDoc.DocumentType.Name, "")
            If strDocType = "電子封裝檔" Then
                selectedNodes = xDoc.GetElementsByTagName("文件產生日期")
            Else
                selectedNodes = xDoc.GetElementsByTagName("文件產生日期")
            End If


            If selectedNodes.Count > 0 Then
                Dim strTemp As String = selectedNodes.Item(0).InnerText
                ' Short values are left-padded to seven digits, e.g. "970714" becomes "0970714",
                ' and an empty element becomes "0000000". Longer values are parsed as a date and
                ' cut to a three-digit year, e.g. "2008/07/14 10:00" gives 2008 - 1911 = 97, shown
                ' as "097". Callers can therefore receive either a seven-digit or a three-digit
                ' string.
                If strTemp.Length <= 7 Then
                    strDate = strTemp.PadLeft(7, "0"c)
                Else
                    Try
                        strDate = (DateTime.Parse(strTemp).Year - 1911).ToString.PadLeft(3, "0"c)
                    Catch ex As Exception

                    End Try

                End If
            Else
                strDate = "其他"
            End If

        Catch ex As Exception
            strDate = "其他"
        End Try

        ' Only a failed parse of a long value leaves strDate empty here; it is then reported as
        ' 其他, the same as a missing element.
        If strDate = "" Then
            strDate = "其他"
        End If

        Return strDate
    End Function

    Public Shared Function GetKeepYear(ByVal fileName As String) As String
        Dim strKeepYear As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("調整後之保存年限")

            ' 調整後之保存年限 takes priority over 保存年限. The text goes through CInt and the format "00",
            ' e.g. "5" gives "05" and "30" stays "30". Non-numeric text throws and lands in the
            ' Catch, which returns an empty string rather than 其他.
            If selectedNodes.Count > 0 Then
                strKeepYear = CInt(selectedNodes.Item(0).InnerText).ToString("00")
            Else
                selectedNodes = xDoc.GetElementsByTagName("保存年限")

                If selectedNodes.Count > 0 Then
                    strKeepYear = CInt(selectedNodes.Item(0).InnerText).ToString("00")
                Else
                    strKeepYear = "其他"
                End If
            End If

        Catch ex As Exception
            strKeepYear = ""
        End Try
        Return strKeepYear
    End Function

    Public Shared Function GetTitle(ByVal fileName As String) As String
        Dim strTitle As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            ' Like GetDocName, GetYear and GetClass below, this takes the inner text of the first
            ' matching element anywhere in the document. It returns an empty string when the
            ' element is missing or the file cannot be loaded.
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("案由")

            If selectedNodes.Count > 0 Then
                strTitle = selectedNodes.Item(0).InnerText
            Else
                strTitle = ""
            End If

        Catch ex As Exception
            strTitle = ""
        End Try
        Return strTitle
    End Function

    Public Shared Function GetDocName(ByVal fileName As String) As String
        Dim strDoc As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("案名")

            If selectedNodes.Count > 0 Then
                strDoc = selectedNodes.Item(0).InnerText
            Else
                strDoc = ""
            End If

        Catch ex As Exception
            strDoc = ""
        End Try
        Return strDoc
    End Function

    Public Shared Function GetYear(ByVal fileName As String) As String
        Dim strYear As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            ' 年度號 is the same element that GetFileNo uses as its first segment.
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("年度號")

            If selectedNodes.Count > 0 Then
                strYear = selectedNodes.Item(0).InnerText
            Else
                strYear = ""
            End If

        Catch ex As Exception
            strYear = ""
        End Try
        Return strYear
    End Function

    Public Shared Function GetClass(ByVal fileName As String) As String
        Dim strClass As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("分類號")

            If selectedNodes.Count > 0 Then
                strClass = selectedNodes.Item(0).InnerText
            Else
                strClass = ""
            End If

        Catch ex As Exception
            strClass = ""
        End Try
        Return strClass
    End Function

    Public Shared Function GetFileNo(ByVal fileName As String) As String
        Dim strFileNo As String = ""
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)
            Dim selectedNodes As XmlNodeList

            ' Builds five segments joined by "-" in the fixed order 年度號, 分類號, 案次號, 卷次號, 目次號. A
            ' missing element leaves its segment empty but keeps the dash. For example, 年度號 "097",
            ' 分類號 "0101", no 案次號, 卷次號 "1" and 目次號 "2" give "097-0101--1-2", and a file with none
            ' of them gives "----".
            selectedNodes = xDoc.GetElementsByTagName("年度號")
            If selectedNodes.Count > 0 Then
                strFileNo = selectedNodes.Item(0).InnerText
            Else
                strFileNo = ""
            End If

            selectedNodes = xDoc.GetElementsByTagName("分類號")
            If selectedNodes.Count > 0 Then
                strFileNo += "-" + selectedNodes.Item(0).InnerText
            Else
                strFileNo += "-"
            End If

            selectedNodes = xDoc.GetElementsByTagName("案次號")
            If selectedNodes.Count > 0 Then
                strFileNo += "-" + selectedNodes.Item(0).InnerText
            Else
                strFileNo += "-"
            End If

            selectedNodes = xDoc.GetElementsByTagName("卷次號")
            If selectedNodes.Count > 0 Then
                strFileNo += "-" + selectedNodes.Item(0).InnerText
            Else
                strFileNo += "-"
            End If

            selectedNodes = xDoc.GetElementsByTagName("目次號")
            If selectedNodes.Count > 0 Then
                strFileNo += "-" + selectedNodes.Item(0).InnerText
            Else
                strFileNo += "-"
            End If

        Catch ex As Exception
            ' A load error returns an empty string. This differs from the "----" returned for a
            ' loadable file that lacks all five elements.
            strFileNo = ""
        End Try
        Return strFileNo
    End Function

    Public Shared Function GetEnveFileType(ByVal fileName As String) As EnumModule.EnumEnveFileType

        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)

            ' Checks run in order and the first match wins: 封裝檔資訊 equal to 電子檔案; then the 代碼
            ' attribute of 檔案類別 (2 for file, 1 for image); then 封裝檔資訊 text 正版電子檔 or 正版影像檔. Any
            ' other text gives EnveElecFile.
            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("封裝檔資訊")
            If selectedNodes.Count > 0 Then
                If selectedNodes(0).InnerText.Equals("電子檔案") Then
                    Return EnumModule.EnumEnveFileType.EnveElecFile
                End If
            End If

            selectedNodes = xDoc.GetElementsByTagName("檔案類別")

            If selectedNodes.Count > 0 Then
                ' A 檔案類別 element without 代碼 throws here. Like every exception in this method,
                ' including the one raised for a missing 封裝檔資訊, it is caught below and yields
                ' EnveElecFile.
                If selectedNodes(0).Attributes("代碼").Value = "2" Then
                    Return EnumModule.EnumEnveFileType.EnveElecFile
                ElseIf selectedNodes(0).Attributes("代碼").Value = "1" Then
                    Return EnumModule.EnumEnveFileType.EnveElecPhoto
                End If
            End If

            selectedNodes = xDoc.GetElementsByTagName("封裝檔資訊")
            If selectedNodes.Count = 0 Then
                Throw New Exception("封裝檔[" & fileName & "]格式有誤")
            Else
                If selectedNodes(0).InnerText = "正版電子檔" Then
                    Return EnumModule.EnumEnveFileType.EnveElecFile
                ElseIf selectedNodes(0).InnerText = "正版影像檔" Then
                    Return EnumModule.EnumEnveFileType.EnveElecPhoto
                Else
                    Return EnumModule.EnumEnveFileType.EnveElecFile
                End If
            End If
        Catch ex As Exception
            Return EnumModule.EnumEnveFileType.EnveElecFile
        End Try

    End Function

    Public Shared Function GetEnveFormatType(ByVal fileName As String) As EnumModule.EnumEnveFormatType
        Try
            Dim xDoc As XmlDocument = New XmlDocument()
            xDoc.XmlResolver = Nothing
            xDoc.Load(fileName)

            Dim selectedNodes As XmlNodeList = xDoc.GetElementsByTagName("封裝檔資訊")
            ' Any 封裝檔資訊 text other than exactly 電子檔案, including an empty one, gives EnveElecPhoto;
            ' a load error gives EnveElecFile.
            If selectedNodes.Count > 0 Then
                If selectedNodes(0).InnerText.Equals("電子檔案") Then
                    Return EnumModule.EnumEnveFormatType.EnveElecFile
                Else
                    Return EnumModule.EnumEnveFormatType.EnveElecPhoto
                End If
            End If

        Catch ex As Exception
            Return EnumModule.EnumEnveFormatType.EnveElecFile
        End Try

    End Function


    Public Shared Function 解析時間(ByVal s As String) As DateTime
        ' Expects at least eleven digits: three for the year, then two each for month, day, hour
        ' and minute. The year has 1911 added, e.g. "09707141530" becomes "2008/07/14 15:30".
        ' Shorter input makes Substring throw, and text that does not form a valid date makes
        ' Parse throw; neither is caught here.
        Return DateTime.Parse(String.Format("{0}/{1}/{2} {3}:{4}", Integer.Parse(s.Substring(0, 3)) + 1911, s.Substring(3, 2), s.Substring(5, 2), s.Substring(7, 2), s.Substring(9, 2)))
    End Function

    Public Shared Function getTrackInformation(ByVal 簽核物件節點 As XmlNode) As String
        Dim s As String = ""

        '角色
        Try
            ' Role and name come from the 異動資訊/簽核人員 path under an Object ancestor of the node. If
            ' any step is missing, the exception is ignored and the result starts with " 於 "
            ' alone.
            s = 簽核物件節點.SelectSingleNode("ancestor::Object").SelectSingleNode("異動資訊/簽核人員/角色").InnerText + " " + 簽核物件節點.SelectSingleNode("ancestor::Object").SelectSingleNode("異動資訊/簽核人員/姓名").InnerText
        Catch ex As Exception

        End Try

        s = s + " 於 "

        '時間
        Dim st As String = ""
        Try
            st = 簽核物件節點.SelectSingleNode("./@產生時間").Value
        Catch ex As Exception
        End Try
        ' A missing 產生時間 makes .Value throw inside the Try, giving 時間遺失. A present but malformed
        ' value reaches 解析時間 outside any Try, so its exception propagates to the caller. Date and
        ' time are joined without a separator and follow the current culture's short formats.
        If st <> "" Then
            '解析
            Dim dt As DateTime = Util.解析時間(st)
            st = dt.ToShortDateString() + dt.ToShortTimeString()
        Else
            st = "時間遺失"
        End If

        Return s + st
    End Function


    'validation for complicated signature in Chinese Data format(or something alike)

    Public Function ValidSig(ByVal argNode As XmlNode) As Boolean
        '1. Check all parameters is ok
        If argNode.ChildNodes.Count >= 3 Then
            Try
                '1.1 Get Certificate from signature
                Dim signInfoElement As XmlNode = GetSubNodeWithName(argNode, "SignedInfo")
                Dim canMethodElement As XmlNode = GetSubNodeWithName(signInfoElement, "CanonicalizationMethod")
                Dim signMethodElement As XmlNode = GetSubNodeWithName(signInfoElement, "SignatureMethod")

                Dim keyInfoElement As XmlNode = GetSubNodeWithName(argNode, "KeyInfo")
                Dim x509DataElement As XmlNode = GetSubNodeWithName(keyInfoElement, "X509Data")
                Dim x509CertificateElement As XmlNode = GetSubNodeWithName(x509DataElement, "X509Certificate")

                Dim signInfoForm As String = signInfoElement.OuterXml
                Dim canMethod As String = canMethodElement.Attributes("Algorithm").Value.ToString()
                Dim signValue As String = GetSubNodeWithName(argNode, "SignatureValue").InnerText
                Dim certForm As String = x509CertificateElement.InnerText
                Dim signMethod As String = signMethodElement.Attributes("Algorithm").Value.ToString()

                ' A wrong canonicalization or signature method URI only adds a failure entry; the
                ' Boolean result still depends solely on the RSA check below.
                If canMethod.ToUpper() <> "HTTP://WWW.W3.ORG/TR/2001/REC-XML-C14N-20010315" Then
                    arrNotPassItems.Add("簽核點簽章")
                    arrNotPassDescs.Add("驗章未通過-封裝檔指定之正規化演算法為不正確")
                End If

                If signMethod.ToUpper() <> "HTTP://WWW.W3.ORG/2000/09/XMLDSIG#RSA-SHA1" Then
                    arrNotPassItems.Add("簽核點簽章")
                    arrNotPassDescs.Add("驗章未通過-封裝檔指定之加簽演算法不正確")
                End If

                '1.2 Canonicalize signedinfo part
                Dim xDoc As XmlDocument = New XmlDocument
                ' SignedInfo is reparsed on its own and canonicalized, and the UTF-8 bytes of that
                ' text are hashed with SHA-1. The signature value is then verified against this
                ' digest.
                xDoc.LoadXml(signInfoForm)
                Dim t As XmlDsigC14NTransform = New XmlDsigC14NTransform()
                t.LoadInput(xDoc)
                Dim so As IO.Stream = t.GetOutput(GetType(IO.Stream))
                signInfoForm = (New IO.StreamReader(so)).ReadToEnd()

                '2. Begin to verify the signature
                Dim sha1Sec As SHA1Managed = New SHA1Managed()
                ' Both the certificate and the signature value are Base64 text. Invalid Base64
                ' makes these calls throw, which goes to the Catch and on to the caller.
                Dim arrCert() As Byte = Convert.FromBase64CharArray(certForm.ToCharArray(), 0, certForm.Length)
                Dim strTempSign As String = signValue
                Dim arrRealSign() As Byte = Convert.FromBase64String(strTempSign)

                Dim strTemp As String = signInfoForm
                Dim arrTemp() As Byte = Text.Encoding.UTF8.GetBytes(strTemp)
                Dim arrVerify() As Byte = sha1Sec.ComputeHash(arrTemp)

                Dim x509Cert As X509Certificate2 = New X509Certificate2(arrCert)
                ' This Shared setting applies to every RSACryptoServiceProvider created afterwards
                ' in the process, not just to this one.
                System.Security.Cryptography.RSACryptoServiceProvider.UseMachineKeyStore = True
                ' The certificate's public key is cast to RSACryptoServiceProvider, so a key of
                ' another type makes the cast throw. On a failed check, one entry is added to each
                ' list and False is returned.
                Dim bVerified As Boolean = CType(x509Cert.PublicKey.Key, RSACryptoServiceProvider).VerifyHash(arrVerify, CryptoConfig.MapNameToOID("SHA1"), arrRealSign)
                If Not bVerified Then
                    arrNotPassItems.Add("簽核點簽章")
                    arrNotPassDescs.Add("驗章未通過")
                End If

                Dim 時戳節點 As XmlNode = argNode.NextSibling
                If 時戳節點 IsNot Nothing Then
                    If 時戳節點.Name = "簽章時戳" Then
                        '時戳檢驗通過與否,原則上不影響簽章的通過與否
                    End If
                End If

                Return bVerified
            Catch ex As Exception
                Throw ex
            End Try
        Else
            ' Fewer than three child nodes counts as a failed signature and is recorded like one.
            arrNotPassItems.Add("簽核點簽章")
            arrNotPassDescs.Add("驗章未通過")
            Return False
        End If
    End Function

    Public Function GetSubNodeWithName(ByVal argNode As XmlNode, ByVal argName As String) As XmlNode
        ' Compares the full Name, prefix included, ignoring case, and looks only among direct
        ' children; for example, a child named ds:SignedInfo does not match "SignedInfo". The
        ' first match is returned, or Nothing if there is none.
        For i As Integer = 0 To argNode.ChildNodes.Count - 1
            If argNode.ChildNodes(i).Name.ToUpper() = argName.ToUpper() Then
                Return argNode.ChildNodes(i)
            End If
        Next

        Return Nothing

    End Function

    Public Function ValidRef(ByVal argNode As XmlNode, ByVal m_strEnveFilePath As String) As String()
        ' Returns Nothing when the reference checks out; otherwise it returns a two-element array
        ' of the URI and a failure message. A URI not starting with # names a file beside the
        ' package: for m_strEnveFilePath "C:\pkg\a.xml" and URI "b.pdf", the file checked is
        ' "C:\pkg\b.pdf".
        Dim strURI As String = argNode.Attributes("URI").Value.ToString()

        If strURI.StartsWith("#") = False Then
            Dim iLastBackSlash As Integer = m_strEnveFilePath.LastIndexOf("\")
            Dim strPath As String = m_strEnveFilePath.Substring(0, iLastBackSlash)
            If strPath.EndsWith("\") = False Then
                strPath = strPath & "\"
            End If
            Dim strFilePath As String = strPath & strURI
            If IO.File.Exists(strFilePath) = False Then
                Return New String() {strURI, "檔案已不存在"}
            Else
                Dim strAlgo As String = GetSubNodeWithName(argNode, "DigestMethod").Attributes("Algorithm").Value.ToString
                Dim strDigestValue As String = GetSubNodeWithName(argNode, "DigestValue").InnerText

                ' Only the SHA-1 URI is accepted here, although GetFileHash also handles SHA-256.
                ' The computed Base64 is compared as exact text with DigestValue, so a file that
                ' cannot be read yields an empty hash and is reported as tampered.
                If strAlgo.ToUpper <> "HTTP://WWW.W3.ORG/2000/09/XMLDSIG#SHA1" Then
                    Return New String() {strURI, "封裝檔中指定外部檔案雜湊演算法不正確"}
                Else
                    Dim strHashValue As String = GetFileHash(strFilePath, strAlgo)
                    If strHashValue <> strDigestValue Then
                        Return New String() {strURI, "檔案遭竄改,原始雜湊值[" & strDigestValue & "],目前雜湊值[" & strHashValue & "]"}
                    Else
                        Return Nothing
                    End If
                End If

            End If
        Else
            '' //Whole XML Content Validation
            Try
                '內部檔案雜湊值檢驗
                strURI = strURI.Substring(1)
                Dim pattern As String = "//*[@Id='" & strURI & "']"
                Dim resultNodes As XmlNodeList = argNode.OwnerDocument.SelectNodes(pattern)

                If resultNodes.Count = 1 Then
                    Dim strFormToHash As String = resultNodes(0).OuterXml
                    Dim strAlgo As String = GetSubNodeWithName(argNode, "DigestMethod").Attributes("Algorithm").Value.ToString()

                    If strAlgo.ToUpper() <> "HTTP://WWW.W3.ORG/2000/09/XMLDSIG#SHA1" Then
                        Return New String() {strURI, "封裝檔中指定雜湊演算法不正確"}
                    End If
                    strFormToHash = GetCanonicalXML(strFormToHash)
                    Dim strHashValue As String = GetStrHash(strFormToHash, strAlgo)
                    Dim strOriginHashValue As String = GetSubNodeWithName(argNode, "DigestValue").InnerText

                    If strHashValue <> strOriginHashValue Then
                        Dim arrTemp(1) As String
                        Dim strTemp As String = "封裝檔XML內容遭竄改,原始雜湊值[" & strOriginHashValue & "],目前雜湊值[" & strHashValue & "]"
                        arrTemp(0) = strURI
                        arrTemp(1) = strTemp
                        Return arrTemp
                    End If

                Else
                    '參照元素不存在或不唯一
                    Return New String() {strURI, "封裝檔中簽章參照之元素不存在或重複"}
                End If
                ' Reached only when the internal digest matches.
                Return Nothing

            Catch ex As Exception
                ' Any failure in this branch shows a message box, which blocks until it is
                ' dismissed. The failure is then returned as an entry instead of being thrown.
                MsgBox("EnvelopeClass::ValidRef ex:" + ex.Message)
                Return New String() {strURI, "封裝檔XML內容驗證失敗:" & ex.Message}
            End Try
        End If

        Return Nothing
    End Function

    Public Function ValidFileRef(ByVal argNode As XmlNode, ByVal m_strEnveFilePath As String) As String()
        ' Unlike ValidRef, this only checks that an external file exists beside the package,
        ' resolved the same way. No digest is compared, and internal # references always return
        ' Nothing.
        Dim strURI As String = argNode.Attributes("URI").Value.ToString()

        If strURI.StartsWith("#") = False Then
            Dim iLastBackSlash As Integer = m_strEnveFilePath.LastIndexOf("\")
            Dim strPath As String = m_strEnveFilePath.Substring(0, iLastBackSlash)

            If strPath.EndsWith("\") = False Then strPath = strPath & "\"

            Dim strFilePath As String = strPath & strURI

            If IO.File.Exists(strFilePath) = False Then
                Return New String() {strURI, "檔案已不存在"}
            Else
                Return Nothing
            End If

        Else
            Return Nothing
        End If
    End Function


    Private Shared Function GetFileStream(pathName As String) As System.IO.FileStream
        ' Opens the file read-only while letting other handles read and write it; the caller owns
        ' the returned stream and must dispose it.
        Return New System.IO.FileStream(pathName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
    End Function

    Public Function GetFolderPath(ByVal argFullPath As String) As String
        ' Splits on the last backslash only: "C:\a\b.txt" gives "C:\a", and a trailing backslash
        ' is simply dropped. A path without a backslash, including a forward-slash path, comes
        ' back unchanged.
        Dim i As Integer = argFullPath.LastIndexOf("\")
        If i <> -1 Then
            Return argFullPath.Substring(0, i)
        Else
            Return argFullPath
        End If
    End Function

    Public Function GetRelativeName(ByVal argFullPath As String) As String
        ' Returns the text after the last backslash, e.g. "C:\a\b.txt" gives "b.txt" and "C:\a\"
        ' gives an empty string. Without a backslash the input is returned.
        Dim i As Integer = argFullPath.LastIndexOf("\")
        If i <> -1 Then
            Return argFullPath.Substring(i + 1, argFullPath.Length - i - 1)
        Else
            Return argFullPath
        End If
    End Function

    Public Function ConcatePath(ByVal ParamArray argArr() As String) As String
        Dim strPath As String = ""
        ' At least one argument is required, since argArr(0) is read before the loop. Each join
        ' leaves exactly one backslash between parts: ("C:\a\", "\b", "c") becomes "C:\a\b" and
        ' then "C:\a\b\c". A blank accumulated path is replaced by the next part, so leading empty
        ' parts are skipped.
        strPath = argArr(0)
        For i As Integer = 1 To argArr.Length - 1
            If strPath.Trim() = "" Then
                strPath = argArr(i)
            ElseIf strPath.EndsWith("\") Then
                If argArr(i).StartsWith("\") Then
                    strPath = strPath & argArr(i).Substring(1)
                Else
                    strPath = strPath & argArr(i)
                End If
            Else
                If argArr(i).StartsWith("\") Then
                    strPath = strPath & argArr(i)
                Else
                    strPath = strPath & "\" & argArr(i)
                End If
            End If
        Next
        Return strPath

    End Function


    Public Shared Function IsCAinWhiteList(ByVal cert As X509Certificate2, ByVal whiteList As List(Of String)) As Boolean
        Try
            Dim chain = New X509Chain()
            ' Revocation is checked online for the whole chain. Element 0 is cert itself and
            ' element 1 its direct issuer, whose thumbprint is lowercased, so whiteList must hold
            ' lowercase hex thumbprints. A one-element chain, such as a self-signed certificate or
            ' one whose issuer could not be found, returns False, as does any exception.
            chain.ChainPolicy.RevocationFlag = X509RevocationFlag.EntireChain
            chain.ChainPolicy.RevocationMode = X509RevocationMode.Online
            chain.ChainPolicy.VerificationFlags = X509VerificationFlags.NoFlag
            chain.Build(cert)

            If chain.ChainElements.Count > 1 Then
                Dim caCert As X509Certificate2 = chain.ChainElements(1).Certificate
                Return CBool(whiteList.Contains(caCert.Thumbprint.ToLower()))
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
