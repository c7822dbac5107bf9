' Checks a media package XML file in two stages: first a DTD validation of a temporary copy, then
' a check of each Reference and Signature element through a Util helper. Failures from both stages
' collect in arrNotPassItems and arrNotPassDescs. These are two parallel lists of a short category
' and its detail, and the Util instance shares them by reference. The constructor loads the file,
' and IsValidMediaFile is the entry point: it clears the lists, runs the stages in order, and
' turns any exception into a False result with the message left in m_strExceptionMsg.
Imports System.Configuration
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class MediaClass
    Dim m_Util As Util = Nothing
    Dim m_EnveDoc As System.Xml.XmlDocument = Nothing
    Public arrNotPassItems As New ArrayList
    Public arrNotPassDescs As New ArrayList
    Public Shadows m_strExceptionMsg As String = ""
    Public Shadows m_strMediaFilePath As String

    Public Sub New(ByVal argEnvePath As String)
        m_strMediaFilePath = argEnvePath
        m_Util = New Util
        ' Util gets the same ArrayList objects, so what it adds shows up here and the Clear in
        ' IsValidMediaFile empties both views. Assigning new lists to these fields would break
        ' that link.
        m_Util.arrNotPassDescs = arrNotPassDescs
        m_Util.arrNotPassItems = arrNotPassItems
        If m_strMediaFilePath.Trim() <> "" AndAlso System.IO.File.Exists(m_strMediaFilePath) Then
            m_EnveDoc = New System.Xml.XmlDocument()
            ' With no resolver, loading does not fetch external DTDs or entities that the file
            ' refers to.
            m_EnveDoc.XmlResolver = Nothing
            'load the Xml document
            m_EnveDoc.Load(argEnvePath)
        Else
            ' A blank or missing path fails here, before any validation, so the caller gets an
            ' exception rather than a False result.
            Throw New System.Exception("File not exist[" & argEnvePath & "]")
        End If
    End Sub

    Private Function GetConfig(ByVal argKey As String) As String
        ' A key missing from appSettings yields "" instead of Nothing, and the empty checks in
        ' IsValidSchema rely on that.
        Dim BASIC As Object = ConfigurationSettings.AppSettings(argKey)
        If BASIC Is Nothing Then
            Return ""
        Else
            Return BASIC.ToString
        End If
    End Function

    Private Function IsValidSchema() As Boolean
        Dim strDocType As String
        Dim strDTDPath As String = Application.StartupPath + "\DTDS"
        Dim strDTD As String = GetConfig("MEDIA_DTD")
        Dim strErrMsg As String = ""
        If strDTDPath = "" Then strErrMsg += " DTDPath"
        If strDTD = "" Then strErrMsg += " MEDIA_DTD"
        If strErrMsg <> "" Then Throw New System.Exception("Config " & strErrMsg & "未正確設定")

        strDocType = strDTDPath

        If strDocType.EndsWith("\") = False Then strDocType += "\"
        strDocType += strDTD
        ' The DOCTYPE names the root 媒體封裝檔 and points its system id at the DTD. For example,
        ' startup folder C:\App and MEDIA_DTD media.dtd give C:\App\DTDS\media.dtd.
        Dim dt As System.Xml.XmlDocumentType = m_EnveDoc.CreateDocumentType("媒體封裝檔", Nothing, strDocType, Nothing)

        Dim strFileName As String = GetCopyFileName(m_strMediaFilePath)
        ' Any existing DOCTYPE is removed first so only the configured one remains. The in-memory
        ' document keeps this change for the later Reference and Signature checks.
        If m_EnveDoc.DocumentType Is Nothing = False Then m_EnveDoc.RemoveChild(m_EnveDoc.DocumentType)
        m_EnveDoc.InsertBefore(dt, m_EnveDoc.DocumentElement)
        ' The reader works from a file, so validation runs on a saved copy in the LogPath folder.
        ' The Finally block deletes that copy.
        m_EnveDoc.Save(strFileName)

        'DTD Verify
        Dim r As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(strFileName)
        Dim validator As System.Xml.XmlValidatingReader = New System.Xml.XmlValidatingReader(r)
        Try
        ' Reading to the end raises ValidationEventHandler for each DTD problem. The loop body is
        ' empty because the handler does all the recording.
        validator.ValidationType = Xml.ValidationType.DTD
        'Set the validation event handler
        AddHandler validator.ValidationEventHandler, AddressOf ValidationHandler

        'Read XML data
        While validator.Read()
        End While
        Finally
        ' Close the reader.
        validator.Close()
        r.Close()

        ' Delete File
        IO.File.Delete(strFileName)
        End Try

        ' Any entry in the list makes the result False; IsValidMediaFile clears the lists
        ' beforehand.
        If arrNotPassItems.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function GetCopyFileName(ByVal argPath As String) As String
        Dim objFile As New System.IO.FileInfo(argPath)

        ' Keeps only the source file name. LogPath C:\Log\ with source D:\in\a.xml gives
        ' C:\Log\a.xml, and trailing backslashes are trimmed so exactly one separator joins the
        ' parts.
        Return GetConfig("LogPath").TrimEnd("\"c) + "\" + objFile.Name
    End Function

    Private Sub ValidationHandler(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        ' Messages with these three prefixes are ignored. Every other message adds the fixed item
        ' text and the message, one entry to each list, so the two lists stay paired.
        If args.Message.StartsWith("The content model must be deterministic.") = False AndAlso _
                                args.Message.StartsWith("The element cannot contain text") = False AndAlso _
                                args.Message.StartsWith("項目不可以含有文字或空白字元。內容模型為空白。") = False Then
            'Add Error Msg
            arrNotPassItems.Add("封裝檔格式有誤")
            arrNotPassDescs.Add(args.Message)
        End If
    End Sub

    Private Function IsValidMedia() As Boolean
        Dim oldNodeList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Reference")
        Dim SignatureNodeList As XmlNodeList
        Dim removeList() As String
        Dim i As Integer
        For i = 0 To oldNodeList.Count - 1
            ' ValidRef returns Nothing for a passing reference. Otherwise element 0 is the file
            ' name used in the item and element 1 is the description.
            removeList = m_Util.ValidRef(oldNodeList(i), m_strMediaFilePath)
            If Not (removeList Is Nothing) Then
                arrNotPassItems.Add("外部檔案[" & removeList(0) & "]")
                arrNotPassDescs.Add(removeList(1))
            End If
        Next

        SignatureNodeList = m_EnveDoc.GetElementsByTagName("Signature")
        For i = 0 To SignatureNodeList.Count - 1
            ' The return value is discarded; the outcome below is decided only by the shared
            ' lists.
            Call m_Util.ValidSig(SignatureNodeList(i))
        Next

        If arrNotPassItems.Count <> 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function IsValidMediaFile() As Boolean
        m_strExceptionMsg = ""
        Try
            arrNotPassItems.Clear()
            arrNotPassDescs.Clear()

            ' A failed DTD stage returns at once, so the reference and signature checks run only
            ' when the DTD stage recorded nothing.
            If IsValidSchema() = False Then Return False
            Return IsValidMedia()
        Catch ex As Exception
            ' Both an exception and a plain validation failure return False; callers tell them
            ' apart by a non-empty m_strExceptionMsg.
            m_strExceptionMsg = ex.Message
            Return False
        End Try

    End Function
End Class
