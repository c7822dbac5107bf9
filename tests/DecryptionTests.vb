Imports System.IO
Imports System.Data
Imports System.Reflection
Imports System.Security.Cryptography
Imports Com.Fennono.DigitalFilesToolKits
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>
''' 電子檔案解密工具 (menu 4) and the library call DecodeProcess.ExeDecode on a package made with 加密 by the
''' packaging engine; 關於本程式, 操作手冊 and 離開; SetMdbPermission under Mono.
''' </summary>
<Collection("Decryption")>
Public Class DecryptionTests

    <Fact>
    Public Sub MenuDecryptsPackageIntoOutputFolderKeepingSubfolders()
        Using cert As New TestCert()
            cert.Import()
            Dim root As String = cert.Folder
            Dim media As String = MakePackage(root, cert.CerFile)
            Dim decPath As String = Path.Combine(root, "dec")
            Directory.CreateDirectory(decPath)

            Assert.Equal({"解密成功"}, RunMenuDecrypt(media, decPath, False).ToArray)
            AssertDecrypted(decPath, media, root)
        End Using
    End Sub

    <Fact>
    Public Sub LibraryCallDecryptsPackageKeepingSubfolders()
        Using cert As New TestCert()
            cert.Import()
            Dim root As String = cert.Folder
            Dim media As String = MakePackage(root, cert.CerFile)
            Dim decPath As String = Path.Combine(root, "dec")
            Directory.CreateDirectory(decPath)

            Assert.Equal("解密成功", New DecodeProcess().ExeDecode(media, decPath))
            AssertDecrypted(decPath, media, root)
        End Using
    End Sub

    ''' <summary>A package encrypted for a certificate that is not in CurrentUser\My: both paths say so and write nothing.</summary>
    <Fact>
    Public Sub NoMatchingCertificateIsReportedByMenuAndLibrary()
        Using cert As New TestCert()
            Dim root As String = cert.Folder
            Dim media As String = MakePackage(root, cert.CerFile)
            Dim decPath As String = Path.Combine(root, "dec")
            Directory.CreateDirectory(decPath)

            Assert.Equal({"解密失敗，找不到對應私鑰憑證"}, RunMenuDecrypt(media, decPath, False).ToArray)
            Assert.Equal("解密失敗，原因：找不到正確解密憑證", New DecodeProcess().ExeDecode(media, decPath))
            Assert.Empty(Directory.GetFileSystemEntries(decPath))
        End Using
    End Sub

    ''' <summary>中斷 pressed while the first file is reported: the run stops before the package is done.</summary>
    <Fact>
    Public Sub MenuBreakStopsDecryption()
        Using cert As New TestCert()
            cert.Import()
            Dim root As String = cert.Folder
            Dim media As String = MakePackage(root, cert.CerFile)
            Dim decPath As String = Path.Combine(root, "dec")
            Directory.CreateDirectory(decPath)

            Dim messages As List(Of String) = RunMenuDecrypt(media, decPath, True)
            Dim docDir As String = Path.Combine(decPath, Path.GetFileName(Path.GetDirectoryName(media)), "A123456789", "113=01=1", "113=01=1=1=1", "DOC1")
            Assert.True(Not Directory.Exists(docDir) OrElse Directory.GetFiles(docDir).Length < 3)
            Assert.DoesNotContain("解密成功", messages)
        End Using
    End Sub

    ''' <summary>A media file that does not exist is reported as a failed decryption by the menu and the library.</summary>
    <Fact>
    Public Sub MissingMediaFileIsReportedByMenuAndLibrary()
        Dim root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(root)
        Dim media As String = Path.Combine(root, "missing.xml")
        Assert.StartsWith("解密失敗：", RunMenuDecrypt(media, root, False).Single)
        Assert.StartsWith("解密失敗，原因：", New DecodeProcess().ExeDecode(media, root))
    End Sub

    ''' <summary>
    ''' 關於本程式 opens frmAbount, whose 版本資訊 link hands the version text to the desktop opener; 操作手冊 hands it the
    ''' manual; 離開 ends the program. A stand-in xdg-open on PATH records what it is given.
    ''' </summary>
    <Fact>
    Public Sub AboutManualAndExitFromMainWindow()
        Dim install As String = ProgramRunner.NewInstall()
        Dim bin As String = Path.Combine(install, "bin")
        Directory.CreateDirectory(bin)
        Dim opened As String = Path.Combine(bin, "opened.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >> '" & opened & "'" & vbLf)
        Run("chmod", "+x xdg-open", bin)
        ' The program inherits the stand-in xdg-open through PATH (this class runs alone).
        Dim path0 As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path0)
        Dim p As Process = ProgramRunner.Start(install)
        Environment.SetEnvironmentVariable("PATH", path0)
        Try
            ProgramRunner.WaitForWindow(p, "電子封裝檔工具箱", 90)
            ClickWindow(p, "關於本程式")
            ClickWindow(p, "版本資訊")
            WaitForLines(opened, 1)
            ClickWindow(p, "確 定")
            ClickWindow(p, "操作手冊")
            WaitForLines(opened, 2)
            Assert.Equal({Path.Combine(install, "電子封裝檔版本資訊.txt"), Path.Combine(install, "電子封裝檔工具箱安裝及操作手冊V4_8_9.pdf")},
                         File.ReadAllLines(opened))
            ClickWindow(p, "離開")
            Assert.True(p.WaitForExit(30000))
            Assert.Equal(0, p.ExitCode)
        Finally
            ProgramRunner.Stop(p)
        End Try
    End Sub

    ''' <summary>Under Mono the Windows ACL calls are not supported: SetMdbPermission stops at its first step and changes nothing.</summary>
    <Fact>
    Public Sub SetMdbPermissionUnderMonoReportsUnsupported()
        Dim install As String = ProgramRunner.NewInstall()
        Dim root As String = Path.GetFullPath(Path.Combine(ProgramRunner.BuildFolder, "..", "..", "..", "..", ".."))
        File.Copy(Path.Combine(root, "SetMdbPermission", "src", "bin", "Debug", "net48", "SetMdbPermission.exe"), Path.Combine(install, "SetMdbPermission.exe"))
        File.WriteAllText(Path.Combine(install, "Datas", "tmp.cer"), "")
        Dim modes As String = Run("stat", "-c %a Datas/log2.mdb Datas/tmp.cer Datas .", install)

        Dim psi As New ProcessStartInfo("mono", "SetMdbPermission.exe")
        psi.UseShellExecute = False
        psi.WorkingDirectory = install
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim err As String = p.StandardError.ReadToEnd
            p.WaitForExit()
            Assert.Equal(1, p.ExitCode)
            Assert.Contains("PlatformNotSupportedException", err)
        End Using
        Assert.Equal(modes, Run("stat", "-c %a Datas/log2.mdb Datas/tmp.cer Datas .", install))
    End Sub

#Region "helpers"
    ''' <summary>An openssl RSA certificate; Import puts it with its private key into CurrentUser\My (certmgr), Dispose takes it out again.</summary>
    Private Class TestCert
        Implements IDisposable
        Public ReadOnly Folder As String = NewFolder()
        Public ReadOnly CerFile As String = Path.Combine(Folder, "cert.cer")
        Private ReadOnly added As New List(Of String)

        Public Sub New(Optional key As String = "recipient")
            ' A fixed key (Mono loses the private key of some new ones, README); each certificate has its own subject and serial.
            ProgramRunner.CopyKey(key, Path.Combine(Folder, "key.pem"))
            Run("openssl", "req -x509 -key key.pem -out cert.pem -days 30 -subj ""/CN=Decryption " & Guid.NewGuid.ToString("N") &
                """ -addext keyUsage=digitalSignature,keyEncipherment", Folder)
            Run("openssl", "x509 -in cert.pem -outform DER -out cert.cer", Folder)
        End Sub

        Public Sub Import()
            ' Mono reads PKCS#12 only with the older SHA-1/3DES protection.
            Run("openssl", "pkcs12 -export -in cert.pem -inkey key.pem -out cert.pfx -passout pass:1234 -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1", Folder)
            Dim before As List(Of String) = StoreFiles()
            Run("certmgr", "-add -c My cert.cer", Folder)
            Run("certmgr", "-importKey -c -p 1234 My cert.pfx", Folder)
            ' Only this certificate's files (others may import theirs meanwhile): the certificate itself and its key pair.
            Dim mine As Byte() = File.ReadAllBytes(CerFile)
            Dim modulus As String = Convert.ToBase64String(DirectCast(New X509Certificates.X509Certificate2(mine).PublicKey.Key, RSA).ExportParameters(False).Modulus)
            added.AddRange(StoreFiles().Except(before).Where(Function(f) File.ReadAllBytes(f).SequenceEqual(mine) OrElse File.ReadAllText(f).Contains(modulus)))
        End Sub

        Private Shared Function StoreFiles() As List(Of String)
            Dim monoDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ".mono")
            Dim files As New List(Of String)
            For Each d As String In {Path.Combine(monoDir, "certs", "My"), Path.Combine(monoDir, "keypairs")}
                If Directory.Exists(d) Then files.AddRange(Directory.GetFiles(d))
            Next
            Return files
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each f As String In added
                File.Delete(f)
            Next
            Directory.Delete(Folder, True)
        End Sub
    End Class

    ''' <summary>
    ''' Packs one document of two scanned pages (p2 spans several 1000-byte blocks) with 加密 for the certificate, through
    ''' the packaging engine as 執行封裝 calls it, into root\out; returns the package's MEDIA_ENVE.XML.
    ''' </summary>
    Private Shared Function MakePackage(root As String, cerFile As String) As String
        Dim src As String = Path.Combine(root, "src", "DOC1")
        Directory.CreateDirectory(src)
        File.WriteAllBytes(Path.Combine(src, "p1.tif"), {73, 73, 42, 0, 8, 0, 0, 0, 1})
        File.WriteAllBytes(Path.Combine(src, "p2.tif"), Enumerable.Range(0, 3001).Select(Function(i) CByte(i Mod 251)).ToArray)
        Dim att4 As String = Path.Combine(root, "att4.xml")
        File.WriteAllText(att4, "<?xml version=""1.0"" encoding=""utf-8""?><ROWSET><案卷><年度號>113</年度號><分類號>01</分類號><案次號>1</案次號>" &
                          "<計量單位>件</計量單位></案卷><案件><年度號>113</年度號><分類號>01</分類號><案次號>1</案次號><卷次號>1</卷次號><目次號>1</目次號>" &
                          "<數量>0</數量></案件></ROWSET>")
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("附件四檢核完成")
        For Each c As String In {"DigitFileFlderPath", "Att4Path", "DocNo", "年度號", "分類號", "案次號", "卷次號", "目次號"}
            t.Columns.Add(c)
        Next
        t.Rows.Add(src, att4, "DOC1", "113", "01", "1", "1", "1")
        Dim main As DataTable = ds.Tables.Add("案件本文檔案")
        main.Columns.Add("DocNo") : main.Columns.Add("MainFileNumber")
        Dim att As DataTable = ds.Tables.Add("案件附件檔案")
        att.Columns.Add("DocNo") : att.Columns.Add("AttFileNumber") : att.Columns.Add("AttFileName")
        Dim outDir As String = Path.Combine(root, "out")
        Directory.CreateDirectory(outDir)

        ' SHA-256 and 加密 as the packaging screen passes them by default, with its algorithm settings.
        Dim envelop As New EnvelopProcess("A123456789", outDir, src, ds, 600, False, True, cerFile)
        envelop.Log = New WriteLogFile(root)
        envelop.C_Algorithm = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315"
        envelop.D_Algorithm = "http://www.w3.org/2000/09/xmldsig#sha1"
        envelop.E_Algorithm = "http://www.w3.org/2001/04/xmlenc#tripledes-cbc"
        envelop.S_Algorithm = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
        envelop.D_256_Algorithm = "http://www.w3.org/2001/04/xmldsig-more#sha256"
        envelop.S_256_Algorithm = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"
        Dim panel As New Panel
        panel.Controls.Add(New Label With {.Name = "labelMessage1"})
        ' Signed, as 執行封裝 signs, with a certificate of CurrentUser\My that has its private key.
        Using signer As New TestCert("signer")
            signer.Import()
            envelop.strCardCert = Convert.ToBase64String(File.ReadAllBytes(signer.CerFile))
            Assert.Empty(WithMessageBoxes(Sub() envelop.ExeEnvelop(panel)))
        End Using
        Return Directory.GetFiles(outDir, "MEDIA_ENVE.XML", SearchOption.AllDirectories).Single
    End Function

    ''' <summary>
    ''' decPath\(package folder) holds the package decrypted: the pages equal the originals, the envelope and MetaData.XML
    ''' match the SHA-256 digests the package recorded before encrypting them, MEDIA_ENVE.XML is copied as it is.
    ''' </summary>
    Private Shared Sub AssertDecrypted(decPath As String, media As String, root As String)
        Dim outPkg As String = Path.Combine(decPath, Path.GetFileName(Path.GetDirectoryName(media)))
        Dim docDir As String = Path.Combine(outPkg, "A123456789", "113=01=1", "113=01=1=1=1", "DOC1")
        For Each page As String In {"p1.tif", "p2.tif"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(root, "src", "DOC1", page)), File.ReadAllBytes(Path.Combine(docDir, page)))
        Next
        Dim doc As New System.Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(media)
        Dim refs As System.Xml.XmlNodeList = doc.SelectNodes("//Reference[not(starts-with(@URI,'#'))]")
        Assert.Equal(2, refs.Count)
        For Each ref As System.Xml.XmlElement In refs
            Dim plain As Byte() = File.ReadAllBytes(Path.Combine(outPkg, ref.GetAttribute("URI").Replace("\"c, Path.DirectorySeparatorChar)))
            Using sha As SHA256 = SHA256.Create()
                Assert.Equal(ref.SelectSingleNode("DigestValue").InnerText, Convert.ToBase64String(sha.ComputeHash(plain)))
            End Using
        Next
        Assert.Equal(File.ReadAllBytes(media), File.ReadAllBytes(Path.Combine(outPkg, "MEDIA_ENVE.XML")))
    End Sub

    ''' <summary>Menu 4 as the user fills it: the two paths, then 執行解密; optionally 中斷 once the first file is reported. Returns the messages shown.</summary>
    Private Shared Function RunMenuDecrypt(media As String, decPath As String, breakAfterFirst As Boolean) As List(Of String)
        Using f As New frmDetailScreen()
            Member(Of TextBox)(f, "txtMediaPath").Text = media
            Member(Of TextBox)(f, "txtDecPath").Text = decPath
            If breakAfterFirst Then
                Dim message As Label = Member(Of Label)(f, "labelMessage11")
                AddHandler message.TextChanged, Sub() If message.Text.StartsWith("處理檔案") Then Handler(f, "buttonBreak1_Click")
            End If
            Return WithMessageBoxes(Sub() Handler(f, "btnDec_Click"))
        End Using
    End Function

    Private Shared Function Member(Of T)(f As Object, name As String) As T
        Return CType(f.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f), T)
    End Function

    Private Shared Sub Handler(f As Object, name As String)
        f.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ''' <summary>Runs the action; the message boxes it shows on this thread are read (Mono's MessageBoxForm keeps the text in msgbox_text) and closed.</summary>
    Private Shared Function WithMessageBoxes(action As Action) As List(Of String)
        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If box.GetType.Name = "MessageBoxForm" AndAlso Not box.InvokeRequired Then
                                           messages.Add(CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                           box.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function

    ''' <summary>Clicks the visible window (control) of the process with exactly that text, waiting up to 30 s for it.</summary>
    Private Shared Sub ClickWindow(p As Process, name As String)
        Dim until As Date = Date.Now.AddSeconds(30)
        Do
            For Each id As String In ProgramRunner.Xdotool(p, "search --onlyvisible --name """"").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                ' A window may go away between the search and this look-up.
                If ProgramRunner.Xdotool(p, "getwindowname " & id).Trim = name Then
                    ProgramRunner.Xdotool(p, "mousemove --window " & id & " 4 4 click 1")
                    Threading.Thread.Sleep(1000)
                    Return
                End If
            Next
            Threading.Thread.Sleep(500)
        Loop While Date.Now < until
        Assert.Fail("no window " & name)
    End Sub

    Private Shared Sub WaitForLines(file As String, count As Integer)
        Dim until As Date = Date.Now.AddSeconds(30)
        Do Until (IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= count) OrElse Date.Now > until
            Threading.Thread.Sleep(300)
        Loop
    End Sub

    Private Shared Function NewFolder() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "i10_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Runs a program (without MONO_IOMAP, so certmgr writes the exact store folder) to its end and returns its output; a non-zero exit fails the test when checked.</summary>
    Private Shared Function Run(exe As String, args As String, dir As String, Optional check As Boolean = True) As String
        Dim psi As New ProcessStartInfo(exe, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        If dir IsNot Nothing Then psi.WorkingDirectory = dir
        psi.EnvironmentVariables.Remove("MONO_IOMAP")
        Using p As Process = Process.Start(psi)
            Dim errTask = p.StandardError.ReadToEndAsync()
            Dim out As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Assert.True(p.ExitCode = 0 OrElse Not check, exe & " " & args & ": " & errTask.Result)
            Return out
        End Using
    End Function
#End Region
End Class

''' <summary>
''' Runs these tests alone: they put certificates into the shared CurrentUser\My store and click into a program window
''' on the shared display, which other tests in the same run would disturb (and be disturbed by).
''' </summary>
<CollectionDefinition("Decryption", DisableParallelization:=True)>
Public Class DecryptionCollection
End Class
