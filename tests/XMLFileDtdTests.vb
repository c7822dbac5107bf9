Imports System.IO
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>The library's XMLFile validates an envelope against the DTD that myXmlResolver finds in the DTD folder.</summary>
Public Class XMLFileDtdTests
    Private Shared Function Envelope(body As String, Optional dtd As String = "C:\DTDS\104_erencaps_utf8.dtd") As String
        ' Guid format "N" gives 32 hex digits with no dashes, so each call writes its own A.xml in
        ' a fresh folder and files never collide.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "A.xml")
        ' The DOCTYPE's SYSTEM identifier is the dtd argument, so which DTD gets applied is
        ' decided by XMLFile's resolver.
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM """ & dtd & """>" & vbLf &
            "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊>" & body & "</封裝檔內容></電子封裝檔>")
        ' Returns the file path, which the tests pass straight to the XMLFile constructor.
        Return file
    End Function

    <Fact>
    Public Sub DtdErrorOnlyForUndeclaredElement()
        ' XMLFile's resolver, settings and rules are shared, so each test sets all three before
        ' constructing a file.
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        ' The asserts read the result right after construction, so the constructor has already run
        ' validation.
        Dim good As New XMLFile(Envelope(""), False, False)
        Dim bad As New XMLFile(Envelope("<未宣告元素/>"), False, False)
        ' The result is a set of flags, and And keeps only the 格式錯誤 bit, so other flags may be set
        ' without failing this check.
        Assert.Equal(0, good.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.格式錯誤)
        Assert.Equal(EnumModule.XMLFile驗證結果.格式錯誤, bad.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.格式錯誤)
    End Sub

    <Fact>
    Public Sub PageOverlaysAreDeclared()
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        ' The nested 附件 and 簽核物件 elements, with their attributes, pass only if the DTD declares
        ' each of them.
        Dim overlays As New XMLFile(Envelope("<電子檔案><線上簽核><線上簽核資訊><簽核點定義><Object><簽核資訊><簽核文件夾>" &
            "<附件 物件識別碼=""A1""><電子檔格式附件 參考附件=""Y"" 會辦附件=""N""/></附件></簽核文件夾>" &
            "<簽核物件 物件識別碼=""P1"" 頁面顯示=""Y""><物件類型>貼式文字意見</物件類型><位置 X=""1"" Y=""2""/><文字內容>意見</文字內容></簽核物件>" &
            "</簽核資訊></Object></簽核點定義></線上簽核資訊></線上簽核></電子檔案>"), False, False)
        Assert.Equal(0, overlays.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.格式錯誤)
    End Sub

    ''' <summary>A DTD that can't be parsed, in the DTD folder and again in the custom DTD folder, is 其他錯誤 and not an exception.</summary>
    <Fact>
    Public Sub UnparsableCustomDtdIsOtherError()
        Dim dtds As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Dim custom As String = Path.Combine(dtds, "custom")
        Directory.CreateDirectory(custom)
        For Each folder As String In {dtds, custom}
            File.WriteAllText(Path.Combine(folder, "bad.dtd"), "<!ELEMENT 電子封裝檔 (")
        Next
        XMLFile._xmlResolver = New myXmlResolver(dtds)
        XMLFile.settings = New String() {}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        ' CustomDTDPath is a shared setting, so the Finally block clears it to keep this temp
        ' folder out of later tests.
        AppSettings.CustomDTDPath = custom
        Try
            Dim bad As New XMLFile(Envelope("", "bad.dtd"), False, False)
            Assert.Equal(EnumModule.XMLFile驗證結果.其他錯誤, bad.xMLFile驗證結果 And EnumModule.XMLFile驗證結果.其他錯誤)
        Finally
            AppSettings.CustomDTDPath = ""
        End Try
    End Sub
End Class
