' Gathers plan numbers from DataMate into QueryHistoryDT and builds a report from them, writes the
' validation results held in _XMLFileCollection to an XML log at logFilePath, and scans folders
' for qualifying XML envelope files to list in dgvXMLPathList. The report button reads only plans
' already placed in QueryHistoryDT by the history query, so the query has to run first. During
' long work, panelMessage with labelMessage1 shows progress. The labelMessage_LostFocus handler is
' attached while the panel is up and removed afterwards. The shared _break flag lets the recursive
' folder scan stop early. The path buttons fill the text boxes that these actions read.
Imports System.IO

Imports System.Xml

Imports System.Runtime.InteropServices

Imports System.Security

Imports Com.Fennono.DigitalFilesToolKits.Entity

Imports Com.Fennono.DigitalFilesToolKits.DataAcess


Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Chooses a date-range or plan-number filter from the radio button, then turns each plan in
    ''' the result into one row of QueryHistoryDT and calls GetHistoryQuery to show the list.
    ''' </summary>
    Private Sub btnHistoryQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryQuery.Click
        Dim Str1 As String = ""
        Dim HistoryPlanNoDT As DataTable
        If rbQueryDate.Checked = True Then
            ' Both ends are zero-padded year/month/day text, so comparing them as strings orders
            ' them the same way as the dates they stand for.
            Dim strDateS As String = dtQueryDate.Value.ToString("yyyy/MM/dd")
            Dim strDateE As String = dtQueryDateE.Value.ToString("yyyy/MM/dd")
            ' The dates are text in the format the DataMate insert stores RunDate in. BETWEEN
            ' includes both ends.
            Str1 = "Select DISTINCT PlanNo,RunDate From DataMate Where RunDate BETWEEN '" + strDateS + "' AND '" + strDateE + "'"
        Else
            ' Single quotes are doubled so the plan number stays one SQL string literal; a typed
            ' A'1 is sent as A''1.
            Str1 = "Select DISTINCT PlanNo,RunDate From DataMate Where PlanNO='" + txtQueryPlanNo.Text.Replace("'", "''") + "'"

        End If


        HistoryPlanNoDT = New DataTable

        ' The empty table created above is replaced by the table the query returns.
        HistoryPlanNoDT = CommonDB.ExecuteSelectQuery(Str1)
        ' With no matching rows nothing is added and the grid is not refreshed.
        If HistoryPlanNoDT.Rows.Count > 0 Then
            For i As Integer = 0 To HistoryPlanNoDT.Rows.Count - 1
                ' Rows are appended to QueryHistoryDT without clearing it, so repeated queries add
                ' to the list; a plan already listed is not added again. NUM continues from the
                ' current row count.
                If QueryHistoryDT.DT.Select("HistoryPlanNo='" & HistoryPlanNoDT.Rows(i).Item("PlanNo").ToString.Replace("'", "''") & "'").Length > 0 Then Continue For
                Dim row As DataRow = QueryHistoryDT.DT.NewRow()
                row("NUM") = QueryHistoryDT.DT.Rows.Count + 1
                row("HistoryPlanNo") = HistoryPlanNoDT.Rows(i).Item("PlanNo")
                Dim sArray() As String
                ' Keeps only the text before the first space of RunDate, which drops a time part;
                ' a value with no space is kept whole.
                sArray = HistoryPlanNoDT.Rows(i).Item("RunDate").ToString.Split(" "c)
                row("HistoryDate") = sArray(0)
                ' Both range columns hold the plan number itself, so each row covers exactly one
                ' plan.
                row("HistoryRangeS") = HistoryPlanNoDT.Rows(i).Item("PlanNo")
                row("HistoryRangeE") = HistoryPlanNoDT.Rows(i).Item("PlanNo")
                ' Both amounts are read from the text boxes when the button is clicked, so every
                ' row added by one query gets the same two values.
                row("HistoryOnLineAmount") = CIntSafe(txtHistoryOnLineAmount.Text.Trim)
                row("HistoryPaperAmount") = CIntSafe(txtHistoryPaperAmount.Text.Trim)
                ' New rows start selected.
                row("CHECK") = True
                QueryHistoryDT.DT.Rows.Add(row)

            Next

            GetHistoryQuery()
        End If

    End Sub

    Private Sub dg2_MouseUp(sender As Object, e As MouseEventArgs) Handles dg2.MouseUp


    End Sub

    Private Sub dg2_DataSourceChanged(sender As Object, e As EventArgs) Handles dg2.DataSourceChanged
    End Sub

    Private Sub dg2_CurrentCellChanged(sender As Object, e As EventArgs) Handles dg2.CurrentCellChanged

    End Sub

    Private Sub dg2_Click(sender As Object, e As EventArgs) Handles dg2.Click
    End Sub

    Private Sub dg2_MouseDown(sender As Object, e As MouseEventArgs) Handles dg2.MouseDown
    End Sub

    ''' <summary>
    ''' Needs an output path, then copies every DataMate row of each listed plan into a fresh
    ''' EnvelopeDT and every HistoryInfo row of those plans into HistoryDT. It then calls
    ''' SetPdesYearInfo, SaveEnvironment and btCreateReportProc in that order. The completion
    ''' message and the RunningState change happen only when btCreateReportProc returns True.
    ''' </summary>
    Private Sub bnQueryReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bnQueryReport.Click
        Dim iEnvelopData As Integer
        Dim AllEnvelopDT As DataTable
        If txQueryOutPath.Text = "" Then
            ShowInfoMsg("請輸入技術鑑定報告產生路徑")
            Return
        End If

        Cursor = Cursors.WaitCursor
        ' EnvelopeDT is rebuilt on each click, so envelopes loaded for an earlier report are not
        ' carried into this one.
        EnvelopeDT = CreateEnvelopeDT()

        If QueryHistoryDT.DT.Rows.Count > 0 Then
            ' Runs on the listed plans before any of their DataMate rows are read.
            checkQueryHistoryDT()
            AllEnvelopDT = New DataTable
            For Paldi As Integer = 0 To QueryHistoryDT.DT.Rows.Count - 1
                ' ImportRow copies each row into EnvelopeDT and keeps its values, so the rows of
                ' all plans end up in one table, in the order the plans are listed.
                AllEnvelopDT = CommonDB.ExecuteSelectQuery("Select * FROM DataMate Where PlanNo=" + "'" + Convert.ToString(QueryHistoryDT.DT.Rows(Paldi).Item("HistoryPlanNo")).Replace("'", "''") + "'")

                For i As Integer = 0 To AllEnvelopDT.Rows.Count - 1
                    EnvelopeDT.ImportRow(AllEnvelopDT.Rows(i))
                Next

            Next


            iEnvelopData = EnvelopeDT.Rows.Count
            ShowInfoMsg("已讀取電子檔案封裝檔數量：" + iEnvelopData.ToString + vbCrLf + "符合清理條件的電子檔案封裝檔數量：" + EnvelopeDT.Rows.Count.ToString)
            Cursor = Cursors.WaitCursor
            panelMessage.Visible = True
            AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            labelMessage1.Text = "產生鑑定報告中"
            PbReport.Visible = True
            ' The bar runs from 1 to 10 in steps of 1 and starts at 1.
            PbReport.Maximum = 10
            PbReport.Minimum = 1
            PbReport.Step = 1
            PbReport.Value = 1
            ' Update repaints the panel at once, because the click handler keeps the UI thread
            ' busy until the report is done.
            panelMessage.Update()


            For s As Integer = 0 To QueryHistoryDT.DT.Rows.Count - 1
                ' The same quote doubling as above keeps each plan number inside its literal.
                AllEnvelopDT = CommonDB.ExecuteSelectQuery("Select HistoryItem,HistoryDate,HistoryRangeS,HistoryRangeE,HistoryOnLineAmount,HistoryPaperAmount,HistoryPlanNo From HistoryInfo where HistoryPlanNo='" & Convert.ToString(QueryHistoryDT.DT.Rows(s).Item("HistoryPlanNo")).Replace("'", "''") & "'")
                For Paldi As Integer = 0 To AllEnvelopDT.Rows.Count - 1
                    HistoryDT.DT.ImportRow(AllEnvelopDT.Rows(Paldi))
                Next

            Next

            SetPdesYearInfo()

            SaveEnvironment()

            ' When this returns False, no message is shown here and RunningState is left as it
            ' was; control falls through to the cleanup below.
            If btCreateReportProc(txQueryOutPath.Text) = True Then
                panelMessage.Visible = False
                ShowInfoMsg("產生鑑定報告完成!")
                RunningState = EnumModule.VerifyState.產生鑑定報告
            End If

        Else
            ShowInfoMsg("無查詢資料")
        End If
        ' The cleanup runs whether or not data was found. Removing a handler that was never
        ' attached, as in the no-data branch, has no effect.
        RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
        panelMessage.Visible = False
        Cursor = Cursors.Default
    End Sub

    Private Sub bnQueryOutPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnQueryOutPath.Click
        If oFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txQueryOutPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub pnlSubMenu3_1Content_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSubMenu3_1Content.Paint

    End Sub

    ''' <summary>
    ''' Disposing the timer first stops it, so the log is written once. One element is added under
    ''' the root for each entry of _XMLFileCollection. Each check is a bitwise test of xMLFile驗證結果
    ''' against a Rule flag. A non-XML file or a non-envelope file gets a single error and none of
    ''' the other sections.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Timer1.Dispose()
            Dim xmlStr As String = "<檢測結果></檢測結果>"
            Dim xmlDocument As XmlDocument = New XmlDocument
            ' With no resolver, loading the document fetches no external resources.
            xmlDocument.XmlResolver = Nothing
            xmlDocument.LoadXml(xmlStr)
            For i As Integer = 0 To _XMLFileCollection.Count - 1
                Dim xmlElementFile As XmlElement = xmlDocument.CreateElement("檔案")
                xmlElementFile.SetAttribute("檔名", _XMLFileCollection.Item(i).fileName)

                ' (x And F) = F holds only when every bit of F is set in x; if x carries F
                ' together with other flags, the And keeps just F and the test passes.
                If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.非XML) = Rule.非XML Then
                    Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                    xmlElementError.InnerText = "檔案不是合法的XML"
                    xmlElementFile.AppendChild(xmlElementError)
                ElseIf (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.非數位封裝檔) = Rule.非數位封裝檔 Then
                    Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                    xmlElementError.InnerText = "檔案不是數位封裝檔XML"
                    xmlElementFile.AppendChild(xmlElementError)
                Else

                    Dim xmlElement格式檢測 As XmlElement = xmlDocument.CreateElement("格式檢測")

                    ' When the document-type flag is set, it replaces the DTD messages in the
                    ' format section.
                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.不符合規定文件類型) = Rule.不符合規定文件類型 Then
                        Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                        xmlElementError.InnerText = "文件型別未指定,請於XML中加入DocumentType宣告"
                        xmlElement格式檢測.AppendChild(xmlElementError)
                    Else
                        ' Duplicates are found by the full exception text, but the text written
                        ' has the schema-exception prefix removed.
                        Dim arrError As New ArrayList
                        If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.不符合DTD規範) = Rule.不符合DTD規範 Then
                            Dim errorCount As Long = _XMLFileCollection.Item(i).格式錯誤項目.Length
                            For index As Integer = 0 To errorCount - 1
                                If arrError.Contains(_XMLFileCollection.Item(i).格式錯誤項目(index).ToString) = False Then
                                    Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                                    xmlElementError.InnerText = _XMLFileCollection.Item(i).格式錯誤項目(index).ToString.Replace("System.Xml.Schema.XmlSchemaValidationException:", "")
                                    xmlElement格式檢測.AppendChild(xmlElementError)
                                    arrError.Add(_XMLFileCollection.Item(i).格式錯誤項目(index).ToString)
                                End If
                            Next
                        Else
                            Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                            xmlElementNoError.InnerText = "格式檢測正確"
                            xmlElement格式檢測.AppendChild(xmlElementNoError)
                        End If

                    End If

                    Dim xmlElement資料檢測 As XmlElement = xmlDocument.CreateElement("資料檢測")

                    ' Rule violations, then missing fields, then missing attributes are listed,
                    ' each as its own error element in that order.
                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.資料檢測失敗) = Rule.資料檢測失敗 Then

                        For j As Integer = 0 To _XMLFileCollection.Item(i).違反原則集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            xmlElementError.InnerText = _XMLFileCollection.Item(i).違反原則集合.Item(j).ToString
                            xmlElement資料檢測.AppendChild(xmlElementError)
                        Next

                        For j As Integer = 0 To _XMLFileCollection.Item(i).必要欄位未輸入集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            ' Each missing field name is written followed by the suffix string.
                            xmlElementError.InnerText = _XMLFileCollection.Item(i).必要欄位未輸入集合.Item(j).ToString + " 欄位未輸入"
                            xmlElement資料檢測.AppendChild(xmlElementError)
                        Next

                        For j As Integer = 0 To _XMLFileCollection.Item(i).必要屬性未輸入集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            xmlElementError.InnerText = "屬性未輸入：" + _XMLFileCollection.Item(i).必要屬性未輸入集合.Item(j).ToString
                            xmlElement資料檢測.AppendChild(xmlElementError)
                        Next

                    Else
                        Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                        xmlElementNoError.InnerText = "資料檢測正確"
                        xmlElement資料檢測.AppendChild(xmlElementNoError)
                    End If

                    Dim xmlElement外部檔案雜湊值檢測 As XmlElement = xmlDocument.CreateElement("外部檔案雜湊值檢測")

                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.雜湊錯誤) = Rule.雜湊錯誤 Then
                        For j As Integer = 0 To _XMLFileCollection.Item(i).雜湊錯誤外部檔案集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            xmlElementError.InnerText = _XMLFileCollection.Item(i).雜湊錯誤外部檔案集合.Item(j).ToString
                            xmlElement外部檔案雜湊值檢測.AppendChild(xmlElementError)
                        Next
                    Else
                        Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                        xmlElementNoError.InnerText = "外部檔案雜湊值檢測正確"
                        xmlElement外部檔案雜湊值檢測.AppendChild(xmlElementNoError)
                    End If

                    Dim xmlElement遺失外部檔案檢測 As XmlElement = xmlDocument.CreateElement("遺失外部檔案檢測")
                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.遺失外部檔案) = Rule.遺失外部檔案 Then
                        For j As Integer = 0 To _XMLFileCollection.Item(i).遺失外部檔案集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            xmlElementError.InnerText = _XMLFileCollection.Item(i).遺失外部檔案集合.Item(j).ToString
                            xmlElement遺失外部檔案檢測.AppendChild(xmlElementError)
                        Next
                    Else
                        Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                        xmlElementNoError.InnerText = "遺失外部檔案檢測正確"
                        xmlElement遺失外部檔案檢測.AppendChild(xmlElementNoError)
                    End If

                    Dim xmlElement外部檔案不符規定檢測 As XmlElement = xmlDocument.CreateElement("外部檔案不符規定檢測")
                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.外部檔案不符規定) = Rule.外部檔案不符規定 Then
                        For j As Integer = 0 To _XMLFileCollection.Item(i).不符規定外部檔案集合.Count - 1
                            Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                            xmlElementError.InnerText = _XMLFileCollection.Item(i).不符規定外部檔案集合.Item(j).ToString
                            xmlElement外部檔案不符規定檢測.AppendChild(xmlElementError)
                        Next
                    Else
                        Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                        xmlElementNoError.InnerText = "外部檔案皆符合規定"
                        xmlElement外部檔案不符規定檢測.AppendChild(xmlElementNoError)
                    End If

                    ' The certificate section is added even when there are no certificates, in
                    ' which case it stays empty.
                    Dim xmlElement憑證資訊 As XmlElement = xmlDocument.CreateElement("憑證資訊")
                    Dim certstr As String = ""
                    If (_XMLFileCollection.Item(i).憑證陣列.Count > 0) Then

                        For j As Integer = 0 To _XMLFileCollection.Item(i).憑證陣列.Count - 1
                            ' For a missing certificate, the date text below throws on the missing
                            ' object and the exception is caught, so the entry holds only the
                            ' error text.
                            If _XMLFileCollection.Item(i).憑證陣列(j).X509Certificate Is Nothing Then
                                certstr = "錯誤的憑證"
                            Else
                                Try

                                    certstr = String.Format(
                                            "發行者 : {0} , 發給 : {1} , 狀態 : {2}",
                                            _XMLFileCollection.Item(i).憑證陣列(j).X509Certificate.Issuer,
                                            _XMLFileCollection.Item(i).憑證陣列(j).X509Certificate.Subject,
                                            _XMLFileCollection.Item(i).憑證陣列(j).憑證狀態.ToString())
                                Catch ex As Exception
                                    certstr = "錯誤的憑證"
                                End Try
                            End If

                            ' If any date part throws, the whole suffix is dropped and certstr
                            ' keeps the issuer and subject text built above.
                            Try
                                certstr = certstr + " ; " + "憑證有效期間自" + _XMLFileCollection.Item(i).憑證陣列(j).X509Certificate.NotBefore.ToShortDateString() +
                                                " 至:" + _XMLFileCollection.Item(i).憑證陣列(j).X509Certificate.NotAfter.ToShortDateString() +
                                                "  簽章時間:" + _XMLFileCollection.Item(i).憑證陣列(j).signTime.ToShortDateString()
                            Catch ex As Exception
                            End Try
                            Dim xmlElementEror As XmlElement = xmlDocument.CreateElement("憑證")
                            xmlElementEror.InnerText = certstr
                            xmlElement憑證資訊.AppendChild(xmlElementEror)
                        Next
                    End If

                    Dim xmlElement簽章檢測 As XmlElement = xmlDocument.CreateElement("簽章檢測")
                    ' Only nodes whose isValid is False are reported. The inner loop repeats the
                    ' same node message once per reference, and arrError keeps it to one entry.
                    ' Messages ending in the success text tested below are left out.
                    If (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.簽章驗證失敗) = Rule.簽章驗證失敗 Then
                        Dim arrError As New ArrayList
                        For j As Integer = 0 To _XMLFileCollection.Item(i).xmlSignatureNodeCollection.Count - 1

                            Try

                                If _XMLFileCollection.Item(i).xmlSignatureNodeCollection(j).isValid = False Then

                                    For h As Integer = 0 To _XMLFileCollection.Item(i).xmlSignatureNodeCollection(j).xmlSignatureReferenceCollection.Count - 1
                                        Try
                                            Dim sErrorMessage As String = _XMLFileCollection.Item(i).xmlSignatureNodeCollection(j).Message.ToString
                                            If arrError.Contains(sErrorMessage) = False And Not sErrorMessage.EndsWith("驗簽成功") Then
                                                Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                                                xmlElementError.InnerText = _XMLFileCollection.Item(i).xmlSignatureNodeCollection(j).Message.ToString
                                                xmlElement簽章檢測.AppendChild(xmlElementError)
                                                arrError.Add(sErrorMessage)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Next
                                End If
                            Catch ex As Exception
                            End Try
                        Next
                    ElseIf (_XMLFileCollection.Item(i).xMLFile驗證結果 And Rule.XMLDecryptFaile) = Rule.XMLDecryptFaile Then
                        ' A decryption failure is reported only when the signature flag is not
                        ' set, because the signature branch is tested first.
                        Dim xmlElementError As XmlElement = xmlDocument.CreateElement("檢測錯誤")
                        xmlElementError.InnerText = "外部檔案解密失敗,無法驗簽"
                        xmlElement簽章檢測.AppendChild(xmlElementError)
                    Else
                        Dim xmlElementNoError As XmlElement = xmlDocument.CreateElement("檢測正確")
                        xmlElementNoError.InnerText = "簽章檢測正確"
                        xmlElement簽章檢測.AppendChild(xmlElementNoError)
                    End If

                    ' The sections are appended in a fixed order: format, data, hash, missing
                    ' files, non-conforming files, certificates, signature.
                    xmlElementFile.AppendChild(xmlElement格式檢測)

                    xmlElementFile.AppendChild(xmlElement資料檢測)

                    xmlElementFile.AppendChild(xmlElement外部檔案雜湊值檢測)

                    xmlElementFile.AppendChild(xmlElement遺失外部檔案檢測)

                    xmlElementFile.AppendChild(xmlElement外部檔案不符規定檢測)

                    xmlElementFile.AppendChild(xmlElement憑證資訊)

                    xmlElementFile.AppendChild(xmlElement簽章檢測)

                End If
                xmlDocument.DocumentElement.AppendChild(xmlElementFile)

            Next
            ' An exception while building or saving the log is shown, and in that case nothing is
            ' saved to logFilePath.
            xmlDocument.Save(logFilePath)
        Catch ex As Exception
            ShowErrMsg("產生檢測結果時發生異常-" & ex.Message)
        End Try


        ' The form closes after the log step, including after a caught error, when the fourth
        ' command-line argument is Y in either case.
        If My.Application.CommandLineArgs.Item(3).ToUpper = "Y" Then
            Me.Close()
        End If
    End Sub


    Private Sub pnlSubMenu2_1Content_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSubMenu2_1Content.Paint

    End Sub

    Private Sub btnCertPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCertPath.Click
        ' Only .cer files are offered in the file dialog.
        oFileBrowser.Filter = "CER files (*.cer)|*.cer"
        If oFileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCert.Text = oFileBrowser.FileName
        End If

    End Sub

    Private Sub lbGCALink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbGCALink.LinkClicked
        ' Starts IExplore.exe with the fixed query page as its argument.
        Process.Start("IExplore.exe", "https://gca.nat.gov.tw/GCP/views/PEXE_Query/Query.CEXE")
    End Sub

    Private Sub Panel14_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel14.Paint

    End Sub

    Private Sub GrpBox系統參數_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrpBox系統參數.Enter

    End Sub

    Private Sub btInXMLPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInXMLPath.Click
        ' Only XML files are offered in the file dialog.
        oFileBrowser.Filter = "XML files (*.XML)|*.XML"
        If oFileBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            txInXMLPath.Text = oFileBrowser.FileName
        End If
    End Sub


    ''' <summary>
    ''' Of the five content panels touched here, only the 2_0 panel is left visible.
    ''' </summary>
    Private Sub lblSubMenu2_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSubMenu2_0.Click
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu2_0Content.Visible = True
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_3Content.Visible = False
        pnlSubMenu2_6Content.Visible = False
    End Sub

    Private Sub bnXMLPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnXMLPath.Click
        If oFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txXMLPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub bnXMLPathList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnXMLPathList.Click
        If oFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txXMLPathList.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub bnlist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnlist.Click
        envelopeList()
    End Sub

    ''' <summary>
    ''' Clears the grid binding, and only when a folder path is given rebuilds XMLPathListDT, scans
    ''' the folder tree into it, builds the columns and binds the table. If an exception occurs, the
    ''' panel is hidden and the message shown, and the rows found so far are not bound.
    ''' </summary>
    Private Sub envelopeList()
        dgvXMLPathList.DataSource = Nothing
        If txXMLPath.Text.Equals("") = False Then
            Try
                XMLPathListDT = CreateXMLPathListDT()
                panelMessage.Visible = True

                AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                buttonBreak.Visible = False
                checkXMLPathListDirectory(txXMLPath.Text)
                Dim tableStyle As New DataGridTableStyle
                tableStyle.MappingName = XMLPathListDT.TableName
                SetXMLPathListColume(dgvXMLPathList, XMLPathListDT, tableStyle)
                dgvXMLPathList.DataSource = XMLPathListDT
                ' The flag is cleared after the scan so that a later scan does not stop at once.
                _break = False
                RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                panelMessage.Visible = False
            Catch ex As Exception
                RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                panelMessage.Visible = False
                ShowErrMsg("產生清單時發生異常-" & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Depth first: each subfolder is scanned before this folder's own files, so rows from deeper
    ''' folders come first. importData holds the last subfolder's result until a file in this folder
    ''' is added, which sets it to True.
    ''' </summary>
    Private Function checkXMLPathListDirectory(ByVal path As String) As Boolean
        labelMessage1.Text = "處理目錄" + path
        panelMessage.Update()
        Dim importData As Boolean = False
        Dim directoryInfo As DirectoryInfo = New DirectoryInfo(path)
        Dim directoryInfos() As DirectoryInfo = directoryInfo.GetDirectories
        Dim i As Integer = 0
        For i = 0 To directoryInfos.Length - 1
            importData = checkXMLPathListDirectory(directoryInfos(i).FullName)
            If _break = True Then
                Exit For
            End If
        Next
        Dim fileInfos() As FileInfo = directoryInfo.GetFiles("*.xml")
        Dim fileInfo As FileInfo
        For Each fileInfo In fileInfos
            ' DoEvents handles pending window messages between files, which keeps the panel
            ' painted and lets a click change _break during the scan.
            Application.DoEvents()
            labelMessage1.Text = String.Format("處理檔案{0}", fileInfo.FullName)
            labelMessage2.Text = ""
            panelMessage.Update()
            ' Files that fail this check are skipped and never filtered or listed.
            If Util.是否為附件三封裝檔(fileInfo.FullName) Then

                Dim chechboo As Boolean = True
                ' The filter applies only when there are exactly four arguments and the second is
                ' not empty, written as year or year=class.
                If My.Application.CommandLineArgs.Count = 4 Then
                    If Not My.Application.CommandLineArgs.Item(1).Equals("") Then
                        chechboo = False
                        Dim argy() As String = My.Application.CommandLineArgs.Item(1).Split("="c)
                        Dim argx() As String = {Util.GetYear(fileInfo.FullName), Util.GetClass(fileInfo.FullName)}
                        ' Every compared pair must match. At most two parts are allowed; a third
                        ' would index past argx.
                        For k As Integer = 0 To argy.Length - 1
                            ' For the argument 110=A, k=0 sets chechboo to whether the year equals
                            ' 110, and k=1 sets it to whether the class equals A, which counts
                            ' only if the year check held.
                            chechboo = argy(k).Equals(argx(k)) AndAlso (k = 0 OrElse chechboo)
                        Next
                    End If
                End If
                If chechboo Then
                    Dim dr As DataRow = XMLPathListDT.NewRow()
                    ' Listed files start selected.
                    dr.Item("CHECK") = True
                    dr.Item("DocNo") = Util.GetDocNo(fileInfo.FullName)
                    dr.Item("FileNo") = Util.GetFileNo(fileInfo.FullName)
                    dr.Item("DocName") = Util.GetDocName(fileInfo.FullName)
                    dr.Item("FilePath") = fileInfo.FullName
                    XMLPathListDT.Rows.Add(dr)
                    importData = True
                End If
            End If
            ' The break flag is tested after each file, so a request to stop takes effect before
            ' the next file.
            If _break = True Then
                Exit For
            End If
        Next
        Return importData
    End Function

    ''' <summary>
    ''' Clears the grid's columns and inserts five, from selection through path, each bound to a
    ''' table column by DataPropertyName. With AutoGenerateColumns off, only these columns are
    ''' shown.
    ''' </summary>
    Private Sub SetXMLPathListColume(ByVal dg As DataGridView _
      , ByVal dt As DataTable _
      , ByVal ts As DataGridTableStyle)
        Dim width As Integer = dg.Width
        ' The columns are built here for each listing, so none are generated from the table.
        dgvXMLPathList.AutoGenerateColumns = False
        dgvXMLPathList.AllowUserToAddRows = False
        dgvXMLPathList.Columns.Clear()
        Dim DataGridViewCheckBoxColumn As New DataGridViewCheckBoxColumn()
        DataGridViewCheckBoxColumn.HeaderText = "選取"
        ' TrueValue and FalseValue are the Boolean values stored in CHECK, so ticking a box writes
        ' straight back to the row.
        DataGridViewCheckBoxColumn.DataPropertyName = "CHECK"
        DataGridViewCheckBoxColumn.TrueValue = True
        DataGridViewCheckBoxColumn.FalseValue = False
        DataGridViewCheckBoxColumn.ReadOnly = False
        Dim colume1X As Integer = width - DataGridViewCheckBoxColumn.Width
        dgvXMLPathList.Columns.Insert(0, DataGridViewCheckBoxColumn)

        Dim DataGridViewTextBoxColumn01 As New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn01.HeaderText = "文號"
        DataGridViewTextBoxColumn01.DataPropertyName = "DocNo"
        DataGridViewTextBoxColumn01.ReadOnly = False

        Dim colume2X As Integer = colume1X - DataGridViewTextBoxColumn01.Width
        dgvXMLPathList.Columns.Insert(1, DataGridViewTextBoxColumn01)


        Dim DataGridViewTextBoxColumn02 As New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn02.HeaderText = "檔號"
        DataGridViewTextBoxColumn02.DataPropertyName = "FileNo"
        DataGridViewTextBoxColumn02.ReadOnly = False
        Dim colume3x As Integer = colume2X - DataGridViewTextBoxColumn02.Width
        dgvXMLPathList.Columns.Insert(2, DataGridViewTextBoxColumn02)


        Dim DataGridViewTextBoxColumn03 As New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn03.HeaderText = "案名"
        DataGridViewTextBoxColumn03.DataPropertyName = "DocName"
        DataGridViewTextBoxColumn03.ReadOnly = False
        Dim colume4X As Integer = colume3x - DataGridViewTextBoxColumn03.Width
        dgvXMLPathList.Columns.Insert(3, DataGridViewTextBoxColumn03)


        Dim DataGridViewTextBoxColumn04 As New DataGridViewTextBoxColumn()
        DataGridViewTextBoxColumn04.HeaderText = "電子檔案路徑"
        DataGridViewTextBoxColumn04.DataPropertyName = "FilePath"
        DataGridViewTextBoxColumn04.ReadOnly = False
        ' The path column sizes itself to the cells on screen, so long paths widen it.
        DataGridViewTextBoxColumn04.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        Dim colume5X As Integer = colume4X - DataGridViewTextBoxColumn04.Width
        dgvXMLPathList.Columns.Insert(4, DataGridViewTextBoxColumn04)
    End Sub


    Private Sub btnCreateXMLPathList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateXMLPathList.Click

        ' The list is created only when the pre-check returns True.
        If CheckBeforeeXMLPathListShow() = True Then
            createXMLPathList()
        End If

    End Sub

End Class
