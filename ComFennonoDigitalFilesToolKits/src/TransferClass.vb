' Runs the same two-stage check as the media package validator, but for a transfer package. First
' it validates against the TRANSFER_DTD setting with the root 移轉封裝檔, then it checks Reference and
' Signature elements through a Util that shares the result lists. Both stages write into the
' parallel arrNotPassItems and arrNotPassDescs. IsValidMediaFile clears those lists, runs the
' stages in order and reports exceptions through m_strExceptionMsg instead of throwing.
Imports System.Configuration
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class TransferClass
    Dim m_Util As Util = Nothing
    Dim m_EnveDoc As System.Xml.XmlDocument = Nothing
    Public arrNotPassItems As New ArrayList
    Public arrNotPassDescs As New ArrayList
    Public Shadows m_strExceptionMsg As String = ""
    Public Shadows m_strTransferFilePath As String

    Public Sub New(ByVal argEnvePath As String)
        m_strTransferFilePath = argEnvePath
        m_Util = New Util
        m_Util.arrNotPassDescs = arrNotPassDescs
        ' Util holds these same list objects, so its additions land here and clearing them empties
        ' both views.
        m_Util.arrNotPassItems = arrNotPassItems

        If m_strTransferFilePath.Trim() <> "" AndAlso System.IO.File.Exists(m_strTransferFilePath) Then
            m_EnveDoc = New System.Xml.XmlDocument()
            ' No resolver, so loading fetches no external DTD or entity.
            m_EnveDoc.XmlResolver = Nothing
            'load the Xml document
            m_EnveDoc.Load(argEnvePath)
        Else
            ' A blank or missing path throws at construction rather than producing a False result.
            Throw New System.Exception("File not exist[" & argEnvePath & "]")
        End If
    End Sub

    Private Function GetConfig(ByVal argKey As String) As String
        ' A missing key yields "", which IsValidSchema treats as not configured.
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
        Dim strDTD As String = GetConfig("TRANSFER_DTD")
        Dim strErrMsg As String = ""
        If strDTDPath = "" Then strErrMsg += " DTDPath"
        If strDTD = "" Then strErrMsg += " TRANSFER_DTD"
        ' The message names every missing setting, e.g. "Config  TRANSFER_DTD未正確設定".
        If strErrMsg <> "" Then Throw New System.Exception("Config " & strErrMsg & "未正確設定")

        strDocType = strDTDPath

        If strDocType.EndsWith("\") = False Then strDocType += "\"
        strDocType += strDTD
        ' With startup folder C:\App and TRANSFER_DTD transfer.dtd, the system id becomes
        ' C:\App\DTDS\transfer.dtd.
        Dim dt As System.Xml.XmlDocumentType = m_EnveDoc.CreateDocumentType("移轉封裝檔", Nothing, strDocType, Nothing)

        ' The copy sits beside the source with .XML appended, so D:\in\t.xml is saved as
        ' D:\in\t.xml.XML. A file already there is overwritten and then deleted.
        Dim strFileName As String = m_strTransferFilePath + ".XML"
        ' Removing any existing DOCTYPE leaves only the configured one, and the loaded document
        ' stays changed for the element checks.
        If m_EnveDoc.DocumentType Is Nothing = False Then m_EnveDoc.RemoveChild(m_EnveDoc.DocumentType)
        m_EnveDoc.InsertBefore(dt, m_EnveDoc.DocumentElement)
        m_EnveDoc.Save(strFileName)

        'DTD Verify
        Dim r As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(strFileName)
        Dim validator As System.Xml.XmlValidatingReader = New System.Xml.XmlValidatingReader(r)
        ' Each DTD problem found while reading raises ValidationEventHandler; the empty loop only
        ' drives the reader to the end.
        validator.ValidationType = Xml.ValidationType.DTD
        'Set the validation event handler
        AddHandler validator.ValidationEventHandler, AddressOf ValidationHandler

        ' Both readers are closed before the delete so the file is no longer held open, and the
        ' Finally block runs the delete even when reading throws.
        Try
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

        ' Any recorded entry makes the stage fail.
        If arrNotPassItems.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ValidationHandler(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        ' Only two prefixes are ignored here. A message starting with 項目不可以含有文字或空白字元 therefore
        ' counts as a failure for transfer files, though the media check skips it.
        If args.Message.StartsWith("The content model must be deterministic.") = False AndAlso _
                                args.Message.StartsWith("The element cannot contain text") = False Then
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
            ' Nothing means the reference passed; otherwise element 0 is the file name and element
            ' 1 the description.
            removeList = m_Util.ValidRef(oldNodeList(i), m_strTransferFilePath)
            If Not (removeList Is Nothing) Then
                arrNotPassItems.Add("外部檔案[" & removeList(0) & "]")
                arrNotPassDescs.Add(removeList(1))
            End If
        Next

        SignatureNodeList = m_EnveDoc.GetElementsByTagName("Signature")
        For i = 0 To SignatureNodeList.Count - 1
            ' The result is discarded; only the shared lists decide the outcome.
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

            ' Element checks run only when the DTD stage recorded nothing.
            If IsValidSchema() = False Then Return False
            Return IsValidMedia()
        Catch ex As Exception
            ' Exceptions become False plus a message, which callers test to tell them apart from a
            ' plain failure.
            m_strExceptionMsg = ex.Message
            Return False
        End Try
    End Function
End Class
