Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.Runtime.InteropServices.Marshal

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

    Public Function OCSP查詢(ByVal cer As X509Certificate) As OCSP查詢結果

        Return OCSP查詢結果.查詢失敗
    End Function

    Shared Function CRL查詢(ByVal certFile As String) As CRL查詢結果

        Return CRL查詢結果.查詢失敗
    End Function

    '20091103 增加判斷憑證類別功能

    Public Enum 憑證類型 As Short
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
