''' <summary>
''' 封裝檔內的簽章憑證
''' </summary>
Public Class Cert

    ''' <summary>
    ''' Selects how the constructor reads its data argument: Base64 text is decoded to bytes, while
    ''' File passes the text to X509Certificate2 as a path.
    ''' </summary>
    Public Enum CertificateType
        Base64
        File
    End Enum

    ''' <summary>
    ''' OCSP查詢所用的CertUtil
    ''' </summary>
    Public Shared certUtil As CertUtil

    Private _x509Certificate As System.Security.Cryptography.X509Certificates.X509Certificate2
    ''' <summary>
    ''' Starts at 無 and changes only through checkOCSP or other code in the same assembly, since it
    ''' is Friend; while it stays 無, 需作OCSP檢查 can be True.
    ''' </summary>
    Friend _憑證狀態 As CertUtil.OCSP查詢結果 = CertUtil.OCSP查詢結果.無

    ''' <summary>
    ''' 簽核節點
    ''' </summary>
    Public SignNode As System.Xml.XmlNode
    ''' <summary>
    ''' 簽章時間，1900/1/1表示沒有簽章時間
    ''' </summary>
    Public signTime As Date = New Date(1900, 1, 1)
    ''' <summary>
    ''' 檢測訊息
    ''' </summary>
    Public Message As String = ""

    ''' <summary>
    ''' 建構子，data為Base64編碼的憑證內容或.cer檔案路徑；無法解析時X509Certificate為Nothing
    ''' </summary>
    Public Sub New(ByVal type As CertificateType, ByVal data As String)
        ' Any failure, such as bad Base64, a missing file or bytes that are not a certificate, is
        ' swallowed here, so callers must test X509Certificate for Nothing.
        Try
            Select Case type
                Case CertificateType.Base64
                    _x509Certificate = New System.Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(data))
                Case CertificateType.File
                    _x509Certificate = New System.Security.Cryptography.X509Certificates.X509Certificate2(data)
            End Select
        Catch ex As Exception
            _x509Certificate = Nothing
        End Try
    End Sub

    Public ReadOnly Property X509Certificate() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Return _x509Certificate
        End Get
    End Property

    ''' <summary>
    ''' 最近一次OCSP查詢結果，尚未查詢為「無」
    ''' </summary>
    Public ReadOnly Property 憑證狀態() As CertUtil.OCSP查詢結果
        Get
            Return _憑證狀態
        End Get
    End Property

    ''' <summary>
    ''' 憑證含授權資訊存取(AIA)延伸欄位，且尚未作OCSP查詢
    ''' </summary>
    Public ReadOnly Property 需作OCSP檢查() As Boolean
        Get
            ' Evaluation short-circuits, so Extensions is read only when a certificate was parsed;
            ' once checkOCSP stores any result other than 無, this turns False and the query is not
            ' repeated.
            Return _x509Certificate IsNot Nothing AndAlso _憑證狀態 = CertUtil.OCSP查詢結果.無 AndAlso
                _x509Certificate.Extensions("1.3.6.1.5.5.7.1.1") IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' 以OCSP查詢憑證狀態，結果存入憑證狀態
    ''' </summary>
    Public Function checkOCSP() As CertUtil.OCSP查詢結果
        ' Uses the shared certUtil, which must be assigned before the first call; the result is
        ' kept so that 憑證狀態 and 需作OCSP檢查 reflect it afterwards.
        _憑證狀態 = certUtil.OCSP查詢(_x509Certificate)
        Return _憑證狀態
    End Function

End Class
