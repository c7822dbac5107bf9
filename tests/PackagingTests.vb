Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.Entity.EnumModule

''' <summary>
''' Test certificates made with openssl: a CA, a signer issued by it (digitalSignature) and a
''' receiving agency's certificate. The program runs with its own HOME whose Mono store holds the
''' signer in CurrentUser\My (certmgr) and the CA; in-process signing imports the signer into this
''' process's CurrentUser\My and removes it afterwards.
''' </summary>
Public Class PackagingCertificates
    Implements IDisposable
    ''' <summary>
    ''' Each fixture instance works in its own temporary folder, and Run uses it as the working
    ''' directory, so relative names such as ca.key or s.pfx in the openssl and certmgr arguments
    ''' resolve here. Dispose deletes it recursively together with Home.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "i8cert_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Passed as HOME to certmgr in the constructor and to the mode-3 runs, so that certmgr -c
    ''' (current user) fills a store under this folder rather than the test user's own.
    ''' </summary>
    Public ReadOnly Home As String
    Public ReadOnly Signer As X509Certificate2
    Public ReadOnly CA As X509Certificate2
    Public ReadOnly RecipientCer As String
    Public ReadOnly Recipient As X509Certificate2
    ''' <summary>
    ''' Set by ImportSignerHere, so that Dispose removes the signer from this process's
    ''' CurrentUser\My only when it was added there, and so that a second import is skipped.
    ''' </summary>
    Private importedHere As Boolean

    ''' <summary>
    ''' The steps depend on their order. The keys must be copied before openssl uses them. The CA
    ''' comes before the signer, whose certificate request is signed with ca.pem and ca.key. The
    ''' .pfx and .cer files must exist before they are loaded and before certmgr imports them. Any
    ''' tool that exits with a non-zero code throws from Run, so the fixture is not built.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Folder)
        Home = Path.Combine(Folder, "home")
        Directory.CreateDirectory(Home)
        ' Fixed keys (Mono loses the private key of some new ones, README); the certificates are made per run.
        For Each k As String() In {({"ca", "ca"}), ({"signer", "s"}), ({"recipient", "r"})}
            ' k(0) is the name of the fixed key that is copied, and k(1) is the short file name
            ' the openssl commands below use, e.g. "signer" becomes s.key in Folder.
            ProgramRunner.CopyKey(k(0), Path.Combine(Folder, k(1) & ".key"))
        Next
        ' Self-signed with CA:TRUE and keyCertSign, which is what lets this certificate issue the
        ' signer on the x509 -req line below.
        Run("openssl", "req -x509 -key ca.key -out ca.pem -days 3650 -subj /CN=PackagingCA -addext basicConstraints=critical,CA:TRUE -addext keyUsage=critical,keyCertSign,cRLSign")
        Run("openssl", "req -new -key s.key -out s.csr -subj /CN=PackagingSigner")
        ' The extension file is written with LF line ends and read only by the x509 -req that
        ' follows. It gives the signer digitalSignature and marks it as no CA.
        File.WriteAllText(Path.Combine(Folder, "ext.cnf"), "keyUsage=digitalSignature,nonRepudiation" & vbLf & "basicConstraints=CA:FALSE" & vbLf)
        ' -CAcreateserial writes a serial file beside ca.pem in Folder. That file is removed with
        ' Folder in Dispose.
        Run("openssl", "x509 -req -in s.csr -CA ca.pem -CAkey ca.key -CAcreateserial -out s.pem -days 365 -extfile ext.cnf")
        ' The password pw used here must match the one given to X509Certificate2 below and to
        ' certmgr -p.
        Run("openssl", "pkcs12 -export -in s.pem -inkey s.key -out s.pfx -passout pass:pw -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1")
        Run("openssl", "x509 -in ca.pem -outform DER -out ca.cer")
        ' The recipient is self-signed. r.cer holds only its public certificate, whose path goes
        ' to EnvelopProcess, while r.pfx keeps the private key so the encryption test can open the
        ' key envelope.
        Run("openssl", "req -x509 -key r.key -out r.pem -days 365 -subj /CN=PackagingRecipient")
        Run("openssl", "x509 -in r.pem -outform DER -out r.cer")
        Run("openssl", "pkcs12 -export -in r.pem -inkey r.key -out r.pfx -passout pass:pw -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1")
        ' Exportable keeps the private key exportable after it is loaded from s.pfx.
        Signer = New X509Certificate2(Path.Combine(Folder, "s.pfx"), "pw", X509KeyStorageFlags.Exportable)
        CA = New X509Certificate2(Path.Combine(Folder, "ca.cer"))
        RecipientCer = Path.Combine(Folder, "r.cer")
        Recipient = New X509Certificate2(Path.Combine(Folder, "r.pfx"), "pw", X509KeyStorageFlags.Exportable)
        ' HOME is set to Home, so these four certmgr calls fill the program's store, not the test
        ' user's. Both s.pfx lines import the private key and add the certificate to My with the
        ' same password.
        Run("certmgr", "-importKey -c -p pw My s.pfx", Home)
        Run("certmgr", "-add -c -p pw My s.pfx", Home)
        ' The CA goes into both the CA and Trust stores under Home, so the signer's chain can
        ' reach a trusted root in the program's runs.
        Run("certmgr", "-add -c CA ca.cer", Home)
        Run("certmgr", "-add -c Trust ca.cer", Home)
    End Sub

    ''' <summary>The signer in this process's CurrentUser\My (for the library called in-process).</summary>
    Public Sub ImportSignerHere()
        ' Each fixture instance does this at most once, so tests that each call Envelop import the
        ' signer only the first time.
        If importedHere Then Return
        ' No home argument is given, so certmgr inherits this process's HOME: the store that the
        ' library, called in-process, reads.
        Run("certmgr", "-importKey -c -p pw My s.pfx")
        Run("certmgr", "-add -c -p pw My s.pfx")
        importedHere = True
    End Sub

    ''' <summary>
    ''' Runs a tool in Folder and waits for it. A non-zero exit code throws with the command line
    ''' and its stderr text. When home is given, only that run sees it as HOME.
    ''' </summary>
    Public Sub Run(exe As String, args As String, Optional home As String = Nothing)
        Dim psi As New ProcessStartInfo(exe, args)
        psi.WorkingDirectory = Folder
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        If home IsNot Nothing Then psi.EnvironmentVariables("HOME") = home
        Using p As Process = Process.Start(psi)
            ' Stdout is drained and thrown away; only stderr is kept, for the exception message.
            p.StandardOutput.ReadToEnd()
            Dim err As String = p.StandardError.ReadToEnd()
            ' WaitForExit has to come first, because ExitCode can only be read once the process
            ' has ended.
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(exe & " " & args & ": " & err)
        End Using
    End Sub

    ''' <summary>
    ''' Releases the shared certificates after the last test of the collection: the in-process
    ''' import, if any, is undone, then the whole temporary tree is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If importedHere Then
            Using store As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                store.Open(OpenFlags.ReadWrite)
                ' validOnly False lets entries match by thumbprint even when their chain does not
                ' validate, and the loop removes every matching entry, not only the first.
                For Each c As X509Certificate2 In store.Certificates.Find(X509FindType.FindByThumbprint, Signer.Thumbprint, False)
                    store.Remove(c)
                Next
            End Using
        End If
        ' Recursive, so the keys, certificates, .pfx files and Home with its Mono store all go.
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Under xUnit, each test class marked &lt;Collection("CurrentUser\My")&gt; shares one
''' PackagingCertificates fixture, created once and disposed after the collection. Tests in one
''' collection do not run in parallel, so the shared stores are not used at the same time.
''' </summary>
<CollectionDefinition("CurrentUser\My")>
Public Class CurrentUserMyCollection
    Implements ICollectionFixture(Of PackagingCertificates)
End Class

''' <summary>3_1 檔案封裝 (J1, J1a–J1d), mode 3, and the library steps StartEnvelop runs.</summary>
<Collection("CurrentUser\My")>
Public Class PackagingTests
    ''' <summary>
    ''' Injected by xUnit through the constructor: the collection's single fixture instance.
    ''' </summary>
    Private ReadOnly certs As PackagingCertificates
    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test gets its own work folder with
    ''' its own images, configuration, output and logs.
    ''' </summary>
    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), "i8_" & Guid.NewGuid.ToString("N"))

    Public Sub New(c As PackagingCertificates)
        certs = c
        Directory.CreateDirectory(work)
    End Sub

    ''' <summary>
    ''' One case, year 113, class 0101, case 001. Doc1 and Doc2 belong to it.
    ''' </summary>
    Private Const CaseXml As String = "<?xml version=""1.0"" encoding=""utf-8""?><ROWSET><案卷><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><案名>測試案卷</案名><密等 代碼=""普通""/><保存年限>10</保存年限><主題><其他>測試</其他></主題></案卷></ROWSET>"
    ''' <summary>
    ''' Doc1 states 數量 2 and has one 附件紀錄 with 附件數量 1. With the three image pages from Images, the
    ''' first test expects 數量 3 in the envelope and p003 as the attachment page.
    ''' </summary>
    Private Const Doc1 As String = "<案件><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><卷次號>001</卷次號><目次號>001</目次號><案名>測試案件</案名><文件產生日期>1130305</文件產生日期><收文字號>1130001234</收文字號><數量>2</數量><密等 代碼=""普通""/><附件紀錄><附件名稱>附件1</附件名稱><附件數量>1</附件數量></附件紀錄></案件>"
    ' 目次號 002 has no 數量: the run goes on and the document is still packaged.
    Private Const Doc2 As String = "<案件><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><卷次號>001</卷次號><目次號>002</目次號><案名>測試案件二</案名><文件產生日期>1130306</文件產生日期><收文字號>1130001235</收文字號><密等 代碼=""普通""/></案件>"
    ''' <summary>
    ''' Year, class, case, volume and item joined: 113 &amp; 0101 &amp; 001 &amp; 001 &amp; 001
    ''' gives 1130101001001001. Under mapping rule 2, image folders carry this name, and EnvelopeOf
    ''' uses it for the document's folder and file.
    ''' </summary>
    Private Const DocNo1 As String = "1130101001001001"
    ''' <summary>
    ''' The same number for item 002, which is Doc2.
    ''' </summary>
    Private Const DocNo2 As String = "1130101001001002"

    ''' <summary>
    ''' Writes text into a file under work and returns its full path, creating any parent folders. A
    ''' second call with the same name overwrites the file.
    ''' </summary>
    Private Function NewFile(name As String, text As String) As String
        Dim f As String = Path.Combine(work, name)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, text)
        Return f
    End Function

    ''' <summary>Image folders: 3 pages for the first document, 1 for the second, named by key.</summary>
    Private Function Images(key1 As String, key2 As String) As String
        ' Returned as the root. The pages themselves go to digit\batch\<key>, one folder per key.
        Dim digit As String = Path.Combine(work, "digit")
        ' The fixed seed makes the page bytes the same on every run, so a test can compare a
        ' packaged page with its source.
        Dim rnd As New Random(8)
        ' The first key gets 3 pages and the second 1. A Nothing key is skipped, which leaves only
        ' the first document's folder.
        For Each spec In {Tuple.Create(key1, 3), Tuple.Create(key2, 1)}
            If spec.Item1 Is Nothing Then Continue For
            Dim d As String = Path.Combine(digit, "batch", spec.Item1)
            Directory.CreateDirectory(d)
            ' Pages are written from the highest number down. Page i has 100 + i bytes (the upper
            ' bound 99 + i gives 100 + i elements), so p001 has 101 bytes and p003 has 103, and no
            ' two pages are alike.
            For i As Integer = spec.Item2 To 1 Step -1
                Dim b(99 + i) As Byte
                rnd.NextBytes(b)
                ' "p00" & i gives three-digit names only while i stays at 9 or below.
                File.WriteAllBytes(Path.Combine(d, "p00" & i & ".tif"), b)
            Next
        Next
        Return digit
    End Function

    ''' <summary>
    ''' Builds the mode-3 configuration: one "label&gt;value" line per setting, joined by LF, with a
    ''' closing LF. The labels list their own choices: format 1 is 案卷與案件分離, 2 is 整合, 3 is 附表三.
    ''' fileType 1 is XML and 2 is CSV. rule picks the image mapping 1 to 3. consistent 1 packages
    ''' cases whose page counts differ, and 2 leaves them out.
    ''' </summary>
    Private Shared Function Cfg(format As String, caseOrAll As String, doc As String, fileType As String, rule As String, map As String, consistent As String, digit As String, out As String) As String
        Return String.Join(vbLf, {
            "檔案移出機關代碼>A000000000", "檔案移出機關名稱>測試機關", "儲存媒體容量大小(MB)>600",
            "詮釋資料檔案型式(1：XML；2：CSV)>" & fileType, "原生檔案類型(1：紙本檔案；2：電子檔案)>1",
            "檔案詮釋資料與影像檔對應規則(1：收文號或發文號；2：依檔案；3：使用者自建)>" & rule,
            "使用者自建之對照表檔案(收文號，影像檔路徑)>" & map,
            "影像檔數量不一致時，是否一倂進行封裝(1：是；2：否)>" & consistent,
            "詮釋資料格式(1：檔案目錄彙送格式（附件七或附錄2）(案卷與案件分離)；2：檔案目錄彙送格式（附件七或附錄2）(案卷與案件整合)；3：檔案目錄傳輸格式表（附表三）)>" & format,
            "詮釋資料路徑(案卷)>" & caseOrAll, "詮釋資料路徑(案件)>" & doc,
            "待封裝電子檔案路徑>" & digit, "電子檔案封裝檔產出路徑>" & out}) & vbLf
    End Function

    ''' <summary>
    ''' Runs a fresh install with `3 cfg logdir pwd` under the certificates' HOME, on an X display
    ''' of its own (xvfb-run), answering its dialogs with the given shell lines (xdotool).
    ''' </summary>
    Private Function RunMode3(cfgText As String, Optional dialogAnswers As String = "") As String
        ' A fresh copy of the install for each run, so files a run writes in the program folder
        ' are not shared with other tests.
        Dim install As String = ProgramRunner.NewInstall()
        Dim cfgFile As String = NewFile("cfg.txt", cfgText)
        Dim logDir As String = Path.Combine(work, "log")
        Directory.CreateDirectory(logDir)
        ' The script starts mono in the background with 3, the configuration file, the log folder
        ' and pw, and keeps its PID. It runs the dialog answer lines while the program runs, then
        ' waits for it, so xvfb-run keeps the display until the program ends.
        Dim script As String = NewFile("run.sh", "mono """ & Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe") & """ 3 """ & cfgFile & """ """ & logDir & """ pw &" & vbLf &
                                       "P=$!" & vbLf & dialogAnswers & vbLf & "wait $P" & vbLf)
        ' -a makes xvfb-run choose a free display number, so runs started at the same time do not
        ' collide.
        Dim psi As New ProcessStartInfo("xvfb-run", "-a -s ""-screen 0 1280x1024x24"" bash """ & script & """")
        psi.UseShellExecute = False
        psi.WorkingDirectory = install
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("LANG") = "zh_TW.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' With the fixture's HOME, the program finds the signer and CA that certmgr put into the
        ' store under Home in the fixture's constructor.
        psi.EnvironmentVariables("HOME") = certs.Home
        Using p As Process = Process.Start(psi)
            ' Both pipes are read asynchronously and the lines are thrown away, so the child never
            ' blocks on a full pipe.
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            ' The limit is 180000 ms, three minutes; past it the assertion fails the test.
            Assert.True(p.WaitForExit(180000), "mode 3 did not finish")
        End Using
        ' Only the log folder is returned. The caller knows the output folder from the out value
        ' it put into Cfg.
        Return logDir
    End Function

    ''' <summary>The one media folder's first volume.</summary>
    Private Shared Function Volume(out As String) As String
        ' Single throws unless out holds exactly one media folder. The first volume is the folder
        ' inside it with the same name.
        Dim media As String = Directory.GetDirectories(out).Single
        Return Path.Combine(media, Path.GetFileName(media))
    End Function

    Private Shared Function EnvelopeOf(vol As String, docNo As String, caseNo As String, itemNo As String) As String
        ' Example: DocNo1 with case 001 and item 001 gives
        ' vol\A000000000\113=0101=001\113=0101=001=001=001\1130101001001001\1130101001001001O.XML.
        ' Volume 001 is fixed, and the agency code matches the one in Cfg and EnvelopProcess.
        Return Path.Combine(vol, "A000000000", "113=0101=" & caseNo, "113=0101=" & caseNo & "=001=" & itemNo, docNo, docNo & "O.XML")
    End Function

    Private Shared Function Load(file As String) As XmlDocument
        Dim d As New XmlDocument
        ' No resolver, so the external DTD named in an envelope's DOCTYPE is not fetched when the
        ' file is loaded.
        d.XmlResolver = Nothing
        d.Load(file)
        Return d
    End Function

    ''' <summary>The library's checking engine on one envelope: every finding but the signer's CA (the test CA is on no white list here).</summary>
    Private Shared Function CheckFlags(file As String) As XMLFile驗證結果
        ' These are shared settings on XMLFile. They are set again on each call before the XMLFile
        ' is made, so each check uses the build folder's DTDS and rules.xml.
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(ProgramRunner.BuildFolder, "DTDS"))
        XMLFile.settings = New String() {"DI", "SI", "XML", "PDF", "TIF", "TIFF", "JPG", "PNG"}
        XMLFile.rules = New DataRuleCollection(Path.Combine(ProgramRunner.BuildFolder, "Datas", "rules.xml"))
        Dim x As New XMLFile(file, False, True)
        ' And Not clears only the 憑證錯誤 flag and keeps every other finding in the result.
        Return x.xMLFile驗證結果 And Not XMLFile驗證結果.憑證錯誤
    End Function

    <Fact>
    Public Sub Mode3_Att7Separate_WritesSignedEnvelopeTreeAndLog()
        ' Folders are named by document number because this run uses mapping rule 2.
        Dim digit As String = Images(DocNo1, DocNo2)
        Dim out As String = Path.Combine(work, "out")
        ' Format 1 (separate case and document files), XML, rule 2, no map file, and 1 so
        ' mismatched page counts are still packaged.
        Dim logDir As String = RunMode3(Cfg("1", NewFile("case.xml", CaseXml), NewFile("doc.xml", "<ROWSET>" & Doc1 & Doc2 & "</ROWSET>"), "1", "2", "", "1", digit, out))

        Dim vol As String = Volume(out)
        Dim env1 As String = EnvelopeOf(vol, DocNo1, "001", "001")
        Assert.True(File.Exists(env1))
        Assert.True(File.Exists(EnvelopeOf(vol, DocNo2, "001", "002")))
        ' All three source pages appear, renamed in upper case as P001.TIF to P003.TIF.
        Assert.Equal({"P001.TIF", "P002.TIF", "P003.TIF"}, Directory.GetFiles(Path.GetDirectoryName(env1), "*.TIF").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        ' Pages in name order: p001, p002 are 本文, p003 the attachment.
        Dim d As XmlDocument = Load(env1)
        Assert.Equal("P003.TIF", d.SelectSingleNode("//頁面群組[@群組型別='附件']/電子影音檔案資訊/檔案名稱").InnerText)
        ' Doc1 said 數量 2, but three pages were found, and the envelope carries 3.
        Assert.Equal("3", d.SelectSingleNode("//詮釋資料/案件/數量").InnerText)
        ' The certificate inside the signature is decoded from Base64 and matched to the fixture's
        ' signer by thumbprint.
        Assert.Equal(certs.Signer.Thumbprint, New X509Certificate2(Convert.FromBase64String(d.SelectSingleNode("//X509Certificate").InnerText)).Thumbprint)
        ' Both document envelopes and the volume's media and transfer envelopes must pass the
        ' checking engine.
        For Each f As String In {env1, EnvelopeOf(vol, DocNo2, "001", "002"), Path.Combine(vol, "MEDIA_ENVE.XML"), Path.Combine(vol, "TRANSFER_ENVE.XML")}
            Assert.Equal(XMLFile驗證結果.無錯誤, CheckFlags(f))
        Next
        Assert.Equal("卷", Load(Path.Combine(vol, "MetaData.XML")).SelectSingleNode("/ROWSET/案卷/計量單位").InnerText)
        ' The day's log; the DTDs copied beside the images, the Desc.xml removed again.
        Assert.Contains("完成產生本次執行封裝的「附件六移轉封裝檔」", File.ReadAllText(Directory.GetFiles(logDir, "Envelop_*.LOG").Single))
        ' The source image folder of the first document, where the run leaves its side files.
        Dim img1 As String = Path.Combine(digit, "batch", DocNo1)
        Assert.True(File.Exists(Path.Combine(img1, "附件四.dtd")))
        Assert.Empty(Directory.GetFiles(img1, "*Desc.xml"))
    End Sub

    ''' <summary>The single-file formats and CSV, each with one of the three mapping rules.</summary>
    <Theory>
    <InlineData("integrated-xml")>
    <InlineData("att3-xml")>
    <InlineData("csv-one")>
    <InlineData("csv-two")>
    Public Sub Mode3_OtherFormats_PackageBothDocuments(kind As String)
        Dim out As String = Path.Combine(work, "out")
        Dim text As String
        ' Each case builds metadata files and image folders that fit its own mapping rule, then
        ' all four share the checks below.
        Select Case kind
            Case "integrated-xml" ' 附件七 整合, rule 依收文號
                ' Rule 1 looks folders up by 收文號, so the folders are named after Doc1's and Doc2's
                ' 收文字號.
                Dim digit As String = Images("1130001234", "1130001235")
                ' For the integrated format, the documents are placed inside the 案卷 element of the
                ' single file.
                Dim all As String = NewFile("all.xml", CaseXml.Replace("</案卷></ROWSET>", Doc1 & Doc2 & "</案卷></ROWSET>"))
                text = Cfg("2", all, "", "1", "1", "", "1", digit, out)
            Case "att3-xml" ' 附表三, rule 使用者自建
                ' These folder names match nothing in the metadata; the run finds them only
                ' through the map file.
                Dim digit As String = Images("x1", "x2")
                ' {0} is 目次號, {1} 收文字號, {2} 數量, and {3} an optional 附件紀錄 element.
                Dim row As String = "<ROW><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><卷次號>001</卷次號><目次號>{0}</目次號><案名>測試</案名><收文字號>{1}</收文字號><數量>{2}</數量>{3}</ROW>"
                Dim att3 As String = NewFile("att3.xml", "<?xml version=""1.0"" encoding=""utf-8""?><ROWSET>" &
                    String.Format(row, "001", "1130001234", "2", "<附件紀錄><附件名稱>附件1</附件名稱><附件數量>1</附件數量></附件紀錄>") &
                    String.Format(row, "002", "1130001235", "1", "") & "</ROWSET>")
                ' A header line, then one "收文號,path" line for each document, pointing at x1 and
                ' x2.
                Dim map As String = NewFile("map.txt", "收文號,影像檔路徑" & vbLf &
                    "1130001234," & Path.Combine(digit, "batch", "x1") & vbLf & "1130001235," & Path.Combine(digit, "batch", "x2") & vbLf)
                text = Cfg("3", att3, "", "1", "3", map, "1", digit, out)
            Case "csv-one" ' 附件七 整合 as one CSV, rule 依檔號
                Dim digit As String = Images(DocNo1, DocNo2)
                Dim csv As String = NewFile("all.csv", "年度號,分類號,案次號,卷次號,目次號,案名,文件產生日期,收文字號,數量,附件紀錄,密等,保存年限" & vbLf &
                    "113,0101,001,001,001,測試案件,1130305,1130001234,2,1,普通,10" & vbLf & "113,0101,001,001,002,測試案件二,1130306,1130001235,1,0,普通,10" & vbLf)
                text = Cfg("2", csv, "", "2", "2", "", "1", digit, out)
            ' This is the csv-two case.
            Case Else ' 案卷與案件分離 as two CSV files, rule 依檔號
                Dim digit As String = Images(DocNo1, DocNo2)
                Dim caseCsv As String = NewFile("case.csv", "年度號,分類號,案次號,案名" & vbLf & "113,0101,001,測試案卷" & vbLf)
                Dim docCsv As String = NewFile("doc.csv", "年度號,分類號,案次號,卷次號,目次號,案名,收文字號,數量,附件紀錄" & vbLf &
                    "113,0101,001,001,001,測試案件,1130001234,2,1" & vbLf & "113,0101,001,001,002,測試案件二,1130001235,1,0" & vbLf)
                text = Cfg("1", caseCsv, docCsv, "2", "2", "", "1", digit, out)
        End Select
        RunMode3(text)
        ' The search is recursive from the volume, so it finds the document envelopes in their
        ' nested folders.
        Dim files As String() = Directory.GetFiles(Volume(out), "*O.XML", SearchOption.AllDirectories)
        Assert.Equal(2, files.Length)
        ' Sorted by path, the item 001 folder comes before item 002, so this is the first
        ' document's envelope. Its folder holds that document's three pages.
        Dim first As String = files.OrderBy(Function(f) f).First
        Assert.Equal(3, Directory.GetFiles(Path.GetDirectoryName(first), "*.TIF").Length)
        Assert.Equal(XMLFile驗證結果.無錯誤, CheckFlags(first))
    End Sub

    ''' <summary>
    ''' 影像檔數量不一致時是否一倂進行封裝 cleared: the case whose document has the wrong page count is
    ''' left out, and both its CSV files are saved through the save dialogs.
    ''' </summary>
    <Fact>
    Public Sub Mode3_InconsistentCaseLeftOutAndSavedAsCsv()
        ' The second key is the number for case 002, volume 001, item 001, which is doc3. It gets
        ' 1 page while doc3 says 數量 5, so its case is the inconsistent one.
        Dim digit As String = Images(DocNo1, "1130101002001001")
        Dim out As String = Path.Combine(work, "out")
        ' Adds a second case, 002, next to the existing one.
        Dim caseXml2 As String = CaseXml.Replace("</ROWSET>", "<案卷><年度號>113</年度號><分類號>0101</分類號><案次號>002</案次號><案名>不一致案卷</案名></案卷></ROWSET>")
        Dim doc3 As String = "<案件><年度號>113</年度號><分類號>0101</分類號><案次號>002</案次號><卷次號>001</卷次號><目次號>001</目次號><案名>不一致</案名><數量>5</數量></案件>"
        ' Each save dialog (one dialog, retitled; found by its title compared in the shell, xdotool's
        ' own --name does not match these characters) gets a click into its file name box, the box cleared,
        ' a name typed and Return (the second in the folder of the first: Mono's name box completes
        ' a typed path from the files already there).
        Dim answers As New Text.StringBuilder
        ' One block of shell lines for each dialog, in the order 案卷 then 案件. The script handles
        ' them one after the other.
        For Each target As String In {"案卷", "案件"}
            ' Both CSV files land in work, where the asserts below read them.
            Dim csv As String = Path.Combine(work, If(target = "案卷", "bad_case.csv", "bad_doc.csv"))
            ' Polls up to 90 times, one second apart, for a window whose title contains the
            ' target, any one character, then 影像檔數量不相符. W is the first such window.
            answers.Append("for i in $(seq 1 90); do W=$(for w in $(xdotool search --name . 2>/dev/null); do case ""$(xdotool getwindowname $w 2>/dev/null)"" in *" & target & "?影像檔數量不相符*) echo $w;; esac; done | head -1); [ -n ""$W"" ] && break; sleep 1; done" & vbLf &
                           "sleep 2; xdotool mousemove --window $W 314 336 click 1; sleep 1; xdotool key End; xdotool key --repeat 100 BackSpace; xdotool type --delay 20 """ & If(target = "案卷", csv, Path.GetFileName(csv)) & """; xdotool key Return" & vbLf &
                           "for i in $(seq 1 40); do [ -f """ & csv & """ ] && break; sleep 0.5; done" & vbLf)
        Next
        ' consistent is 2 here, so the case whose page count does not match is not packaged.
        RunMode3(Cfg("1", NewFile("case.xml", caseXml2), NewFile("doc.xml", "<ROWSET>" & Doc1 & doc3 & "</ROWSET>"), "1", "2", "", "2", digit, out), answers.ToString)
        ' Only Doc1's envelope exists; case 002 produced none.
        Assert.Equal({DocNo1 & "O.XML"}, Directory.GetFiles(Volume(out), "*O.XML", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).ToArray)
        Assert.Contains("'不一致案卷'", File.ReadAllText(Path.Combine(work, "bad_case.csv")))
        Assert.Contains("'不一致'", File.ReadAllText(Path.Combine(work, "bad_doc.csv")))
    End Sub

    ''' <summary>
    ''' The metadata readers behind packaging: a document whose case is not in the case file gets a
    ''' built case with 主題 無, not another case's; an 附表三 row's one 附件紀錄 is one attachment row.
    ''' </summary>
    <Fact>
    Public Sub MetaDataReadersBuildMissingCaseAndCountAttachments()
        Dim digit As String = Images(DocNo1, Nothing)
        ' doc3 is Doc2 moved to case 002, which CaseXml does not contain.
        Dim doc3 As String = Doc2.Replace("<案次號>001</案次號>", "<案次號>002</案次號>")
        Dim separate = ReadSeparate(NewFile("case.xml", CaseXml), NewFile("doc.xml", "<ROWSET>" & Doc1 & doc3 & "</ROWSET>"), digit)
        ' The case row built for case 002 has 主題 無.
        Assert.Equal("無", separate.Item2.Tables("附件七_案卷").Select("案次號='002'").Single()("主題"))

        ' Reads 附表三 with the same constructor values ReadSeparate uses, apart from the format.
        Dim att3 As New MetaDataProcess("A000000000", "測試機關", "", MetaDataFileFormat.XML格式, MetaDataDTDFormat.Att3, DigitFileFolderMappingRule.使用案件編號, digit, "1", "", "")
        att3.Log = New WriteLogFile(work)
        ' CreateDtdDS must succeed before metadata is read, as in ReadSeparate.
        Assert.True(att3.CreateDtdDS(Path.Combine(ProgramRunner.BuildFolder, "99niangDTD.xsd")))
        Assert.True(att3.ReadXmlMetaDataToDS1(NewFile("att3.xml", "<?xml version=""1.0"" encoding=""utf-8""?><ROWSET><ROW><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><卷次號>001</卷次號><目次號>001</目次號><案名>測試</案名><數量>2</數量>" &
            "<附件紀錄><附件名稱>附件1</附件名稱><附件數量>1</附件數量></附件紀錄></ROW></ROWSET>"), ""))
        ' The single 附件紀錄 element gives exactly one row in 案件附件檔案.
        Assert.Equal(1, att3.GetMetaDataDS.Tables("案件附件檔案").Rows.Count)
    End Sub

    ''' <summary>The metadata file check before packaging: a file that is not well-formed fails, and the next well-formed one passes.</summary>
    <Fact>
    Public Sub MetaDataValidatorFailsMalformedFileOnly()
        ' One validator is used twice; the second, well-formed file still passes, so the first
        ' failure does not carry over.
        Dim validator As New XmlValidator
        ' The elements are never closed, so the file is not well-formed.
        validator.Validate(NewFile("bad.xml", "<ROWSET><案卷>"), ValidationType.None)
        Assert.False(validator.Success)
        validator.Validate(NewFile("case.xml", CaseXml), ValidationType.None)
        Assert.True(validator.Success)
    End Sub

    ''' <summary>The library steps of StartEnvelop, with the values the form passes.</summary>
    Private Function ReadSeparate(caseFile As String, docFile As String, digit As String) As Tuple(Of MetaDataProcess, DataSet)
        ' The values match those in Cfg: agency code and name, XML, the separate format, and
        ' case-number mapping over digit.
        Dim md As New MetaDataProcess("A000000000", "測試機關", "", MetaDataFileFormat.XML格式, MetaDataDTDFormat.清冊2份, DigitFileFolderMappingRule.使用案件編號, digit, "1", "", "")
        md.Log = New WriteLogFile(work)
        ' The DataSet schema from the .xsd must exist before ReadXmlMetaDataToDS fills it.
        Assert.True(md.CreateDtdDS(Path.Combine(ProgramRunner.BuildFolder, "99niangDTD.xsd")))
        Assert.True(md.ReadXmlMetaDataToDS(caseFile, docFile))
        ' The process object and its DataSet are both returned, because MergeErrorDT and Envelop
        ' need both of them.
        Return Tuple.Create(md, md.GetMetaDataDS)
    End Function

    ''' <summary>
    ''' The packaging steps run in order: the 附件七 data is turned into 附件四, its files are written,
    ''' the signer is imported, and then EnvelopProcess runs. 600 is the same media size given in
    ''' Cfg's 儲存媒體容量大小(MB) line, and sha1 and encrypt pick the digest and encryption choices.
    ''' </summary>
    Private Function Envelop(md As MetaDataProcess, ds As DataSet, out As String, sha1 As Boolean, encrypt As Boolean) As EnvelopProcess
        md.TransferDataFromAtt7ToAtt4("001")
        md.GenrateAtt4XMLFile(ds)
        ' The import must happen before ExeEnvelop, which signs in this process from
        ' CurrentUser\My.
        certs.ImportSignerHere()
        Dim env As New EnvelopProcess("A000000000", out, Path.Combine(work, "digit"), ds, 600, sha1, encrypt, certs.RecipientCer)
        env.Log = md.Log
        ' The canonicalization URI, plus the SHA-1 and SHA-256 digest and signature pairs;
        ' Sha1Choice checks that the rsa-sha1 pair is used when sha1 is True.
        env.C_Algorithm = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315"
        env.D_Algorithm = "http://www.w3.org/2000/09/xmldsig#sha1"
        env.S_Algorithm = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
        env.D_256_Algorithm = "http://www.w3.org/2001/04/xmldsig-more#sha256"
        env.S_256_Algorithm = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"
        ' The signer certificate's DER bytes in Base64, the form EnvelopProcess is given the card
        ' certificate in.
        env.strCardCert = Convert.ToBase64String(certs.Signer.RawData)
        Dim panel As New Panel
        panel.Controls.Add(New Label With {.Name = "labelMessage1"})
        env.ExeEnvelop(panel)
        ' An empty error message is taken as success; any text fails the test.
        Assert.True(String.IsNullOrEmpty(env.GetErrorMsg))
        Return env
    End Function

    ''' <summary>
    ''' A document without its required 目次號 goes to the fix form with its case; the value typed
    ''' there and 驗證資料並繼續封裝 bring both back, and the value reaches the 電子封裝檔.
    ''' </summary>
    <Fact>
    Public Sub FixForm_EditedRequiredValueReachesEnvelope()
        ' Only the first document's folder is made. Its path is rebuilt as work\digit below.
        Images(DocNo1, Nothing)
        ' Without 目次號, the document lands in the error table instead of the normal one.
        Dim r = ReadSeparate(NewFile("case.xml", CaseXml), NewFile("doc.xml", "<ROWSET>" & Doc1.Replace("<目次號>001</目次號>", "") & "</ROWSET>"), Path.Combine(work, "digit"))
        Dim ds As DataSet = r.Item2
        Assert.Equal(1, ds.Tables("附件七_案件_錯誤").Rows.Count)
        Using frm As New Com.Fennono.DigitalFilesToolKits.frmFixMustColValues
            frm.dsMetaData = ds
            ' Show, then DoEvents, so the form's Load work and pending messages run before the row
            ' is edited.
            frm.Show()
            Application.DoEvents()
            ' The error row is edited directly, as a user typing into the form would.
            ds.Tables("附件七_案件_錯誤").Rows(0)("目次號") = "001"
            ' The private click handler is called through reflection with no sender. Success shows
            ' as DialogResult OK.
            frm.GetType.GetMethod("btnValidation_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        ' Puts the fixed error rows back into the main tables before the envelope is built.
        r.Item1.MergeErrorDT(ds)
        Dim out As String = Path.Combine(work, "out")
        Envelop(r.Item1, ds, out, False, False)
        Dim env As XmlDocument = Load(EnvelopeOf(Volume(out), DocNo1, "001", "001"))
        Assert.Equal("001", env.SelectSingleNode("//詮釋資料/案件/目次號").InnerText)
    End Sub

    ''' <summary>3_6 sha1: signature, digests and their method names all SHA-1, and the engine accepts them.</summary>
    <Fact>
    Public Sub Sha1Choice_SignsAndDigestsWithSha1()
        Images(DocNo1, Nothing)
        Dim r = ReadSeparate(NewFile("case.xml", CaseXml), NewFile("doc.xml", "<ROWSET>" & Doc1 & "</ROWSET>"), Path.Combine(work, "digit"))
        Dim out As String = Path.Combine(work, "out")
        Envelop(r.Item1, r.Item2, out, True, False)
        Dim vol As String = Volume(out)
        For Each f As String In {EnvelopeOf(vol, DocNo1, "001", "001"), Path.Combine(vol, "MEDIA_ENVE.XML"), Path.Combine(vol, "TRANSFER_ENVE.XML")}
            Dim d As XmlDocument = Load(f)
            Assert.Equal("http://www.w3.org/2000/09/xmldsig#rsa-sha1", d.SelectSingleNode("//SignatureMethod/@Algorithm").Value)
            ' SignedInfo is canonicalized with the library's own Util. The signature value is then
            ' checked against its UTF-8 bytes with the signer's public key, SHA-1 and PKCS#1
            ' padding.
            Dim signedInfo As String = New Util().GetCanonicalXML(d.SelectSingleNode("//SignedInfo").OuterXml)
            Dim sig As Byte() = Convert.FromBase64String(d.SelectSingleNode("//SignatureValue").InnerText)
            Assert.True(certs.Signer.GetRSAPublicKey.VerifyData(Text.Encoding.UTF8.GetBytes(signedInfo), sig, HashAlgorithmName.SHA1, RSASignaturePadding.Pkcs1))
            Assert.Equal(XMLFile驗證結果.無錯誤, CheckFlags(f))
        Next
    End Sub

    ''' <summary>
    ''' 加密: the pages, the 電子封裝檔 and MetaData.XML are 3DES-encrypted with a key that the media
    ''' envelope's 受移轉機關金鑰信封 holds RSA-encrypted for the receiving agency's certificate.
    ''' </summary>
    <Fact>
    Public Sub Encryption_FilesEncryptedForRecipientWithKeyEnvelope()
        Images(DocNo1, Nothing)
        Dim r = ReadSeparate(NewFile("case.xml", CaseXml), NewFile("doc.xml", "<ROWSET>" & Doc1 & "</ROWSET>"), Path.Combine(work, "digit"))
        Dim out As String = Path.Combine(work, "out")
        Envelop(r.Item1, r.Item2, out, False, True)
        Dim vol As String = Volume(out)
        Dim media As XmlDocument = Load(Path.Combine(vol, "MEDIA_ENVE.XML"))
        Assert.Equal(certs.Recipient.Thumbprint, New X509Certificate2(Convert.FromBase64String(media.SelectSingleNode("/媒體封裝檔/受移轉機關金鑰信封/EncryptedKey/KeyInfo/X509Data/X509Certificate").InnerText)).Thumbprint)
        ' The content key comes out of the key envelope, decrypted with the recipient's private
        ' key. OAEP False selects PKCS#1 v1.5 padding.
        Dim key As Byte() = DirectCast(certs.Recipient.PrivateKey, RSACryptoServiceProvider).Decrypt(Convert.FromBase64String(media.SelectSingleNode("//CipherValue").InnerText), False)
        Dim des As New TripleDESCryptoServiceProvider With {.Key = key, .IV = New Byte(7) {}}
        ' A new decryptor is made for each file, so each file is decrypted from the start with the
        ' same key and IV.
        Dim decrypt = Function(f As String) des.CreateDecryptor.TransformFinalBlock(File.ReadAllBytes(f), 0, CInt(New FileInfo(f).Length))
        Dim env As String = EnvelopeOf(vol, DocNo1, "001", "001")
        Dim plainPage As Byte() = File.ReadAllBytes(Path.Combine(work, "digit", "batch", DocNo1, "p001.tif"))
        ' The packaged page must differ from its source yet decrypt back to the source bytes.
        Assert.NotEqual(plainPage, File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(env), "P001.TIF")))
        Assert.Equal(plainPage, decrypt(Path.Combine(Path.GetDirectoryName(env), "P001.TIF")))
        ' A leading byte order mark is trimmed, so the check sees the XML declaration the
        ' decrypted text starts with.
        Assert.StartsWith("<?xml", Text.Encoding.UTF8.GetString(decrypt(env)).TrimStart(ChrW(&HFEFF)))
        Assert.StartsWith("<?xml", Text.Encoding.UTF8.GetString(decrypt(Path.Combine(vol, "MetaData.XML"))).TrimStart(ChrW(&HFEFF)))
    End Sub
End Class
