Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>
''' Drives menu 3's panels of the main form in-process: the handlers are the form's own (invoked by name), message
''' boxes they show are closed by a timer.
''' </summary>
Public Module MenuThreeForm
    ''' <summary>
    ''' Searches the form and every nested container (Find with True) and takes the first match; a
    ''' name with no match gives an empty array, so indexing it throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Ctl(f As Form, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Runs a handler of the form; returns how many message boxes it showed (each closed at once).</summary>
    Public Function Invoke(f As Form, handler As String) As Integer
        ' The counter is captured by the Tick lambda and read after the handler returns, so the
        ' count covers only the boxes closed while this one handler ran.
        Dim boxes As Integer = 0
        ' The timer ticks only while a message loop is pumping, that is, while the handler waits
        ' in a modal box's own loop, so each box stays open for at most about 200 ms.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' ToArray takes a snapshot first, because Close removes the form
                               ' from Application.OpenForms while the loop is still walking it.
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   ' Every modal open form other than the form under test is
                                   ' counted as a box and closed.
                                   If o IsNot f AndAlso o.Modal Then
                                       boxes += 1
                                       o.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            ' The handler is found as a non-public instance method and called as a click, with the
            ' form as sender; a wrong name makes GetMethod return Nothing, and an exception inside
            ' the handler arrives wrapped in TargetInvocationException.
            f.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        Finally
            ' Stopping in Finally keeps the timer from closing forms that later steps show, even
            ' when the handler throws.
            t.Stop()
            t.Dispose()
        End Try
        ' The tests assert the exact count, for example 1 when a run must end with a single
        ' completion box.
        Return boxes
    End Function
End Module

''' <summary>
''' Runs 3_4 in an application domain whose base folder is a fresh install (the checking engine reads Datas\ beside
''' the program), with the log database, DTD folder, file types and rules set from that install as Form2_Load does.
''' </summary>
Public Class EnveCheckRunner
    Inherits MarshalByRefObject

    ''' <summary>
    ''' The same form is kept across Setup and later Check calls, so Setup must run first; otherwise
    ''' _form is Nothing and Ctl fails.
    ''' </summary>
    Private _form As frmDetailScreen

    ''' <summary>
    ''' Runs inside the created domain, so these static settings are set for the domain where the
    ''' checks run; DTDPath is set before the resolver that is built from it.
    ''' </summary>
    Public Sub Setup(install As String)
        AppSettings.DTDPath = install & "\DTDS"
        AppSettings.datasPath = install & "\Datas"
        DataAcess.configuration.連結方式 = DataAcess.configuration.ConnectionType.ODBC
        ' The log database path comes from AppSettings.logdb, and Logged later reads its Files
        ' table through the same connection settings.
        DataAcess.configuration.連結字串 = "Driver=SQLite3;Database=" & AppSettings.logdb
        XMLFile._xmlResolver = New myXmlResolver(AppSettings.DTDPath)
        Dim doc As New XmlDocument
        doc.Load(AppSettings.settingsFile)
        ' Takes the text of every 副檔名 element of the settings file, in document order.
        XMLFile.settings = doc.SelectNodes("//副檔名").Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray
        XMLFile.rules = New DataRuleCollection(AppSettings.rulesFile)
        _form = New frmDetailScreen
        ' The 3_4 panel is opened through its own click handler, so its controls are set up as
        ' they are when a user opens it.
        MenuThreeForm.Invoke(_form, "lblSubMenu3_4_Click")
    End Sub

    ''' <summary>Checks the folder with 開始檢測 (after 停止檢測 when stopFirst); returns the three count labels.</summary>
    Public Function Check(folder As String, stopFirst As Boolean) As String()
        ' The path is set before any handler runs, so 開始檢測 reads this folder.
        Ctl(_form, "TxtEnvePath").Text = folder
        ' With stopFirst, the stop handler runs before the start handler.
        If stopFirst Then MenuThreeForm.Invoke(_form, "BtnEnveStopCheck_Click")
        MenuThreeForm.Invoke(_form, "BtnEnveStartCheck_Click")
        ' Labels are returned in the order transfer, media, electronic, which the test's expected
        ' arrays follow.
        Return {Ctl(_form, "LblTransferEnvelopeCount").Text, Ctl(_form, "LblMediaEnvelopeCount").Text,
                Ctl(_form, "LblElectronicEnvelopeCount").Text}
    End Function

    ''' <summary>The Files rows written by the checks: file name → ErrorMessage.</summary>
    Public Function Logged() As String()
        ' Backslashes become slashes before GetFileName so the bare name is found where backslash
        ' is not a separator; rows come back in query order (the query has no ORDER BY), and each
        ' is "name=message".
        Return DataAcess.CommonDB.ExecuteSelectQuery("Select FileName, ErrorMessage from Files").Rows.Cast(Of DataRow).
            Select(Function(r) Path.GetFileName(r(0).ToString.Replace("\", "/")) & "=" & r(1).ToString).ToArray
    End Function
End Class

''' <summary>menu 3's 批次加入附註項 (3_2), 批次修改分類號 (3_3) and 檢測移轉(交)封裝檔 (3_4).</summary>
Public Class MenuThreeTests
    Private Shared Function TempFolder() As String
        ' The "N" format gives 32 hex digits with no dashes, so every call makes a new, empty
        ' folder.
        Dim d As String = Path.Combine(Path.GetTempPath(), "i9_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Two 案卷, each with one 主題: in the first an 案名 follows the topic, in the second the topic is
    ''' the last child, so notes must land both between elements and at the end.
    ''' </summary>
    Private Const Catalogue As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf &
        "<!DOCTYPE 檔案目錄 SYSTEM ""附件七.DTD"">" & vbLf &
        "<檔案目錄><案卷><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><主題><其他>甲</其他></主題><案名>一</案名></案卷>" &
        "<案卷><年度號>113</年度號><分類號>0102</分類號><案次號>002</案次號><主題><其他>乙</其他></主題></案卷></檔案目錄>"

    <Fact>
    Public Sub BatchNotesLandAfterEveryTopicInOrder()
        ' Points at the build's DTD folder so the form can resolve the DOCTYPE of 附件七.DTD when it
        ' loads the source.
        AppSettings.DTDPath = Path.Combine(ProgramRunner.BuildFolder, "DTDS")
        Dim d As String = TempFolder()
        File.WriteAllText(Path.Combine(d, "cat.xml"), Catalogue)
        Using f As New frmDetailScreen
            MenuThreeForm.Invoke(f, "lblSubMenu3_2_Click")
            Ctl(f, "txtAtt7SourcePath").Text = Path.Combine(d, "cat.xml")
            Ctl(f, "txtAtt7SavePath").Text = Path.Combine(d, "new.XML")
            ' Three notes are queued in order, two of them of the same type, so the test can see
            ' that order is kept and that same-type notes are not merged.
            For Each n As String() In {({"檔案徵集註", "徵集數量：100"}), ({"典藏歷史註", "修裱"}), ({"檔案徵集註", "捐贈"})}
                CType(Ctl(f, "CboNoteType"), ComboBox).SelectedItem = n(0)
                Ctl(f, "txtNoteContent").Text = n(1)
                MenuThreeForm.Invoke(f, "BtnAddNote_Click")
            Next
            ' Starting the batch must show exactly one box.
            Assert.Equal(1, MenuThreeForm.Invoke(f, "BtnStartAddNote_Click"))
        End Using
        ' With no resolver, the output's DOCTYPE does not cause its DTD to be loaded.
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        doc.Load(Path.Combine(d, "new.XML"))
        For Each topic As XmlNode In doc.SelectNodes("//案卷/主題")
            Dim after As New List(Of String)
            Dim s As XmlNode = topic.NextSibling
            ' Collects the run of 附註 siblings directly after this 主題, stopping at the first other
            ' node.
            Do While s IsNot Nothing AndAlso s.Name = "附註"
                after.Add(s.InnerText)
                s = s.NextSibling
            Loop
            ' Each note is written as its type letter, an underscore and its text, in the order
            ' added, after every topic.
            Assert.Equal({"G_徵集數量：100", "F_修裱", "G_捐贈"}, after.ToArray)
        Next
        ' Counts the 附註 whose previous element sibling is a 主題, i.e. the first note of each run; 2
        ' means one run per 案卷.
        Assert.Equal(2, doc.SelectNodes("//附註/preceding-sibling::*[1][self::主題]").Count)
    End Sub

    <Fact>
    Public Sub PrefixAndSuffixLandOnEveryClassNumberOfBothFiles()
        AppSettings.DTDPath = Path.Combine(ProgramRunner.BuildFolder, "DTDS")
        Dim d As String = TempFolder()
        File.WriteAllText(Path.Combine(d, "cat.xml"), Catalogue)
        ' The class file nests 0102 inside 0101, so a nested 分類號 must be changed as well as a
        ' top-level one.
        File.WriteAllText(Path.Combine(d, "class.xml"), "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<檔案分類><類目><分類號>0101</分類號><類目名稱>總類</類目名稱><類目><分類號>0102</分類號></類目></類目></檔案分類>")
        Using f As New frmDetailScreen
            MenuThreeForm.Invoke(f, "lblSubMenu3_3_Click")
            ' Both runs read the same unchanged sources and save under names ending in 1 or 2, so
            ' run 2 gives 0101Z, not A0101Z.
            For Each run As String() In {({"原分類號前", "A", "1"}), ({"原分類號後", "Z", "2"})}
                CType(Ctl(f, "CboCatFix"), ComboBox).SelectedItem = run(0)
                Ctl(f, "TxtCatNoToAdd").Text = run(1)
                Ctl(f, "txtCatAtt7SourcePath").Text = Path.Combine(d, "cat.xml")
                Ctl(f, "txtCatAtt8SourcePath").Text = Path.Combine(d, "class.xml")
                Ctl(f, "txtCatAtt7SavePath").Text = Path.Combine(d, "cat" & run(2) & ".XML")
                Ctl(f, "txtCatAtt8SavePath").Text = Path.Combine(d, "class" & run(2) & ".XML")
                ' Each run must end with exactly one box.
                Assert.Equal(1, MenuThreeForm.Invoke(f, "btnCatChangeCatNo_Click"))
            Next
        End Using
        ' Expected values are every 分類號 in document order joined by a space; for example, prefix A
        ' on 0101 and 0102 gives "A0101 A0102".
        For Each n As String() In {({"cat1", "A0101 A0102"}), ({"class1", "A0101 A0102"}), ({"cat2", "0101Z 0102Z"}), ({"class2", "0101Z 0102Z"})}
            Dim doc As New XmlDocument With {.XmlResolver = Nothing}
            doc.Load(Path.Combine(d, n(0) & ".XML"))
            Assert.Equal(n(1), String.Join(" ", doc.SelectNodes("//分類號").Cast(Of XmlNode).Select(Function(x) x.InnerText)))
        Next
    End Sub

    ' ---- 3_4: a transfer tree as packaging writes it, signed by a signer of a white-listed test CA ----

    Private Shared Sub Openssl(dir As String, args As String)
        ' openssl is started from PATH with the pki folder as working directory, so the relative
        ' key and certificate names in args resolve there.
        Dim psi As New ProcessStartInfo("openssl", args) With {.WorkingDirectory = dir, .UseShellExecute = False,
            .RedirectStandardError = True, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim err As String = p.StandardError.ReadToEnd
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' A non-zero exit throws with the captured error text, which stops the test before any
            ' certificate is loaded.
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args & ": " & err)
        End Using
    End Sub

    ''' <summary>
    ''' Inclusive canonical XML without comments, the algorithm the signature template names; it is
    ''' applied to an element's OuterXml alone, outside the rest of its document.
    ''' </summary>
    Private Shared Function C14N(xml As String) As Byte()
        Dim t As New XmlDsigC14NTransform
        Using ms As New MemoryStream(Text.Encoding.UTF8.GetBytes(xml))
            t.LoadInput(ms)
        End Using
        Using o As Stream = CType(t.GetOutput(GetType(Stream)), Stream), m As New MemoryStream
            o.CopyTo(m)
            Return m.ToArray
        End Using
    End Function

    ''' <summary>
    ''' {0} takes Signature attributes, {1} the references and {2} extra content such as an Object;
    ''' the certificate, digest and signature values are left empty for SignAndSave to fill.
    ''' </summary>
    Private Const Sig As String = "<Signature{0}><SignedInfo><CanonicalizationMethod Algorithm=""http://www.w3.org/TR/2001/REC-xml-c14n-20010315""/>" &
        "<SignatureMethod Algorithm=""http://www.w3.org/2001/04/xmldsig-more#rsa-sha256""/>{1}</SignedInfo><SignatureValue/>" &
        "<KeyInfo><X509Data><X509Certificate/></X509Data></KeyInfo>{2}</Signature>"

    Private Shared Function Refs(ParamArray uris As String()) As String
        ' One Reference per URI in the given order: "#Id" names an element of the same document,
        ' anything else a file relative to the envelope's folder.
        Return String.Concat(uris.Select(Function(u) "<Reference URI=""" & u & """><DigestMethod Algorithm=""http://www.w3.org/2001/04/xmldsig-more#sha256""/><DigestValue/></Reference>"))
    End Function

    ''' <summary>Fills the digests and the signature of the document's Signature and writes it to file.</summary>
    Private Shared Sub SignAndSave(xml As String, file As String, signer As X509Certificate2)
        ' PreserveWhitespace keeps the saved text identical to what was parsed; with no resolver
        ' the DOCTYPE's DTD is not read.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True, .XmlResolver = Nothing}
        doc.LoadXml(xml)
        Dim s As XmlNode = doc.SelectSingleNode("//Signature")
        s.SelectSingleNode("KeyInfo/X509Data/X509Certificate").InnerText = Convert.ToBase64String(signer.RawData)
        For Each r As XmlElement In s.SelectNodes("SignedInfo/Reference")
            Dim uri As String = r.GetAttribute("URI")
            ' An "#Id" URI digests the canonical form of the element with that Id; any other URI
            ' digests the raw file bytes, so the referenced files must already be written, hence
            ' items, then media, then transfer.
            Dim data As Byte() = If(uri.StartsWith("#"), C14N(doc.SelectSingleNode("//*[@Id='" & uri.Substring(1) & "']").OuterXml),
                                    IO.File.ReadAllBytes(Path.GetFullPath(Path.Combine(Path.GetDirectoryName(file), uri.Replace("\", "/")))))
            r.SelectSingleNode("DigestValue").InnerText = Convert.ToBase64String(SHA256.Create.ComputeHash(data))
        Next
        Dim rsa As RSACryptoServiceProvider = CType(signer.PrivateKey, RSACryptoServiceProvider)
        ' SignedInfo is canonicalized only after every DigestValue is filled, then signed with RSA
        ' SHA-256 as the template's SignatureMethod names; the cast requires the private key to be
        ' an RSACryptoServiceProvider.
        s.SelectSingleNode("SignatureValue").InnerText = Convert.ToBase64String(rsa.SignData(C14N(s.SelectSingleNode("SignedInfo").OuterXml), "SHA256"))
        ' Written as UTF-8 without a byte-order mark, matching the encoding in the declaration.
        IO.File.WriteAllText(file, doc.OuterXml, New Text.UTF8Encoding(False))
    End Sub

    ''' <summary>
    ''' Writes root\1151214001\ with TRANSFER_ENVE.XML, MEDIA_ENVE.XML, MetaData.XML and two item envelopes
    ''' (A000000000\113=0101=001\113=0101=001=001=00n\11301010010010nn\<DocNo>O.XML with one page P001.TIF); returns the item envelopes.
    ''' </summary>
    Private Shared Function TransferTree(root As String, signer As X509Certificate2) As String()
        ' The folder name equals the 電子媒體編號 listed in the transfer envelope's Object.
        Dim vol As String = Path.Combine(root, "1151214001")
        Dim t As Date = Date.Now
        ' Three digits of year minus 1911 followed by month, day, hour and minute; for 2024-03-05
        ' 14:07, 2024 − 1911 = 113, giving "11303051407".
        Dim signTime As String = (t.Year - 1911).ToString("000") & t.ToString("MMddHHmm")
        Dim items As New List(Of String)
        Dim itemUris As New List(Of String)
        For n As Integer = 1 To 2
            ' For n = 1 this gives "1130101001001001", the name the Files rows end up showing with
            ' an O.XML suffix.
            Dim docNo As String = "11301010010010" & n.ToString("00")
            Dim rel As String = "A000000000\113=0101=001\113=0101=001=001=00" & n & "\" & docNo
            ' The relative path is written with backslashes and turned into slashes before
            ' Path.Combine, so the folders nest on either separator.
            Dim dir As String = Path.Combine(vol, rel.Replace("\", "/"))
            Directory.CreateDirectory(dir)
            ' Five bytes, the last one n so the two pages differ; the envelope's 檔案大小 of 5 matches
            ' this length.
            File.WriteAllBytes(Path.Combine(dir, "P001.TIF"), {73, 73, 42, 0, CByte(n)})
            Dim envFile As String = Path.Combine(dir, docNo & "O.XML")
            ' Each item envelope signs its page file, its #Wrap content and its #SignTime element.
            SignAndSave("<?xml version=""1.0"" encoding=""utf-8""?><!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd""><電子封裝檔><封裝檔電子簽章>" &
                String.Format(Sig, " Id=""EnveSign""", Refs("P001.TIF", "#Wrap", "#SignTime"), "") &
                "<加簽時間 Id=""SignTime"">" & signTime & "</加簽時間></封裝檔電子簽章><封裝檔內容 Id=""Wrap""><封裝檔資訊>電子影音檔案</封裝檔資訊>" &
                "<詮釋資料><案件><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><卷次號>001</卷次號><目次號>00" & n & "</目次號>" &
                "<案名>測試案件</案名><文件產生日期>1130305</文件產生日期><數量 NUM=""1"">1</數量></案件></詮釋資料>" &
                "<電子影音檔案 文號=""" & docNo & """><歸檔掃描影像 群組數=""1"" 總頁數=""1""><頁面群組 頁數=""1"" 檔案數=""1"" 群組名稱=""本文"" 群組型別=""本文"">" &
                "<電子影音檔案資訊><檔案名稱>P001.TIF</檔案名稱><檔案大小>5</檔案大小><檔案格式>TIF</檔案格式></電子影音檔案資訊>" &
                "</頁面群組></歸檔掃描影像></電子影音檔案></封裝檔內容></電子封裝檔>", envFile, signer)
            items.Add(envFile)
            ' Kept relative to the volume folder so the media envelope's file references resolve
            ' from MEDIA_ENVE.XML's folder.
            itemUris.Add(rel & "\" & docNo & "O.XML")
        Next
        File.WriteAllText(Path.Combine(vol, "MetaData.XML"), "<?xml version=""1.0"" encoding=""utf-8""?><!DOCTYPE ROWSET SYSTEM ""104_ermeta_utf8.dtd"">" &
            "<ROWSET><案卷><年度號>113</年度號><分類號>0101</分類號><案次號>001</案次號><案名>測試案卷</案名></案卷></ROWSET>")
        itemUris.Add("MetaData.XML")
        itemUris.Add("#SignTime")
        SignAndSave("<?xml version=""1.0"" encoding=""utf-8""?><!DOCTYPE 媒體封裝檔 SYSTEM ""104_ermedia_utf8.dtd""><媒體封裝檔>" &
            String.Format(Sig, "", Refs(itemUris.ToArray), "") & "<加簽時間 Id=""SignTime"">" & signTime & "</加簽時間></媒體封裝檔>",
            Path.Combine(vol, "MEDIA_ENVE.XML"), signer)
        ' "..\1151214001\MEDIA_ENVE.XML" goes up from the volume folder and back into it, so it
        ' names the media envelope just written.
        SignAndSave("<?xml version=""1.0"" encoding=""utf-8""?><!DOCTYPE 移轉封裝檔 SYSTEM ""104_ertransfer_utf8.dtd""><移轉封裝檔>" &
            String.Format(Sig, "", Refs("..\1151214001\MEDIA_ENVE.XML", "#MediaObjId", "#SignTime"),
                          "<Object Id=""MediaObjId""><電子媒體編號清單><電子媒體編號>1151214001</電子媒體編號></電子媒體編號清單></Object>") &
            "<加簽時間 Id=""SignTime"">" & signTime & "</加簽時間></移轉封裝檔>", Path.Combine(vol, "TRANSFER_ENVE.XML"), signer)
        ' Item envelopes are returned in the order n = 1, 2; the test tampers with index 1, the
        ' second.
        Return items.ToArray
    End Function

    <Fact>
    Public Sub TransferTreeChecksWithRightCountsStopsAndEmptyFolderGivesZero()
        Dim pki As String = TempFolder()
        ' Fixed keys (Mono loses the private key of some new ones, README); the certificates are made here.
        ProgramRunner.CopyKey("ca", Path.Combine(pki, "ca.key"))
        ProgramRunner.CopyKey("signer", Path.Combine(pki, "s.key"))
        ' A self-signed CA with CA:TRUE and keyCertSign, so it can issue the signer certificate
        ' below.
        Openssl(pki, "req -x509 -key ca.key -out ca.pem -days 3650 -subj ""/CN=MenuThree Test CA"" " &
                "-addext basicConstraints=critical,CA:TRUE -addext keyUsage=critical,keyCertSign,cRLSign")
        ' The signer is an end-entity certificate (CA:FALSE) with digitalSignature and
        ' nonRepudiation.
        File.WriteAllText(Path.Combine(pki, "s.ext"), "basicConstraints=CA:FALSE" & vbLf & "keyUsage=digitalSignature,nonRepudiation" & vbLf)
        Openssl(pki, "req -new -key s.key -out s.csr -subj ""/CN=MenuThree Signer""")
        Openssl(pki, "x509 -req -in s.csr -CA ca.pem -CAkey ca.key -CAcreateserial -days 3650 -out s.pem -extfile s.ext")
        Openssl(pki, "pkcs12 -export -inkey s.key -in s.pem -out s.pfx -passout pass:test -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
        Dim ca As New X509Certificate2(Path.Combine(pki, "ca.pem"))
        ' The password matches the pass:test given to the pkcs12 export.
        Dim signer As New X509Certificate2(Path.Combine(pki, "s.pfx"), "test", X509KeyStorageFlags.Exportable)

        Dim install As String = ProgramRunner.NewInstall()
        ProgramRunner.KeepAgency(install)
        Dim list As String = Path.Combine(install, "Datas", "CAWhiteList.xml")
        ' The white list holds the CA's thumbprint in lower case.
        File.WriteAllText(list, "<?xml version=""1.0"" encoding=""utf-8""?><CAWhiteList><CA><thumbprint>" & ca.Thumbprint.ToLower & "</thumbprint></CA></CAWhiteList>")
        ' CA_Hash.txt is the SHA-1 of the list's bytes as upper-case hex without dashes, so it is
        ' written after the list and must be rewritten whenever the list changes.
        File.WriteAllText(Path.Combine(install, "Datas", "CA_Hash.txt"), BitConverter.ToString(SHA1.Create.ComputeHash(File.ReadAllBytes(list))).Replace("-", ""))

        Dim good As String = Path.Combine(pki, "good")
        TransferTree(good, signer)
        Dim tampered As String = Path.Combine(pki, "tampered")
        Dim item As String = TransferTree(tampered, signer)(1)
        ' The change is made after signing, so the item's #Wrap digest and the media envelope's
        ' file digest of this item both stop matching.
        File.WriteAllText(item, File.ReadAllText(item).Replace("測試案件", "竄改案件"))
        Dim empty As String = Path.Combine(pki, "empty")
        Directory.CreateDirectory(empty)
        Dim deep As String = Path.Combine(pki, "deep")
        ' deep holds two complete trees in subfolders a and b, so the scan must go below the
        ' chosen folder.
        TransferTree(Path.Combine(deep, "a"), signer)
        TransferTree(Path.Combine(deep, "b"), signer)

        ' The signer's CA must be found by X509Chain: it goes into the user's intermediate CA store for the test.
        Dim store As New X509Store(StoreName.CertificateAuthority, StoreLocation.CurrentUser)
        ' The CA is added for this test only and removed in Finally.
        store.Open(OpenFlags.ReadWrite)
        store.Add(ca)
        Dim domain As AppDomain = Nothing
        Try
            ' The test assembly is copied into the install because the new domain's base folder is
            ' the install, where it must load EnveCheckRunner.
            File.Copy(GetType(EnveCheckRunner).Assembly.Location, Path.Combine(install, "Tests.dll"))
            domain = AppDomain.CreateDomain("menuThree", Nothing, New AppDomainSetup With {.ApplicationBase = install,
                .ConfigurationFile = Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe.config")})
            ' runner is a proxy: each call runs in the new domain and only strings cross back.
            Dim runner As EnveCheckRunner = CType(domain.CreateInstanceAndUnwrap(GetType(EnveCheckRunner).Assembly.FullName,
                                                                                      GetType(EnveCheckRunner).FullName), EnveCheckRunner)
            runner.Setup(install)
            ' Each check is recorded: one Files row per envelope (MetaData.XML is not an electronic file envelope).
            Dim goodCounts As String() = runner.Check(good, False)
            ' Rows are checked after the first check only: four rows, one per envelope, every one
            ' 無錯誤.
            Assert.Equal({"TRANSFER_ENVE.XML=無錯誤", "MEDIA_ENVE.XML=無錯誤", "1130101001001001O.XML=無錯誤", "1130101001001002O.XML=無錯誤"},
                         runner.Logged())
            Assert.Equal({"受檢數量：1，錯誤數量：0", "受檢數量：1，錯誤數量：0(應檢數量：1)", "受檢數量：2，錯誤數量：0(應檢數量：2)"}, goodCounts)
            ' The tampered item fails its own signature, and the media envelope's digest of it no longer matches.
            Dim tamperedCounts As String() = {"受檢數量：1，錯誤數量：0", "受檢數量：1，錯誤數量：1(應檢數量：1)", "受檢數量：2，錯誤數量：1(應檢數量：2)"}
            ' Only the electronic and media counts show the error; the transfer envelope still
            ' checks clean.
            Assert.Equal(tamperedCounts, runner.Check(tampered, False))
            ' 停止 during the scan of a subfolder ends the whole check: no summary of a partial scan replaces the counts.
            Assert.Equal(tamperedCounts, runner.Check(deep, True))
            ' A folder with no envelopes leaves every count at zero.
            Assert.Equal({"受檢數量：0，錯誤數量：0", "受檢數量：0，錯誤數量：0(應檢數量：0)", "受檢數量：0，錯誤數量：0(應檢數量：0)"},
                         runner.Check(empty, False))
        Finally
            ' The domain is unloaded before the CA is taken out of the store.
            If domain IsNot Nothing Then AppDomain.Unload(domain)
            store.Remove(ca)
            store.Close()
        End Try
    End Sub
End Class
