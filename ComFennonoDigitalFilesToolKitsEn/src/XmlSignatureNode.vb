Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
''' <summary>
''' Verifies one Signature element entirely inside the constructor; afterwards the results are only
''' read back through isValid, Message and xmlSignatureReferenceCollection.
''' </summary>
Public Class XmlSignatureNode
    Private _SignedInfo As System.Xml.XmlNode
    Private _XmlSignatureReferenceCollection As New XmlSignatureReferenceCollection
    Private _isValid As Boolean = True
    Private _Message As String = ""
    Private _SignMethod As String = ""
    Private _xmlNode As System.Xml.XmlNode
    ''' <summary>
    ''' Starts at 1024 and keeps that value if verification fails before the certificate is read;
    ''' the key length shown in Message comes from here.
    ''' </summary>
    Private _CertPublicKeyLength As Integer = 1024 '檔案用戶憑證公開金鑰長度(2048,1024)

    ''' <summary>
    ''' Single hash instances shared by every XmlSignatureNode and XmlSignatureReference: reference
    ''' digests call ComputeHash on them, and SHA1 signature checks pass _sha1 to VerifyData.
    ''' </summary>
    Friend Shared _sha1 As HashAlgorithm = New SHA1CryptoServiceProvider()
    Friend Shared _sha2 As HashAlgorithm = New SHA256CryptoServiceProvider()

    Public Sub New(ByVal xn As System.Xml.XmlNode, ByVal sp As BaseStreamProvider)
        _xmlNode = xn
        Dim SignerName As String = ""
        Try
            ' The signer name is read from a sibling Object element of the Signature, with either
            ' letter case accepted. Any missing step makes InnerText throw on Nothing, which the
            ' Catch turns into an empty name, so the name is left out of the error messages.
            SignerName = xn.ParentNode.SelectSingleNode("Object/異動資訊/簽核人員/姓名 | object/異動資訊/簽核人員/姓名").InnerText

        Catch ex As Exception
            SignerName = ""
        End Try
        ' A missing SignedInfo ends verification at once; this early exit, like the one for
        ' SignatureValue, skips the algorithm and key-length suffix appended at the end.
        _SignedInfo = xn.SelectSingleNode("SignedInfo")
        If _SignedInfo Is Nothing Then
            _Message = String.Format("Signature Id:{0}  遺失必要節點SignedInfo ", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"))
            If SignerName <> "" Then
                _Message &= ", 簽核人員:" & SignerName
            End If
            _isValid = False
            Exit Sub
        End If

        ' Each Reference is checked as its XmlSignatureReference is constructed, in document
        ' order, before the signature value is touched; exceptions from a reference constructor
        ' are not caught here.
        Dim refList As System.Xml.XmlNodeList = _SignedInfo.SelectNodes("Reference")
        For i As Integer = 0 To refList.Count - 1
            _XmlSignatureReferenceCollection.Add(New XmlSignatureReference(refList(i), sp))
        Next

        'C14N 正規化
        Dim xmlBytes As Byte() = C14NTransform(_SignedInfo)
        '2007年6月8日 期交所SNCA SIGNATURE LIB C14N 無法處理特殊處理問題
        '(1)處理XML宣告的ENCODING 
        '(2)有.NET C14N 轉換成 Unicode的
        'BIG5轉UNICODE 
        Dim xmlBytes_NPW As Byte() = C14NTransformNPW(_SignedInfo)
        'BIG5轉UTF8
        Dim xmlBytes_NPWENC As Byte() = C14NTransformNPWENC(_SignedInfo)


        ' The three canonical forms above are computed outside the Try below, so a failure there
        ' leaves the constructor. The signature is accepted if it verifies against any one of
        ' them.
        Dim xnSignatureValue As System.Xml.XmlNode = xn.SelectSingleNode("SignatureValue")

        If xnSignatureValue Is Nothing Then
            _Message = String.Format("Signature Id:{0}  遺失必要節點SignatureValue ", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"))
            If SignerName <> "" Then
                _Message &= ", 簽核人員:" & SignerName
            End If

            _isValid = False
            Exit Sub
        End If

        Dim blUseSha1 As Boolean = True

        Try
            If _isValid = True Then

                ' A missing KeyInfo/X509Data/X509Certificate node or unreadable certificate bytes
                ' end in the general catch with the certificate message. Invalid Base64 raises
                ' FormatException at the certificate constructor, and that exception's text goes
                ' into Message.
                Dim signValue As String = xnSignatureValue.InnerText

                '取得憑證用戶公開金鑰長度(2048,1024)
                _CertPublicKeyLength = getCertPublicKeyLength(xn.SelectSingleNode("KeyInfo/X509Data/X509Certificate").InnerText)

                '取得簽章者憑證
                Dim signerCert As X509Certificates.X509Certificate2 = New X509Certificates.X509Certificate2(Convert.FromBase64String(xn.SelectSingleNode("KeyInfo/X509Data/X509Certificate").InnerText))

                ' The certificate key is converted to RSACryptoServiceProvider; a key of another
                ' kind fails the conversion and lands in the general catch.
                Dim pRSA As RSACryptoServiceProvider = signerCert.PublicKey.Key

                ' Reference results can only veto: a failed reference forces the final result to
                ' false even when the signature bytes verify. Every reference is inspected, with
                ' no early exit.
                Dim isReferenceValid As Boolean = True

                '檢查所有的參照是否有效
                For i As Integer = 0 To _XmlSignatureReferenceCollection.Count - 1
                    If _XmlSignatureReferenceCollection(i).isValid = False Then
                        isReferenceValid = False
                    End If
                Next

                Dim signValuebytes As Byte() = Convert.FromBase64String(signValue)

                '取得簽章方法
                Dim xnSignatureMethod As System.Xml.XmlNode = _SignedInfo.SelectSingleNode("SignatureMethod")
                ' Message reports the algorithm as the uppercased text after '#', so an Algorithm
                ' ending in '#rsa-sha256' gives 'RSA-SHA256'. A SignatureMethod without an
                ' Algorithm attribute throws and ends in the general catch.
                _SignMethod = getSignMethod(xnSignatureMethod.Attributes("Algorithm").Value)

                '用算法判斷驗簽時的雜湊值計算方法
                If xnSignatureMethod.Attributes("Algorithm").Value.ToUpper = "HTTP://WWW.W3.ORG/2001/04/XMLDSIG-MORE#RSA-SHA256" Then
                    blUseSha1 = False
                ElseIf xnSignatureMethod.Attributes("Algorithm").Value.ToUpper.EndsWith("SHA256") Then
                    blUseSha1 = False
                End If

                Try

                    ' First attempt uses the standard canonical bytes; an exception from
                    ' VerifyData counts as a failure, so the next form is still tried.
                    If blUseSha1 = True Then
                        _isValid = pRSA.VerifyData(xmlBytes, _sha1, Convert.FromBase64String(signValue))
                    Else
                        _isValid = pRSA.VerifyData(xmlBytes, "SHA256", Convert.FromBase64String(signValue))
                    End If
                    If _isValid = True And isReferenceValid = False Then
                        _isValid = False
                    End If

                Catch ex As Exception
                    _isValid = False
                End Try

                ' Second attempt runs only when the first failed, and uses the canonical bytes of
                ' SignedInfo after it is reparsed into a fresh document.
                If _isValid = False Then


                    Try

                        If blUseSha1 = True Then
                            _isValid = pRSA.VerifyData(xmlBytes_NPW, _sha1, Convert.FromBase64String(signValue))
                        Else
                            _isValid = pRSA.VerifyData(xmlBytes_NPW, "SHA256", Convert.FromBase64String(signValue))
                        End If
                        If _isValid = True And isReferenceValid = False Then
                            _isValid = False
                        End If

                    Catch ex As Exception
                        _isValid = False
                    End Try
                End If
                '檢查價特殊C14N 轉碼 bytes 
                If _isValid = False Then


                    ' Third attempt uses the encoding-adjusted bytes from C14NTransformNPWENC.
                    ' When any reference failed, all three attempts run and each ends false.
                    Try

                        If blUseSha1 = True Then
                            _isValid = pRSA.VerifyData(xmlBytes_NPWENC, _sha1, Convert.FromBase64String(signValue))
                        Else
                            _isValid = pRSA.VerifyData(xmlBytes_NPWENC, "SHA256", Convert.FromBase64String(signValue))
                        End If
                        If _isValid = True And isReferenceValid = False Then
                            _isValid = False
                        End If

                    Catch ex As Exception
                        _isValid = False
                    End Try
                End If
                If _isValid = True Then
                    _Message = String.Format("Signature Id:{0}  驗簽成功", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"))
                Else
                    _Message = String.Format("Signature Id:{0}  驗簽失敗", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"))

                End If

            End If

        Catch ex As FormatException
            _isValid = False
            _Message = String.Format("Signature Id:{0},錯誤訊息:{1}", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"), ex.Message)
        Catch ex As Exception
            _isValid = False
            _Message = String.Format("Signature Id:{0}  無法取得簽章者憑證或公開金鑰", If(xn.Attributes("Id") IsNot Nothing, xn.Attributes("Id").Value, "沒有Id"))

        End Try
        ' Appended in every path that reaches this point, e.g. '(演算法:RSA-SHA256,金鑰長度:2048)'. An
        ' empty algorithm means SignatureMethod was not read, and a key length of 0 means
        ' getCertPublicKeyLength could not parse the certificate.
        _Message = _Message & String.Format("(演算法:{0},金鑰長度:{1})", _SignMethod, _CertPublicKeyLength.ToString)

    End Sub

    ''' <summary>
    ''' True only when the SignedInfo signature verifies against one of the three byte forms and
    ''' every reference is valid.
    ''' </summary>
    Public ReadOnly Property isValid As Boolean
        Get
            Return _isValid
        End Get
    End Property

    Public ReadOnly Property Message As String
        Get
            Return _Message
        End Get
    End Property

    Public ReadOnly Property xmlNode As System.Xml.XmlNode
        Get
            Return _xmlNode
        End Get
    End Property

    Public ReadOnly Property xmlSignatureReferenceCollection As XmlSignatureReferenceCollection
        Get
            Return _XmlSignatureReferenceCollection
        End Get
    End Property

    'C14N全正規化
    Friend Shared Function C14NTransform(ByVal xn As System.Xml.XmlNode) As Byte()
        ' Serializes the node's OuterXml to UTF-8, runs inclusive canonicalization without
        ' comments and returns the whole output as bytes. XmlSignatureReference reuses these
        ' helpers for same-document digests.
        Dim dsc As XmlDsigC14NTransform = New XmlDsigC14NTransform
        Dim xmlBytes As Byte() = Encoding.UTF8.GetBytes(xn.OuterXml)

        Using stm As Stream = New MemoryStream(xmlBytes)
            ' LoadInput reads the stream into its own document, so the input stream can be
            ' disposed before GetOutput is called.
            dsc.LoadInput(stm)
        End Using

        Dim retByte As Byte()

        Dim dsi As System.IO.Stream = CType(dsc.GetOutput(), System.IO.Stream)

        Using ms As Stream = dsi
            ' The buffer is sized from Length, so an empty output gives ReDim(-1), which is a
            ' zero-length array.
            ReDim retByte(ms.Length - 1)
            ms.Read(retByte, 0, ms.Length)
        End Using
        Return retByte
    End Function

    Friend Shared Function C14NTransformNPW(ByVal xn As System.Xml.XmlNode) As Byte()
        Dim xmlDoc As XmlDocument = New XmlDocument
        ' Differs from C14NTransform only by first reparsing OuterXml into a new XmlDocument and
        ' canonicalizing that document's serialization, so any text the round trip rewrites gives
        ' different bytes.
        xmlDoc.LoadXml(xn.OuterXml)

        Dim dsc As XmlDsigC14NTransform = New XmlDsigC14NTransform
        Dim xmlBytes As Byte() = Encoding.UTF8.GetBytes(xmlDoc.OuterXml)

        Using stm As Stream = New MemoryStream(xmlBytes)
            dsc.LoadInput(stm)
        End Using

        Dim retByte As Byte()

        Dim dsi As System.IO.Stream = CType(dsc.GetOutput(), System.IO.Stream)

        Using ms As Stream = dsi
            ReDim retByte(ms.Length - 1)
            ms.Read(retByte, 0, ms.Length)
        End Using
        Return retByte

    End Function

    '20070907 增加將簽核檔內XML資料字串轉碼(BIG5轉成UNICODE)，計算其Hash值 
    Friend Shared Function C14NTransformNPWENC(ByVal xn As System.Xml.XmlNode) As Byte()

        Dim retByte As Byte() = Nothing


        ' Only the owner document's first child is examined. Without an XML declaration there, or
        ' with one that has no encoding, the UTF-8 canonical bytes are returned unchanged;
        ' encoding="big5" becomes "BIG5" and takes the re-encoding branch.
        Dim orgEncoding As String = "UTF-8"

        '尋找原XML宣告的ENCODING
        If xn.OwnerDocument.FirstChild.NodeType = XmlNodeType.XmlDeclaration Then
            orgEncoding = DirectCast(xn.OwnerDocument.FirstChild, XmlDeclaration).Encoding.ToUpper()
        End If

        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.LoadXml(xn.OuterXml)

        Dim dsc As XmlDsigC14NTransform = New XmlDsigC14NTransform
        Dim xmlBytes As Byte() = Encoding.UTF8.GetBytes(xmlDoc.OuterXml)

        Using stm As Stream = New MemoryStream(xmlBytes)
            dsc.LoadInput(stm)
        End Using

        Dim retChar As Byte()



        Dim dsi As System.IO.Stream = CType(dsc.GetOutput(), System.IO.Stream)

        Using ms As Stream = dsi
            ReDim retChar(ms.Length - 1)
            ms.Read(retChar, 0, ms.Length)
        End Using

        Dim orgString As String

        ' For the three listed names, the UTF-8 canonical output is decoded to a string and
        ' re-encoded: BIG5 and CNS11643 use the system default ANSI code page (Encoding.Default),
        ' and UNICODE uses UTF-16 little-endian. Other names keep the UTF-8 bytes.
        If (orgEncoding = "UNICODE") Or (orgEncoding = "BIG5") Or (orgEncoding = "CNS11643") Then

            Dim charDecoder_Call As System.Text.Decoder = (New System.Text.UTF8Encoding).GetDecoder()

            ' GetCharCount sizes the array exactly, so GetChars fills it completely from the whole
            ' buffer.
            Dim retChar_Call(charDecoder_Call.GetCharCount(retChar, 0, retChar.Length) - 1) As Char

            charDecoder_Call.GetChars(retChar, 0, retChar.Length, retChar_Call, 0)

            orgString = New String(retChar_Call)

            Dim orgStringByte As Byte() = Nothing

            If orgEncoding.Equals("BIG5") Or orgEncoding.Equals("CNS11643") Then

                orgStringByte = System.Text.Encoding.Default.GetBytes(orgString)

            Else
                orgStringByte = System.Text.Encoding.Unicode.GetBytes(orgString)
            End If

            retByte = orgStringByte

        Else
            retByte = retChar

        End If

        Return retByte

    End Function

    ''' <summary>
    ''' Returns the certificate's public key size in bits, e.g. 2048, or 0 when the Base64 text or
    ''' the certificate cannot be read; the assignment to the function name supplies that 0.
    ''' </summary>
    Public Shared Function getCertPublicKeyLength(ByVal certText As String) As Integer
        getCertPublicKeyLength = 0
        Try
            Dim cert As New X509Certificates.X509Certificate2(Convert.FromBase64String(certText))
            Return cert.PublicKey.Key.KeySize
        Catch

        End Try
        Return getCertPublicKeyLength
    End Function

    Friend Shared Function getSignMethod(ByVal signMethod As String) As String
        Dim returnValue As String = ""
        ' Takes the text after the first '#' and uppercases it; a value without '#' gives an empty
        ' string.
        If signMethod.IndexOf("#") <> -1 Then
            returnValue = signMethod.Substring((signMethod.IndexOf("#") + 1)).ToUpper
        End If
        Return returnValue
    End Function

End Class
