Imports System.IO
Imports System.Text

Public Class TxtFileEncoding
    Private _fileName As String

    ''' <summary>
    ''' 指示檔案路徑與匯入字碼設定是否相符合
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEncodingCorrect(ByVal fileName As String) As Boolean
        ' Returns True for any file name without reading the file.
        Return True
    End Function

    ''' <summary>
    ''' 取得檔案編碼類型
    ''' </summary>
    ''' <param name="fileName">檔案路徑</param>
    ''' <returns>字碼類型名稱</returns>
    ''' <remarks></remarks>
    Public Function GetEncoding(ByVal fileName As String) As String
        ' Uses the system ANSI code page as the default encoding.
        Return GetEncoding(fileName, System.Text.Encoding.Default)
    End Function

    ''' <summary>
    ''' 取得檔案編碼類型
    ''' </summary>
    ''' <param name="fileName">檔案名稱</param>
    ''' <param name="defaultEncoding">預設字碼</param>
    ''' <returns>Encoding</returns>
    ''' <remarks></remarks>
    Public Function GetEncoding(ByVal fileName As String, ByVal defaultEncoding As Encoding) As String
        Dim f As FileStream = Nothing
        Dim encodingName As String = ""
        Try
            ' FileShare.ReadWrite lets the file be read while other processes hold it open for
            ' writing; any failure, such as a missing file, is swallowed and yields "".
            f = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            encodingName = GetEncoding(f, defaultEncoding)
        Catch ex As Exception

        End Try
        ' Closed here rather than in a Using, after both success and failure.
        If Not (f Is Nothing) Then f.Close()
        Return encodingName
    End Function

    ''' <summary>
    ''' 取得檔案編碼類型
    ''' </summary>
    ''' <param name="stream">檔案串流物件</param>
    ''' <param name="defaultEncoding">預設字碼</param>
    ''' <returns>字碼類型名稱</returns>
    ''' <remarks></remarks>
    Public Function GetEncoding(ByVal stream As FileStream, ByVal defaultEncoding As Encoding) As String
        Dim encodingName As String = ""

        ' Streams shorter than two bytes, or Nothing, give "".
        If Not (stream Is Nothing) AndAlso stream.Length >= 2 Then
            Dim byte1 As Byte = 0
            Dim byte2 As Byte = 0
            Dim byte3 As Byte = 0
            Dim byte4 As Byte = 0
            ' Saves the position so the caller's stream is left where it was.
            Dim oldPosition As Long = stream.Position
            stream.Seek(0, SeekOrigin.Begin)

            byte1 = Convert.ToByte(stream.ReadByte())
            byte2 = Convert.ToByte(stream.ReadByte())

            ' byte3 stays 0 for a two-byte file, so FF FE alone still reads as Unicode.
            If stream.Length >= 3 Then
                byte3 = Convert.ToByte(stream.ReadByte())
            ElseIf stream.Length >= 4 Then
                byte4 = Convert.ToByte(stream.ReadByte())
            End If

            ' Order matters: byte order marks are tested first, then a zero second byte, so 41 00
            ' 42 gives "Unicode"; anything else is "ANSI".
            If byte1 = &HFE And byte2 = &HFF Then

                '前兩個是 FE-FF 表示Unicode big endian序的BOM頭 
                encodingName = "BigEndianUnicode"

            ElseIf byte1 = &HFF And byte2 = &HFE And Not byte3 = &HFF Then

                '前兩個是 FF-FE 表示Unicode little endian序的BOM頭 
                encodingName = "Unicode"
            ElseIf byte1 = &HEF And byte2 = &HBB And byte3 = &HBF Then

                'EF-BB-BF 表示UTF-8格式的BOM頭 
                encodingName = "UTF-8"

            ElseIf byte2 = &H0 Then

                '檔案為Unicode編碼
                encodingName = "Unicode"

            Else

                encodingName = "ANSI"

            End If
            stream.Seek(oldPosition, SeekOrigin.Begin)

        End If

        Return encodingName
    End Function


End Class
