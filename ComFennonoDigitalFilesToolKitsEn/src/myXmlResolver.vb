''' <summary>
''' 自己寫的XmlResolver：DTD及實體(ENT)的SYSTEM識別碼一律取用指定資料夾內同名的檔案，
''' 其他URI(文件本身)照常開啟
''' </summary>
Public Class myXmlResolver
    Inherits System.Xml.XmlUrlResolver

    Private _folder As String

    Public Sub New(ByVal folder As String)
        _folder = folder
    End Sub

    ''' <summary>
    ''' 文件本身沒有baseUri；DTD與實體是相對於文件(或DTD)解析的SYSTEM識別碼
    ''' </summary>
    Public Overrides Function ResolveUri(ByVal baseUri As Uri, ByVal relativeUri As String) As Uri
        ' A null base or an empty identifier goes to the standard resolver.
        If baseUri Is Nothing OrElse String.IsNullOrEmpty(relativeUri) Then
            Return MyBase.ResolveUri(baseUri, relativeUri)
        End If
        ' Directory parts are dropped, so "../dtd/a.ent" and "C:\x\a.ent" both resolve to a.ent
        ' inside _folder.
        Dim fileName As String = IO.Path.GetFileName(relativeUri.Replace("\", "/"))
        Return New Uri(IO.Path.GetFullPath(IO.Path.Combine(_folder, fileName)))
    End Function

End Class
