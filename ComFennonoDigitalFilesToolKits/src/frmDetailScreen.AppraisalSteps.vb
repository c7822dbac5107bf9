' Inspects the attachment files named in package XML documents and draws a random sample of
' packages for review. CheckFileList and CheckFileVersion load a package XML and resolve each file
' name against the folder that holds the XML. Each file that exists becomes a FileDetail through
' GetFileVersion, and a name is never listed twice. btnSampling_Click filters EnvelopeDT by
' package type and creation year, picks all or a random subset of rows, and copies them into
' SamplingDT for dgSample. It must run before btnViewDigitContent_Click, which reads the selected
' grid row back out of SamplingDT.
Imports System.IO
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAccess
Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "Step5.確認資料格式及編碼的正確性"

    ''' <summary>
    ''' Returns FileDetail objects for the existing files a package lists. list holds the names
    ''' already taken so duplicates are skipped, and list1 holds the details that are returned. The
    ''' package XML is parsed in full, so a missing or malformed file throws out of this method
    ''' before any Try applies.
    ''' </summary>
    Private Function CheckFileList(ByVal argFilePath As String, ByVal argFileId As String, ByVal argDestYear As String, ByVal argKeepYear As String, ByVal argCreateYear As String, ByVal argDocNo As String) As ArrayList
        Dim list As New ArrayList
        Dim list1 As New ArrayList
        Dim xmlDoc As New XmlDocument()
        ' Clearing the resolver means external resources referenced by the document are not
        ' fetched during Load.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(argFilePath)
        '取得年度號
        Dim strDocYear As String = ""
        Try
            ' Only the first 年度號 element anywhere in the document is used; when there is none,
            ' every detail gets an empty DocYear.
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("年度號")
            If nodeList.Count > 0 Then
                strDocYear = nodeList.Item(0).InnerText
            Else
                strDocYear = ""
            End If
        Catch ex As Exception
            strDocYear = ""
        End Try

        Dim childNodes11 As XmlNodeList = xmlDoc.GetElementsByTagName("封裝檔資訊")
        Dim packageType As String = ""
        ' The first 封裝檔資訊 element decides the branch. Its InnerText must equal "電子檔案" exactly, and
        ' any other value, or no element at all, takes the Else branch.
        If childNodes11.Count > 0 Then
            packageType = childNodes11(0).InnerText
        End If
        '新增影音及電子檔案處理 2021/11/01
        If packageType = "電子檔案" Then
            '取得封裝檔中的所有有電子檔的附件處理
            Dim packageFiles As XmlNodeList = xmlDoc.SelectNodes("//簽核點定義")
            For i As Integer = 0 To packageFiles.Count - 1
                ' An exception in one 簽核點定義 abandons the rest of its attachments but lets the
                ' outer loop go on to the next one.
                Try
                    Dim filelist As XmlNodeList = packageFiles.Item(i).SelectNodes(".//附件")
                    If filelist.Count > 0 Then
                        For j As Integer = 0 To filelist.Count - 1
                            '電子檔案
                            Dim FDOS_NO As String = ""
                            ' The three lookups are tried in a fixed order: 電子檔格式附件, then
                            ' 文稿頁面檔格式附件, then any nested 頁面. Each reads the 原始檔序號 attribute and
                            ' finds the 電子檔案資訊 with that value under the same 簽核點定義. The flag is
                            ' cleared as soon as a file name is found, so later lookups are
                            ' skipped.
                            Dim isSuccess As Boolean = True
                            Try
                                ' A missing node yields Nothing, and dereferencing it throws. The
                                ' empty Catch turns that into "try the next kind of attachment".
                                FDOS_NO = packageFiles.Item(i).SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + filelist(j).SelectSingleNode("電子檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                isSuccess = False
                            Catch ex As Exception
                            End Try
                            '文稿頁面檔
                            If isSuccess Then
                                Try
                                    FDOS_NO = packageFiles.Item(i).SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + filelist(j).SelectSingleNode("文稿頁面檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                    isSuccess = False
                                Catch ex As Exception
                                End Try
                            End If
                            '頁面檔
                            If isSuccess Then
                                Try
                                    FDOS_NO = packageFiles.Item(i).SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + filelist(j).SelectSingleNode(".//頁面").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                Catch ex As Exception
                                End Try
                            End If
                            ' An empty name means none of the three lookups matched, so the
                            ' attachment contributes nothing.
                            If FDOS_NO <> "" Then
                                '電子檔案路徑
                                Dim folderPath As String
                                Dim last As Integer
                                ' argFilePath must contain a directory separator; with none, last is -1 and
                                ' Substring throws.
                                last = argFilePath.LastIndexOf(Path.DirectorySeparatorChar)
                                ' Worked example: "D:\pkg\a.xml" gives last = 6 and folderPath
                                ' "D:\pkg", and the check below makes it "D:\pkg\".
                                folderPath = argFilePath.Substring(0, last)
                                If folderPath.EndsWith("\") = False Then
                                    folderPath = folderPath + "\"
                                End If

                                Dim eFilePath As String = folderPath + FDOS_NO
                                '如果檔案存在,檢查檔名的正確編碼
                                If System.IO.File.Exists(eFilePath) Then
                                    Dim fileDTL As FileDetail = GetFileVersion(eFilePath)
                                    fileDTL.FileName = FDOS_NO
                                    fileDTL.DocNo = argDocNo
                                    fileDTL.DocYear = strDocYear
                                    fileDTL.FilePath = FDOS_NO
                                    ' Files whose extension gives a blank Type are dropped, as is
                                    ' any name already collected from an earlier 簽核點定義 or
                                    ' attachment.
                                    If fileDTL.Type.Trim() <> "" And Not list.Contains(fileDTL.FileName) Then
                                        list1.Add(fileDTL)
                                        list.Add(fileDTL.FileName)
                                    End If

                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

            Next
        Else
            Dim folderPath As String
            Dim last As Integer
            last = argFilePath.LastIndexOf(Path.DirectorySeparatorChar)
            ' Same folder derivation as the electronic branch; the path must contain a separator
            ' or Substring throws.
            folderPath = argFilePath.Substring(0, last)
            If folderPath.EndsWith("\") = False Then
                folderPath = folderPath + "\"
            End If
            ' File names are gathered from two parts of the document in turn: the page groups
            ' under 歸檔掃描影像 here, then the groups under 其它電子影音檔. Both feed the same list, so a name
            ' in both is added once.
            Dim FileInfos As XmlNodeList = xmlDoc.SelectNodes("//歸檔掃描影像/頁面群組")
            For i As Integer = 0 To FileInfos.Count - 1
                Dim xl As XmlNodeList = FileInfos(i).SelectNodes("電子影音檔案資訊/檔案名稱")
                For j As Integer = 0 To xl.Count - 1

                    Dim eFilePath As String = folderPath + xl.Item(j).InnerText
                    '如果檔案存在,檢查檔名的正確編碼
                    If System.IO.File.Exists(eFilePath) Then
                        Dim fileDTL As FileDetail = GetFileVersion(eFilePath)
                        fileDTL.FileName = xl.Item(j).InnerText
                        fileDTL.DocNo = argDocNo
                        fileDTL.FilePath = xl.Item(j).InnerText
                        fileDTL.DocYear = strDocYear
                        ' FilePath holds only the bare file name, relative to the package folder,
                        ' not the full path checked above.
                        If fileDTL.Type.Trim() <> "" And Not list.Contains(fileDTL.FileName) Then
                            list1.Add(fileDTL)
                            list.Add(fileDTL.FileName)
                        End If
                    End If
                Next
            Next
            FileInfos = xmlDoc.SelectNodes("//其它電子影音檔/影音檔群組")
            For i As Integer = 0 To FileInfos.Count - 1
                Dim xl As XmlNodeList = FileInfos(i).SelectNodes("電子影音檔案資訊/檔案名稱")
                For j As Integer = 0 To xl.Count - 1

                    Dim eFilePath As String = folderPath + xl.Item(j).InnerText
                    '如果檔案存在,檢查檔名的正確編碼
                    If System.IO.File.Exists(eFilePath) Then
                        Dim fileDTL As FileDetail = GetFileVersion(eFilePath)
                        fileDTL.FileName = xl.Item(j).InnerText
                        fileDTL.DocNo = argDocNo
                        fileDTL.FilePath = xl.Item(j).InnerText
                        fileDTL.DocYear = strDocYear
                        If fileDTL.Type.Trim() <> "" And Not list.Contains(fileDTL.FileName) Then
                            list1.Add(fileDTL)
                            list.Add(fileDTL.FileName)
                        End If
                    End If
                Next
            Next
        End If

        Return list1
    End Function

    ''' <summary>
    ''' Builds FileDetail objects from the Reference URIs in the XML, from the whole folder for
    ''' names ending in C.XML, and from the XML itself. Each detail also gets the destruction, keep
    ''' and creation years passed in. Names are deduplicated across all three sources, and the first
    ''' entry for a name wins.
    ''' </summary>
    Private Function CheckFileVersion(ByVal argFilePath As String, ByVal argFileId As String, ByVal argDestYear As String, ByVal argKeepYear As String, ByVal argCreateYear As String, ByVal argDocNo As String) As ArrayList
        Dim list As New ArrayList
        Dim list1 As New ArrayList
        Dim xmlDoc As New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(argFilePath)
        '取得年度號
        Dim strDocYear As String = ""
        Try
            Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName("年度號")
            If nodeList.Count > 0 Then
                strDocYear = nodeList.Item(0).InnerText
            Else
                strDocYear = ""
            End If
        Catch ex As Exception
            strDocYear = ""
        End Try
        '取得所有的附件的檔名
        Dim Filelists As XmlNodeList = xmlDoc.GetElementsByTagName("Reference")
        For Each Filelist As XmlNode In Filelists
            ' Reference elements without a URI attribute make this line throw, and nothing here
            ' catches it.
            Dim strUri As String = Filelist.Attributes("URI").Value.ToString

            '不含以#開頭的
            If Not strUri.StartsWith("#") Then
                '附件
                Dim folderPath As String
                Dim last As Integer
                last = argFilePath.LastIndexOf(Path.DirectorySeparatorChar)
                folderPath = argFilePath.Substring(0, last)
                If folderPath.EndsWith("\") = False Then
                    folderPath = folderPath + "\"
                End If

                Dim filepath As String = folderPath + strUri
                '如果檔案存在,檢查檔名的正確編碼
                If System.IO.File.Exists(filepath) Then
                    Dim fileDTL As FileDetail = GetFileVersion(filepath)
                    fileDTL.FileName = strUri
                    fileDTL.DestYear = argDestYear
                    fileDTL.KeepYear = argKeepYear
                    fileDTL.CreateYear = argCreateYear
                    fileDTL.DocNo = argDocNo
                    fileDTL.DocYear = strDocYear
                    fileDTL.FilePath = strUri
                    If fileDTL.Type.Trim() <> "" And Not list.Contains(fileDTL.FileName) Then
                        list1.Add(fileDTL)
                        list.Add(fileDTL.FileName)
                    End If
                End If
            End If
        Next

        ' The test ignores case. "pkgc.xml" and "PKG_C.XML" both match, while "pkg.xml" does not.
        If argFilePath.ToUpper.EndsWith("C.XML") Then

            Dim folderPath As String
            Dim last As Integer
            last = argFilePath.LastIndexOf(Path.DirectorySeparatorChar)
            folderPath = argFilePath.Substring(0, last)
            ' Open the directory.
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(folderPath)
            ' GetFiles without arguments lists only the top folder, not subfolders. The XML itself
            ' is among the files, so it is usually added here and then skipped at the final step.
            For Each foundFile As FileInfo In dirInfo.GetFiles

                Dim fileDTL As FileDetail = GetFileVersion(foundFile.FullName)
                fileDTL.FileName = foundFile.Name
                fileDTL.DestYear = argDestYear
                fileDTL.KeepYear = argKeepYear
                fileDTL.CreateYear = argCreateYear
                fileDTL.DocNo = argDocNo
                fileDTL.FilePath = argFilePath
                fileDTL.DocYear = strDocYear
                ' The file name must be unique across the Reference pass too; a file already named
                ' there keeps its Reference entry.
                If fileDTL.Type.Trim() <> "" And Not list.Contains(fileDTL.FileName) Then
                    list1.Add(fileDTL)
                    list.Add(fileDTL.FileName)
                End If

            Next
        End If
        ' The package XML is always considered last, so it is added only when neither earlier
        ' source listed the same name.
        Dim fileDTL1 As FileDetail = GetFileVersion(argFilePath)
        fileDTL1.FileName = Path.GetFileName(argFilePath)
        fileDTL1.DestYear = argDestYear
        fileDTL1.KeepYear = argKeepYear
        fileDTL1.CreateYear = argCreateYear
        fileDTL1.DocNo = argDocNo
        fileDTL1.FilePath = argFilePath
        fileDTL1.DocYear = strDocYear
        If fileDTL1.Type.Trim() <> "" And Not list.Contains(fileDTL1.FileName) Then
            list1.Add(fileDTL1)
            list.Add(fileDTL1.FileName)
        End If
        Return list1
    End Function

    ''' <summary>
    ''' Derives Type from the extension without the dot, in upper case: "scan.pdf" gives "PDF". A
    ''' file without an extension leaves Type and Version as FileDetail sets them by default. The
    ''' file itself is not opened.
    ''' </summary>
    Private Function GetFileVersion(ByVal argFilePath As String) As FileDetail
        Dim detail As New FileDetail
        Dim fileInfo As FileInfo = New FileInfo(argFilePath)

        ' FileInfo.Extension is empty for a name with no dot, so Substring(1) is only reached when
        ' there is at least the dot.
        If fileInfo.Extension.Trim() <> "" Then
            Dim type As String = fileInfo.Extension.Substring(1).ToUpper()
            detail.Type = type
            detail.Version = ""

        End If

        Return detail
    End Function

    '取得節點路徑
    Private Function GetPath(ByVal argPath As String, ByVal node As XmlNode) As String
        Dim myPath As String
        If node.ParentNode IsNot Nothing Then
            myPath = GetPath(node.ParentNode.LocalName + "/" + argPath, node.ParentNode)
        Else
            myPath = argPath
        End If
        Return myPath
    End Function

#End Region

#Region "Step6.進行抽樣作業"
    '抽樣
    Private Sub btnSampling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSampling.Click
        ' Stays 0 when neither count nor percentage yields a value, and 0 means every matching
        ' package is taken.
        Dim sampleCnt As Integer = 0

        Dim condition As String
        Dim checkdate As String
        Dim FilePathArr As New ArrayList

        If rbRtype11.Checked And txNum1.Text = "" Then
            ShowWarnMsg("抽樣比例，筆數不可為空白!")
            Exit Sub
        End If

        If rbRtype22.Checked And txPercent1.Text = "" Then
            ShowWarnMsg("抽樣比例，百分比不可為空白!")
            Exit Sub
        End If

        ' A year filter applies only when both ends are filled in; one blank box disables it
        ' entirely.
        If txYearS1.Text = "" Or txYearE1.Text = "" Then
            checkdate = ""
        Else

            ' Two-digit years get a leading zero so string comparison works against three-digit
            ' years: "98" becomes "098", which sorts before "105".
            If txYearS1.Text.Length = 2 Then txYearS1.Text = "0" + txYearS1.Text
            If txYearE1.Text.Length = 2 Then txYearE1.Text = "0" + txYearE1.Text
            checkdate = " CreateYear >='" + txYearS1.Text.Trim().Replace("'", "''") + "' and " + _
                        "CreateYear <='" + txYearE1.Text.Trim().Replace("'", "''") + "'"
        End If

        ' rbType11 limits the pool to 'EnveElecFile' packages and rbType22 to 'EnveElecPhoto'.
        ' Otherwise only the year filter, if any, applies.
        If rbType11.Checked Then
            condition = "EnveFileType='EnveElecFile' " & IIf(checkdate.Length = 0, "", " and " + checkdate)
        ElseIf rbType22.Checked Then
            condition = "EnveFileType='EnveElecPhoto' " & IIf(checkdate.Length = 0, "", " and " + checkdate)
        Else

            condition = IIf(checkdate.Length = 0, "", checkdate)
        End If

        EnvelopeDT.DefaultView.RowFilter = condition
        ' Sorting by DocNo fixes the order that the random indexes below refer to.
        EnvelopeDT.DefaultView.Sort = "DocNo"

        If EnvelopeDT.DefaultView.Count = 0 Then
            ShowWarnMsg("無符合抽樣條件的封裝檔!")
            ' The filter is cleared before leaving so the view does not stay empty for other code
            ' using EnvelopeDT.
            EnvelopeDT.DefaultView.RowFilter = ""
            Exit Sub
        End If

        If rbAll1.Checked Then

            If rbRtype11.Checked Then
                If txNum1.Text.Trim() <> "" Then
                    ' Non-numeric text makes Convert.ToInt32 throw, and nothing here catches it.
                    sampleCnt = Convert.ToInt32(txNum1.Text.Trim())
                End If
            ElseIf rbRtype22.Checked Then
                Dim sTotal As Integer, sTotal1 As Double
                sTotal = EnvelopeDT.DefaultView.Count
                sTotal1 = Double.Parse(sTotal.ToString())
                If txPercent1.Text.Trim() <> "" Then
                    ' The percentage is rounded up: 7 packages at 30% gives Ceiling(2.1) = 3, and
                    ' even 1% of 7 gives 1.
                    sampleCnt = Int32.Parse(Math.Ceiling((sTotal1 * Double.Parse(txPercent1.Text.Trim()) / 100)).ToString())
                End If
            End If
            ' A count of zero or less, or one that reaches the pool size, takes every package
            ' instead of sampling: asking for 10 out of 7 returns all 7.
            If sampleCnt <= 0 OrElse sampleCnt >= EnvelopeDT.DefaultView.Count Then
                For i As Integer = 0 To EnvelopeDT.DefaultView.Count - 1
                    FilePathArr.Add(EnvelopeDT.DefaultView.Item(i)("FilePath"))
                Next
            Else
                ' The first sampleCnt values returned by GetRandom are used as positions in the
                ' sorted view.
                Dim randomIndexes = GetRandom(EnvelopeDT.DefaultView.Count, sampleCnt)
                For i As Integer = 0 To sampleCnt - 1
                    FilePathArr.Add(EnvelopeDT.DefaultView.Item(randomIndexes(i))("FilePath"))
                Next

            End If
        Else 'group by 建立年度
            ' Sorting by CreateYear puts each year's rows next to each other, which the grouping
            ' loop below relies on.
            EnvelopeDT.DefaultView.Sort = "CreateYear, DocNo"
            Dim YearFilePath As New ArrayList
            Dim temp As String = ""
            temp = EnvelopeDT.DefaultView.Item(0)("CreateYear")
            Dim str As String = ""
            ' Each year's FilePaths are joined with commas into one string. Years 100, 100, 101
            ' with paths a, b, c give "a,b" and "c", and the final group is added after the loop.
            For i As Integer = 0 To EnvelopeDT.DefaultView.Count - 1
                Dim newYear As String = EnvelopeDT.DefaultView.Item(i)("CreateYear")
                If newYear = temp Then
                    If str = "" Then
                        str += EnvelopeDT.DefaultView.Item(i)("FilePath")
                    Else
                        str += "," + EnvelopeDT.DefaultView.Item(i)("FilePath")
                    End If
                Else
                    YearFilePath.Add(str)
                    str = ""
                    str += EnvelopeDT.DefaultView.Item(i)("FilePath")
                End If
                temp = newYear
            Next
            YearFilePath.Add(str)
            For i As Integer = 0 To YearFilePath.Count - 1
                ' The same count or percentage rule is applied to each year separately. 30% of a
                ' year with 4 packages gives Ceiling(1.2) = 2 for that year.
                If rbRtype11.Checked Then
                    If txNum1.Text.Trim() <> "" Then
                        sampleCnt = Convert.ToInt32(txNum1.Text.Trim())
                    End If
                ElseIf rbRtype22.Checked Then
                    Dim sTotal As Integer, sTotal1 As Double
                    ' The group size is recovered by splitting the joined string on commas.
                    sTotal = YearFilePath(i).ToString().Split(",").Length
                    sTotal1 = Double.Parse(sTotal.ToString())
                    If txPercent1.Text.Trim() <> "" Then
                        sampleCnt = Int32.Parse(Math.Ceiling((sTotal1 * Double.Parse(txPercent1.Text.Trim()) / 100)).ToString())
                    End If
                End If
                If sampleCnt <= 0 OrElse sampleCnt >= YearFilePath(i).ToString().Split(",").Length Then
                    For j As Integer = 0 To YearFilePath(i).ToString().Split(",").Length - 1
                        FilePathArr.Add(YearFilePath(i).ToString().Split(",")(j).ToString())
                    Next
                Else
                    Dim randomIndexes = GetRandom(YearFilePath(i).ToString().Split(",").Length, sampleCnt)
                    For j As Integer = 0 To sampleCnt - 1
                        FilePathArr.Add(YearFilePath(i).ToString().Split(",")(randomIndexes(j)).ToString())
                    Next
                End If

            Next
        End If

        ' SamplingDT is rebuilt on every click, so an earlier sample is discarded. Its TableName
        ' must equal the table style's MappingName below for the style to apply.
        SamplingDT = CreateSamplingDT()
        SamplingDT.TableName = "Sample"
        For i As Integer = 0 To FilePathArr.Count - 1
            With EnvelopeDT
                ' Each chosen path is looked up again in EnvelopeDT; single quotes are doubled so
                ' the RowFilter expression stays valid.
                .DefaultView.RowFilter = "FilePath = '" & FilePathArr(i).ToString().Replace("'", "''") & "'"

                If .DefaultView.Count > 0 Then
                    Dim nRow = SamplingDT.NewRow()
                    ' When a package has no DocNo, its file name is shown instead: "D:\pkg\x.xml"
                    ' gives "x.xml".
                    If .DefaultView.Item(0)("DocNo") <> "" Then
                        nRow("DocNo") = .DefaultView.Item(0)("DocNo")
                    Else
                        Dim finfo As FileInfo = New FileInfo(.DefaultView.Item(0)("FilePath"))
                        nRow("DocNo") = finfo.Name
                    End If
                    nRow("FileNo") = Util.GetFileNo(.DefaultView.Item(0)("FilePath"))
                    nRow("FilePath") = .DefaultView.Item(0)("FilePath")
                    nRow("Title") = Util.GetTitle(.DefaultView.Item(0)("FilePath"))
                    ' Single quotes are removed from the title.
                    nRow("Title") = nRow("Title").ToString().Replace("'", "")
                    nRow("EnveFileType") = .DefaultView.Item(0)("EnveFileType")
                    nRow("EnveVer") = .DefaultView.Item(0)("EnveVer").ToString()
                    ' ErrorInfo starts empty; it is the fourth column mapped in SetDgSampleColume.
                    nRow("ErrorInfo") = ""
                    SamplingDT.Rows.Add(nRow)
                End If
            End With
        Next

        dgSample.DataSource = SamplingDT
        Dim ts = New DataGridTableStyle()
        ts.MappingName = SamplingDT.TableName
        ' Only the styled columns are displayed, so FilePath, EnveFileType and EnveVer stay in
        ' SamplingDT but are hidden from the grid.
        SetDgSampleColume(dgSample, SamplingDT, ts)
        dgSample.TableStyles.Clear()
        dgSample.TableStyles.Add(ts)

        ' These controls open the following steps, which use SamplingDT.
        lblSubMenu2_4.Enabled = True
        btnViewDigitContent.Enabled = True

        ShowInfoMsg("抽樣作業完成後，可進行「產生鑑定報告」作業")

        RunningState = EnumModule.VerifyState.PackageIsSelected

    End Sub

    ''' <summary>
    ''' Adds four text columns to ts, in order DocNo, FileNo, Title and ErrorInfo, each with a fixed
    ''' header and width. The caller adds ts to the grid.
    ''' </summary>
    Private Sub SetDgSampleColume(ByVal dg As DataGrid, ByVal dt As DataTable, ByVal ts As DataGridTableStyle)
        Dim column1 As New DataGridTextBoxColumn()
        With column1
            .HeaderText = "公文文號(檔名)"
            .MappingName = "DocNo"
            .Width = 100

        End With
        ts.GridColumnStyles.Add(column1)

        Dim column02 As New DataGridTextBoxColumn()
        With column02
            .HeaderText = "檔號"
            .MappingName = "FileNo"
            .Width = 150
        End With
        ts.GridColumnStyles.Add(column02)

        Dim column2 As New DataGridTextBoxColumn()
        With column2
            .HeaderText = "主旨"
            .MappingName = "Title"
            .Width = 230
        End With
        ts.GridColumnStyles.Add(column2)

        Dim column3 As New DataGridTextBoxColumn()
        With column3
            .HeaderText = "異常資訊"
            .MappingName = "ErrorInfo"
            .Width = 230
        End With
        ts.GridColumnStyles.Add(column3)
    End Sub

#End Region

#Region "Step7.檢視數位內容"
    ''' <summary>
    ''' Shows the first content panel and hides the others listed, then checks the package of the
    ''' selected sample row. SamplingDT must already exist, so this depends on a completed sampling
    ''' run.
    ''' </summary>
    Private Sub btnViewDigitContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDigitContent.Click

        pnlSubMenu1_1Content.Visible = True
        pnlSubMenu1_2Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_3Content.Visible = False
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        PictureBox1.Image = My.Resources.banner_01
        Menu1_Init()
        ' The path of the currently selected grid row is taken from SamplingDT's default view by that index.
        txtCheckXMLPath.Text = SamplingDT.DefaultView(dgSample.CurrentRowIndex)("FilePath")

        checkFile(txtCheckXMLPath.Text)

    End Sub

#Region "建立鑑定報告"
    ''' <summary>
    ''' Returns GetHtmlDate's result as the outcome of creating the report.
    ''' </summary>
    Private Function btCreateReportProc(ByVal outPath As String) As Boolean

        ' Trailing backslashes are trimmed: "D:\out\" becomes "D:\out".
        Return GetHtmlDate(outPath.TrimEnd(New Char() {"\"c}))

    End Function

    ''' <summary>
    ''' Creates an empty table with six nullable string columns: Type, Version, DestYear, KeepYear,
    ''' CNT and DocYear.
    ''' </summary>
    Private Function CreateAtt5DT() As DataTable
        Dim att5DT As New DataTable
        Dim objColumn As DataColumn

        Dim att5Fields() As String = {"Type", "Version", "DestYear", "KeepYear", "CNT", "DocYear"}
        For Each item As String In att5Fields
            objColumn = New DataColumn(item, System.Type.GetType("System.String"))
            objColumn.AllowDBNull = True
            att5DT.Columns.Add(objColumn)
        Next
        Return att5DT
    End Function

#End Region

#End Region

End Class
