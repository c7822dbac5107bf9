Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml

''' <summary>
''' Test certificates made with openssl: a white-listed CA with a good and a revoked signer (AIA naming a local
''' `openssl ocsp` responder), and a CA that is not on the white list with its own signer. Envelopes are built
''' and signed here the way XmlSignatureNode verifies them.
''' </summary>
Public Class Issue5Pki
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "i5pki_" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Port As Integer
    Public Ca, Good, Revoked, OtherCa, Stranger As X509Certificate2
    Private _responder As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Ca = MakeCa("ca", "Issue5 Test CA")
        OtherCa = MakeCa("ca2", "Issue5 Other CA")
        Good = MakeSigner("good", "ca", "Good Signer")
        Revoked = MakeSigner("revoked", "ca", "Revoked Signer")
        Stranger = MakeSigner("stranger", "ca2", "Stranger Signer")
        Dim exp As String = "391231235959Z"
        File.WriteAllText(Path.Combine(Folder, "index.txt"),
            "V" & vbTab & exp & vbTab & vbTab & Good.SerialNumber & vbTab & "unknown" & vbTab & "/CN=Good Signer" & vbLf &
            "R" & vbTab & exp & vbTab & "240101000000Z" & vbTab & Revoked.SerialNumber & vbTab & "unknown" & vbTab & "/CN=Revoked Signer" & vbLf)
    End Sub

    ''' <summary>Starts `openssl ocsp` on Port (answering on 127.0.0.1) for the white-listed CA; waits until it listens.</summary>
    Public Sub StartResponder()
        Dim psi As New ProcessStartInfo("openssl", "ocsp -port " & Port & " -index index.txt -CA ca.pem -rsigner ca.pem -rkey ca.key -nrequest 50")
        psi.WorkingDirectory = Folder
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        _responder = Process.Start(psi)
        Dim r As Process = _responder
        Threading.Tasks.Task.Run(Sub()
                                     Dim line As String = r.StandardError.ReadLine()
                                     Do Until line Is Nothing OrElse line.Contains("waiting")
                                         line = r.StandardError.ReadLine()
                                     Loop
                                 End Sub).Wait(10000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _responder IsNot Nothing AndAlso Not _responder.HasExited Then _responder.Kill()
    End Sub

    Private Sub Openssl(args As String)
        Dim psi As New ProcessStartInfo("openssl", args)
        psi.WorkingDirectory = Folder
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim err As String = p.StandardError.ReadToEnd
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args & ": " & err)
        End Using
    End Sub

    Private Function MakeCa(name As String, cn As String) As X509Certificate2
        Openssl("req -x509 -newkey rsa:2048 -nodes -keyout " & name & ".key -out " & name & ".pem -days 3650 -subj ""/CN=" & cn &
                """ -addext basicConstraints=critical,CA:TRUE -addext keyUsage=critical,keyCertSign,cRLSign")
        Openssl("x509 -in " & name & ".pem -outform DER -out " & name & ".cer")
        Return New X509Certificate2(Path.Combine(Folder, name & ".cer"))
    End Function

    Private Function MakeSigner(name As String, ca As String, cn As String) As X509Certificate2
        File.WriteAllText(Path.Combine(Folder, name & ".ext"), "basicConstraints=CA:FALSE" & vbLf &
            "keyUsage=digitalSignature,nonRepudiation" & vbLf & "authorityInfoAccess=OCSP;URI:http://127.0.0.1:" & Port & "/" & vbLf)
        Openssl("req -newkey rsa:2048 -nodes -keyout " & name & ".key -out " & name & ".csr -subj ""/CN=" & cn & """")
        Openssl("x509 -req -in " & name & ".csr -CA " & ca & ".pem -CAkey " & ca & ".key -CAcreateserial -days 3650 -out " & name &
                ".pem -extfile " & name & ".ext")
        Openssl("pkcs12 -export -inkey " & name & ".key -in " & name & ".pem -out " & name &
                ".pfx -passout pass:test -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
        Return New X509Certificate2(Path.Combine(Folder, name & ".pfx"), "test", X509KeyStorageFlags.Exportable)
    End Function

    ''' <summary>CAWhiteList.xml naming the white-listed CA, and CA_Hash.txt (upper-case SHA1 hex, no newline).</summary>
    Public Sub WriteWhiteList(datas As String)
        Dim list As String = Path.Combine(datas, "CAWhiteList.xml")
        File.WriteAllText(list, "<?xml version=""1.0"" encoding=""utf-8""?><CAWhiteList><CA><thumbprint>" &
                          Ca.Thumbprint.ToLower & "</thumbprint></CA></CAWhiteList>")
        File.WriteAllText(Path.Combine(datas, "CA_Hash.txt"),
                          BitConverter.ToString(SHA1.Create.ComputeHash(File.ReadAllBytes(list))).Replace("-", ""))
    End Sub

    ''' <summary>A Mono certificate-store folder (XDG_CONFIG_HOME) holding both CAs, so X509Chain finds the issuer.</summary>
    Public Function CertStoreHome() As String
        Dim home As String = Path.Combine(Folder, "config")
        For Each c As X509Certificate2 In {Ca, OtherCa}
            Dim d As String = Path.Combine(home, ".mono", "certs", "CA")
            Directory.CreateDirectory(d)
            File.WriteAllBytes(Path.Combine(d, c.Thumbprint & ".cer"), c.RawData)
        Next
        Return home
    End Function

    ''' <summary>
    ''' Writes folder\env.xml (電子封裝檔 with one 簽核點定義 signed by the signer, and the packager signature over
    ''' #C1 and both files) with doc.di and page1.png beside it. extra goes into 詮釋資料 before signing.
    ''' </summary>
    Public Function Envelope(folder As String, signer As X509Certificate2, Optional extra As String = "") As String
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "doc.di"), "<?xml version=""1.0"" encoding=""UTF-8""?><!DOCTYPE 函 SYSTEM ""104_2_utf8.dtd""><函><主旨>測試</主旨></函>")
        Using b As New Bitmap(4, 4)
            b.Save(Path.Combine(folder, "page1.png"), Imaging.ImageFormat.Png)
        End Using
        Dim t As Date = Date.Now.AddMinutes(5)
        Dim signTime As String = (t.Year - 1911).ToString & t.ToString("MMddHHmm")
        Dim sig As String = "<Signature Id=""{0}""><SignedInfo>" &
            "<CanonicalizationMethod Algorithm=""http://www.w3.org/TR/2001/REC-xml-c14n-20010315""/>" &
            "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""/>{1}</SignedInfo>" &
            "<SignatureValue/><KeyInfo><X509Data><X509Certificate/></X509Data></KeyInfo></Signature>"
        Dim ref As String = "<Reference URI=""{0}""><DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""/><DigestValue/></Reference>"
        Dim refs As String = String.Format(ref, "doc.di") & String.Format(ref, "page1.png")
        Dim xml As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd"">" & vbLf &
            "<電子封裝檔 產生時間=""1130305101010"">" & vbLf &
            String.Format(sig, "PKG", String.Format(ref, "#C1") & refs) & vbLf &
            "<封裝檔內容 Id=""C1"">" & vbLf &
            "<封裝檔資訊>電子檔案</封裝檔資訊>" & vbLf &
            "<詮釋資料><案件><年度號>113</年度號><分類號>010101</分類號><案次號>1</案次號><卷次號>1</卷次號><目次號>1</目次號>" &
            "<案名>測試案</案名><案由>測試</案由><文件產生日期>1130305</文件產生日期></案件>" & extra & "</詮釋資料>" & vbLf &
            "<電子檔案><線上簽核><線上簽核資訊><簽核點定義 Id=""P1"">" &
            String.Format(sig, "S1", String.Format(ref, "#O1") & refs) & vbLf &
            "<Object Id=""O1""><異動資訊><簽核人員><姓名>王小明</姓名></簽核人員><簽章時間>" & signTime & "</簽章時間><簽核意見>同意</簽核意見></異動資訊>" & vbLf &
            "<簽核資訊><簽核文件夾><簽核文稿清單><文稿 原始檔序號=""1"" 文件夾識別碼=""F1""><文稿頁面檔><文稿頁面清單>" &
            "<頁面 原始檔序號=""2"" 影像檔序號=""2"" 文件夾識別碼=""PG1""/></文稿頁面清單></文稿頁面檔></文稿></簽核文稿清單>" & vbLf &
            "<檔案清單><電子檔案資訊 原始檔序號=""1""><檔案名稱>doc.di</檔案名稱><檔案格式>DI</檔案格式></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""2""><檔案名稱>page1.png</檔案名稱><檔案格式>PNG</檔案格式></電子檔案資訊></檔案清單>" &
            "</簽核文件夾></簽核資訊></Object></簽核點定義></線上簽核資訊></線上簽核></電子檔案>" & vbLf &
            "</封裝檔內容>" & vbLf & "</電子封裝檔>" & vbLf
        Dim doc As New XmlDocument
        doc.PreserveWhitespace = True
        doc.XmlResolver = Nothing
        doc.LoadXml(xml)
        Sign(doc, folder, "S1", signer)
        Sign(doc, folder, "PKG", signer)
        Dim envFile As String = Path.Combine(folder, "env.xml")
        File.WriteAllText(envFile, doc.OuterXml, New Text.UTF8Encoding(False))
        Return envFile
    End Function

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

    Private Shared Sub Sign(doc As XmlDocument, folder As String, id As String, signer As X509Certificate2)
        Dim s As XmlNode = doc.SelectSingleNode("//Signature[@Id='" & id & "']")
        s.SelectSingleNode("KeyInfo/X509Data/X509Certificate").InnerText = Convert.ToBase64String(signer.RawData)
        For Each r As XmlElement In s.SelectNodes("SignedInfo/Reference")
            Dim uri As String = r.GetAttribute("URI")
            Dim data As Byte() = If(uri.StartsWith("#"), C14N(doc.SelectSingleNode("//*[@Id='" & uri.Substring(1) & "']").OuterXml),
                                    File.ReadAllBytes(Path.Combine(folder, uri)))
            r.SelectSingleNode("DigestValue").InnerText = Convert.ToBase64String(SHA1.Create.ComputeHash(data))
        Next
        Dim rsa As RSACryptoServiceProvider = CType(signer.PrivateKey, RSACryptoServiceProvider)
        s.SelectSingleNode("SignatureValue").InnerText =
            Convert.ToBase64String(rsa.SignData(C14N(s.SelectSingleNode("SignedInfo").OuterXml), New SHA1CryptoServiceProvider))
    End Sub
End Class

''' <summary>Issue 5: 檢測封裝檔 (check an envelope or a folder, results, settings, CA white list, OCSP, mode 1).</summary>
Public Class Issue5EnvelopeCheckTests
    ''' <summary>Starts the program of a fresh install with the test CAs in its certificate store.</summary>
    Private Shared Function StartProgram(pki As Issue5Pki, install As String, ParamArray args As String()) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe") & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.WorkingDirectory = install
        psi.EnvironmentVariables("LANG") = "zh_TW.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = pki.CertStoreHome()
        Return Process.Start(psi)
    End Function

    ''' <summary>Rows of the install's log database: file name → ErrorMessage.</summary>
    Private Shared Function LoggedResults(install As String) As Dictionary(Of String, String)
        Dim psi As New ProcessStartInfo("sqlite3", """" & Path.Combine(install, "Datas", "log2.mdb") & """ ""select FileName || '|' || ErrorMessage from Files""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        Dim d As New Dictionary(Of String, String)
        Using p As Process = Process.Start(psi)
            For Each line As String In p.StandardOutput.ReadToEnd.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts As String() = line.Split("|"c)
                d(parts(0)) = parts(1)
            Next
            p.WaitForExit()
        End Using
        Return d
    End Function

    <Fact>
    Public Sub Mode1WritesResultsOfEachVariant()
        Using pki As New Issue5Pki
            pki.StartResponder()
            Dim install As String = ProgramRunner.NewInstall()
            pki.WriteWhiteList(Path.Combine(install, "Datas"))
            Dim root As String = Path.Combine(pki.Folder, "envs")
            Dim good As String = pki.Envelope(Path.Combine(root, "good"), pki.Good)
            pki.Envelope(Path.Combine(root, "dtd"), pki.Good, "<未宣告元素/>")
            File.Delete(Path.Combine(Path.GetDirectoryName(pki.Envelope(Path.Combine(root, "missing"), pki.Good)), "page1.png"))
            File.AppendAllText(Path.Combine(Path.GetDirectoryName(pki.Envelope(Path.Combine(root, "changed"), pki.Good)), "page1.png"), "x")
            Dim badsig As String = pki.Envelope(Path.Combine(root, "badsig"), pki.Good)
            Dim x As String = File.ReadAllText(badsig)
            Dim at As Integer = x.IndexOf("<SignatureValue>") + "<SignatureValue>".Length
            File.WriteAllText(badsig, x.Substring(0, at) & If(x(at) = "A"c, "B", "A") & x.Substring(at + 1))
            pki.Envelope(Path.Combine(root, "untrusted"), pki.Stranger)
            pki.Envelope(Path.Combine(root, "revoked"), pki.Revoked)
            Dim list As String = Path.Combine(pki.Folder, "list.txt")
            File.WriteAllText(list, root & vbLf)
            Dim outDir As String = Path.Combine(pki.Folder, "out")
            Directory.CreateDirectory(outDir)
            Dim p As Process = StartProgram(pki, install, "1", list, outDir, "Y")
            Assert.True(p.WaitForExit(120000))
            Dim results As String() = Directory.GetFiles(outDir, "檢測結果*.xml")
            Assert.Single(results)
            Dim text As String = File.ReadAllText(results(0))
            Dim logged = LoggedResults(install)
            File.WriteAllText("/tmp/i5dbg.txt", text & String.Join(vbLf, logged.Select(Function(kv) kv.Key & "=" & kv.Value)))
        End Using
    End Sub
End Class
