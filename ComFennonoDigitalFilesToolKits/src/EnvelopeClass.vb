' Loads an XML envelope document and checks it in several ways, collecting every failure as an
' item and description pair in two parallel ArrayLists. The constructor loads the file and hands
' those same two list objects to the Util helper, so entries added there and here accumulate
' together. IsValidSchema swaps the document's DOCTYPE for a DTD chosen by the status given at
' construction and validates a temporary saved copy. It then checks signature points for
' electronic-file envelopes. Other members list external references, test the root element name or
' look for encryption keys.
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports System.Xml.Schema

Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.Entity.Util
Imports Com.Fennono.DigitalFilesToolKits.Entity.EnumModule

Public Class EnvelopeClass
    ''' <summary>
    ''' Shares the failure lists with this instance (set in the constructor) and performs reference
    ''' and signature checks.
    ''' </summary>
    Private m_Util As Entity.Util = Nothing
    ''' <summary>
    ''' Stays Nothing when the constructor's path is blank or missing; GetEnveFileType throws in
    ''' that case, while the other instance members use it directly.
    ''' </summary>
    Private m_EnveDoc As XmlDocument = Nothing
    Public m_strEnveFilePath As String

    '資料檢核過程失敗時所觸發之Exception訊息
    Public m_strExceptionMsg As String = ""
    ''' <summary>
    ''' Chooses which configured DTD IsValidSchema validates against.
    ''' </summary>
    Private m_enumStatus As Entity.EnumModule.EnumEnveStatus
    Public arrNotPassItems As New ArrayList '檢核未通過項次
    Public arrNotPassDescs As New ArrayList '檢核未通過項次說明

    Public Sub New(ByVal argEnvePath As String, ByVal argStatus As Entity.EnumModule.EnumEnveStatus)
        m_strEnveFilePath = argEnvePath
        m_enumStatus = argStatus
        ' The document is loaded only for a non-blank path to an existing file; otherwise the
        ' object is still built, with no document.
        If argEnvePath.Trim <> "" Then
            If IO.File.Exists(argEnvePath) = True Then
                m_EnveDoc = New XmlDocument
                ' With no resolver, loading does not fetch external DTDs or entities named in the
                ' file.
                m_EnveDoc.XmlResolver = Nothing
                m_EnveDoc.Load(argEnvePath)
            End If
        End If
        m_Util = New Entity.Util
        ' Assigning the list references means both objects add to the same two ArrayLists.
        m_Util.arrNotPassDescs = arrNotPassDescs
        m_Util.arrNotPassItems = arrNotPassItems
    End Sub

    ''' <summary>
    ''' Returns the OuterXml of every Reference element whose URI does not start with "#", i.e.
    ''' references outside the document; each such element must carry a URI attribute.
    ''' </summary>
    Public Function GetFileReference() As String()
        Dim objDataFileList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Reference")
        Dim arrRefStr As New ArrayList
        For i As Integer = 0 To objDataFileList.Count - 1
            Dim objData As XmlNode = objDataFileList.Item(i)
            If objData.Attributes("URI").Value.ToString.StartsWith("#") = False Then
                arrRefStr.Add(objData.OuterXml)
            End If
        Next
        ' With no matches this declares strRefArr(-1), a zero-length array, so callers get an
        ' empty array rather than Nothing.
        Dim strRefArr(arrRefStr.Count - 1) As String
        For i As Integer = 0 To arrRefStr.Count - 1
            strRefArr(i) = CStr(arrRefStr.Item(i))
        Next
        Return strRefArr
    End Function

    ''' <summary>
    ''' Works on the given path, not on the loaded document: the name must end in .XML in any letter
    ''' case and the root element must be 電子封裝檔. A load error shows a message box and yields False.
    ''' </summary>
    Public Function IsEnveFile(ByVal argEnvePath As String) As Boolean
        If argEnvePath.ToUpper.EndsWith(".XML") = False Then Return False
        Dim doc As New XmlDocument
        Dim blnReturn As Boolean = True
        doc.XmlResolver = Nothing
        Try
            doc.Load(argEnvePath)
            If doc.DocumentElement.Name = "電子封裝檔" Then
                blnReturn = True
            Else
                blnReturn = False
            End If
        Catch ex As Exception
            MsgBox("function IsEnveFile occur exception:" & ex.Message)
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Reads an appSettings key, returning "" when the key is absent so callers can test for
    ''' emptiness.
    ''' </summary>
    Private Function GetConfig(ByVal argKey As String) As String
        Dim Result As String
        Dim ob As Object = System.Configuration.ConfigurationSettings.AppSettings(argKey)
        If ob Is Nothing Then
            Result = ""
        Else
            Result = ob.ToString
        End If
        Return Result
    End Function
    ''' <summary>
    ''' 驗證XML(封裝檔)是否有效，關鍵在文件類型存在參考DTD
    ''' </summary>
    ''' <returns>vaild：True,invaild：False</returns>
    Private Function IsValidSchema() As Boolean
        Dim strDTDPath As String = Application.StartupPath & "\DTDS"
        Dim strWaitAddXsdName As String = GetConfig("ENVE_WAITADD")
        Dim strWaitSignXsdName As String = GetConfig("ENVE_WAITSIGN")
        Dim strFullXsdName As String = GetConfig("ENVE_FULL")
        Dim strNotSignTxNameList As String = GetConfig("ENVE_NOT_SIGN_TXNAME_LIST")
        Dim strErrMessage As String = ""
        If strDTDPath = "" Then strErrMessage &= " DTDPath"
        If strWaitAddXsdName = "" Then strErrMessage &= " ENVE_WAITADD"
        If strWaitSignXsdName = "" Then strErrMessage &= " ENVE_WAITSIGN"
        If strFullXsdName = "" Then strErrMessage &= " ENVE_FULL"
        If strNotSignTxNameList = "" Then strErrMessage &= " ENVE_NOT_SIGN_TXNAME_LIST"
        ' All missing keys are reported together in one exception rather than one at a time.
        If strErrMessage <> "" Then 'DTD Schema路徑或XSD檔名未設定
            Throw New Exception("Config " & strErrMessage & "未正確設定")
        End If
        Dim strTempStr As String = strDTDPath
        If strTempStr.EndsWith("\") = False Then strTempStr &= "\"
        Dim strFinalDTDPath As String = strTempStr
        ' A status matching none of the three branches leaves strFinalDTDPath as the bare DTDS
        ' folder.
        If m_enumStatus = EnumEnveStatus.Status_接收後等待新增 Then
            strFinalDTDPath &= strWaitAddXsdName
        ElseIf m_enumStatus = EnumEnveStatus.Status_新增完等待簽章 Then
            strFinalDTDPath &= strWaitSignXsdName
        ElseIf m_enumStatus = EnumEnveStatus.Status_完成簽章 Then
            strFinalDTDPath &= strFullXsdName
        End If
        'Replace DocumentType
        Dim dt As XmlDocumentType = m_EnveDoc.CreateDocumentType("電子封裝檔", Nothing, strFinalDTDPath, Nothing)
        ' Substring keeps the leading backslash, so C:\in\a.xml gives <startup>\TEMP\\a.xml.XML;
        ' the envelope path must contain a backslash.
        Dim strTempPath As String = Application.StartupPath & "\TEMP\" & m_strEnveFilePath.Substring(m_strEnveFilePath.LastIndexOf("\")) & ".XML"
        If Not m_EnveDoc.DocumentType Is Nothing Then
            m_EnveDoc.RemoveChild(m_EnveDoc.DocumentType)
        End If
        m_EnveDoc.InsertBefore(dt, m_EnveDoc.DocumentElement)
        m_EnveDoc.Save(strTempPath)
        'Validation Schema
        Dim r As XmlTextReader = New XmlTextReader(strTempPath)
        'Create a validating reader around the xml reader
        Dim v As XmlValidatingReader = New XmlValidatingReader(r)
        Try
        ' Specify the validation you want to perform
        v.ValidationType = ValidationType.DTD
        ' Add the event handler for handling validation errors
        AddHandler v.ValidationEventHandler, AddressOf ValidationHandler
        ' Reading to the end drives validation; each problem arrives through ValidationHandler
        ' instead of being thrown.
        While (v.Read())
        End While
        Finally
        ' Closing in Finally releases the file so the delete can succeed even when reading throws.
        v.Close()
        r.Close()
        'Delete the temp file
        File.Delete(strTempPath)
        End Try

        ' Signature presence is checked only for electronic-file envelopes, which include the
        ' 正版電子檔 and unrecognised kinds mapped by GetEnveFileType.
        If GetEnveFileType() = Entity.EnumModule.EnumEnveFileType.電子檔案 Then
            '檢查是否每個簽核點的簽章均有效
            Dim objSignPointList As XmlNodeList = m_EnveDoc.GetElementsByTagName("簽核點定義")
            For i As Integer = 0 To objSignPointList.Count - 1
                Dim objObjNode As XmlNode = Nothing
                ' If several children are named OBJECT, in any case, the last one found is kept.
                For j As Integer = 0 To objSignPointList.Item(i).ChildNodes.Count - 1
                    If objSignPointList.Item(i).ChildNodes.Item(j).Name.ToUpper = "OBJECT" Then
                        objObjNode = objSignPointList.Item(i).ChildNodes.Item(j)
                    End If
                Next
                Dim strActionType As String = m_Util.GetSubNodeWithName(m_Util.GetSubNodeWithName(objObjNode, "異動資訊"), "異動別").InnerText
                Dim objSigNode As XmlNode = m_Util.GetSubNodeWithName(objSignPointList.Item(i), "Signature")
                Dim objTimeStampNode As XmlNode = m_Util.GetSubNodeWithName(objSignPointList.Item(i), "簽章時戳")
                If objSigNode Is Nothing Then
                    arrNotPassItems.Add("簽章資訊不足")
                    arrNotPassDescs.Add("Signature節點不存在")
                Else
                    If m_Util.GetSubNodeWithName(objSigNode, "SignatureValue") Is Nothing Then
                        arrNotPassItems.Add("簽章資訊不足")
                        arrNotPassDescs.Add("Signature節點下未有SignatureValue")
                    End If
                End If
            Next
        End If

        ' Because the lists accumulate, failures recorded earlier on this instance also make this
        ' return False.
        If Me.arrNotPassItems.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    '處理Vaild Exception
    Private Sub ValidationHandler(ByVal sender As Object, ByVal args As ValidationEventArgs)
        ' Skips text or whitespace inside empty-content elements, in localized or English wording,
        ' and undeclared xmlns attributes; every other message becomes a format failure.
        If args.Message.StartsWith("項目不可以含有文字或空白字元。內容模型為空白。") = True _
        Or args.Message.StartsWith("項目不可以包含空白。內容模型為空白。") = True Then
            Exit Sub
        End If
        If args.Message.StartsWith("The element cannot contain text or white space.") = True Then Exit Sub
        If args.Message.StartsWith("'xmlns' 屬性未宣告") = True Then
            Exit Sub '加這行原因，只是把自己放的宣告("<?xml version=""1.0"" encoding=""utf-8"" ?><!-- Edited by  XMLSpy -->")重頭到尾CHECK一遍，不需要這個宣告。
        End If
        arrNotPassItems.Add("封裝檔格式有誤")
        arrNotPassDescs.Add(args.Message)
    End Sub
    '取得封裝檔的類型
    Private Function GetEnveFileType() As Entity.EnumModule.EnumEnveFileType
        ' Only the first 封裝檔資訊 element is read. For example, 正版影像檔 maps to 電子影音檔案, and any
        ' unlisted text maps to 電子檔案.
        If m_EnveDoc Is Nothing Then
            Throw New Exception("尚未指定封裝檔路徑")
        End If
        Dim enumType As Entity.EnumModule.EnumEnveFileType
        Dim objList As XmlNodeList = m_EnveDoc.GetElementsByTagName("封裝檔資訊")
        If objList.Count = 0 Then Throw New Exception("封裝檔[" & m_strEnveFilePath & "]格式有誤")
        If objList.Item(0).InnerText = "電子檔案" Then
            enumType = Entity.EnumModule.EnumEnveFileType.電子檔案
        ElseIf objList.Item(0).InnerText = "電子影音檔案" Then
            enumType = Entity.EnumModule.EnumEnveFileType.電子影音檔案
        ElseIf objList.Item(0).InnerText = "正版電子檔" Then
            enumType = Entity.EnumModule.EnumEnveFileType.電子檔案
        ElseIf objList.Item(0).InnerText = "正版影像檔" Then
            enumType = Entity.EnumModule.EnumEnveFileType.電子影音檔案
        Else '預設值為電子檔案
            enumType = Entity.EnumModule.EnumEnveFileType.電子檔案
        End If
        Return enumType
    End Function
    '驗證電子檔案
    Private Function IsValidElecFile() As Boolean
        ' Each Reference goes to Util.ValidRef; a non-Nothing result is read as a name at index 0
        ' and a description at index 1.
        Dim objRefList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Reference")
        For i As Integer = 0 To objRefList.Count - 1
            Dim strResult As String() = m_Util.ValidRef(objRefList.Item(i), m_strEnveFilePath)
            If strResult Is Nothing = False Then
                arrNotPassItems.Add("外部檔案[" & strResult(0) & "]")
                arrNotPassDescs.Add(strResult(1))
            End If
        Next
        Dim objSigList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Signature")
        For i As Integer = 0 To objSigList.Count - 1
            ' ValidSig's return value is discarded; the outcome depends only on what the lists
            ' hold afterwards.
            m_Util.ValidSig(objSigList.Item(i))
        Next
        If arrNotPassItems.Count <> 0 Then
            Return False
        End If
        Return True
    End Function
    '驗證電子影像
    Private Function IsValidElecPhoto() As Boolean
        ' Same steps as IsValidElecFile, applied to audio-visual envelopes.
        Dim objRefList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Reference")
        For i As Integer = 0 To objRefList.Count - 1
            Dim strResult As String() = m_Util.ValidRef(objRefList.Item(i), m_strEnveFilePath)
            If strResult Is Nothing = False Then
                arrNotPassItems.Add("外部檔案[" & strResult(0) & "]")
                arrNotPassDescs.Add(strResult(1))
            End If
        Next
        Dim objSigList As XmlNodeList = m_EnveDoc.GetElementsByTagName("Signature")
        For i As Integer = 0 To objSigList.Count - 1
            m_Util.ValidSig(objSigList.Item(i))
        Next
        If arrNotPassItems.Count <> 0 Then
            Return False
        End If
        Return True
    End Function
    '判斷封裝檔是否已加密
    Public Function IsEncrypted() As Boolean
        ' Any EncryptedKey element anywhere in the document counts as encrypted.
        Dim objEncryptedKeyList As XmlNodeList = m_EnveDoc.GetElementsByTagName("EncryptedKey")
        If objEncryptedKeyList.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
