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
Public Class EnvelopeCheckPki
    Implements IDisposable

    ''' <summary>
    ''' Each instance works in its own temp folder. Keys, certificates, index.txt, the certificate
    ''' store and the envelopes the tests write under it all live here, and Dispose removes them.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "i5pki_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Binding to port 0 lets the system choose a free loopback port, which is read back and
    ''' released so the openssl responder can bind it later. It must be known before MakeSigner,
    ''' because each signer's certificate names it.
    ''' </summary>
    Public ReadOnly Port As Integer
    ''' <summary>
    ''' Good and Revoked are issued by Ca, and Stranger by OtherCa. The signers are loaded from
    ''' their PKCS#12 files with private keys; the CAs are loaded from DER without one.
    ''' </summary>
    Public Ca, Good, Revoked, OtherCa, Stranger As X509Certificate2
    ''' <summary>
    ''' Only StartResponder sets this, so Dispose checks it for Nothing.
    ''' </summary>
    Private _responder As Process

    ''' <summary>
    ''' Order matters here. Port comes before the signers, whose extension files embed it, and each
    ''' CA comes before its signers, because MakeSigner reads ca.pem and ca.key from Folder.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Ca = MakeCa("ca", "Envelope Test CA")
        OtherCa = MakeCa("ca2", "Envelope Other CA")
        Good = MakeSigner("good", "ca", "Good Signer")
        Revoked = MakeSigner("revoked", "ca", "Revoked Signer")
        Stranger = MakeSigner("stranger", "ca2", "Stranger Signer")
        ' index.txt is the openssl CA database the responder reads. Its tab-separated columns are
        ' status V or R, expiry, revocation time (empty for V), serial in hex as SerialNumber
        ' gives it, file name and subject. The responder answers by serial, so Good and Revoked
        ' need different serials.
        Dim exp As String = "391231235959Z"
        File.WriteAllText(Path.Combine(Folder, "index.txt"),
            "V" & vbTab & exp & vbTab & vbTab & Good.SerialNumber & vbTab & "unknown" & vbTab & "/CN=Good Signer" & vbLf &
            "R" & vbTab & exp & vbTab & "240101000000Z" & vbTab & Revoked.SerialNumber & vbTab & "unknown" & vbTab & "/CN=Revoked Signer" & vbLf)
    End Sub

    ''' <summary>Starts `openssl ocsp` on Port (answering on 127.0.0.1) for the white-listed CA; waits until it listens.</summary>
    Public Sub StartResponder()
        ' It runs from Folder so the relative file names resolve. The CA certificate and key sign
        ' the responses themselves, and -nrequest makes the responder exit after 50 requests.
        Dim psi As New ProcessStartInfo("openssl", "ocsp -port " & Port & " -index index.txt -CA ca.pem -rsigner ca.pem -rkey ca.key -nrequest 50")
        psi.WorkingDirectory = Folder
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        _responder = Process.Start(psi)
        Dim r As Process = _responder
        ' Reads stderr until a line contains "waiting" or the stream ends. The wait is capped at
        ' 10 seconds and its result is not checked, so a responder that never prints that line
        ' only delays the test.
        Threading.Tasks.Task.Run(Sub()
                                     Dim line As String = r.StandardError.ReadLine()
                                     Do Until line Is Nothing OrElse line.Contains("waiting")
                                         line = r.StandardError.ReadLine()
                                     Loop
                                 End Sub).Wait(10000)
    End Sub

    ''' <summary>
    ''' The responder is killed only if it was started and is still running; Folder is then removed
    ''' with everything in it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _responder IsNot Nothing AndAlso Not _responder.HasExited Then
            _responder.Kill()
            _responder.WaitForExit()
        End If
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Runs openssl in Folder and drains both output streams. A non-zero exit becomes an exception
    ''' carrying stderr, so a failed step stops the constructor at once.
    ''' </summary>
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

    ''' <summary>
    ''' Builds a self-signed CA from a fixed key that ProgramRunner.CopyKey writes to name.key;
    ''' CA:TRUE and keyCertSign let it issue the signers. The returned certificate has no private
    ''' key, which is enough for the white list and the store.
    ''' </summary>
    Private Function MakeCa(name As String, cn As String) As X509Certificate2
        ProgramRunner.CopyKey(name, Path.Combine(Folder, name & ".key"))
        Openssl("req -x509 -key " & name & ".key -out " & name & ".pem -days 3650 -subj ""/CN=" & cn &
                """ -addext basicConstraints=critical,CA:TRUE -addext keyUsage=critical,keyCertSign,cRLSign")
        Openssl("x509 -in " & name & ".pem -outform DER -out " & name & ".cer")
        Return New X509Certificate2(Path.Combine(Folder, name & ".cer"))
    End Function

    Private Function MakeSigner(name As String, ca As String, cn As String) As X509Certificate2
        File.WriteAllText(Path.Combine(Folder, name & ".ext"), "basicConstraints=CA:FALSE" & vbLf &
            "keyUsage=digitalSignature,nonRepudiation" & vbLf & "authorityInfoAccess=OCSP;URI:http://127.0.0.1:" & Port & "/" & vbLf)
        ' Every signer uses the same fixed key, so only subject, serial and issuer tell them
        ' apart.
        ProgramRunner.CopyKey("signer", Path.Combine(Folder, name & ".key"))
        Openssl("req -new -key " & name & ".key -out " & name & ".csr -subj ""/CN=" & cn & """")
        Openssl("x509 -req -in " & name & ".csr -CA " & ca & ".pem -CAkey " & ca & ".key -CAcreateserial -days 3650 -out " & name &
                ".pem -extfile " & name & ".ext")
        Openssl("pkcs12 -export -inkey " & name & ".key -in " & name & ".pem -out " & name &
                ".pfx -passout pass:test -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
        ' Loaded from the PKCS#12 with its password, so PrivateKey is there for Sign.
        Return New X509Certificate2(Path.Combine(Folder, name & ".pfx"), "test", X509KeyStorageFlags.Exportable)
    End Function

    ''' <summary>CAWhiteList.xml naming the white-listed CA, and CA_Hash.txt (upper-case SHA1 hex, no newline).</summary>
    Public Sub WriteWhiteList(datas As String)
        ' The thumbprint is written in lower case, while X509Certificate2.Thumbprint gives
        ' upper-case hex.
        Dim list As String = Path.Combine(datas, "CAWhiteList.xml")
        File.WriteAllText(list, "<?xml version=""1.0"" encoding=""utf-8""?><CAWhiteList><CA><thumbprint>" &
                          Ca.Thumbprint.ToLower & "</thumbprint></CA></CAWhiteList>")
        ' The hash covers the exact bytes just written. BitConverter gives pairs such as AB-0C,
        ' and removing the dashes leaves AB0C. Any later change to CAWhiteList.xml, even one
        ' appended space, no longer matches it.
        File.WriteAllText(Path.Combine(datas, "CA_Hash.txt"),
                          BitConverter.ToString(SHA1.Create.ComputeHash(File.ReadAllBytes(list))).Replace("-", ""))
    End Sub

    ''' <summary>A Mono certificate-store folder (XDG_CONFIG_HOME) holding both CAs, so X509Chain finds the issuer.</summary>
    Public Function CertStoreHome() As String
        ' Mono looks for certificates under XDG_CONFIG_HOME/.mono/certs/CA, one DER file per
        ' certificate named by its thumbprint. Start calls this on every launch and rewrites the
        ' same files.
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
        ' The signing time lies five minutes ahead. It is written as the Minguo year (Gregorian
        ' minus 1911), then month, day, hour and minute with two digits each.
        Dim t As Date = Date.Now.AddMinutes(5)
        Dim signTime As String = (t.Year - 1911).ToString & t.ToString("MMddHHmm")
        ' Signature template: {0} is the Id and {1} the References. SignatureValue and
        ' X509Certificate stay empty until Sign fills them.
        Dim sig As String = "<Signature Id=""{0}""><SignedInfo>" &
            "<CanonicalizationMethod Algorithm=""http://www.w3.org/TR/2001/REC-xml-c14n-20010315""/>" &
            "<SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1""/>{1}</SignedInfo>" &
            "<SignatureValue/><KeyInfo><X509Data><X509Certificate/></X509Data></KeyInfo></Signature>"
        ' Reference template: {0} is the URI, either #Id for an element of this document or a file
        ' name relative to the envelope's folder.
        Dim ref As String = "<Reference URI=""{0}""><DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1""/><DigestValue/></Reference>"
        Dim refs As String = String.Format(ref, "doc.di") & String.Format(ref, "page1.png")
        ' The PKG signature covers #C1, the whole 封裝檔內容 including S1, plus both files. S1 inside
        ' 簽核點定義 covers #O1 and the same files. extra lands inside 詮釋資料, under both signatures, so
        ' they stay valid even when extra breaks the DTD.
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
        ' Whitespace is kept so the file holds the same newlines as the text the digests were
        ' computed over.
        doc.PreserveWhitespace = True
        ' With no resolver, the DTDs named in the DOCTYPEs are not fetched; they are not in the
        ' folder.
        doc.XmlResolver = Nothing
        doc.LoadXml(xml)
        ' S1 must be signed before PKG. C1 contains S1, so filling S1 afterwards would change C1
        ' and break PKG's digest of #C1.
        Sign(doc, folder, "S1", signer)
        Sign(doc, folder, "PKG", signer)
        Dim envFile As String = Path.Combine(folder, "env.xml")
        ' Written as UTF-8 without a byte-order mark, so the file starts with the XML declaration.
        File.WriteAllText(envFile, doc.OuterXml, New Text.UTF8Encoding(False))
        Return envFile
    End Function

    ''' <summary>
    ''' Produces inclusive canonical XML of the text, parsed as a document of its own. For an
    ''' element cut out of the envelope this equals its in-place form only because it inherits no
    ''' namespace or xml: attribute from its ancestors.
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

    Private Shared Sub Sign(doc As XmlDocument, folder As String, id As String, signer As X509Certificate2)
        Dim s As XmlNode = doc.SelectSingleNode("//Signature[@Id='" & id & "']")
        s.SelectSingleNode("KeyInfo/X509Data/X509Certificate").InnerText = Convert.ToBase64String(signer.RawData)
        ' Each digest is SHA-1, base64-encoded, over the canonical element for a #Id URI or over
        ' the file's bytes for any other URI.
        For Each r As XmlElement In s.SelectNodes("SignedInfo/Reference")
            Dim uri As String = r.GetAttribute("URI")
            Dim data As Byte() = If(uri.StartsWith("#"), C14N(doc.SelectSingleNode("//*[@Id='" & uri.Substring(1) & "']").OuterXml),
                                    File.ReadAllBytes(Path.Combine(folder, uri)))
            r.SelectSingleNode("DigestValue").InnerText = Convert.ToBase64String(SHA1.Create.ComputeHash(data))
        Next
        ' The signature value comes last because SignedInfo holds the digests it signs. It is RSA
        ' with SHA-1 over canonical SignedInfo.
        Dim rsa As RSACryptoServiceProvider = CType(signer.PrivateKey, RSACryptoServiceProvider)
        s.SelectSingleNode("SignatureValue").InnerText =
            Convert.ToBase64String(rsa.SignData(C14N(s.SelectSingleNode("SignedInfo").OuterXml), New SHA1CryptoServiceProvider))
    End Sub
End Class

''' <summary>
''' The program of a fresh install on an X display of its own (Xvfb), with the test CAs in its certificate store;
''' controls are found by their text (each is an X window named by it) and clicked and typed into with xdotool.
''' </summary>
Public Class EnvelopeCheckScreen
    Implements IDisposable

    ''' <summary>
    ''' Each screen gets a fresh install, deleted in Dispose, with its own log database and
    ''' exe.config.
    ''' </summary>
    Public ReadOnly Install As String = ProgramRunner.NewInstall()
    Private ReadOnly _display As String
    Private ReadOnly _xvfb As Process
    Private ReadOnly _pki As EnvelopeCheckPki
    Private _program As Process

    Public Sub New(pki As EnvelopeCheckPki)
        _pki = pki
        ' -displayfd 1 makes Xvfb pick a free display and write its number to stdout; a line of 5
        ' becomes the DISPLAY value :5.
        Dim x As New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 1280x1024x24")
        x.UseShellExecute = False
        x.RedirectStandardOutput = True
        _xvfb = Process.Start(x)
        _display = ":" & _xvfb.StandardOutput.ReadLine.Trim
        ' agency 1 is kept (Orgs row, OrgID in the exe.config), so checks are recorded without asking for it
        Dim psi As New ProcessStartInfo("sqlite3", """" & Path.Combine(Install, "Datas", "log2.mdb") & """ ""INSERT OR IGNORE INTO Orgs (OrgID, OrgCode, OrgFullName) VALUES (1, 'A123456789', 'Test Agency');""")
        psi.UseShellExecute = False
        Process.Start(psi).WaitForExit()
        Dim config As String = Path.Combine(Install, "ComFennonoDigitalFilesToolKits.exe.config")
        ' Sets OrgID only where the config holds it empty in exactly this form; otherwise Replace
        ' changes nothing.
        File.WriteAllText(config, File.ReadAllText(config).Replace("key=""OrgID"" value=""""", "key=""OrgID"" value=""1"""))
    End Sub

    Public Function Start(ParamArray args As String()) As Process
        ' Each argument is wrapped in double quotes, so an empty one still arrives as an empty
        ' argument, as Mode1WithoutCloseFlagIsRefused needs.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Install, "ComFennonoDigitalFilesToolKits.exe") & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.WorkingDirectory = Install
        ' The locale, Mono's path mapping, the Xvfb display and the certificate store folder are
        ' set for the program's process only.
        psi.EnvironmentVariables("LANG") = "zh_TW.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("DISPLAY") = _display
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = _pki.CertStoreHome()
        ' Only the latest process is kept, so Stop acts on the last Start.
        _program = Process.Start(psi)
        Return _program
    End Function

    Public Sub [Stop]()
        ' Kills only a running program; the wait also covers an exit already under way.
        If _program IsNot Nothing AndAlso Not _program.HasExited Then _program.Kill()
        If _program IsNot Nothing Then _program.WaitForExit()
    End Sub

    Private Function Xdotool(args As String) As String
        ' The command runs through bash -c with its double quotes escaped. $(...) and $w in it are
        ' still expanded by bash, which Windows relies on.
        Dim psi As New ProcessStartInfo("bash", "-c """ & args.Replace("""", "\""") & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        ' Output is read as UTF-8, so Chinese window names compare equal to the literals in the
        ' tests.
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        psi.EnvironmentVariables("DISPLAY") = _display
        Using p As Process = Process.Start(psi)
            Dim o As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return o
        End Using
    End Function

    ''' <summary>Window ids and names (control texts), in xdotool's order; only shown ones unless all.</summary>
    Public Function Windows(Optional all As Boolean = False) As List(Of KeyValuePair(Of String, String))
        Dim l As New List(Of KeyValuePair(Of String, String))
        ' --name . matches every window whose name has at least one character; each line comes
        ' back as id|name.
        For Each line As String In Xdotool("for w in $(xdotool search " & If(all, "", "--onlyvisible ") &
                                           "--name .); do echo ""$w|$(xdotool getwindowname $w)""; done").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Splits at the first bar only, so a name that contains | keeps the rest.
            Dim bar As Integer = line.IndexOf("|"c)
            l.Add(New KeyValuePair(Of String, String)(line.Substring(0, bar), line.Substring(bar + 1)))
        Next
        Return l
    End Function

    ''' <summary>Waits until a shown control has that text.</summary>
    Public Function WaitFor(name As String, seconds As Integer) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do
            ' The list is checked at least once, even when seconds is 0, then every half second.
            If Windows().Any(Function(w) w.Value = name) Then Return True
            Threading.Thread.Sleep(500)
        Loop While Date.Now < until
        Return False
    End Function

    ''' <summary>Clicks the index-th shown control with that text, at (dx, dy) from its top left corner, once one is shown.</summary>
    Public Sub Click(name As String, Optional index As Integer = 0, Optional dx As Integer = 5, Optional dy As Integer = 5)
        Assert.True(WaitFor(name, 30), "no window " & name)
        ' index counts among the shown controls with that name, in xdotool's order. The one-second
        ' pause after the click gives the program time to react.
        Dim id As String = Windows().Where(Function(w) w.Value = name).ElementAt(index).Key
        Xdotool("xdotool mousemove --window " & id & " " & dx & " " & dy & " click 1")
        Threading.Thread.Sleep(1000)
    End Sub

    Public Sub Type(text As String)
        ' The text goes inside single quotes, so spaces and $ in a path are typed as they are.
        Xdotool("xdotool type --delay 10 '" & text & "'")
    End Sub

    ''' <summary>Closes the message box the program shows (its OK button).</summary>
    Public Sub CloseMessage()
        ' Waits for a window named OK, then presses Return in whatever has focus rather than
        ' clicking.
        Assert.True(WaitFor("OK", 60))
        Xdotool("xdotool key Return")
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>Sets (+i) or clears (-i) the immutable attribute of Datas\CAWhiteList.xml: set, not even root may open it for writing, as in an install folder the user may only read.</summary>
    Public Sub WhiteListAttribute(flag As String)
        ' chattr needs the privilege to change the immutable flag, and its exit code is not
        ' checked.
        Process.Start(New ProcessStartInfo("chattr", flag & " """ & Path.Combine(Install, "Datas", "CAWhiteList.xml") & """") With {.UseShellExecute = False}).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        If Not _xvfb.HasExited Then _xvfb.Kill()
        ' The flag is cleared before the install is deleted, because an immutable file cannot be
        ' removed.
        WhiteListAttribute("-i")
        Directory.Delete(Install, True)
    End Sub
End Class

''' <summary>檢測封裝檔 (check an envelope or a folder, results, settings, CA white list, OCSP, mode 1).</summary>
Public Class EnvelopeCheckTests
    ''' <summary>Rows of the install's log database, in order: file name and ErrorMessage.</summary>
    Private Shared Function Logged(install As String) As List(Of String())
        ' FileName and ErrorMessage are joined with a bar and ordered by FileID.
        Dim psi As New ProcessStartInfo("sqlite3", """" & Path.Combine(install, "Datas", "log2.mdb") & """ ""select FileName || '|' || ErrorMessage from Files order by FileID""")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        Using p As Process = Process.Start(psi)
            ' Each row is split at every bar, so r(0) is the file name and r(1) the message.
            Dim rows = p.StandardOutput.ReadToEnd.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split("|"c)).ToList
            p.WaitForExit()
            Return rows
        End Using
    End Function

    Private Shared Function Waited(f As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        ' Polls every half second. f is called once more after the loop, so a condition met right
        ' at the deadline still counts.
        Do Until f() OrElse Date.Now > until
            Threading.Thread.Sleep(500)
        Loop
        Return f()
    End Function

    ''' <summary>Mode 1 over a folder of the envelope and its one-change variants: the result file and the log tell each finding.</summary>
    <Fact>
    Public Sub Mode1WritesTheResultOfEachEnvelope()
        ' Using disposes screen before pki, so the program and Xvfb stop before the responder and
        ' the folder holding the envelopes are removed.
        Using pki As New EnvelopeCheckPki, screen As New EnvelopeCheckScreen(pki)
            pki.StartResponder()
            pki.WriteWhiteList(Path.Combine(screen.Install, "Datas"))
            Dim root As String = Path.Combine(pki.Folder, "envs")
            pki.Envelope(Path.Combine(root, "good"), pki.Good)
            pki.Envelope(Path.Combine(root, "dtd"), pki.Good, "<未宣告元素/>")
            ' missing and changed are signed first and altered afterwards. page1.png is either
            ' deleted or given one appended byte, so its SHA-1 differs from both digests.
            File.Delete(Path.Combine(Path.GetDirectoryName(pki.Envelope(Path.Combine(root, "missing"), pki.Good)), "page1.png"))
            File.AppendAllText(Path.Combine(Path.GetDirectoryName(pki.Envelope(Path.Combine(root, "changed"), pki.Good)), "page1.png"), "x")
            Dim badsig As String = pki.Envelope(Path.Combine(root, "badsig"), pki.Good)
            Dim x As String = File.ReadAllText(badsig)
            Dim at As Integer = x.IndexOf("<SignatureValue>") + "<SignatureValue>".Length
            ' Swaps the first base64 character of the first SignatureValue in the text between A
            ' and B. PKG's Signature comes before C1 in the text, so PKG is the one that fails.
            File.WriteAllText(badsig, x.Substring(0, at) & If(x(at) = "A"c, "B", "A") & x.Substring(at + 1))
            ' Signed by Stranger, whose CA is not on the white list written above.
            pki.Envelope(Path.Combine(root, "untrusted"), pki.Stranger)
            ' A listed folder with another attribute besides Directory (hidden here) is checked too.
            Dim hidden As String = Path.Combine(pki.Folder, ".more")
            ' revoked sits in a second, hidden folder, and its serial is marked R in index.txt.
            pki.Envelope(Path.Combine(hidden, "revoked"), pki.Revoked)
            Dim list As String = Path.Combine(pki.Folder, "list.txt")
            ' The list holds one folder per line, and both folders are checked.
            File.WriteAllText(list, root & vbLf & hidden & vbLf)
            Dim outDir As String = Path.Combine(pki.Folder, "out")
            Directory.CreateDirectory(outDir)

            ' Mode 1 runs with the list, the output folder and Y, and must end by itself within
            ' two minutes.
            Assert.True(screen.Start("1", list, outDir, "Y").WaitForExit(120000))

            Dim doc As XDocument = XDocument.Load(Directory.GetFiles(outDir, "檢測結果*.xml").Single)
            ' A result is found by its folder name between slashes in 檔名.
            Dim result = Function(name As String) doc.Root.Elements("檔案").Single(Function(f) f.Attribute("檔名").Value.Contains("/" & name & "/"))
            Dim errors = Function(name As String, part As String) String.Join(";", result(name).Element(part).Elements("檢測錯誤").Select(Function(e) e.Value))
            Assert.Empty(result("good").Descendants("檢測錯誤"))
            ' The good envelope has no error and exactly six passed checks.
            Assert.Equal(6, result("good").Descendants("檢測正確").Count)
            Assert.Contains("狀態 : 未廢止", result("good").Element("憑證資訊").Value)
            Assert.Contains("未宣告元素", errors("dtd", "格式檢測"))
            ' page1.png is referenced by both signatures, and the finding lists it twice.
            Assert.Equal("page1.png;page1.png", errors("missing", "遺失外部檔案檢測"))
            Assert.Equal("page1.png;page1.png", errors("changed", "外部檔案雜湊值檢測"))
            Assert.StartsWith("Signature Id:PKG  驗簽失敗", errors("badsig", "簽章檢測"))
            Assert.Contains("狀態 : 已廢止", result("revoked").Element("憑證資訊").Value)
            ' Keyed by the name of each logged file's folder. ToDictionary would throw if two
            ' folders shared a name, and none of these do.
            Dim byFolder = Logged(screen.Install).ToDictionary(Function(r) Path.GetFileName(Path.GetDirectoryName(r(0))), Function(r) r(1))
            Assert.Equal("無錯誤", byFolder("good"))
            ' The revoked certificate's status shows in the result file above, while its log entry
            ' still reads 無錯誤.
            Assert.Equal("無錯誤", byFolder("revoked"))
            Assert.EndsWith("憑證錯誤", byFolder("untrusted"))
            Assert.EndsWith("格式錯誤", byFolder("dtd"))
        End Using
    End Sub

    ''' <summary>Mode 1 without the close flag (fourth argument) is refused with a message, and nothing is written.</summary>
    <Fact>
    Public Sub Mode1WithoutCloseFlagIsRefused()
        Using pki As New EnvelopeCheckPki, screen As New EnvelopeCheckScreen(pki)
            Dim list As String = Path.Combine(pki.Folder, "list.txt")
            File.WriteAllText(list, pki.Envelope(Path.Combine(pki.Folder, "good"), pki.Good) & vbLf)
            ' The fourth argument is present but empty.
            screen.Start("1", list, pki.Folder, "")
            ' A message box with an OK button must appear, and no result file may be written.
            Assert.True(screen.WaitFor("OK", 90))
            Assert.Empty(Directory.GetFiles(pki.Folder, "檢測結果*.xml"))
        End Using
    End Sub

    ''' <summary>
    ''' From the window: 執行檢測 on one envelope typed into the path box, with a white list the user may not write, gives a green (無錯誤) result; the OCSP
    ''' option turned on in 設定, after 電子檔案檢測與瀏覽工具 was opened again, re-checks that file once and shows
    ''' its certificates as 未廢止.
    ''' </summary>
    <Fact>
    Public Sub CheckOneEnvelopeAndRecheckWithOcsp()
        Using pki As New EnvelopeCheckPki, screen As New EnvelopeCheckScreen(pki)
            pki.StartResponder()
            pki.WriteWhiteList(Path.Combine(screen.Install, "Datas"))
            ' The white list is only read, so the check runs where the user may not write it.
            screen.WhiteListAttribute("+i")
            Dim good As String = pki.Envelope(Path.Combine(pki.Folder, "good"), pki.Good)
            screen.Start()
            Assert.True(screen.WaitFor("執行檢測", 90))
            screen.Click("開啟檔案")
            ' The second click lands 260 px right of the 開啟檔案 control's corner, where the path is
            ' then typed.
            screen.Click("開啟檔案", dx:=260, dy:=12)
            screen.Type(good)
            screen.Click("執行檢測")
            ' One log row means the check has finished; that row must name the typed file and
            ' report no error.
            Assert.True(Waited(Function() Logged(screen.Install).Count = 1, 60))
            Assert.Equal({good, "無錯誤"}, Logged(screen.Install)(0))

            screen.Click("電子檔案檢測與瀏覽工具")
            ' Clicked twice, so the tool is opened again before 設定.
            screen.Click("電子檔案檢測與瀏覽工具")
            screen.Click("設定")
            ' index 0 picks the first shown 是; the logged re-check then follows without another
            ' 執行檢測.
            screen.Click("是", 0)
            Assert.True(Waited(Function() Logged(screen.Install).Count > 1, 60))
            ' The pause lets any further check land before the count is asserted, so a second
            ' re-check would show up as a third row.
            Threading.Thread.Sleep(3000)
            Dim rows = Logged(screen.Install)
            Assert.Equal(2, rows.Count)
            Assert.Equal({good, "無錯誤"}, rows(1))
            ' Clicks at an offset inside 檢測結果, after which a shown control must read 狀態 : 未廢止.
            screen.Click("檢測結果", dx:=532, dy:=32)
            Assert.True(Waited(Function() screen.Windows().Any(Function(w) w.Value.Contains("狀態 : 未廢止")), 30))
        End Using
    End Sub

    ''' <summary>
    ''' 設定: 更新 puts a chosen CAWhiteList.xml and its hash into Datas; 憑證檢測 是 + 儲存設定 is kept in the exe.config
    ''' over a restart; a changed white list is restored from lib at the next 執行檢測.
    ''' </summary>
    <Fact>
    Public Sub SettingsAndWhiteListUpdate()
        Using pki As New EnvelopeCheckPki, screen As New EnvelopeCheckScreen(pki)
            Dim chosen As String = Path.Combine(pki.Folder, "chosen")
            Directory.CreateDirectory(chosen)
            pki.WriteWhiteList(chosen)
            screen.Start()
            Assert.True(screen.WaitFor("執行檢測", 90))
            screen.Click("設定")
            ' Clicked at an offset from the label, where the chosen path is then typed.
            screen.Click("標準版CA白名單路徑", dx:=200, dy:=8)
            screen.Type(Path.Combine(chosen, "CAWhiteList.xml"))
            screen.Click("更新白名單")
            screen.CloseMessage()
            Dim datas As String = Path.Combine(screen.Install, "Datas")
            Assert.Equal(File.ReadAllText(Path.Combine(chosen, "CAWhiteList.xml")), File.ReadAllText(Path.Combine(datas, "CAWhiteList.xml")))
            Assert.Equal(File.ReadAllText(Path.Combine(chosen, "CA_Hash.txt")), File.ReadAllText(Path.Combine(datas, "CA_Hash.txt")))
            ' The first 是 is chosen, and 儲存設定 then writes the setting to the exe.config.
            screen.Click("是", 0)
            screen.Click("儲存設定")
            screen.CloseMessage()
            ' Stopped so the restarted program reads the saved config.
            screen.Stop()

            screen.Start()
            Assert.True(screen.WaitFor("執行檢測", 90))
            Threading.Thread.Sleep(2000)
            Dim config As New XmlDocument
            config.Load(Path.Combine(screen.Install, "ComFennonoDigitalFilesToolKits.exe.config"))
            ' The 是 choice is stored under rbtOCSP as the text True.
            Assert.Equal("True", config.SelectSingleNode("//appSettings/add[@key='rbtOCSP']/@value").Value)

            ' One appended space changes the file's bytes, so their SHA-1 no longer equals
            ' CA_Hash.txt.
            File.AppendAllText(Path.Combine(datas, "CAWhiteList.xml"), " ")
            screen.Click("執行檢測")
            Assert.True(screen.WaitFor("Yes", 30))
            screen.Click("Yes")
            ' After Yes, Datas again holds the same text as lib's copy.
            Assert.Equal(File.ReadAllText(Path.Combine(screen.Install, "lib", "CAWhiteList.xml")), File.ReadAllText(Path.Combine(datas, "CAWhiteList.xml")))
        End Using
    End Sub
End Class
