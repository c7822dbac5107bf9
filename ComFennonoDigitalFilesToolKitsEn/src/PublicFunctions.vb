Imports System.Collections.Specialized
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

#Region " Public Function "

''' <summary>
''' Shared helpers for number checking, timestamp strings, CSV export and character filtering; none
''' of them keeps state between calls.
''' </summary>
Public Module PublicFunctions
    ''' <summary>
    ''' 檢查是否為正整數
    ''' </summary>
    ''' <param name="argNumStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckNumber(ByVal argNumStr As String) As Boolean
        ' Starts as False so each early Exit Function reports failure; Nothing also compares equal
        ' to "" in Visual Basic and exits here.
        CheckNumber = False
        If argNumStr = "" Then Exit Function

        Try
            ' Int32.Parse accepts surrounding spaces and a sign, so " 12 " passes, while "0" or
            ' "-5" fail here and "1.5", "abc" or values above Int32.MaxValue throw and end as
            ' False through the Catch.
            If Int32.Parse(argNumStr) <= 0 Then Exit Function
        Catch
            Exit Function
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 獲取系統時間
    ''' </summary>
    ''' <param name="argFmt">0 年 -1911 1 西元</param>
    ''' <returns></returns>
    ''' <remarks>HHMMSS,null ，精確到秒</remarks>
    Public Function GetSysDateTime(ByVal argFmt As Integer, ByVal argTime As Integer) As String
        ' Reads the clock once so every part of the result comes from the same instant.
        Dim dt As DateTime = DateTime.Now
        Dim nYear As String = dt.Year.ToString

        ' argFmt 0 gives the Gregorian year minus 1911, left-padded to three digits; any other
        ' value keeps the four-digit year.
        If argFmt = 0 Then nYear = (dt.Year - 1911).ToString.PadLeft(3, "0"c)

        Dim sTime As String = ""
        ' argTime 1 appends HHmmss on a 24-hour clock, 2 also appends milliseconds, and any other
        ' value returns the date only.
        If argTime = 1 Then
            sTime = dt.Hour.ToString.PadLeft(2, "0"c) _
                  & dt.Minute.ToString.PadLeft(2, "0"c) _
                  & dt.Second.ToString.PadLeft(2, "0"c)
        ElseIf argTime = 2 Then
            ' Milliseconds are padded to two digits only, so 5 ms becomes "05" but 123 ms stays
            ' "123", and the result length varies by one.
            sTime = dt.Hour.ToString.PadLeft(2, "0"c) _
                  & dt.Minute.ToString.PadLeft(2, "0"c) _
                  & dt.Second.ToString.PadLeft(2, "0"c) _
                  & dt.Millisecond.ToString.PadLeft(2, "0"c)
        End If

        ' Result is year, two-digit month, two-digit day, then the optional time part, with no
        ' separators.
        Return nYear _
            & dt.Month.ToString.PadLeft(2, "0"c) _
            & dt.Day.ToString.PadLeft(2, "0"c) & sTime
    End Function

    ''' <summary>
    ''' 保存Data Table至CSV
    ''' </summary>
    ''' <param name="argFileName">檔案全名</param>
    ''' <param name="argDT">Data Table</param>
    ''' <param name="argCol">Data Table Column Collection</param>
    ''' <returns></returns>
    ''' <remarks>帶標題，‘號計算法防止科學計數(數字過大)</remarks>
    Public Function SaveFileToCSV(ByVal argFileName As String, ByVal argDT As DataTable, ByVal argCol As DataColumnCollection) As Boolean
        ' Any exception below returns False; rows already flushed stay in the file because the
        ' Using block still disposes the writer.
        SaveFileToCSV = False

        Try
            ' False as second argument overwrites an existing file; Encoding.Default is the
            ' system's ANSI code page, not UTF-8.
            Using sW As New StreamWriter(argFileName, False, System.Text.Encoding.Default)
                Dim sRow As String = ""
                For i As Integer = 0 To argCol.Count - 1
                    Dim sCol As String = argCol.Item(i).ColumnName
                    ' Header names of columns that reject DBNull are marked with "(*)".
                    If argCol.Item(i).AllowDBNull = False Then sCol = sCol & "(*)"
                    sRow &= sCol & ","
                Next
                ' TrimEnd drops the separator left after the last header.
                sW.WriteLine(sRow.TrimEnd(CChar(",")))

                'Output Data
                Dim oDRC As DataRowCollection = argDT.Rows
                Dim iCount As Integer = oDRC.Count
                sRow = "" : Dim sFile As String = ""
                For i As Integer = 0 To iCount - 1
                    ' Cells are read by position 0 to argCol.Count - 1, so argCol must describe
                    ' argDT's columns in the same order; a row with fewer columns throws and the
                    ' function returns False.
                    For j As Integer = 0 To argCol.Count - 1
                        ' Each cell is trimmed, has commas swapped for full-width commas so it
                        ' cannot split into extra fields, and is wrapped in single quotes.
                        sRow &= "'" & oDRC.Item(i).Item(j).ToString.Trim.Replace(",", "，") & "',"
                    Next
                    ' Cuts the trailing comma; with an empty argCol, sRow is empty, LastIndexOf
                    ' gives -1, Substring throws and the result is False.
                    sFile &= sRow.Substring(0, sRow.LastIndexOf(CChar(","))) & vbCrLf
                    sRow = ""
                    ' Flushes the buffer after row 0 and after every thousandth row; with 2,500
                    ' rows the writes hold 1, 1,000 and 1,000 rows, and the final Write below
                    ' emits the last 499.
                    If i Mod 1000 = 0 Then
                        sW.Write(sFile) : sFile = ""
                    End If
                Next
                ' Writes whatever rows remain since the last flush, possibly none.
                sW.Write(sFile)
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    '剔除字串中的非ASC碼
    Public Function DeleteChinese(ByVal tmpStr As String) As String
        Dim i As Integer
        Dim result As String = ""

        ' Walks the string with 1-based Mid; an empty string returns "", while Nothing throws on
        ' Length.
        For i = 1 To tmpStr.Length
            ' Keeps characters whose Asc code is zero or more; Asc uses the current ANSI code
            ' page, where double-byte characters can yield negative codes and are therefore
            ' dropped.
            If Asc(Mid(tmpStr, i, 1)) >= 0 Then result = result + Mid(tmpStr, i, 1)
        Next

        Return result
    End Function
End Module

#End Region

#Region " 串流產生、解密"

''' <summary>
''' 產生串流以為下層操作
''' </summary>
''' <remarks></remarks>
Public MustInherit Class BaseStreamProvider
    ''' <summary>
    ''' Implementations return the file's content as a MemoryStream positioned at 0, or Nothing on
    ''' failure.
    ''' </summary>
    Public MustOverride Function getStream(ByVal fileName As String) As Stream
    ''' <summary>
    ''' Reports whether the last read produced decrypted content.
    ''' </summary>
    Public MustOverride Function IsDecrypt() As Boolean

    ''' <summary>
    ''' Every path that does not throw returns a plain StreamProvider, whichever envelope is found;
    ''' an exception, such as xf.xmlDocument being Nothing, makes it return Nothing.
    ''' </summary>
    Public Shared Function Create(ByVal xf As XMLFile, ByVal pincode As String) As Entity.BaseStreamProvider
        ' The XPath union matches either envelope element name anywhere in the document.
        Dim hasXDOCEnvelop As XmlElement = TryCast(xf.xmlDocument.SelectSingleNode("//受移轉機關金鑰信封 | //金鑰信封"), XmlElement)           ' Smart card genviewer
        Try
            If hasXDOCEnvelop IsNot Nothing Then
                Return New StreamProvider
            Else
                If XMLFile.mediaEnveFiles IsNot Nothing Then
                    ' mediaEnveFiles is a shared collection on XMLFile, looked up here by the
                    ' file's name.
                    If XMLFile.mediaEnveFiles.Item(xf.fileName) IsNot Nothing Then           'CDROM genviewer
                        Dim rootName As String = xf.xmlDocument.DocumentElement.Name
                        If rootName.Equals("ROWSET") Then Return New StreamProvider
                        Return New StreamProvider
                    End If
                End If
            End If
            Return New StreamProvider
        Catch ex As Exception
            Dim strErr As String = ex.Message
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' Decrypts file content with a symmetric key that the constructor unwraps from a key envelope
''' using the private key behind a matching certificate; getStream then uses that key for non-XML
''' files.
''' </summary>
Public Class EncryptedStreamProvider
    Inherits BaseStreamProvider
    ''' <summary>
    ''' Unwrapped symmetric key; stays Nothing when the certificate is not found or unwrapping
    ''' fails, which makes getStream return Nothing for non-XML files.
    ''' </summary>
    Dim _key As Byte()
    Dim _algorithm As String
    Dim _subjectDN As String
    Dim _thumbprint As String           ' 派送處理之憑證指紋
    Dim _serialNumber As String
    ''' <summary>
    ''' Set by getStream after each decrypting read.
    ''' </summary>
    Dim _Decrypt As Boolean = False

    Public Sub New(ByVal envele As XmlElement, ByVal pincode As String)
        ' Parses the Base64 certificate in the envelope's first X509Certificate element; if that
        ' element is missing, the constructor throws.
        Dim _xc As Security.Cryptography.X509Certificates.X509Certificate2 = New Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(CType(envele.GetElementsByTagName("X509Certificate")(0), XmlElement).InnerText()))
        ' With no store name given, the current user's personal store is opened, read-only.
        Dim _store As Security.Cryptography.X509Certificates.X509Store = New Security.Cryptography.X509Certificates.X509Store(Security.Cryptography.X509Certificates.StoreLocation.CurrentUser)
        _store.Open(Security.Cryptography.X509Certificates.OpenFlags.ReadOnly)
        Dim _publicCert As Security.Cryptography.X509Certificates.X509Certificate2 = Nothing

        ' SMART CARD GENVIEWER 執行時機-第一次載入(或插入另一片IC時), 因此針對Processing handle 作為範例, 後續也可準備其他DATA STREAM
        _thumbprint = _xc.Thumbprint.Trim
        _serialNumber = _xc.SerialNumber
        _subjectDN = _xc.Subject

        Dim _myCerts As Security.Cryptography.X509Certificates.X509Certificate2Enumerator = _store.Certificates.GetEnumerator()

        ' Linear search by thumbprint; the first match is used and the rest ignored.
        While _myCerts.MoveNext()
            Dim cert As Security.Cryptography.X509Certificates.X509Certificate2 = _myCerts.Current
            If cert.Thumbprint.Equals(_xc.Thumbprint) Then
                _publicCert = cert
                Exit While
            End If
        End While

        ' Without a matching certificate, _key and _algorithm stay Nothing.
        If _publicCert IsNot Nothing Then
            Dim _password As Security.SecureString = New Security.SecureString()
            Dim chars As Char() = pincode.ToCharArray()

            ' Copies the PIN into a SecureString, the type CspParameters.KeyPassword takes.
            For index As Integer = 0 To chars.Length - 1
                _password.AppendChar(chars(index))
            Next
            Try

                ' Uses the named smart card provider with its default key container, so the card's
                ' private key does the unwrapping with the PIN supplied through KeyPassword.
                Dim csp As Security.Cryptography.CspParameters = New Security.Cryptography.CspParameters(1, "HiCOS PKI Smart Card Cryptographic Service Provider")

                csp.Flags = Security.Cryptography.CspProviderFlags.UseDefaultKeyContainer
                csp.KeyPassword = _password

                Dim key As Security.Cryptography.RSACryptoServiceProvider = New Security.Cryptography.RSACryptoServiceProvider(csp)
                Dim _cipherValue As String = CType(envele.GetElementsByTagName("CipherValue")(0), XmlElement).InnerText
                ' _algorithm is set before any Decrypt call, so whenever _key is set _algorithm is
                ' set too, which getStream relies on.
                _algorithm = CType(envele.GetElementsByTagName("EncryptionMethod")(0), XmlElement).Attributes.Item("Algorithm").Value
                Dim encrypted_key As Byte() = Convert.FromBase64String(_cipherValue)
                ' A 140-byte value is reversed and its first 128 bytes kept, which are the
                ' original last 128 bytes in reverse order; other lengths are decrypted as they
                ' are.
                If encrypted_key.Length = 140 Then
                    ' 內政部交通部信封格式不同，要前端128 bytes
                    Array.Reverse(encrypted_key)
                    Dim _tmp_key_inv As Byte() = New Byte(127) {}
                    Array.Copy(encrypted_key, _tmp_key_inv, 128)
                    ' False selects PKCS#1 v1.5 padding rather than OAEP.
                    _key = key.Decrypt(_tmp_key_inv, False)
                Else
                    ' Decrypt failures here and in the outer Catch are swallowed, leaving _key
                    ' Nothing.
                    Try
                        _key = key.Decrypt(encrypted_key, False)
                    Catch ex As Exception
                        Dim strErr As String = ex.Message
                    End Try
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public ReadOnly Property Subject() As String
        Get
            Return _subjectDN
        End Get
    End Property

    Public ReadOnly Property Thumbprint() As String
        Get
            Return _thumbprint
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property

    ''' <summary>
    ''' Files ending in .XML, in any case, are copied unchanged; other files are decrypted. Both
    ''' paths load all content into memory and return it rewound.
    ''' </summary>
    Public Overrides Function getStream(ByVal fileName As String) As Stream
        If fileName.ToUpper().EndsWith(".XML") Then
            ' Opened outside the Try, so a missing file throws to the caller instead of returning
            ' Nothing.
            Dim fs As Stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim ms As MemoryStream = New MemoryStream()
            Dim read As Integer
            Dim buffer As Byte() = New Byte(999) {}
            Try
                ' Reads 1,000-byte chunks until Read returns 0 at end of stream.
                While (InlineAssignHelper(read, fs.Read(buffer, 0, 1000))) > 0
                    ms.Write(buffer, 0, read)
                End While
                fs.Close()
                ms.Position = 0
                Return ms
            Catch ex As Exception
                Dim strErr As String = ex.Message
                ms.Close()
                fs.Close()
                Return Nothing
            End Try
        Else
            ' No key was unwrapped, so nothing can be decrypted.
            If _key Is Nothing Then Return Nothing
            Dim alg As Security.Cryptography.SymmetricAlgorithm = Nothing

            ' Only the AES-256-CBC URI, compared case-insensitively, selects AES with a 256-bit
            ' key; any other URI falls back to TripleDES.
            If _algorithm.ToLower().Equals("http://www.w3.org/2001/04/xmlenc#aes256-cbc") Then
                alg = New Security.Cryptography.AesCryptoServiceProvider()
                alg.KeySize = 256
            Else
                alg = New Security.Cryptography.TripleDESCryptoServiceProvider()
            End If
            ' IV length is the cipher's block size in bytes: 16 for AES, 8 for TripleDES.
            Dim IV As Byte() = New Byte(alg.BlockSize \ 8 - 1) {}
            ' Opened without a FileAccess argument, so it requests read-write access, unlike the
            ' XML path.
            Dim fs As Stream = New FileStream(fileName, FileMode.Open)
            Dim cs As Stream = New Security.Cryptography.CryptoStream(fs, alg.CreateDecryptor(_key, IV), Security.Cryptography.CryptoStreamMode.Read)
            Dim ms As MemoryStream = New MemoryStream()
            Dim read As Integer
            Dim buffer As Byte() = New Byte(999) {}
            Try
                ' A failure while decrypting, such as bad padding, sets _Decrypt False but still
                ' returns whatever bytes already reached ms.
                Try
                    While (InlineAssignHelper(read, cs.Read(buffer, 0, 1000))) > 0
                        ms.Write(buffer, 0, read)
                    End While
                    cs.Close()
                    ' Only a read that reached the end without error marks the content as
                    ' decrypted.
                    _Decrypt = True
                Catch ex As Exception
                    Dim strErr As String = ex.Message
                    _Decrypt = False
                End Try
                fs.Close()
                ms.Position = 0
                Return ms
            Catch ex As Exception
                Dim strErr As String = ex.Message
                ms.Close()
                fs.Close()
                Return Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' False until a non-XML read completes; XML reads leave the previous value.
    ''' </summary>
    Public Overrides Function IsDecrypt() As Boolean
        Return _Decrypt
    End Function

    ''' <summary>
    ''' Assigns and returns the value so the read loop can store and test the count in one
    ''' expression.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function
End Class

''' <summary>
''' Copies the file unchanged into memory; IsDecrypt is always False.
''' </summary>
Public Class StreamProvider
    Inherits BaseStreamProvider

    Public Overrides Function getStream(ByVal fileName As String) As Stream
        ' Opened outside the Try, so a missing file throws to the caller.
        Dim fs As Stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim ms As MemoryStream = New MemoryStream()
        Dim buffer As Byte() = New Byte(999) {}
        Dim read As Integer
        Try
            While (InlineAssignHelper(read, fs.Read(buffer, 0, 1000))) > 0
                ms.Write(buffer, 0, read)
            End While
            fs.Close()
            ms.Position = 0
            Return ms
        Catch ex As Exception
            Dim strErr As String = ex.Message
            ms.Close()
            fs.Close()
            Return Nothing
        End Try
    End Function

    Public Overrides Function IsDecrypt() As Boolean
        Return False
    End Function

    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Copies a stream from its current position into a new MemoryStream rewound to 0.
    ''' </summary>
    Private Shared Function StreamToMemory(ByVal input As Stream) As MemoryStream
        Dim buffer As Byte() = New Byte(1023) {}
        Dim bufferSize As Integer = 1024
        Dim output As MemoryStream
        ' For seekable input the capacity is preset to the stream length.
        If input.CanSeek Then
            output = New MemoryStream(CInt(input.Length))
        Else
            output = New MemoryStream()
        End If
        Do
            bufferSize = input.Read(buffer, 0, bufferSize)
            If bufferSize = 0 Then Exit Do
            output.Write(buffer, 0, bufferSize)
        Loop
        output.Position = 0
        Return output
    End Function
End Class
#End Region

#Region "TreeVIew Node"
''' <summary>
''' Carries only text and optional image indexes, no data of its own.
''' </summary>
Public Class DirTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String)
        MyBase.New(Text)
    End Sub
    Public Sub New(ByVal Text As String, ByVal imageIndex As Integer, ByVal selectedImageIndex As Integer)
        MyBase.New(Text, imageIndex, selectedImageIndex)
    End Sub
End Class
Public Class DiTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal diPath As String)
        ' Image index 5 is used for both normal and selected states.
        MyBase.New(Text, 5, 5)
        _diPath = diPath
    End Sub
    Private _diPath As String
    Public ReadOnly Property diPath() As String
        Get
            Return _diPath
        End Get
    End Property
End Class
Public Class PageTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal imagePath As String)
        MyBase.New(Text, 5, 5)
        _imagePath = imagePath
        Dim info As FileInfo = New FileInfo(imagePath)
        ' Only .tif files, matched case-insensitively by extension, are opened to count frames.
        If info.Extension.ToString.ToLower.Equals(".tif") Then
            ' Backslashes become the platform separator, so Windows-style paths also open
            ' elsewhere.
            Using img As Image = Image.FromFile(imagePath.Replace("\"c, Path.DirectorySeparatorChar))
            ' Frames are counted along the image's first frame dimension.
            Dim dimensionId As Guid = img.FrameDimensionsList(0)
            Dim fd As FrameDimension = New FrameDimension(dimensionId)
            ' number of pages
            Dim frameNum As Integer = img.GetFrameCount(fd)
            ' Single-frame or non-TIFF images leave the count at 0.
            If (frameNum > 1) Then
                _oneFileMutiPageCount = frameNum
            End If
            End Using
        End If
    End Sub
    Private _imagePath As String

    ''' <summary>
    ''' Holds the TIFF frame count when above one, otherwise 0.
    ''' </summary>
    Protected _oneFileMutiPageCount As Integer '0:每個檔案一頁，1：每個檔案多頁
    Public ReadOnly Property oneFileMutiPageCount() As Integer
        Get
            Return _oneFileMutiPageCount
        End Get
    End Property
    Public ReadOnly Property imagePath() As String
        Get
            Return _imagePath
        End Get
    End Property
End Class
Public Class FileTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal filePath As String)
        MyBase.New(Text, 5, 5)
        _filePath = filePath
    End Sub
    Private _filePath As String
    Public ReadOnly Property filePath() As String
        Get
            Return _filePath
        End Get
    End Property
End Class
Public Class CommentTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal table As DataTable)
        MyBase.New(Text, 5, 5)
        _table = table
    End Sub
    Private _table As DataTable
    Public ReadOnly Property table() As DataTable
        Get
            Return _table
        End Get
    End Property
End Class
Public Class XMLFileTreeNode
    Inherits TreeNode
    Public Sub New(xMLFile As XMLFile)
        ' Shows only the file name part of the path; no image index is set here.
        Me.Text = Path.GetFileName(xMLFile.fileName)
        _xMLFile = xMLFile
    End Sub
    Private _xMLFile As XMLFile = Nothing
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property

End Class
Public Class FlowNodeTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal signNode As SignNode)
        MyBase.New(Text, 5, 5)
        _xMLFile = xMLFile
        _signNode = signNode
    End Sub
    Private _xMLFile As XMLFile
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property
    Private _signNode As SignNode
    Public ReadOnly Property signNode() As SignNode
        Get
            Return _signNode
        End Get
    End Property
End Class
Public Class ScanPageGroupTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal scanPageGroupNode As ScanPageGroupNode)
        MyBase.New(Text, 5, 5)
        _xMLFile = xMLFile
        _scanPageGroupNode = scanPageGroupNode
    End Sub
    Private _xMLFile As XMLFile
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property
    Private _scanPageGroupNode As ScanPageGroupNode
    Public ReadOnly Property scanPageGroupNode() As ScanPageGroupNode
        Get
            Return _scanPageGroupNode
        End Get
    End Property

End Class
Public Class AttachmentTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text)
        _xMLFile = xMLFile
        ' Attachments use image index 6 instead of 5.
        SelectedImageIndex = 6
        ImageIndex = 6
    End Sub
    Public _xMLFile As XMLFile
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property

End Class
''' <summary>
''' 文件夾
''' </summary>
''' <remarks></remarks>
Public MustInherit Class BaseImageTreeNode
    Inherits TreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text)
        _xMLFile = xMLFile
    End Sub
    ''' <summary>
    ''' True until a subclass finds a multi-frame TIFF.
    ''' </summary>
    Protected _isOneFileOnePage As Boolean = True
    Protected _oneFileMutiPageCount As Integer '0:每個檔案一頁，1：每個檔案多頁
    Protected _pageCount As Integer '文件夾總頁數
    Protected _xMLFile As XMLFile
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property
    Public ReadOnly Property pageCount() As Integer
        Get
            Return _pageCount
        End Get
    End Property
    Public ReadOnly Property isOneFileOnePage() As Boolean
        Get
            Return _isOneFileOnePage
        End Get
    End Property
    Public ReadOnly Property oneFileMutiPageCount() As Integer
        Get
            Return _oneFileMutiPageCount
        End Get
    End Property
    ''' <summary>
    ''' 缺失檔案集合
    ''' </summary>
    ''' <remarks></remarks>
    Private _errFileCollection As New stringCollection
    ''' <summary>
    ''' Returns the same collection each time, so callers add to it in place; it is never Nothing.
    ''' </summary>
    Public ReadOnly Property ErrFileCollection() As stringCollection
        Get
            Return _errFileCollection
        End Get
    End Property
End Class
''' <summary>
''' 掃描文件夾
''' </summary>
''' <remarks></remarks>
Public Class ScanImageTreeNode
    Inherits BaseImageTreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
        _pageCount = 1
        ' Joined with the alternate separator, a forward slash.
        Dim filePath As String = xMLFile.filePath & Path.AltDirectorySeparatorChar & Text
        Dim info As New FileInfo(filePath)
        ' Non-TIFF files count as one page.
        If info.Extension.ToString.ToLower.Equals(".tif") Then
            ' An unreadable TIFF also falls back to one page.
            Try
                _pageCount = pageNumber(filePath)
            Catch ex As Exception
                _pageCount = 1
            End Try
        End If
    End Sub
    Public Function pageNumber(ByVal filePath As String) As Integer
        Using img As Image = Image.FromFile(filePath.Replace("\"c, Path.DirectorySeparatorChar))
            Return getPageNumber(img)
        End Using
    End Function
    Public Function pageNumber(ByVal image As Image) As Integer
        Return getPageNumber(image)
    End Function
    Private Function getPageNumber(ByVal img As Image) As Integer
        Dim dimensionId As Guid = img.FrameDimensionsList(0)
        Dim fd As FrameDimension = New FrameDimension(dimensionId)
        ' number of pages
        Return img.GetFrameCount(fd)
    End Function
End Class
Public Class ImageTreeNode
    Inherits BaseImageTreeNode
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal fid As String, ByVal signNode As SignNode, ByVal isAtt As Boolean)
        MyBase.New(Text, xMLFile)
        ' Attachment folders use image index 6, others 4.
        If isAtt Then
            SelectedImageIndex = 6
            ImageIndex = 6
        Else
            SelectedImageIndex = 4
            ImageIndex = 4
        End If
        ' Finds the first element anywhere whose 文件夾識別碼 attribute equals fid; if none exists, the
        ' page count stays 0 and the file extension Nothing.
        Dim folderNode As XmlNode = xMLFile.xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" & fid & """]")
        If folderNode Is Nothing Then
        Else
            ' The element name decides which 頁面 nodes belong to the folder: direct 頁面清單/頁面
            ' children for 簽核文稿, any descendant for the others, plus 電子檔格式附件 for 附件; any other
            ' name leaves _nlPages Nothing and the Count below throws.
            Select Case folderNode.Name
                Case "簽核文稿"
                    _nlPages = folderNode.SelectNodes("頁面清單/頁面")
                Case "附件參照"
                    _nlPages = folderNode.SelectNodes(".//頁面")
                Case "來文內容"
                    _nlPages = folderNode.SelectNodes(".//頁面")
                Case "文稿"
                    _nlPages = folderNode.SelectNodes(".//頁面")
                Case "附件"
                    _nlPages = folderNode.SelectNodes(".//頁面 | .//電子檔格式附件")
            End Select
            ' Page count starts as the number of page nodes; a PDF replaces it below.
            _pageCount = _nlPages.Count
            Dim xmlFileNode As XmlNode = Nothing


            ' Resolves the first page's file entry; a missing first page or attribute is
            ' swallowed, leaving xmlFileNode Nothing.
            Try
                ' If any entry carries 原始檔序號, the page's 影像檔序號 is matched against that attribute;
                ' otherwise against 序號.
                If xMLFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                    xmlFileNode = xMLFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & _nlPages.Item(0).Attributes("影像檔序號").Value & """]")
                Else
                    xmlFileNode = xMLFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@序號=""" & _nlPages.Item(0).Attributes("影像檔序號").Value & """]")
                End If

            Catch ex As Exception

            End Try

            '電子檔案資訊
            Dim filePath As String = xMLFile.filePath & "\"

            Try
                If xmlFileNode IsNot Nothing Then
                    filePath = filePath & xmlFileNode.SelectSingleNode("檔案名稱").InnerText
                Else
                    ' Falls back to matching the page's own 原始檔序號; if that also fails, filePath
                    ' ends in the separator, has no extension, and neither the TIFF nor the PDF
                    ' branch runs.
                    filePath = filePath & xMLFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & _nlPages.Item(0).Attributes("原始檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
                End If

            Catch ex As Exception
            End Try

            Dim info As New FileInfo(filePath)
            ' A TIFF with more than one frame is marked as one file holding many pages, keeping
            ' the page count taken from the XML.
            If info.Extension.ToString.ToLower.Equals(".tif") AndAlso File.Exists(filePath) Then
                Using img As Image = Image.FromFile(filePath.Replace("\"c, Path.DirectorySeparatorChar))
                Dim dimensionId As Guid = img.FrameDimensionsList(0)
                Dim fd As FrameDimension = New FrameDimension(dimensionId)
                ' number of pages
                Dim frameNum As Integer = img.GetFrameCount(fd)
                If (frameNum > 1) Then
                    _isOneFileOnePage = False
                    _oneFileMutiPageCount = frameNum
                End If
                End Using
            End If
            ' For a PDF the page count comes from scanning the file, replacing the node count.
            If info.Extension.ToString.ToUpper = ".PDF" Then
                _pageCount = GetNoOfPagesPDF(filePath)
            End If
            ' Stored upper-case with its dot, such as ".PDF"; empty when no file name was
            ' resolved.
            _fileExtension = info.Extension.ToString.ToUpper
        End If
        _fid = fid
        _signNode = signNode
    End Sub

    ''' <summary>
    ''' Reads the whole file as text and counts page objects without a PDF parser.
    ''' </summary>
    Public Function GetNoOfPagesPDF(ByVal fileName As String) As Integer
        Dim content As String
        Using fsSource As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            content = New StreamReader(fsSource).ReadToEnd()
        End Using
        ' [^s] excludes "/Type /Pages" tree nodes, so "/Type /Page" followed by a newline counts
        ' and "/Type/Pages" does not; a match also needs one character after "Page".
        Dim rx As Regex = New Regex("/Type\s*/Page[^s]")
        Return rx.Matches(content).Count

    End Function
    ''' <summary>
    ''' pageNumber is 1-based; above the page count returns empty, while 0, a negative number or a
    ''' number past the page nodes (possible when a PDF count replaced it) makes Item return
    ''' Nothing, and the Catch returns empty.
    ''' </summary>
    Public Function imageFile(ByVal pageNumber As Integer) As String
        If pageNumber > _pageCount Then
            Return String.Empty
        End If

        Try
            Dim fileName As String = ""
            ' The leading // searches the whole document that _signNode's node belongs to; only 序號
            ' is matched here, and a missing node or a Nothing _signNode ends in the Catch.
            fileName = _signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@序號=""" & _nlPages.Item(pageNumber - 1).Attributes("影像檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
            ' Joins the file name onto the XML file's folder with a backslash.
            Return String.Format("{0}\{1}", _xMLFile.filePath, fileName)
        Catch
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Same 1-based bounds as imageFile; returns the page node's 文件夾識別碼 attribute, or empty when it
    ''' is missing.
    ''' </summary>
    Public Function 文件夾識別碼(ByVal pageNumber As Integer) As String
        If pageNumber > _pageCount Then
            Return String.Empty
        End If

        Try
            Return _nlPages.Item(pageNumber - 1).Attributes("文件夾識別碼").Value
        Catch
            Return String.Empty
        End Try

    End Function
    Private _fid As String
    Private _signNode As SignNode
    Private _nlPages As XmlNodeList = Nothing
    ''' <summary>
    ''' Each node gets its own collection.
    ''' </summary>
    Public 貼式物件集合 As New 貼式物件集合()
    Private _fileExtension As String
    Public ReadOnly Property fid() As String
        Get
            Return _fid
        End Get
    End Property
    Public ReadOnly Property signNode() As SignNode
        Get
            Return _signNode
        End Get
    End Property
    Public ReadOnly Property getFileExtension() As String
        Get
            Return _fileExtension
        End Get
    End Property
End Class
#End Region
