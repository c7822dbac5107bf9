' Loads archival metadata from XML or CSV files into a DataSet whose tables are built from a
' schema file, reconciles parent 案卷 rows with child 案件 rows, and checks each document against a
' folder of .tif images before writing per-document XML. The caller first builds the DataSet with
' CreateDtdDS. One of the Read methods then fills the 暫時 staging tables and runs CastAtt7Dt,
' CheckAtt7CaseDocRelation and MergeTmpDT in that order, which produces the 附件七 tables and their
' 錯誤 tables. TransferDataFromAtt7ToAtt4 copies the data into the 附件四 tables and records one image
' check per document in 附件四檢核完成, which RemoveInconsistentDigitFileRecord and GenrateAtt4XMLFile
' then read. Counters updated along the way feed GetResultInfo, and Log must be set before reading
' because per-row failures are written to it.
Imports System.Windows.Forms
Imports Com.Fennono.DigitalFilesToolKits.DataAccess

''' <summary>
''' Holds the settings of one run and the single DataSet that every step reads and writes. The same
''' instance must be used from CreateDtdDS through GenrateAtt4XMLFile.
''' </summary>
Public Class MetaDataProcess
    ''' <summary>
    ''' Last exception message caught by CreateDtdDS, the Read methods or CheckAtt7CaseDocRelation.
    ''' It is returned by GetErrorMsg and is never cleared after construction.
    ''' </summary>
    Private m_ErrorMsg As String
#Region "移轉附件一國家檔案機關與其他機關檔案由電子病歷檔案需求"
    ''' <summary>
    ''' Source agency code and name. The code is stamped into 機關代碼 and 移交機關代碼 on transfer. The name
    ''' fills 檔案產生機關 on 案卷 rows and 檔案產生及管有機關 on 附件四_案卷 rows.
    ''' </summary>
    Private m_SourceOrgno As String
    Private m_SourceOrgName As String
    ''' <summary>
    ''' Written into 接管機關代碼 of every transferred 附件四 row.
    ''' </summary>
    Private m_DestinationOrgno As String
    Private m_DestinationOrgName As String
    ''' <summary>
    ''' In MergeTmpDT, overwrites 分類號啟用日期 on every staged row when DTDType is Att3 or Att4.
    ''' </summary>
    Private m_DefaultStartDate As String
    ''' <summary>
    ''' Created only by CreateDtdDS. The Read methods dereference it without a null check, so
    ''' CreateDtdDS must have succeeded first.
    ''' </summary>
    Private m_DataSet As DataSet
    ''' <summary>
    ''' Copied into 檔案類別 of each 附件四_案件 row.
    ''' </summary>
    Private m_FileType As String
    ''' <summary>
    ''' Each Read method acts only when this matches its own format (XML or CSV).
    ''' </summary>
    Private MetaDataFileType As MetaDataFileFormat
    ''' <summary>
    ''' Chooses how a document key is built for the image-folder lookup. It also chooses whether
    ''' folders come from a directory scan or from m_MappingResult.
    ''' </summary>
    Private MappingRule As DigitFileFolderMappingRule
    ''' <summary>
    ''' Selects which element names the XML reader looks for and which date fill-ins apply.
    ''' </summary>
    Private DTDType As MetaDataDTDFormat
    ''' <summary>
    ''' One shared helper. After a failed ReadXmlNode or ReadCSVStrArray call, its ErrorInfo is what
    ''' gets logged.
    ''' </summary>
    Private XMLProcessor As New XMLFileProcess
    ''' <summary>
    ''' Image root passed to the constructor. CheckDigitFileFolder declares a local with the same
    ''' name that hides this field.
    ''' </summary>
    Private strDigitFilePath As String
    ''' <summary>
    ''' Maps a document key to a folder path. It is read only under FollowUserDefined and must be
    ''' supplied through MappingResult before the transfer and XML steps.
    ''' </summary>
    Private m_MappingResult As System.Collections.Specialized.HybridDictionary
    Private m_log As WriteLogFile
    ''' <summary>
    ''' Maps a leaf folder name to its full path. It is filled by checkDigitileDirectory only when
    ''' the rule is not FollowUserDefined.
    ''' </summary>
    Private DigitFilePath As System.Collections.Specialized.HybridDictionary
    ''' <summary>
    ''' Set from the staging row counts in MergeTmpDT.
    ''' </summary>
    Private AllCaseAmount As Integer = 0
    Private AllDocAmount As Integer = 0
    ''' <summary>
    ''' Incremented once per 案卷 row that CheckAtt7CaseDocRelation synthesizes. It is never reset, so
    ''' it accumulates across reads.
    ''' </summary>
    Private SystemGenCaseAmount As Integer = 0
    ''' <summary>
    ''' Set in GenrateAtt4XMLFile: distinct 案卷 keys and 案件 rows for which XML generation was
    ''' attempted or succeeded.
    ''' </summary>
    Private CorrectCaseAmount As Integer = 0
    Private CorrectDocAmount As Integer = 0
    ''' <summary>
    ''' Set in MergeTmpDT from the error tables and reset to zero by MergeErrorDT.
    ''' </summary>
    Private InCorrectCaseAmount As Integer = 0
    Private InCorrectDocAmount As Integer = 0
    ''' <summary>
    ''' RemoveInconsistentDigitFileRecord adds to the case count. GenrateAtt4XMLFile then overwrites
    ''' the case count and adds to the document count.
    ''' </summary>
    Private InconsistentCaseAmount As Integer = 0
    Private InconsistentDocAmount As Integer = 0

    ''' <summary>
    ''' Stores all settings. For every rule except FollowUserDefined it scans the image root
    ''' immediately, so that directory must already exist here or GetDirectories throws out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal argSourceOrgno As String, ByVal argSourceOrgName As String, ByVal argDefaultStartDate As String, ByVal argMetaDataFileType As MetaDataFileFormat,
                   ByVal argDTDType As MetaDataDTDFormat, ByVal argMappingRule As DigitFileFolderMappingRule, ByVal argDigitFilePath As String, ByVal argFileType As String, ByVal argDestinationOrgno As String, ByVal argDestinationOrgName As String)
        m_ErrorMsg = ""
        m_FileType = argFileType
        m_SourceOrgno = argSourceOrgno
        m_SourceOrgName = argSourceOrgName
        m_DestinationOrgno = argDestinationOrgno
        m_DestinationOrgName = argDestinationOrgName
        m_DefaultStartDate = argDefaultStartDate
        MetaDataFileType = argMetaDataFileType
        MappingRule = argMappingRule
        DTDType = argDTDType
        strDigitFilePath = argDigitFilePath
        ' Under FollowUserDefined the folders come from MappingResult instead, so no scan is done
        ' and DigitFilePath stays Nothing.
        If MappingRule <> DigitFileFolderMappingRule.FollowUserDefined Then
            DigitFilePath = New System.Collections.Specialized.HybridDictionary
            checkDigitileDirectory(argDigitFilePath)
        End If
    End Sub
    ''' <summary>
    ''' Logger used by every per-row failure path. It has no default, so a Nothing value turns the
    ''' first logged error into a NullReferenceException.
    ''' </summary>
    Public Property Log As WriteLogFile
        Get
            Return m_log
        End Get
        Set(ByVal value As WriteLogFile)
            m_log = value
        End Set
    End Property
    ''' <summary>
    ''' Required under FollowUserDefined: CheckDigitFileFolder and GenrateAtt4XMLFile call Contains
    ''' on it without checking for Nothing.
    ''' </summary>
    Public WriteOnly Property MappingResult As System.Collections.Specialized.HybridDictionary
        Set(ByVal value As System.Collections.Specialized.HybridDictionary)
            m_MappingResult = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a four-line summary from the counters, with only three line breaks. The values
    ''' reflect whichever steps have run so far.
    ''' </summary>
    Public Function GetResultInfo() As String
        Dim errInfo As String = ""
        errInfo = "全部讀取的詮釋資料共，案卷：" & AllCaseAmount.ToString & "筆，案件：" & AllDocAmount & "筆" & vbCrLf
        errInfo &= "系統自動產生的案卷資料共：" & SystemGenCaseAmount.ToString & "筆" & vbCrLf
        errInfo &= "資料不足的詮釋資料共，案卷：" & InCorrectCaseAmount.ToString & "筆，案件：" & InCorrectDocAmount & "筆" & vbCrLf
        errInfo &= "數位影像檔不一致的詮釋資料共，案卷：" & InconsistentCaseAmount.ToString & "筆，案件：" & InconsistentDocAmount & "筆"
        Return errInfo
    End Function
    ''' <summary>
    ''' Returns the working DataSet itself rather than a copy. Later calls such as MergeErrorDT and
    ''' GenrateAtt4XMLFile take it back as their argument.
    ''' </summary>
    Public Function GetMetaDataDS() As DataSet
        If Not IsNothing(m_DataSet) Then
            Return m_DataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Loads the schema file as an XDocument and has XMLProcessor build the DataSet from it,
    ''' replacing any earlier one. It returns False when the file is missing or the helper returns
    ''' Nothing. A load exception also returns False, with its message kept in m_ErrorMsg.
    ''' </summary>
    Public Function CreateDtdDS(ByVal argDtdSchemaPath As String) As Boolean

        Try
            If IO.File.Exists(argDtdSchemaPath) Then
                Dim doc As XDocument = XDocument.Load(argDtdSchemaPath)
                m_DataSet = XMLProcessor.CreateDataSetFromXML(doc)
                If m_DataSet Is Nothing Then
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            m_ErrorMsg = ex.Message
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Reads one XML file that holds both 案卷 and 案件 data into the staging tables, then runs the
    ''' three post-processing steps. strDefaultStartDate fills a blank 分類號啟用日期 on the Att4 path. If
    ''' the file is missing or the format is not XML, no branch returns, so the function yields the
    ''' Boolean default False.
    ''' </summary>
    Public Function ReadXmlMetaDataToDS1(ByVal argDocFile As String, ByVal strDefaultStartDate As String) As Boolean
        Dim doc As XDocument
        Dim dr As DataRow
        Dim strDocNo As String = ""
        ' Catches a schema that produced no tables. A DataSet that is Nothing still throws here.
        If m_DataSet.Tables.Count = 0 Then
            Return False
        End If

        '讀取案卷檔案
        If IO.File.Exists(argDocFile) And MetaDataFileType = MetaDataFileFormat.XML Then
            Try
                doc = XDocument.Load(argDocFile)
            Catch ex As Exception
                m_ErrorMsg = ex.Message
                Return False
            End Try
            ' The Att4, Att4_Separate and Att7_in_1 types use named 案卷 and 案件 elements. Att3 uses
            ' flat ROW elements that carry both kinds of fields.
            Select Case DTDType
                Case MetaDataDTDFormat.Att4, MetaDataDTDFormat.Att4_Separate, MetaDataDTDFormat.Att7_in_1

                    ' Comparing Name with a string matches only elements with that local name and
                    ' no namespace, found at any depth.
                    Dim qry = From e1 In doc.Descendants() Where e1.Name = "案卷" Select e1
                    For Each ele In qry
                        Try

                            dr = m_DataSet.Tables("附件七_案卷_暫時").NewRow
                            ' A row that the helper rejects is logged and skipped. A thrown
                            ' exception is logged by the Catch, and the loop moves on to the next
                            ' element either way.
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If
                            m_DataSet.Tables("附件七_案卷_暫時").Rows.Add(dr)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                        End Try
                    Next
                    Dim qry2 = From e1 In doc.Descendants() Where e1.Name = "案件" Select e1
                    For Each ele In qry2
                        Try

                            dr = m_DataSet.Tables("附件七_案件_暫時").NewRow
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If
                            ' Att3 never reaches this branch, so only Att4 gets these fill-ins
                            ' here.
                            If DTDType = MetaDataDTDFormat.Att4 Or DTDType = MetaDataDTDFormat.Att3 Then
                                If IsDBNull(dr("文件產生日期")) Then
                                    ' Takes the 案卷 staging row with the same 年度號, 分類號 and 案次號. If
                                    ' none exists, selRow(0) throws, the Catch logs it, and this
                                    ' 案件 is dropped.
                                    Dim selRow As DataRow() = m_DataSet.Tables("附件七_案卷_暫時").Select("年度號='" & dr("年度號").ToString & "' and 分類號='" & dr("分類號").ToString & "' and 案次號='" & dr("案次號").ToString & "'")
                                    dr("文件產生日期") = selRow(0)("案卷檔案起始日期")
                                End If
                                If IsDBNull(dr("分類號啟用日期")) Then
                                    dr("分類號啟用日期") = strDefaultStartDate
                                End If
                            End If
                            m_DataSet.Tables("附件七_案件_暫時").Rows.Add(dr)
                            ' Document key made by plain concatenation, e.g. 105, 0101, 1, 1, 3
                            ' gives 1050101113. Attachment rows and TransferDataFromAtt7ToAtt4
                            ' look counts up by this key.
                            strDocNo = dr("年度號") & dr("分類號") & dr("案次號") & dr("卷次號") & dr("目次號")
                            ' One 案件本文檔案 row per 案件 records its main page count. A null or empty
                            ' 數量 becomes 0.
                            Dim drDoc As DataRow = m_DataSet.Tables("案件本文檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            If IsDBNull(dr("數量")) Then
                                drDoc("MainFileNumber") = 0
                            ElseIf dr("數量").ToString = "" Then
                                drDoc("MainFileNumber") = 0
                            Else
                                drDoc("MainFileNumber") = dr("數量")
                            End If
                            m_DataSet.Tables("案件本文檔案").Rows.Add(drDoc)
                            Dim qry3 = From e1 In ele.Descendants() Where e1.Name = "附件紀錄" Select e1
                            ' Adds one 案件附件檔案 row per 附件紀錄 element, using its first 附件名稱 and 附件數量
                            ' children. A missing child leaves that column unset, and an empty
                            ' 附件數量 becomes 0. For example, 數量 3 with attachment counts 2 and 1
                            ' later means 6 expected image files.
                            If qry3.Count > 0 Then
                                For x As Integer = 0 To qry3.Count - 1
                                    drDoc = m_DataSet.Tables("案件附件檔案").NewRow
                                    drDoc("DocNo") = strDocNo
                                    Dim qryItem1 = From e1 In qry3.ToList()(x).Descendants Where e1.Name = "附件名稱" Select e1
                                    If qryItem1.Count > 0 Then
                                        If qryItem1.ToList()(0).Value <> "" Then
                                            drDoc("AttFileName") = qryItem1.ToList()(0).Value.ToString
                                        Else
                                            drDoc("AttFileName") = ""
                                        End If
                                    End If
                                    Dim qryItem2 = From e1 In qry3.ToList()(x).Descendants Where e1.Name = "附件數量" Select e1
                                    If qryItem2.Count > 0 Then
                                        If qryItem2.ToList()(0).Value <> "" Then
                                            drDoc("AttFileNumber") = qryItem2.ToList()(0).Value.ToString
                                        Else
                                            drDoc("AttFileNumber") = 0
                                        End If

                                    End If
                                    m_DataSet.Tables("案件附件檔案").Rows.Add(drDoc)
                                Next
                            End If
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & ex.Message)
                        End Try
                    Next
                ' In Att3 each ROW carries both levels, so every ROW is read twice, once into each
                ' staging table. CastAtt7Dt later collapses the duplicate 案卷 rows.
                Case MetaDataDTDFormat.Att3
                    Dim qry = From e1 In doc.Descendants() Where e1.Name = "ROW" Select e1
                    For Each ele In qry
                        Try
                            dr = m_DataSet.Tables("附件七_案卷_暫時").NewRow
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If

                            m_DataSet.Tables("附件七_案卷_暫時").Rows.Add(dr)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                        End Try
                    Next
                    Dim qry2 = From e1 In doc.Descendants() Where e1.Name = "ROW" Select e1
                    For Each ele In qry2
                        Try

                            dr = m_DataSet.Tables("附件七_案件_暫時").NewRow
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If
                            ' Blanks are stored as empty text. MergeTmpDT later replaces the value
                            ' with m_DefaultStartDate for Att3.
                            If IsDBNull(dr("分類號啟用日期")) Then
                                dr("分類號啟用日期") = ""
                            End If
                            m_DataSet.Tables("附件七_案件_暫時").Rows.Add(dr)
                            strDocNo = dr("年度號") & dr("分類號") & dr("案次號") & dr("卷次號") & dr("目次號")
                            Dim drDoc As DataRow = m_DataSet.Tables("案件本文檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            If IsDBNull(dr("數量")) Then
                                drDoc("MainFileNumber") = 0
                            ElseIf dr("數量").ToString = "" Then
                                drDoc("MainFileNumber") = 0
                            Else
                                drDoc("MainFileNumber") = dr("數量")
                            End If
                            m_DataSet.Tables("案件本文檔案").Rows.Add(drDoc)
                            Dim qry3 = From e1 In ele.Descendants() Where e1.Name = "附件紀錄" Select e1
                            ' Unlike the other branches, attachment rows are built only when the
                            ' first 附件紀錄 has child elements, so an empty <附件紀錄/> yields none.
                            If qry3.Count > 0 AndAlso qry3.ToList()(0).HasElements Then
                                For y As Integer = 0 To qry3.Count - 1
                                    drDoc = m_DataSet.Tables("案件附件檔案").NewRow
                                    drDoc("DocNo") = strDocNo
                                    Dim qryItem1 = From e1 In qry3.ToList()(y).Descendants Where e1.Name = "附件名稱" Select e1
                                    If qryItem1.Count > 0 Then
                                        If qryItem1.ToList()(0).Value <> "" Then
                                            drDoc("AttFileName") = qryItem1.ToList()(0).Value.ToString
                                        Else
                                            drDoc("AttFileName") = ""
                                        End If
                                    End If
                                    Dim qryItem2 = From e1 In qry3.ToList()(y).Descendants Where e1.Name = "附件數量" Select e1
                                    If qryItem2.Count > 0 Then
                                        If qryItem2.ToList()(0).Value <> "" Then
                                            drDoc("AttFileNumber") = qryItem2.ToList()(0).Value.ToString
                                        Else
                                            drDoc("AttFileNumber") = 0
                                        End If

                                    End If
                                    m_DataSet.Tables("案件附件檔案").Rows.Add(drDoc)
                                Next
                            End If
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & ex.Message)
                        End Try
                    Next
            End Select

            ' Order matters. Duplicates and date ranges are settled first, then missing 案卷 rows
            ' are created, and only then are rows moved into the final and error tables.
            ' MergeTmpDT removes the staging tables, so a second read on the same DataSet finds no
            ' staging tables.
            CastAtt7Dt()
            CheckAtt7CaseDocRelation()
            MergeTmpDT()

            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads 案卷 data from argCaseFile and 案件 data from argDocFile, but only for Att7_Separate.
    ''' Other types, or files that are missing, read nothing, yet post-processing still runs and the
    ''' result is True. A load failure returns False before post-processing, even when rows from the
    ''' first file are already staged.
    ''' </summary>
    Public Function ReadXmlMetaDataToDS(ByVal argCaseFile As String, ByVal argDocFile As String) As Boolean
        Dim strDocNo As String = ""
        Dim doc As XDocument
        Dim dr As DataRow
        If m_DataSet.Tables.Count = 0 Then
            Return False
        End If
        '讀取案卷檔案
        If IO.File.Exists(argCaseFile) And MetaDataFileType = MetaDataFileFormat.XML Then
            Try
                doc = XDocument.Load(argCaseFile)
            Catch ex As Exception
                m_ErrorMsg = ex.Message
                Return False
            End Try
            Select Case DTDType
                Case MetaDataDTDFormat.Att7_Separate

                    Dim qry = From e1 In doc.Descendants() Where e1.Name = "案卷" Select e1
                    For Each ele In qry
                        Try

                            dr = m_DataSet.Tables("附件七_案卷_暫時").NewRow
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If
                            m_DataSet.Tables("附件七_案卷_暫時").Rows.Add(dr)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                        End Try
                    Next
            End Select

        End If

        '讀取案件檔案
        If IO.File.Exists(argDocFile) And MetaDataFileType = MetaDataFileFormat.XML Then
            ' The second file is parsed even if the first was missing, so 案件 rows can arrive with
            ' no staged parent. CheckAtt7CaseDocRelation then builds that parent.
            Try
                doc = XDocument.Load(argDocFile)
            Catch ex As Exception
                m_ErrorMsg = ex.Message
                Return False
            End Try
            Select Case DTDType
                Case MetaDataDTDFormat.Att7_Separate

                    Dim qry = From e1 In doc.Descendants() Where e1.Name = "案件" Select e1
                    For Each ele In qry
                        Try

                            dr = m_DataSet.Tables("附件七_案件_暫時").NewRow
                            If Not XMLProcessor.ReadXmlNode(ele, dr) Then
                                Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue For
                            End If
                            m_DataSet.Tables("附件七_案件_暫時").Rows.Add(dr)
                            strDocNo = dr("年度號") & dr("分類號") & dr("案次號") & dr("卷次號") & dr("目次號")
                            Dim drDoc As DataRow = m_DataSet.Tables("案件本文檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            If IsDBNull(dr("數量")) Then
                                drDoc("MainFileNumber") = 0
                            ElseIf dr("數量").ToString = "" Then
                                drDoc("MainFileNumber") = 0
                            Else
                                drDoc("MainFileNumber") = dr("數量")
                            End If
                            m_DataSet.Tables("案件本文檔案").Rows.Add(drDoc)
                            Dim qry3 = From e1 In ele.Descendants() Where e1.Name = "附件紀錄" Select e1
                            ' Here every 附件紀錄 element produces a row, including one with no
                            ' children, whose name and count then stay unset.
                            For x As Integer = 0 To qry3.ToList.Count - 1
                                drDoc = m_DataSet.Tables("案件附件檔案").NewRow
                                drDoc("DocNo") = strDocNo
                                Dim qryItem1 = From e1 In qry3.ToList()(x).Descendants Where e1.Name = "附件名稱" Select e1
                                If qryItem1.Count > 0 Then
                                    If qryItem1.ToList()(0).Value <> "" Then
                                        drDoc("AttFileName") = qryItem1.ToList()(0).Value.ToString
                                    Else
                                        drDoc("AttFileName") = ""
                                    End If
                                End If
                                Dim qryItem2 = From e1 In qry3.ToList()(x).Descendants Where e1.Name = "附件數量" Select e1
                                If qryItem2.Count > 0 Then
                                    If qryItem2.ToList()(0).Value <> "" Then
                                        drDoc("AttFileNumber") = qryItem2.ToList()(0).Value.ToString
                                    Else
                                        drDoc("AttFileNumber") = 0
                                    End If

                                End If
                                m_DataSet.Tables("案件附件檔案").Rows.Add(drDoc)
                            Next
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & ex.Message)
                        End Try
                    Next
            End Select

        End If

        ' Runs whenever neither load failed, including when nothing was read.
        CastAtt7Dt()
        CheckAtt7CaseDocRelation()
        MergeTmpDT()

        Return True
    End Function
    ''' <summary>
    ''' Reads one CSV file in which each line carries both 案卷 and 案件 fields. Each valid line adds
    ''' one row to each staging table, one 案件本文檔案 row and one 案件附件檔案 row. Lines sharing 年度號, 分類號 and
    ''' 案次號 therefore stage several 案卷 rows, and only CastAtt7Dt under Att3 collapses them.
    ''' </summary>
    Public Function ReadCsvMetaDataToDS(ByVal argDocFile As String) As Boolean
        Dim dr As DataRow
        Dim strDocNo As String = ""
        If m_DataSet.Tables.Count = 0 Then
            Return False
        End If

        '讀取案卷檔案
        If IO.File.Exists(argDocFile) And MetaDataFileType = MetaDataFileFormat.CSV Then

            ' Encoding.Default is the system ANSI code page on .NET Framework, so the file must be
            ' saved in that encoding.
            Using csvStreamReader As New System.IO.StreamReader(argDocFile, System.Text.Encoding.Default)
                ' The header loses "(*)" markers and double quotes, e.g. "年度號(*)" becomes 年度號, so
                ' header names match column names. ReadCSVStrArray pairs header and cells by
                ' position.
                Dim strHeader() As String = csvStreamReader.ReadLine().Replace("(*)", "").Replace("""", "").Split(",")

                Dim strOrigonDataHeaderLength As Integer = strHeader.Length
                While csvStreamReader.Peek >= 0
                    ' Data lines here lose single quotes and are split on every comma, so a value
                    ' containing a comma changes the cell count.
                    Dim strCellData() As String = csvStreamReader.ReadLine().Replace("'", "").Split(",")
                    ' A line whose cell count differs from the header is logged with its first
                    ' cell and skipped.
                    If strOrigonDataHeaderLength <> strCellData.Length Then
                        Log.AddLog("資料長度和欄位長度不一致 [" & strCellData(0) & "]")
                    Else
                        '案卷資料
                        Try
                            dr = m_DataSet.Tables("附件七_案卷_暫時").NewRow
                            If Not XMLProcessor.ReadCSVStrArray(strHeader, strCellData, dr) Then
                                Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & XMLProcessor.ErrorInfo)
                                ' When the 案卷 part of a line fails, the 案件 part of that line is
                                ' skipped too.
                                Continue While
                            End If
                            m_DataSet.Tables("附件七_案卷_暫時").Rows.Add(dr)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                            Continue While
                        End Try

                        '讀取案件檔案
                        Try
                            dr = m_DataSet.Tables("附件七_案件_暫時").NewRow
                            If Not XMLProcessor.ReadCSVStrArray(strHeader, strCellData, dr) Then
                                Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue While
                            End If
                            m_DataSet.Tables("附件七_案件_暫時").Rows.Add(dr)
                            strDocNo = dr("年度號") & dr("分類號") & dr("案次號") & dr("卷次號") & dr("目次號")
                            Dim drDoc As DataRow = m_DataSet.Tables("案件本文檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            If IsDBNull(dr("數量")) Then
                                drDoc("MainFileNumber") = 0
                            ElseIf dr("數量").ToString = "" Then
                                drDoc("MainFileNumber") = 0
                            Else
                                drDoc("MainFileNumber") = dr("數量")
                            End If
                            m_DataSet.Tables("案件本文檔案").Rows.Add(drDoc)
                            ' The CSV gives only a count, so a single attachment row named 附件 is
                            ' created. Its count comes from the first digit run in 附件紀錄, e.g. 附件3份
                            ' gives 3.
                            drDoc = m_DataSet.Tables("案件附件檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            drDoc("AttFileName") = "附件"
                            If IsDBNull(dr("附件紀錄")) Then
                                drDoc("AttFileNumber") = 0
                            Else
                                drDoc("AttFileNumber") = tryGetInteger(dr("附件紀錄").ToString)
                            End If

                            m_DataSet.Tables("案件附件檔案").Rows.Add(drDoc)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & ex.Message)
                            Continue While
                        End Try
                    End If
                End While
            End Using

            CastAtt7Dt()
            CheckAtt7CaseDocRelation()
            MergeTmpDT()

            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads 案卷 lines from argCaseFile and 案件 lines from argDocFile. Data lines lose double quotes
    ''' here, not single quotes as in the one-file version. Either file may be missing, and
    ''' post-processing still runs and returns True.
    ''' </summary>
    Public Function ReadCsvMetaDataToDS(ByVal argCaseFile As String, ByVal argDocFile As String) As Boolean
        Dim dr As DataRow
        Dim strDocNo As String = ""
        If m_DataSet.Tables.Count = 0 Then
            Return False
        End If
        '讀取案卷檔案
        If IO.File.Exists(argCaseFile) And MetaDataFileType = MetaDataFileFormat.CSV Then

            Using csvStreamReader As New System.IO.StreamReader(argCaseFile, System.Text.Encoding.Default)
                Dim strHeader() As String = csvStreamReader.ReadLine().Replace("(*)", "").Replace("""", "").Split(",")

                Dim strOrigonDataHeaderLength As Integer = strHeader.Length
                While csvStreamReader.Peek >= 0
                    Dim strCellData() As String = csvStreamReader.ReadLine().Replace("""", "").Split(",")
                    If strOrigonDataHeaderLength <> strCellData.Length Then
                        Log.AddLog("資料長度和欄位長度不一致 [" & strCellData(0) & "]")
                    Else
                        '案卷資料
                        Try
                            dr = m_DataSet.Tables("附件七_案卷_暫時").NewRow
                            If Not XMLProcessor.ReadCSVStrArray(strHeader, strCellData, dr) Then
                                Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & XMLProcessor.ErrorInfo)
                                ' A failed 案卷 line is only logged, since the 案件 data comes from
                                ' the other file.
                                Continue While
                            End If
                            m_DataSet.Tables("附件七_案卷_暫時").Rows.Add(dr)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                        End Try
                    End If
                End While
            End Using
        End If


        '讀取案件檔案
        If IO.File.Exists(argDocFile) And MetaDataFileType = MetaDataFileFormat.CSV Then

            Using csvStreamReader As New System.IO.StreamReader(argDocFile, System.Text.Encoding.Default)
                Dim strHeader() As String = csvStreamReader.ReadLine().Replace("(*)", "").Replace("""", "").Split(",")

                Dim strOrigonDataHeaderLength As Integer = strHeader.Length
                While csvStreamReader.Peek >= 0
                    ' Each 案件 line yields one staging row, one main-count row and one attachment
                    ' row. A null or empty 附件紀錄 gives count 0.
                    Dim strCellData() As String = csvStreamReader.ReadLine().Replace("""", "").Split(",")
                    If strOrigonDataHeaderLength <> strCellData.Length Then
                        Log.AddLog("資料長度和欄位長度不一致 [" & strCellData(0) & "]")
                    Else
                        Try

                            dr = m_DataSet.Tables("附件七_案件_暫時").NewRow
                            If Not XMLProcessor.ReadCSVStrArray(strHeader, strCellData, dr) Then
                                Log.AddLog("讀取詮釋資料(案件)發生錯誤：" & XMLProcessor.ErrorInfo)
                                Continue While
                            End If
                            m_DataSet.Tables("附件七_案件_暫時").Rows.Add(dr)
                            strDocNo = dr("年度號") & dr("分類號") & dr("案次號") & dr("卷次號") & dr("目次號")
                            Dim drDoc As DataRow = m_DataSet.Tables("案件本文檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            If IsDBNull(dr("數量")) Then
                                drDoc("MainFileNumber") = 0
                            ElseIf dr("數量").ToString = "" Then
                                drDoc("MainFileNumber") = 0
                            Else
                                drDoc("MainFileNumber") = dr("數量")
                            End If
                            m_DataSet.Tables("案件本文檔案").Rows.Add(drDoc)
                            drDoc = m_DataSet.Tables("案件附件檔案").NewRow
                            drDoc("DocNo") = strDocNo
                            drDoc("AttFileName") = "附件"
                            If IsDBNull(dr("附件紀錄")) Then
                                drDoc("AttFileNumber") = 0
                            ElseIf dr("附件紀錄").ToString = "" Then
                                drDoc("AttFileNumber") = 0
                            Else
                                drDoc("AttFileNumber") = tryGetInteger(dr("附件紀錄").ToString)
                            End If

                            m_DataSet.Tables("案件附件檔案").Rows.Add(drDoc)
                        Catch ex As Exception
                            Log.AddLog("讀取詮釋資料(案卷)發生錯誤：" & ex.Message)
                            Continue While
                        End Try
                    End If
                End While
            End Using
        End If
        CastAtt7Dt()
        CheckAtt7CaseDocRelation()
        MergeTmpDT()

        Return True
    End Function
    ''' <summary>
    ''' Returns the first run of digits in the text as an Integer, e.g. abc12de34 gives 12. With no
    ''' digits the match value is empty, so Parse throws and 0 is returned. A run too large for
    ''' Integer also returns 0.
    ''' </summary>
    Public Function tryGetInteger(ByVal inStr) As Integer

        Dim intValue As Integer

        ' Matches one or more digits
        Dim re As New System.Text.RegularExpressions.Regex("\d+")
        ' Every parse failure is swallowed so that one bad count never stops a CSV line from
        ' loading.
        Try
            Dim m As System.Text.RegularExpressions.Match = re.Match(inStr)
            If Not m Is Nothing Then
                intValue = Integer.Parse(m.Value)
            End If

        Catch ex As Exception

        End Try
        Return intValue

    End Function
    ''' <summary>
    ''' Makes sure each distinct 年度號/分類號/案次号 group among staged 案件 rows has a 案卷 row, and fills
    ''' blank 案卷 fields from the group. Any exception ends the whole pass, with its message kept in
    ''' m_ErrorMsg.
    ''' </summary>
    Private Sub CheckAtt7CaseDocRelation()
        Dim drNew As DataRow
        Dim dtCase As DataTable = m_DataSet.Tables("附件七_案卷_暫時")
        Dim dtDoc As DataTable = m_DataSet.Tables("附件七_案件_暫時")
        Dim dv As New DataView(m_DataSet.Tables("附件七_案件_暫時"))
        Dim arlDocNo As New ArrayList
        Dim infoDoc As New DocInfo
        Dim checkDocInfo1 As DocInfo
        Dim roll As New ArrayList

        Try
            ' ArrayList.Contains relies on DocInfo's Equals to keep one entry per key.
            For i As Integer = 0 To dtDoc.Rows.Count - 1
                infoDoc = New DocInfo
                infoDoc.年度號 = dtDoc.Rows(i)("年度號")
                infoDoc.分類號 = dtDoc.Rows(i)("分類號")
                infoDoc.案次號 = dtDoc.Rows(i)("案次號")

                If Not arlDocNo.Contains(infoDoc) Then
                    arlDocNo.Add(infoDoc)
                End If
            Next
            ' With this sort, dv(0) in each filtered group is the earliest 文件產生日期 and dv(dv.Count
            ' - 1) is the latest.
            dv.Sort = "年度號 , 分類號 , 案次號 , 文件產生日期"
            For i As Integer = 0 To arlDocNo.Count - 1
                checkDocInfo1 = arlDocNo(i)
                roll.Clear()
                ' The filter is left on dtCase.DefaultView, so DefaultView(0) below is the first
                ' 案卷 row of this group.
                dtCase.DefaultView.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                ' No 案卷 row exists for the group, so one is synthesized from the earliest 案件 row
                ' and counted in SystemGenCaseAmount.
                If dtCase.DefaultView.Count = 0 Then
                    dv.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                    ' 數量 becomes the number of distinct 卷次號 values, e.g. rows with 卷次號 1, 1 and 2
                    ' give 2 with unit 卷.
                    For j As Integer = 0 To dv.Count - 1
                        If Not roll.Contains(dv(j)("卷次號")) Then
                            roll.Add(dv(j)("卷次號"))
                        End If
                    Next
                    drNew = dtCase.NewRow
                    drNew("檔案目錄傳送名稱") = dv(0)("檔案目錄傳送名稱")
                    drNew("功能") = dv(0)("功能")
                    drNew("案名") = dv(0)("案名")
                    drNew("檔案產生機關") = m_SourceOrgName
                    drNew("密等") = dv(0)("密等")
                    drNew("保存年限") = dv(0)("保存年限")
                    drNew("應用限制") = "Y"
                    drNew("年度號") = dv(0)("年度號")
                    drNew("分類號") = dv(0)("分類號")
                    drNew("案次號") = dv(0)("案次號")
                    ' The date range spans the group's earliest to latest 文件產生日期.
                    drNew("案卷檔案起始日期") = dv(0)("文件產生日期")
                    drNew("案卷檔案迄止日期") = dv(dv.Count - 1)("文件產生日期")
                    drNew("數量") = roll.Count
                    drNew("計量單位") = "卷"
                    drNew("案情摘要") = dv(0)("案名")
                    ' OrElse skips reading 主題 when the 案件 table has no such column, which would
                    ' otherwise throw.
                    If Not dtDoc.Columns.Contains("主題") OrElse IsDBNull(dv(0)("主題")) Then
                        drNew("主題") = "無"
                    Else
                        drNew("主題") = dv(0)("主題")
                    End If

                    drNew("分類號啟用日期") = dv(0)("分類號啟用日期")
                    dtCase.Rows.Add(drNew)
                    SystemGenCaseAmount += 1
                Else
                    ' An existing 案卷 row only has its null or whitespace-only fields filled.
                    ' Values it already has are kept.
                    dv.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                    For j As Integer = 0 To dv.Count - 1
                        If Not roll.Contains(dv(j)("卷次號")) Then
                            roll.Add(dv(j)("卷次號"))
                        End If
                    Next
                    If IsDBNull(dtCase.DefaultView(0)("檔案目錄傳送名稱")) Then
                        dtCase.DefaultView(0)("檔案目錄傳送名稱") = dv(0)("檔案目錄傳送名稱")
                    ElseIf Trim(dtCase.DefaultView(0)("檔案目錄傳送名稱")) = "" Then
                        dtCase.DefaultView(0)("檔案目錄傳送名稱") = dv(0)("檔案目錄傳送名稱")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("功能")) Then
                        dtCase.DefaultView(0)("功能") = dv(0)("功能")
                    ElseIf Trim(dtCase.DefaultView(0)("功能")) = "" Then
                        dtCase.DefaultView(0)("功能") = dv(0)("功能")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("案名")) Then
                        dtCase.DefaultView(0)("案名") = dv(0)("案名")
                    ElseIf Trim(dtCase.DefaultView(0)("案名")) = "" Then
                        dtCase.DefaultView(0)("案名") = dv(0)("案名")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("密等")) Then
                        dtCase.DefaultView(0)("密等") = dv(0)("密等")
                    ElseIf Trim(dtCase.DefaultView(0)("密等")) = "" Then
                        dtCase.DefaultView(0)("密等") = dv(0)("密等")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("保存年限")) Then
                        dtCase.DefaultView(0)("保存年限") = dv(0)("保存年限")
                    ElseIf Trim(dtCase.DefaultView(0)("保存年限")) = "" Then
                        dtCase.DefaultView(0)("保存年限") = dv(0)("保存年限")
                    End If
                    If IsDBNull(dtCase.DefaultView(0)("檔案產生機關")) Then
                        dtCase.DefaultView(0)("檔案產生機關") = m_SourceOrgName
                    ElseIf Trim(dtCase.DefaultView(0)("檔案產生機關")) = "" Then
                        dtCase.DefaultView(0)("檔案產生機關") = m_SourceOrgName
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("應用限制")) Then
                        dtCase.DefaultView(0)("應用限制") = "Y"
                    ElseIf Trim(dtCase.DefaultView(0)("應用限制")) = "" Then
                        dtCase.DefaultView(0)("應用限制") = "Y"
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("案情摘要")) Then
                        dtCase.DefaultView(0)("案情摘要") = dv(0)("案名")
                    ElseIf Trim(dtCase.DefaultView(0)("案情摘要")) = "" Then
                        dtCase.DefaultView(0)("案情摘要") = dv(0)("案名")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("案卷檔案起始日期")) Then
                        dtCase.DefaultView(0)("案卷檔案起始日期") = dv(0)("文件產生日期")
                    ElseIf Trim(dtCase.DefaultView(0)("案卷檔案起始日期")) = "" Then
                        dtCase.DefaultView(0)("案卷檔案起始日期") = dv(0)("文件產生日期")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("案卷檔案迄止日期")) Then
                        dtCase.DefaultView(0)("案卷檔案迄止日期") = dv(dv.Count - 1)("文件產生日期")
                    ElseIf Trim(dtCase.DefaultView(0)("案卷檔案迄止日期")) = "" Then
                        dtCase.DefaultView(0)("案卷檔案迄止日期") = dv(dv.Count - 1)("文件產生日期")
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("主題")) Then
                        dtCase.DefaultView(0)("主題") = "無"
                    ElseIf Trim(dtCase.DefaultView(0)("主題")) = "" Then
                        dtCase.DefaultView(0)("主題") = "無"
                    End If

                    ' Unlike the other fields, 數量 is always replaced by the distinct 卷次號 count.
                    dtCase.DefaultView(0)("數量") = roll.Count

                    If IsDBNull(dtCase.DefaultView(0)("計量單位")) Then
                        dtCase.DefaultView(0)("計量單位") = "卷"
                    ElseIf Trim(dtCase.DefaultView(0)("計量單位")) = "" Then
                        dtCase.DefaultView(0)("計量單位") = "卷"
                    End If

                    If IsDBNull(dtCase.DefaultView(0)("分類號啟用日期")) Then
                        dtCase.DefaultView(0)("分類號啟用日期") = dv(0)("分類號啟用日期")
                    ElseIf Trim(dtCase.DefaultView(0)("分類號啟用日期")) = "" Then
                        dtCase.DefaultView(0)("分類號啟用日期") = dv(0)("分類號啟用日期")
                    End If
                End If
            Next
        Catch ex As Exception
            m_ErrorMsg = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Walks the tree recursively and records only leaf folders, those with no subfolders, keyed by
    ''' folder name. A root with no subfolders records itself. Later lookups use the document key as
    ''' the folder name.
    ''' </summary>
    Private Sub checkDigitileDirectory(ByVal path As String)
        Dim dirchk As New System.IO.DirectoryInfo(path)
        Dim dirchk2() As System.IO.DirectoryInfo = dirchk.GetDirectories
        If dirchk2.Length > 0 Then
            For j As Integer = 0 To dirchk2.Length - 1
                checkDigitileDirectory(dirchk2(j).FullName)
            Next
        Else
            ' When two leaf folders share a name, the first one visited keeps the entry. The
            ' default HybridDictionary compares keys case-sensitively.
            If Not DigitFilePath.Contains(dirchk.Name) Then
                DigitFilePath.Add(dirchk.Name, dirchk.FullName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the document key for one 附件四_案件 row, resolves its image folder and counts the .tif
    ''' files in it. It then adds a row to 附件四檢核完成 comparing that count with argPaperFileCount. It
    ''' returns True after recording, and on an exception it logs and returns the Boolean default
    ''' False.
    ''' </summary>
    Private Function CheckDigitFileFolder(ByVal argDr As DataRow, ByVal argPaperFileCount As Integer) As Boolean
        Dim strDocNo As String = ""
        Dim strDigitFilePath As String = ""
        Dim RealDigitFileNumber As Integer = 0
        Try
            ' The key rules here must stay identical to those in GenrateAtt4XMLFile, which looks
            ' the recorded DocNo back up.
            Select Case MappingRule
                Case DigitFileFolderMappingRule.FollowDocNo

                    ' 收文字號 takes precedence over 發文字號. If both are null the key stays empty.
                    If Not IsDBNull(argDr("收文字號")) Then
                        strDocNo = PublicFunctions.DeleteChinese(argDr("收文字號"))
                    ElseIf Not IsDBNull(argDr("發文字號")) Then
                        strDocNo = PublicFunctions.DeleteChinese(argDr("發文字號"))
                    End If
                Case DigitFileFolderMappingRule.FollowFileNo
                    strDocNo = argDr("年度號") & argDr("分類號") & argDr("案次號") & argDr("卷次號") & argDr("目次號")
                Case DigitFileFolderMappingRule.FollowUserDefined
                    If Not IsDBNull(argDr("收文字號")) Then
                        strDocNo = PublicFunctions.DeleteChinese(argDr("收文字號"))
                    ElseIf Not IsDBNull(argDr("發文字號")) Then
                        strDocNo = PublicFunctions.DeleteChinese(argDr("發文字號"))
                    End If
                    ' Under FollowUserDefined, a key absent from m_MappingResult is blanked so
                    ' that no folder is used.
                    If Not m_MappingResult.Contains(strDocNo) Then
                        strDocNo = ""
                    End If
            End Select
            ' 999 is the placeholder set during transfer for a missing file name. It becomes the
            ' key plus O.XML, e.g. 1050101113O.XML, using the key as built before the folder
            ' lookup below.
            If argDr("電子檔案名稱").ToString = "999" Then
                argDr("電子檔案名稱") = strDocNo & "O.XML"
            End If

            If MappingRule <> DigitFileFolderMappingRule.FollowUserDefined Then
                ' The HybridDictionary indexer returns Nothing for an unknown key. The path and
                ' key are then blanked, so the check row records empty values.
                strDigitFilePath = DigitFilePath(strDocNo)
                If IsNothing(strDigitFilePath) Then
                    strDigitFilePath = ""
                    strDocNo = ""
                End If
            Else
                If strDocNo <> "" Then

                    strDigitFilePath = m_MappingResult(strDocNo)
                    ' A mapped path that no longer exists on disk is treated the same as no
                    ' mapping.
                    If Not IO.Directory.Exists(strDigitFilePath) Then
                        strDigitFilePath = ""
                        strDocNo = ""
                    End If
                End If
            End If
            If strDigitFilePath <> "" Then
                ' Counts only the folder's top level. A three-letter extension pattern also
                ' matches .tiff files on Windows.
                Dim filepath() As String = IO.Directory.GetFiles(strDigitFilePath, "*.tif")
                If filepath.Length <= 0 Then
                    RealDigitFileNumber = 0
                Else
                    RealDigitFileNumber = filepath.Length

                End If

            End If

            ' Every processed document gets one check row, including unresolved ones with an empty
            ' path and key. RemoveInconsistentDigitFileRecord relies on that empty path.
            Dim newrow As DataRow = m_DataSet.Tables("附件四檢核完成").NewRow
            newrow("年度號") = argDr("年度號")
            newrow("分類號") = argDr("分類號")
            newrow("案次號") = argDr("案次號")
            newrow("卷次號") = argDr("卷次號")
            newrow("目次號") = argDr("目次號")
            newrow("DocNo") = strDocNo
            newrow("DigitFileFlderPath") = strDigitFilePath
            newrow("RealDigitFileNumber") = RealDigitFileNumber
            newrow("PaperDigitFileNumber") = argPaperFileCount
            m_DataSet.Tables("附件四檢核完成").Rows.Add(newrow)

            ' E.g. expected 6 from the metadata but 5 .tif files found is logged here and later
            ' filtered out as inconsistent.
            If RealDigitFileNumber <> argPaperFileCount Then

                Log.AddLog("公文號(" & strDocNo & ")影像檔資料夾的檔案數量不正確")
            End If
            Return True
        Catch ex As Exception
            Log.AddLog("檢查影像檔資料夾的檔案數量發生錯誤")
        End Try
    End Function
    Public Function GetErrorMsg() As String
        Return m_ErrorMsg
    End Function
    ''' <summary>
    ''' For every type except Att4, sets each 附件四_案卷 row's 案卷檔案起始日期 to the earliest 文件產生日期 among its
    ''' 附件四_案件 rows. For Att3 it also sets 案卷檔案迄止日期 to the latest one.
    ''' </summary>
    Private Sub CastAtt4Dt()
        If DTDType <> MetaDataDTDFormat.Att4 Then

            Dim dtCase As DataTable = m_DataSet.Tables("附件四_案卷")
            Dim dv As New DataView(m_DataSet.Tables("附件四_案件"))
            Dim attFielDT As String = "電子檔案產生日期"
            Dim caseFielDT As String = "案卷產生日期"

            ' These assignments replace the initial values, so the date columns used are always
            ' 文件產生日期 and 案卷檔案起始日期.
            attFielDT = "文件產生日期"
            caseFielDT = "案卷檔案起始日期"
            dv.Sort = "年度號 , 分類號 , 案次號 , " & attFielDT
            For i As Integer = 0 To dtCase.Rows.Count - 1
                dv.RowFilter = "年度號='" & dtCase.Rows(i)("年度號") & "' and 分類號='" & dtCase.Rows(i)("分類號") & "'  and 案次號='" & dtCase.Rows(i)("案次號") & "'"
                If dv.Count > 0 Then
                    dtCase.Rows(i)(caseFielDT) = dv(0)(attFielDT)
                    If DTDType = MetaDataDTDFormat.Att3 Then
                        dtCase.Rows(i)("案卷檔案起始日期") = dv(0)(attFielDT)
                        dtCase.Rows(i)("案卷檔案迄止日期") = dv(dv.Count - 1)(attFielDT)
                    End If

                End If
            Next

        End If
    End Sub
    ''' <summary>
    ''' Att3 only. Because every ROW staged a 案卷 row, each group keeps one 案卷 row, and that row gets
    ''' the group's date range. E.g. dates 1050301, 1050105 and 1050210 give start 1050105 and end
    ''' 1050301.
    ''' </summary>
    Private Sub CastAtt7Dt()
        If DTDType = MetaDataDTDFormat.Att3 Then
            Dim dtCase As DataTable = m_DataSet.Tables("附件七_案卷_暫時")
            Dim dv As New DataView(m_DataSet.Tables("附件七_案件_暫時"))
            For i As Integer = 0 To dv.Count - 1
                dtCase.DefaultView.RowFilter = "年度號='" & dv(i)("年度號") & "' and 分類號='" & dv(i)("分類號") & "'  and 案次號='" & dv(i)("案次號") & "'"

                ' Keeps the first row the view returns and deletes the rest of the group.
                If dtCase.DefaultView.Count > 1 Then
                    ' Deleting from the end backwards keeps the remaining view indexes valid,
                    ' because a deleted row drops out of the view.
                    For c As Integer = dtCase.DefaultView.Count - 1 To 1 Step -1
                        dtCase.DefaultView(c).Delete()
                    Next
                End If
            Next
            ' Commits the deletes so that the index loop over Rows below does not touch deleted
            ' rows, whose field reads would throw.
            dtCase.AcceptChanges()
            dv.Sort = "年度號 , 分類號 , 案次號 , 文件產生日期"

            For i As Integer = 0 To dtCase.Rows.Count - 1
                dv.RowFilter = "年度號='" & dtCase.Rows(i)("年度號") & "' and 分類號='" & dtCase.Rows(i)("分類號") & "'  and 案次號='" & dtCase.Rows(i)("案次號") & "'"
                If dv.Count > 0 Then
                    dtCase.Rows(i)("案卷檔案起始日期") = dv(0)("文件產生日期")
                    dtCase.Rows(i)("案卷檔案迄止日期") = dv(dv.Count - 1)("文件產生日期")

                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Moves staged rows into 附件七_案卷 and 附件七_案件 by column position, so the staging and final tables
    ''' must share column order. Rows breaking a non-null column go to the 錯誤 tables instead. The
    ''' staging tables are then removed from the DataSet.
    ''' </summary>
    Private Sub MergeTmpDT()

        Dim dr, newrow As DataRow
        Dim dtCase As DataTable = m_DataSet.Tables("附件七_案卷_暫時")
        Dim dtDoc As DataTable = m_DataSet.Tables("附件七_案件_暫時")
        Try
            ' Totals are taken before any row is moved or rejected.
            AllCaseAmount = dtCase.Rows.Count
            AllDocAmount = dtDoc.Rows.Count
            If dtCase.Rows.Count > 0 Then

                For i As Integer = 0 To dtCase.Rows.Count - 1
                    Try
                        dr = dtCase.Rows(i)
                        If DTDType = MetaDataDTDFormat.Att3 Or DTDType = MetaDataDTDFormat.Att4 Then
                            dr("分類號啟用日期") = m_DefaultStartDate
                        End If
                        newrow = m_DataSet.Tables("附件七_案卷").NewRow
                        For j As Integer = 0 To dr.Table.Columns.Count - 1
                            ' Empty text in a non-null column is turned into a null, so the
                            ' column's constraint raises NoNullAllowedException and the row is
                            ' routed to the error table.
                            If Not m_DataSet.Tables("附件七_案卷").Columns(j).AllowDBNull Then
                                If dr(j).ToString.Equals(String.Empty) Then
                                    newrow(j) = Nothing
                                Else
                                    newrow(j) = dr(j)
                                End If
                            Else
                                newrow(j) = dr(j)
                            End If

                        Next
                        m_DataSet.Tables("附件七_案卷").Rows.Add(newrow)

                    Catch ex As System.Data.NoNullAllowedException

                        ' The rejected 案卷 row is copied by position into 附件七_案卷_錯誤.
                        Dim errowrow As DataRow = m_DataSet.Tables("附件七_案卷_錯誤").NewRow
                        For c As Integer = 0 To errowrow.Table.Columns.Count - 1
                            errowrow(c) = dr(c)
                        Next
                        m_DataSet.Tables("附件七_案卷_錯誤").Rows.Add(errowrow)

                    End Try
                Next

            End If
            If dtDoc.Rows.Count > 0 Then

                For i As Integer = 0 To dtDoc.Rows.Count - 1
                    Try
                        dr = dtDoc.Rows(i)
                        If DTDType = MetaDataDTDFormat.Att3 Or DTDType = MetaDataDTDFormat.Att4 Then
                            dr("分類號啟用日期") = m_DefaultStartDate
                        End If
                        ' A 案件 whose parent 案卷 was already rejected goes straight to the error
                        ' table, keeping each group whole.
                        m_DataSet.Tables("附件七_案卷_錯誤").DefaultView.RowFilter = "年度號='" & dtDoc.Rows(i)("年度號") & "' and 分類號='" & dtDoc.Rows(i)("分類號") & "'  and 案次號='" & dtDoc.Rows(i)("案次號") & "'"
                        If m_DataSet.Tables("附件七_案卷_錯誤").DefaultView.Count > 0 Then
                            m_DataSet.Tables("附件七_案卷_錯誤").DefaultView.RowFilter = ""
                            Dim erroDocwrow As DataRow = m_DataSet.Tables("附件七_案件_錯誤").NewRow
                            For c As Integer = 0 To erroDocwrow.Table.Columns.Count - 1
                                erroDocwrow(c) = dr(c)
                            Next
                            m_DataSet.Tables("附件七_案件_錯誤").Rows.Add(erroDocwrow)
                        Else
                            ' Copies by position over the final table's columns, so the staging
                            ' table must have at least as many columns.
                            newrow = m_DataSet.Tables("附件七_案件").NewRow
                            For j As Integer = 0 To newrow.Table.Columns.Count - 1
                                If Not m_DataSet.Tables("附件七_案件").Columns(j).AllowDBNull Then

                                    If dr(j).ToString.Equals(String.Empty) Then
                                        newrow(j) = Nothing
                                    Else
                                        newrow(j) = dr(j)
                                    End If
                                Else
                                    newrow(j) = dr(j)
                                End If
                            Next
                            m_DataSet.Tables("附件七_案件").Rows.Add(newrow)
                        End If

                    Catch ex As System.Data.NoNullAllowedException

                        ' One bad 案件 rejects its whole group. The parent already in 附件七_案卷 is
                        ' moved to the error table and deleted, and so are the siblings already
                        ' moved. E.g. with 案件 a, b and c where c fails, the 案卷 row, a, b and c all
                        ' end up in the error tables.
                        m_DataSet.Tables("附件七_案卷").DefaultView.RowFilter = "年度號='" & dr("年度號") & "' and 分類號='" & dr("分類號") & "'  and 案次號='" & dr("案次號") & "'"
                        If m_DataSet.Tables("附件七_案卷").DefaultView.Count > 0 Then

                            Dim errowrow As DataRow = m_DataSet.Tables("附件七_案卷_錯誤").NewRow
                            For c As Integer = 0 To errowrow.Table.Columns.Count - 1
                                errowrow(c) = m_DataSet.Tables("附件七_案卷").DefaultView(0)(c)
                            Next

                            m_DataSet.Tables("附件七_案卷_錯誤").Rows.Add(errowrow)
                            m_DataSet.Tables("附件七_案卷").DefaultView(0).Delete()
                            m_DataSet.Tables("附件七_案卷").DefaultView.RowFilter = ""
                        End If

                        m_DataSet.Tables("附件七_案件").DefaultView.RowFilter = "年度號='" & dr("年度號") & "' and 分類號='" & dr("分類號") & "'  and 案次號='" & dr("案次號") & "'"
                        For c As Integer = 0 To m_DataSet.Tables("附件七_案件").DefaultView.Count - 1
                            Dim errowrow As DataRow = m_DataSet.Tables("附件七_案件_錯誤").NewRow
                            For d As Integer = 0 To errowrow.Table.Columns.Count - 1
                                errowrow(d) = m_DataSet.Tables("附件七_案件").DefaultView(c)(d)
                            Next

                            m_DataSet.Tables("附件七_案件_錯誤").Rows.Add(errowrow)
                        Next
                        ' Deleting backwards keeps the filtered view indexes valid as rows leave
                        ' the view.
                        For c As Integer = m_DataSet.Tables("附件七_案件").DefaultView.Count - 1 To 0 Step -1
                            m_DataSet.Tables("附件七_案件").DefaultView(c).Delete()
                        Next

                        Dim errowrow2 As DataRow = m_DataSet.Tables("附件七_案件_錯誤").NewRow
                        For c As Integer = 0 To errowrow2.Table.Columns.Count - 1
                            errowrow2(c) = dr(c)
                        Next
                        m_DataSet.Tables("附件七_案件_錯誤").Rows.Add(errowrow2)
                    End Try

                Next


            End If
            ' Counted before the pruning below, so these totals still include error 案卷 rows that
            ' are then removed.
            InCorrectCaseAmount = m_DataSet.Tables("附件七_案卷_錯誤").Rows.Count
            InCorrectDocAmount = m_DataSet.Tables("附件七_案件_錯誤").Rows.Count
            ' An error 案卷 row with no error 案件 rows is dropped and logged. The loop runs backwards
            ' because each delete shifts later indexes.
            For i As Integer = m_DataSet.Tables("附件七_案卷_錯誤").Rows.Count - 1 To 0 Step -1
                m_DataSet.Tables("附件七_案件_錯誤").DefaultView.RowFilter = "年度號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("年度號") & "' and 分類號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("分類號") & "'  and 案次號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("案次號") & "'"
                If m_DataSet.Tables("附件七_案件_錯誤").DefaultView.Count = 0 Then
                    Log.AddLog("附件七_案卷資料並未有符合的案件資料存在，因此系統自動移除案卷資料(年度號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("年度號") & "' , 分類號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("分類號") & "'  , 案次號='" & m_DataSet.Tables("附件七_案卷_錯誤").Rows(i)("案次號") & "')。")

                    m_DataSet.Tables("附件七_案卷_錯誤").Rows(i).Delete()
                End If
            Next

            m_DataSet.Tables.Remove(dtCase)
            m_DataSet.Tables.Remove(dtDoc)
        Catch ex As Exception
            ' Any other failure is shown in a message box and not returned, and the staging tables
            ' may then remain.
            MsgBox(ex.Message, vbCritical, "提示訊息")
        End Try

    End Sub
    ''' <summary>
    ''' Copies 附件七 rows into the 附件四 tables by matching column names and stamps agency codes. A 案件
    ''' row is copied only when its 附件四_案卷 parent was added. For each copied 案件 row it fills
    ''' defaults and runs the image-folder check with the expected page count. arg卷次號 fills a
    ''' missing 卷次號.
    ''' </summary>
    Public Sub TransferDataFromAtt7ToAtt4(ByVal arg卷次號 As String)

        Dim dr, newrow As DataRow
        Dim dtCase As DataTable = m_DataSet.Tables("附件七_案卷")
        Dim dtDoc As DataTable = m_DataSet.Tables("附件七_案件")
        Dim infoDoc As New ArrayList
        Dim attFielDT As String = "電子檔案產生日期"
        Dim strFullDocNo As String = ""
        Dim intAttPaperFileNumber As Integer = 0
        ' These columns are removed from 附件七_案件 once copying is done.
        Dim strExcludeColumn() As String = {"電子檔案名稱", "電子檔案產生日期", "電子檔案確認日期"}
        Try

            If dtCase.Rows.Count > 0 Then
                For i As Integer = 0 To dtCase.Rows.Count - 1
                    Try
                        dr = dtCase.Rows(i)

                        newrow = m_DataSet.Tables("附件四_案卷").NewRow
                        ' Columns are matched by name, so columns that exist in only one table are
                        ' ignored.
                        For j As Integer = 0 To dr.Table.Columns.Count - 1
                            For k As Integer = 0 To newrow.Table.Columns.Count - 1
                                If dr.Table.Columns(j).ColumnName = newrow.Table.Columns(k).ColumnName Then
                                    newrow(k) = dr(j)
                                    Exit For
                                End If
                            Next
                        Next
                        ' Agency fields are set after the copy so that they override any copied
                        ' values.
                        newrow("機關代碼") = m_SourceOrgno
                        newrow("檔案產生及管有機關") = m_SourceOrgName
                        newrow("接管機關代碼") = m_DestinationOrgno
                        newrow("移交機關代碼") = m_SourceOrgno

                        m_DataSet.Tables("附件四_案卷").Rows.Add(newrow)

                    Catch ex As System.Data.NoNullAllowedException
                        ' Only constraint failures are logged per row. Any other exception ends
                        ' the whole transfer through the outer Catch.
                        Log.AddLog("移轉詮釋資料(案卷)發生錯誤：" & ex.Message)

                    End Try
                Next
            End If

            If dtDoc.Rows.Count > 0 Then
                For i As Integer = 0 To dtDoc.Rows.Count - 1
                    Try
                        dr = dtDoc.Rows(i)
                        ' The filter links the 案件 row to a 案卷 row that was actually added above.
                        ' Orphan 案件 rows are skipped without a log entry.
                        m_DataSet.Tables("附件四_案卷").DefaultView.RowFilter = "年度號='" & dtDoc.Rows(i)("年度號") & "' and 分類號='" & dtDoc.Rows(i)("分類號") & "'  and 案次號='" & dtDoc.Rows(i)("案次號") & "'"

                        If m_DataSet.Tables("附件四_案卷").DefaultView.Count > 0 Then
                            newrow = m_DataSet.Tables("附件四_案件").NewRow
                            For j As Integer = 0 To dr.Table.Columns.Count - 1
                                For k As Integer = 0 To newrow.Table.Columns.Count - 1
                                    If dr.Table.Columns(j).ColumnName = newrow.Table.Columns(k).ColumnName Then
                                        newrow(k) = dr(j)
                                        Exit For
                                    End If
                                Next
                            Next
                            If IsDBNull(newrow("卷次號")) Then
                                newrow("卷次號") = arg卷次號
                            End If
                            newrow("機關代碼") = m_SourceOrgno
                            newrow("接管機關代碼") = m_DestinationOrgno
                            newrow("移交機關代碼") = m_SourceOrgno

                            ' 999 marks a missing electronic file name. CheckDigitFileFolder later
                            ' replaces it with the document key plus O.XML.
                            If IsDBNull(newrow("電子檔案名稱")) Then
                                newrow("電子檔案名稱") = "999"
                            ElseIf newrow("電子檔案名稱").ToString = "" Then
                                newrow("電子檔案名稱") = "999"
                            End If
                            attFielDT = "文件產生日期"
                            newrow("檔案類別") = m_FileType
                            If IsDBNull(newrow(attFielDT)) Then
                                newrow(attFielDT) = dr("文件產生日期")
                            ElseIf newrow(attFielDT).ToString = "" Then
                                newrow(attFielDT) = dr("文件產生日期")
                            End If
                            ' A missing confirmation date defaults to the document's own 文件產生日期.
                            If IsDBNull(newrow("電子檔案確認日期")) Then
                                newrow("電子檔案確認日期") = dr("文件產生日期")
                            ElseIf newrow("電子檔案確認日期").ToString = "" Then
                                newrow("電子檔案確認日期") = dr("文件產生日期")
                            End If
                            m_DataSet.Tables("附件四_案件").Rows.Add(newrow)
                            ' Expected image count equals MainFileNumber plus every AttFileNumber
                            ' stored under the same key, e.g. 3 + 2 + 1 = 6.
                            strFullDocNo = newrow("年度號") & newrow("分類號") & newrow("案次號") & newrow("卷次號") & newrow("目次號")
                            m_DataSet.Tables("案件本文檔案").DefaultView.RowFilter = "DocNo='" & strFullDocNo & "'"
                            intAttPaperFileNumber = 0
                            If m_DataSet.Tables("案件本文檔案").DefaultView.Count > 0 Then
                                intAttPaperFileNumber = m_DataSet.Tables("案件本文檔案").DefaultView(0)("MainFileNumber")
                            End If
                            m_DataSet.Tables("案件附件檔案").DefaultView.RowFilter = "DocNo='" & strFullDocNo & "'"
                            For c As Integer = 0 To m_DataSet.Tables("案件附件檔案").DefaultView.Count - 1
                                intAttPaperFileNumber += m_DataSet.Tables("案件附件檔案").DefaultView(c)("AttFileNumber")
                            Next
                            ' The result is not used. Failures are logged inside
                            ' CheckDigitFileFolder.
                            CheckDigitFileFolder(newrow, intAttPaperFileNumber)
                        End If
                    Catch ex As System.Data.NoNullAllowedException
                        Log.AddLog("移轉詮釋資料(案件)發生錯誤：" & ex.Message)

                    End Try

                Next
                m_DataSet.Tables("附件四_案卷").DefaultView.RowFilter = ""
            End If

            ' Removing these columns from 附件七_案件 throws if one is already absent. The outer Catch
            ' would then show the error.
            For Each item As String In strExcludeColumn
                dtDoc.Columns.Remove(item)
            Next
            ' Runs after all 附件四 rows exist, so each 案卷's date range covers its transferred 案件
            ' rows.
            CastAtt4Dt()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "提示訊息")
        End Try
    End Sub
    ''' <summary>
    ''' Appends the rows of both error tables back into the main 附件七 tables by column position, then
    ''' empties the error tables and resets the error counters. A row that still breaks a constraint
    ''' throws to the message box and stops the merge.
    ''' </summary>
    Public Sub MergeErrorDT(ByRef argDS As DataSet)
        Dim dr, newrow As DataRow
        Try

            If argDS.Tables("附件七_案卷_錯誤").Rows.Count > 0 Then
                For i As Integer = 0 To argDS.Tables("附件七_案卷_錯誤").Rows.Count - 1
                    dr = argDS.Tables("附件七_案卷_錯誤").Rows(i)
                    newrow = argDS.Tables("附件七_案卷").NewRow
                    ' For 案卷 rows the loop runs over the error table's columns. For 案件 rows it
                    ' runs over the main table's columns, so column order must match.
                    For j As Integer = 0 To dr.Table.Columns.Count - 1

                        newrow(j) = dr(j)
                    Next
                    argDS.Tables("附件七_案卷").Rows.Add(newrow)
                Next

            End If
            If argDS.Tables("附件七_案件_錯誤").Rows.Count > 0 Then

                For i As Integer = 0 To argDS.Tables("附件七_案件_錯誤").Rows.Count - 1
                    dr = argDS.Tables("附件七_案件_錯誤").Rows(i)

                    newrow = argDS.Tables("附件七_案件").NewRow
                    For j As Integer = 0 To newrow.Table.Columns.Count - 1

                        newrow(j) = dr(j)
                    Next
                    argDS.Tables("附件七_案件").Rows.Add(newrow)

                Next


            End If
            argDS.Tables("附件七_案卷_錯誤").Rows.Clear()
            argDS.Tables("附件七_案件_錯誤").Rows.Clear()
            InCorrectCaseAmount = 0
            InCorrectDocAmount = 0
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "提示訊息")
        End Try

    End Sub
    ''' <summary>
    ''' Finds every 年度號/分類號/案次號 group with at least one document whose image count differs from the
    ''' metadata or whose folder is unresolved. It copies those groups' 附件七 rows into clone tables
    ''' and deletes their check rows from 附件四檢核完成. The user is then offered CSV files of the copies.
    ''' The 附件七 rows themselves stay in place.
    ''' </summary>
    Public Sub RemoveInconsistentDigitFileRecord(ByVal argDS As DataSet)
        Dim dtMapping As DataTable = argDS.Tables("附件四檢核完成")
        Dim dvDoc As DataRowView
        Dim rvCheck As DataRowView
        Dim columDoc As DataColumnCollection = argDS.Tables("附件七_案卷").Columns
        Dim columCheck As DataColumnCollection = argDS.Tables("附件七_案件").Columns
        Dim newrow As DataRow
        ' Clone copies the schema only, so the rows copied by index below line up with the
        ' original columns.
        Dim dtErrorCase As DataTable = argDS.Tables("附件七_案卷").Clone
        Dim dtErrorDoc As DataTable = argDS.Tables("附件七_案件").Clone
        Dim sdf As New SaveFileDialog
        Dim InconsistentInfo As New ArrayList

        Try
            ' An empty DigitFileFlderPath marks a document whose folder could not be resolved.
            dtMapping.DefaultView.RowFilter = "RealDigitFileNumber <> PaperDigitFileNumber  or DigitFileFlderPath=''"
            Dim checkDocInfo1 As DocInfo
            For i As Integer = 0 To dtMapping.DefaultView.Count - 1
                rvCheck = dtMapping.DefaultView(i)
                checkDocInfo1 = New DocInfo
                checkDocInfo1.年度號 = rvCheck("年度號")
                checkDocInfo1.分類號 = rvCheck("分類號")
                checkDocInfo1.案次號 = rvCheck("案次號")

                ' Keys are collected first because the view's filter is reused per group inside
                ' the next loop.
                If Not InconsistentInfo.Contains(checkDocInfo1) Then
                    InconsistentInfo.Add(checkDocInfo1)
                End If

            Next
            For i As Integer = 0 To InconsistentInfo.Count - 1

                checkDocInfo1 = InconsistentInfo(i)
                ' Only the first matching 案卷 row is copied for each group.
                argDS.Tables("附件七_案卷").DefaultView.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                If argDS.Tables("附件七_案卷").DefaultView.Count > 0 Then
                    dvDoc = argDS.Tables("附件七_案卷").DefaultView(0)
                    newrow = dtErrorCase.NewRow
                    For k As Integer = 0 To dvDoc.DataView.Table.Columns.Count - 1
                        newrow(k) = dvDoc(k)
                    Next
                    dtErrorCase.Rows.Add(newrow)
                End If

                argDS.Tables("附件七_案件").DefaultView.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                For k As Integer = 0 To argDS.Tables("附件七_案件").DefaultView.Count - 1
                    dvDoc = argDS.Tables("附件七_案件").DefaultView(k)

                    newrow = dtErrorDoc.NewRow
                    For a As Integer = 0 To dvDoc.DataView.Table.Columns.Count - 1
                        newrow(a) = dvDoc(a)
                    Next
                    dtErrorDoc.Rows.Add(newrow)
                Next


                ' Every check row of the group is deleted, including documents whose counts
                ' matched. GenrateAtt4XMLFile then finds no folder for them.
                dtMapping.DefaultView.RowFilter = "年度號='" & checkDocInfo1.年度號 & "' and 分類號='" & checkDocInfo1.分類號 & "'  and 案次號='" & checkDocInfo1.案次號 & "'"
                ' Deleting backwards keeps the view indexes valid, and AcceptChanges commits the
                ' removals.
                For c As Integer = dtMapping.DefaultView.Count - 1 To 0 Step -1
                    Log.AddLog("移除影像檔數量不一致的案件資料，公文號(" & dtMapping.DefaultView(c)("DocNo") & ")")
                    dtMapping.DefaultView(c).Delete()
                Next
                dtMapping.AcceptChanges()

            Next

            If Not IsNothing(dtErrorCase) Then
                ' Added to the case counter here, but GenrateAtt4XMLFile later overwrites it.
                InconsistentCaseAmount += dtErrorCase.Rows.Count
                If dtErrorCase.Rows.Count > 0 Then
                    sdf.Title = "附件七(案卷)影像檔數量不相符的資料存檔"

                    sdf.Filter = "CSV files (*.CSV)|*.CSV"
                    ' ShowDialog needs a UI thread. Cancelling skips the save without a message.
                    If sdf.ShowDialog = DialogResult.OK Then
                        ' Passes the original column collection alongside the rows.
                        If Not PublicFunctions.SaveFileToCSV(sdf.FileName, dtErrorCase, columDoc) Then
                            MsgBox("附件七(案卷)影像檔數量不相符的資料存檔失敗", vbCritical, "提示訊息")
                        End If

                    End If

                End If
            End If

            If Not IsNothing(dtErrorDoc) Then
                If dtErrorDoc.Rows.Count > 0 Then
                    sdf.Title = "附件七(案件)影像檔數量不相符的資料存檔"

                    sdf.Filter = "CSV files (*.CSV)|*.CSV"
                    If sdf.ShowDialog = DialogResult.OK Then
                        If Not PublicFunctions.SaveFileToCSV(sdf.FileName, dtErrorDoc, columCheck) Then
                            MsgBox("附件七(案件)影像檔數量不相符的資料存檔失敗", vbCritical, "提示訊息")
                        End If

                    End If

                End If
            End If
        Catch ex As Exception
            Log.AddLog("移除影像檔數量不一致的案件資料發生錯誤：" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' For each 附件四_案件 row, rebuilds the document key and looks for a check row with that DocNo and
    ''' a non-empty folder. When that row and the parent 附件四_案卷 row both exist, XMLProcessor writes
    ''' the XML into that folder, and the path is stored in Att4Path. Documents without a usable
    ''' folder are counted as inconsistent and logged. Running RemoveInconsistentDigitFileRecord
    ''' first means mismatched groups land in that second path.
    ''' </summary>
    Public Sub GenrateAtt4XMLFile(ByVal argDS As DataSet)
        Dim dtMapping As DataTable = argDS.Tables("附件四檢核完成")
        Dim dvDoc As DataRowView
        Dim drCase As DataRow
        Dim columCase As DataColumnCollection = argDS.Tables("附件四_案卷").Columns
        Dim columDoc As DataColumnCollection = argDS.Tables("附件四_案件").Columns
        Dim strDocNo As String = ""
        Dim att4Path As String = ""
        Dim arlCaseInfo As New ArrayList
        Dim checkCaseInfo As DocInfo
        Dim InconsistentInfo As New ArrayList
        Try

            For i As Integer = 0 To argDS.Tables("附件四_案件").Rows.Count - 1
                drCase = argDS.Tables("附件四_案件").Rows(i)
                strDocNo = ""
                ' Must produce the same keys as CheckDigitFileFolder, which recorded DocNo, or the
                ' lookup below never matches.
                Select Case MappingRule
                    Case DigitFileFolderMappingRule.FollowDocNo

                        If Not IsDBNull(drCase("收文字號")) Then
                            strDocNo = PublicFunctions.DeleteChinese(drCase("收文字號"))
                        ElseIf Not IsDBNull(drCase("發文字號")) Then
                            strDocNo = PublicFunctions.DeleteChinese(drCase("發文字號"))
                        End If
                    Case DigitFileFolderMappingRule.FollowFileNo
                        strDocNo = drCase("年度號") & drCase("分類號") & drCase("案次號") & drCase("卷次號") & drCase("目次號")
                    Case DigitFileFolderMappingRule.FollowUserDefined
                        If Not IsDBNull(drCase("收文字號")) Then
                            strDocNo = PublicFunctions.DeleteChinese(drCase("收文字號"))
                        ElseIf Not IsDBNull(drCase("發文字號")) Then
                            strDocNo = PublicFunctions.DeleteChinese(drCase("發文字號"))
                        End If
                        If Not m_MappingResult.Contains(strDocNo) Then
                            strDocNo = ""
                        End If
                End Select


                ' Check rows with an empty DocNo or folder never match, so unresolved documents
                ' always take the inconsistent branch.
                dtMapping.DefaultView.RowFilter = "DocNo='" & strDocNo & "' and DigitFileFlderPath <>'' "
                If dtMapping.DefaultView.Count > 0 Then
                    ' The parent 案卷 row is needed because the XML is built from both the 案卷 view
                    ' row and the 案件 row.
                    argDS.Tables("附件四_案卷").DefaultView.RowFilter = "年度號='" & drCase("年度號") & "' and 分類號='" & drCase("分類號") & "'  and 案次號='" & drCase("案次號") & "'"

                    If argDS.Tables("附件四_案卷").DefaultView.Count > 0 Then
                        checkCaseInfo = New DocInfo
                        checkCaseInfo.年度號 = drCase("年度號")
                        checkCaseInfo.分類號 = drCase("分類號")
                        checkCaseInfo.案次號 = drCase("案次號")
                        If Not arlCaseInfo.Contains(checkCaseInfo) Then
                            arlCaseInfo.Add(checkCaseInfo)
                        End If
                        dvDoc = argDS.Tables("附件四_案卷").DefaultView(0)
                        ' Output goes into the image folder, named after the key, e.g. key
                        ' 1050101113 gives <folder>\1050101113Desc.xml.
                        att4Path = dtMapping.DefaultView(0)("DigitFileFlderPath") & "\" & strDocNo & "Desc.xml"
                        ' Att4Path and CorrectDocAmount are updated only when the helper reports
                        ' success.
                        If XMLProcessor.GenrateAtt4XML_99(dvDoc, drCase, columCase, columDoc, argDS.Tables("案件附件檔案"), att4Path) Then
                            dtMapping.DefaultView(0)("Att4Path") = att4Path
                            CorrectDocAmount += 1
                        End If
                        ' Logged whether or not generation succeeded.
                        Log.AddLog("產生公文號(" & strDocNo & ")的附件四詮釋資料XML檔案(" & att4Path & ")")
                    Else
                        Log.AddLog("公文號(" & strDocNo & ")的附件四_案卷資料不存在，故無法產生附件四詮釋資料XML檔案")
                    End If
                Else
                    checkCaseInfo = New DocInfo
                    checkCaseInfo.年度號 = drCase("年度號")
                    checkCaseInfo.分類號 = drCase("分類號")
                    checkCaseInfo.案次號 = drCase("案次號")
                    If Not InconsistentInfo.Contains(checkCaseInfo) Then
                        InconsistentInfo.Add(checkCaseInfo)
                    End If
                    ' The document count adds to any earlier value, while the case count below is
                    ' replaced by the distinct groups found in this call.
                    InconsistentDocAmount += 1
                    Log.AddLog("公文號(" & strDocNo & ")的影像檔資料夾不存在，故不產生附件四詮釋資料XML檔案")
                End If
            Next

            InconsistentCaseAmount = InconsistentInfo.Count
            CorrectCaseAmount = arlCaseInfo.Count

        Catch ex As Exception
            ' An exception stops processing of the remaining rows. The log shows the key that was
            ' current when it happened.
            Log.AddLog("產生公文號(" & strDocNo & ")的附件四詮釋資料XML檔案發生錯誤：" & ex.Message)
        End Try

    End Sub
#End Region
End Class
