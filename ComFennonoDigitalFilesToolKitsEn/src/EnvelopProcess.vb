Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Public Class EnvelopProcess
    ''' <summary>
    ''' Holds the message of the last exception caught by ExeEnvelop; GetErrorMsg returns it, and it
    ''' stays Nothing after a run that raised nothing.
    ''' </summary>
    Private m_ErrorMsg As String
    Private m_DataSet As DataSet
    Private EnvelopOutputPath As String
    Private m_log As WriteLogFile
    ''' <summary>
    ''' Every envelope step writes through this logger without a null check, so it must be assigned
    ''' before ExeEnvelop is called.
    ''' </summary>
    Property Log() As WriteLogFile
        Get
            Return m_log
        End Get

        Set(ByVal Value As WriteLogFile)
            m_log = Value
        End Set
    End Property
    ''' <summary>
    ''' Date-time string from PublicFunctions.GetSysDateTime(0, 0), taken once in the constructor;
    ''' it prefixes the run folder and every volume folder name, so all volumes of one run share it.
    ''' </summary>
    Private u_strSysDate As String = ""
    ''' <summary>
    ''' Base64 certificate text that GetX509Certificate writes into KeyInfo and that
    ''' GetSignatureValue decodes to find the signing key by thumbprint; signing fails while it is
    ''' empty.
    ''' </summary>
    Private u_strCardCert As String = ""  '卡片憑證
    Private u_strPinCode As String = ""
    Private u_cerd As X509Certificate2  '軟體憑證
    ''' <summary>
    ''' Full path of the volume folder currently receiving document envelopes; CreateElecEnve moves
    ''' it to the next volume on roll-over, and CreateMediaEnve strips it from envelope paths to
    ''' form relative URIs.
    ''' </summary>
    Private u_strVolumePath As String = ""
    ''' <summary>
    ''' One-based number of the current volume, padded to three digits in folder names, so the first
    ''' volume ends in 001.
    ''' </summary>
    Private u_nVolumeCnt As Integer = 1
    ''' <summary>
    ''' Bytes of source files already assigned to the current volume, compared against
    ''' u_nVolumeMaxSize before each document is added.
    ''' </summary>
    Private u_nVolumeSize As Long = 0
    Private u_nVolumeMaxSize As Long = 0
    ''' <summary>
    ''' Next serial number handed out by GetTSA, which increments it after each call.
    ''' </summary>
    Private u_nTimeStampSN As Integer = 1
    Private u_nSignCnt As Integer = 0
    ''' <summary>
    ''' Paths of the document envelope XML files written into the current volume; CreateMediaEnve
    ''' references each one and then clears the list.
    ''' </summary>
    Private arrElecEnve As New ArrayList
    ''' <summary>
    ''' Paths of the finished MEDIA_ENVE.XML files, one per non-empty volume, consumed by
    ''' CreateTransferEnve.
    ''' </summary>
    Private arrMediaEnve As New ArrayList

    Private strDigitFilePath As String
    ''' <summary>
    ''' Three-digit suffix of the run folder chosen in ExeEnvelop; CreateElecEnve needs it to
    ''' rebuild the run folder path when it opens a new volume.
    ''' </summary>
    Private strTodayCount As String
    Private m_SourceOrgno As String
    Public Property C_Algorithm As String
    Public Property S_Algorithm As String
    Public Property D_Algorithm As String
    Public Property E_Algorithm As String
    Public Property S_256_Algorithm As String
    Public Property D_256_Algorithm As String
    ''' <summary>
    ''' Triple-DES key shared with CreateEncryptionFile, which reads it from this field rather than
    ''' from a parameter; it is only set when encryption is on.
    ''' </summary>
    Private _tDESkey As TripleDESCryptoServiceProvider
    ''' <summary>
    ''' Maps a "年度號=分類號=案次號" key to the 案卷 node of the first document seen with that key in the
    ''' current volume; CreateMetaFile99 turns it into MetaData.XML.
    ''' </summary>
    Private metaDict As New Hashtable
    ''' <summary>
    ''' Maps the same key as metaDict to an ArrayList of ArchiveFileInfo, one per document of that
    ''' 案卷 in the current volume.
    ''' </summary>
    Private mediaFileList As New Hashtable
    Private isExceptionGCA As Boolean = True
    ''' <summary>
    ''' Distinct 年度號/分類號/案次號 keys of documents packaged without error, counted by GetResultInfo.
    ''' </summary>
    Private CaseInfoAL As New ArrayList
    Private CorrectCaseAmount As Integer = 0
    Private CorrectDocAmount As Integer = 0
    ''' <summary>
    ''' Chooses the digest and signature algorithm pair everywhere: SHA-1 style properties when
    ''' True, the *_256 properties when False, and the hash handed to RSA signing in
    ''' GetSignatureValue.
    ''' </summary>
    Private isSha1 As Boolean = True
    Private isDESSha1 As Boolean = True
    Private isEncryption As Boolean = False
    ''' <summary>
    ''' Path of the receiving party's certificate file; ExeEnvelop loads it only when isEncryption
    ''' is True, and its public key wraps the Triple-DES key.
    ''' </summary>
    Private u_encryptedName As String
    Public WriteOnly Property Cerd() As X509Certificate2
        Set(ByVal value As X509Certificate2)
            u_cerd = value
        End Set
    End Property
    Public WriteOnly Property strPinCode() As String
        Set(ByVal value As String)
            u_strPinCode = value
        End Set
    End Property
    ''' <summary>
    ''' Expects Base64 certificate data, because GetSignatureValue passes it to
    ''' Convert.FromBase64String.
    ''' </summary>
    Public WriteOnly Property strCardCert() As String
        Set(ByVal value As String)
            u_strCardCert = value
        End Set
    End Property

    ''' <summary>
    ''' argVolumeSize is the largest volume in decimal megabytes; isSha1b chooses the algorithm
    ''' family; encryption and encryptedName turn on file encryption for the holder of that
    ''' certificate.
    ''' </summary>
    Public Sub New(
                   ByVal argSourceOrgno As String,
                   ByVal argEnvelopOutputPath As String,
                   ByVal argDigitFilePath As String,
                   ByVal argDS As DataSet, ByVal argVolumeSize As Integer, ByVal isSha1b As Boolean, ByVal encryption As Boolean, ByVal encryptedName As String)

        EnvelopOutputPath = argEnvelopOutputPath
        strDigitFilePath = argDigitFilePath
        m_DataSet = argDS

        ' Decimal megabytes, so a value of 650 gives 650 × 1000 × 1000 = 650,000,000 bytes; the
        ' Long literals keep the product from overflowing Integer.
        u_nVolumeMaxSize = argVolumeSize * 1000L * 1000L '以常態檔案大小模式計
        u_strSysDate = PublicFunctions.GetSysDateTime(0, 0)

        m_SourceOrgno = argSourceOrgno
        isSha1 = isSha1b
        isEncryption = encryption
        u_encryptedName = encryptedName

    End Sub

    ''' <summary>
    ''' Runs the whole packaging pass. It creates a new run folder and volume 1, builds one document
    ''' envelope per source row, closes the last volume with its media envelope and finally writes
    ''' the transfer envelope. The panel must contain a control keyed "labelMessage1" for progress
    ''' text.
    ''' </summary>
    Public Sub ExeEnvelop(ByVal argInfoPanel As Panel)
        Dim dttSource As DataTable
        Dim mediaFolder As String
        dttSource = m_DataSet.Tables("附件四檢核完成")

        ' Base of the run folder; a three-digit counter is appended below, so this path itself is
        ' never created.
        mediaFolder = EnvelopOutputPath.TrimEnd("\") & "\" & u_strSysDate

        Dim i As Integer
        i = 1
        u_nVolumeSize = 0

        Dim strCert As String = ""
        Dim tDESkey As TripleDESCryptoServiceProvider
        Dim cert As X509Certificate2

        ' Both the key and the certificate stay Nothing when encryption is off, and CreateElecEnve
        ' and CreateMediaEnve decide whether to encrypt by testing that both are set.
        If isEncryption Then
            cert = New X509Certificate2(u_encryptedName)
            strCert = Convert.ToBase64String(cert.RawData)
            tDESkey = New TripleDESCryptoServiceProvider()
            ' The IV is set explicitly, so decryption needs only this IV and the key that
            ' CreateMediaEnve wraps with the certificate; the key itself is generated by the
            ' provider's constructor.
            tDESkey.IV = New Byte(7) {}
            _tDESkey = tDESkey
        End If

        Try
            ' Picks the first unused suffix, so earlier runs with the same date prefix are never
            ' overwritten: if …001 and …002 exist, …003 is created and kept in strTodayCount.
            Do
                If Directory.Exists(mediaFolder & i.ToString.PadLeft(3, "0")) = False Then
                    strTodayCount = i.ToString.PadLeft(3, "0")
                    mediaFolder = mediaFolder & strTodayCount
                    Directory.CreateDirectory(mediaFolder)
                    Exit Do
                Else
                    i = i + 1
                End If
            Loop

            Log.AddLog("建立本次移轉封裝資料夾，路徑為：" & mediaFolder)

            ' The first volume lives inside the run folder and is named date prefix plus "001";
            ' CreateTransferEnve later writes into this same folder.
            u_strVolumePath = mediaFolder & "\" & u_strSysDate & u_nVolumeCnt.ToString.PadLeft(3, "0")
            Directory.CreateDirectory(u_strVolumePath)
            Log.AddLog("建立第" & u_nVolumeCnt.ToString & "個Volume，路徑為：" & u_strVolumePath)

            ' Rows without a digital-file folder are filtered out here; CreateElecEnve then
            ' applies its own skips for empty document numbers, metadata paths, folders and files.
            dttSource.DefaultView.RowFilter = "DigitFileFlderPath <>'' "
            For j As Integer = 0 To dttSource.DefaultView.Count - 1
                Dim dr As DataRowView = dttSource.DefaultView(j)
                Try
                    ' Lets the UI repaint during a long loop; any error from it is ignored on
                    ' purpose so it cannot stop packaging.
                    Application.DoEvents()
                Catch ex As Exception
                End Try
                argInfoPanel.Controls(argInfoPanel.Controls.IndexOfKey("labelMessage1")).Text = "開始產生文號「" & dr("DocNo") & "」對應的「電子檔案封裝檔」"
                argInfoPanel.Update()

                ' Can close the current volume and open the next one as a side effect when the
                ' size limit would be exceeded.
                CreateElecEnve(dr, tDESkey, cert)

            Next

            ' Closes whatever volume is still open, because CreateElecEnve only writes a media
            ' envelope when a volume overflows.
            CreateMediaEnve(u_strVolumePath, tDESkey, cert)

            ' Needs arrMediaEnve filled by the CreateMediaEnve calls above, so it must run last.
            CreateTransferEnve(mediaFolder)
        Catch ex As Exception
            ' Any exception from the steps above ends the run here; folders and files already
            ' written are left on disk, and the message is kept for GetErrorMsg.
            Log.WriteLog("處理「執行封裝」過程發生錯誤，錯誤訊息：" & ex.Message & "，堆疊追蹤：" & ex.StackTrace)
            MsgBox("處理「執行封裝」過程發生錯誤", MsgBoxStyle.Critical, "提示訊息")
            m_ErrorMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the 主要發文者 child of the first ROWSET/案件 node in the XML file equals
    ''' one fixed organisation name; a missing node reads as an empty string and gives False.
    ''' </summary>
    Private Function IsException(ByVal argString As String) As Boolean
        Dim xd As New XmlDocument
        xd.XmlResolver = Nothing
        xd.Load(argString)
        Dim xn As XmlNode = xd.SelectSingleNode("//ROWSET/案件")
        If GetSingleNodeValue(xn, "./主要發文者") = "行政院青年輔導委員會" Then
            IsException = True
        Else
            IsException = False
        End If
    End Function
    ''' <summary>
    ''' Builds one signed document envelope from a source row. It copies the row's TIF or PDF pages
    ''' into the volume tree, encrypting them if a key and certificate are given. It then writes the
    ''' envelope XML with empty digest and signature slots, reloads it, fills the slots and signs
    ''' it. It also registers the document in the per-volume tables that CreateMediaEnve consumes.
    ''' </summary>
    Private Sub CreateElecEnve(ByVal argEnveInfoDr As DataRowView, ByVal tDESkey As TripleDESCryptoServiceProvider, ByVal cert As X509Certificate2)
        '依檔案屬性判斷是否要做加密處理
        Dim isEncryption As Boolean = tDESkey IsNot Nothing And cert IsNot Nothing

        Dim u_Util As Util = New Util
        Dim strCaseID As String = ""

        ' Concatenates the five numbering columns with no separator; this string is matched
        ' against the DocNo column of the page-count tables below.
        strCaseID = argEnveInfoDr("年度號") & argEnveInfoDr("分類號") & argEnveInfoDr("案次號") & argEnveInfoDr("卷次號") & argEnveInfoDr("目次號")
        Dim strDocNO As String = argEnveInfoDr("DocNo")
        Dim strFolderPath As String = argEnveInfoDr("DigitFileFlderPath")
        Dim strMetaFile As String = argEnveInfoDr("Att4Path")
        Try

            ' An empty document number skips the row and deletes its metadata file, whereas an
            ' empty metadata path is skipped without deleting anything.
            If strDocNO = "" Then
                Log.AddLog("取得文號為空白，忽略不處理")
                If File.Exists(strMetaFile) Then
                    File.Delete(strMetaFile)
                End If
                Exit Sub
            End If

            If strMetaFile = "" Then
                Log.AddLog("詮釋資料檔案路徑為空白，忽略不處理")
                Exit Sub
            End If

            If Directory.Exists(strFolderPath) = False Then
                Log.AddLog("文號「" & strDocNO & "」對應的「待封裝電子檔案(路徑：" & strFolderPath & ")」找不到資料夾，忽略不處理")
                Exit Sub
            End If

            ' TIF files win: PDFs are only packaged when the folder has no TIF at all, so a mixed
            ' folder yields only its TIFs.
            Dim arrFile As String() = Directory.GetFiles(strFolderPath, "*.tif")
            If arrFile.Length = 0 Then
                arrFile = Directory.GetFiles(strFolderPath, "*.pdf")
            End If
            ' Sorting by name fixes page order, which matters because the first files are counted
            ' as main text and the rest as attachments, e.g. P001.TIF, P002.TIF, …
            Array.Sort(arrFile, StringComparer.OrdinalIgnoreCase)

            If arrFile.Length <= 0 Then
                Log.AddLog("文號「" & strDocNO & "」對應的「待封裝電子檔案(路徑：" & strFolderPath & ")」找不到檔案，忽略不處理")
                If File.Exists(strMetaFile) Then
                    File.Delete(strMetaFile)
                End If
                Exit Sub
            End If

            Log.WriteLog("====================================================================================================")
            Log.AddLog("開始產生文號「" & strDocNO & "」對應的「電子檔案封裝檔」")

            ' Total size of this document's source files, used for the volume roll-over test
            ' before anything is copied.
            Dim u_nFileSize As Long = 0

            Dim alNameList As New ArrayList
            Dim alSizeList As New ArrayList

            For i As Integer = 0 To arrFile.Length - 1
                Dim fi As FileInfo = New FileInfo(arrFile(i))
                Log.AddLog(arrFile(i))
                u_nFileSize += fi.Length
                alNameList.Add(fi.Name.ToUpper)
                alSizeList.Add(fi.Length)

            Next
            '處理詮釋資料並產生案件屬性
            Dim u_xmlDoc As XmlDocument = New XmlDocument
            u_xmlDoc.XmlResolver = Nothing
            u_xmlDoc.Load(argEnveInfoDr("Att4Path"))
            ' The 案卷 node goes into metaDict for MetaData.XML, while the numbering fields for
            ' paths and keys come from the 案件 node.
            Dim xn As XmlNode = u_xmlDoc.SelectSingleNode("//ROWSET/案卷")
            Dim xndCase As XmlNode = u_xmlDoc.SelectSingleNode("//ROWSET/案件")

            Dim u_strYear As String = GetSingleNodeValue(xndCase, "./年度號")
            Dim u_strCaseType As String = GetSingleNodeValue(xndCase, "./分類號")
            Dim u_strCaseNo As String = GetSingleNodeValue(xndCase, "./案次號")
            Dim u_strVolMo As String = GetSingleNodeValue(xndCase, "./卷次號")
            Dim u_strVolNo As String = GetSingleNodeValue(xndCase, "./目次號")

            Dim arf As New ArchiveFileInfo

            arf.年度號 = u_strYear
            arf.分類號 = u_strCaseType
            arf.案次號 = u_strCaseNo
            arf.卷次號 = u_strVolMo
            arf.目次號 = u_strVolNo
            ' Path relative to the volume root, mirroring the folder created below; it is stored
            ' in MetaData.XML so a reader can find the envelope.
            arf.檔案路徑 = m_SourceOrgno.Trim & "\" & u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo & "\" & u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo & "=" & u_strVolMo & "=" & u_strVolNo & "\" & strDocNO
            arf.電子檔案名稱 = strDocNO & "O.XML"

            '設定VOLUME染色體，資料夾容量>v_nVolumeMaxSize時則換另一個VOLUME
            If u_nVolumeSize + u_nFileSize > u_nVolumeMaxSize Then
                ' Roll-over example: with a 100,000,000-byte limit, 90,000,000 already used and a
                ' 15,000,000-byte document, the current volume is closed and the document starts
                ' the next one at 15,000,000; a document larger than the limit still gets a volume
                ' of its own.
                CreateMediaEnve(u_strVolumePath, tDESkey, cert)
                '增加計數
                u_nVolumeCnt += 1
                ' Rebuilds the run folder from the output path, date prefix and strTodayCount, so
                ' it must match the folder created in ExeEnvelop.
                u_strVolumePath = EnvelopOutputPath.Trim.TrimEnd("\") & "\" & u_strSysDate & strTodayCount & "\" & u_strSysDate & u_nVolumeCnt.ToString.PadLeft(3, "0")
                Directory.CreateDirectory(u_strVolumePath)
                Log.AddLog("建立第" & u_nVolumeCnt.ToString & "個Volume，路徑為：" & u_strVolumePath)

                ' Restarts the running total with this document alone, since it is the first one
                ' in the new volume.
                u_nVolumeSize = u_nFileSize
            Else
                u_nVolumeSize += u_nFileSize
            End If

            '設定Hash Table
            If mediaFileList.ContainsKey(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo) Then
                ' Registration happens after the possible roll-over, because CreateMediaEnve
                ' clears both tables and the document must land in the volume that receives its
                ' files.
                DirectCast(mediaFileList.Item(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo), ArrayList).Add(arf)
            Else
                Dim caseList As New ArrayList
                caseList.Add(arf)
                mediaFileList.Add(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo, caseList)
            End If
            ' Only the first document of a 案卷 in a volume supplies its 案卷 node; later documents of
            ' the same 案卷 only add to mediaFileList.
            If Not metaDict.ContainsKey(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo) Then
                metaDict.Add(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo, xn)
            End If

            '建立媒體封裝檔
            Dim u_strEnveFolderPath As String = u_strVolumePath & "\" & m_SourceOrgno.Trim & "\" & u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo & "\" & u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo & "=" & u_strVolMo & "=" & u_strVolNo & "\" & strDocNO
            ' Directory.Delete without the recursive flag removes only an empty folder; a folder
            ' that still holds files raises an exception and this document is not packaged.
            If Directory.Exists(u_strEnveFolderPath) Then
                Directory.Delete(u_strEnveFolderPath)
            End If
            Directory.CreateDirectory(u_strEnveFolderPath)
            Log.AddLog("建立文號「" & strDocNO & "」對應的「電子檔案封裝檔資料夾(路徑：" & u_strEnveFolderPath & ")」完成")

            '拷貝檔案到封裝目錄
            For i As Integer = 0 To arrFile.Length - 1
                Dim fi As FileInfo = New FileInfo(arrFile(i))
                ' File names are upper-cased in the copy, matching the upper-case names recorded
                ' in alNameList and written as Reference URIs.
                File.Copy(fi.FullName, u_strEnveFolderPath.TrimEnd("\") & "\" & fi.Name.ToUpper, True)
            Next
            Log.AddLog("複製「待封裝電子檔案」到文號「" & strDocNO & "」對應的「電子檔案封裝檔資料夾(路徑：" & u_strEnveFolderPath & ")」完成")

            ' The envelope file is named after the document number plus "O.XML", the same name
            ' stored in ArchiveFileInfo.
            Dim u_strEnveXMLPath As String = u_strEnveFolderPath & "\" & strDocNO & "O.XML"

            'Create xml
            Dim xw As New XmlTextWriter(u_strEnveXMLPath, System.Text.Encoding.GetEncoding("UTF-8"))
            ' Indentation is fixed before anything is written; the file is reloaded and re-saved
            ' after signing, so the digests are taken from the canonical form produced by
            ' Util.GetCanonicalXML, not from this layout.
            xw.Formatting = Formatting.Indented
            xw.Indentation = 4
            xw.WriteStartDocument()
            ' The DOCTYPE names a DTD by system identifier only; readers here set XmlResolver to
            ' Nothing, so the DTD is not fetched when the file is reloaded.
            xw.WriteDocType("電子封裝檔", Nothing, "104_erencaps_utf8.dtd", Nothing)
            xw.WriteStartElement("電子封裝檔")

            ' Writes the skeleton of an XML-signature block: SignedInfo with one Reference per
            ' page file plus #Wrap and #SignTime, then empty SignatureValue, KeyInfo and the
            ' signing-time element.
            xw.WriteStartElement("封裝檔電子簽章")
            xw.WriteStartElement("Signature")
            xw.WriteAttributeString("Id", "EnveSign")
            xw.WriteStartElement("SignedInfo")
            xw.WriteStartElement("CanonicalizationMethod")
            xw.WriteAttributeString("Algorithm", C_Algorithm)
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", S_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", S_256_Algorithm)
            End If
            xw.WriteEndElement()
            ' Each page digest is computed from the original source file, not the copy, so with
            ' encryption on the digest describes the plaintext while the envelope folder holds
            ' ciphertext.
            For i As Integer = 0 To arrFile.Length - 1
                xw.WriteStartElement("Reference")
                xw.WriteAttributeString("URI", alNameList.Item(i).ToString)
                xw.WriteStartElement("DigestMethod")
                If isSha1 Then
                    xw.WriteAttributeString("Algorithm", D_Algorithm)
                Else
                    xw.WriteAttributeString("Algorithm", D_256_Algorithm)
                End If
                xw.WriteEndElement()
                xw.WriteStartElement("DigestValue")
                If isSha1 Then
                    xw.WriteString(u_Util.GetFileHash(arrFile(i), D_Algorithm))
                Else
                    xw.WriteString(u_Util.GetFileHash(arrFile(i), D_256_Algorithm))
                End If
                xw.WriteEndElement()
                xw.WriteEndElement()

                '加密電子檔
                If isEncryption Then
                    ' Reads the source through an encrypting CryptoStream and overwrites the
                    ' upper-cased copy in the envelope folder; the CryptoStream emits the padded
                    ' final block when the source ends.
                    Dim fi As FileInfo = New FileInfo(arrFile(i))
                    Dim readBuffer As Byte() = New Byte(999) {}
                    Dim m_infile As New FileStream(fi.FullName, FileMode.Open)
                    Dim m_outFile As New FileStream(u_strEnveFolderPath.TrimEnd("\") & "\" & fi.Name.ToUpper, FileMode.Create)
                    Dim m_outcs As New CryptoStream(m_infile, tDESkey.CreateEncryptor(), CryptoStreamMode.Read)
                    Dim bytesRead As Integer
                    Try
                        Do
                            bytesRead = m_outcs.Read(readBuffer, 0, 1000)
                            If bytesRead > 0 Then
                                m_outFile.Write(readBuffer, 0, bytesRead)
                            End If
                        Loop While bytesRead > 0
                    Catch ex As Exception
                        Throw
                    Finally
                        m_outcs.Close()
                        m_infile.Close()
                        m_outFile.Close()
                    End Try
                End If
            Next
            ' Placeholder reference to the 封裝檔內容 element (Id "Wrap"); its digest is filled after
            ' reload, once 詮釋資料 has been inserted.
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "#Wrap")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If
            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "#SignTime")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If
            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureValue")
            ' Left empty here; it is filled after the SignedInfo digests are complete, since the
            ' signature covers SignedInfo.
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteStartElement("KeyInfo")
            xw.WriteStartElement("X509Data")
            xw.WriteStartElement("X509Certificate")
            ' Returns either the card certificate text or a certificate from the user's store,
            ' depending on AppSettings.useSoftwareCert.
            xw.WriteString(GetX509Certificate())

            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteEndElement()
            xw.WriteEndElement()

            ' Signing time as a republican-era year (Gregorian year minus 1911, three digits)
            ' followed by two-digit month, day, hour and minute, 11 characters in all; the
            ' reference #SignTime hashes this element.
            xw.WriteStartElement("加簽時間")
            xw.WriteAttributeString("Id", "SignTime")
            xw.WriteString((DateTime.Now.Year - 1911).ToString("000") & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & DateTime.Now.Hour.ToString("00") & DateTime.Now.Minute.ToString("00"))
            xw.WriteEndElement()
            xw.WriteEndElement()

            ' Everything from here down is the "Wrap" content whose canonical form is hashed into
            ' the #Wrap reference.
            xw.WriteStartElement("封裝檔內容")
            xw.WriteAttributeString("Id", "Wrap")

            xw.WriteStartElement("封裝檔資訊")
            xw.WriteString("電子影音檔案")
            xw.WriteEndElement()

            ' Written empty on purpose; after reload its InnerXml is replaced with the 案件 node
            ' from the metadata file.
            xw.WriteStartElement("詮釋資料")
            xw.WriteEndElement()


            xw.WriteStartElement("電子影音檔案")
            xw.WriteAttributeString("文號", strDocNO)
            ' Stays "1" when there are no attachments; otherwise it becomes one group for the main
            ' text plus one per attachment row.
            Dim groupAmount As String = "1"
            Dim FileAmount As Integer = arrFile.Length
            Dim mainFileNo As Integer '主檔數
            Dim attFileNo As Integer = 0  '附件數
            ' Both page-count tables are filtered by the concatenated numbering string built at
            ' the start, not by the row's own DocNo.
            m_DataSet.Tables("案件本文檔案").DefaultView.RowFilter = "DocNo='" & strCaseID & "'"
            If m_DataSet.Tables("案件本文檔案").DefaultView.Count > 0 Then
                ' Only the first matching main-text row is used; with no match mainFileNo keeps
                ' its default of 0.
                mainFileNo = CInt(m_DataSet.Tables("案件本文檔案").DefaultView(0)("MainFileNumber"))
            End If
            m_DataSet.Tables("案件附件檔案").DefaultView.RowFilter = "DocNo='" & strCaseID & "'"

            For j As Integer = 0 To m_DataSet.Tables("案件附件檔案").DefaultView.Count - 1
                attFileNo += CInt(m_DataSet.Tables("案件附件檔案").DefaultView(j)("AttFileNumber"))
            Next
            ' Reconciles declared counts with the real file count so that main plus attachments
            ' always equals FileAmount afterwards. With 10 files: main 3 and att 9 give att 7;
            ' main 12 and att 2 give main 10 and att 0; main 3 and att 2 give main 8.
            If mainFileNo + attFileNo > FileAmount Then
                If mainFileNo < FileAmount Then
                    attFileNo = FileAmount - mainFileNo
                Else
                    mainFileNo = FileAmount
                    attFileNo = 0
                End If
            ElseIf mainFileNo + attFileNo < FileAmount Then
                mainFileNo = FileAmount - attFileNo
            End If
            ' Totals after reconciliation; attFileNo is reused below as a per-group count, so
            ' these copies keep the totals.
            Dim allMinFileNo As Integer = mainFileNo
            Dim allAttFileNo As Integer = attFileNo

            ' groupAmount is declared as String, so the Integer sum is converted implicitly.
            If allAttFileNo > 0 Then
                groupAmount = 1 + m_DataSet.Tables("案件附件檔案").DefaultView.Count
            End If

            xw.WriteStartElement("歸檔掃描影像")
            xw.WriteAttributeString("群組數", groupAmount)
            xw.WriteAttributeString("總頁數", (allMinFileNo + allAttFileNo).ToString)

            xw.WriteStartElement("頁面群組")
            xw.WriteAttributeString("頁數", allMinFileNo.ToString)
            xw.WriteAttributeString("檔案數", mainFileNo.ToString)
            xw.WriteAttributeString("群組名稱", "本文")
            xw.WriteAttributeString("群組型別", "本文")

            ' The main-text group takes the first mainFileNo files of the sorted list.
            For j As Integer = 0 To mainFileNo - 1
                xw.WriteStartElement("電子影音檔案資訊")
                xw.WriteStartElement("檔案名稱")
                xw.WriteString(alNameList.Item(j).ToString)
                xw.WriteEndElement()
                xw.WriteStartElement("檔案大小")
                xw.WriteString(alSizeList.Item(j).ToString)
                xw.WriteEndElement()
                xw.WriteStartElement("檔案格式")
                ' The format is the text after the last dot, e.g. "P001.TIF" gives "TIF"; a name
                ' with no dot yields the whole name.
                Dim _fArr As String() = alNameList.Item(j).ToString.Split(".")
                Array.Reverse(_fArr)
                xw.WriteString(_fArr(0))
                xw.WriteEndElement()

                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
            '附件
            If allAttFileNo > 0 Then
                ' Splits the remaining files among attachment rows in order, each taking its
                ' declared count or whatever is left. With 7 files left and rows declaring 4 and
                ' 5, the first gets 4 and the second 3.
                Dim tmpFileAmount As Integer = allAttFileNo '附件總數
                Dim tmpIndex As Integer = allMinFileNo  '起始索引
                For j As Integer = 0 To m_DataSet.Tables("案件附件檔案").DefaultView.Count - 1

                    If CInt(m_DataSet.Tables("案件附件檔案").DefaultView(j)("AttFileNumber")) <= tmpFileAmount Then
                        attFileNo = CInt(m_DataSet.Tables("案件附件檔案").DefaultView(j)("AttFileNumber"))
                    Else
                        attFileNo = tmpFileAmount
                    End If
                    xw.WriteStartElement("頁面群組")
                    ' 頁數 keeps the declared count, while 檔案數 is the possibly clipped number of
                    ' files actually listed.
                    xw.WriteAttributeString("頁數", CInt(m_DataSet.Tables("案件附件檔案").DefaultView(j)("AttFileNumber")).ToString)
                    xw.WriteAttributeString("檔案數", attFileNo.ToString)
                    xw.WriteAttributeString("群組名稱", CStr(m_DataSet.Tables("案件附件檔案").DefaultView(j)("AttFileName")))
                    xw.WriteAttributeString("群組型別", "附件")
                    ' tmpIndex starts right after the main-text files and advances by each group's
                    ' file count, so no file is listed twice.
                    For k As Integer = tmpIndex To tmpIndex + attFileNo - 1
                        xw.WriteStartElement("電子影音檔案資訊")
                        xw.WriteStartElement("檔案名稱")
                        xw.WriteString(alNameList.Item(k).ToString)
                        xw.WriteEndElement()
                        xw.WriteStartElement("檔案大小")
                        xw.WriteString(alSizeList.Item(k).ToString)
                        xw.WriteEndElement()
                        xw.WriteStartElement("檔案格式")
                        xw.WriteString(IO.Path.GetExtension(alNameList.Item(k).ToString).TrimStart("."c))
                        xw.WriteEndElement()
                        xw.WriteEndElement()
                    Next
                    tmpFileAmount -= attFileNo
                    tmpIndex += attFileNo
                    ' Because the declared attachment total is at least the reconciled total, the
                    ' loop always leaves here on its last used row, skipping that group's
                    ' WriteEndElement; the first end call after the loop closes it.
                    If tmpFileAmount <= 0 Then Exit For
                    xw.WriteEndElement()
                Next
            End If
            xw.WriteEndElement()

            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteEndElement()

            ' The file must be closed before XmlDocument reopens the same path below.
            xw.Flush()
            xw.Close()

            '處理Reference與SignedInfo
            Dim u_nodelist As XmlNodeList = Nothing
            ' Second pass: hashes and the signature can only be computed once the full document
            ' exists, so it is reloaded, completed and saved again.
            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(u_strEnveXMLPath)

            '詮釋資料
            u_nodelist = xmlDoc.GetElementsByTagName("詮釋資料")
            If Not u_nodelist Is Nothing Then
                ' Indexing with (0) relies on the single 詮釋資料 element written above; 數量 is
                ' overwritten with the reconciled page total when the 案件 node has it.
                u_nodelist(0).InnerXml = xndCase.OuterXml
                If u_nodelist(0).SelectSingleNode("案件/數量") IsNot Nothing Then u_nodelist(0).SelectSingleNode("案件/數量").InnerText = (allMinFileNo + allAttFileNo).ToString
            End If

            ' strCanWrap is reused, first for the Wrap element and then for the signing-time
            ' element.
            Dim strWrapHash As String = ""
            Dim strSignTimeHash As String = ""
            Dim strCanWrap As String = ""

            u_nodelist = Nothing
            u_nodelist = xmlDoc.GetElementsByTagName("封裝檔內容")
            If Not u_nodelist Is Nothing Then
                For j As Integer = 0 To u_nodelist.Count - 1
                    If Not u_nodelist(j).Attributes("Id") Is Nothing Then
                        If u_nodelist(j).Attributes("Id").Value.ToString.ToUpper = "WRAP" Then
                            ' The Wrap hash must come after the 詮釋資料 insertion above, because that
                            ' element lies inside Wrap.
                            strCanWrap = u_Util.GetCanonicalXML(u_nodelist(j).OuterXml)
                            If isSha1 Then
                                strWrapHash = u_Util.GetStrHash(strCanWrap, D_Algorithm)
                            Else
                                strWrapHash = u_Util.GetStrHash(strCanWrap, D_256_Algorithm)
                            End If
                        End If

                    End If
                Next
            End If
            '=====加簽時間(大寫)
            If Not xmlDoc.DocumentElement.SelectSingleNode("封裝檔電子簽章/加簽時間") Is Nothing Then
                ' Searched under the root's 封裝檔電子簽章 child, where the skeleton placed the
                ' signing-time element.
                strCanWrap = u_Util.GetCanonicalXML(xmlDoc.DocumentElement.SelectSingleNode("封裝檔電子簽章/加簽時間").OuterXml)
                If isSha1 Then
                    strSignTimeHash = u_Util.GetStrHash(strCanWrap, D_Algorithm)
                Else
                    strSignTimeHash = u_Util.GetStrHash(strCanWrap, D_256_Algorithm)
                End If
            End If

            ' Fills the two placeholder digests; matching ignores case, and the page-file
            ' references keep the digests written in the first pass.
            u_nodelist = xmlDoc.GetElementsByTagName("Reference")
            If Not u_nodelist Is Nothing Then
                For j As Integer = 0 To u_nodelist.Count - 1
                    If Not u_nodelist(j).Attributes("URI") Is Nothing Then
                        If u_nodelist(j).Attributes("URI").Value.ToString.ToUpper = "#WRAP" Then
                            Dim el As XmlElement = u_nodelist(j)
                            For k As Integer = 0 To el.ChildNodes.Count - 1
                                Dim xnd As XmlNode = el.ChildNodes(k)
                                If xnd.Name.ToUpper = "DIGESTVALUE" Then
                                    xnd.InnerText = strWrapHash
                                End If
                            Next

                        End If
                        If u_nodelist(j).Attributes("URI").Value.ToString.ToUpper = "#SIGNTIME" Then
                            Dim el As XmlElement = u_nodelist(j)
                            For k As Integer = 0 To el.ChildNodes.Count - 1
                                Dim xnd As XmlNode = el.ChildNodes(k)
                                If xnd.Name.ToUpper = "DIGESTVALUE" Then
                                    xnd.InnerText = strSignTimeHash
                                End If
                            Next
                        End If
                    End If

                Next
            End If

            '處理Digital Signature(SignatureValue)
            Dim strSignatureValue As String = ""
            u_nodelist = Nothing
            u_nodelist = xmlDoc.GetElementsByTagName("SignedInfo")
            If Not u_nodelist Is Nothing Then
                ' Signs SignedInfo only after every DigestValue inside it is final; any later
                ' change to SignedInfo would invalidate the signature.
                strSignatureValue = GetSignatureValue(u_nodelist(0).OuterXml)
            End If
            u_nodelist = Nothing
            u_nodelist = xmlDoc.GetElementsByTagName("SignatureValue")

            If Not u_nodelist Is Nothing Then u_nodelist(0).InnerText = strSignatureValue
            xmlDoc.Save(u_strEnveXMLPath)

            ' Recorded for this volume's media envelope; the path is made relative to
            ' u_strVolumePath there.
            arrElecEnve.Add(u_strEnveXMLPath)

            Log.AddLog("完成文號「" & strDocNO & "」對應的「電子檔案封裝檔」")

            ' The metadata file is deleted only after a successful envelope, so failed rows keep
            ' theirs for another attempt.
            If File.Exists(strMetaFile) Then
                File.Delete(strMetaFile)
            End If
            CorrectDocAmount += 1

            Dim docKey As New EnumModule.DocInfo

            docKey.年度號 = u_strYear
            docKey.分類號 = u_strCaseType
            docKey.案次號 = u_strCaseNo
            ' Contains relies on DocInfo's equality, keeping one entry per 年度號/分類號/案次號 for the
            ' summary count.
            If Not CaseInfoAL.Contains(docKey) Then
                CaseInfoAL.Add(docKey)
            End If

        Catch ex As Exception
            ' Wraps the failure as a new Exception of source plus message, which ExeEnvelop
            ' catches, ending the whole run.
            Throw New Exception(ex.Source & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Summarises the run from CaseInfoAL and CorrectDocAmount, both filled only by successful
    ''' CreateElecEnve calls.
    ''' </summary>
    Public Function GetResultInfo() As String
        Dim xndAtt7Case As DataTable
        xndAtt7Case = m_DataSet.Tables("附件七_案件")
        Dim resultText As String = ""
        resultText &= "正確封裝的詮釋資料共，案卷：" & CaseInfoAL.Count & "筆，案件：" & CorrectDocAmount & "筆" & vbCrLf
        Return resultText
    End Function
    ''' <summary>
    ''' Closes a volume. It writes MEDIA_ENVE.XML referencing every document envelope in the volume
    ''' plus a fresh MetaData.XML, then signs it. It then clears the per-volume tables, so it must
    ''' run before the next volume's documents are registered.
    ''' </summary>
    Private Sub CreateMediaEnve(ByVal argVolumePath As String, ByVal tDESkey As TripleDESCryptoServiceProvider, ByVal cert As X509Certificate2)
        Dim u_Util As Util = New Util
        Try
            ' A volume with no document envelopes gets no media envelope, e.g. when the very first
            ' document already exceeds the size limit and forces a roll-over.
            If arrElecEnve.Count = 0 Then
                Log.AddLog("第" & u_nVolumeCnt.ToString & "個Volume內未有任何「電子檔案封裝檔」，故不產生對應的「附件五媒體封裝檔」。")
                Exit Sub
            End If
            Log.AddLog("開始產生第" & u_nVolumeCnt.ToString & "個Volume對應的「附件五媒體封裝檔」")
            '=================================================================================================
            'create xml
            Dim u_strMediaFile As String = argVolumePath & "\MEDIA_ENVE.XML"
            ' One media envelope per volume folder, at a fixed name; CreateTransferEnve reads the
            ' folder name back as the media number.
            Dim xw As New XmlTextWriter(u_strMediaFile, System.Text.Encoding.GetEncoding("UTF-8"))
            xw.Formatting = Formatting.Indented
            xw.Indentation = 4
            xw.WriteStartDocument()
            xw.WriteDocType("媒體封裝檔", Nothing, "104_ermedia_utf8.dtd", Nothing)
            xw.WriteStartElement("媒體封裝檔")
            '依檔案屬性判斷是否要做加密處理
            Dim isEncryption As Boolean = tDESkey IsNot Nothing And cert IsNot Nothing
            ' Writes the key envelope: the Triple-DES key encrypted with the receiver
            ' certificate's RSA public key using PKCS#1 v1.5 padding (the False argument), plus
            ' the certificate so the receiver can pick the matching private key.
            If isEncryption Then
                Dim strCert As String = Convert.ToBase64String(cert.RawData)
                xw.WriteStartElement("受移轉機關金鑰信封")
                xw.WriteStartElement("EncryptionMethod")
                xw.WriteAttributeString("Algorithm", "http://www.w3.org/2001/04/xmlenc#tripledes-cbc")
                xw.WriteEndElement()

                xw.WriteStartElement("EncryptedKey")
                xw.WriteStartElement("EncryptionMethod")
                xw.WriteAttributeString("Algorithm", "http://www.w3.org/2001/04/xmlenc#rsa-1_5")
                xw.WriteEndElement()
                xw.WriteStartElement("KeyInfo")
                xw.WriteStartElement("X509Data")
                xw.WriteStartElement("X509Certificate")
                xw.WriteString(strCert)
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteStartElement("CipherData")
                xw.WriteStartElement("CipherValue")
                ' Casting the public key to RSACryptoServiceProvider assumes an RSA certificate.
                Dim DesKeyBytes As Byte() = DirectCast(cert.PublicKey.Key, RSACryptoServiceProvider).Encrypt(tDESkey.Key(), False)
                Dim DesKeyBytesTemp(DesKeyBytes.Length - 1) As Byte
                Array.Copy(DesKeyBytes, DesKeyBytesTemp, DesKeyBytes.Length)
                xw.WriteString(Convert.ToBase64String(DesKeyBytesTemp))
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteEndElement()
                xw.WriteEndElement()
            End If

            ' MetaData.XML must exist before its digest is computed below.
            CreateMetaFile99(metaDict, argVolumePath)

            xw.WriteStartElement("Signature")
            xw.WriteStartElement("SignedInfo")
            xw.WriteStartElement("CanonicalizationMethod")
            xw.WriteAttributeString("Algorithm", C_Algorithm)
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", S_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", S_256_Algorithm)
            End If
            xw.WriteEndElement()
            ' Each digest is taken before CreateEncryptionFile rewrites the file in place, so
            ' references describe the plaintext envelopes.
            For i As Integer = 0 To arrElecEnve.Count - 1
                Dim u_strFilePath As String = arrElecEnve(i).ToString
                ' Turns an absolute envelope path into a path relative to the volume root, e.g.
                ' "ORG\Y=T=N\Y=T=N=V=M\DOCO.XML".
                Dim u_strRelativePath As String = u_strFilePath.Replace(u_strVolumePath & "\", "")
                xw.WriteStartElement("Reference")
                xw.WriteAttributeString("URI", u_strRelativePath)

                xw.WriteStartElement("DigestMethod")
                If isSha1 Then
                    xw.WriteAttributeString("Algorithm", D_Algorithm)
                Else
                    xw.WriteAttributeString("Algorithm", D_256_Algorithm)
                End If

                xw.WriteEndElement()
                xw.WriteStartElement("DigestValue")
                If isSha1 Then
                    xw.WriteString(u_Util.GetFileHash(u_strFilePath, D_Algorithm))
                Else
                    xw.WriteString(u_Util.GetFileHash(u_strFilePath, D_256_Algorithm))
                End If

                xw.WriteEndElement()
                xw.WriteEndElement()
                ' Encrypts the envelope after hashing; with encryption on, every document envelope
                ' and MetaData.XML end up encrypted, but MEDIA_ENVE.XML itself stays readable.
                If isEncryption Then
                    CreateEncryptionFile(u_strFilePath)
                End If
            Next
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "MetaData.XML")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If
            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            If isSha1 Then
                xw.WriteString(u_Util.GetFileHash(argVolumePath & "\MetaData.XML", D_Algorithm))
            Else
                xw.WriteString(u_Util.GetFileHash(argVolumePath & "\MetaData.XML", D_256_Algorithm))
            End If
            xw.WriteEndElement()
            xw.WriteEndElement()
            ' The media envelope has no #Wrap reference; only MetaData.XML, the document envelopes
            ' and the signing time are covered.
            If isEncryption Then
                CreateEncryptionFile(argVolumePath & "\MetaData.XML")
            End If
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "#SignTime")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If
            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteStartElement("KeyInfo")
            xw.WriteStartElement("X509Data")
            xw.WriteStartElement("X509Certificate")
            xw.WriteString(GetX509Certificate())

            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteStartElement("加簽時間")
            xw.WriteAttributeString("Id", "SignTime")
            xw.WriteString((DateTime.Now.Year - 1911).ToString("000") & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & DateTime.Now.Hour.ToString("00") & DateTime.Now.Minute.ToString("00"))
            xw.WriteEndElement()

            xw.WriteEndElement()
            xw.Flush()
            xw.Close()

            '處理Reference與SignedInfo
            Dim xndlist As XmlNodeList = Nothing
            ' Reloads the written file to fill the #SignTime digest and then sign SignedInfo, in
            ' that order.
            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(u_strMediaFile)

            Dim strSignTimeHash As String = ""
            ' IIf returns Object, which is converted back to the algorithm string for GetStrHash.
            If Not xmlDoc.DocumentElement.SelectSingleNode("//加簽時間") Is Nothing Then
                Dim strXML As String = u_Util.GetCanonicalXML(xmlDoc.DocumentElement.SelectSingleNode("//加簽時間").OuterXml)
                strSignTimeHash = u_Util.GetStrHash(strXML, IIf(isSha1, D_Algorithm, D_256_Algorithm))
            End If

            xndlist = xmlDoc.GetElementsByTagName("Reference")
            If Not xndlist Is Nothing Then
                For i As Integer = 0 To xndlist.Count - 1

                    If Not xndlist(i).Attributes("URI") Is Nothing Then
                        If xndlist(i).Attributes("URI").Value.ToString.ToUpper = "#SIGNTIME" Then
                            Dim el As XmlElement = xndlist(i)
                            For j As Integer = 0 To el.ChildNodes.Count - 1
                                Dim xnd As XmlNode = el.ChildNodes(j)
                                If xnd.Name.ToUpper = "DIGESTVALUE" Then
                                    xnd.InnerText = strSignTimeHash
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            Dim strSignatureValue As String = ""
            xndlist = xmlDoc.GetElementsByTagName("SignedInfo")
            If Not xndlist Is Nothing Then
                ' The signature covers the completed SignedInfo, including the digests of the
                ' envelopes and MetaData.XML.
                strSignatureValue = GetSignatureValue(xndlist(0).OuterXml)
            End If
            xndlist = xmlDoc.GetElementsByTagName("SignatureValue")

            If Not xndlist Is Nothing Then xndlist(0).InnerText = strSignatureValue
            xmlDoc.Save(u_strMediaFile)

            ' Added only after the file is saved, so CreateTransferEnve hashes the final signed
            ' version.
            arrMediaEnve.Add(u_strMediaFile)


            ' Clearing here lets the next volume start empty; the roll-over in CreateElecEnve
            ' depends on this before adding the next document.
            arrElecEnve.Clear()
            metaDict.Clear()
            mediaFileList.Clear()

            Log.AddLog("完成產生第" & u_nVolumeCnt.ToString & "個Volume對應的「附件五媒體封裝檔」")

        Catch ex As Exception
            ' Only the message survives the rethrow; the caller adds its own wrapping.
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Encrypts a file in place with the shared _tDESkey: it writes the ciphertext to a sibling
    ''' named with "1.XML" and then swaps it over the original, so ExeEnvelop must have set the key
    ''' first.
    ''' </summary>
    Private Sub CreateEncryptionFile(ByVal argPath As String)
        Dim fi As FileInfo = New FileInfo(argPath)
        Dim readBuffer As Byte() = New Byte(999) {}
        Dim m_infile As New FileStream(fi.FullName, FileMode.Open)
        ' String.Replace is case-sensitive and replaces every ".XML" in the full path, so
        ' "DOCO.XML" becomes "DOCO1.XML".
        Dim m_outFile As New FileStream(argPath.Replace(".XML", "1.XML"), FileMode.Create)
        ' The encryptor runs while reading, in 1000-byte chunks; the last, padded block is
        ' produced when the source reaches its end.
        Dim m_outcs As New CryptoStream(m_infile, _tDESkey.CreateEncryptor(), CryptoStreamMode.Read)
        Dim bytesRead As Integer

        Try
            Do
                bytesRead = m_outcs.Read(readBuffer, 0, 1000)
                If bytesRead > 0 Then
                    m_outFile.Write(readBuffer, 0, bytesRead)
                End If
            Loop While bytesRead > 0
        Catch ex As Exception
            Throw
        Finally
            m_outcs.Close()
            m_infile.Close()
            m_outFile.Close()
        End Try

        ' File.Replace with a Nothing backup moves the encrypted file onto the original name and
        ' keeps no copy of the plaintext.
        If File.Exists(argPath.Replace(".XML", "1.XML")) Then
            File.Replace(argPath.Replace(".XML", "1.XML"), argPath, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Writes the run-level transfer envelope. It references every media envelope by digest and
    ''' lists the media numbers in a signed Object. It runs once after all volumes are closed and
    ''' empties arrMediaEnve at the end.
    ''' </summary>
    Private Sub CreateTransferEnve(ByVal argRootPath As String)
        Dim u_Util As Util = New Util
        Try
            ' No media envelope means no volume had any document, so no transfer file is written.
            If arrMediaEnve.Count = 0 Then
                Log.AddLog("未產生任何「媒體封裝檔」，故不產生執行封裝的「附件六移轉封裝檔」。")
                Exit Sub
            End If
            Log.AddLog("開始產生本次執行封裝的「附件六移轉封裝檔」")
            '=================================================================================================
            Dim u_strTransFile As String = argRootPath & "\" & u_strSysDate & "001\TRANSFER_ENVE.XML"
            ' Always placed in the first volume's folder (date prefix plus "001") inside the run
            ' folder.
            Dim xw As New XmlTextWriter(u_strTransFile, System.Text.Encoding.GetEncoding("UTF-8"))
            xw.Formatting = Formatting.Indented
            xw.Indentation = 4
            xw.WriteStartDocument()
            xw.WriteDocType("移轉封裝檔", Nothing, "104_ertransfer_utf8.dtd", Nothing)
            xw.WriteStartElement("移轉封裝檔")

            xw.WriteStartElement("Signature")
            xw.WriteStartElement("SignedInfo")
            xw.WriteStartElement("CanonicalizationMethod")
            xw.WriteAttributeString("Algorithm", C_Algorithm)
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", S_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", S_256_Algorithm)
            End If
            xw.WriteEndElement()
            For i As Integer = 0 To arrMediaEnve.Count - 1
                Dim u_strFilePath As String = arrMediaEnve(i).ToString
                Dim u_strFile As FileInfo = New FileInfo(u_strFilePath)
                ' URIs are relative to the transfer file's folder, e.g.
                ' "..\<prefix>002\MEDIA_ENVE.XML" for the second volume.
                Dim u_strRelativePath As String = ".." & "\" & u_strFile.Directory.Name & "\" & u_strFile.Name

                xw.WriteStartElement("Reference")
                xw.WriteAttributeString("URI", u_strRelativePath)

                xw.WriteStartElement("DigestMethod")
                If isSha1 Then
                    xw.WriteAttributeString("Algorithm", D_Algorithm)
                Else
                    xw.WriteAttributeString("Algorithm", D_256_Algorithm)
                End If

                xw.WriteEndElement()
                xw.WriteStartElement("DigestValue")
                If isSha1 Then
                    xw.WriteString(u_Util.GetFileHash(u_strFilePath, D_Algorithm))
                Else
                    xw.WriteString(u_Util.GetFileHash(u_strFilePath, D_256_Algorithm))
                End If

                xw.WriteEndElement()
                xw.WriteEndElement()
            Next
            ' Placeholder for the Object below; its digest can only be computed after reload.
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "#MediaObjId")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If
            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteStartElement("Reference")
            xw.WriteAttributeString("URI", "#SignTime")
            xw.WriteStartElement("DigestMethod")
            If isSha1 Then
                xw.WriteAttributeString("Algorithm", D_Algorithm)
            Else
                xw.WriteAttributeString("Algorithm", D_256_Algorithm)
            End If

            xw.WriteEndElement()
            xw.WriteStartElement("DigestValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteEndElement()
            xw.WriteStartElement("SignatureValue")
            xw.WriteString("")
            xw.WriteEndElement()
            xw.WriteStartElement("KeyInfo")
            xw.WriteStartElement("X509Data")
            xw.WriteStartElement("X509Certificate")
            xw.WriteString(GetX509Certificate())

            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteEndElement()

            ' The Object is written inside Signature, after KeyInfo, so it travels with the
            ' signature and is covered through the #MediaObjId reference.
            xw.WriteStartElement("Object")
            xw.WriteAttributeString("Id", "MediaObjId")
            xw.WriteStartElement("電子媒體編號清單")

            For i As Integer = 0 To arrMediaEnve.Count - 1
                ' The media number is the name of the folder holding MEDIA_ENVE.XML, the
                ' second-to-last path segment, i.e. the volume folder name.
                Dim u_strSplit() As String = arrMediaEnve(i).ToString.Split("\")
                Dim u_strMedNo As String = u_strSplit(u_strSplit.Length - 2)
                xw.WriteStartElement("電子媒體編號")
                xw.WriteString(u_strMedNo)
                xw.WriteEndElement()
            Next
            xw.WriteEndElement()
            xw.WriteEndElement()

            xw.WriteEndElement()

            xw.WriteStartElement("加簽時間")
            xw.WriteAttributeString("Id", "SignTime")
            xw.WriteString((DateTime.Now.Year - 1911).ToString("000") & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & DateTime.Now.Hour.ToString("00") & DateTime.Now.Minute.ToString("00"))
            xw.WriteEndElement()

            xw.WriteEndElement()
            xw.Flush()
            xw.Close()

            '處理Reference與SignedInfo
            Dim xndlist As XmlNodeList = Nothing
            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            ' Reload, then fill both digests, then sign; the signature would not cover final
            ' digests if signing came first.
            xmlDoc.Load(u_strTransFile)

            Dim strSignTimeHash As String = ""
            If Not xmlDoc.DocumentElement.SelectSingleNode("//加簽時間") Is Nothing Then
                Dim strXML As String = u_Util.GetCanonicalXML(xmlDoc.DocumentElement.SelectSingleNode("//加簽時間").OuterXml)
                strSignTimeHash = u_Util.GetStrHash(strXML, IIf(isSha1, D_Algorithm, D_256_Algorithm))
            End If

            Dim strObjectHash As String = ""
            ' Hashes the canonical form of the Object element whose Id matches "MediaObjId"
            ' regardless of case.
            xndlist = xmlDoc.GetElementsByTagName("Object")
            If Not xndlist Is Nothing Then
                For i As Integer = 0 To xndlist.Count - 1
                    If Not xndlist(i).Attributes("Id") Is Nothing Then
                        If xndlist(i).Attributes("Id").Value.ToString.ToUpper = "MEDIAOBJID" Then
                            Dim strObject As String = u_Util.GetCanonicalXML(xndlist(i).OuterXml)
                            strObjectHash = u_Util.GetStrHash(strObject, IIf(isSha1, D_Algorithm, D_256_Algorithm))
                        End If

                    End If
                Next
            End If

            xndlist = xmlDoc.GetElementsByTagName("Reference")
            If Not xndlist Is Nothing Then
                For i As Integer = 0 To xndlist.Count - 1

                    If Not xndlist(i).Attributes("URI") Is Nothing Then
                        If xndlist(i).Attributes("URI").Value.ToString.ToUpper = "#MEDIAOBJID" Then
                            Dim el As XmlElement = xndlist(i)
                            For j As Integer = 0 To el.ChildNodes.Count - 1
                                Dim xnd As XmlNode = el.ChildNodes(j)
                                If xnd.Name.ToUpper = "DIGESTVALUE" Then
                                    xnd.InnerText = strObjectHash
                                End If
                            Next
                        End If
                        If xndlist(i).Attributes("URI").Value.ToString.ToUpper = "#SIGNTIME" Then
                            Dim el As XmlElement = xndlist(i)
                            For j As Integer = 0 To el.ChildNodes.Count - 1
                                Dim xnd As XmlNode = el.ChildNodes(j)
                                If xnd.Name.ToUpper = "DIGESTVALUE" Then
                                    xnd.InnerText = strSignTimeHash
                                End If
                            Next
                        End If
                    End If
                Next
            End If
            Dim strSignatureValue As String = ""
            xndlist = xmlDoc.GetElementsByTagName("SignedInfo")
            If Not xndlist Is Nothing Then
                strSignatureValue = GetSignatureValue(xndlist(0).OuterXml)
            End If
            xndlist = xmlDoc.GetElementsByTagName("SignatureValue")

            If Not xndlist Is Nothing Then xndlist(0).InnerText = strSignatureValue
            xmlDoc.Save(u_strTransFile)
            ' Cleared so a later call on the same instance starts without this run's media
            ' envelopes.
            arrMediaEnve.Clear()
            Log.AddLog("完成產生本次執行封裝的「附件六移轉封裝檔」")

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds MetaData.XML for one volume: each stored 案卷 node is imported into a ROWSET with
    ''' 計量單位 set to 卷, and a 案件清單 is appended that lists the volume's document envelopes for that
    ''' 案卷.
    ''' </summary>
    Private Sub CreateMetaFile99(ByVal metaTable As Hashtable, ByVal metaFilePath As String)
        Dim strMetaXml As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf
        strMetaXml &= "<!DOCTYPE ROWSET SYSTEM ""104_ermeta_utf8.dtd"">" & vbCrLf
        strMetaXml &= "<ROWSET></ROWSET>" & vbCrLf
        Dim Volume_Nodes As XmlNode
        Dim xndCase As XmlNode
        Dim u_xmlDoc As XmlDocument = New XmlDocument
        u_xmlDoc.XmlResolver = Nothing
        u_xmlDoc.LoadXml(strMetaXml)
        ' Hashtable keys come back in no guaranteed order, so the order of 案卷 entries need not
        ' follow the order documents were processed.
        Dim enumerator As System.Collections.IEnumerator = metaTable.Keys.GetEnumerator()
        Dim u_strYear, u_strCaseType, u_strCaseNo As String
        Dim tmpList As ArrayList
        While enumerator.MoveNext()
            ' Nodes belong to other documents loaded in CreateElecEnve, so ImportNode with deep
            ' copy is needed before appending here.
            xndCase = DirectCast(metaTable(enumerator.Current), XmlNode)
            Volume_Nodes = u_xmlDoc.ImportNode(xndCase, True)

            ' A 案卷 node without 計量單位 makes SelectSingleNode return Nothing; the resulting
            ' exception is ignored and the node is kept as is.
            Try
                Volume_Nodes.SelectSingleNode("計量單位").InnerText = "卷"
            Catch ex As Exception

            End Try

            u_xmlDoc.DocumentElement.AppendChild(Volume_Nodes)

            ' The lookup key is rebuilt from the 案卷 node's own numbering children, so a list is
            ' found only when they equal the 案件 values that built the key in CreateElecEnve.
            u_strYear = GetSingleNodeValue(xndCase, "./年度號")
            u_strCaseType = GetSingleNodeValue(xndCase, "./分類號")
            u_strCaseNo = GetSingleNodeValue(xndCase, "./案次號")
            ' A missing key leaves tmpList as Nothing, and the loop below then raises an exception
            ' that aborts the volume.
            tmpList = DirectCast(mediaFileList(u_strYear & "=" & u_strCaseType & "=" & u_strCaseNo), ArrayList)

            Dim xndCaseInfoList As XmlElement
            ' Added to the imported copy, not the source node, so metaDict entries are left
            ' unchanged.
            xndCaseInfoList = u_xmlDoc.CreateElement("案件清單")
            Volume_Nodes.AppendChild(xndCaseInfoList)
            For j As Integer = 0 To tmpList.Count - 1
                Dim af As ArchiveFileInfo
                af = DirectCast(tmpList(j), ArchiveFileInfo)
                Dim xndCaseInfo As XmlElement
                xndCaseInfo = u_xmlDoc.CreateElement("案件資訊")
                xndCaseInfoList.AppendChild(xndCaseInfo)

                Dim xndYear As XmlElement
                xndYear = u_xmlDoc.CreateElement("年度號")
                xndYear.AppendChild(u_xmlDoc.CreateTextNode(af.年度號))
                xndCaseInfo.AppendChild(xndYear)

                Dim xndType As XmlElement
                xndType = u_xmlDoc.CreateElement("分類號")
                xndType.AppendChild(u_xmlDoc.CreateTextNode(af.分類號))
                xndCaseInfo.AppendChild(xndType)

                Dim xndNo As XmlElement
                xndNo = u_xmlDoc.CreateElement("案次號")
                xndNo.AppendChild(u_xmlDoc.CreateTextNode(af.案次號))
                xndCaseInfo.AppendChild(xndNo)

                Dim xndVolMo As XmlElement
                xndVolMo = u_xmlDoc.CreateElement("卷次號")
                xndVolMo.AppendChild(u_xmlDoc.CreateTextNode(af.卷次號))
                xndCaseInfo.AppendChild(xndVolMo)

                Dim xndVolNo As XmlElement
                xndVolNo = u_xmlDoc.CreateElement("目次號")
                xndVolNo.AppendChild(u_xmlDoc.CreateTextNode(af.目次號))
                xndCaseInfo.AppendChild(xndVolNo)

                Dim xndFilePath As XmlElement
                xndFilePath = u_xmlDoc.CreateElement("檔案路徑")
                xndFilePath.AppendChild(u_xmlDoc.CreateTextNode(af.檔案路徑))
                xndCaseInfo.AppendChild(xndFilePath)

                Dim xndFileName As XmlElement
                xndFileName = u_xmlDoc.CreateElement("電子檔案名稱")
                xndFileName.AppendChild(u_xmlDoc.CreateTextNode(af.電子檔案名稱))
                xndCaseInfo.AppendChild(xndFileName)
            Next
        End While
        ' Saved into the volume root, where CreateMediaEnve hashes it as "MetaData.XML".
        u_xmlDoc.Save(metaFilePath & "\MetaData.XML")
    End Sub
    ''' <summary>
    ''' Writes the two directory summary files: one with the first matching 案卷 row per distinct case
    ''' key, one with every matching 案件 row. Keys come from source rows with a digital-file folder;
    ''' failures are logged and not rethrown.
    ''' </summary>
    Private Sub CreateAtt7XMLFile(ByVal argRootPath As String)
        Dim dttSource As DataTable
        dttSource = m_DataSet.Tables("附件四檢核完成")

        Dim xndAtt7Case As DataColumnCollection
        xndAtt7Case = m_DataSet.Tables("附件七_案卷").Columns
        Dim xndAtt7Doc As DataColumnCollection
        xndAtt7Doc = m_DataSet.Tables("附件七_案件").Columns

        Dim strXml As String = ""

        Dim arrList As New ArrayList

        Dim docKey As EnumModule.DocInfo
        Dim xmlUtil As XMLFileProcess
        xmlUtil = New XMLFileProcess

        Try
            Log.AddLog("開始產生「附件七檔案目錄彙送檔」")
            dttSource.DefaultView.RowFilter = "DigitFileFlderPath <>'' "
            For i As Integer = 0 To dttSource.DefaultView.Count - 1
                docKey = New EnumModule.DocInfo
                docKey.年度號 = dttSource.DefaultView(i)("年度號")
                docKey.分類號 = dttSource.DefaultView(i)("分類號")
                docKey.案次號 = dttSource.DefaultView(i)("案次號")
                ' Contains relies on DocInfo equality, so each case key is emitted once even when
                ' several documents share it.
                If Not arrList.Contains(docKey) Then
                    arrList.Add(docKey)
                End If
            Next
            strXml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf
            strXml &= "<!DOCTYPE ROWSET SYSTEM ""附件七.DTD""[<!ENTITY  % 基本標籤  SYSTEM ""94_檔案基本標籤.ent"" ><!ENTITY  % 交換用標籤  SYSTEM ""94_檔案交換用標籤.ent"" >]>" & vbCrLf


            strXml &= "<ROWSET>" & vbCrLf


            For i As Integer = 0 To arrList.Count - 1
                docKey = CType(arrList.Item(i), EnumModule.DocInfo)
                ' Filter values are inserted between single quotes; the same filter is rebuilt for
                ' each key.
                m_DataSet.Tables("附件七_案卷").DefaultView.RowFilter = _
                    "年度號='" & docKey.年度號 & _
                    "' and 分類號='" & docKey.分類號 & _
                    "'  and 案次號='" & docKey.案次號 & "'"
                ' Only the first matching 案卷 row is written for each key.
                If m_DataSet.Tables("附件七_案卷").DefaultView.Count > 0 Then
                    strXml &= xmlUtil.GenrateAtt7XML(m_DataSet.Tables("附件七_案卷").DefaultView(0), xndAtt7Case, "案卷")
                End If
            Next

            strXml &= "</ROWSET>" & vbCrLf
            ' Named from the source organisation code, a second GetSysDateTime format and
            ' "01_Folder.XML".
            xmlUtil.SaveToXML(strXml, argRootPath & "\" & m_SourceOrgno & PublicFunctions.GetSysDateTime(0, 1) & "01_Folder.XML")
            strXml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf
            strXml &= "<!DOCTYPE ROWSET SYSTEM ""附件七.DTD""[<!ENTITY  % 基本標籤  SYSTEM ""94_檔案基本標籤.ent"" ><!ENTITY  % 交換用標籤  SYSTEM ""94_檔案交換用標籤.ent"" >]>" & vbCrLf


            strXml &= "<ROWSET>" & vbCrLf

            For i As Integer = 0 To arrList.Count - 1
                docKey = CType(arrList.Item(i), EnumModule.DocInfo)
                m_DataSet.Tables("附件七_案件").DefaultView.RowFilter = _
                    "年度號='" & docKey.年度號 & _
                    "' and 分類號='" & docKey.分類號 & _
                    "'  and 案次號='" & docKey.案次號 & "'"
                ' Unlike the 案卷 file, every matching 案件 row is written.
                For j As Integer = 0 To m_DataSet.Tables("附件七_案件").DefaultView.Count - 1
                    strXml &= xmlUtil.GenrateAtt7XML(m_DataSet.Tables("附件七_案件").DefaultView(j), xndAtt7Doc, "案件")
                Next

            Next
            strXml &= "</ROWSET>" & vbCrLf
            xmlUtil.SaveToXML(strXml, argRootPath & "\" & m_SourceOrgno & PublicFunctions.GetSysDateTime(0, 1) & "01_File.XML")
            Log.AddLog("完成產生「附件七檔案目錄彙送檔」")
        Catch ex As Exception
            ' Logging only: a failure here leaves the run's other output in place.
            Log.AddLog("產生附件七的檔案目錄彙送檔發生錯誤：" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the inner text of the first node matched by the XPath, or an empty string when the
    ''' node is missing or argNode is Nothing, since the exception is swallowed.
    ''' </summary>
    Private Function GetSingleNodeValue(ByVal argNode As XmlNode, ByVal argFld As String) As String
        Dim returnValue As String = ""
        Try
            If Not argNode.SelectSingleNode(argFld) Is Nothing Then
                returnValue = argNode.SelectSingleNode(argFld).InnerText.ToString
            End If
        Catch ex As Exception
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Returns Base64 certificate data for KeyInfo. Without software certificates it returns the
    ''' card certificate text; otherwise it takes the first certificate in the current user's
    ''' personal store whose subject matches a fixed name, falling back to the card text when none
    ''' match.
    ''' </summary>
    Private Function GetX509Certificate() As String
        If AppSettings.useSoftwareCert = False Then
            Return u_strCardCert
        End If
        ' StoreName.My without a location opens the current user's personal store.
        Dim store As X509Store = New X509Store(StoreName.My)
        store.Open(OpenFlags.ReadOnly)
        If store.Certificates.Find(X509FindType.FindBySubjectName, "gtestca.nat.gov.tw", False).Count = 0 Then
            store.Close()
            Return u_strCardCert
        End If
        Dim x509 As X509Certificate2 = store.Certificates.Find(X509FindType.FindBySubjectName, "gtestca.nat.gov.tw", False)(0)
        Dim x509Cert As String = Convert.ToBase64String(x509.RawData)
        store.Close()
        Return x509Cert
    End Function
    ''' <summary>
    ''' Signs the canonical UTF-8 form of a SignedInfo element and returns the Base64 signature. The
    ''' private key comes from the personal store certificate whose thumbprint matches
    ''' u_strCardCert, searched in the current-user store first and then the machine store. RSA
    ''' PKCS#1 v1.5 is used, with SHA-1 or SHA-256 chosen by isSha1, which must agree with the
    ''' SignatureMethod URI written earlier.
    ''' </summary>
    Private Function GetSignatureValue(ByVal argSignedInfo As String) As String
        Try
            Dim u_Util As Util = New Util
            ' Canonicalising the same way as the digest code means a verifier that canonicalises
            ' SignedInfo gets the same bytes.
            Dim strXML As String = u_Util.GetCanonicalXML(argSignedInfo)
            Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(strXML)

            If String.IsNullOrEmpty(u_strCardCert) Then
                Throw New Exception("尚未設定 u_strCardCert，請先執行測試簽章挑選憑證。")
            End If

            ' Decode base64 certificate -> X509Certificate2
            Dim certBytes As Byte() = Convert.FromBase64String(u_strCardCert)
            ' Only used to compute the thumbprint; the private key must come from a store
            ' certificate.
            Dim certFromBase64 As New X509Certificate2(certBytes)

            ' Compute thumbprint string (upper, no spaces)
            Dim thumb As String = If(certFromBase64.Thumbprint, String.Empty)
            ' Thumbprints are compared as hex without spaces in upper case, the form used for
            ' FindByThumbprint.
            thumb = thumb.Replace(" ", "").ToUpperInvariant()

            If String.IsNullOrEmpty(thumb) Then
                Throw New Exception("無法從 u_strCardCert 解析憑證指紋（Thumbprint）。")
            End If

            Dim foundCert As X509Certificate2 = Nothing

            ' 1) CurrentUser\My
            Using storeCu As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                ' OpenExistingOnly raises an exception if the store does not exist instead of
                ' creating it.
                storeCu.Open(OpenFlags.OpenExistingOnly)
                Dim found = storeCu.Certificates.Find(X509FindType.FindByThumbprint, thumb, False)
                If found IsNot Nothing AndAlso found.Count > 0 Then
                    foundCert = found(0)
                End If
            End Using

            ' 2) LocalMachine\My (if not found in CurrentUser)
            If foundCert Is Nothing Then
                Using storeLm As New X509Store(StoreName.My, StoreLocation.LocalMachine)
                    storeLm.Open(OpenFlags.OpenExistingOnly)
                    Dim found = storeLm.Certificates.Find(X509FindType.FindByThumbprint, thumb, False)
                    If found IsNot Nothing AndAlso found.Count > 0 Then
                        foundCert = found(0)
                    End If
                End Using
            End If

            If foundCert Is Nothing Then
                Throw New Exception("找不到與 u_strCardCert 相同指紋的憑證。請確認卡片仍插入且憑證仍在個人憑證存放區。")
            End If

            ' Ensure private key is accessible
            If Not foundCert.HasPrivateKey Then
                ' A certificate found without a private key cannot sign, so this fails early with
                ' a specific message.
                Throw New Exception("找到的憑證沒有私鑰，無法簽章。請確認卡片/驅動程式與憑證安裝是否正確。")
            End If

            ' Preferred approach: use RSACertificateExtensions.GetRSAPrivateKey (works for CNG keys too).
            ' If not available, fall back to existing RSACryptoServiceProvider approach.
            Dim signature As Byte() = Nothing

            ' GetRSAPrivateKey failures are caught so the older PrivateKey route below still gets
            ' a chance.
            Dim rsaKey As RSA = Nothing
            Try
                rsaKey = foundCert.GetRSAPrivateKey()
            Catch
                rsaKey = Nothing
            End Try

            ' When SignData fails, the key is disposed and signature stays Nothing, which sends
            ' control to the fallback below.
            If rsaKey IsNot Nothing Then
                Try
                    signature = rsaKey.SignData(byt, If(isSha1, HashAlgorithmName.SHA1, HashAlgorithmName.SHA256), RSASignaturePadding.Pkcs1)
                Catch
                    rsaKey.Dispose()
                    rsaKey = Nothing
                End Try
            End If

            If signature Is Nothing Then
                ' Fallback path for old RSACryptoServiceProvider-based keys (preserve previous behavior)
                Dim rsaCsp = TryCast(foundCert.PrivateKey, RSACryptoServiceProvider)
                ' The fallback tries the CSP key first; a CNG key is retried through
                ' GetRSAPrivateKey, and any other key type ends with an exception.
                If rsaCsp Is Nothing Then
                    ' If found cert uses CNG key, attempt generic approach
                    If TypeOf foundCert.PrivateKey Is RSACng Then
                        Using rsaGen As RSA = foundCert.GetRSAPrivateKey()
                            If rsaGen Is Nothing Then
                                Throw New Exception("無法取得憑證的 RSA 私鑰。")
                            End If
                            signature = rsaGen.SignData(byt, If(isSha1, HashAlgorithmName.SHA1, HashAlgorithmName.SHA256), RSASignaturePadding.Pkcs1)
                        End Using
                    Else
                        Throw New Exception("無法取得憑證的 RSA 私鑰。")
                    End If
                Else
                    ' Keeps the CSP from persisting the key container after this object is
                    ' released; signing still uses the hardware or store key.
                    rsaCsp.PersistKeyInCsp = False
                    signature = rsaCsp.SignData(byt, If(isSha1, "SHA1", "SHA256"))
                End If
            End If

            Return Convert.ToBase64String(signature)
        Catch ex As System.Security.Cryptography.CryptographicException
            ' Maps a localised "specified algorithm" error to a message with setup hints; every
            ' other cryptographic error gets a generic prefix.
            If ex.Message IsNot Nothing AndAlso ex.Message.StartsWith("指定的演算法") Then
                Throw New Exception("指定的演算法無效，1：若作業為Windows XP，請確認是否有安裝 .NET Framework 3.5 SP1。2：請確認HiCOS卡片管理工具是否為最新版本。")
            End If
            Throw New Exception("簽章失敗：" & ex.Message)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ' Old_GetSignatureValue
    Private Function GetSignatureValue_old(ByVal argSignedInfo As String) As String
        ' Older signing path that always hashes with SHA-256 regardless of isSha1. With software
        ' certificates it signs with the first store certificate matching a fixed subject name,
        ' falling back to the smart-card CSP; otherwise it always uses the CSP.
        If AppSettings.useSoftwareCert Then
            Dim u_Util As Util = New Util
            Dim strXML As String = u_Util.GetCanonicalXML(argSignedInfo)
            Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(strXML)

            Dim store As X509Store = New X509Store(StoreName.My)
            store.Open(OpenFlags.ReadOnly)
            If store.Certificates.Find(X509FindType.FindBySubjectName, "gtestca.nat.gov.tw", False).Count = 0 Then
                ' Provider type 1 is the full RSA provider type, and KeyNumber 2 selects the
                ' signature key pair in the container.
                Dim cspParam As CspParameters = New CspParameters(1, "HiCOS PKI Smart Card Cryptographic Service Provider")
                cspParam.Flags = CspProviderFlags.UseDefaultKeyContainer
                ' The PIN is copied into a SecureString, because CspParameters.KeyPassword accepts
                ' only that type.
                cspParam.KeyNumber = 2
                Dim remPin As Security.SecureString = New Security.SecureString
                For Each c In u_strPinCode.ToCharArray
                    remPin.AppendChar(c)
                Next
                cspParam.KeyPassword = remPin

                Dim signdCard As RSACryptoServiceProvider = New RSACryptoServiceProvider(cspParam)
                ' The PIN supplied through strPinCode unlocks the card key here, without a prompt.
                Dim Sign As String = Convert.ToBase64String(signdCard.SignData(byt, "SHA256"))
                Return Sign
            End If
            Dim strSign As String = Convert.ToBase64String(DirectCast(store.Certificates.Find(X509FindType.FindBySubjectName, "gtestca.nat.gov.tw", False)(0).PrivateKey, RSACryptoServiceProvider).SignData(byt, "SHA256"))
            store.Close()
            Return strSign
        Else
            Dim u_Util As Util = New Util
            Dim strXML As String = u_Util.GetCanonicalXML(argSignedInfo)
            Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(strXML)
            Try
                Dim remPin As Security.SecureString = New Security.SecureString
                For Each c In u_strPinCode.ToCharArray
                    remPin.AppendChar(c)
                Next
                Dim p As CspParameters = New CspParameters(1, "HiCOS PKI Smart Card Cryptographic Service Provider")
                p.Flags = CspProviderFlags.UseDefaultKeyContainer
                p.KeyPassword = remPin
                p.KeyNumber = 2

                Dim store As X509Store = New X509Store(StoreName.My)
                store.Open(OpenFlags.ReadOnly)
                Dim crEum As X509Certificate2Enumerator = store.Certificates.GetEnumerator()
                ' Signs with the card's default key container; the store enumerator above plays no
                ' part in the result.
                Dim signCard As RSACryptoServiceProvider = New RSACryptoServiceProvider(p)
                Dim Sign As String = Convert.ToBase64String(signCard.SignData(byt, "SHA256"))
                Return Sign
            Catch ex As Exception
                ' Failures are shown in a message box and the function returns Nothing instead of
                ' throwing.
                MessageBox.Show(ex.Message)
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a time-stamp record locally with no network call. It stores the Base64 SHA-1 hash of
    ''' the UTF-8 string, a 12-digit serial from u_nTimeStampSN, and the current UTC time as
    ''' yyyyMMddHHmmss followed by "Z".
    ''' </summary>
    Private Function GetTSA(ByVal argSignature As String) As RET_TSA
        Dim retTSA As RET_TSA
        retTSA = New RET_TSA
        retTSA.m_bSuccess = False

        Dim strXML As String = argSignature
        Dim byt As Byte() = System.Text.Encoding.UTF8.GetBytes(strXML)

        ' The hash is always SHA-1, while the algorithm recorded below is D_Algorithm whatever
        ' isSha1 says.
        Dim bt As SHA1Managed = New SHA1Managed
        Dim bytHash As Byte() = bt.ComputeHash(byt)

        ' Serials are zero-padded, so the first call yields "000000000001"; the counter is per
        ' instance.
        Dim strSN As String = u_nTimeStampSN.ToString.PadLeft(12, "0")
        u_nTimeStampSN += 1
        Dim dt As DateTime = DateTime.Now.ToUniversalTime
        Dim u_strUtcTimeStamp As String = dt.Year.ToString & dt.Month.ToString.PadLeft(2, "0") & dt.Day.ToString.PadLeft(2, "0") & dt.Hour.ToString.PadLeft(2, "0") & dt.Minute.ToString.PadLeft(2, "0") & dt.Second.ToString.PadLeft(2, "0") & "Z"
        retTSA.m_bSuccess = True
        retTSA.m_strTSA = "stamp.timeservice.example"
        retTSA.m_strHashAlgorithm = D_Algorithm
        retTSA.m_strHashedMessage = Convert.ToBase64String(bytHash, 0, bytHash.Length)
        retTSA.m_strVersion = "1.0"
        retTSA.m_strSerialNumber = strSN
        retTSA.m_strGenTime = u_strUtcTimeStamp
        retTSA.m_strAccuracy = "0"

        Return retTSA

    End Function
    ''' <summary>
    ''' Nothing unless ExeEnvelop caught an exception.
    ''' </summary>
    Public Function GetErrorMsg() As String
        Return m_ErrorMsg
    End Function

    ''' <summary>
    ''' Assigns value to target through ByRef and returns it, so an assignment can appear inside an
    ''' expression.
    ''' </summary>
    Public Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function
End Class
