Imports System.IO
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>001's XMLFile validates an envelope against the DTD that myXmlResolver finds in the DTD folder.</summary>
Public Class XMLFileDtdTests
    Private Shared Function Envelope(body As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "A.xml")
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM ""C:\DTDS\104_erencaps_utf8.dtd"">" & vbLf &
            "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊>" & body & "</封裝檔內容></電子封裝檔>")
        Return file
    End Function

    <Fact>
    Public Sub DtdErrorOnlyForUndeclaredElement()
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        Dim good As New XMLFile(Envelope(""), False, False)
        Dim bad As New XMLFile(Envelope("<未宣告元素/>"), False, False)
        Assert.Equal(0, good.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.格式錯誤)
        Assert.Equal(EnumModule.XMLFile驗證結果.格式錯誤, bad.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.格式錯誤)
    End Sub
End Class
