Imports System.IO
Imports System.Reflection
Imports Com.Fennono.DigitalFilesToolKits
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>
''' The check log: each check recorded (command-line mode 1 of the built program), the agency chosen with ChooseOrg,
''' 檢視檢測紀錄 (Logs), 查詢檢測紀錄 (Query), 產生檢測報表 (Report), the library's Orgs lookup and the data-access batches.
''' </summary>
<Collection("log database")>
Public Class CheckLogTests

    ''' <summary>
    ''' Head is the shared XML declaration and envelope DOCTYPE that every test envelope starts
    ''' with.
    ''' </summary>
    Private Const Head As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd"">" & vbLf
    ' Passes every check (無錯誤): a 電子影音檔案 envelope with one 電子影音檔案資訊 and nothing to sign.
    Private Const Good As String = Head & "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊><電子影音檔案資訊/></封裝檔內容></電子封裝檔>"
    ' 格式錯誤 (an undeclared element) and 外部檔案不符規定 (a file outside the package folder), a value that has an alias.
    Private Const Bad As String = Head & "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊><電子影音檔案資訊/><未宣告元素><Reference URI=""../外部.pdf""/></未宣告元素></封裝檔內容></電子封裝檔>"
    ' 外部檔案遺失 alone: a referenced file that is missing.
    Private Const Lost As String = Head & "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊><電子影音檔案資訊><Reference URI=""lost.pdf""/></電子影音檔案資訊></封裝檔內容></電子封裝檔>"

    ''' <summary>
    ''' Each call gives a new, uniquely named temp folder.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "i4_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>good1.xml, good2.xml and bad.xml in a new folder, in that order.</summary>
    Private Shared Function Envelopes() As String()
        ' The order matters: the tests expect good1, good2 and bad to get file IDs in this order.
        Dim folder As String = NewFolder()
        Dim files As String() = {Path.Combine(folder, "good1.xml"), Path.Combine(folder, "good2.xml"), Path.Combine(folder, "bad.xml")}
        File.WriteAllText(files(0), Good)
        File.WriteAllText(files(1), Good)
        File.WriteAllText(files(2), Bad)
        Return files
    End Function

    ''' <summary>Runs Debian's sqlite3 on a database file (as the README fills Orgs); returns its output lines.</summary>
    Private Shared Function Sqlite(db As String, sql As String) As String()
        ' sqlite3 gets the database path as its quoted argument and reads the SQL from standard
        ' input.
        Dim psi As New ProcessStartInfo("sqlite3", """" & db & """")
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            ' UTF-8 without a byte-order mark, so no stray bytes come before the first statement.
            ' Closing the writer ends the input, and sqlite3 can then finish.
            Dim w As New StreamWriter(p.StandardInput.BaseStream, New Text.UTF8Encoding(False))
            w.Write(sql)
            w.Close()
            ' All output is read before WaitForExit, so a full output pipe cannot stall the child
            ' process.
            Dim output As String = New StreamReader(p.StandardOutput.BaseStream, Text.Encoding.UTF8).ReadToEnd
            p.WaitForExit()
            ' sqlite3's default output puts one row per line with columns joined by "|", which is
            ' the shape the assertions compare.
            Return output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>A new log database from the shipped schema, set as the program sets it (ODBC, SQLite3).</summary>
    Private Shared Function UseNewDatabase() As String
        ' Each call builds a new database in its own folder from the shipped log2.sql and points
        ' the shared configuration at it.
        Dim db As String = Path.Combine(NewFolder(), "log2.mdb")
        Sqlite(db, File.ReadAllText(Path.Combine(ProgramRunner.BuildFolder, "Datas", "log2.sql")))
        configuration.連結方式 = configuration.ConnectionType.ODBC
        configuration.連結字串 = "Driver=SQLite3;Database=" & db
        Return db
    End Function

    ''' <summary>Mode 1 of a fresh install on the given envelopes; the list and output folder are made here.</summary>
    Private Function StartMode1(install As String, files As String()) As Process
        Dim list As String = Path.Combine(NewFolder(), "list.txt")
        ' The list file holds one envelope path per line.
        File.WriteAllText(list, String.Join(vbCrLf, files), Text.Encoding.ASCII)
        Return ProgramRunner.Start(install, "1", list, NewFolder(), "Y")
    End Function

    Private Shared Function ConfigOrgID(install As String) As String
        Dim doc As New Xml.XmlDocument
        doc.Load(Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe.config"))
        ' This reads the config's OrgID value; the call throws if that appSettings key is absent.
        Return doc.SelectSingleNode("//appSettings/add[@key='OrgID']/@value").Value
    End Function

    ''' <summary>Id of the visible window of that name on the program's display (xdotool), or "".</summary>
    Private Function WindowId(p As Process, title As String) As String
        ' This polls every half second for up to 60 seconds and stops early if the program exits,
        ' returning "" in either case.
        Dim until As Date = Date.Now.AddSeconds(60)
        Do While Date.Now < until AndAlso Not p.HasExited
            ' An empty name pattern matches every visible window; each one's title is trimmed and
            ' compared to the wanted title exactly.
            For Each id As String In ProgramRunner.Xdotool(p, "search --onlyvisible --name """"").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If ProgramRunner.Xdotool(p, "getwindowname " & id).Trim = title Then Return id
            Next
            Threading.Thread.Sleep(500)
        Loop
        Return ""
    End Function

    ''' <summary>Clicks into ChooseOrg's 機關全銜 box; with a name, types it and presses Enter (確定).</summary>
    Private Sub ChooseAgency(p As Process, id As String, name As String)
        ' The --shell output has X= and Y= lines, which give the window's position on that
        ' display.
        Dim geometry As String() = ProgramRunner.Xdotool(p, "getwindowgeometry --shell " & id).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim x As Integer = CInt(geometry.First(Function(l) l.StartsWith("X=")).Substring(2))
        Dim y As Integer = CInt(geometry.First(Function(l) l.StartsWith("Y=")).Substring(2))
        ProgramRunner.Xdotool(p, String.Format("mousemove {0} {1} click 1", x + 150, y + 20))
        Threading.Thread.Sleep(300)
        ' With an empty name, only focus is moved into the box; the caller then decides how to
        ' close the dialog.
        If name = "" Then Return
        ProgramRunner.Xdotool(p, "type --delay 50 """ & name & """")
        ProgramRunner.Xdotool(p, "key Return")
    End Sub

    Private Shared Function Field(o As Object, name As String) As Object
        ' A WithEvents control is a property over the field "_" & name.
        Dim f As FieldInfo = o.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
        ' This falls back to the underscore field. If neither field exists, f is Nothing and
        ' GetValue throws.
        If f Is Nothing Then f = o.GetType.GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic)
        Return f.GetValue(o)
    End Function

    Private Shared Sub Handler(o As Object, name As String)
        ' The handler gets the object itself as sender and EventArgs.Empty.
        o.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, {o, EventArgs.Empty})
    End Sub

    ''' <summary>Rows that writeLog writes for the three envelopes checked today, plus one older row.</summary>
    Private Shared Sub RecordThreeChecks(db As String)
        ' Today's date in the same yyyy/MM/dd form the program stores, so today's three rows can
        ' be told apart from the older one.
        Dim today As String = Date.Now.ToString("yyyy/MM/dd")
        ' In a fresh table old.xml takes FileID 1, so bad.xml is FileID 4. Both ErrorLog rows
        ' belong to it, one for each of its two error names.
        Sqlite(db, "INSERT INTO Orgs (OrgID, OrgCode, OrgFullName) VALUES (1, 'A123456789', '測試機關');" &
               "INSERT INTO Files (FileName, CheckDate, OrgID, ErrorMessage) VALUES ('old.xml', '2020/01/01', 1, '無錯誤');" &
               "INSERT INTO Files (FileName, CheckDate, OrgID, ErrorMessage) VALUES ('good1.xml', '" & today & "', 1, '無錯誤');" &
               "INSERT INTO Files (FileName, CheckDate, OrgID, ErrorMessage) VALUES ('good2.xml', '" & today & "', 1, '無錯誤');" &
               "INSERT INTO Files (FileName, CheckDate, OrgID, ErrorMessage) VALUES ('bad.xml', '" & today & "', 1, '格式錯誤, 外部檔案不符合建議檔案格式');" &
               "INSERT INTO ErrorLog VALUES (4, 1); INSERT INTO ErrorLog VALUES (4, 256);")
    End Sub

    <Fact>
    Public Sub EachCheckIsRecordedWithOneErrorLogRowPerFlag()
        Dim install As String = ProgramRunner.NewInstall()
        Dim db As String = Path.Combine(install, "Datas", "log2.mdb")
        ' The fresh Orgs table gives this row ID 1, and the config is set to OrgID 1 to match, so
        ' the checks are recorded under that agency.
        Sqlite(db, "INSERT INTO Orgs (OrgCode, OrgFullName) VALUES ('A123456789', '測試機關');")
        Dim config As String = Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("key=""OrgID"" value=""""", "key=""OrgID"" value=""1"""))
        Dim files As String() = Envelopes()
        Dim p As Process = StartMode1(install, files)
        Try
            ' The run may take up to two minutes. Stop runs in Finally, so a hung program never
            ' outlives the test.
            Assert.True(p.WaitForExit(120000))
        Finally
            ProgramRunner.Stop(p)
        End Try
        Dim today As String = Date.Now.ToString("yyyy/MM/dd")
        ' Columns are FileID, FileName, CheckDate, OrgID and ErrorMessage. The trailing "|" is an
        ' empty last column.
        Assert.Equal({"1|" & files(0) & "|" & today & "|1|無錯誤|", "2|" & files(1) & "|" & today & "|1|無錯誤|",
                      "3|" & files(2) & "|" & today & "|1|格式錯誤, 外部檔案不符合建議檔案格式|"},
                     Sqlite(db, "SELECT * FROM Files ORDER BY FileID;"))
        ' Only bad.xml, FileID 3, has ErrorLog rows: two, with categories 1 and 256. The good
        ' files have none.
        Assert.Equal({"3|1", "3|256"}, Sqlite(db, "SELECT * FROM ErrorLog ORDER BY FileID, CategoryID;"))
    End Sub

    <Fact>
    Public Sub AgencyIsChosenOnceAndKeptAndCancelRecordsNothing()
        Dim install As String = ProgramRunner.NewInstall()
        Dim db As String = Path.Combine(install, "Datas", "log2.mdb")
        Sqlite(db, "INSERT INTO Orgs (OrgCode, OrgFullName) VALUES ('A123456789', '測試機關');" &
               "INSERT INTO Orgs (OrgCode, OrgFullName) VALUES ('A987654321', 'Test Agency');")
        Dim files As String() = Envelopes()
        Dim p As Process = StartMode1(install, files)
        Try
            ' The first dialog is focused and cancelled with Escape. After a pause it opens again
            ' and the second agency is typed.
            Dim first As String = WindowId(p, "選擇檔案來源機關")
            Assert.NotEqual("", first)
            ChooseAgency(p, first, "")
            ProgramRunner.Xdotool(p, "key Escape")
            Threading.Thread.Sleep(3000)
            ChooseAgency(p, WindowId(p, "選擇檔案來源機關"), "Test Agency")
            Assert.True(p.WaitForExit(120000))
        Finally
            ProgramRunner.Stop(p)
        End Try
        ' The chosen agency, ID 2, is written to the config. Only the second and third files are
        ' recorded, both under it, so the cancelled file left no row and the choice was kept
        ' without asking again.
        Assert.Equal("2", ConfigOrgID(install))
        Assert.Equal({files(1) & "|2", files(2) & "|2"}, Sqlite(db, "SELECT FileName, OrgID FROM Files ORDER BY FileID;"))
    End Sub

    <Fact>
    Public Sub LogsListsTheRecordedChecksWithTheirCategories()
        RecordThreeChecks(UseNewDatabase())
        Using logs As New Logs
            Handler(logs, "Logs_Load")
            Dim rows As DataTable = CType(Field(logs, "dgvLogs"), DataGridView).DataSource
            ' All four rows are listed, the older one included, in insertion order.
            Assert.Equal({"old.xml", "good1.xml", "good2.xml", "bad.xml"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("FileName").ToString).ToArray)
            Assert.Equal("格式錯誤, 外部檔案不符合建議檔案格式", rows.Rows(3)("ErrorMessage"))
            ' The ErrorLog column joins the category names with a bare comma, while ErrorMessage
            ' keeps the stored text. A file without categories shows "".
            Assert.Equal("格式錯誤,外部檔案不符合建議檔案格式", rows.Rows(3)("ErrorLog"))
            Assert.Equal("", rows.Rows(1)("ErrorLog"))
        End Using
    End Sub

    <Fact>
    Public Sub QueryFindsTodaysRecordsByResultAndAgency()
        RecordThreeChecks(UseNewDatabase())
        Using query As New Query
            Handler(query, "Query_Load")
            ' find sets the result category and the agency text, runs the query, and returns
            ' FileName|Result for each row of the report's first data source.
            Dim find = Function(category As String, agency As String) As String()
                           CType(Field(query, "comboBoxErrCategory"), ComboBox).Text = category
                           CType(Field(query, "textBoxOrgan"), TextBox).Text = agency
                           Handler(query, "buttonQuery_Click")
                           Dim viewer As Microsoft.Reporting.WinForms.ReportViewer = Field(query, "reportViewer1")
                           Dim rows As DataTable = viewer.LocalReport.DataSources(0).Value
                           Return rows.Rows.Cast(Of DataRow).Select(Function(r) r("FileName").ToString & "|" & r("Result").ToString).ToArray
                       End Function
            ' Only today's rows are returned, so old.xml is absent even under 全部.
            Assert.Equal({"good1.xml|無錯誤", "good2.xml|無錯誤", "bad.xml|格式錯誤, 外部檔案不符合建議檔案格式"}, find("全部", ""))
            ' Part of the agency name is enough: "測試" matches 測試機關. "成功" keeps only the error-free
            ' rows.
            Assert.Equal({"good1.xml|無錯誤", "good2.xml|無錯誤"}, find("成功", "測試"))
            Assert.Equal({"bad.xml|格式錯誤, 外部檔案不符合建議檔案格式"}, find("失敗", "機關"))
            ' An agency text that matches no agency gives an empty list, not all rows.
            Assert.Empty(find("全部", "不存在的機關"))
        End Using
    End Sub

    <Fact>
    Public Sub ReportListsTheSessionUnderEachFilterAndItsStatistics()
        ' XMLFile's shared state is set here because this test builds XMLFile objects in-process
        ' rather than running the program.
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {"PDF"}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        Dim xfc As New XMLFileCollection
        Dim files As New List(Of String)(Envelopes())
        ' A missing external file and a missing DTD (其他錯誤) are listed, and both fail.
        files.Add(Path.Combine(Path.GetDirectoryName(files(0)), "lost.xml"))
        File.WriteAllText(files(3), Lost)
        files.Add(Path.Combine(Path.GetDirectoryName(files(0)), "nodtd.xml"))
        File.WriteAllText(files(4), Good.Replace("104_erencaps_utf8.dtd", "nosuch.dtd"))
        For Each f As String In files
            xfc.Add(New XMLFile(f, False, False))
        Next
        ' A missing referenced file and a missing DTD each give their own result.
        Assert.Equal({XMLFile驗證結果.外部檔案遺失, XMLFile驗證結果.其他錯誤}, {xfc(3).xMLFile驗證結果, xfc(4).xMLFile驗證結果})
        Using report As New Report(xfc)
            ' Show runs the form's load, which fills both report viewers.
            report.Show()
            Dim list As Microsoft.Reporting.WinForms.ReportViewer = Field(report, "reportViewer1")
            Dim chart As Microsoft.Reporting.WinForms.ReportViewer = Field(report, "reportViewer2")
            ' shown reads the list viewer's current data source, so it reflects the latest filter.
            Dim shown = Function() CType(list.LocalReport.DataSources.Single.Value, List(Of XMLFile)).Select(Function(x) Path.GetFileName(x.fileName)).ToArray
            Assert.Equal({"good1.xml", "good2.xml", "bad.xml", "lost.xml", "nodtd.xml"}, shown())
            Dim filter As ComboBox = Field(report, "comboBoxFilter")
            ' Index 1 keeps the two passing files, and index 2 the three failing ones.
            filter.SelectedIndex = 1
            Assert.Equal({"good1.xml", "good2.xml"}, shown())
            filter.SelectedIndex = 2
            Assert.Equal({"bad.xml", "lost.xml", "nodtd.xml"}, shown())
            Handler(report, "button1_Click")
            ' button1 shows the chart, whose single Statistics row counts the five files: 2 passed
            ' and 3 failed.
            Dim statistics As Statistics = CType(chart.LocalReport.DataSources.Single.Value, List(Of Statistics)).Single
            Assert.True(chart.Visible)
            Assert.Equal({2, 3}, {statistics.Successed, statistics.Failed})
            Handler(report, "button2_Click")
            ' button2 returns to the list with the failure filter still applied.
            Assert.True(list.Visible)
            Assert.Equal({"bad.xml", "lost.xml", "nodtd.xml"}, shown())
        End Using
    End Sub

    <Fact>
    Public Sub MediaReferenceAgencyCodeMustBeInOrgs()
        Dim db As String = UseNewDatabase()
        Sqlite(db, "INSERT INTO Orgs (OrgCode, OrgFullName) VALUES ('A123456789', '測試機關');")
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        Dim media As String = Path.Combine(NewFolder(), "media.xml")
        ' The first segment of each Reference URI is an agency code. Only A123456789 is in Orgs.
        File.WriteAllText(media, "<?xml version=""1.0"" encoding=""UTF-8""?><媒體封裝檔><Signature><SignedInfo>" &
                          "<Reference URI=""A123456789\113=01=1\113=01=1=1=1\DOC1\DOC1O.XML""/>" &
                          "<Reference URI=""B000000001\113=01=1\113=01=1=1=1\DOC1\DOC1O.XML""/></SignedInfo></Signature></媒體封裝檔>")
        Dim xf As New XMLFile(media, False, False)
        ' Only the unknown code's URI is reported, followed by a space and the message; the known
        ' one adds nothing.
        Assert.Equal({"B000000001\113=01=1\113=01=1=1=1\DOC1\DOC1O.XML 機關代碼非現存機關代碼"}, xf.檔名錯誤集合.Cast(Of String).ToArray)
    End Sub

    <Fact>
    Public Sub BatchesCommitTogetherOrRollBack()
        Dim db1 As String = UseNewDatabase()
        Dim db2 As String = UseNewDatabase()
        Dim insert As String = "INSERT INTO Orgs (OrgCode, OrgFullName) VALUES ('A123456789', '測試機關')"
        ' setting builds one batch for one database, with a single query and the same connection
        ' form the program uses.
        Dim setting = Function(db As String, sql As String) New MultiDBSetting With {
            .連結方式 = configuration.ConnectionType.ODBC, .連結字串 = "Driver=SQLite3;Database=" & db, .Queries = {sql}}
        Assert.True(MultiDBTransaction.Execute({setting(db1, insert), setting(db2, insert)}))
        ' The second database's insert fails, so the whole batch returns False. The counts below
        ' show that the first database's insert was undone too.
        Assert.False(MultiDBTransaction.Execute({setting(db1, insert), setting(db2, "INSERT INTO NoSuchTable VALUES (1)")}))
        Assert.Equal({"1"}, Sqlite(db1, "SELECT COUNT(*) FROM Orgs;"))
        Assert.Equal({"1"}, Sqlite(db2, "SELECT COUNT(*) FROM Orgs;"))
        ' CommonDB uses the shared configuration, which still points at db2 from the last
        ' UseNewDatabase call. A batch with a failing query throws.
        Assert.ThrowsAny(Of Exception)(Function() CommonDB.ExecuteModifyQueries(New ArrayList From {insert, "INSERT INTO NoSuchTable VALUES (1)"}))
        Assert.True(CommonDB.ExecuteModifyQueries(New ArrayList From {insert, insert}))
        ' db2 had 1 row and the two-insert batch added 2, giving 3, so the failed batch's first
        ' insert was not kept.
        Assert.Equal({"3"}, Sqlite(db2, "SELECT COUNT(*) FROM Orgs;"))
    End Sub
End Class
