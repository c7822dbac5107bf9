' Validates the two path fields, writes the checked grid rows' package paths to an XML list, and
' records each envelope check in the Files and ErrorLog tables under the kept OrgID.
' TransferEnvelope and MediaEnvelope each load an envelope through the XMLFile base, log it with
' writeLog, and follow its external Reference URIs, resolved against envelopeFilePath by
' CheckTransferEnvelope.RelativePathTo. A transfer envelope builds a MediaEnvelope for each
' referenced file that exists, and a media envelope builds and logs a plain XMLFile for each. Each
' MediaEnvelope also refills the shared XMLFile.mediaEnveFiles table.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.IO
Imports Viewer.frmFileViewer
Imports System.Math
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports Com.Fennono.DigitalFilesToolKits.DataAcess.CommonDB
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Runtime.InteropServices

Imports Viewer


Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the envelope path before the list path, so only the first blank field is warned
    ''' about.
    ''' </summary>
    Private Function CheckBeforeeXMLPathListShow() As Boolean
        Dim retrunValue As Boolean = True
        If txXMLPath.Text = "" Then

            ShowWarnMsg("待鑑定電子封裝檔路徑不可為空白")
            retrunValue = False
        ElseIf txXMLPathList.Text = "" Then
            ShowWarnMsg("待鑑定電子檔案路徑清冊不可為空白")
            retrunValue = False
        End If

        Return retrunValue
    End Function

    Private Sub createXMLPathList()
        ' The list folder has its trailing backslashes trimmed, then gets the fixed name and a
        ' GetNowDateTime(2) stamp.
        Dim targetFile As String = txXMLPathList.Text.TrimEnd("\") + "\" + "待鑑定電子檔案封裝檔路徑清冊" + GetNowDateTime(2) + ".xml"
        If My.Application.CommandLineArgs.Count > 0 Then
            ' With "2AB" as the first command-line argument, the path of the list about to be
            ' written is copied into txInXMLPath.
            If My.Application.CommandLineArgs(0) = "2AB" Then '強制檢查
                txInXMLPath.Text = targetFile
            End If
        End If

        ' With no grid rows, no file is written and no message is shown.
        If dgvXMLPathList.Rows.Count > 0 Then
            Try
                Dim strXML As String = "<ROWSET></ROWSET>"
                Dim xdoc As New XmlDocument()
                xdoc.LoadXml(strXML)
                Dim root As XmlElement = xdoc.DocumentElement
                For i As Integer = 0 To dgvXMLPathList.Rows.Count - 1
                    ' Only rows whose first cell is checked are listed; item 4 of the bound row
                    ' holds the package path.
                    If dgvXMLPathList.Rows(i).Cells(0).Value IsNot Nothing And CBool(dgvXMLPathList.Rows(i).Cells(0).Value) Then
                        Dim element As XmlNode = xdoc.CreateElement("電子檔案封裝檔路徑")
                        element.InnerText = dgvXMLPathList.Rows(i).DataBoundItem.Row.ItemArray(4)
                        root.AppendChild(element)

                        ' The length check runs only when there are no command-line arguments; a
                        ' too-long path warns and leaves before Save, so no list file is written.
                        If My.Application.CommandLineArgs.Count = 0 Then
                            If Util.是否檔案路徑太長(element.InnerText) Then
                                ShowWarnMsg("電子檔案封裝檔路徑過長")
                                Exit Sub
                            End If

                        End If

                    End If
                Next
                ' The document is saved only after every checked row has been appended.
                xdoc.Save(targetFile)

                If My.Application.CommandLineArgs.Count = 0 Then
                    MessageBox.Show(targetFile + "已完成")
                End If


            Catch ex As Exception
                ' Any exception from building or saving the list is shown to the user.
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    Private Sub PictureBox32_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox32.Click
    End Sub

    ''' <summary>
    ''' With no OrgID kept, ChooseOrg asks for the agency and its OrgID is kept in the exe.config
    ''' (appSettings OrgID). False when the choice was cancelled.
    ''' </summary>
    Friend Shared Function keepOrgID() As Boolean
        ' A stored OrgID returns at once, so the agency dialog is shown only while none is kept.
        If AppSettings.OrgID <> "" Then Return True
        Using chooseOrg As New ChooseOrg("")
            If chooseOrg.ShowDialog() <> DialogResult.OK Then Return False
            Dim config As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
            config.AppSettings.Settings("OrgID").Value = chooseOrg.OrgID.ToString
            config.Save(System.Configuration.ConfigurationSaveMode.Full)
        End Using
        Return True
    End Function

    Friend Shared Sub writeLog(ByVal planNo As String, ByRef xmlFile As XMLFile)
        ' Without an OrgID (the agency was not chosen) the check is not recorded.
        If Not keepOrgID() Then Exit Sub
        Dim msg As String = ""
        Dim errorMsg As String = ""
        ' In the recommended-format case only the two listed required-field errors are added to
        ' msg; errorMsg keeps its trailing space, so the comparisons include it.
        If xmlFile.xMLFile驗證結果 = EnumModule.XMLFile驗證結果.外部檔案不符合建議檔案格式 Then
            msg = "建議改善提醒:外部檔案不符合建議檔案格式"

            For i As Integer = 0 To xmlFile.必要欄位輸入錯誤集合.Count - 1
                errorMsg = String.Format("{0} ", CType(xmlFile.必要欄位輸入錯誤集合.Item(i), String))

                If errorMsg = "缺少文書本文檔 " Or errorMsg = "應有最後一版文書本文檔(di) " Then
                    msg &= String.Format(",{0}", CType(xmlFile.必要欄位輸入錯誤集合.Item(i), String))
                End If
            Next i


            If xmlFile.containsIllegalSymbol Then
                msg &= String.Format(",分類號 不可包含特定符號 ")
            End If
        ElseIf xmlFile.xMLFile驗證結果 = EnumModule.XMLFile驗證結果.無錯誤 Then
            msg = "無錯誤"
        Else
            ' The names of the value-0 aliases (無驗證結果, 通過驗證, 通過) are left out of the list.
            msg = String.Join(", ", [Enum].Format(GetType(EnumModule.XMLFile驗證結果), xmlFile.xMLFile驗證結果, "g").Split(New String() {", "}, StringSplitOptions.None).Where(Function(n) CInt([Enum].Parse(GetType(EnumModule.XMLFile驗證結果), n)) <> 0))
        End If

        ' Text values have single quotes doubled; CheckDate is written as yyyy/MM/dd and OrgID
        ' unquoted. PlanNo is set only when a plan number was given.
        If planNo = "" Then
            DataAcess.CommonDB.ExecuteModifyQuery(String.Format("Insert Into Files (FileName,CheckDate,OrgID,ErrorMessage) Values('{0}','{1}',{2},'{3}')", Replace(xmlFile.fileName, "'", "''"), Date.Now.ToString("yyyy/MM/dd"), AppSettings.OrgID, Replace(msg, "'", "''")))
        Else
            DataAcess.CommonDB.ExecuteModifyQuery(String.Format("Insert Into Files (FileName,CheckDate,OrgID,ErrorMessage,PlanNo) Values('{0}','{1}',{2},'{3}','{4}')", Replace(xmlFile.fileName, "'", "''"), Date.Now.ToString("yyyy/MM/dd"), AppSettings.OrgID, Replace(msg, "'", "''"), Replace(planNo, "'", "''")))
        End If


        ' The highest FileID, read right after the insert, is used as the new row's key for its
        ' ErrorLog rows.
        Dim fileID As Integer = Integer.Parse(CommonDB.ExecuteSelectQuery("Select Max(FileID) from Files").Rows(0).Item(0).ToString)

        Dim errorList As New ArrayList
        ' Every enum value is tried; zero is skipped because it matches any result.
        For Each item As Integer In [Enum].GetValues(GetType(EnumModule.XMLFile驗證結果))
            If item.Equals(0) Then
                Continue For
            End If

            ' The result is read as bit flags. If the result is 6 and the enum has members 2 and
            ' 4, both become ErrorLog rows.
            ' An alias shares its member's value and gives no second row.
            If (item And xmlFile.xMLFile驗證結果) = item AndAlso Not errorList.Contains(item) Then
                errorList.Add(item)
            End If

        Next item

        ' With no flags found, the upper bound is -1 and the batch is an empty array.
        Dim strAryStr(errorList.Count - 1) As String
        For i As Integer = 0 To errorList.Count - 1
            strAryStr(i) = String.Format("Insert into ErrorLog(FileID,CategoryID) Values({0},{1})", fileID, CInt(errorList.Item(i)))
        Next i

        ' All ErrorLog inserts are sent in one ExecuteModifyQueries call.
        CommonDB.ExecuteModifyQueries(strAryStr)

    End Sub

#Region "摘要郵戳"

#End Region '摘要郵戳


End Class

Public Class TransferEnvelope
    Inherits XMLFile

    Public MediaEnvelope As ArrayList
    Public MediaEnvelopeCount As Integer = 0
    Dim _envelopeFilePath As String
    Sub New(ByVal filename As String, ByVal envelopeFilePath As String, ByRef pBar1 As ProgressBar)
        MyBase.New(filename, False)
        MediaEnvelope = New ArrayList
        frmDetailScreen.writeLog("", Me)
        _envelopeFilePath = envelopeFilePath
        ' References anywhere in the document are read; URIs starting with "#" point inside the
        ' same document and are skipped.
        Dim references As XmlNodeList = Me.xmlDocument.SelectNodes("//Reference")

        For i = 0 To references.Count - 1
            If Not references(i).Attributes("URI").Value.StartsWith("#") Then
                ' If three external references name two existing files, MediaEnvelope gets two
                ' items while MediaEnvelopeCount reaches three.
                Dim mediaPath As String = CheckTransferEnvelope.RelativePathTo(envelopeFilePath, references(i).Attributes("URI").Value)
                If File.Exists(mediaPath) Then
                    MediaEnvelope.Add(New MediaEnvelope(mediaPath, Path.GetDirectoryName(mediaPath), pBar1))
                End If

                ' The bar steps once for each external reference, whether or not its file exists.
                pBar1.PerformStep()
                MediaEnvelopeCount += 1
            End If

        Next

    End Sub
End Class

Public Class MediaEnvelope
    Inherits XMLFile

    Public ElectronicFileEnvelope As ArrayList '電子檔案信封清單
    Public ElectronicFileEnvelopeCount As Integer = 0
    Dim _envelopeFilePath As String

    Sub New(ByVal filename As String, ByVal envelopeFilePath As String, ByRef pBar1 As ProgressBar)
        MyBase.New(filename, False)
        ElectronicFileEnvelope = New ArrayList
        frmDetailScreen.writeLog("", Me)
        _envelopeFilePath = envelopeFilePath

        Dim xdoc = MyBase.xmlDocument
        ' The table is shared and replaced for each media envelope built, so it keeps only the
        ' last envelope's entries.
        XMLFile.mediaEnveFiles = New Hashtable()
        ' When the root has this child, each external reference path is mapped to it;
        ' Hashtable.Add throws if the same resolved path appears twice.
        Dim organEnvelope As XmlNode = xdoc.DocumentElement.SelectSingleNode("受移轉機關金鑰信封")

        Dim references As XmlNodeList = xdoc.SelectNodes("//Reference")

        For i = 0 To references.Count - 1
            If Not references(i).Attributes("URI").Value.StartsWith("#") Then
                If Not organEnvelope Is Nothing Then
                    Dim referencePath As String = CheckTransferEnvelope.RelativePathTo(envelopeFilePath, references(i).Attributes("URI").Value)
                    XMLFile.mediaEnveFiles.Add(referencePath, organEnvelope)
                End If
                ' MetaData.XML is the volume's metadata file, not an electronic file envelope.
                If references(i).Attributes("URI").Value.ToLower.Contains("metadata") Then Continue For
                Dim filePath As String = CheckTransferEnvelope.RelativePathTo(envelopeFilePath, references(i).Attributes("URI").Value)
                If File.Exists(filePath) Then
                    ' Each existing file is loaded as a plain XMLFile and logged on its own.
                    Dim envelopeFile As New XMLFile(filePath, False)
                    ElectronicFileEnvelope.Add(envelopeFile)

                    frmDetailScreen.writeLog("", envelopeFile)
                End If

                pBar1.PerformStep()
                ElectronicFileEnvelopeCount += 1
            End If
        Next

    End Sub
End Class
