' Builds the appraisal report as a Word document from a template. SetDataTable turns per-year
' counts held in the form's fields (u_arrYear, u_arrType2/u_arrType3, u_CalcInfo, u_CalcInfoF)
' into paged rows of five data columns for the attachment tables. CreateDoc opens the template
' through Word interop and fills its bookmarks with form values and computed strings. It passes
' the m_Ds tables to the attachment builders, then saves and either closes the document or shows
' Word. The small helpers produce the date-range phrase, usage percentages and the
' capacity-warning month written as a Minguo year.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "中級封裝檔格式表"
    ''' <summary>
    ''' Type picks the key list: "Att5" pages through u_arrType2 and "Att6" through u_arrType3; any
    ''' other value adds no rows. Every row written to dt fills YEAR, DATA1 to DATA5, PAGE and
    ''' HEADER, so dt must already have those columns.
    ''' </summary>
    Private Sub SetDataTable(ByVal Type As String, ByVal dt As DataTable, ByVal SourceDt As DataTable)
        Dim dr As DataRow
        Dim strData1 As String = ""
        Dim strData2 As String = ""
        Dim intPage As Integer = 0
        Dim intPageCount As Integer = 1

        ' Ten running totals, two per data column: slot Loop3*2 sums the u_CalcInfo counts and
        ' slot Loop3*2+1 the u_CalcInfoF counts. A value of -1 marks a column that has no key in
        ' the current group, so its total cell is left blank.
        Dim intSum(9) As Integer
        Select Case Type
            Case "Att5"
                '備份資料
                Dim intloop1 As Integer = Int(u_arrType2.Count / 5) + IIf(u_arrType2.Count Mod 5 = 0, 0, 1)
                intPage = 0
                ' The page counter is bumped before the first header block is written, so the
                ' first page is labelled "02", not "01".
                intPageCount = 1
                For Loop1 As Integer = 0 To intloop1 - 1
                    For Loop2 As Integer = 0 To u_arrYear.Count - 1
                        ' A header block is emitted at year index 0, 29, 58 and so on. Each group
                        ' restarts Loop2 at 0, so every group begins a new page with fresh
                        ' headers.
                        Select Case Loop2 Mod 29 = 0
                            Case True
                                intPageCount += 1

                                dr = dt.NewRow
                                dr("YEAR") = "檔案格式"
                                For Loop3 As Integer = 0 To 4
                                    If intPage + Loop3 < u_arrType2.Count Then
                                        ' The header text is the part of the key before the
                                        ' full-width '｜'. The next header row takes part 1, so
                                        ' every key must contain at least one '｜', or
                                        ' Split(...)(1) throws.
                                        dr("DATA" & CStr(Loop3 + 1)) = u_arrType2.Item(intPage + Loop3).ToString.Split("｜"c)(0).ToString
                                    Else
                                        dr("DATA" & CStr(Loop3 + 1)) = ""
                                    End If
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                ' Rows are flagged "Y" for the first header rows, "S" for the last
                                ' descriptive header, and "N" for the destruction-year row, the
                                ' year rows and the total row.
                                dr("HEADER") = "Y"
                                dt.Rows.Add(dr)

                                dr = dt.NewRow
                                dr("YEAR") = "檔案版本"
                                For Loop3 As Integer = 0 To 4
                                    If intPage + Loop3 < u_arrType2.Count Then
                                        dr("DATA" & CStr(Loop3 + 1)) = u_arrType2.Item(intPage + Loop3).ToString.Split("｜"c)(1).ToString
                                    Else
                                        dr("DATA" & CStr(Loop3 + 1)) = ""
                                    End If
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                dr("HEADER") = "S"
                                dt.Rows.Add(dr)

                                dr = dt.NewRow
                                ' The planned-destruction-year row is written with all five data
                                ' cells empty.
                                dr("YEAR") = "擬銷毀年度(民國年)"
                                For Loop3 As Integer = 0 To 4
                                    dr("DATA" & CStr(Loop3 + 1)) = ""
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                dr("HEADER") = "N"
                                dt.Rows.Add(dr)

                                ' Totals are cleared at every header block. The 合計 row after the
                                ' loop therefore covers only the years since the last header, not
                                ' the whole year list when it spans pages.
                                For i As Integer = 0 To 9
                                    intSum(i) = 0
                                Next
                        End Select

                        dr = dt.NewRow
                        dr("YEAR") = u_arrYear.Item(Loop2).ToString
                        For Loop3 As Integer = 0 To 4
                            If intPage + Loop3 < u_arrType2.Count Then
                                strData1 = "" : strData2 = ""
                                ' The year key must map to a ListDictionary in both u_CalcInfo and
                                ' u_CalcInfoF. The full key string, including its '｜' parts, is
                                ' the inner lookup key. An absent inner entry leaves the string
                                ' empty, and it becomes "0" below.
                                If CType(u_CalcInfo.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType2.Item(intPage + Loop3)) IsNot Nothing Then strData1 = CType(u_CalcInfo.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType2.Item(intPage + Loop3)).ToString
                                If strData1.Trim = "" Then strData1 = "0"
                                If CType(u_CalcInfoF.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType2.Item(intPage + Loop3)) IsNot Nothing Then strData2 = CType(u_CalcInfoF.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType2.Item(intPage + Loop3)).ToString
                                If strData2.Trim = "" Then strData2 = "0"
                                ' Each cell shows both counts, for example "3 / 0" when only
                                ' u_CalcInfo has a value.
                                dr("DATA" & CStr(Loop3 + 1)) = strData1 & " / " & strData2

                                ' The same strings shown in the cell are accumulated, so the
                                ' totals match the displayed figures.
                                intSum(Loop3 * 2) += CIntSafe(strData1)
                                intSum(Loop3 * 2 + 1) += CIntSafe(strData2)
                            Else
                                dr("DATA" & CStr(Loop3 + 1)) = ""
                                ' Keys past the end leave this column empty for every year in the
                                ' group, so the -1 marker survives to the total row. The reset at
                                ' a header block sets 0, and the first following year row sets -1
                                ' again.
                                intSum(Loop3 * 2) = -1
                                intSum(Loop3 * 2 + 1) = -1
                            End If
                        Next
                        dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                        dr("HEADER") = "N"
                        dt.Rows.Add(dr)
                    Next


                    ' One total row closes each group, for example column sums of 10 and 4 give
                    ' "10 / 4".
                    dr = dt.NewRow
                    dr("YEAR") = "合計"
                    For Loop3 As Integer = 0 To 4
                        If intSum(Loop3 * 2) <> -1 Then
                            dr("DATA" & CStr(Loop3 + 1)) = intSum(Loop3 * 2).ToString + " / " + intSum(Loop3 * 2 + 1).ToString
                        Else
                            dr("DATA" & CStr(Loop3 + 1)) = ""
                        End If
                    Next
                    dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                    dr("HEADER") = "N"
                    dt.Rows.Add(dr)
                    ' The key offset moves to the next five keys. intPageCount is not reset, so
                    ' pages keep counting across groups.
                    intPage += 5
                Next
            ' The layout matches Att5, but with three descriptive headers taken from three '｜'
            ' parts. A new page starts every 28 years instead of 29, so each page holds 4 header
            ' rows plus 28 years, the same 32 rows as Att5's 3 plus 29.
            Case "Att6"
                '驗證碼資料
                Dim intloop1 As Integer = Int(u_arrType3.Count / 5) + IIf(u_arrType3.Count Mod 5 = 0, 0, 1)
                intPage = 0
                intPageCount = 1
                For Loop1 As Integer = 0 To intloop1 - 1
                    For Loop2 As Integer = 0 To u_arrYear.Count - 1
                        Select Case Loop2 Mod 28 = 0
                            Case True
                                intPageCount += 1
                                dr = dt.NewRow
                                dr("YEAR") = "安全強度指標"
                                For Loop3 As Integer = 0 To 4
                                    If intPage + Loop3 < u_arrType3.Count Then
                                        ' Keys here must contain at least two '｜' separators,
                                        ' because parts 0, 1 and 2 are read for the three header
                                        ' rows.
                                        dr("DATA" & CStr(Loop3 + 1)) = u_arrType3.Item(intPage + Loop3).ToString.Split("｜"c)(0).ToString
                                    Else
                                        dr("DATA" & CStr(Loop3 + 1)) = ""
                                    End If
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                dr("HEADER") = "Y"
                                dt.Rows.Add(dr)

                                dr = dt.NewRow
                                dr("YEAR") = "演算法"
                                For Loop3 As Integer = 0 To 4
                                    If intPage + Loop3 < u_arrType3.Count Then
                                        dr("DATA" & CStr(Loop3 + 1)) = u_arrType3.Item(intPage + Loop3).ToString.Split("｜"c)(1).ToString
                                    Else
                                        dr("DATA" & CStr(Loop3 + 1)) = ""
                                    End If
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                ' Both the 安全強度指標 and 演算法 rows are flagged "Y"; only the 金鑰長度 row
                                ' is flagged "S".
                                dr("HEADER") = "Y"
                                dt.Rows.Add(dr)

                                dr = dt.NewRow
                                dr("YEAR") = "金鑰長度"
                                For Loop3 As Integer = 0 To 4
                                    If intPage + Loop3 < u_arrType3.Count Then
                                        dr("DATA" & CStr(Loop3 + 1)) = u_arrType3.Item(intPage + Loop3).ToString.Split("｜"c)(2).ToString
                                    Else
                                        dr("DATA" & CStr(Loop3 + 1)) = ""
                                    End If
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                dr("HEADER") = "S"
                                dt.Rows.Add(dr)

                                dr = dt.NewRow
                                dr("YEAR") = "擬銷毀年度(民國年)"
                                For Loop3 As Integer = 0 To 4
                                    dr("DATA" & CStr(Loop3 + 1)) = ""
                                Next
                                dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                                dr("HEADER") = "N"
                                dt.Rows.Add(dr)

                                ' As in Att5, the totals restart at each header block.
                                For i As Integer = 0 To 9
                                    intSum(i) = 0
                                Next
                        End Select

                        dr = dt.NewRow
                        dr("YEAR") = u_arrYear.Item(Loop2).ToString
                        For Loop3 As Integer = 0 To 4
                            If intPage + Loop3 < u_arrType3.Count Then
                                strData1 = "" : strData2 = ""
                                ' This needs the same per-year ListDictionary entries in
                                ' u_CalcInfo and u_CalcInfoF as the Att5 branch.
                                If CType(u_CalcInfo.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType3.Item(intPage + Loop3)) IsNot Nothing Then strData1 = CType(u_CalcInfo.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType3.Item(intPage + Loop3)).ToString
                                If strData1.Trim = "" Then strData1 = "0"
                                If CType(u_CalcInfoF.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType3.Item(intPage + Loop3)) IsNot Nothing Then strData2 = CType(u_CalcInfoF.Item(u_arrYear.Item(Loop2)), Collections.Specialized.ListDictionary).Item(u_arrType3.Item(intPage + Loop3)).ToString
                                If strData2.Trim = "" Then strData2 = "0"
                                dr("DATA" & CStr(Loop3 + 1)) = strData1 & " / " & strData2

                                intSum(Loop3 * 2) += CIntSafe(strData1)
                                intSum(Loop3 * 2 + 1) += CIntSafe(strData2)
                            Else
                                dr("DATA" & CStr(Loop3 + 1)) = ""
                                intSum(Loop3 * 2) = -1
                                intSum(Loop3 * 2 + 1) = -1
                            End If
                        Next
                        dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                        dr("HEADER") = "N"
                        dt.Rows.Add(dr)
                    Next


                    ' This total row covers only the years since the last header block of this
                    ' group.
                    dr = dt.NewRow
                    dr("YEAR") = "合計"
                    For Loop3 As Integer = 0 To 4
                        If intSum(Loop3 * 2) <> -1 Then
                            dr("DATA" & CStr(Loop3 + 1)) = intSum(Loop3 * 2).ToString + " / " + intSum(Loop3 * 2 + 1).ToString
                        Else
                            dr("DATA" & CStr(Loop3 + 1)) = ""
                        End If
                    Next
                    dr("PAGE") = intPageCount.ToString.PadLeft(2, "0"c)
                    dr("HEADER") = "N"
                    dt.Rows.Add(dr)
                    intPage += 5
                Next
        End Select
    End Sub
#End Region

#Region "產生 WORD"
    ''' <summary>
    ''' 產生word檔
    ''' </summary>
    Private Function CreateDoc(ByVal argFileName As String) As Boolean
        ' The result stays True unless an exception reaches the Catch, which shows the message and
        ' returns False.
        CreateDoc = True

        ' Type.Missing fills the optional COM parameters that are not given.
        Dim oMissing As Object = Type.Missing
        Dim oFileOut As Object = argFileName

        Dim wdApp As Word._Application = Nothing
        Dim wdDoc As Word._Document = Nothing
        Dim xmlDoc As New XmlDocument
        ' ddlSet.xml in the startup folder supplies the suggestion texts. When it is missing, the
        ' lookups below run against an empty XmlDocument.
        If File.Exists(Application.StartupPath + "\ddlSet.xml") Then xmlDoc.Load(Application.StartupPath + "\ddlSet.xml")

        Try
            wdApp = New Word.Application
            wdApp.Visible = False
            ' argFileName is passed as the Template argument of Documents.Add, with Visible set to
            ' False. SaveAs later writes to the same path, so the template file is overwritten by
            ' the finished report.
            wdDoc = wdApp.Documents.Add(oFileOut, oMissing, oMissing, False)
            wdDoc.Activate()

            ' The custom branch runs only when CustomDTDPath is non-empty and differs from
            ' DTDPath.
            If AppSettings.CustomDTDPath <> AppSettings.DTDPath And AppSettings.CustomDTDPath <> "" Then
                InsertBookMarkValue(wdDoc, "執行結果", "封裝檔係使用自訂格式，該格式定義詳如附件8")
                InsertBookMarkValue(wdDoc, "DTD", "一、使用自訂DTD，自訂封裝檔格式之路徑" + txtDTDPath.Text + vbCrLf + "二、自訂封裝檔格式內容：" + vbCrLf)

                ' Only .dtd files directly in the custom folder are read, not those in subfolders.
                ' Each file's full text and its path are both inserted through the 附錄 bookmark.
                Dim dif As String() = Directory.GetFiles(AppSettings.CustomDTDPath, "*.dtd", SearchOption.TopDirectoryOnly)
                For l As Integer = 0 To dif.Length - 1
                    Dim sr As StreamReader = New StreamReader(dif(l))
                    InsertAfterBookMarkValue(wdDoc, "附錄", sr.ReadToEnd() + vbCrLf + vbCrLf + vbCrLf)
                    sr.Close()
                    sr.Dispose()
                    InsertAfterBookMarkValue(wdDoc, "附錄", dif(l) + vbCrLf + vbCrLf + vbCrLf)
                Next
            Else
                ' Without a custom DTD, the result and DTD bookmarks are cleared and the appendix
                ' gets a fixed note.
                InsertBookMarkValue(wdDoc, "執行結果", "")
                InsertBookMarkValue(wdDoc, "DTD", "")
                InsertBookMarkValue(wdDoc, "附錄", "未使用自訂DTD。")
            End If

            PbReport.PerformStep()

            ' The parameters 1 and 2 select fixed labels; no radio button state is read.
            InsertBookMarkValue(wdDoc, "文件產生日期", GetRcvDateString())
            InsertBookMarkValue(wdDoc, "鑑定類別", GetRadioString(1))
            InsertBookMarkValue(wdDoc, "檔案種類", GetRadioString(2))

            InsertBookMarkValue(wdDoc, "應用伺服器OS", GetDdlSelected(ddlAppOs))
            InsertBookMarkValue(wdDoc, "應用伺服器IIS", GetDdlSelected(ddlAppIis))
            InsertBookMarkValue(wdDoc, "應用伺服器NET", GetDdlSelected(ddlAppNet))
            InsertBookMarkValue(wdDoc, "應用伺服器CPU", txAppCpu.Text)
            InsertBookMarkValue(wdDoc, "應用伺服器RAM", txAppRam.Text)
            InsertBookMarkValue(wdDoc, "應用伺服器HD", txAppHd.Text)
            InsertBookMarkValue(wdDoc, "應用伺服器HD_TOTAL", txAppHdTotal.Text)
            InsertBookMarkValue(wdDoc, "應用伺服器HD_AVG", txAppHdAvg.Text)
            InsertBookMarkValue(wdDoc, "應用伺服器HD_USED", CalcRate(txAppHdTotal.Text, txAppHdUsed.Text))
            ' The warning month is based on the warning percentage, the monthly average, the total
            ' and the used disk space (see CalcWarningTime).
            InsertBookMarkValue(wdDoc, "應用伺服器HD_WARN", CalcWarningTime(txAppHdWarn.Text, txAppHdAvg.Text, txAppHdTotal.Text, txAppHdUsed.Text))

            ' The advice text for each selected OS, IIS and .NET version is looked up in
            ' ddlSet.xml. Only non-empty entries are numbered, so if the IIS entry is empty the OS
            ' and .NET texts become items 1 and 2.
            Dim al4 As New ArrayList(3)
            al4.Add(GetElementValueByAttribute("作業系統", GetDdlSelected(ddlAppOs), xmlDoc))
            al4.Add(GetElementValueByAttribute("IIS版本", GetDdlSelected(ddlAppIis), xmlDoc))
            al4.Add(GetElementValueByAttribute("NET版本", GetDdlSelected(ddlAppNet), xmlDoc))
            Dim in2 As Integer = 1
            Dim str2 As String = ""
            For Each a As String In al4
                If a.Trim <> "" Then
                    str2 += in2.ToString & "、" & a & vbNewLine : in2 += 1
                End If
            Next
            InsertBookMarkValue(wdDoc, "應用伺服器建議事項", str2)
            InsertBookMarkValue(wdDoc, "資料庫OS", GetDdlSelected(ddlDbOs))
            InsertBookMarkValue(wdDoc, "資料庫DATEBASE", GetDdlSelected(ddlDbDataBase))
            InsertBookMarkValue(wdDoc, "資料庫CPU", txDbCpu.Text)
            InsertBookMarkValue(wdDoc, "資料庫RAM", txDbRam.Text)
            InsertBookMarkValue(wdDoc, "資料庫HD", txDbHd.Text)
            InsertBookMarkValue(wdDoc, "資料庫HD_TOTAL", txDbHdTotal.Text)
            InsertBookMarkValue(wdDoc, "資料庫HD_AVG", txDbHdAvg.Text)
            InsertBookMarkValue(wdDoc, "資料庫HD_USED", CalcRate(txDbHdTotal.Text, txDbHdUsed.Text))
            InsertBookMarkValue(wdDoc, "資料庫HD_WARN", CalcWarningTime(txDbHdWarn.Text, txDbHdAvg.Text, txDbHdTotal.Text, txDbHdUsed.Text))

            Dim al5 As New ArrayList(2)
            al5.Add(GetElementValueByAttribute("作業系統", GetDdlSelected(ddlDbOs), xmlDoc))
            al5.Add(GetElementValueByAttribute("資料庫", GetDdlSelected(ddlDbDataBase), xmlDoc))
            ' The counter and text are reset before the database list, so its numbering starts
            ' again at 1.
            in2 = 1
            str2 = ""
            For Each a As String In al5
                If a.Trim <> "" Then
                    str2 += in2.ToString & "、" & a & vbNewLine : in2 += 1
                End If
            Next
            InsertBookMarkValue(wdDoc, "資料庫建議事項", str2)

            ' Each CRLF becomes Chr(11), Word's manual line break, so the multi-line text stays
            ' inside the single bookmarked paragraph.
            InsertBookMarkValue(wdDoc, "磁帶", txTypeFormat.Text.Replace(vbCrLf, Chr(11)))
            InsertBookMarkValue(wdDoc, "光碟", txCdromFormat.Text.Replace(vbCrLf, Chr(11)))
            InsertBookMarkValue(wdDoc, "磁碟", txDiskFormat.Text.Replace(vbCrLf, Chr(11)))

            ' The dataset table names run one below the attachment numbers in the bookmark names:
            ' Att3 feeds 附件四 and Att4 feeds 附件五.
            CreateAtt1Table(wdDoc, m_Ds.Tables("Att1"))
            '附件3
            CreateAtt3Table(wdDoc, m_Ds.Tables("Att3"))
            ' Rows(0) requires at least one row in Att3Desc; an empty table throws and the report
            ' fails through the Catch.
            InsertBookMarkValue(wdDoc, "附件四說明文字", m_Ds.Tables("Att3Desc").Rows(0)(0).ToString)
            '附件4
            CreateAtt4Table(wdDoc, m_Ds.Tables("Att4"))
            InsertBookMarkValue(wdDoc, "附件五說明文字", m_Ds.Tables("Att4Desc").Rows(0)(0).ToString)
            ' Att4SamplingList must also have at least one row.
            InsertBookMarkValue(wdDoc, "附件五文號", m_Ds.Tables("Att4SamplingList").Rows(0)(0).ToString)
            '附件5
            CreateAtt5Table(wdDoc, m_Ds.Tables("Att5"))
            '附件6
            CreateAtt6Table(wdDoc, m_Ds.Tables("Att6"))
            '附件7
            CreateAtt7Table(wdDoc, m_Ds.Tables("Att7"))
            '附件8
            CreateAtt8Table(wdDoc, m_Ds.Tables("Att8"))

            PbReport.PerformStep()

            ' With no further arguments, the document is saved at argFileName in Word's default
            ' format for the file name.
            wdDoc.SaveAs(oFileOut)

            ' When the program was started with command-line arguments, the document is closed;
            ' otherwise Word is made visible so the user sees the report.
            If My.Application.CommandLineArgs.Count > 0 Then
                wdDoc.Close()
            Else
                wdApp.Visible = True
            End If

        Catch E As Exception
            ShowErrMsg("產生鑑定報告失敗!-" + E.Message + vbNewLine + "Trace:" + E.StackTrace)
            Return False
        Finally
            ' The Finally block runs on success and on failure, releasing the document and
            ' application references. GC.Collect then lets the remaining runtime-callable wrappers
            ' be finalized. Releasing the reference does not close a Word window that was made
            ' visible.
            If Not (wdDoc Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(wdDoc)
                wdDoc = Nothing
            End If
            If Not (wdApp Is Nothing) Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(wdApp)
                wdApp = Nothing
            End If
            GC.Collect()
        End Try

    End Function

#Region "下載日期 - 下表寫進去"
    ''' <summary>
    ''' The result fills the 文件產生日期 bookmark as a "from … to … archived" phrase.
    ''' </summary>
    Private Function GetRcvDateString() As String
        Dim strYear As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strYear2 As String = ""
        Dim strMonth2 As String = ""
        Dim strDay2 As String = ""

        If rbtAllDate.Checked Then
            ' All parts are still empty in this branch, so the phrase contains only the literal
            ' characters, with no numbers.
            GetRcvDateString = strYear & "年" & strMonth & "月" & strDay & "日起至" & strYear2 & "年" & strMonth2 & "月" & strDay2 & "日止已歸檔之"
        Else
            ' Both date boxes must hold at least seven characters: a three-digit year, then
            ' two-digit month and day. Shorter text throws ArgumentOutOfRangeException, which ends
            ' up in CreateDoc's Catch.
            strYear = txCrtDateS.Text.Substring(0, 3)
            strMonth = txCrtDateS.Text.Substring(3, 2)
            strDay = txCrtDateS.Text.Substring(5, 2)
            strYear2 = txCrtDateE.Text.Substring(0, 3)
            strMonth2 = txCrtDateE.Text.Substring(3, 2)
            strDay2 = txCrtDateE.Text.Substring(5, 2)
            GetRcvDateString = strYear & "年" & strMonth & "月" & strDay & "日起至" & strYear2 & "年" & strMonth2 & "月" & strDay2 & "日止已歸檔之"
        End If
    End Function

#End Region

#Region "電腦設備資料"

#Region "取封裝檔型態"
    ''' <summary>
    ''' Only 1 and 2 map to labels; every other value yields "".
    ''' </summary>
    Private Function GetRadioString(ByVal type As Integer) As String
        Select Case type
            Case 1
                GetRadioString = "封裝檔"
            Case 2
                GetRadioString = "電子檔案封裝檔"
            Case Else
                GetRadioString = ""
        End Select
    End Function
#End Region

#Region "計算- 比率"
    ''' <summary>
    ''' The result is used as a percentage of total formatted "00.0". For example, 500 of 2000 gives
    ''' "25.0", and 50 of 2000 gives "02.5".
    ''' </summary>
    Private Function CalcRate(ByVal strTotal As String, ByVal strUsed As String) As String
        Dim total As Double
        Try
            total = Double.Parse(strTotal)
            ' A zero total does not reach the Catch, because Double division gives infinity or NaN
            ' instead of throwing.
            Return (Double.Parse(strUsed) / total * 100).ToString("00.0")
        Catch E As Exception
            ' Text that cannot be parsed as Double yields "0".
            Return "0"
        End Try
    End Function
#End Region

#Region "計算- 警戒日期"
    ''' <summary>
    ''' 計算應擴充日期
    ''' </summary>
    Private Function CalcWarningTime(ByVal strWarn As String, ByVal strAvg As String, ByVal strTotal As String, ByVal strUsed As String) As String
        ' The result is the month in which usage reaches the warning percentage, assuming the
        ' average monthly growth. For example, total 1000, warning 80, used 500 and average 50
        ' give 800-500=300 and 300/50=6 months from now.
        Try
            Dim dblAvg As Double = Double.Parse(strAvg)
            Dim dblTotal As Double = Double.Parse(strTotal)
            Dim dblUsed As Double = Double.Parse(strUsed)
            ' This is the space left before the threshold; a negative value means the threshold is
            ' already passed.
            Dim dblWarn As Double = (dblTotal * Double.Parse(strWarn) / 100) - dblUsed

            If dblWarn < 0 Then
                ' When the threshold is already passed, the current month is returned. The year
                ' minus 1911 is padded to three digits.
                Return ((DateTime.Now.Year - 1911).ToString("000") + "年" + DateTime.Now.Month.ToString("00") + "月")
            End If

            ' CIntSafe converts the fractional month count before it is added to the current date.
            Dim intMonthes As Integer = CIntSafe(dblWarn / dblAvg)
            Dim dtCal As DateTime = DateTime.Now.AddMonths(intMonthes)
            Return (dtCal.Year - 1911).ToString("000") + "年" + dtCal.Month.ToString("00") + "月"

        Catch E As Exception
            ' Any parse failure in the four inputs yields an empty string, so the bookmark is left
            ' blank.
            Return ""
        End Try
    End Function
#End Region

#End Region

#End Region

End Class
