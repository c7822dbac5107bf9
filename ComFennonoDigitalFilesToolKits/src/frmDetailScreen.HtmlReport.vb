' Builds two HTML reports from XML-parsed templates: a main report ("技術鑑定報告…") and a per-package
' list of files ("檔案類型清查詳細清單…"). GetHtmlDate fills the main template section by section from
' several sources: the form's controls, the shared EnvelopeDT, QueryHistoryDT, HistoryDT and
' SamplingDT tables, and CommonDB queries. Along the way it stores intermediate DataTables in
' m_Ds, which later sections read back by name. Many tables are filled by cloning a template row
' with ID 'CONTEXTS', inserting the clones and then removing the template. The detail list is
' built only after the main report has been saved. Its path is fixed in advance, so the main
' report can already link to it.
Imports System.Xml
Imports System.IO
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when both files are written. Each of the two phases catches its own exception,
    ''' shows it through ShowErrMsg with message and stack trace, and returns False. strHtmlPath is
    ''' the output folder and is joined with a backslash. The templates, ddlSet.xml and
    ''' fileFormat.xml are read from Application.StartupPath.
    ''' </summary>
    Private Function GetHtmlDate(ByVal strHtmlPath As String) As Boolean
        Dim blnIsSuccess As Boolean = True
        Dim dr As DataRow
        ' One timestamp serves both output names, so the two files saved by one run share a
        ' suffix. strDetailUrl is known before the detail list exists, so the main report can
        ' point to it.
        Dim strDateTime = GetNowDateTime(2)
        Dim strDetailUrl As String = strHtmlPath & "\檔案類型清查詳細清單" & strDateTime & ".html"
        ' m_Ds is replaced on every call. This method adds Att1 and Att3 to it, then reads both
        ' back by table name further down.
        m_Ds = New DataSet
        Try
            Dim doc As New XmlDocument
            ' The template is parsed by XmlDocument, so it must be well-formed XML. A missing file
            ' or a parse error goes to the first Catch, and nothing is saved. XPath matching is
            ' case-sensitive, so the upper-case SPAN, TABLE, TR and ID names must match the
            ' template exactly.
            doc.Load(Application.StartupPath & "\" & "技術鑑定報告範本.html")
            ' Each section is found by a SPAN ID and its fields by itemprop. If any of these is
            ' absent, SelectSingleNode returns Nothing and the following InnerText access throws,
            ' ending the first phase.
            Dim node As XmlNode = doc.SelectSingleNode("//SPAN[@ID='應用程式伺服機']")
            '基本資料-應用程式伺服器
            node.SelectSingleNode(".//SPAN[@itemprop='作業系統']").InnerText = GetDdlSelected(ddlAppOs)
            node.SelectSingleNode(".//SPAN[@itemprop='IIS']").InnerText = GetDdlSelected(ddlAppIis)
            node.SelectSingleNode(".//SPAN[@itemprop='程式語言版本']").InnerText = GetDdlSelected(ddlAppNet)
            node.SelectSingleNode(".//SPAN[@itemprop='CPU']").InnerText = txAppCpu.Text
            node.SelectSingleNode(".//SPAN[@itemprop='主記憶體']").InnerText = txAppRam.Text
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟']").InnerText = txAppHd.Text
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟總容量']").InnerText = txAppHdTotal.Text
            ' The usage rate and the warning-time estimate come from CalcRate and CalcWarningTime,
            ' fed the raw text of the total, used, growth and threshold boxes. This method passes
            ' the strings through without checking them.
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟使用率']").InnerText = CalcRate(txAppHdTotal.Text, txAppHdUsed.Text)
            node.SelectSingleNode(".//SPAN[@itemprop='每月平均成長資料量']").InnerText = txAppHdAvg.Text
            node.SelectSingleNode(".//SPAN[@itemprop='預估達警戒容量時間']").InnerText = CalcWarningTime(txAppHdWarn.Text, txAppHdAvg.Text, txAppHdTotal.Text, txAppHdUsed.Text)

            Dim xmlSet As New XmlDocument
            ' When ddlSet.xml is missing, xmlSet stays an empty document and is still passed to
            ' each suggestion lookup below.
            If File.Exists(Application.StartupPath + "\ddlSet.xml") Then xmlSet.Load(Application.StartupPath + "\ddlSet.xml")
            ' One suggestion is fetched per selected dropdown value, keyed by the group names for
            ' operating system, IIS version and .NET version. The capacity of 3 only presizes the
            ' list.
            Dim arrAppSug As New ArrayList(3)
            arrAppSug.Add(GetElementValueByAttribute("作業系統", GetDdlSelected(ddlAppOs), xmlSet))
            arrAppSug.Add(GetElementValueByAttribute("IIS版本", GetDdlSelected(ddlAppIis), xmlSet))
            arrAppSug.Add(GetElementValueByAttribute("NET版本", GetDdlSelected(ddlAppNet), xmlSet))
            Dim iStart As Integer = 1
            Dim strSug As String = ""
            For Each strItem As String In arrAppSug
                ' Entries are numbered with 、 and only non-blank ones advance the number. For
                ' example, the first gives "1、" and the first suggestion.
                If strItem.Trim <> "" Then
                    strSug = strSug & iStart.ToString & "、" & strItem & vbCrLf
                    iStart = iStart + 1
                End If
            Next
            ' The numbered suggestions, each ending in CR-LF, are stored as plain text, so no
            ' markup in them is interpreted.
            node.SelectSingleNode(".//SPAN[@itemprop='建議事項']").InnerText = strSug

            '基本資料-資料庫伺服器
            node = doc.SelectSingleNode("//SPAN[@ID='資料庫伺服機']")
            node.SelectSingleNode(".//SPAN[@itemprop='作業系統']").InnerText = GetDdlSelected(ddlDbOs)
            node.SelectSingleNode(".//SPAN[@itemprop='資料庫']").InnerText = GetDdlSelected(ddlDbDataBase)
            node.SelectSingleNode(".//SPAN[@itemprop='CPU']").InnerText = txDbCpu.Text
            node.SelectSingleNode(".//SPAN[@itemprop='主記憶體']").InnerText = txDbRam.Text
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟']").InnerText = txDbHd.Text
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟總容量']").InnerText = txDbHdTotal.Text
            node.SelectSingleNode(".//SPAN[@itemprop='資料硬碟使用率']").InnerText = CalcRate(txDbHdTotal.Text, txDbHdUsed.Text)
            node.SelectSingleNode(".//SPAN[@itemprop='每月平均成長資料量']").InnerText = txDbHdAvg.Text
            node.SelectSingleNode(".//SPAN[@itemprop='預估達警戒容量時間']").InnerText = CalcWarningTime(txDbHdWarn.Text, txDbHdAvg.Text, txDbHdTotal.Text, txDbHdUsed.Text)

            Dim arrDbSug As New ArrayList(2)
            arrDbSug.Add(GetElementValueByAttribute("作業系統", GetDdlSelected(ddlDbOs), xmlSet))
            arrDbSug.Add(GetElementValueByAttribute("資料庫", GetDdlSelected(ddlDbDataBase), xmlSet))

            ' Counter and text are reset so the database server's suggestions restart at 1, with
            ' blanks skipped as above. For example, a blank OS suggestion and a non-blank database
            ' one give a single line starting "1、".
            iStart = 1
            strSug = ""
            For Each strItem As String In arrDbSug
                If strItem.Trim <> "" Then
                    strSug = strSug & iStart.ToString & "、" & strItem & vbCrLf
                    iStart = iStart + 1
                End If
            Next
            node.SelectSingleNode(".//SPAN[@itemprop='建議事項']").InnerText = strSug
            '基本資料-電子媒體
            node = doc.SelectSingleNode("//SPAN[@ID='電子媒體']")
            ' Each media text box has its CR-LF pairs replaced by character 11 (vertical tab),
            ' then gets its media label prefixed before being stored.
            node.SelectSingleNode(".//SPAN[@itemprop='磁帶']").InnerText = "磁帶" & txTypeFormat.Text.Replace(vbCrLf, Chr(11))
            node.SelectSingleNode(".//SPAN[@itemprop='光碟']").InnerText = "光碟" & txCdromFormat.Text.Replace(vbCrLf, Chr(11))
            node.SelectSingleNode(".//SPAN[@itemprop='磁碟']").InnerText = "磁碟" & txDiskFormat.Text.Replace(vbCrLf, Chr(11))

            ' Distinct type, version and format-type values are gathered in first-seen order
            ' through ArrayList.Contains. These lists drive both the count table here and the
            ' retention table further down.
            Dim arrType As New ArrayList
            Dim arrVersion As New ArrayList
            Dim arrFormatType As New ArrayList
            For i = 0 To EnvelopeDT.Rows.Count - 1
                If Not arrType.Contains(EnvelopeDT.Rows(i).Item("EnveFileType")) Then
                    arrType.Add(EnvelopeDT.Rows(i).Item("EnveFileType"))
                End If

                If Not arrVersion.Contains(EnvelopeDT.Rows(i).Item("EnveVer")) Then
                    arrVersion.Add(EnvelopeDT.Rows(i).Item("EnveVer"))
                End If

                If Not arrFormatType.Contains(EnvelopeDT.Rows(i).Item("EnveFormatType")) Then
                    arrFormatType.Add(EnvelopeDT.Rows(i).Item("EnveFormatType"))
                End If
            Next

            ' Att1 gets one row per occurring type/version/format combination, carrying the same
            ' labels as its HTML row. It stays in m_Ds and is later the source of the sampling
            ' table.
            Dim dt As DataTable = CreateTable("Att1")
            Dim amount As Integer = 0
            '檔案數量統計表
            Dim table As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileAmountStatistics']").SelectSingleNode(".//TABLE")
            Dim row As XmlNode = table.SelectSingleNode(".//TR[@ID='CONTEXTS']")
            ' Every combination is tried, and empty ones are dropped by the Continue For. For
            ' example, 2 types, 2 versions and 2 formats run eight filters but make rows only for
            ' the combinations present.
            For i = 0 To arrType.Count - 1
                For j = 0 To arrVersion.Count - 1
                    For k = 0 To arrFormatType.Count - 1
                        EnvelopeDT.DefaultView.RowFilter = "EnveFileType='" & arrType(i) & "' and EnveVer='" & arrVersion(j) & "' and EnveFormatType='" & arrFormatType(k) & "'"
                        If EnvelopeDT.DefaultView.Count = 0 Then Continue For
                        Dim newrow As XmlNode = row.CloneNode(True)
                        dr = dt.NewRow

                        ' Type codes map to three labels: "EnveElecFile" and "EnveElecPhoto" each
                        ' get their own, and any other value becomes "非封裝檔".
                        If arrType(i).ToString = "EnveElecFile" Then
                            newrow.SelectSingleNode(".//SPAN[@itemprop='檔案類別']").InnerText = "電子檔案"
                            dr.Item("SIGN_TYPE") = "電子檔案"
                        ElseIf arrType(i) = "EnveElecPhoto" Then
                            newrow.SelectSingleNode(".//SPAN[@itemprop='檔案類別']").InnerText = "紙本檔案"
                            dr.Item("SIGN_TYPE") = "紙本檔案"
                        Else
                            newrow.SelectSingleNode(".//SPAN[@itemprop='檔案類別']").InnerText = "非封裝檔"
                            dr.Item("SIGN_TYPE") = "非封裝檔"
                        End If

                        ' Format codes have just two labels: anything other than "EnveElecFile"
                        ' gets the second one.
                        If arrFormatType(k).ToString = "EnveElecFile" Then
                            newrow.SelectSingleNode(".//SPAN[@itemprop='封裝檔格式']").InnerText = "電子檔案格式"
                            dr.Item("ENVE_FORMAT") = "電子檔案格式"
                        Else
                            newrow.SelectSingleNode(".//SPAN[@itemprop='封裝檔格式']").InnerText = "電子影音檔案格式"
                            dr.Item("ENVE_FORMAT") = "電子影音檔案格式"
                        End If


                        ' An empty version is shown as "無法判定版本". The sampling section tests for
                        ' this exact literal, so the two strings must stay identical.
                        If arrVersion(j).ToString = "" Then
                            newrow.SelectSingleNode(".//SPAN[@itemprop='封裝檔版別']").InnerText = "無法判定版本"
                            dr.Item("ENVE_VER") = "無法判定版本"
                        Else
                            newrow.SelectSingleNode(".//SPAN[@itemprop='封裝檔版別']").InnerText = arrVersion(j)
                            dr.Item("ENVE_VER") = arrVersion(j)
                        End If

                        EnvelopeDT.DefaultView.RowFilter = "EnveFileType='" & arrType(i).ToString & "' and EnveVer='" & arrVersion(j).ToString & "' and EnveFormatType='" & arrFormatType(k).ToString & "'"
                        newrow.SelectSingleNode(".//SPAN[@itemprop='數量']").InnerText = EnvelopeDT.DefaultView.Count
                        dr.Item("CNT") = EnvelopeDT.DefaultView.Count
                        dt.Rows.Add(dr)
                        amount = amount + EnvelopeDT.DefaultView.Count
                        ' InsertAfter always places the clone right after the template row, so
                        ' each new row goes ahead of those added earlier. Combinations produced as
                        ' A then B read B, A once the template is gone.
                        table.InsertAfter(newrow, row)
                    Next
                Next
            Next
            m_Ds.Tables.Add(dt)
            ' The template row is removed only after every clone is placed, because it is the
            ' anchor for InsertAfter.
            table.RemoveChild(row)
            ' The total is the sum of the per-combination counts. The // path searches the whole
            ' document, so the first TR with ID SUM in the template must be this table's.
            table.SelectSingleNode("//TR[@ID='SUM']").SelectSingleNode(".//SPAN[@itemprop='合計']").InnerText = amount

            '性值檢查
            dt = CreateTable("Att3")
            ' isNum numbers the validity rows from 1, and iPass counts packages read from
            ' DataMate. arrErrFiles collects failing file paths across all history plans.
            Dim isNum As Integer = 1
            Dim iPass As Integer = 0
            Dim arrError As New ArrayList
            Dim arrPass As New ArrayList
            Dim arrErrFiles As New ArrayList
            Dim dtD As New DataTable

            table = doc.SelectSingleNode("//SPAN[@ID='validityCheck']").SelectSingleNode(".//TABLE")
            row = table.SelectSingleNode(".//TR[@ID='CONTEXTS']")
            ' With history plans selected, check results are read back from CheckResult plan by
            ' plan. Otherwise they come from the current run's lists and are also written into
            ' CheckResult.
            If QueryHistoryDT.DT.Rows.Count > 0 Then

                For i = 0 To QueryHistoryDT.DT.Rows.Count - 1
                    ' Every DataMate row of the plan adds to iPass, which later becomes the total
                    ' package count. The plan number's apostrophes are doubled for the SQL
                    ' literal.
                    dtD = CommonDB.ExecuteSelectQuery("Select DocNo From DataMate where PlanNo='" & QueryHistoryDT.DT.Rows(i).Item("HistoryPlanNo").ToString.Replace("'", "''") & "'")
                    iPass += dtD.Rows.Count
                    For j = 0 To dtD.Rows.Count - 1
                        arrPass.Add(dtD.Rows(j).Item("DocNo"))
                    Next
                    dtD = CommonDB.ExecuteSelectQuery("Select Num,DocNo,FileNo,CheckItem,ErrorDesc,FilePath From CheckResult where PlanNo='" & QueryHistoryDT.DT.Rows(i).Item("HistoryPlanNo").ToString.Replace("'", "''") & "'")
                    For iCL = 0 To dtD.Rows.Count - 1
                        ' Rows whose first column is NULL are skipped and use no sequence number.
                        ' isNum runs across all plans, so numbering stays continuous over the
                        ' whole table.
                        If Not IsDBNull(dtD.Rows(iCL).Item(0)) Then
                            Dim firstNode As XmlNode = row.CloneNode(True)
                            dr = dt.NewRow
                            dr.Item("NUM") = isNum
                            dr.Item("DOC_NO") = dtD.Rows(iCL).Item("DocNo")
                            dr.Item("FILE_NO") = dtD.Rows(iCL).Item("FileNo")
                            dr.Item("CHECK_ITEM") = dtD.Rows(iCL).Item("CheckItem")
                            dr.Item("ERROR_DESC") = dtD.Rows(iCL).Item("ErrorDesc")
                            dt.Rows.Add(dr)

                            firstNode.SelectSingleNode(".//SPAN[@itemprop='序號']").InnerText = dr.Item("NUM")
                            firstNode.SelectSingleNode(".//SPAN[@itemprop='文號']").InnerText = dr.Item("DOC_NO")
                            ' An empty file number appears as "-" in the HTML, while the DataTable
                            ' keeps the empty value.
                            If dr.Item("FILE_NO") = "" Then
                                firstNode.SelectSingleNode(".//SPAN[@itemprop='檔號']").InnerText = "-"
                            Else
                                firstNode.SelectSingleNode(".//SPAN[@itemprop='檔號']").InnerText = dr.Item("FILE_NO")
                            End If

                            firstNode.SelectSingleNode(".//SPAN[@itemprop='檢核項目']").InnerText = dr.Item("CHECK_ITEM")
                            firstNode.SelectSingleNode(".//SPAN[@itemprop='錯誤訊息']").InnerText = dr.Item("ERROR_DESC")
                            table.AppendChild(firstNode)
                            ' Failing paths are de-duplicated within one plan only, because
                            ' arrError is copied into arrErrFiles and then cleared after each
                            ' plan. A path with three error rows counts once per plan, and a path
                            ' failing in two plans counts twice.
                            If Not arrError.Contains(dtD.Rows(iCL).Item("FilePath")) Then
                                arrError.Add(dtD.Rows(iCL).Item("FilePath"))
                            End If
                            isNum = isNum + 1
                        End If
                    Next

                    For l As Integer = 0 To arrError.Count - 1
                        arrErrFiles.Add(arrError(l))
                    Next
                    arrError.Clear()
                Next
            Else
                '新增一筆
                For i = 0 To arrDocs.Count - 1
                    ' arrDocs, arrFiles, arrFileNos, arrItems and arrDescs are read with the same
                    ' index i, so each must hold at least arrDocs.Count items.
                    Dim firstNodeVC As XmlNode = row.CloneNode(True)
                    Dim DocNO As String
                    ' An empty document number is replaced by the file name of the matching
                    ' arrFiles path; a path ending in "a001.xml" shows as "a001.xml".
                    If arrDocs(i) <> "" Then
                        DocNO = arrDocs(i)
                    Else
                        Dim DocNoInfo As New FileInfo(arrFiles(i))
                        DocNO = DocNoInfo.Name

                    End If
                    If dt.Rows.Count > 0 Then
                        Dim dr1 As DataRow = dt.Rows(dt.Rows.Count - 1)
                        If dr1.Item("DOC_NO") = DocNO And dr1.Item("CHECK_ITEM") = arrItems(i) And dr1.Item("ERROR_DESC") = arrDescs(i) Then
                        End If
                    End If
                    dr = dt.NewRow
                    dr.Item("NUM") = isNum.ToString
                    dr.Item("DOC_NO") = DocNO
                    ' The filter uses the raw arrDocs(i), not the fallback DocNO. If any package
                    ' matches, the number from arrFileNos is kept; otherwise the file number is
                    ' empty.
                    EnvelopeDT.DefaultView.RowFilter = "DocNo='" & arrDocs(i) & "'"
                    If EnvelopeDT.DefaultView.Count > 0 Then
                        dr.Item("FILE_NO") = arrFileNos(i)
                    Else
                        dr.Item("FILE_NO") = ""
                    End If
                    dr.Item("CHECK_ITEM") = arrItems(i)
                    dr.Item("ERROR_DESC") = arrDescs(i).ToString.Replace("'", "")

                    firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='序號']").InnerText = dr.Item("NUM")
                    firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='文號']").InnerText = dr.Item("DOC_NO")
                    If dr.Item("FILE_NO") = "" Then
                        firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='檔號']").InnerText = "-"
                    Else
                        firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='檔號']").InnerText = dr.Item("FILE_NO")
                    End If
                    firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='檢核項目']").InnerText = dr.Item("CHECK_ITEM")
                    firstNodeVC.SelectSingleNode(".//SPAN[@itemprop='錯誤訊息']").InnerText = dr.Item("ERROR_DESC")
                    ' The HTML row is appended for every entry. The DataTable row, the sequence
                    ' increment and the CheckResult insert happen only when the document matched a
                    ' package in EnvelopeDT.
                    table.AppendChild(firstNodeVC)
                    If EnvelopeDT.DefaultView.Count > 0 Then
                        Try
                            dt.Rows.Add(dr)
                            isNum = isNum + 1
                            ' The row joins Att3 before the INSERT runs, and insert failures are
                            ' swallowed, so the report lists the row even if storing it failed.
                            ' Each value has its apostrophes doubled before being formatted into
                            ' the SQL text.
                            CommonDB.ExecuteModifyQuery(String.Format("Insert Into CheckResult (PlanNo,Num,DocNo,FileNo,CheckItem,ErrorDesc,FilePath)Values('{0}','{1}','{2}','{3}','{4}','{5}','{6}')", txPlanNo.Text.Replace("'", "''"), Convert.ToString(dr.Item("NUM")).Replace("'", "''"), Convert.ToString(dr.Item("DOC_NO")).Replace("'", "''"), Convert.ToString(dr.Item("FILE_NO")).Replace("'", "''"), Convert.ToString(dr.Item("CHECK_ITEM")).Replace("'", "''"), Convert.ToString(dr.Item("ERROR_DESC")).Replace("'", "''"), Convert.ToString(arrFiles(i)).Replace("'", "''")))
                        Catch ex As Exception

                        End Try
                    End If


                Next
            End If
            ' The template row is removed only now, after every clone has been appended, in
            ' whichever branch ran.
            table.RemoveChild(row)

            ' Att3 is added to m_Ds whichever branch filled it. Its row count decides below
            ' whether the description gets its trailing phrase.
            m_Ds.Tables.Add(dt)
            ' The view was left filtered on the last document number and is cleared here.
            EnvelopeDT.DefaultView.RowFilter = ""
            Dim descNode As XmlNode = doc.SelectSingleNode("//SPAN[@ID='validityCheck']").SelectSingleNode(".//SPAN[@itemprop='說明文字']")
            If QueryHistoryDT.DT.Rows.Count > 0 Then
                ' With history, the normal count is iPass minus the failing paths gathered per
                ' plan. For example, iPass 10 with three failing paths reports 10 in total, 7
                ' normal and 3 abnormal. Without history, the total is EnvelopeDT's row count, and
                ' nPass and nNotPass are used as they already stand.
                nPass = iPass - arrErrFiles.Count
                nNotPass = arrErrFiles.Count
                descNode.InnerText = "此次鑑定報告中清查的封裝檔共有" & iPass.ToString & "個，" & nPass.ToString & "個正常、" & nNotPass.ToString & "個異常。"
            Else
                descNode.InnerText = "此次鑑定報告中清查的封裝檔共有" & EnvelopeDT.Rows.Count.ToString & "個，" & nPass.ToString & "個正常、" & nNotPass.ToString & "個異常。"
            End If
            '錯誤筆數
            If m_Ds.Tables("Att3").Rows.Count > 0 Then
                descNode.InnerText += "異常資訊如下："
            End If

            '抽樣結果
            Dim detailNode As XmlNode = doc.SelectSingleNode("//SPAN[@ID='sampleResult']")
            table = detailNode.SelectSingleNode(".//TABLE")
            row = table.SelectSingleNode(".//TR[@ID='CONTEXTS']")

            ' With history, SamplingDT is rebuilt from SamplingData for every selected plan, with
            ' ImportRow copying each row into the fresh table. Without history, the SamplingDT the
            ' form already holds is used unchanged.
            If QueryHistoryDT.DT.Rows.Count > 0 Then
                SamplingDT = CreateSamplingDT()
                SamplingDT.TableName = "Sample"
                For i = 0 To QueryHistoryDT.DT.Rows.Count - 1
                    Dim HistoryNo = QueryHistoryDT.DT.Rows(i).Item("HistoryPlanNo")
                    dtD = CommonDB.ExecuteSelectQuery("Select * FROM SamplingData Where PlanNo='" + QueryHistoryDT.DT.Rows(i).Item("HistoryPlanNo").ToString.Replace("'", "''") + "'")
                    For iCL = 0 To dtD.Rows.Count - 1
                        SamplingDT.ImportRow(dtD.Rows(iCL))
                    Next

                Next
            End If

            ' Advances the report progress bar by one step between the first sections and the
            ' sampling tables.
            PbReport.PerformStep()
            '主要內容4
            '第一個Table
            dt = CreateTable("Att4")
            ' Att4 gets one row per Att1 row, with sample and error counts taken from SamplingDT.
            ' Its HTML rows reuse the sampleResult table's template, which row now points to.
            Dim iTable4 As Integer = 0
            Dim strVer As String = ""
            For i = 0 To m_Ds.Tables("Att1").Rows.Count - 1 Step 1
                Dim firstNode As XmlNode = row.CloneNode(True)
                ' strVer keeps the last determinable version, so a row labelled "無法判定版本" is
                ' filtered with the previous row's version, or with "" if it comes first. For rows
                ' versioned "1.0" and then unknown, both filters use "1.0".
                If m_Ds.Tables("Att1").Rows(i).Item("ENVE_VER").ToString <> "無法判定版本" Then
                    strVer = m_Ds.Tables("Att1").Rows(i).Item("ENVE_VER").ToString
                End If
                dr = dt.NewRow
                dr.Item("SIGN_TYPE") = m_Ds.Tables("Att1").Rows(i).Item("SIGN_TYPE")
                firstNode.SelectSingleNode(".//SPAN[@itemprop='檔案類別']").InnerText = m_Ds.Tables("Att1").Rows(i).Item("SIGN_TYPE")
                dr.Item("ENVE_FORMAT") = m_Ds.Tables("Att1").Rows(i).Item("ENVE_FORMAT").ToString
                firstNode.SelectSingleNode(".//SPAN[@itemprop='封裝檔格式']").InnerText = dr.Item("ENVE_FORMAT")
                dr.Item("ENVE_VER") = m_Ds.Tables("Att1").Rows(i).Item("ENVE_VER").ToString
                firstNode.SelectSingleNode(".//SPAN[@itemprop='封裝檔版別']").InnerText = dr.Item("ENVE_VER")
                dr.Item("NUM") = m_Ds.Tables("Att1").Rows(i).Item("CNT")
                firstNode.SelectSingleNode(".//SPAN[@itemprop='公文數量']").InnerText = dr.Item("NUM")
                ' Labels are mapped back to codes. Only "電子檔案" becomes the EnveElecFile type, so
                ' "紙本檔案" and "非封裝檔" both filter as EnveElecPhoto. Likewise, only "電子檔案格式" becomes
                ' the EnveElecFile format.
                SamplingDT.DefaultView.RowFilter = "EnveFileType='" & IIf(dr.Item("SIGN_TYPE") = "電子檔案", "EnveElecFile", "EnveElecPhoto") & "' and EnveFormatType='" + IIf(dr.Item("ENVE_FORMAT") = "電子檔案格式", "EnveElecFile", "EnveElecPhoto") & "' and EnveVer='" & strVer & "'"

                ' Table.Select ignores the view's RowFilter, so SAM_NUM selects with the same filter of type,
                ' format and strVer. The error loop below walks the view, filtered the same way.
                dr.Item("SAM_NUM") = SamplingDT.DefaultView.Table.Select(SamplingDT.DefaultView.RowFilter).Count
                firstNode.SelectSingleNode(".//SPAN[@itemprop='抽樣數']").InnerText = dr.Item("SAM_NUM")

                ' Errors are counted by walking the filtered view. A missing or NULL ErrorInfo
                ' makes the read or the string conversion throw, and is then treated as empty, so
                ' only rows with non-empty ErrorInfo count.
                iTable4 = 0
                For t = 0 To SamplingDT.DefaultView.Count - 1
                    Dim strError As String
                    Try
                        strError = SamplingDT.DefaultView.Item(t).Item("ErrorInfo")
                    Catch ex As Exception
                        strError = ""
                    End Try
                    If strError <> "" And SamplingDT.DefaultView.Item(t).Item("EnveVer").ToString = strVer Then
                        iTable4 = iTable4 + 1
                    End If
                Next

                firstNode.SelectSingleNode(".//SPAN[@itemprop='異常數']").InnerText = iTable4
                dr.Item("ERROR_NUM") = iTable4
                dt.Rows.Add(dr)
                ' InsertAfter reverses the order again, so the last Att1 row appears first in this
                ' table.
                table.InsertAfter(firstNode, row)
            Next
            table.RemoveChild(row)

            '異常數計算
            Dim iTotal As Integer = 0
            ' The spans of the template's SUM row are the total cells, in document order. Span 0
            ' is not written.
            Dim rowsTotal As XmlNodeList = table.SelectSingleNode(".//TR[@ID='SUM']").SelectNodes(".//SPAN")

            ' Columns from index 3 onward are summed into span j - 2, so column 3 fills span 1 and
            ' column 4 fills span 2. A value Int32.Parse rejects adds nothing; counts 5 and 7 in
            ' one column give 12.
            For j = 3 To dt.Columns.Count - 1
                iTotal = 0
                For i = 0 To dt.Rows.Count - 1
                    Try
                        iTotal = iTotal + Int32.Parse(dt.Rows(i).Item(j).ToString)
                    Catch ex As Exception

                    End Try

                Next
                rowsTotal(j - 2).InnerText = iTotal
            Next
            ' The sampling filter is cleared so the full SamplingDT is listed further down.
            SamplingDT.DefaultView.RowFilter = ""
            '第二個Table
            dt = CreateTable("Att4Desc")
            ' If either year box is empty, all years are reported. Only when both are filled does
            ' the text show "start~end".
            If txYearS1.Text = "" Or txYearE1.Text = "" Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='檔案年度']").InnerText = "檔案年度:全部"
            Else
                detailNode.SelectSingleNode(".//SPAN[@itemprop='檔案年度']").InnerText = "檔案年度:" & txYearS1.Text & "~" & txYearE1.Text
            End If

            ' If none of the three type buttons is checked, the span keeps the template's own
            ' text.
            If rbType11.Checked = True Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣類型']").InnerText = "抽樣類型:電子檔案"
            ElseIf rbType22.Checked = True Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣類型']").InnerText = "抽樣類型:電子影音檔案"
            ElseIf rbType33.Checked = True Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣類型']").InnerText = "抽樣類型:全部資料"
            End If

            ' Either the fixed count or the percentage is reported, depending on rbRtype11, and
            ' the other box is ignored.
            If rbRtype11.Checked Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣比例']").InnerText = "抽樣筆數:" & txNum1.Text & "筆"
            Else
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣比例']").InnerText = "抽樣比例:" & txPercent1.Text & "%"
            End If

            If rbAll1.Checked Then
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣方式']").InnerText = "抽樣方式:全部檔案依比例抽樣"
            Else
                detailNode.SelectSingleNode(".//SPAN[@itemprop='抽樣方式']").InnerText = "抽樣方式:依年度抽樣"
            End If

            dt = CreateTable("Att4SamplingList")
            Dim strDoc As String = ""
            ' Each sampled row becomes a <p> line, marked abnormal when ErrorInfo is non-empty and
            ' normal otherwise. A missing or NULL ErrorInfo counts as normal.
            For i = 0 To SamplingDT.Rows.Count - 1
                Dim strError As String
                Try
                    strError = SamplingDT.Rows(i).Item("ErrorInfo")
                Catch ex As Exception
                    strError = ""
                End Try
                If strError <> "" Then
                    strDoc += "<p>公文文號(檔名):" & SamplingDT.Rows(i).Item("DocNo") & "--->異常</p>" & vbCr & vbLf
                Else
                    strDoc += "<p>公文文號(檔名):" & SamplingDT.Rows(i).Item("DocNo") & "--->正常</p>" & vbCr & vbLf
                End If
            Next

            ' The text is assigned as InnerXml, so document numbers are parsed as markup. A number
            ' containing & or < makes this throw, ending the first phase through the outer Catch.
            detailNode.SelectSingleNode(".//SPAN[@itemprop='文號抽樣清單']").InnerXml = strDoc

            ' dtAtt5 gathers counts by type, version, DestYear and KeepYear, which FitToTable
            ' later reshapes into the format table.
            Dim dtAtt5 As DataTable = CreateAtt5DT()
            Dim arrNumber5 As New ArrayList
            Dim arrYear5 As New ArrayList
            Dim arrOther As New ArrayList
            Dim arrOther2 As New ArrayList
            ' With history, arrFileInfo is cleared and refilled from FileInfo for each selected
            ' plan, with a NULL Version becoming "". Without history, the list is used as the form
            ' already holds it.
            If QueryHistoryDT.DT.Count > 0 Then
                arrFileInfo.Clear()
                For i = 0 To QueryHistoryDT.DT.Rows.Count - 1
                    dtD = CommonDB.ExecuteSelectQuery("Select FileName,Type,Version,CreateYear,KeepYear,DocYear From FileInfo where PlanNo='" & QueryHistoryDT.DT.Rows(i).Item("HistoryPlanNo").ToString.Replace("'", "''") & "'")
                    For ifi As Integer = 0 To dtD.Rows.Count - 1
                        Dim objFileInfo As New FileDetail
                        objFileInfo.Type = dtD.Rows(ifi).Item("Type")

                        If IsDBNull(dtD.Rows(ifi).Item("Version")) Then
                            objFileInfo.Version = ""
                        Else
                            objFileInfo.Version = dtD.Rows(ifi).Item("Version")
                        End If
                        objFileInfo.CreateYear = dtD.Rows(ifi).Item("CreateYear")
                        objFileInfo.KeepYear = dtD.Rows(ifi).Item("KeepYear")
                        objFileInfo.DocYear = dtD.Rows(ifi).Item("DocYear")
                        arrFileInfo.Add(objFileInfo)

                    Next
                Next
                ' The files listed in each package of the selected plans, by the package's year.
                arrFileInfoList.Clear()
                arrFileYear.Clear()
                For i = 0 To EnvelopeDT.Rows.Count - 1
                    dtD = CommonDB.ExecuteSelectQuery("Select * From FileInfoList where DocNo='" & EnvelopeDT.Rows(i).Item("DocNo").ToString.Replace("'", "''") & "'and PlanNo='" & EnvelopeDT.Rows(i).Item("PlanNo").ToString.Replace("'", "''") & "'")
                    ' The package year is the part of FileNo before the first hyphen:
                    ' "110-01-0001" gives "110", and a FileNo without a hyphen is used whole.
                    ' Every FileInfoList file of the package is recorded under that year.
                    Dim strDocYear As String = EnvelopeDT.Rows(i).Item("FileNo").ToString.Split("-"c)(0)
                    If Not arrFileYear.Contains(strDocYear) Then arrFileYear.Add(strDocYear)
                    For ifi As Integer = 0 To dtD.Rows.Count - 1
                        Dim objFileInfo As New FileDetail
                        objFileInfo.Type = dtD.Rows(ifi).Item("Type")
                        objFileInfo.DocYear = strDocYear
                        arrFileInfoList.Add(objFileInfo)
                    Next
                Next
            End If

            ' Distinct types, versions, create years and keep years are gathered from arrFileInfo.
            ' They span the grid of combinations counted next.
            For l = 0 To arrFileInfo.Count - 1
                If Not arrNumber5.Contains(DirectCast(arrFileInfo.Item(l), FileDetail).Type) Then
                    arrNumber5.Add(DirectCast(arrFileInfo.Item(l), FileDetail).Type)
                End If

                If Not arrOther.Contains(DirectCast(arrFileInfo.Item(l), FileDetail).Version) Then
                    arrOther.Add(DirectCast(arrFileInfo.Item(l), FileDetail).Version)
                End If

                If Not arrYear5.Contains(DirectCast(arrFileInfo.Item(l), FileDetail).CreateYear) Then
                    arrYear5.Add(DirectCast(arrFileInfo.Item(l), FileDetail).CreateYear)
                End If

                If Not arrOther2.Contains(DirectCast(arrFileInfo.Item(l), FileDetail).KeepYear) Then
                    arrOther2.Add(DirectCast(arrFileInfo.Item(l), FileDetail).KeepYear)
                End If

            Next

            ' Every type × version × keep year × create year combination is counted by a full scan
            ' of arrFileInfo. The work therefore grows with the product of the four distinct
            ' counts times the file count, and zero counts add no row.
            For a As Integer = 0 To arrNumber5.Count - 1
                For b As Integer = 0 To arrOther.Count - 1
                    For c = 0 To arrOther2.Count - 1
                        For d = 0 To arrYear5.Count - 1
                            Dim iDCount5 As Integer = 0
                            For l = 0 To arrFileInfo.Count - 1
                                If DirectCast(arrFileInfo.Item(l), FileDetail).Type = arrNumber5(a) And _
                                        DirectCast(arrFileInfo.Item(l), FileDetail).Version = arrOther(b) And _
                                        DirectCast(arrFileInfo.Item(l), FileDetail).CreateYear = arrYear5(d) And _
                                        DirectCast(arrFileInfo.Item(l), FileDetail).KeepYear = arrOther2(c) Then
                                    iDCount5 = iDCount5 + 1
                                End If
                            Next
                            ' A create year of "其他" is bucketed without its keep year. The filter
                            ' omits KeepYear and the row stores "其他" for both, so the same type
                            ' and version under different keep years merge into one row through
                            ' the ElseIf.
                            If (arrYear5(d) = "其他") Then
                                dtAtt5.DefaultView.RowFilter = "Type='" & arrNumber5(a) & "' and Version='" & arrOther(b) & "' and  DestYear='" & arrYear5(d) & "'"
                                If dtAtt5.DefaultView.Count = 0 And iDCount5 > 0 Then
                                    dtAtt5.DefaultView.RowFilter = ""
                                    dr = dtAtt5.NewRow
                                    dr.Item("Type") = arrNumber5(a)

                                    dr.Item("Version") = arrOther(b)
                                    dr.Item("DestYear") = "其他"
                                    dr.Item("KeepYear") = "其他"
                                    dr.Item("CNT") = iDCount5
                                    dtAtt5.Rows.Add(dr)

                                ElseIf iDCount5 > 0 Then
                                    ' The filter is still in force here, so item 0 of the view is
                                    ' the matching row, and its count is increased.
                                    dtAtt5.DefaultView.Item(0).Item("CNT") = CIntSafe(dtAtt5.DefaultView.Item(0).Item("CNT")) + iDCount5
                                End If
                            Else

                                ' Other rows are keyed by DestYear, the create year plus the keep
                                ' year padded to three digits by "000", together with KeepYear. If
                                ' CIntSafe yields 95 and 10, DestYear is "105"; 95 and 5 give
                                ' "100".
                                dtAtt5.DefaultView.RowFilter = "Type='" & arrNumber5(a) & "' and Version='" & arrOther(b) & "' and DestYear='" & (CIntSafe(arrYear5(d)) + CIntSafe(arrOther2(c))).ToString("000") & "' and  KeepYear='" & arrOther2(c) & "'"
                                If dtAtt5.DefaultView.Count = 0 And iDCount5 > 0 Then
                                    dtAtt5.DefaultView.RowFilter = ""
                                    dr = dtAtt5.NewRow
                                    dr.Item("Type") = arrNumber5(a)

                                    dr.Item("Version") = arrOther(b)
                                    dr.Item("DestYear") = (CIntSafe(arrYear5(d)) + CIntSafe(arrOther2(c))).ToString("000")
                                    dr.Item("KeepYear") = arrOther2(c)
                                    dr.Item("CNT") = iDCount5
                                    dtAtt5.Rows.Add(dr)

                                ElseIf iDCount5 > 0 Then
                                    dtAtt5.DefaultView.Item(0).Item("CNT") = CIntSafe(dtAtt5.DefaultView.Item(0).Item("CNT")) + iDCount5
                                End If

                            End If

                        Next
                    Next

                Next
            Next

            ' FitToTable reshapes the counts into rows that are read below through their PAGE,
            ' YEAR and DATA1 to DATA5 columns.
            dt = FitToTable(dtAtt5, "Att5")
            '空一行
            Dim secCate As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileFomat']").SelectSingleNode(".//SECTION")
            ' np starts as an unattached paragraph and is used only as a spacer between tables
            ' when the page changes.
            Dim np As XmlElement = doc.CreateElement("p")

            Dim tbCate As XmlElement = doc.CreateElement("TABLE")
            tbCate.SetAttribute("WIDTH", "643")
            tbCate.SetAttribute("CELLPADDING", "2")
            tbCate.SetAttribute("CELLSPACING", "0")

            ' A new TABLE starts whenever PAGE differs from the previous row's, with an empty <p>
            ' between tables, so each page value gets its own table. An exception in a row is
            ' swallowed, and that row is left out.
            Dim iColCate As Integer = dt.Rows.Count
            For j = 0 To iColCate
                Try

                    If j <> 0 Then
                        If dt.Rows(j).Item("PAGE").ToString <> dt.Rows(j - 1).Item("PAGE").ToString Then
                            secCate.AppendChild(tbCate)
                            np = doc.CreateElement("p")
                            secCate.AppendChild(np)
                            tbCate = doc.CreateElement("TABLE")
                            tbCate.SetAttribute("WIDTH", "643")
                            tbCate.SetAttribute("CELLPADDING", "2")
                            tbCate.SetAttribute("CELLSPACING", "0")
                        End If
                    End If

                    Dim trAt6 As XmlNode = doc.CreateElement("TR")
                    Dim tdAt6 As XmlElement = doc.CreateElement("TD")
                    tdAt6.SetAttribute("WIDTH", "184")
                    tdAt6.SetAttribute("STYLE", "border: 1px solid #000000")
                    ' Cell content is set through InnerXml, so YEAR and DATA values are parsed as
                    ' markup, and the InnerText set just before is replaced.
                    tdAt6.InnerXml = "<P ALIGN='RIGHT' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & dt.Rows(j).Item("YEAR").ToString & "</FONT></P>"
                    trAt6.AppendChild(tdAt6)
                    For i = 1 To 5
                        Dim tdFirst As XmlElement = doc.CreateElement("TD")
                        tdFirst.InnerText = dt.Rows(j).Item("DATA" & i.ToString).ToString
                        tdFirst.SetAttribute("WIDTH", "86")
                        tdFirst.SetAttribute("STYLE", "border: 1px solid #000000")
                        ' An empty DATA value is shown as a full-width dash instead of a blank
                        ' cell.
                        If dt.Rows(j).Item("DATA" & i.ToString).ToString = "" Then
                            tdFirst.InnerXml = "<P ALIGN='CENTER' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & "－" & "</FONT></P>"
                        Else
                            tdFirst.InnerXml = "<P ALIGN='CENTER' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & dt.Rows(j).Item("DATA" & i.ToString).ToString & "</FONT></P>"
                        End If

                        trAt6.AppendChild(tdFirst)
                    Next
                    tbCate.AppendChild(trAt6)

                Catch ex As Exception

                End Try
            Next
            ' The last table is appended after the loop, because the page-change test only appends
            ' the table it is closing.
            secCate.AppendChild(tbCate)

            '檔案安全維護
            dt = FitToTable(EnvelopeDT, "Att6")
            ' The same paged layout is built from FitToTable's shaping of EnvelopeDT and placed
            ' under fileSafe.
            Dim secBooks As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileSafe']")

            tbCate = doc.CreateElement("TABLE")
            tbCate.SetAttribute("WIDTH", "643")
            tbCate.SetAttribute("CELLPADDING", "2")
            tbCate.SetAttribute("CELLSPACING", "0")
            Dim iLen As Integer = dt.Rows.Count
            For iB = 0 To iLen
                Dim trAt6 As XmlNode = doc.CreateElement("TR")
                Try

                    If iB <> 0 Then
                        If dt.Rows(iB).Item("PAGE").ToString <> dt.Rows(iB - 1).Item("PAGE").ToString Then
                            secBooks.AppendChild(tbCate)
                            np = doc.CreateElement("p")
                            secBooks.AppendChild(np)
                            tbCate = doc.CreateElement("TABLE")
                            tbCate.SetAttribute("WIDTH", "643")
                            tbCate.SetAttribute("CELLPADDING", "2")
                            tbCate.SetAttribute("CELLSPACING", "0")
                        End If
                    End If

                    Dim tdAt6 As XmlElement = doc.CreateElement("TD")
                    tdAt6.SetAttribute("WIDTH", "184")
                    tdAt6.SetAttribute("STYLE", "border: 1px solid #000000")
                    tdAt6.InnerXml = "<P ALIGN='RIGHT' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & dt.Rows(iB).Item("YEAR").ToString & "</FONT></P>"
                    trAt6.AppendChild(tdAt6)

                    For i = 1 To 5
                        Dim tdFirst As XmlElement = doc.CreateElement("TD")
                        tdFirst.InnerText = dt.Rows(iB).Item("DATA" & i.ToString).ToString
                        tdFirst.SetAttribute("WIDTH", "86")
                        tdFirst.SetAttribute("STYLE", "border: 1px solid #000000")
                        If dt.Rows(iB).Item("DATA" & i.ToString).ToString = "" Then
                            tdFirst.InnerXml = "<P ALIGN='CENTER' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & "－" & "</FONT></P>"
                        Else
                            tdFirst.InnerXml = "<P ALIGN='CENTER' STYLE='font-weight: normal'><FONT FACE='標楷體, cursive'>" & dt.Rows(iB).Item("DATA" & i.ToString).ToString & "</FONT></P>"
                        End If
                        trAt6.AppendChild(tdFirst)
                    Next
                    tbCate.AppendChild(trAt6)

                Catch ex As Exception

                End Try
            Next
            ' In this section an empty paragraph comes before the final table, which the fileFomat
            ' section does not have.
            np = doc.CreateElement("p")
            secBooks.AppendChild(np)
            secBooks.AppendChild(tbCate)

            '檔案類型保存年度統計表
            Dim tbSchedule As XmlNode = doc.SelectSingleNode("//SPAN[@ID='recordsSchedules']").SelectSingleNode(".//TABLE")
            Dim trSchedule As XmlNode = tbSchedule.SelectSingleNode(".//TR[@ID='CONTEXTS']")
            '永久、10、7、5、其他、數量
            Dim saveYear() As Integer = {0, 0, 0, 0, 0, 0}
            ' saveYear holds the totals for permanent, 10, 7, 5, other and quantity, in that
            ' order. Only the EnveElecFile type contributes rows, one per format and version pair
            ' with a non-zero count.
            For i = 0 To arrType.Count - 1
                If arrType.Item(i).ToString = "EnveElecFile" Then
                    For j = 0 To arrFormatType.Count - 1
                        For k = 0 To arrVersion.Count - 1
                            Dim newTrSchedule As XmlNode = trSchedule.CloneNode(True)
                            If arrType(i).ToString = "EnveElecFile" Then
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='檔案類別']").InnerText = "電子檔案"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='封裝檔格式']").InnerText = IIf(arrFormatType(j).ToString = "EnveElecFile", "電子檔案格式", "電子影音檔案格式")
                                Dim strVerText As String = ""
                                If arrVersion(k).ToString = "" Then
                                    strVerText = "無法判定版本"
                                Else
                                    strVerText = arrVersion(k)
                                End If
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='封裝檔版別']").InnerText = strVerText

                                ' KeepYear is compared with quoted bounds: "99" is permanent, "10"
                                ' up to below "99" is 10 years, "07" up to below "10" is 7 years,
                                ' and up to "05" is 5 years. "其他" goes to its own column; a
                                ' KeepYear of "30" lands in the 10-year column.
                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and KeepYear = '99' and EnveVer ='" & arrVersion(k).ToString & "'"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='永久']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(0) += EnvelopeDT.DefaultView.Count

                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and KeepYear >= '10' and KeepYear < '99' and EnveVer ='" & arrVersion(k).ToString & "'"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='10年']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(1) += EnvelopeDT.DefaultView.Count

                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and KeepYear < '10' and KeepYear >= '07' and EnveVer ='" & arrVersion(k).ToString & "'"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='7年']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(2) += EnvelopeDT.DefaultView.Count

                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and KeepYear <= '05' and EnveVer ='" & arrVersion(k).ToString & "'"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='5年']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(3) += EnvelopeDT.DefaultView.Count

                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and KeepYear = '其他' and EnveVer ='" & arrVersion(k).ToString & "'"
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='其他']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(4) += EnvelopeDT.DefaultView.Count
                                '數量
                                EnvelopeDT.DefaultView.RowFilter = "EnveFileType ='" & arrType(i) & "' and EnveFormatType='" & arrFormatType(j) & "' and EnveVer ='" & arrVersion(k).ToString & "'"
                                ' The quantity column counts all rows of the combination
                                ' regardless of KeepYear. This count alone decides whether the row
                                ' is inserted.
                                newTrSchedule.SelectSingleNode(".//SPAN[@itemprop='數量']").InnerText = EnvelopeDT.DefaultView.Count
                                saveYear(5) += EnvelopeDT.DefaultView.Count

                                If EnvelopeDT.DefaultView.Count > 0 Then
                                    ' InsertAfter puts each row right after the template, so later
                                    ' combinations appear above earlier ones.
                                    tbSchedule.InsertAfter(newTrSchedule, trSchedule)
                                End If
                            End If

                        Next
                    Next
                End If



            Next
            tbSchedule.RemoveChild(trSchedule)

            '合計
            Dim trNodeSum As XmlNode = tbSchedule.SelectSingleNode("//TR[@ID='SUM']")
            ' The SUM row and these spans are found with // from the document root, so each of
            ' these itemprops must be unique in the template. Skipped combinations had all counts
            ' zero, so the totals match the listed rows.
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='永久合計']").InnerText = saveYear(0)
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='十年合計']").InnerText = saveYear(1)
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='七年合計']").InnerText = saveYear(2)
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='五年合計']").InnerText = saveYear(3)
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='其他合計']").InnerText = saveYear(4)
            trNodeSum.SelectSingleNode("//SPAN[@itemprop='數量合計']").InnerText = saveYear(5)

            '歷次鑑定
            Dim tbRecord As XmlNode = doc.SelectSingleNode("//SPAN[@ID='record']").SelectSingleNode(".//TABLE")
            Dim trRecord As XmlNode = tbRecord.SelectSingleNode(".//TR[@ID='CONTEXTS']")
            Dim strRangeDate As String = ""
            ' History rows are appended with AppendChild and so keep HistoryDT's order, unlike the
            ' tables built with InsertAfter.
            For i = 0 To HistoryDT.DT.Rows.Count - 1
                Dim newTrRecord As XmlNode = trRecord.CloneNode(True)
                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='項目']").InnerText = HistoryDT.DT.Rows(i).Item("HistoryItem")
                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='執行日期']").InnerText = HistoryDT.DT.Rows(i).Item("HistoryDate")
                ' HistoryRangeS and HistoryRangeE are cut into a 3-digit year, 2-digit month and
                ' 2-digit day: "1100101" and "1101231" give "110/01/01~110/12/31". Each value
                ' needs at least seven characters, or Substring throws and the first phase fails.
                strRangeDate = HistoryDT.DT.Rows(i).Item("HistoryRangeS").ToString.Substring(0, 3) & "/"
                strRangeDate = strRangeDate & HistoryDT.DT.Rows(i).Item("HistoryRangeS").ToString.Substring(3, 2) & "/"
                strRangeDate = strRangeDate & HistoryDT.DT.Rows(i).Item("HistoryRangeS").ToString.Substring(5, 2) & "~"
                strRangeDate = strRangeDate & HistoryDT.DT.Rows(i).Item("HistoryRangeE").ToString.Substring(0, 3) & "/"
                strRangeDate = strRangeDate & HistoryDT.DT.Rows(i).Item("HistoryRangeE").ToString.Substring(3, 2) & "/"
                strRangeDate = strRangeDate & HistoryDT.DT.Rows(i).Item("HistoryRangeE").ToString.Substring(5, 2)
                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='資料範圍']").InnerText = strRangeDate

                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='線上簽核電子檔案']").InnerText = HistoryDT.DT.Rows(i).Item("HistoryOnLineAmount")
                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='紙本掃描影像檔案']").InnerText = HistoryDT.DT.Rows(i).Item("HistoryPaperAmount")

                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='執行批號']").InnerText = HistoryDT.DT.Rows(i).Item("HistoryPlanNo")
                newTrRecord.SelectSingleNode(".//SPAN[@itemprop='備註']").InnerText = ""
                tbRecord.AppendChild(newTrRecord)
            Next
            tbRecord.RemoveChild(trRecord)
            '自訂格式說明
            Dim nodeCustom As XmlNode = doc.SelectSingleNode("//SPAN[@itemprop='自訂格式說明']")
            ' Custom DTDs are listed only when a custom path is set and differs from DTDPath. Each
            ' top-level .dtd file adds its full text and then its path, each followed by three
            ' CR-LFs.
            If AppSettings.CustomDTDPath <> AppSettings.DTDPath And AppSettings.CustomDTDPath <> "" Then
                Dim FileCount As String() = IO.Directory.GetFiles(AppSettings.CustomDTDPath, "*.dtd", IO.SearchOption.TopDirectoryOnly)
                For i = 0 To FileCount.Length - 1
                    Dim sr As New StreamReader(FileCount(i))
                    nodeCustom.InnerText += sr.ReadToEnd & vbCrLf & vbCrLf & vbCrLf
                    sr.Close()
                    sr.Dispose()
                    nodeCustom.InnerText += FileCount(i) & vbCrLf & vbCrLf & vbCrLf
                Next

            Else
                nodeCustom.InnerText = "未使用自訂DTD。"
            End If

            ' Types come from arrNumber5, which was built from arrFileInfo above; the types of
            ' arrFileInfoList, which this table counts, are added to it.
            For l = 0 To arrFileInfoList.Count - 1
                If Not arrNumber5.Contains(DirectCast(arrFileInfoList(l), FileDetail).Type) Then arrNumber5.Add(DirectCast(arrFileInfoList(l), FileDetail).Type)
            Next
            ' Per-year statistics are built only when package years were collected. dtAtt5 is
            ' recreated so the earlier counts don't mix in, and rows are now keyed by type and
            ' DocYear.
            If arrFileYear.Count > 0 Then
                dtAtt5 = CreateAtt5DT()
                For a As Integer = 0 To arrNumber5.Count - 1
                    For c = 0 To arrFileYear.Count - 1
                        Dim iDCount5 As Integer = 0
                        For l = 0 To arrFileInfoList.Count - 1
                            ' Only type and package year are compared here; version and keep year
                            ' play no part in this table.
                            If DirectCast(arrFileInfoList(l), FileDetail).Type = arrNumber5(a) And _
                                    DirectCast(arrFileInfoList(l), FileDetail).DocYear = arrFileYear(c) Then
                                iDCount5 = iDCount5 + 1
                            End If
                        Next

                        dtAtt5.DefaultView.RowFilter = "Type='" & arrNumber5(a) & "' and DocYear='" & arrFileYear(c) & "'"
                        If dtAtt5.DefaultView.Count = 0 And iDCount5 > 0 Then
                            dtAtt5.DefaultView.RowFilter = ""
                            dr = dtAtt5.NewRow
                            dr.Item("Type") = arrNumber5(a)
                            dr.Item("DocYear") = arrFileYear(c)
                            dr.Item("CNT") = iDCount5
                            dtAtt5.Rows.Add(dr)
                        ElseIf iDCount5 > 0 Then
                            dtAtt5.DefaultView.Item(0).Item("CNT") = CIntSafe(dtAtt5.DefaultView.Item(0).Item("CNT")) + iDCount5
                        End If
                    Next
                Next
                Dim nodeCate11 As XmlNode = doc.SelectSingleNode("//SPAN[@ID='fileClearStatistics']")
                Dim node11 As XmlNode = nodeCate11.SelectSingleNode(".//SECTION")

                ' Each year gets its own clone of the template SECTION, with one row per type
                ' counted for that year plus a total row. For example, counts 3 and 2 for year
                ' "110" give a total of 5. The template section is removed after the loop.
                For j = 0 To arrFileYear.Count - 1
                    Dim ns As XmlNode = node11.CloneNode(True)
                    Dim n As XmlNode = ns.SelectSingleNode(".//TABLE")
                    Dim np3 As XmlElement = doc.CreateElement("P")
                    Dim nbr As XmlElement = doc.CreateElement("BR")

                    Dim noteType As XmlNode = n.SelectSingleNode(".//SPAN[@itemprop='年度']")

                    Dim arrSumFile As Integer = 0
                    noteType.InnerText = arrFileYear(j)
                    dtAtt5.DefaultView.RowFilter = "DocYear='" & arrFileYear(j) & "'"
                    Dim trSum11 As XmlNode = n.SelectSingleNode("//TR[@ID='CONTEXTS']")
                    If dtAtt5.DefaultView.Count > 0 Then
                        For k = 0 To dtAtt5.DefaultView.Count - 1
                            Dim trFirst1 As XmlNode = trSum11.CloneNode(True)
                            ' The clone's ID is renamed, so it no longer matches the CONTEXTS
                            ' lookup that finds the template row.
                            trFirst1.Attributes("ID").InnerText = "CONTENTS"
                            trFirst1.SelectSingleNode(".//SPAN[@itemprop='檔案格式']").InnerText = dtAtt5.DefaultView(k).Item("Type").ToString
                            trFirst1.SelectSingleNode(".//SPAN[@itemprop='數量']").InnerText = dtAtt5.DefaultView(k).Item("CNT").ToString
                            n.AppendChild(trFirst1)

                            arrSumFile = arrSumFile + CIntSafe(dtAtt5.DefaultView(k).Item("CNT").ToString)
                        Next
                    End If


                    ' The SUM template is cloned and appended last, so the total follows the data
                    ' rows. Both templates are then removed from the cloned table, which needs
                    ' them to be its direct children.
                    Dim trSum1 As XmlNode = n.SelectSingleNode("//TR[@ID='SUM']")
                    Dim trSum3 As XmlNode = trSum1.CloneNode(True)
                    trSum3.SelectSingleNode(".//SPAN[@itemprop='總計']").InnerText = arrSumFile

                    n.AppendChild(trSum3)
                    n.RemoveChild(trSum11)
                    n.RemoveChild(trSum1)

                    If noteType.InnerText IsNot "" Then
                        nodeCate11.AppendChild(ns)
                    End If

                    ' A paragraph and a line break are appended after each year, separating
                    ' consecutive year sections.
                    nodeCate11.AppendChild(np3)
                    nodeCate11.AppendChild(nbr)
                Next


                nodeCate11.RemoveChild(node11)
            End If

            ' The link span is optional in the template. When it is present, both href and the
            ' visible text are set to the detail list's path.
            Dim urlNode As XmlNode = doc.SelectSingleNode("//SPAN[@itemprop='url']")
            If urlNode IsNot Nothing Then
                urlNode.SelectSingleNode(".//A").Attributes("href").InnerText = strDetailUrl
                urlNode.SelectSingleNode(".//A").InnerText = strDetailUrl
            End If

            ' The main report is saved before the detail list is built, so it exists even if the
            ' second phase fails.
            doc.Save(strHtmlPath & "\技術鑑定報告" & strDateTime & ".html")

        Catch ex As Exception
            ShowErrMsg("取得鑑定報告資料時發生異常-" & ex.Message & ex.StackTrace)
            blnIsSuccess = False
        End Try

        ' The detail list is attempted only after the main report succeeded; otherwise False is
        ' returned at once.
        If Not blnIsSuccess Then Return blnIsSuccess

        Try

            ' fileFormat.xml maps an upper-case extension, used as an element name, to the
            ' conversion suggestion shown for each file.
            Dim xmlF As New XmlDocument
            Dim fN As String = Application.StartupPath & "\" & "fileFormat.xml"
            xmlF.Load(Application.StartupPath & "\" & "fileFormat.xml")

            Dim doc As New XmlDocument
            doc.Load(Application.StartupPath & "\" & "檔案類型清查詳細清單範本.html")
            Dim bodyNode As XmlNode = doc.SelectSingleNode("//BODY")
            Dim dtDocs As New DataTable
            '主要內容3
            For i = 0 To EnvelopeDT.Rows.Count - 1
                ' Each package gets one SECTION clone, listing the other files recorded under its
                ' document number, followed by a paragraph and a line break.
                Dim nodeP As XmlElement = doc.CreateElement("P")
                Dim nodeBr As XmlElement = doc.CreateElement("BR")

                Dim DocNO As String = EnvelopeDT.Rows(i).Item("DocNo")
                Dim DocPath As String = EnvelopeDT.Rows(i).Item("FilePath")
                ' The clone is deep, so the template's tables and spans come with it. The template
                ' SECTION itself is removed at the end.
                Dim firstNode As XmlNode = doc.SelectSingleNode("//SECTION").CloneNode(True)
                Dim tableNode As XmlNode = firstNode.SelectSingleNode("//TABLE[@ID=1]")
                '二級文號
                firstNode.SelectSingleNode(".//SPAN[@itemprop='文號']").InnerText = DocNO
                '二級檔號
                firstNode.SelectSingleNode(".//SPAN[@itemprop='檔號']").InnerText = EnvelopeDT.Rows(i).Item("FileNo")
                '二級文號檔案路徑
                firstNode.SelectSingleNode("//SPAN[@itemprop='文號檔案路徑']").InnerText = DocPath

                ' When the document number is empty, the file name of FilePath is used for the
                ' query, although the span above already received the empty value.
                If DocNO = "" Then
                    Dim DocNoInfo As New FileInfo(DocPath)
                    DocNO = DocNoInfo.Name

                End If
                Dim Num As Integer = 1
                ' Lists files recorded under this document number for the package's own plan (the
                ' history plans), else for the current plan.
                dtDocs = CommonDB.ExecuteSelectQuery("Select * From FileInfoList where DocNo='" & DocNO.Replace("'", "''") & "'and PlanNo='" & IIf(EnvelopeDT.Rows(i).Item("PlanNo").ToString = "", txPlanNo.Text, EnvelopeDT.Rows(i).Item("PlanNo").ToString).Replace("'", "''") & "'")
                For j = 0 To dtDocs.Rows.Count - 1
                    ' Rows with a NULL first column, and the row for the package file itself, are
                    ' skipped, so Num numbers only the listed files from 1.
                    If IsDBNull(dtDocs.Rows(j).Item(0)) Then Continue For
                    If DocPath.Equals(dtDocs.Rows(j).Item("FilePath")) Then Continue For
                    ' The HEAD row is cloned and renamed CONTENTS, so later lookups of HEAD still
                    ' find the template header and not the added rows.
                    Dim trFirst As XmlNode = tableNode.SelectSingleNode("//TR[@ID='HEAD']").CloneNode(True)
                    trFirst.Attributes("ID").InnerText = "CONTENTS"
                    trFirst.SelectSingleNode(".//SPAN[@itemprop='序號']").InnerText = Num.ToString
                    trFirst.SelectSingleNode(".//SPAN[@itemprop='檔案名稱']").InnerText = dtDocs.Rows(j).Item("FileName")
                    Dim PathInfo As New FileInfo(dtDocs.Rows(j).Item("FilePath"))

                    trFirst.SelectSingleNode(".//SPAN[@itemprop='檔案格式']").InnerText = dtDocs.Rows(j).Item("Type")
                    trFirst.SelectSingleNode(".//SPAN[@itemprop='電子檔案路徑']").InnerText = dtDocs.Rows(j).Item("FilePath")
                    Dim node2 As XmlNode
                    Try
                        ' The extension without its dot, upper-cased, becomes an XPath element
                        ' name: "a.pdf" looks up //PDF. A file with no extension gives "//", which
                        ' is invalid XPath. That exception, like any other here, yields Nothing
                        ' and the suggestion "否".
                        node2 = xmlF.SelectSingleNode("//" & PathInfo.Extension.Replace(".", "").ToUpper)
                    Catch ex As Exception
                        node2 = Nothing
                    End Try
                    If node2 IsNot Nothing Then
                        trFirst.SelectSingleNode(".//SPAN[@itemprop='建議可轉置']").InnerText = node2.InnerText
                    Else
                        trFirst.SelectSingleNode(".//SPAN[@itemprop='建議可轉置']").InnerText = "否"
                    End If

                    tableNode.AppendChild(trFirst)
                    Num = Num + 1
                Next

                '主要內容3
                bodyNode.AppendChild(firstNode)
                bodyNode.AppendChild(nodeP)
                bodyNode.AppendChild(nodeBr)
            Next
            ' The template SECTION with ID 1 is removed once all clones are appended. The list is
            ' then saved at strDetailUrl, the path already linked from the main report.
            bodyNode.RemoveChild(doc.SelectSingleNode("//SECTION[@ID=1]"))
            doc.Save(strDetailUrl)


        Catch ex As Exception
            ShowErrMsg("建立檔案類型清查詳細清單時發生異常-" & ex.Message & ex.StackTrace)
            blnIsSuccess = False
        End Try

        Return blnIsSuccess
    End Function


End Class
