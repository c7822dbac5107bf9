' Builds and samples a table of envelope files for the detail form, and shows its history grids.
' checkEnvelopeDirectory walks a folder tree, and checkEnvelopeXML reads a listing file; both add
' one EnvelopeDT row per path found. simple filters EnvelopeDT's default view by file type and
' creation year, then draws a random sample, either across the whole view or within each year. The
' sampled rows go into a fresh SamplingDT, are inserted into SamplingData and are bound to
' dgSample. checkDirectory1 walks a tree and logs every envelope it meets, and the _break flag
' stops each of these loops early. GetHistory and GetHistoryQuery renumber their tables and bind
' them to dg1 and dg2, using the column styles built further down.
Imports System.IO
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "抽驗"

    ''' <summary>
    ''' Works through side effects only, since no value is assigned to the result. After it runs,
    ''' SamplingDT has been replaced, new rows have been inserted into SamplingData, dgSample has
    ''' been rebound and EnvelopeDT.DefaultView.RowFilter is left matching only the last sampled
    ''' path.
    ''' </summary>
    Private Function simple()
        ' sampleNo stays 0 when the count or percent box is blank. The size check further down
        ' treats 0 as taking every row.
        Dim sampleNo As Integer = 0

        Dim strFilter As String
        Dim strYear As String
        Dim arrPath As New ArrayList


        ' The year range applies only when both the start and end boxes are filled. If either one
        ' is blank, rows of every year are used.
        If txYearS1.Text = "" Or txYearE1.Text = "" Then
            strYear = ""
        Else

            ' CreateYear holds the first three characters of CreateDate, and the filter compares
            ' the years as strings. Padding keeps the order right: "99" becomes "099", so "099" <=
            ' "100" holds, while "99" <= "100" is false as strings. The padded value is also
            ' written back into the text box.
            If txYearS1.Text.Length = 2 Then
                txYearS1.Text = "0" & txYearS1.Text
            End If
            If txYearE1.Text.Length = 2 Then
                txYearE1.Text = "0" & txYearE1.Text
            End If

            strYear = " CreateYear >='" & txYearS1.Text.Trim & "' and " & _
            "CreateYear <='" & txYearE1.Text.Trim & "'"
        End If

        '抽驗電子檔
        If rbType11.Checked Then
            ' rbType11 keeps only EnveElecFile rows and rbType22 keeps only EnveElecPhoto rows.
            ' Any other choice applies no type condition. The year condition is joined with "and"
            ' only when it is not empty.
            strFilter = "EnveFileType='EnveElecFile' " & IIf(strYear.Length = 0, "", " and " & strYear)
        ElseIf rbType22.Checked Then
            strFilter = "EnveFileType='EnveElecPhoto' " & IIf(strYear.Length = 0, "", " and " & strYear)
        Else
            strFilter = IIf(strYear.Length = 0, "", strYear)
        End If

        '篩選全部，因為會受上面Rtype 10~12影響比數
        EnvelopeDT.DefaultView.RowFilter = strFilter
        ' Sorting by CreateYear puts rows of the same year next to each other. The per-year
        ' grouping below depends on this.
        EnvelopeDT.DefaultView.Sort = "CreateYear, DocNo"

        ' When the type and year filter together match nothing, the view falls back to the year
        ' condition alone, which includes all types. If that still matches nothing, both sampling
        ' branches add no paths.
        If EnvelopeDT.DefaultView.Count = 0 Then
            '如果篩選結果為0筆，就比對年份
            strFilter = IIf(strYear.Length = 0, "", strYear)
            EnvelopeDT.DefaultView.RowFilter = strFilter
        End If

        ' rbAll1 samples once over the whole filtered view. Otherwise each CreateYear group is
        ' sampled separately.
        If rbAll1.Checked Then
            '1.	rbtRType11=1:[txtNum1]->該筆件數
            '2.	rbtRType12=1:[txtPercent1]-> (全部檔案數*百分比)无条件进位
            If rbRtype11.Checked Then
                If txNum1.Text.Trim <> "" Then
                    sampleNo = Convert.ToInt32(txNum1.Text.Trim)
                End If
            ElseIf rbRtype22.Checked Then
                Dim dblDataNumber As Double = 0
                dblDataNumber = EnvelopeDT.DefaultView.Count
                If txPercent1.Text.Trim <> "" Then
                    ' The sample size is the ceiling of count × percent / 100. For example, 37
                    ' rows at 10% gives ceil(3.7) = 4. Text that is not a number makes
                    ' Double.Parse throw.
                    sampleNo = Int32.Parse(Math.Ceiling(dblDataNumber * Double.Parse(txPercent1.Text.Trim) / 100).ToString)
                End If
            End If

            ' A size of zero or less, or one at least as large as the view, takes every row in
            ' view order with no random draw. For example, asking for 5 from 5 rows returns all 5.
            If sampleNo <= 0 OrElse sampleNo >= EnvelopeDT.DefaultView.Count Then
                For i As Integer = 0 To EnvelopeDT.DefaultView.Count - 1
                    arrPath.Add(EnvelopeDT.DefaultView(i)("FilePath"))
                Next
            Else
                ' The first sampleNo entries of result are used as zero-based indexes into the
                ' sorted view. They must therefore fall between 0 and the view count minus 1.
                Dim result() As Integer = GetRandom(EnvelopeDT.DefaultView.Count, sampleNo)

                For j As Integer = 0 To sampleNo - 1
                    arrPath.Add(EnvelopeDT.DefaultView(result(j))("FilePath"))
                Next
            End If
        Else

            ' Per-year mode groups consecutive rows of the view, which is sorted by CreateYear, so
            ' each year forms one group, sampled on its own.
            Dim arrByYear As New ArrayList

            ' Starting i_YEAR1 at the first row's year lets that row join the first group, instead
            ' of closing off an empty group.
            Dim i_YEAR1 As String = ""
            If EnvelopeDT.DefaultView.Count = 0 Then
                i_YEAR1 = ""
            Else
                i_YEAR1 = EnvelopeDT.DefaultView(0)("CreateYear")
            End If
            Dim str1 As String = ""
            ' Each group is one comma-joined string of FilePath values. A change of year pushes
            ' the current string and starts a new one, so years 108, 108, 109 give "p1,p2" and
            ' "p3".
            For i As Integer = 0 To EnvelopeDT.DefaultView.Count - 1
                Dim i_YEAR2 As String = EnvelopeDT.DefaultView(i)("CreateYear")
                If i_YEAR2 = i_YEAR1 Then
                    If str1 = "" Then
                        str1 += EnvelopeDT.DefaultView(i)("FilePath")
                    Else
                        str1 += "," + EnvelopeDT.DefaultView(i)("FilePath")
                    End If
                Else
                    arrByYear.Add(str1)
                    str1 = ""
                    str1 += EnvelopeDT.DefaultView(i)("FilePath")
                End If
                i_YEAR1 = i_YEAR2
            Next
            ' Pushes the last open group. On an empty view this adds one empty string, which
            ' splits into a single empty path. The lookup below finds no row for that path, so
            ' nothing is sampled.
            arrByYear.Add(str1)

            ' sampleNo is worked out again for each year. In count mode every year gets the same
            ' count. In percent mode the size follows that year's row count: 20 files at 10% gives
            ' 2, and 3 files gives ceil(0.3) = 1.
            For i As Integer = 0 To arrByYear.Count - 1
                If rbRtype11.Checked Then
                    If txNum1.Text.Trim <> "" Then
                        sampleNo = Convert.ToInt32(txNum1.Text.Trim)
                    End If
                ElseIf rbRtype22.Checked Then
                    Dim intDataNumber As Integer = arrByYear(i).ToString.Split(",").Length
                    Dim dblDataNumber As Double = intDataNumber
                    If txPercent1.Text.Trim <> "" Then
                        sampleNo = Int32.Parse(Math.Ceiling(dblDataNumber * Double.Parse(txPercent1.Text.Trim) / 100).ToString)
                    End If
                End If

                ' Same rule as the overall branch, applied to one year's paths: a size of zero or
                ' less, or one covering the whole group, takes all of them.
                If sampleNo <= 0 OrElse sampleNo >= arrByYear(i).ToString.Split(",").Length Then
                    For j As Integer = 0 To arrByYear(i).ToString.Split(",").Length - 1
                        arrPath.Add(arrByYear(i).ToString.Split(",")(j).ToString)
                    Next
                Else
                    Dim result() As Integer = GetRandom(arrByYear(i).ToString.Split(",").Length, sampleNo)

                    For j As Integer = 0 To sampleNo - 1
                        arrPath.Add(arrByYear(i).ToString.Split(",")(result(j)).ToString)
                    Next
                End If
            Next
        End If

        '檢查結果有異常電子檔
        Dim checkResultDT As System.Data.DataTable = CommonDB.ExecuteSelectQuery("Select * FROM CheckResult")

        ' A new table each run keeps earlier samples out of the grid. The name "Sample" has to
        ' match the MappingName given to the table style below, or the style is not applied.
        SamplingDT = CreateSamplingDT()
        SamplingDT.TableName = "Sample"

        For i As Integer = 0 To arrPath.Count - 1
            ' Each sampled path is found again by narrowing the view to that exact FilePath, with
            ' quotes doubled to fit DataView filter syntax. If two rows share a path, the first
            ' one is used. This filter replaces the earlier type and year filter.
            EnvelopeDT.DefaultView.RowFilter = "FilePath = '" & arrPath.Item(i).ToString.Replace("'", "''") & "'"
            If EnvelopeDT.DefaultView.Count > 0 Then
                Dim dr As DataRow = SamplingDT.NewRow
                Dim strDocNo As String
                ' A DBNull DocNo fails the string conversion and becomes "". An empty DocNo falls
                ' back to the file name. Rows that checkEnvelopeXML could not parse therefore show
                ' names such as "a.xml".
                Try
                    strDocNo = EnvelopeDT.DefaultView(0)("DocNo")
                Catch ex As Exception
                    strDocNo = ""
                End Try
                If strDocNo <> "" Then
                    dr("DocNo") = EnvelopeDT.DefaultView(0)("DocNo")
                Else
                    Dim fileInfo As New FileInfo(EnvelopeDT.DefaultView(0)("FilePath"))
                    dr("DocNo") = fileInfo.Name
                End If


                dr("FileNo") = Util.GetFileNo(EnvelopeDT.DefaultView(0)("FilePath"))
                dr("FilePath") = EnvelopeDT.DefaultView(0)("FilePath")
                dr("Title") = Util.GetTitle(EnvelopeDT.DefaultView(0)("FilePath"))
                ' Single quotes are removed from the title entirely here, on top of the doubling
                ' done for the insert below.
                dr("Title") = dr("Title").ToString.Replace("'", "")
                dr("EnveFileType") = EnvelopeDT.DefaultView(0)("EnveFileType")
                dr("EnveVer") = EnvelopeDT.DefaultView(0)("EnveVer").ToString

                '審核結果
                checkResultDT.DefaultView.RowFilter = "DocNo = '" & dr("DocNo").ToString.Replace("'", "''") & "'"
                ' ErrorInfo becomes "異常" when Files holds at least one record for this plan number
                ' and file path whose ErrorMessage is neither of the two listed values. Otherwise
                ' it is left blank.
                Dim sqlstr As String = "Select * FROM Files where PlanNo='" + txPlanNo.Text.Replace("'", "''") + "' and FileName='" + EnvelopeDT.DefaultView(0)("FilePath").ToString.Replace("'", "''") + "' and ErrorMessage not in ('無錯誤','外部檔案不符規定') order by FileID desc "

                Dim dt = CommonDB.ExecuteSelectQuery(sqlstr)
                If dt.DefaultView.Count > 0 Then
                    dr("ErrorInfo") = "異常"
                Else
                    dr("ErrorInfo") = ""
                End If

                dr("EnveFormatType") = EnvelopeDT.DefaultView(0)("EnveFormatType")
                SamplingDT.Rows.Add(dr)

                ' Each sampled row is also saved with the current plan number. All values are
                ' written as quoted strings with their single quotes doubled.
                CommonDB.ExecuteModifyQuery(String.Format("Insert Into SamplingData (PlanNo,DocNo,FileNo,FilePath,Title,EnveFileType,EnveVer,ErrorInfo,EnveFormatType) Values('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}')", _
                                               txPlanNo.Text.Replace("'", "''"), _
                                               dr("DocNo").ToString.Replace("'", "''"), _
                                               dr("FileNo").ToString.Replace("'", "''"), _
                                               dr("FilePath").ToString.Replace("'", "''"), _
                                               dr("Title").ToString.Replace("'", "''"), _
                                               dr("EnveFileType").ToString.Replace("'", "''"), _
                                               dr("EnveVer").ToString.Replace("'", "''"), _
                                               dr("ErrorInfo").ToString.Replace("'", "''"), _
                                               dr("EnveFormatType").ToString.Replace("'", "''")))

            End If
        Next

        ' The grid is bound first, then given a style mapped to the table name. Its columns come
        ' from SetDgSampleColume, and it replaces any previous styles.
        dgSample.DataSource = SamplingDT
        Dim strStyle As DataGridTableStyle = New DataGridTableStyle()
        strStyle.MappingName = SamplingDT.TableName
        SetDgSampleColume(dgSample, SamplingDT, strStyle)
        dgSample.TableStyles.Clear()
        dgSample.TableStyles.Add(strStyle)
    End Function

    '創建封裝單DataTable
    Private Function CreateEnvelopeDT() As DataTable
        ' Every column is a nullable String. The scan methods fill only DocNo, FileNo, FilePath,
        ' CreateDate, CreateYear, KeepYear, DestYear, EnveFileType and EnveFormatType, so the
        ' others stay DBNull. This is why simple reads EnveVer through ToString, which turns
        ' DBNull into "".
        Dim dt As New DataTable
        Dim dtc As DataColumn
        For Each columnname As String In {"DocNo", "FileNo", "FilePath", "CreateDate", "CreateYear", "KeepYear", "DestYear", "EnveFileType", "EnveVer", "EnvelomentLen", "OrgSignLen", _
                                          "PerSignLen", "TdesLen", "EnvelomentAlg", "OrgSignAlog", "PerSignAlog", "TdesAlog", "HashAlog", "EnveFormatType", "DocNoInfo", "PlanNo"}
            dtc = New DataColumn(columnname, System.Type.GetType("System.String"))
            dtc.AllowDBNull = True
            dt.Columns.Add(dtc)
        Next
        Return dt
    End Function

    '創建抽驗DataTable
    Private Function CreateSamplingDT() As DataTable
        ' These column names match both the fields simple copies into each sample row and the
        ' column list of the SamplingData insert.
        Dim dt As New DataTable
        Dim dtc As DataColumn
        For Each columnname As String In {"DocNo", "FileNo", "FilePath", "Title", "ErrorInfo", "EnveFileType", "EnveVer", "EnveFormatType"}
            dtc = New DataColumn(columnname, System.Type.GetType("System.String"))
            dtc.AllowDBNull = True
            dt.Columns.Add(dtc)
        Next
        Return dt
    End Function

#End Region

    '創建XML路徑DataTable
    Private Function CreateXMLPathListDT() As DataTable
        ' All columns start as strings and CHECK is retyped afterwards. A column's DataType can
        ' only be changed while the table holds no rows, so the retyping must stay before any row
        ' is added.
        Dim dt As New DataTable
        Dim dtc As DataColumn
        For Each columnname As String In {"CHECK", "DocNo", "FileNo", "DocName", "FilePath"}
            dtc = New DataColumn(columnname, System.Type.GetType("System.String"))
            dtc.AllowDBNull = True
            dt.Columns.Add(dtc)
        Next
        ' The tick box column is bound to CHECK with Boolean True and False values.
        dt.Columns("CHECK").DataType = GetType(Boolean)
        Return dt
    End Function

    ''' <summary>
    ''' Scans one folder for .xml and .si files, then recurses into each subfolder. Every file
    ''' recognised as an envelope is opened as an XMLFile, using the OCSP and signature options
    ''' chosen on the form, and logged. Returns True when an envelope is found in this folder or
    ''' anywhere below it.
    ''' </summary>
    Private Function checkDirectory1(ByVal path As String) As Boolean
        Dim dirInfo As New DirectoryInfo(path)
        Dim filesXML() As FileInfo = dirInfo.GetFiles("*.xml")
        Dim filesSi() As FileInfo = dirInfo.GetFiles("*.si")
        ' Merges both file lists into one array. When both are empty, the upper bound is -1, which
        ' gives an empty array, so the loop is skipped.
        Dim files(filesXML.Length + filesSi.Length - 1) As FileInfo
        Array.ConstrainedCopy(filesXML, 0, files, 0, filesXML.Length)
        Array.ConstrainedCopy(filesSi, 0, files, filesXML.Length, filesSi.Length)
        For i As Integer = 0 To files.Length - 1
            ' Lets pending UI events run between files, including anything that sets _break, so
            ' the scan can stop partway through.
            Application.DoEvents()
            Dim fileType = Util.是否為封裝檔(files(i).FullName)
            If fileType <> 封裝檔類型.非封裝檔 Then
                Dim objXMLFile As XMLFile = New XMLFile(files(i).FullName, Me.rbtOCSP_True.Checked, Me.rbtCheckSignature_True.Checked, "")
                writeLog("", objXMLFile)
                checkDirectory1 = True
            End If
            If _break Then Exit For
        Next

        Dim dirs() As DirectoryInfo
        dirs = dirInfo.GetDirectories()
        For i As Integer = 0 To dirs.Length - 1
            ' Once a True result has been recorded it is kept. Later subfolders are still scanned
            ' for logging, but their results are ignored.
            If checkDirectory1 = False Then
                checkDirectory1 = Me.checkDirectory1(dirs(i).FullName)
            Else
                Me.checkDirectory1(dirs(i).FullName)
            End If
            If _break Then Exit For
        Next
    End Function

    ''' <summary>
    ''' Loads a listing XML and adds an EnvelopeDT row for the path text of each 電子檔案封裝檔路徑 node. Any
    ''' exception, such as a missing or malformed file, is swallowed, and rows added before the
    ''' failure are kept.
    ''' </summary>
    Private Sub checkEnvelopeXML(ByVal path As String)
        labelMessage1.Text = "處理目錄" & path
        panelMessage.Update()
        Try
            Dim objXML As New XmlDocument()
            objXML.Load(path)

            Dim xmlNodes As XmlNodeList = objXML.SelectNodes("//電子檔案封裝檔路徑")
            For i As Integer = 0 To xmlNodes.Count - 1
                Application.DoEvents()

                labelMessage1.Text = String.Format("處理檔案{0}", xmlNodes(i).InnerText)
                labelMessage2.Text = ""
                panelMessage.Update()

                ' A path that is too long sets isFilePathOver and stops reading the rest of the
                ' listing.
                If Util.是否檔案路徑太長(xmlNodes(i).InnerText) Then
                    isFilePathOver = True
                    Exit For
                End If

                If Util.是否為附件三封裝檔(xmlNodes(i).InnerText) Then
                    Dim dr As DataRow = EnvelopeDT.NewRow
                    dr("DocNo") = Util.GetDocNo(xmlNodes(i).InnerText)
                    dr("FileNo") = Util.GetFileNo(xmlNodes(i).InnerText)
                    dr("FilePath") = xmlNodes(i).InnerText
                    dr("CreateDate") = Util.GetCreateDate(xmlNodes(i).InnerText)
                    dr("EnveFileType") = Util.GetEnveFileType(xmlNodes(i).InnerText)
                    dr("KeepYear") = Util.GetKeepYear(xmlNodes(i).InnerText)
                    ' CreateYear is the first three characters of CreateDate, and DestYear adds
                    ' KeepYear to it, formatted to three digits. For example, a CreateDate
                    ' starting "095" with KeepYear "10" gives CreateYear "095" and DestYear "105".
                    ' If either value is "其他", both year columns become "其他".
                    If dr("KeepYear") <> "其他" AndAlso dr("CreateDate") <> "其他" Then
                        dr("CreateYear") = CStr(dr("CreateDate")).Substring(0, 3)
                        dr("DestYear") = (CIntSafe(CStr(dr("CreateDate")).Substring(0, 3)) + CIntSafe(dr("KeepYear"))).ToString("000")
                    Else
                        dr("CreateYear") = "其他"
                        dr("DestYear") = "其他"
                    End If
                    dr("EnveFormatType") = Util.GetEnveFormatType(xmlNodes(i).InnerText)
                    EnvelopeDT.Rows.Add(dr)
                Else
                    ' Paths not recognised as envelopes still get a row, keeping only the path,
                    ' with blank fields and "其他" years. This keeps them available for sampling.
                    Dim dr As DataRow = EnvelopeDT.NewRow
                    dr("DocNo") = ""
                    dr("FileNo") = ""
                    dr("FilePath") = xmlNodes(i).InnerText
                    dr("CreateDate") = ""
                    dr("EnveFileType") = ""
                    dr("KeepYear") = ""
                    dr("CreateYear") = "其他"
                    dr("DestYear") = "其他"
                    dr("EnveFormatType") = ""
                    EnvelopeDT.Rows.Add(dr)
                End If
                If Me._break Then
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Recurses into subfolders first, then adds a row for each .xml file in this folder that is
    ''' recognised as an envelope. Unlike checkEnvelopeXML, it skips files that are not recognised.
    ''' Returns True if this folder added an envelope; otherwise it returns whatever the last
    ''' subfolder returned.
    ''' </summary>
    Private Function checkEnvelopeDirectory(ByVal path As String) As Boolean
        labelMessage1.Text = "處理目錄" & path
        panelMessage.Update()

        checkEnvelopeDirectory = False
        Dim dirInfo As New DirectoryInfo(path)

        Dim dirs() As DirectoryInfo
        dirs = dirInfo.GetDirectories()
        For i As Integer = 0 To dirs.Length - 1
            checkEnvelopeDirectory = Me.checkEnvelopeDirectory(dirs(i).FullName)
            If Me._break Then
                Exit For
            End If
        Next

        Dim files() As FileInfo = dirInfo.GetFiles("*.xml")
        For i As Integer = 0 To files.Length - 1
            Application.DoEvents()

            labelMessage1.Text = String.Format("處理檔案{0}", files(i).FullName)
            labelMessage2.Text = ""
            panelMessage.Update()

            ' A path that is too long sets isFilePathOver and stops this folder's file loop.
            ' Subfolders have already been scanned by this point, and the caller's loop continues.
            If Util.是否檔案路徑太長(files(i).FullName) Then
                isFilePathOver = True
                Exit For
            End If

            If Util.是否為附件三封裝檔(files(i).FullName) Then

                Dim dr As DataRow = EnvelopeDT.NewRow
                dr("DocNo") = Util.GetDocNo(files(i).FullName)
                dr("FileNo") = Util.GetFileNo(files(i).FullName)
                dr("FilePath") = files(i).FullName
                dr("CreateDate") = Util.GetCreateDate(files(i).FullName)
                dr("EnveFileType") = Util.GetEnveFileType(files(i).FullName)
                dr("KeepYear") = Util.GetKeepYear(files(i).FullName)

                If dr("KeepYear") <> "其他" AndAlso dr("CreateDate") <> "其他" Then
                    dr("CreateYear") = CStr(dr("CreateDate")).Substring(0, 3)
                    dr("DestYear") = (CIntSafe(CStr(dr("CreateDate")).Substring(0, 3)) + CIntSafe(dr("KeepYear"))).ToString("000")
                Else
                    dr("CreateYear") = "其他"
                    dr("DestYear") = "其他"
                End If

                dr("EnveFormatType") = Util.GetEnveFormatType(files(i).FullName)
                EnvelopeDT.Rows.Add(dr)
                checkEnvelopeDirectory = True
            End If
            If Me._break Then
                Exit For
            End If
        Next

    End Function


#Region "檢查結果紀錄"

    ''' <summary>
    ''' Renumbers NUM from 1 and shows HistoryDT in dg1.
    ''' </summary>
    Private Sub GetHistory()
        If Me.HistoryDT.DT.Rows.Count > 0 Then
            For k As Integer = 0 To Me.HistoryDT.DT.Rows.Count - 1
                Dim row As DataRow = Me.HistoryDT.DT.Rows(k)
                row("NUM") = (k + 1).ToString
            Next
        End If

        Me.dg1.DataSource = Me.HistoryDT.DT

        ' The style is used only because its MappingName equals the table's name. Its columns come
        ' from SetDgColume.
        Dim dgAttribData As DataGridTableStyle = New DataGridTableStyle()
        dgAttribData.MappingName = Me.HistoryDT.DT.TableName
        Me.SetDgColume(dg1, Me.HistoryDT.DT, dgAttribData)
        Me.dg1.TableStyles.Clear()
        Me.dg1.TableStyles.Add(dgAttribData)
    End Sub

    ''' <summary>
    ''' Same steps as GetHistory, but for QueryHistoryDT in dg2. It uses the shorter column set from
    ''' SetDgColume2, which includes the tick-box column.
    ''' </summary>
    Private Sub GetHistoryQuery()
        If Me.QueryHistoryDT.DT.Rows.Count > 0 Then
            For k As Integer = 0 To Me.QueryHistoryDT.DT.Rows.Count - 1
                Dim row As DataRow = Me.QueryHistoryDT.DT.Rows(k)
                row("NUM") = (k + 1).ToString
            Next
        End If

        Me.dg2.DataSource = Me.QueryHistoryDT.DT

        Dim dgAttribData As DataGridTableStyle = New DataGridTableStyle()
        dgAttribData.MappingName = Me.QueryHistoryDT.DT.TableName
        Me.SetDgColume2(dg2, Me.QueryHistoryDT.DT, dgAttribData)
        Me.dg2.TableStyles.Clear()
        Me.dg2.TableStyles.Add(dgAttribData)
    End Sub

#End Region
    ''' <summary>
    ''' Adds seven text columns in display order to the given style: row number, item, date, range
    ''' start, range end, the two amounts and the plan number. Only the row number and item columns
    ''' are read-only. Each width comes from AutoFitDataGrid with a padding argument of 5.
    ''' </summary>
    Private Sub SetDgColume(ByVal dg As DataGrid, ByVal dt As DataTable, ByVal ts As DataGridTableStyle)
        Dim dgwidth As Integer = dg.Width

        Dim column0 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column0.HeaderText = "序"
        column0.MappingName = "NUM"
        column0.ReadOnly = True
        column0.Width = AutoFitDataGrid(dg, dt, 5, column0.MappingName)
        Dim tmpw2 As Integer = dgwidth - column0.Width
        ts.GridColumnStyles.Add(column0)

        Dim column1 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column1.HeaderText = "項目"
        column1.MappingName = "HistoryItem"
        column1.ReadOnly = True
        column1.Width = AutoFitDataGrid(dg, dt, 5, column1.HeaderText)
        Dim tmpw3 As Integer = tmpw2 - column1.Width
        ts.GridColumnStyles.Add(column1)

        Dim column2 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column2.HeaderText = "執行日期"
        column2.MappingName = "HistoryDate"
        column2.ReadOnly = False
        column2.Width = AutoFitDataGrid(dg, dt, 5, column2.MappingName)
        Dim tmpw4 As Integer = tmpw3 - column2.Width
        ts.GridColumnStyles.Add(column2)

        Dim column3 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column3.HeaderText = "資料範圍開始"
        column3.MappingName = "HistoryRangeS"
        column3.ReadOnly = False
        column3.Width = AutoFitDataGrid(dg, dt, 5, column3.MappingName)
        Dim tmpw5 As Integer = tmpw4 - column3.Width
        ts.GridColumnStyles.Add(column3)

        Dim column4 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column4.HeaderText = "資料範圍結束"
        column4.MappingName = "HistoryRangeE"
        column4.ReadOnly = False
        column4.Width = AutoFitDataGrid(dg, dt, 5, column4.MappingName)
        Dim tmpw6 As Integer = tmpw5 - column4.Width
        ts.GridColumnStyles.Add(column4)

        Dim column5 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column5.HeaderText = "線上簽核電子檔案數量"
        column5.MappingName = "HistoryOnLineAmount"
        column5.ReadOnly = False
        column5.Width = AutoFitDataGrid(dg, dt, 5, column5.MappingName)
        Dim tmpw7 As Integer = tmpw6 - column5.Width
        ts.GridColumnStyles.Add(column5)

        Dim column6 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column6.HeaderText = "紙本掃瞄電子檔案數量"
        column6.MappingName = "HistoryPaperAmount"
        column6.ReadOnly = False
        column6.Width = AutoFitDataGrid(dg, dt, 5, column6.MappingName)
        Dim tmpw8 As Integer = tmpw7 - column6.Width
        ts.GridColumnStyles.Add(column6)

        Dim column7 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column7.HeaderText = "執行批號"
        column7.MappingName = "HistoryPlanNo"
        column7.ReadOnly = False
        column7.Width = AutoFitDataGrid(dg, dt, 5, column7.MappingName)
        Dim tmpw9 As Integer = tmpw8 - column7.Width
        ts.GridColumnStyles.Add(column7)

    End Sub

    ''' <summary>
    ''' Builds the query history layout: row number, date, plan number and a CHECK tick box. Only
    ''' the row number column is read-only.
    ''' </summary>
    Private Sub SetDgColume2(ByVal dg As DataGrid, ByVal dt As DataTable, ByVal ts As DataGridTableStyle)
        Dim dgwidth As Integer = dg.Width

        Dim column0 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column0.HeaderText = "序"
        column0.MappingName = "NUM"
        column0.ReadOnly = True
        column0.Width = AutoFitDataGrid(dg, dt, 5, column0.MappingName)
        Dim tmpw2 As Integer = dgwidth - column0.Width
        ts.GridColumnStyles.Add(column0)


        Dim column2 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column2.HeaderText = "執行日期"
        column2.MappingName = "HistoryDate"
        column2.ReadOnly = False
        column2.Width = AutoFitDataGrid(dg, dt, 5, column2.MappingName)
        Dim tmpw4 As Integer = tmpw2 - column2.Width
        ts.GridColumnStyles.Add(column2)

        Dim column7 As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        column7.HeaderText = "執行批號"
        column7.MappingName = "HistoryPlanNo"
        column7.ReadOnly = False
        column7.Width = AutoFitDataGrid(dg, dt, 5, column7.MappingName)
        Dim tmpw9 As Integer = tmpw4 - column7.Width
        ts.GridColumnStyles.Add(column7)

        ' AllowNull set to False keeps the box cycling between True and False only, with no third
        ' state. A null cell is shown as unticked.
        Dim column8 As DataGridBoolColumn = New DataGridBoolColumn()
        column8.HeaderText = "選取"
        column8.MappingName = "CHECK"
        column8.AllowNull = False
        column8.TrueValue = True
        column8.FalseValue = False
        column8.NullValue = False
        column8.ReadOnly = False
        column8.Width = AutoFitDataGrid(dg, dt, 5, column8.MappingName)
        Dim tmpw12 As Integer = tmpw9 - column8.Width
        ts.GridColumnStyles.Add(column8)

    End Sub

End Class
