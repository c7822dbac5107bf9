' Backs the history-records and envelope-check parts of the detail form. The history buttons add,
' renumber and delete rows of HistoryDT.DT and write it to XML. VerifyDocValidation walks the rows
' of an envelope table and checks that each file exists, has the .xml extension and passes
' verify.VerifyEnve. Every failure goes into five parallel lists (arrDocs, arrFileNos, arrFiles,
' arrItems, arrDescs), and the pass and fail counts go into nPass and nNotPass. For each existing
' .xml file, CalcEnveFile reads the algorithm names, certificate key sizes and DTD-based version.
' These are written back into the row and, when QueryHistoryDT is empty, into DataMate. FileInfo
' and FileInfoList rows are inserted only after the whole loop ends.
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports System.IO
Imports PDFView
Imports System.Xml
Imports System.Xml.XPath
Imports Viewer.Entity
Imports Viewer.DataAccess


Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the longest trimmed value in argColName by character count, then measures only that
    ''' string with the grid font. The header text is measured with HeaderFont, padding is added to
    ''' both, and the wider result is returned; the grid itself is not resized here. Example: if the
    ''' value measures 40 px and the header 25 px with padding 10, the result is max(50, 35) = 50.
    ''' </summary>
    Private Function AutoFitDataGrid(ByVal oDataGrid As System.Windows.Forms.DataGrid, ByVal oData As System.Data.DataTable, ByVal nColumnPadding As Integer, ByVal argColName As String) As Integer
        Dim nColumnWidth, nColData, nColHeader As Integer
        Dim oGraphics As System.Drawing.Graphics = Nothing
        Dim sDisplayValue As String
        Dim argMax As String = ""

        oGraphics = Me.CreateGraphics

        For Each dataRow As DataRow In oData.Rows
            Try
                ' A row that throws resets argMax to "", so the longest value found so far is
                ' lost. A missing column throws on every row, which leaves only the header to be
                ' measured.
                sDisplayValue = dataRow(argColName).ToString.Trim
                If argMax.Length < sDisplayValue.Length Then
                    argMax = sDisplayValue
                End If
            Catch
                argMax = ""
            End Try
        Next

        ' SizeF.ToSize truncates the fractional part of the measured width before the padding is
        ' added.
        nColData = oGraphics.MeasureString(argMax, oDataGrid.Font).ToSize().Width + nColumnPadding
        nColHeader = oGraphics.MeasureString(argColName, oDataGrid.HeaderFont).ToSize().Width + nColumnPadding
        If nColHeader > nColData Then
            nColumnWidth = nColHeader
        Else
            nColumnWidth = nColData
        End If

        Return nColumnWidth

    End Function

    ''' <summary>
    ''' WriteXml(path) writes only the table data, without a schema, and replaces any existing
    ''' HistoryDT.xml in the startup folder.
    ''' </summary>
    Private Sub btnHistorySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistorySave.Click
        '22:24 2009/8/19
        HistoryDT.DT.WriteXml(Application.StartupPath & "\" & "HistoryDT.xml")
        '22:24 2009/8/19
    End Sub

    ''' <summary>
    ''' Shared by both amount boxes. Only digits (codes 48 to 57), the period (46) and backspace get
    ''' through; any other key is marked Handled, which suppresses it.
    ''' </summary>
    Private Sub txtHistoryOnLineAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHistoryOnLineAmount.KeyPress, txtHistoryPaperAmount.KeyPress
        '只能輸入數字
        If (Asc(e.KeyChar) > 57 Or Asc(e.KeyChar) < 48) And (Asc(e.KeyChar) <> 46) And e.KeyChar <> vbBack Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Validation runs first, and any failed check leaves the table unchanged.
    ''' </summary>
    Private Sub btnHistoryAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryAdd.Click
        If Me.CheckBeforeAddHistory = False Then
            Exit Sub
        End If
        Dim newHistoryItem As DataRow
        newHistoryItem = HistoryDT.DT.NewRow
        ' NUM is count + 1, so it continues the 1-based sequence that the delete handler restores.
        ' For example, 3 existing rows give the new row NUM 4.
        newHistoryItem.Item("NUM") = HistoryDT.DT.Rows.Count + 1
        newHistoryItem.Item("HistoryItem") = cmbHistoryItem.Text
        newHistoryItem.Item("HistoryPlanNo") = txtHistoryPlanNo.Text.Trim
        newHistoryItem.Item("HistoryDate") = txtHistoryDate.Text.Trim
        newHistoryItem.Item("HistoryRangeS") = txtHistoryRangeS.Text.Trim
        newHistoryItem.Item("HistoryRangeE") = txtHistoryRangeE.Text.Trim
        ' Both amounts are stored through CIntSafe on the trimmed text; the key filter allows
        ' digits and periods in these boxes.
        newHistoryItem.Item("HistoryOnLineAmount") = CIntSafe(txtHistoryOnLineAmount.Text.Trim)
        newHistoryItem.Item("HistoryPaperAmount") = CIntSafe(txtHistoryPaperAmount.Text.Trim)
        HistoryDT.DT.Rows.Add(newHistoryItem)
    End Sub
    ''' <summary>
    ''' Every check runs even after one fails, so several empty fields produce several message boxes
    ''' in a row. The result is False if any check fails. The item combo text is compared untrimmed,
    ''' while the text boxes are trimmed.
    ''' </summary>
    Private Function CheckBeforeAddHistory() As Boolean
        CheckBeforeAddHistory = True
        If cmbHistoryItem.Text = "" Then  '項目
            MsgBox("項目必須選取", MsgBoxStyle.Information)
            CheckBeforeAddHistory = False
        End If
        If txtHistoryDate.Text.Trim = "" Then
            MsgBox("執行日期必須填寫", MsgBoxStyle.Information)
            CheckBeforeAddHistory = False
        End If
        If txtHistoryRangeS.Text.Trim = "" Or txtHistoryRangeE.Text.Trim = "" Then
            MsgBox("資料範圍必須填寫", MsgBoxStyle.Information)
            CheckBeforeAddHistory = False
        End If
        If txtHistoryOnLineAmount.Text.Trim = "" Then
            MsgBox("線上簽核電子檔案數量必須填寫", MsgBoxStyle.Information)
            CheckBeforeAddHistory = False
        End If
        If txtHistoryPaperAmount.Text.Trim = "" Then
            MsgBox("紙本掃瞄電子檔案數量必須填寫", MsgBoxStyle.Information)
            CheckBeforeAddHistory = False
        End If
    End Function

    ''' <summary>
    ''' Removes the grid's current row from the table bound to dg1, but only when the index lies
    ''' inside the table. It then rewrites NUM as position + 1.
    ''' </summary>
    Private Sub btnHistoryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistoryDelete.Click
        Dim Tdtable As DataTable = dg1.DataSource
        If Not Tdtable Is Nothing AndAlso dg1.CurrentRowIndex >= 0 AndAlso dg1.CurrentRowIndex < Tdtable.Rows.Count Then
            Tdtable.Rows.RemoveAt(dg1.CurrentRowIndex)
            ' Example: with NUM 1, 2, 3, 4, deleting the row at index 1 leaves three rows that are
            ' renumbered 1, 2, 3.
            For i As Integer = 0 To Tdtable.Rows.Count - 1
                Tdtable.Rows(i).Item("NUM") = (i + 1).ToString
            Next

            dg1.DataSource = Tdtable
        End If
    End Sub
    ''' <summary>
    ''' Expects argEnvelopeDT to hold DocNo, FilePath, FileNo, KeepYear, DestYear and CreateYear,
    ''' plus the columns written back below. BPassVerify is never changed, so every path returns
    ''' True. The real outcome is in nPass, nNotPass and the failure lists.
    ''' </summary>
    Public Function VerifyDocValidation(ByVal argEnvelopeDT As System.Data.DataTable, ByVal verify As VerifyEnveLib) As Boolean
        Dim BPassVerify As Boolean = True
        Try
            panelMessage.Visible = True
            ' This line runs on every call, so each call adds one more LostFocus subscription.
            AddHandler Me.labelMessage1.LostFocus, AddressOf Me.labelMessage_LostFocus
            buttonBreak.Visible = False
            ' arrFileInfo, arrFileInfoList and arrFileYear are not cleared here; processReprot
            ' clears them before each run.
            arrDocs.Clear()
            arrFileNos.Clear()
            arrFiles.Clear()
            arrItems.Clear()
            arrDescs.Clear()
            nPass = 0
            nNotPass = 0
            ' Each row has its own Try, so an error shows a message box and moves on to the next
            ' row. Any counter already incremented for that row stays incremented.
            For i = 0 To argEnvelopeDT.Rows.Count - 1
                Try
                    ErrTrace.Clear()
                    Dim DocNo As String = CStr(argEnvelopeDT.Rows(i)("DocNo"))
                    Dim FilePath As String = CStr(argEnvelopeDT.Rows(i)("FilePath"))
                    Dim FileNo As String = CStr(argEnvelopeDT.Rows(i)("FileNo"))
                    ' The first "-" segment of FileNo is kept once in arrFileYear. For example,
                    ' "098-001-0003" adds "098". This happens before the break check and the
                    ' existence check, so a row that is later skipped or missing still
                    ' contributes.
                    Dim arrFileNo() As String = FileNo.Split("-"c)
                    If (arrFileNo.Count > 0) Then
                        If arrFileNo(0) IsNot Nothing Then
                            If arrFileYear.Contains(arrFileNo(0)) = False Then
                                arrFileYear.Add(arrFileNo(0))
                            End If
                        End If
                    End If
                    Me.labelMessage1.Text = String.Format("處理檔案{0}", FilePath)
                    Me.labelMessage2.Text = ""
                    ' Update repaints the panel immediately, which keeps the progress text current
                    ' while this loop blocks the UI thread.
                    Me.panelMessage.Update()

                    ' The break check comes after the label shows the row, so the stopped row is
                    ' displayed but not checked. The insert loops after this loop still run for
                    ' whatever was collected.
                    If _break = True Then
                        Exit For
                    End If

                    '確認檔案是否存在
                    Dim myFileInfo = New FileInfo(FilePath)

                    ' A FileInfo can be built for a path that does not exist. A missing file adds
                    ' one entry to each list, with the path as the item and the description
                    ' "檔案不存在" (file does not exist).
                    If File.Exists(FilePath) = False Then
                        arrDocs.Add(DocNo)
                        arrFileNos.Add(FileNo)
                        arrFiles.Add(FilePath)
                        arrItems.Add(FilePath)
                        arrDescs.Add("檔案不存在")
                        nNotPass += 1
                    Else
                        '檢測副檔名是否.xml
                        If myFileInfo.Extension.ToLower.Equals(".xml") = False Then
                            arrDocs.Add(DocNo)
                            arrFileNos.Add(FileNo)
                            arrFiles.Add(FilePath)
                            arrItems.Add(FilePath)
                            arrDescs.Add("格式錯誤")
                            nNotPass += 1
                        Else '驗證封裝檔驗章
                            ' A failed verification adds one entry per element of arrNotPassList,
                            ' with the message at the same index in arrNotPassListMsg. The file
                            ' still counts as only one failure.
                            Dim RetVerify As RET_VERIFY = verify.VerifyEnve(FilePath, 2)
                            If RetVerify.bPassVerify = False Then
                                For j As Integer = 0 To RetVerify.arrNotPassList.Length - 1
                                    arrDocs.Add(DocNo)
                                    arrFileNos.Add(FileNo)
                                    arrFiles.Add(FilePath)
                                    arrItems.Add(RetVerify.arrNotPassList(j))
                                    arrDescs.Add(RetVerify.arrNotPassListMsg(j))
                                Next

                                nNotPass += 1
                            Else
                                nPass += 1
                            End If

                            '計算相關數值
                            Dim KeepYear As String = CStr(argEnvelopeDT.Rows(i)("KeepYear"))
                            Dim DestYear As String = CStr(argEnvelopeDT.Rows(i)("DestYear"))
                            Dim CreateYear As String = CStr(argEnvelopeDT.Rows(i)("CreateYear"))

                            Dim EnveInfo As DocValidity
                            ' The sign type is passed as empty, and DestYear goes in as the
                            ' PdesDate argument.
                            EnveInfo = CalcEnveFile(DocNo, FilePath, KeepYear, CreateYear, "", DestYear)
                            ' An EnveVer that is Nothing or empty becomes "無法判定版本" (version cannot
                            ' be determined). That covers the empty DocValidity returned for
                            ' skipped files.
                            argEnvelopeDT.Rows(i)("EnveVer") = IIf(EnveInfo.EnveVer Is Nothing Or EnveInfo.EnveVer = "", "無法判定版本", EnveInfo.EnveVer)
                            argEnvelopeDT.Rows(i)("EnvelomentLen") = EnveInfo.EnvelomentLen
                            argEnvelopeDT.Rows(i)("OrgSignLen") = EnveInfo.OrgSignLen
                            argEnvelopeDT.Rows(i)("PerSignLen") = EnveInfo.PerSignLen
                            argEnvelopeDT.Rows(i)("TdesLen") = EnveInfo.TdesLen
                            argEnvelopeDT.Rows(i)("EnvelomentAlg") = EnveInfo.EnvelomentAlg
                            argEnvelopeDT.Rows(i)("OrgSignAlog") = EnveInfo.OrgSignAlog
                            argEnvelopeDT.Rows(i)("PerSignAlog") = EnveInfo.PerSignAlog
                            argEnvelopeDT.Rows(i)("TdesAlog") = EnveInfo.TdesAlog
                            argEnvelopeDT.Rows(i)("HashAlog") = EnveInfo.HashAlog
                            arrFileInfo.AddRange(CheckFileVersion(FilePath, "", DestYear, KeepYear, CreateYear, DocNo))
                            ' DataMate is updated only when QueryHistoryDT holds no rows, and any
                            ' database error is swallowed here. Text values have their apostrophes
                            ' doubled. The length fields come from Long.ToString, so they contain
                            ' digits only.
                            If QueryHistoryDT.DT.Rows.Count = 0 Then
                                Try
                                    CommonDB.ExecuteModifyQuery("Update DataMate Set EnveVer='" + Replace(CStr(argEnvelopeDT.Rows(i)("EnveVer")), "'", "''") + "' Where FilePath='" + FilePath.Replace("'", "''") + "'")
                                    CommonDB.ExecuteModifyQuery("Update DataMate Set EnvelomentLen=" + CStr(EnveInfo.EnvelomentLen) + _
                                                                       ", OrgSignLen='" + CStr(EnveInfo.OrgSignLen) + _
                                                                       "', PerSignLen='" + EnveInfo.PerSignLen + _
                                                                       "', TdesLen='" + EnveInfo.TdesLen + _
                                                                       "', EnvelomentAlg='" + Replace(EnveInfo.EnvelomentAlg, "'", "''") + _
                                                                       "', OrgSignAlog='" + Replace(EnveInfo.OrgSignAlog, "'", "''") + _
                                                                       "', PerSignAlog='" + Replace(EnveInfo.PerSignAlog, "'", "''") + _
                                                                       "', TdesAlog='" + Replace(EnveInfo.TdesAlog, "'", "''") + _
                                                                       "', HashAlog='" + Replace(EnveInfo.HashAlog, "'", "''") + _
                                                                       "' Where FilePath='" + FilePath.Replace("'", "''") + "'")
                                Catch ex As Exception

                                End Try
                            End If
                            ' The file name substitute, for example "abc.xml" for "D:\x\abc.xml",
                            ' reaches only CheckFileList. CalcEnveFile and CheckFileVersion above
                            ' already received the empty DocNo.
                            If DocNo = "" Then
                                DocNo = New FileInfo(FilePath).Name
                            End If
                            arrFileInfoList.AddRange(CheckFileList(FilePath, "", DestYear, KeepYear, CreateYear, DocNo))
                        End If
                    End If
                Catch Exp As Exception
                    MsgBox(Exp.Message)

                End Try
            Next
            ' Runs once, after every row is processed, tagging each collected FileDetail with the
            ' current txPlanNo text. An insert error jumps to the outer Catch, so later items are
            ' not inserted and _break is not reset.
            For index As Integer = 0 To arrFileInfo.Count - 1
                ' FileName and FilePath use String.Replace, which throws if the value is Nothing.
                ' The other fields use the VB Replace function.
                Dim sFileName As String = DirectCast(arrFileInfo.Item(index), FileDetail).FileName.Replace("'", "''")
                Dim sType As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).Type, "'", "''")
                Dim sVersion As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).Version, "'", "''")
                Dim sCreateYear As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).CreateYear, "'", "''")
                Dim sKeepYear As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).KeepYear, "'", "''")
                Dim sDocNo As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).DocNo, "'", "''")
                Dim sFilePath As String = DirectCast(arrFileInfo.Item(index), FileDetail).FilePath.Replace("'", "''")
                Dim sDocYear As String = Replace(DirectCast(arrFileInfo.Item(index), FileDetail).DocYear, "'", "''")
                Dim strSQL As String = String.Format("Insert Into FileInfo (PlanNo,FileName,Type,Version,CreateYear,KeepYear,DocNo,FilePath,DocYear) Values('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}')",
                                Replace(txPlanNo.Text, "'", "''"), sFileName, sType, sVersion, sCreateYear, sKeepYear, sDocNo, sFilePath, sDocYear)
                CommonDB.ExecuteModifyQuery(strSQL)
            Next

            ' FileInfoList keeps only the name, type, document number and path of each collected
            ' entry.
            For index As Integer = 0 To arrFileInfoList.Count - 1
                Dim sFileName As String = DirectCast(arrFileInfoList.Item(index), FileDetail).FileName.Replace("'", "''")
                Dim sType As String = Replace(DirectCast(arrFileInfoList.Item(index), FileDetail).Type, "'", "''")
                Dim sDocNo As String = Replace(DirectCast(arrFileInfoList.Item(index), FileDetail).DocNo, "'", "''")
                Dim sFilePath As String = DirectCast(arrFileInfoList.Item(index), FileDetail).FilePath.Replace("'", "''")
                Dim strSQL As String = String.Format("Insert Into FileInfoList (PlanNo,FileName,Type,DocNo,FilePath) Values('{0}','{1}','{2}','{3}','{4}')",
                                Replace(txPlanNo.Text, "'", "''"), sFileName, sType, sDocNo, sFilePath)
                CommonDB.ExecuteModifyQuery(strSQL)
            Next
            ' The break flag is cleared only after both insert loops finish without an exception.
            _break = False
        Catch exp As Exception
            MsgBox(exp.Message)
            Return True
        End Try
        Return BPassVerify
    End Function
    ''' <summary>
    ''' Returns an empty DocValidity for a missing file or for any path whose upper-cased form
    ''' contains "C.XML". For example, "D:\doc\abc.xml" is skipped as well. The XmlResolver is set
    ''' to Nothing so that loading does not fetch external DTDs or entities. Load errors propagate
    ''' to the caller's per-row Catch.
    ''' </summary>
    Private Function CalcEnveFile(ByVal argDocNo As String, ByVal argFilePath As String, ByVal argKeepYear As String, _
                                  ByVal argCreateYear As String, ByVal argSignType As String, ByVal argPdesDate As String) As DocValidity
        If File.Exists(argFilePath) = False Then
            Return New DocValidity()
        End If

        If argFilePath.ToUpper.IndexOf("C.XML") <> -1 Then
            Return New DocValidity()
        End If

        Dim DocValidityInfo As New DocValidity()
        Dim XmlDoc As New XmlDocument()
        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(argFilePath)
        Dim xNodeList As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim xAttr As XmlAttribute = Nothing

        Dim sEnvelomentAlgorithm As String = ""
        Dim sOrgSignAlgorithm As String = ""
        Dim sPerSignAlgorithm As String = ""
        Dim sTdesAlgorithm As String = ""
        Dim sHashAlgorithm As String = ""

        Dim EnvelomentLen As Long = 0
        Dim OrgSignLen As Long = 0
        Dim PerSignLen As Long = 0
        Dim PerSignTdesLen As Long = 0

        '金鑰加密演算法
        xNodeList = XmlDoc.GetElementsByTagName("EncryptionMethod")
        If xNodeList Is Nothing = False Then
            If xNodeList.Count > 0 Then
                xNode = xNodeList.Item(0)
                xAttr = xNode.Attributes("Algorithm")
                If xAttr Is Nothing = False Then
                    If xAttr.Value.IndexOf("#") <> -1 Then
                        sEnvelomentAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                    End If
                End If
            End If
        End If

        '簽章演算法
        xNodeList = XmlDoc.GetElementsByTagName("SignatureMethod")
        If xNodeList Is Nothing = False Then
            If xNodeList.Count > 0 Then
                For i As Integer = 0 To xNodeList.Count - 1
                    xNode = xNodeList.Item(i)
                    Dim FullPath As String = GetPath(xNode.LocalName, xNode)
                    If FullPath = "#document/電子封裝檔/封裝檔電子簽章/Signature/SignedInfo/SignatureMethod" Then
                        '機關簽章
                        xAttr = xNode.Attributes("Algorithm")
                        If xAttr Is Nothing = False Then
                            If xAttr.Value.IndexOf("#") <> -1 Then
                                sOrgSignAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                            End If
                        End If
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/電子檔案/檔案管理單位點收簽章/Signature/SignedInfo/SignatureMethod" Then
                        '機關簽章
                        xAttr = xNode.Attributes("Algorithm")
                        If xAttr Is Nothing = False Then
                            If xAttr.Value.IndexOf("#") <> -1 Then
                                sOrgSignAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                            End If
                        End If
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/線上簽核/檔案室點收簽章/Signature/SignedInfo/SignatureMethod" Then
                        '機關簽章
                        xAttr = xNode.Attributes("Algorithm")
                        If xAttr Is Nothing = False Then
                            If xAttr.Value.IndexOf("#") <> -1 Then
                                sOrgSignAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                            End If
                        End If

                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/電子檔案/線上簽核資訊/簽核點定義/Signature/SignedInfo/SignatureMethod" Then
                        '個人簽章
                        xAttr = xNode.Attributes("Algorithm")
                        If xAttr Is Nothing = False Then
                            If xAttr.Value.IndexOf("#") <> -1 Then
                                sPerSignAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                            End If
                        End If
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/線上簽核/線上簽核資訊/簽核點定義/Signature/SignedInfo/SignatureMethod" Then
                        '個人簽章
                        xAttr = xNode.Attributes("Algorithm")
                        If xAttr Is Nothing = False Then
                            If xAttr.Value.IndexOf("#") <> -1 Then
                                sPerSignAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                            End If
                        End If
                    End If
                Next
            End If
        End If

        ' Only the first DigestMethod in the document sets the hash algorithm.
        xNodeList = XmlDoc.GetElementsByTagName("DigestMethod")
        If xNodeList Is Nothing = False Then
            If xNodeList.Count > 0 Then
                xNode = xNodeList.Item(0)
                xAttr = xNode.Attributes("Algorithm")
                If xAttr Is Nothing = False Then
                    If xAttr.Value.IndexOf("#") <> -1 Then
                        sHashAlgorithm = xAttr.Value.Substring(xAttr.Value.IndexOf("#") + 1).ToUpper
                    End If
                End If
            End If
        End If

        ' Key sizes are collected by the same path scheme: key envelope, agency signature and
        ' personal signature. An unreadable certificate yields 0 from GetPublicKeyLength.
        xNodeList = XmlDoc.GetElementsByTagName("X509Certificate")
        If xNodeList Is Nothing = False Then
            If xNodeList.Count > 0 Then
                For i As Integer = 0 To xNodeList.Count - 1
                    xNode = xNodeList.Item(i)
                    Dim FullPath As String = GetPath(xNode.LocalName, xNode)
                    If FullPath = "#document/電子封裝檔/金鑰信封/EncryptedKey/KeyInfo/X509Data/X509Certificate" Then
                        EnvelomentLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/金鑰信封/EncryptedKey/KeyInfo/X509Data/X509Certificate" Then
                        EnvelomentLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔電子簽章/Signature/KeyInfo/X509Data/X509Certificate" Then
                        OrgSignLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/電子檔案/檔案管理單位點收簽章/Signature/KeyInfo/X509Data/X509Certificate" Then
                        OrgSignLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/線上簽核/檔案室點收簽章/Signature/KeyInfo/X509Data/X509Certificate" Then
                        OrgSignLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/電子檔案/線上簽核資訊/簽核點定義/Signature/KeyInfo/X509Data/X509Certificate" Then
                        PerSignTdesLen = GetPublicKeyLength(xNode.InnerText)
                    ElseIf FullPath = "#document/電子封裝檔/封裝檔內容/線上簽核/線上簽核資訊/簽核點定義/Signature/KeyInfo/X509Data/X509Certificate" Then
                        PerSignTdesLen = GetPublicKeyLength(xNode.InnerText)
                    End If
                Next
            End If
        End If

        ' T-DES and the constant 192 are recorded only when both the envelope algorithm and the
        ' envelope key size were found.
        If sEnvelomentAlgorithm <> "" And EnvelomentLen <> 0 Then
            sTdesAlgorithm = "T-DES"
            PerSignLen = 192
        End If

        ' An algorithm is kept only if a key size was also found. A SignatureMethod whose
        ' certificate cannot be parsed therefore reports an empty algorithm.
        If PerSignTdesLen = 0 And sPerSignAlgorithm <> "" Then
            sPerSignAlgorithm = ""
        End If

        If OrgSignLen = 0 And sOrgSignAlgorithm <> "" Then
            sOrgSignAlgorithm = ""
        End If
        DocValidityInfo = New DocValidity()
        DocValidityInfo.DocNo = argDocNo
        DocValidityInfo.FilePath = argFilePath
        DocValidityInfo.KeepYear = argKeepYear
        DocValidityInfo.CreateYear = argCreateYear
        DocValidityInfo.SignType = argSignType
        DocValidityInfo.PdesDate = argPdesDate

        ' The XMLFile object is built and logged only for documents that have a DOCTYPE. The
        ' SystemId is lower-cased and matched against four DTD file names. A custom-DTD flag
        ' appends "(自訂格式)" (custom format). Unmatched names become "自訂格式(SystemId)" in their
        ' original case when custom, and "無法判定" (cannot be determined) otherwise.
        If XmlDoc.DocumentType Is Nothing = False Then
            Dim enveXmlFile = New XMLFile(argFilePath, False, True, txPlanNo.Text)
            writeLog(txPlanNo.Text, enveXmlFile)
            Dim sDTD As String = XmlDoc.DocumentType.SystemId.ToLower()
            Select Case sDTD
                Case "附件三.dtd"
                    DocValidityInfo.EnveVer = "數位內容封裝檔(95)"
                    If enveXmlFile.useCustomDTD Then
                        DocValidityInfo.EnveVer += "(自訂格式)"
                    End If
                Case "99_erencaps_utf8.dtd"
                    DocValidityInfo.EnveVer = "電子檔案封裝檔(99)"
                    If enveXmlFile.useCustomDTD Then
                        DocValidityInfo.EnveVer += "(自訂格式)"
                    End If
                Case "103_erencaps_utf8.dtd"
                    DocValidityInfo.EnveVer = "電子檔案封裝檔(103)"
                    If enveXmlFile.useCustomDTD Then
                        DocValidityInfo.EnveVer += "(自訂格式)"
                    End If
                Case "104_erencaps_utf8.dtd"
                    DocValidityInfo.EnveVer = "電子檔案封裝檔(104)"
                    If enveXmlFile.useCustomDTD Then
                        DocValidityInfo.EnveVer += "(自訂格式)"
                    End If
                Case Else
                    If enveXmlFile.useCustomDTD Then
                        DocValidityInfo.EnveVer = String.Format("自訂格式({0})", XmlDoc.DocumentType.SystemId)
                    Else
                        DocValidityInfo.EnveVer = "無法判定"
                    End If
            End Select
        Else
            DocValidityInfo.EnveVer = "無法判定"
        End If

        ' The stored values cross over here: PerSignLen receives the personal certificate size,
        ' and TdesLen receives the 192-or-0 value. Example: an envelope algorithm with a 2048-bit
        ' certificate gives EnvelomentLen "2048", TdesAlog "T-DES" and TdesLen "192".
        DocValidityInfo.EnvelomentAlg = sEnvelomentAlgorithm
        DocValidityInfo.EnvelomentLen = EnvelomentLen.ToString
        DocValidityInfo.OrgSignAlog = sOrgSignAlgorithm
        DocValidityInfo.OrgSignLen = OrgSignLen.ToString
        DocValidityInfo.PerSignAlog = sPerSignAlgorithm
        DocValidityInfo.PerSignLen = PerSignTdesLen.ToString
        DocValidityInfo.TdesAlog = sTdesAlgorithm
        DocValidityInfo.TdesLen = PerSignLen.ToString
        DocValidityInfo.HashAlog = sHashAlgorithm

        Return DocValidityInfo

    End Function

    ''' <summary>
    ''' Decodes the Base64 certificate text, skipping any whitespace in it, and returns the public
    ''' key size in bits. Any decoding or parsing failure returns 0, which the caller treats as no
    ''' key found.
    ''' </summary>
    Private Function GetPublicKeyLength(ByVal certText As String) As Integer
        Dim KeySize As Integer = 0
        Try
            Dim x As New System.Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(certText))
            Return x.PublicKey.Key.KeySize
        Catch ex As Exception
            Return KeySize
        End Try

    End Function
End Class
