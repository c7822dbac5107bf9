Imports System.Data.Odbc
Imports System.IO
Imports System.Xml

''' <summary>
''' 電子檔案技術鑑定工具 (menu 2) run as a user runs it: the command-line modes 2A, 2 and 2AB of the program, and the
''' consolidated report (2_6) through its window. Envelopes are written here; those without a signature pass the
''' check, those with an unverifiable signature fail it.
''' </summary>
<Collection("Appraisal program runs")>
Public Class AppraisalTests

    ''' <summary>Writes folder\docNo.xml (annex-3 envelope, 104 DTD) with its page file (p1.pdf) beside it.</summary>
    Private Shared Sub Envelope(folder As String, docNo As String, year As String, cls As String, info As String,
                                keep As String, signed As Boolean, Optional digest As String = "sha256", Optional page As String = "p1.pdf")
        Directory.CreateDirectory(folder)
        Dim sig As String = ""
        If signed Then
            sig = "<封裝檔電子簽章><Signature><SignedInfo>" &
                  "<CanonicalizationMethod Algorithm=""http://www.w3.org/TR/2001/REC-xml-c14n-20010315""/>" &
                  "<SignatureMethod Algorithm=""http://www.w3.org/2001/04/xmldsig-more#rsa-sha256""/>" &
                  "<Reference URI=""" & page & """><DigestMethod Algorithm=""http://www.w3.org/2001/04/xmlenc#" & digest & """/>" &
                  "<DigestValue>AAAA</DigestValue></Reference></SignedInfo><SignatureValue>AAAA</SignatureValue></Signature></封裝檔電子簽章>"
        End If
        File.WriteAllText(Path.Combine(folder, docNo & ".xml"),
            "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd"">" & vbLf &
            "<電子封裝檔><封裝檔內容><封裝檔資訊>" & info & "</封裝檔資訊><詮釋資料><案件>" &
            "<年度號>" & year & "</年度號><分類號>" & cls & "</分類號><案次號>1</案次號><卷次號>1</卷次號><目次號>1</目次號>" &
            "<收文字號>" & docNo & "</收文字號><案名>測試案名</案名><案由>測試主旨</案由>" &
            "<文件產生日期>" & year & "0315</文件產生日期><保存年限>" & keep & "</保存年限></案件></詮釋資料>" &
            "<歸檔掃描影像><頁面群組><電子影音檔案資訊><檔案名稱>" & page & "</檔案名稱></電子影音檔案資訊></頁面群組></歸檔掃描影像>" &
            "</封裝檔內容>" & sig & "</電子封裝檔>", New Text.UTF8Encoding(False))
        File.WriteAllText(Path.Combine(folder, page), "%PDF-1.4" & vbLf & "%%EOF" & vbLf)
    End Sub

    Private Shared Function NewFolder(name As String) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "i7_" & name & "_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Runs the program with the arguments and waits for it to close by itself.</summary>
    Private Shared Sub Run(install As String, ParamArray args As String())
        Dim p As Process = ProgramRunner.Start(install, args)
        Dim closed As Boolean = p.WaitForExit(180000)
        Dim names As List(Of String) = If(closed, Nothing, ProgramRunner.WindowNames(p))
        ProgramRunner.Stop(p)
        If Not closed Then Assert.Fail("the program did not close; windows: " & String.Join(", ", names))
        Assert.Equal(0, p.ExitCode)
    End Sub

    Private Shared Function Html(folder As String, prefix As String) As XmlDocument
        Dim files As String() = Directory.GetFiles(folder, prefix & "*.html")
        Assert.Single(files)
        Dim doc As New XmlDocument
        doc.Load(files(0))
        Return doc
    End Function

    Private Shared Function Text(doc As XmlNode, xpath As String) As String
        Return doc.SelectSingleNode(xpath).InnerText.Trim
    End Function

    ''' <summary>The rows (cell texts joined with |) of the report table in the SPAN with that ID.</summary>
    Private Shared Function Rows(doc As XmlDocument, spanId As String) As List(Of String)
        Dim list As New List(Of String)
        For Each tr As XmlNode In doc.SelectNodes("//SPAN[@ID='" & spanId & "']//TR")
            list.Add(String.Join("|", tr.SelectNodes("TD").Cast(Of XmlNode).Select(Function(td) td.InnerText.Trim)))
        Next
        Return list
    End Function

    ''' <summary>年度|format|count of each year section of fileClearStatistics, in year order.</summary>
    Private Shared Function FileYears(doc As XmlDocument) As String()
        Return doc.SelectNodes("//SPAN[@ID='fileClearStatistics']/SECTION").Cast(Of XmlNode).Select(
            Function(sec) Text(sec, ".//SPAN[@itemprop='年度']") & "|" &
                String.Join(",", sec.SelectNodes(".//TR[@ID='CONTENTS']").Cast(Of XmlNode).Select(Function(tr) String.Join("|", tr.SelectNodes("TD").Cast(Of XmlNode).Select(Function(td) td.InnerText.Trim))))).
            OrderBy(Function(s) s, StringComparer.Ordinal).ToArray
    End Function

    Private Shared Function Query(install As String, sql As String) As List(Of String)
        Dim list As New List(Of String)
        Using c As New OdbcConnection("Driver=SQLite3;Database=" & Path.Combine(install, "Datas", "log2.mdb"))
            c.Open()
            Using cmd As New OdbcCommand(sql, c)
                Using r As OdbcDataReader = cmd.ExecuteReader
                    While r.Read
                        Dim cells As New List(Of String)
                        For i As Integer = 0 To r.FieldCount - 1
                            cells.Add(Convert.ToString(r(i)))
                        Next
                        list.Add(String.Join("|", cells))
                    End While
                End Using
            End Using
        End Using
        Return list
    End Function

    ''' <summary>src holds C (paper images, passes) and D (fails); src\one holds A (passes) and B (fails).</summary>
    Private Shared Function TwoFolders() As String
        Dim src As String = NewFolder("src")
        Envelope(Path.Combine(src, "one"), "1120000001", "112", "0101", "電子影音檔案", "10", False)
        Envelope(Path.Combine(src, "one"), "1130000002", "113", "0202", "電子影音檔案", "99", True)
        Envelope(src, "1120000003", "112", "0202", "正版影像檔", "10", False)
        Envelope(src, "1130000004", "113", "0303", "正版影像檔", "05", True)
        Return src
    End Function

    <Fact>
    Public Sub PathListOfTheEnvelopesOfAFolder()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim src As String = TwoFolders()
        Dim out As String = NewFolder("list")
        Run(install, "2A", src, out)
        Dim list As New XmlDocument
        list.Load(Directory.GetFiles(out, "待鑑定電子檔案封裝檔路徑清冊*.xml").Single)
        Dim paths As String() = list.SelectNodes("/ROWSET/電子檔案封裝檔路徑").Cast(Of XmlNode).Select(Function(n) Path.GetFileName(n.InnerText)).OrderBy(Function(s) s).ToArray
        Assert.Equal({"1120000001.xml", "1120000003.xml", "1130000002.xml", "1130000004.xml"}, paths)
        ' From the window, 列出清單 on a folder that can't be read reports the error.
        Using f As New frmDetailScreen
            Ctl(f, "txXMLPath").Text = Path.Combine(src, "missing")
            Assert.Equal(1, MenuThreeForm.Invoke(f, "bnlist_Click"))
        End Using
    End Sub

    ''' <summary>年度號=分類號: both parts must match (the last part alone decided).</summary>
    <Fact>
    Public Sub PathListFilterNeedsYearAndClass()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim src As String = TwoFolders()
        Dim out As String = NewFolder("list")
        Run(install, "2A", "113=0202", src, out)
        Dim list As New XmlDocument
        list.Load(Directory.GetFiles(out, "*.xml").Single)
        Dim paths As String() = list.SelectNodes("/ROWSET/電子檔案封裝檔路徑").Cast(Of XmlNode).Select(Function(n) Path.GetFileName(n.InnerText)).ToArray
        Assert.Equal({"1130000002.xml"}, paths)
    End Sub

    <Fact>
    Public Sub AppraisalOfTwoFoldersWritesItsReports()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim src As String = TwoFolders()
        Dim out As String = NewFolder("out")
        Run(install, "2", src, out)
        Dim doc As XmlDocument = Html(out, "技術鑑定報告")

        ' counts per type / format / version
        Dim amounts As List(Of String) = Rows(doc, "fileAmountStatistics")
        Assert.Contains("電子檔案|電子影音檔案格式|電子檔案封裝檔(104)|2", amounts)
        Assert.Contains("紙本檔案|電子影音檔案格式|電子檔案封裝檔(104)|2", amounts)
        Assert.Equal("4", Text(doc, "//SPAN[@itemprop='合計']"))
        ' validity: two pass, B and D fail
        Assert.StartsWith("此次鑑定報告中清查的封裝檔共有4個，2個正常、2個異常。", Text(doc, "//SPAN[@itemprop='說明文字']"))
        Dim failed As String() = Rows(doc, "validityCheck").Skip(1).Select(Function(r) r.Split("|"c)(1)).Distinct.OrderBy(Function(s) s).ToArray
        Assert.Equal({"1130000002", "1130000004"}, failed)
        ' sampling (command line: 電子檔案 type, 5 筆 = all of them): per row, its own sample and error counts and version
        Dim sample As List(Of String) = Rows(doc, "sampleResult")
        Assert.Contains("電子檔案|電子影音檔案格式|電子檔案封裝檔(104)|2|2|1", sample)
        Assert.Contains("紙本檔案|電子影音檔案格式|電子檔案封裝檔(104)|2|0|0", sample)
        Assert.Contains("合計|4|2|1", sample)
        Dim listed As String = Text(doc, "//SPAN[@itemprop='文號抽樣清單']")
        Assert.Contains("1120000001--->正常", listed)
        Assert.Contains("1130000002--->異常", listed)
        ' file formats: the XML of every envelope, the PDF referenced by the two signed ones
        Dim formats As List(Of String) = Rows(doc, "fileFomat")
        Assert.StartsWith("檔案格式|", formats(0))
        Dim total As String = formats.Single(Function(r) r.StartsWith("合計|"))
        Dim heads As String() = formats(0).Split("|"c)
        Dim sums As String() = total.Split("|"c)
        Assert.Equal("1 / 1", sums(Array.IndexOf(heads, "PDF")))
        Assert.Equal("3 / 1", sums(Array.IndexOf(heads, "XML")))
        ' retention of the 電子檔案 type: one 10-year, one permanent, in its own format
        Assert.Contains("電子檔案|電子影音檔案格式|電子檔案封裝檔(104)|1|1|0|0|0|2", Rows(doc, "recordsSchedules"))
        ' file-year statistics and the detail list: p1.pdf in each of the four envelopes
        Assert.Equal({"112|PDF|2", "113|PDF|2"}, FileYears(doc))
        Dim detail As XmlDocument = Html(out, "檔案類型清查詳細清單")
        Assert.Equal(4, detail.SelectNodes("//SECTION").Count)
        Assert.Equal(4, detail.SelectNodes("//TR[@ID='CONTENTS']").Cast(Of XmlNode).Count(Function(n) n.InnerText.Contains("p1.pdf") AndAlso n.InnerText.Contains("是")))

        Assert.Equal(4, Query(install, "SELECT DocNo FROM DataMate WHERE PlanNo='" & (Date.Now.Year - 1911).ToString & "00001'").Count)
        Assert.Equal(2, Query(install, "SELECT DocNo FROM SamplingData").Count)
        Assert.Equal(2, Query(install, "SELECT DISTINCT DocNo FROM CheckResult").Count)
    End Sub

    ''' <summary>
    ''' 電子檔案 in two formats, only the 電子檔案格式 one failing: each sampleResult row counts the errors of its own
    ''' samples. A page type that no envelope references (ODT) is counted in its year's fileClearStatistics.
    ''' </summary>
    <Fact>
    Public Sub SampleErrorsPerFormatAndUnreferencedFileTypes()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim src As String = NewFolder("src")
        Envelope(src, "1120000001", "112", "0101", "電子影音檔案", "10", False, page:="report.odt")
        Envelope(src, "1130000002", "113", "0202", "電子檔案", "10", True)
        Dim out As String = NewFolder("out")
        Run(install, "2", src, out)
        Dim doc As XmlDocument = Html(out, "技術鑑定報告")
        Dim sample As List(Of String) = Rows(doc, "sampleResult")
        Assert.Contains("電子檔案|電子影音檔案格式|電子檔案封裝檔(104)|1|1|0", sample)
        Assert.Contains("電子檔案|電子檔案格式|電子檔案封裝檔(104)|1|1|1", sample)
        Assert.Contains("合計|2|2|1", sample)
        Assert.Contains("112|ODT|1", FileYears(doc))
    End Sub

    ''' <summary>
    ''' 系統軟硬體環境: the drop-downs come from ddlSet.xml (the element names SetForm and AddList edit), the values
    ''' from Environment.ini; the report shows them with each selection's suggestion text. Run as 2B over a path list, then over a hidden source folder.
    ''' </summary>
    <Fact>
    Public Sub EnvironmentFromDdlSetAndEnvironmentIniInTheReport()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        File.WriteAllText(Path.Combine(install, "ddlSet.xml"), "<?xml version=""1.0"" encoding=""utf-8""?><系統環境>" &
            "<作業系統 Name=""OS A"">更新作業系統</作業系統><IIS版本 Name=""IIS 11"">更新IIS</IIS版本>" &
            "<NET版本 Name=""NET 9"">更新NET</NET版本><資料庫 Name=""DB X"">備份資料庫</資料庫></系統環境>")
        File.WriteAllText(Path.Combine(install, "Environment.ini"), "[Startup]" & vbLf & "App1=OS A" & vbLf & "App2=IIS 11" & vbLf &
            "App3=NET 9" & vbLf & "App4=Xeon" & vbLf & "DB1=OS A" & vbLf & "DB2=DB X" & vbLf)
        Dim src As String = NewFolder("src")
        Envelope(src, "1120000001", "112", "0101", "電子影音檔案", "10", False)
        Dim list As String = Path.Combine(src, "list.xml")
        File.WriteAllText(list, "<ROWSET><電子檔案封裝檔路徑>" & Path.Combine(src, "1120000001.xml") & "</電子檔案封裝檔路徑></ROWSET>")
        Dim out As String = NewFolder("out")
        Run(install, "2B", list, out)
        Dim doc As XmlDocument = Html(out, "技術鑑定報告")
        Dim app As XmlNode = doc.SelectSingleNode("//SPAN[@ID='應用程式伺服機']")
        Assert.Equal({"OS A", "IIS 11", "NET 9", "Xeon"}, {"作業系統", "IIS", "程式語言版本", "CPU"}.Select(Function(n) Text(app, ".//SPAN[@itemprop='" & n & "']")).ToArray)
        Assert.Equal("1、更新作業系統" & vbCrLf & "2、更新IIS" & vbCrLf & "3、更新NET", Text(app, ".//SPAN[@itemprop='建議事項']"))
        Assert.Equal("1、更新作業系統" & vbCrLf & "2、備份資料庫", Text(doc, "//SPAN[@ID='資料庫伺服機']//SPAN[@itemprop='建議事項']"))
        Assert.StartsWith("此次鑑定報告中清查的封裝檔共有1個，1個正常、0個異常。", Text(doc, "//SPAN[@itemprop='說明文字']"))
        Assert.Contains("App2=IIS 11", File.ReadAllText(Path.Combine(install, "Environment.ini")))

        ' 2B over a source folder with another attribute besides Directory (hidden here) reports it too.
        Dim hidden As String = Path.Combine(NewFolder("src"), ".more")
        Envelope(hidden, "1120000002", "112", "0101", "電子影音檔案", "10", False)
        Dim out2 As String = NewFolder("out")
        Run(install, "2B", hidden, out2)
        Assert.StartsWith("此次鑑定報告中清查的封裝檔共有1個", Text(Html(out2, "技術鑑定報告"), "//SPAN[@itemprop='說明文字']"))
    End Sub

    ''' <summary>More than five algorithms make a second fileSafe table: it stays in fileSafe, with no empty row. Run as 2AB.</summary>
    <Fact>
    Public Sub SecurityTablesStayInTheirSection()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim src As String = NewFolder("src")
        Dim algs As String() = {"sha1", "sha224", "sha256", "sha384", "sha512", "md5"}
        For i As Integer = 0 To algs.Length - 1
            Envelope(Path.Combine(src, algs(i)), "11200000" & i.ToString("00"), "112", "0101", "電子影音檔案", "10", True, algs(i))
        Next
        Dim out As String = NewFolder("out")
        Run(install, "2AB", src, out)
        Assert.Single(Directory.GetFiles(out, "待鑑定電子檔案封裝檔路徑清冊*.xml"))
        Dim doc As XmlDocument = Html(out, "技術鑑定報告")
        Dim safe As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileSafe']")
        Dim format As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileFomat']")
        Assert.Equal(2, safe.SelectNodes(".//TABLE").Count)
        For Each a As String In algs
            Assert.Contains(a.ToUpper, safe.InnerText)
            Assert.DoesNotContain(a.ToUpper, format.InnerText)
        Next
        Assert.Empty(safe.SelectNodes(".//TR[not(TD)]").Cast(Of XmlNode))
    End Sub

    ''' <summary>The id of the visible window of that name of the program, or "".</summary>
    Private Shared Function WindowOf(p As Process, name As String) As String
        For Each id As String In ProgramRunner.Xdotool(p, "search --onlyvisible --name """"").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If ProgramRunner.Xdotool(p, "getwindowname " & id).Trim = name Then Return id
        Next
        Return ""
    End Function

    ''' <summary>
    ''' 清查歷程設定 and 批次彙整技術鑑定報告 through the window (on an X display of its own, large enough for the
    ''' form): a history row is added, the runs of two earlier appraisals (command line 2) are found by today's
    ''' date (queried twice), and the consolidated report combines both plans.
    ''' </summary>
    <Fact>
    Public Sub ConsolidatedReportOverTwoPlans()
        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Run(install, "2", TwoFolders(), NewFolder("out1"))
        Dim src2 As String = NewFolder("src2")
        Envelope(src2, "1140000005", "114", "0101", "電子影音檔案", "10", False)
        Envelope(src2, "1140000006", "114", "0202", "電子影音檔案", "10", True)
        Run(install, "2", src2, NewFolder("out2"))
        Dim out As String = NewFolder("out")

        Dim p As Process = ProgramRunner.Start(install)
        Try
            Dim until As Date
            Dim win As String = ""
            until = Date.Now.AddSeconds(90)
            Do While win = "" AndAlso Date.Now < until AndAlso Not p.HasExited
                Threading.Thread.Sleep(500)
                win = WindowOf(p, "電子封裝檔工具箱")
            Loop
            Assert.NotEqual("", win)
            Threading.Thread.Sleep(2000)
            Dim click = Sub(x As Integer, y As Integer)
                            ProgramRunner.Xdotool(p, "mousemove --window " & win & " " & x & " " & y & " click 1")
                            Threading.Thread.Sleep(700)
                        End Sub
            Dim type = Sub(x As Integer, y As Integer, s As String)
                           click(x, y)
                           ProgramRunner.Xdotool(p, "type --delay 30 " & s)
                           Threading.Thread.Sleep(300)
                       End Sub
            click(252, 86)                      ' 電子檔案技術鑑定工具
            click(132, 233)                     ' tab 清查歷程設定
            click(153, 269)                     ' 項目
            ProgramRunner.Xdotool(p, "key Down")
            type(343, 269, "11400009")          ' 執行批號
            type(578, 269, "1120101")           ' 資料範圍
            type(712, 269, "1131231")
            type(155, 295, "1140101")           ' 執行日期
            type(415, 295, "12")                ' 線上簽核電子檔案數量
            type(713, 295, "3")                 ' 紙本掃瞄電子檔案數量
            click(166, 335)                     ' 新增
            click(383, 109)                     ' 批次彙整技術鑑定報告
            click(292, 166)                     ' 執行日期 (today .. today)
            click(730, 163)                     ' 查詢
            click(730, 163)                     ' 查詢 again
            type(287, 213, out)                 ' 技術鑑定報告產出路徑
            click(554, 215)                     ' 產生技術鑑定報告
            For Each m As String In {"已讀取", "完成"}
                until = Date.Now.AddSeconds(60)
                Do While WindowOf(p, "訊息") = "" AndAlso Date.Now < until
                    Threading.Thread.Sleep(500)
                Loop
                Assert.NotEqual("", WindowOf(p, "訊息"))
                ProgramRunner.Xdotool(p, "key Return")
                Threading.Thread.Sleep(1000)
            Next
        Finally
            ProgramRunner.Stop(p)
        End Try

        Dim doc As XmlDocument = Html(out, "技術鑑定報告")
        Assert.Equal("6", Text(doc, "//SPAN[@itemprop='合計']"))
        Assert.StartsWith("此次鑑定報告中清查的封裝檔共有6個，3個正常、3個異常。", Text(doc, "//SPAN[@itemprop='說明文字']"))
        Dim failed As List(Of String) = Rows(doc, "validityCheck").Skip(1).ToList
        Assert.All(failed, Sub(r) Assert.NotEqual("", r.Split("|"c)(0)))
        Assert.Equal({"1130000002", "1130000004", "1140000006"}, failed.Select(Function(r) r.Split("|"c)(1)).Distinct.OrderBy(Function(s) s).ToArray)
        Assert.Contains("合計|6|4|2", Rows(doc, "sampleResult"))
        Assert.Equal({"112|PDF|2", "113|PDF|2", "114|PDF|2"}, FileYears(doc))
        Assert.Contains("檔案清查|1140101|112/01/01~113/12/31|12|3|11400009|", Rows(doc, "record"))
        Dim detail As XmlDocument = Html(out, "檔案類型清查詳細清單")
        Assert.Equal(6, detail.SelectNodes("//SECTION").Count)
        Assert.Equal(6, detail.SelectNodes("//TR[@ID='CONTENTS']").Cast(Of XmlNode).Count(Function(r) r.InnerText.Contains("p1.pdf")))
    End Sub
End Class

''' <summary>The appraisal runs start several programs and an X server: they run alone, after the parallel tests.</summary>
<CollectionDefinition("Appraisal program runs", DisableParallelization:=True)>
Public Class AppraisalProgramRuns
End Class
