Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Checks a certificate's revocation status over OCSP and defines the result and
''' certificate-category codes used with it. OCSP查詢 reads the responder URL from the certificate
''' with BouncyCastle, builds a Windows chain only to find the issuer, posts a DER-encoded request
''' and maps the matching single response to OCSP查詢結果. Every failure path, exceptions included, ends
''' in 查詢失敗. CRL查詢 returns 查詢失敗 for any input without reading certFile.
''' </summary>
Public Class CertUtil

    '2010-5-1--0.7.5新增 OCSP查詢結果
    Enum OCSP查詢結果 As Short
        查詢失敗 = -1
        未廢止 = 0
        已廢止 = 1
        無此憑證 = 2
        無 = 3
    End Enum

    Enum CRL查詢結果 As Short
        查詢失敗 = -1
        未廢止 = 0
        已廢止 = 1
    End Enum

    ''' <summary>
    ''' 向憑證授權資訊存取(AIA)延伸欄位所載的OCSP伺服器查詢憑證狀態(HTTP POST)；發行者憑證由憑證鏈取得
    ''' </summary>
    Public Function OCSP查詢(ByVal cer As X509Certificate) As OCSP查詢結果
        Try
            Dim parser As New Org.BouncyCastle.X509.X509CertificateParser()
            Dim bcCert As Org.BouncyCastle.X509.X509Certificate = parser.ReadCertificate(cer.GetRawCertData())
            Dim aia = Org.BouncyCastle.Asn1.X509.AuthorityInformationAccess.GetInstance(Org.BouncyCastle.X509.Extension.X509ExtensionUtilities.FromExtensionValue(bcCert.GetExtensionValue(Org.BouncyCastle.Asn1.X509.X509Extensions.AuthorityInfoAccess)))
            Dim url As String = ""
            ' The first entry that is both the OCSP access method and a URI-type name wins; if
            ' none qualifies, url stays empty and the check below gives up.
            For Each ad As Org.BouncyCastle.Asn1.X509.AccessDescription In aia.GetAccessDescriptions()
                If ad.AccessMethod.Equals(Org.BouncyCastle.Asn1.X509.AccessDescription.IdADOcsp) AndAlso ad.AccessLocation.TagNo = Org.BouncyCastle.Asn1.X509.GeneralName.UniformResourceIdentifier Then
                    url = Org.BouncyCastle.Asn1.DerIA5String.GetInstance(ad.AccessLocation.Name).GetString()
                    Exit For
                End If
            Next
            Dim chain As New X509Chain()
            ' Revocation checking is off so the chain build makes no lookups of its own; the chain
            ' only supplies the issuer at element index 1.
            chain.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck
            chain.Build(New X509Certificate2(cer))
            ' A chain of one element, such as a self-signed certificate, has no issuer to hash, so
            ' the query is abandoned.
            If url = "" Or chain.ChainElements.Count < 2 Then
                Return OCSP查詢結果.查詢失敗
            End If
            Dim issuer As Org.BouncyCastle.X509.X509Certificate = parser.ReadCertificate(chain.ChainElements(1).Certificate.RawData)
            ' SHA-1 hashes of the issuer's name and key plus the serial number; the same id is
            ' matched against the responses below.
            Dim id As New Org.BouncyCastle.Ocsp.CertificateID(Org.BouncyCastle.Ocsp.CertificateID.DigestSha1, issuer, bcCert.SerialNumber)
            Dim gen As New Org.BouncyCastle.Ocsp.OcspReqGenerator()
            gen.AddRequest(id)
            Dim body As Byte() = gen.Generate().GetEncoded()
            Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            req.Method = "POST"
            req.ContentType = "application/ocsp-request"
            ' 15000 ms; a timeout throws and is caught, giving 查詢失敗.
            req.Timeout = 15000
            Using rs As System.IO.Stream = req.GetRequestStream()
                rs.Write(body, 0, body.Length)
            End Using
            Dim resp As Org.BouncyCastle.Ocsp.OcspResp
            Using wr As System.Net.WebResponse = req.GetResponse()
                Using s As System.IO.Stream = wr.GetResponseStream()
                    resp = New Org.BouncyCastle.Ocsp.OcspResp(s)
                End Using
            End Using
            If resp.Status <> Org.BouncyCastle.Ocsp.OcspRespStatus.Successful Then
                Return OCSP查詢結果.查詢失敗
            End If
            For Each sr As Org.BouncyCastle.Ocsp.SingleResp In CType(resp.GetResponseObject(), Org.BouncyCastle.Ocsp.BasicOcspResp).Responses
                If sr.GetCertID().Equals(id) Then
                    Dim status As Object = sr.GetCertStatus()
                    ' BouncyCastle reports a good status as Nothing and a revocation as
                    ' RevokedStatus; anything else maps to 無此憑證.
                    If status Is Nothing Then
                        Return OCSP查詢結果.未廢止
                    ElseIf TypeOf status Is Org.BouncyCastle.Ocsp.RevokedStatus Then
                        Return OCSP查詢結果.已廢止
                    Else
                        Return OCSP查詢結果.無此憑證
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        ' Reached on any exception or when no single response matches the requested id.
        Return OCSP查詢結果.查詢失敗
    End Function

    Shared Function CRL查詢(ByVal certFile As String) As CRL查詢結果

        Return CRL查詢結果.查詢失敗
    End Function

    '20091103 增加判斷憑證類別功能

    Public Enum 憑證類型 As Short
        ''' <summary>
        ''' The Chinese-named members below reuse these numbers, e.g. 自然人憑證 = MOICA = 2.
        ''' </summary>
        ANY = 0
        GCA = 1
        MOICA = 2
        MOEACA = 3
        XCA = 4
        不檢查 = 5
        簽章憑證 = 6
        所有憑證因為沒有指定憑證類型 = ANY
        政府憑證 = GCA
        自然人憑證 = MOICA
        工商憑證 = MOEACA
        檔案交換憑證 = XCA
    End Enum
 
End Class
