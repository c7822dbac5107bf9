Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Decrypts a package folder into decPath under a subfolder named after the package folder, using a
''' certificate from the current user's store.
''' </summary>
Public Class DecodeProcess

    ''' <summary>
    ''' Returns 解密成功 or a 解密失敗 message instead of throwing; files written before a failure stay in
    ''' decPath.
    ''' </summary>
    Public Function ExeDecode(ByVal mediaFile As String, ByVal decPath As String) As String
        '決定解密憑證
        Dim myCert As System.Security.Cryptography.X509Certificates.X509Certificate2 = Nothing
        Dim myCipherValue As Byte() = Nothing
        Dim myDoc As New System.Xml.XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities referenced by the
        ' document.
        myDoc.XmlResolver = Nothing
        Try
            myDoc.Load(mediaFile)
            ' Both queries take the first match anywhere in the document; a missing node makes the
            ' following lines throw, which returns the failure message.
            Dim cipherValueNode As System.Xml.XmlNode = myDoc.DocumentElement.SelectSingleNode("//CipherValue")
            Dim certNode As System.Xml.XmlNode = myDoc.DocumentElement.SelectSingleNode("//EncryptedKey/KeyInfo/X509Data/X509Certificate")
            myCipherValue = Convert.FromBase64String(cipherValueNode.InnerText)
            Dim decCertString As String = certNode.InnerText
            Dim certInXML As New System.Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(decCertString))
            Dim store As New System.Security.Cryptography.X509Certificates.X509Store(System.Security.Cryptography.X509Certificates.StoreName.My, System.Security.Cryptography.X509Certificates.StoreLocation.CurrentUser)
            'hsm可以直接找憑證
            store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.ReadOnly)
            For Each cert As System.Security.Cryptography.X509Certificates.X509Certificate2 In store.Certificates
                ' The private key is located by matching certificate hash strings with the
                ' certificate embedded in the XML; with no match myCert stays Nothing.
                If cert.GetCertHashString.Equals(certInXML.GetCertHashString) Then
                    myCert = cert
                    Exit For
                End If
            Next
            store.Close()

        Catch ex As Exception
            Return "解密失敗，原因：" & ex.Message
        End Try
        If myCert Is Nothing Then
            Return "解密失敗，原因：找不到正確解密憑證"
        End If

        Try
            'mediaFile 是加密檔，取出檔名
            Dim fInfo As FileInfo = New FileInfo(mediaFile)
            Dim filePath As String = fInfo.DirectoryName
            ' The last path segment is the case folder name, e.g. C:\in\case01 gives case01,
            ' reused as the subfolder under decPath.
            Dim directories() As String = filePath.Split(Path.DirectorySeparatorChar)
            Dim caseNum As String = directories(directories.Count - 1)
            Dim doc As System.Xml.XmlDocument = myDoc
            '找出所有加密檔
            Dim roFileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(filePath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, New String() {})

            Dim encFileList As New ArrayList
            ' Each Reference URI is resolved against the package folder to a full path so it can
            ' be matched against GetFiles results; ArrayList.Contains compares case-sensitively.
            Dim nl As System.Xml.XmlNodeList = doc.DocumentElement.SelectNodes("//Reference")
            For Each node As System.Xml.XmlNode In nl
                Dim fio As FileInfo = New FileInfo(Path.Combine(filePath, node.Attributes("URI").Value))


                encFileList.Add(fio.FullName)
            Next
            ' Only top-level files are handled here: those named in a Reference are decrypted, the
            ' rest, including mediaFile itself unless referenced, are copied over any existing
            ' file.
            For Each file As String In roFileList

                If encFileList.Contains(file) Then
                    ' The wrapped key is unwrapped with PKCS#1 v1.5 padding (OAEP off) and used as
                    ' the Triple DES key with an all-zero 8-byte IV; a private key of another type
                    ' throws and ends in the failure message.
                    Dim CipherBytes As Byte() = DirectCast(myCert.PrivateKey, System.Security.Cryptography.RSACryptoServiceProvider).Decrypt(myCipherValue, False)

                    Dim DES As System.Security.Cryptography.TripleDESCryptoServiceProvider = New System.Security.Cryptography.TripleDESCryptoServiceProvider
                    DES.Key = CipherBytes
                    DES.IV = New Byte(7) {}

                    Dim OutFile As FileInfo = New FileInfo(file)
                    Dim Buffer As Byte() = New Byte(999) {}
                    Dim bytesRead10 As Integer
                    Dim fsInput As FileStream = New FileStream(OutFile.FullName, FileMode.Open)

                    Dim tmpfilePath As String = OutFile.FullName.Replace(filePath, "")
                    Dim createDirPath As FileInfo = New FileInfo(decPath & Path.DirectorySeparatorChar & caseNum & tmpfilePath)
                    My.Computer.FileSystem.CreateDirectory(createDirPath.DirectoryName)
                    Dim fsOutput1 As FileStream = New FileStream(Path.Combine(decPath, caseNum, OutFile.Name), FileMode.Create)
                    Dim cStream As CryptoStream = New CryptoStream(fsInput, DES.CreateDecryptor, CryptoStreamMode.Read)

                    Do
                        ' Streams in 1000-byte chunks until Read returns 0, so whole files are
                        ' never held in memory.
                        bytesRead10 = cStream.Read(Buffer, 0, 1000)
                        If bytesRead10 > 0 Then
                            fsOutput1.Write(Buffer, 0, bytesRead10)
                        End If
                    Loop While bytesRead10 > 0

                    cStream.Close()
                    fsInput.Close()
                    fsOutput1.Close()
                Else
                    Dim OutFile As FileInfo = New FileInfo(file)
                    My.Computer.FileSystem.CopyFile(file, Path.Combine(decPath, caseNum, OutFile.Name), True)
                End If
            Next

            '解完密後存到另外所有子目錄
            Dim allFileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(filePath, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, New String() {})
            Dim unencFileList As New ArrayList

            ' Files in subfolders are those absent from the top-level list; every one is decrypted
            ' without consulting the Reference list.
            For Each file As String In allFileList
                If Not roFileList.Contains(file) Then
                    unencFileList.Add(file)
                End If

            Next
            For Each file As String In unencFileList
                ' Same key unwrap and decryption as for referenced top-level files, but the output
                ' keeps the file's subfolder path.
                Dim CipherBytes As Byte() = DirectCast(myCert.PrivateKey, System.Security.Cryptography.RSACryptoServiceProvider).Decrypt(myCipherValue, False)
                Dim DES As System.Security.Cryptography.TripleDESCryptoServiceProvider = New System.Security.Cryptography.TripleDESCryptoServiceProvider
                DES.Key = CipherBytes
                DES.IV = New Byte(7) {}

                Dim OutFile As FileInfo = New FileInfo(file)
                Dim Buffer As Byte() = New Byte(999) {}
                Dim bytesRead10 As Integer
                Dim fsInput As FileStream = New FileStream(OutFile.FullName, FileMode.Open)

                ' Replace strips the package folder text, e.g. C:\in\case01\sub\a.pdf becomes
                ' \sub\a.pdf, written to decPath\case01\sub\a.pdf.
                Dim tmpfilePath As String = OutFile.FullName.Replace(filePath, "")
                Dim createDirPath As FileInfo = New FileInfo(decPath & Path.DirectorySeparatorChar & caseNum & tmpfilePath)
                My.Computer.FileSystem.CreateDirectory(createDirPath.DirectoryName)
                Dim fsOutput1 As FileStream = New FileStream(decPath & Path.DirectorySeparatorChar & caseNum & tmpfilePath, FileMode.Create)
                Dim cStream As CryptoStream = New CryptoStream(fsInput, DES.CreateDecryptor, CryptoStreamMode.Read)

                Do
                    bytesRead10 = cStream.Read(Buffer, 0, 1000)
                    If bytesRead10 > 0 Then
                        fsOutput1.Write(Buffer, 0, bytesRead10)
                    End If
                Loop While bytesRead10 > 0

                cStream.Close()
                fsInput.Close()
                fsOutput1.Close()
            Next
            Return "解密成功"
        Catch ex As Exception
            Return "解密失敗，原因：" & ex.Message
        End Try

    End Function
End Class
