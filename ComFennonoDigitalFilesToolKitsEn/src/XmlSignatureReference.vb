Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.IO
''' <summary>
''' Checks one Reference element's digest entirely in the constructor; XmlSignatureNode creates one
''' per Reference and reads only its isValid.
''' </summary>
Public Class XmlSignatureReference
    Private _isValid As Boolean = True
    Private _Message As String = ""
    Private _xmlNode As System.Xml.XmlNode
    ''' <summary>
    ''' Controls the '(演算法:...)' suffix; it starts True, so the SHA1 label is used unless a path
    ''' switches it.
    ''' </summary>
    Private _isSha1 As Boolean = True
    Public Sub New(ByVal xn As System.Xml.XmlNode, ByVal sp As BaseStreamProvider)
        _xmlNode = xn
        ' Early exits here and in the digest-length checks return before the algorithm suffix is
        ' appended. With no URI attribute, xn.ToString gives the node's type name rather than a
        ' URI.
        If (xn.Attributes("URI") Is Nothing) Then
            _isValid = False
            _Message = String.Format("Reference URI : {0}  遺失URI屬性", xn.ToString)
            Exit Sub
        End If
        If xn.SelectSingleNode("DigestValue") Is Nothing Then
            _isValid = False
            _Message = String.Format("Reference URI : {0}  遺失DigestValue節點", xn.Attributes("URI").Value)
            Exit Sub
        End If
        If xn.Attributes("URI").Value.StartsWith("#") Then
            Dim xn2 As System.Xml.XmlNode = xn.OwnerDocument.SelectSingleNode("//*[@Id=""" & xn.Attributes("URI").Value.TrimStart("#"c) & """]")
            If xn2 Is Nothing Then
                _isValid = False
                _Message = String.Format("Reference URI : {0}  節點遺失", xn.Attributes("URI").Value)
                Exit Sub
            End If
            Dim bytes As Byte() = XmlSignatureNode.C14NTransform(xn2)
        
            '2007年6月8日 期交所SNCA SIGNATURE LIB C14N 無法處理特殊處理問題
            '(1)處理XML宣告的ENCODING 
            '(2)有.NET C14N 轉換成 Unicode的
            'BIG5轉UNICODE 
            Dim bytes_NPW As Byte() = XmlSignatureNode.C14NTransformNPW(xn2)
            'BIG5轉UTF8
            Dim bytes_NPWENC As Byte() = XmlSignatureNode.C14NTransformNPWENC(xn2)

            ' DigestMethod and its Algorithm attribute must exist; otherwise the
            ' NullReferenceException is not caught here and leaves the constructor.
            Dim xmlCurrent_DM As System.Xml.XmlNode = xn.SelectSingleNode("DigestMethod")

            '20070620 增加confirm reference之雜湊演算法
            If xmlCurrent_DM.Attributes("Algorithm").Value.ToUpper = "HTTP://WWW.W3.ORG/2001/04/XMLENC#SHA256" Then

                ' A declared SHA256 digest must be longer than 28 Base64 characters. A 20-byte
                ' SHA1 digest encodes to 28 characters and a 32-byte SHA256 digest to 44, so a
                ' short value is reported as a declaration mismatch and stops here.
                If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(bytes)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = False
                Else
                    _isValid = False
                    _isSha1 = True
                    _Message = String.Format("Reference URI : {0}  宣告與實際簽章值不符", xn.Attributes("URI").Value)
                    Exit Sub
                End If
            ElseIf xmlCurrent_DM.Attributes("Algorithm").Value.ToUpper.EndsWith("SHA256") Then
                If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(bytes)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = False
                Else
                    _isValid = False
                    _isSha1 = True
                    _Message = String.Format("Reference URI : {0}  宣告與實際簽章值不符", xn.Attributes("URI").Value)
                    Exit Sub
                End If

            Else
                ' Any Algorithm not ending in SHA256 is hashed with SHA1.
                _isValid = Convert.ToBase64String(XmlSignatureNode._sha1.ComputeHash(bytes)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                _isSha1 = True
            End If

            ' The fallback forms pick the hash from the digest length, not from the declared
            ' method: more than 28 characters means SHA256, otherwise SHA1. A 44-character value
            ' is therefore compared with the SHA256 of the reparsed bytes.
            If _isValid = False Then
                If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(bytes_NPW)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = False
                Else
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha1.ComputeHash(bytes_NPW)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = True
                End If
            End If


            ' The last fallback uses the encoding-adjusted bytes, with the same length rule.
            If _isValid = False Then
                If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(bytes_NPWENC)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = False
                Else
                    _isValid = Convert.ToBase64String(XmlSignatureNode._sha1.ComputeHash(bytes_NPWENC)).Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    _isSha1 = True
                End If
            End If


            If _isValid = True Then
                _Message = String.Format("Reference URI : {0}  雜湊值正確", xn.Attributes("URI").Value)
            Else
                _Message = String.Format("Reference URI : {0}  雜湊值不正確", xn.Attributes("URI").Value)
            End If
        Else
            ' Any other URI is a file path relative to the folder of the owner document's BaseURI,
            ' joined with a backslash. BaseURI is turned into a local path, so it has to be an
            ' absolute URI.
            Dim svBaseDir As String = System.IO.Path.GetDirectoryName((New Uri(xn.OwnerDocument.BaseURI)).LocalPath)
            Dim svFile As String = String.Format("{0}\{1}", svBaseDir, xn.Attributes("URI").Value)

            Dim svStream As System.IO.Stream = Nothing
            Dim svF As System.IO.FileInfo = New FileInfo(svFile)

            ' Paths that resolve outside the base folder, such as '..\x.txt', are handled like a
            ' missing file.
            If IsUnderFolder(svBaseDir, svFile) AndAlso File.Exists(svFile) Then
                ' Files over 104857600 bytes (100 MB) are read straight from disk with a 64 KB
                ' buffer instead of through the stream provider; smaller files come from
                ' sp.getStream, which may return Nothing.
                If svF.Length > 104857600 Then '2007/05/30：100M改為104857600bytes(100MB) 
                    svStream = New System.IO.FileStream(svFile, FileMode.Open, FileAccess.Read, FileShare.Read, 65536)
                Else
                    svStream = sp.getStream(svFile)
                End If
                If svStream IsNot Nothing Then

                    Dim myhash As String
                    ' Finally closes the stream even when an Exit Sub inside the Try leaves early.
                    Try

                    Dim xmlCurrent_DM As System.Xml.XmlNode = xn.SelectSingleNode("DigestMethod")

                    '20070620 增加confirm reference之雜湊演算法
                    If xmlCurrent_DM.Attributes("Algorithm").Value.ToUpper = "HTTP://WWW.W3.ORG/2001/04/XMLENC#SHA256" Then
                        If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                            myhash = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(svStream))
                            _isSha1 = False
                        Else
                            _isValid = False
                            _isSha1 = True
                            _Message = String.Format("Reference URI : {0}  宣告與實際簽章值不符", xn.Attributes("URI").Value)
                            Exit Sub
                        End If
                    ElseIf xmlCurrent_DM.Attributes("Algorithm").Value.ToUpper.EndsWith("SHA256") Then

                        If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                            myhash = Convert.ToBase64String(XmlSignatureNode._sha2.ComputeHash(svStream))
                            _isSha1 = False
                        Else
                            _isValid = False
                            _isSha1 = True
                            _Message = String.Format("Reference URI : {0}  宣告與實際簽章值不符", xn.Attributes("URI").Value)
                            Exit Sub
                        End If

                    Else
                        myhash = Convert.ToBase64String(XmlSignatureNode._sha1.ComputeHash(svStream))
                        _isSha1 = True
                    End If

                    Finally
                        svStream.Close()
                    End Try
                    ' The DigestValue text must equal the Base64 hash character for character.
                    _isValid = myhash.Equals(xn.SelectSingleNode("DigestValue").InnerText)
                    If _isValid = True Then
                        _Message = String.Format("Reference URI : {0}  雜湊值正確", xn.Attributes("URI").Value)
                    Else
                        _Message = String.Format("Reference URI : {0}  雜湊值不正確", xn.Attributes("URI").Value)
                    End If
                Else
                    _isValid = False
                    ' Only when the provider is exactly an EncryptedStreamProvider does the
                    ' message include its certificate serial number and the decryption advice.
                    If sp.GetType.Equals(GetType(EncryptedStreamProvider)) Then
                        _Message = String.Format("Reference URI : {0}  無法取得資料流,最有可能的原因為未使用憑證序號({1})之私密金鑰進行解密。請插入機關憑證進行解密，如無法解密，請進行憑證註冊並至GCA網站下載及安裝最新版本HICOS卡片管理工具。如為移轉(交)封裝檔，請洽移交機關重新下載憑證，重製移轉(交)封裝檔。請參閱操作手冊。", xn.Attributes("URI").Value, CType(sp, EncryptedStreamProvider).SerialNumber)
                    Else
                        _Message = String.Format("Reference URI : {0}  無法取得資料流", xn.Attributes("URI").Value)
                    End If
                End If
            Else
                _isValid = False
                _Message = String.Format("Reference URI : {0}  檔案不存在", xn.Attributes("URI").Value)
                '此參照式檔案之檔案不存在，但也用Digest Value來判斷是否為SHA256之演算法
                Try

                    ' Although the reference is already invalid, a missing file still gets its
                    ' algorithm label from the DigestValue length, using the same 28-character
                    ' rule.
                    If ((xn.SelectSingleNode("DigestValue").InnerText.Length > 28)) Then
                        _isSha1 = False

                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        ' The suffix reflects the hash last used or assumed, e.g. 'Reference URI : a.pdf
        ' 雜湊值正確(演算法:SHA256)'.
        If _isSha1 = True Then
            _Message = _Message & "(演算法:SHA1)"
        Else
            _Message = _Message & "(演算法:SHA256)"
        End If
    End Sub

    Private Shared Function IsUnderFolder(ByVal baseDir As String, ByVal filePath As String) As Boolean
        ' Resolves both paths with GetFullPath and requires the file path to start with the base
        ' folder plus exactly one separator, compared case-insensitively. Base 'C:\pkg' gives root
        ' 'C:\pkg\', which accepts 'C:\pkg\a.pdf' but not 'C:\pkg2\a.pdf'.
        Dim root As String = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(filePath)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    Public ReadOnly Property Message As String
        Get
            Return _Message
        End Get
    End Property

    Public ReadOnly Property isValid As Boolean
        Get
            Return _isValid
        End Get
    End Property


    Public ReadOnly Property xmlNode As System.Xml.XmlNode
        Get
            Return _xmlNode
        End Get
    End Property

End Class
