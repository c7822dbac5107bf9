' Turns an XML description of the 附件四 and 附件七 fields into a DataSet of string-column tables,
' copies values from XML elements or caption/value arrays into DataRows, and writes rows back out
' as XML. The XML output is either built as strings or streamed to a file through an
' XmlTextWriter. The readers fill a row by matching the row's own column names, so the tables from
' CreateDataSetFromXML decide which values are picked up. The Genrate* methods walk a row's
' columns and pass each name/value pair to a tag builder, which picks the element shape by column
' name and skips empty values. Exceptions caught inside the try blocks store their message in one
' shared field, read through ErrorInfo, and the method signals failure with Nothing, False or an
' empty string.
Option Explicit On
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports System.Text

Public Class XMLFileProcess
    ''' <summary>
    ''' Holds the message of the most recent caught exception. Each failure overwrites it, and it is
    ''' only cleared in the constructor, so an old message can remain after a later call succeeds.
    ''' </summary>
    Private StrErrorInfo As String
    ''' <summary>XML處理物件初始化</summary>
    Public Sub New()
        StrErrorInfo = ""
    End Sub
    ''' <summary>取得錯誤訊息</summary>
    Public ReadOnly Property ErrorInfo() As String
        Get
            Return StrErrorInfo
        End Get
    End Property
    ''' <summary>依據附件四、附件七的XML檔轉成DataSet。可以依此DataSet建立SQL 的資料庫表格</summary>
    ''' <param name="XMLDoc">傳入的XMLDocument</param>
    Public Function CreateDataSetFromXML(ByVal XMLDoc As XDocument) As DataSet
        ' Tables are added only after all four were built, so a failure partway returns Nothing
        ' and never hands back a half-filled DataSet.
        Dim objNewDS As New DataSet
        Dim dtAtt4Item As DataTable
        Dim dtAtt4Volume As DataTable
        Dim dtAtt7Item As DataTable
        Dim dtAtt7Volume As DataTable
        Try
            '建立附件四、附件七的2個DataTable(案卷、案件)
            dtAtt4Volume = CreateDataTableFromXML(XMLDoc, "附件四", "案卷")
            ' Nothing here means CreateDataTableFromXML has already put the exception message into
            ' StrErrorInfo.
            If dtAtt4Volume Is Nothing Then
                Return Nothing
            End If

            dtAtt4Item = CreateDataTableFromXML(XMLDoc, "附件四", "案件")
            If dtAtt4Item Is Nothing Then
                Return Nothing
            End If

            dtAtt7Volume = CreateDataTableFromXML(XMLDoc, "附件七", "案卷")
            If dtAtt7Volume Is Nothing Then
                Return Nothing
            End If

            dtAtt7Item = CreateDataTableFromXML(XMLDoc, "附件七", "案件")
            If dtAtt7Item Is Nothing Then
                Return Nothing
            End If

            objNewDS.Tables.Add(dtAtt4Volume)
            objNewDS.Tables.Add(dtAtt4Item)
            objNewDS.Tables.Add(dtAtt7Volume)
            objNewDS.Tables.Add(dtAtt7Item)
            ' Must run after the four tables are in the DataSet, because it clones 附件七_案卷 and adds
            ' columns to 附件七_案件 by looking them up by name.
            If Not CreateSupportDT(objNewDS) Then
                Return Nothing
            End If
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return Nothing
        End Try

        Return objNewDS
    End Function
    ''' <summary>根據附件四、附件七XML檔格式來建立DataTable</summary>
    ''' <param name="XMLDoc">XML檔案</param>
    ''' <param name="DtdName">DtdName：附件四或附件七</param>
    ''' <param name="NodeName">NodeName：案件或案卷</param>
    ''' <returns>建立好的DataTable物件</returns>
    Private Function CreateDataTableFromXML(ByVal XMLDoc As XDocument, ByVal DtdName As String, ByVal NodeName As String) As DataTable
        Dim dt As New DataTable
        Dim FieldDT As DataColumn
        Try
            Dim query As IEnumerable(Of XElement)
            ' Collects every descendant named DtdName, at any depth. When there is none, the table
            ' is still returned with its name but with no columns.
            query = From e In XMLDoc.Descendants() Where e.Name = DtdName
            If query.Count > 0 Then
                '查詢所有 Item 及其下的 Value 的欄位集合
                Dim fileds = From e1 As XElement In query.Descendants
                            Where e1.Name = NodeName
                            Select e1
                ' Descendants, not Elements, so nested elements at any depth also become columns.
                ' The element's text becomes the column name, and only an element named 必要欄位 gives
                ' a non-nullable column. Two elements with the same text raise a duplicate-name
                ' exception, which the catch turns into Nothing.
                For Each e1 As XElement In fileds.Descendants
                    FieldDT = New DataColumn(e1.Value, Type.GetType("System.String"))
                    FieldDT.AllowDBNull = CBool(IIf(e1.Name = "必要欄位", False, True))
                    dt.Columns.Add(FieldDT)
                Next
            End If
            dt.TableName = DtdName & "_" & NodeName
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return Nothing
        End Try

        Return dt
    End Function
    ''' <summary>建立系統處理的支援表格</summary>
    Private Function CreateSupportDT(ByRef SrcDS As DataSet) As Boolean
        ' SrcDS is changed in place: the new tables are added to it and only success or failure is
        ' returned.
        Dim dtError As New DataTable
        Dim dtTmp As New DataTable
        Dim dtAtt7Item_Tmp As New DataTable
        Dim dtAtt7Item_Error As New DataTable
        Dim dtAtt4Picked As New DataTable
        Dim dtMainFile As New DataTable
        Dim dtAttFile As New DataTable
        Dim ColumnTmp As DataColumn
        '附件四案卷欄位
        Dim arrAtt4VolumnColName() As String =
            {"年度號", "分類號", "案次號", "卷次號", "目次號", "DocNo", "DigitFileFlderPath", "RealDigitFileNumber", "PaperDigitFileNumber", "Att4Path"}
        '案件本文檔案
        Dim arrMainFileColName() As String = {"DocNo", "MainFileNumber"}
        '案件附件檔案
        Dim arrAttFileColName() As String = {"DocNo", "AttFileName", "AttFileNumber"}
        '附件七增加屬性欄位
        Dim arrAtt7Colname() As String = {"電子檔案名稱", "電子檔案產生日期", "電子檔案確認日期"}
        Try
            '依據附件七的欄位增加2個DataTable:1案卷、2:案件，為資料匯入檢核欄位
            dtError = SrcDS.Tables("附件七_案卷").Clone '建立案卷
            ' Nullability is relaxed so that rows missing required fields can still be stored in
            ' the error table.
            For i As Integer = 0 To dtError.Columns.Count - 1
                dtError.Columns(i).AllowDBNull = True
            Next
            dtError.TableName = "附件七_案卷_錯誤"
            ' Cloned from the relaxed copy, so the temp table also accepts nulls in every column.
            dtTmp = dtError.Clone
            dtTmp.TableName = "附件七_案卷_暫時"

            SrcDS.Tables.Add(dtError)
            SrcDS.Tables.Add(dtTmp)

            'arrAtt7Colname為附件七增加的屬性欄位:"電子檔案名稱", "電子檔案產生日期", "電子檔案確認日期"
            For Each Str As String In arrAtt7Colname
                ColumnTmp = New DataColumn(Str, Type.GetType("System.String"))
                ColumnTmp.AllowDBNull = True
                SrcDS.Tables("附件七_案件").Columns.Add(ColumnTmp)
            Next

            dtAtt7Item_Error = SrcDS.Tables("附件七_案件").Clone '建立案件
            For i As Integer = 0 To dtAtt7Item_Error.Columns.Count - 1
                dtAtt7Item_Error.Columns(i).AllowDBNull = True
            Next
            dtAtt7Item_Error.TableName = "附件七_案件_錯誤"
            dtAtt7Item_Tmp = dtAtt7Item_Error.Clone
            dtAtt7Item_Tmp.TableName = "附件七_案件_暫時"

            SrcDS.Tables.Add(dtAtt7Item_Error)
            SrcDS.Tables.Add(dtAtt7Item_Tmp)
            '建立附件4檢核完成的DT
            For Each Str As String In arrAtt4VolumnColName
                ColumnTmp = New DataColumn(Str, Type.GetType("System.String"))
                ColumnTmp.AllowDBNull = True
                dtAtt4Picked.Columns.Add(ColumnTmp)
            Next
            dtAtt4Picked.TableName = "附件四檢核完成"
            SrcDS.Tables.Add(dtAtt4Picked)
            '建立案件本文檔案資料
            For Each Str As String In arrMainFileColName
                ColumnTmp = New DataColumn(Str, Type.GetType("System.String"))
                ColumnTmp.AllowDBNull = True
                dtMainFile.Columns.Add(ColumnTmp)
            Next
            dtMainFile.TableName = "案件本文檔案"
            SrcDS.Tables.Add(dtMainFile)
            '建立案件附件檔案
            For Each Str As String In arrAttFileColName
                ColumnTmp = New DataColumn(Str, Type.GetType("System.String"))
                ColumnTmp.AllowDBNull = True
                dtAttFile.Columns.Add(ColumnTmp)
            Next
            dtAttFile.TableName = "案件附件檔案"
            SrcDS.Tables.Add(dtAttFile)
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return False
        End Try

        Return True
    End Function
    ''' <summary>將XmlNode資料寫入DataRow中(以附件七的結構來讀)</summary>
    ''' <param name="argElements">傳入XmlNode來取得它下面的子節點</param>
    ''' <param name="argDR">成功後的DataRow</param>
    ''' <returns>成功與否</returns>
    Public Function ReadXmlNode(ByVal argElements As XElement, ByRef argDR As DataRow) As Boolean
        ' Driven by the row's columns, not by the XML. Each column is filled from the first
        ' descendant of argElements whose name equals the column name. Columns with no such
        ' element keep their current value.
        Dim ColCounts = argDR.Table.Columns.Count

        Try
            For ColIndex As Integer = 0 To ColCounts - 1
                Dim ColName = argDR.Table.Columns(ColIndex).ColumnName
                '2019-1-13 原因：主題的欄位值無法提取，查詢無符合的Colums
                Dim query As IEnumerable(Of XElement)
                ' The query is lazy, so each Count and ToList below runs the descendant search
                ' again. Only the first match is ever used.
                query = From e In argElements.Descendants Where e.Name = ColName
                If query.Count > 0 Then
                    ' For 主題 with child elements, the serialized markup of each direct child is
                    ' concatenated, so the row keeps the tags. For example, <主題><a>x</a></主題>
                    ' stores <a>x</a>. CreateAtt4Tag writes 主題 without escaping, which turns such
                    ' markup back into elements.
                    If query.ToList(0).HasElements = True And ColName = "主題" Then
                        Dim Value = ""
                        For j As Integer = 0 To query.ToList(0).Elements.ToList.Count - 1
                            Value = Value & query.ToList(0).Elements.ToList(j).ToString
                        Next
                        argDR(ColName) = Value
                    Else
                        ' With no attributes, the element's Value is stored even when empty. Value
                        ' is the concatenated text of all its descendants.
                        If query.ToList(0).Attributes.Count = 0 Then
                            argDR(ColName) = query.ToList(0).Value
                        Else
                            ' With attributes, text content wins. Only an empty element falls back
                            ' to its first attribute, so <密等 代碼="普通"/> stores 普通.
                            If query.ToList(0).Value <> "" Then
                                argDR(ColName) = query.ToList(0).Value.ToString
                            Else
                                If query.ToList(0).Attributes.Count > 0 Then
                                    argDR(ColName) = query.ToList(0).Attributes.First.Value
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return False
        End Try

        Return True
    End Function
    ''' <summary>讀取XmlNode下指定節點的值(以附件七的結構來讀)</summary>
    ''' <param name="argElements">傳入XmlNode來取得它下面的子節點</param>
    ''' <param name="argName">要傳出的節點名稱</param>
    ''' <returns>節點的值，失敗則為空字串</returns>
    Public Function ReadXmlNodeValue(ByVal argElements As XElement, ByVal argName As String) As String
        Dim StrValue As String = ""
        Dim query As IEnumerable(Of XElement)
        ' Uses the same selection rule as the non-主題 branch of ReadXmlNode, but returns the value
        ' instead of storing it. It returns an empty string when no element matches.
        query = From e In argElements.Descendants Where e.Name = argName
        Try
            If query.Count > 0 Then
                If query.ToList(0).Value <> "" Then
                    StrValue = query.ToList(0).Value.ToString
                Else
                    If query.Attributes.Count > 0 Then
                        StrValue = query.ToList(0).Attributes.First.Value
                    End If
                End If
            End If
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return ""
        End Try

        Return StrValue
    End Function
    ''' <summary>將隱碼傳入的屬性與值字串，填入DataRow中(實體查詢檔案中以附件四、七的結構來讀)</summary>
    ''' <param name="Caption">屬性字串的陣列</param>
    ''' <param name="Values">值的字串陣列</param>
    ''' <param name="argDR">到傳入的DataRow中</param>
    Public Function ReadCSVStrArray(ByVal Caption() As String, ByVal Values() As String, ByRef argDR As DataRow) As Boolean
        ' Caption and Values are parallel arrays: Values(i) belongs to Caption(i). Every column is
        ' checked against every caption, so when a caption repeats, the later value overwrites the
        ' earlier one. Columns absent from Caption are left unchanged.
        Dim ColCounts As Integer = argDR.Table.Columns.Count
        Try
            For ColIndex As Integer = 0 To ColCounts - 1
                Dim ColName = argDR.Table.Columns(ColIndex).ColumnName
                For i = 0 To Caption.Length - 1
                    If ColName = Caption(i) Then
                        ' Single quotes are removed from the stored value, so it's becomes its. If
                        ' Values is shorter than Caption, a match past its end throws; the row
                        ' stays partly filled and the function returns False.
                        argDR(ColName) = Values(i).Replace("'", "")
                    End If
                Next
            Next
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return False
        End Try
        Return True
    End Function
    ''' <summary>將傳入的屬性與值(實體查詢檔案中以附件四、七的結構來讀)</summary>
    ''' <param name="Caption">屬性字串的陣列</param>
    ''' <param name="Values">值的字串陣列</param>
    ''' <param name="argName">要傳出的屬性值</param>
    Public Function ReadCSVStrArrayValue(ByVal Caption() As String, ByVal Values() As String, ByVal argName As String) As String
        ' Unlike ReadCSVStrArray, this stops at the first matching caption and returns the value
        ' unchanged, quotes included. A name with no match yields an empty string.
        Dim StrValue As String = ""
        Try
            For i = 0 To Caption.Length - 1
                If argName = Caption(i) Then
                    StrValue = Values(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return ""
        End Try

        Return StrValue
    End Function
    ''' <summary>產生XML格式的附件四(L1(案件))</summary>
    ''' <param name="argCaseDr">附件四的案卷資料Row</param>
    ''' <param name="argDocDr">附件四的案件資料Row</param>
    ''' <param name="argCaseCols">附件四的案卷欄位Collection</param>
    ''' <param name="argDocCols">附件四的案件欄位Collection</param>
    ''' <param name="argSlaveFileInfoDT">附件四的副檔資料，查詢出每一個主檔所含的副檔資料:全部資料，未設定條件</param>
    ''' <returns>成功:字串,失敗則為空字串</returns>
    Public Function GenrateAtt4XML(ByVal argCaseDr As DataRowView,
                                   ByVal argDocDr As DataRow,
                                   ByVal argCaseCols As DataColumnCollection,
                                   ByVal argDocCols As DataColumnCollection,
                                   ByVal argSlaveFileInfoDT As DataTable) As String
        ' The header declares utf-8 and a DOCTYPE naming 附件四.dtd. The text is only returned, not
        ' written; SaveToXML stores strings in UTF-8, which matches the declaration.
        Dim ContentXML As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf &
                               "<!DOCTYPE 電子封裝檔 SYSTEM ""附件四.dtd""[]>" & vbCrLf
        Dim StrTMP As String = ""
        Dim DocNo As String = ""

        Try
            ContentXML = ContentXML & "<ROWSET>" & vbCrLf
            ContentXML = ContentXML & "<案卷>" & vbCrLf

            ' A Nothing case row still yields an empty 案卷 element, so the outer structure never
            ' changes.
            If Not argCaseDr Is Nothing Then
                For Each CaseCol As DataColumn In argCaseCols
                    StrTMP = CreateAtt4Tag(CaseCol.ColumnName, argCaseDr(CaseCol.ColumnName).ToString)
                    ' CreateAtt4Tag returns an empty string for an empty value, and a newline is
                    ' added only after a non-empty tag, so empty columns leave no line at all.
                    ContentXML = ContentXML + StrTMP & CStr(IIf(StrTMP.Length > 0, vbCrLf, ""))
                Next
            End If
            ContentXML = ContentXML & "</案卷>" & vbCrLf

            '5.案件
            ContentXML = ContentXML & "<案件>" & vbCrLf
            If Not argDocDr Is Nothing Then
                For Each DocCol As DataColumn In argDocCols
                    StrTMP = CreateAtt4Tag(DocCol.ColumnName, argDocDr(DocCol.ColumnName).ToString)
                    '找到匹配的附件紀錄處理它
                    If DocCol.ColumnName = "附件紀錄" Then
                        ' DocNo joins the five file-number parts with no separator; for example
                        ' 102, 401, 000, 270 and 01 give 10240100027001. It must be built the same
                        ' way as the DocNo values stored in argSlaveFileInfoDT.
                        DocNo = CStr(argDocDr("年度號") & argDocDr("分類號") & argDocDr("案次號") & argDocDr("卷次號") & argDocDr("目次號"))
                        ' Setting RowFilter changes the DefaultView of the caller's table, and the
                        ' filter stays in effect after this method returns.
                        argSlaveFileInfoDT.DefaultView.RowFilter = "DocNo='" + DocNo + "'"
                        StrTMP = vbTab & vbTab & "<附件紀錄>"
                        ' Each matching row adds four child elements, with media type fixed to 代碼
                        ' 1 and unit to 頁. With no match, the block is an empty 附件紀錄 element.
                        For Recno = 0 To argSlaveFileInfoDT.DefaultView.Count - 1
                            StrTMP = StrTMP + vbTab & vbTab & vbTab & "<附件名稱>" & argSlaveFileInfoDT.DefaultView(Recno).Item("AttFileName") & "</附件名稱>" + vbCrLf
                            StrTMP = StrTMP + vbTab & vbTab & vbTab & "<媒體型式 代碼=""1"" />" & vbCrLf
                            StrTMP = StrTMP + vbTab & vbTab & vbTab & "<附件數量>" & argSlaveFileInfoDT.DefaultView(Recno).Item("AttFileNumber") & "</附件數量>" + vbCrLf
                            StrTMP = StrTMP + vbTab & vbTab & vbTab & "<附件單位>頁</附件單位>" + vbCrLf
                        Next
                        StrTMP = StrTMP + vbTab + vbTab + "</附件紀錄>"
                    End If
                    ContentXML = ContentXML + StrTMP & CStr(IIf(StrTMP.Length > 0, vbCrLf, ""))
                Next
            End If
            ContentXML = ContentXML & "</案件>" & vbCrLf
            ContentXML = ContentXML & "</ROWSET>"
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return ""
        End Try

        Return ContentXML
    End Function
    ''' <summary>建立附件4的資料為文字</summary>
    ''' <param name="TagName">Tag名</param>
    ''' <param name="argValue">Tag的value</param>
    Private Function CreateAtt4Tag(ByVal TagName As String, ByVal argValue As String) As String
        ' Returns the text of one column's element. An empty value returns an empty string, so the
        ' caller omits the element.
        Dim StrTAG As String = ""
        If argValue = "" Then
            Return StrTAG
        End If

        Select Case TagName
            ' Code-valued columns become self-closing elements that carry the value in the 代碼
            ' attribute.
            Case "本別", "密等", "應用限制"
                StrTAG = vbTab & vbTab & "<" & TagName & " 代碼=""" & argValue & """/>"
            ' Quantity columns get a fixed NUM="1" attribute and keep the value as element text.
            Case "計量單位", "數量"
                StrTAG = vbTab & vbTab & "<" & TagName & " NUM = ""1"">" & argValue & "</" & TagName & ">"
            ' 文別 is read as up to two code characters. The first is the 公文類別 code and the second
            ' the sub-category code; any further characters are ignored.
            Case "文別"
                Dim Code1 As String = ""
                Dim Code2 As String = ""
                StrTAG = vbTab & vbTab & "<" & TagName & ">"
                If argValue.Length > 0 Then Code1 = argValue.Substring(0, 1)
                If argValue.Length > 1 Then Code2 = argValue.Substring(1, 1)
                ' A lone 1 or 2 gets sub-code 1, so 2 becomes <公文類別 代碼="2"/><函類別 代碼="1"/>. Any
                ' other single character, such as Z, yields only <公文類別 代碼="Z"/>.
                If Code1 = "2" And Code2 = "" Then
                    Code2 = "1"
                End If
                If Code1 = "1" And Code2 = "" Then
                    Code2 = "1"
                End If

                If Code2 <> "" Then
                    StrTAG = StrTAG & GetCategoryString(Code1, Code2)
                Else
                    StrTAG = StrTAG & "<公文類別 代碼=""" & Code1 & """/>"
                End If

                StrTAG = StrTAG & "</" & TagName & ">"
            Case Else
                ' 主題 is inserted as is, so markup captured by ReadXmlNode stays as child elements.
                ' Every other value goes through SecurityElement.Escape, which turns <, >, &,
                ' quotes and apostrophes into entities.
                StrTAG = vbTab & vbTab & "<" & TagName & ">" & If(TagName = "主題", argValue, System.Security.SecurityElement.Escape(argValue)) & "</" & TagName & ">"
        End Select

        Return StrTAG
    End Function
    ''' <summary>產生XML格式的附件四(新檔號要求)</summary>
    ''' <param name="argCaseDr">附件四的案卷資料Row</param>
    ''' <param name="argDocDr">附件四的案件資料Row</param>
    ''' <param name="argCaseCols">附件四的案卷欄位Collection</param>
    ''' <param name="argDocCols">附件四的案件欄位Collection</param>
    ''' <param name="argSlaveFileInfoDT">附件四的副檔資料，查詢出每一個主檔所含的副檔資料:全部資料，未設定條件</param>
    ''' <returns>成功與否</returns>
    Public Function GenrateAtt4XML_99(ByVal argCaseDr As DataRowView,
                                  ByVal argDocDr As DataRow,
                                  ByVal argCaseCols As DataColumnCollection,
                                  ByVal argDocCols As DataColumnCollection,
                                  ByVal argSlaveFileInfoDT As DataTable, ByVal argFileName As String) As Boolean
        '<?xml version="1.0" encoding="utf-8"?>
        '<!DOCTYPE ROWSET SYSTEM "104_erencaps_utf8.dtd" []>
        '<ROWSET>
        '    <案件>
        '        <卷案名稱>○○○○○○○○○○測試資料</卷案名稱>
        '        <檔號>102-401-000-270.00</檔號>
        '        <本別 代碼="正本" />
        '        <案名>這個電子檔案的標題文字內容，是用來說明這個電子檔案</案名>
        '        <掃描日期 cc_control="mindate">2010-11-08</掃描日期>
        '        <年度>101</年度>
        '        <數量 NUM="1">1</數量>
        '        <計量單位>卷</計量單位>
        '        <密等 代碼="普通" />
        '        <應用限制 代碼="無限制" />
        '        <附註>測試資料</附註>
        '        <案號>102-401-000-270.01</案號>
        '        <電子檔案名稱>電子資料之內容</電子檔案名稱>
        '        <電子檔案檔案大小>123</電子檔案檔案大小>
        '        <電子檔案數量>5</電子檔案數量>
        '        <電子檔案計量單位>bites</電子檔案計量單位>
        '        <電子檔案產生日期 cc_control="mindate">2010-11-08</電子檔案產生日期>
        '        <電子檔案確認日期 cc_control="mindate">2010-11-08</電子檔案確認日期>
        '    </案件>
        '</ROWSET>

        Dim xmlText As XmlTextWriter
        Dim DocNo As String = ""

        Try
            ' Creates or overwrites the file at argFileName, which is written as the elements are
            ' produced. WriteStartDocument emits the XML declaration for the UTF-8 writer.
            xmlText = New XmlTextWriter(argFileName, Encoding.UTF8)
            xmlText.Formatting = Formatting.Indented
            xmlText.Indentation = 4
            xmlText.WriteStartDocument()
            ' Names ROWSET as the root and 104_erencaps_utf8.dtd as the system identifier,
            ' matching the element opened next.
            xmlText.WriteDocType("ROWSET", Nothing, "104_erencaps_utf8.dtd", Nothing)

            xmlText.WriteStartElement("ROWSET")

            '4.案卷
            xmlText.WriteStartElement("案卷")
            If Not argCaseDr Is Nothing Then
                For Each CaseCol As DataColumn In argCaseCols
                    ' CreateAtt4Tag_99 writes straight into xmlText; its string result is always
                    ' empty and is ignored.
                    CreateAtt4Tag_99(CaseCol.ColumnName, argCaseDr(CaseCol.ColumnName).ToString, xmlText)
                Next
            End If

            xmlText.WriteEndElement() '案卷

            '5.案件
            xmlText.WriteStartElement("案件")
            If Not argDocDr Is Nothing Then
                For Each DocCol As DataColumn In argDocCols
                    ' For the 附件紀錄 column CreateAtt4Tag_99 writes nothing, so the block below is
                    ' the only output for it.
                    CreateAtt4Tag_99(DocCol.ColumnName, argDocDr(DocCol.ColumnName).ToString, xmlText)
                    '找到匹配的附件紀錄處理它
                    If DocCol.ColumnName = "附件紀錄" Then
                        ' Same DocNo rule and RowFilter side effect as in GenrateAtt4XML.
                        DocNo = CStr(argDocDr("年度號") & argDocDr("分類號") & argDocDr("案次號") & argDocDr("卷次號") & argDocDr("目次號"))
                        argSlaveFileInfoDT.DefaultView.RowFilter = "DocNo='" + DocNo + "'"

                        xmlText.WriteStartElement("附件紀錄")
                        For Recno = 0 To argSlaveFileInfoDT.DefaultView.Count - 1
                            xmlText.WriteStartElement("附件名稱")
                            xmlText.WriteString(CStr(argSlaveFileInfoDT.DefaultView(Recno).Item("AttFileName")))
                            xmlText.WriteEndElement()

                            xmlText.WriteStartElement("媒體型式")
                            xmlText.WriteAttributeString("代碼", "1")
                            xmlText.WriteEndElement()

                            xmlText.WriteStartElement("附件數量")
                            xmlText.WriteString(CStr(argSlaveFileInfoDT.DefaultView(Recno).Item("AttFileNumber")))
                            xmlText.WriteEndElement()

                            xmlText.WriteStartElement("附件單位")
                            xmlText.WriteString("頁")
                            xmlText.WriteEndElement() '附件單位
                        Next
                        xmlText.WriteEndElement() '附件紀錄
                    End If
                Next
            End If
            xmlText.WriteEndElement() '案件

            ' WriteEndDocument closes any element still open, and Close then flushes and releases
            ' the file.
            xmlText.WriteEndDocument()
            xmlText.Close()
        Catch ex As Exception
            StrErrorInfo = ex.Message
            ' xmlText stays Nothing if the constructor failed, so only an opened writer is closed.
            ' A file that was already begun is left in place with whatever had been written.
            If xmlText IsNot Nothing Then xmlText.Close()
            Return False
        End Try

        Return True
    End Function
    ''' <summary>建立附件4的資料為文字(XML使用)</summary>
    ''' <param name="TagName">Tag名</param>
    ''' <param name="argValue">Tag的value</param>
    Private Function CreateAtt4Tag_99(ByVal TagName As String, ByVal argValue As String, ByRef xmlText As XmlTextWriter) As String
        ' StrTAG is never assigned after this, so the result is always an empty string. The real
        ' output is the elements written to xmlText while 案卷 or 案件 is open.
        Dim StrTAG As String = ""
        If argValue = "" Then
            Return StrTAG
        End If

        Select Case TagName
            ' Compared with CreateAtt4Tag, 檔案類別, 媒體型式 and 移轉註記 are also written as elements
            ' carrying a 代碼 attribute.
            Case "本別", "密等", "應用限制", "檔案類別", "媒體型式", "移轉註記"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteAttributeString("代碼", argValue)
                xmlText.WriteEndElement() 'Tag
            Case "計量單位", "數量"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteAttributeString("NUM", "1")
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'Tag
            ' Document-number columns nest the value inside a 文字 child element.
            Case "發文字號", "來文字號", "收文字號"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteStartElement("文字")
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'TagName
                xmlText.WriteEndElement() 'TagName
            Case "文別"
                xmlText.WriteStartElement("文別")

                Dim Code1 As String = ""
                Dim Code2 As String = ""
                If argValue.Length > 0 Then Code1 = argValue.Substring(0, 1)
                If argValue.Length > 1 Then Code2 = argValue.Substring(1, 1)
                ' Same expansion as CreateAtt4Tag: a lone 1 or 2 gets sub-code 1.
                If Code1 = "2" And Code2 = "" Then
                    Code2 = "1"
                End If
                If Code1 = "1" And Code2 = "" Then
                    Code2 = "1"
                End If

                If Code2 <> "" Then
                    GetCategoryXml(Code1, Code2, xmlText)
                Else
                    xmlText.WriteStartElement("公文類別")
                    xmlText.WriteAttributeString("代碼", Code1)
                    xmlText.WriteEndElement() 'Tag
                End If
                xmlText.WriteEndElement() 'Tag
            ' Writes nothing here; GenrateAtt4XML_99 builds this element from the attachment
            ' table.
            Case "附件紀錄"
            Case "主題"
                xmlText.WriteStartElement(TagName)

                Try
                    '1.主題為XML檔，參考格式BMDocObja.xml，將其剖析並填入對於的位置、、
                    Dim xmlContent As XmlDocument = New XmlDocument()
                    ' Plain text fails to parse and falls to the catch, which wraps it in 其他.
                    ' Parsing finishes before anything is written inside 主題, so the fallback never
                    ' follows a half-written child.
                    xmlContent.LoadXml(argValue)
                    Dim nodes As XmlNodeList = xmlContent.DocumentElement.SelectNodes("/*")
                    For index As Short = 0 To nodes.Count - 1
                        xmlText.WriteStartElement(nodes(index).Name)
                        xmlText.WriteString(nodes(index).InnerText)
                        xmlText.WriteEndElement()
                    Next
                Catch ex As Exception
                    xmlText.WriteStartElement("其他")
                    xmlText.WriteString(argValue)
                    xmlText.WriteEndElement()
                End Try

                xmlText.WriteEndElement() 'Tag
            Case Else
                xmlText.WriteStartElement(TagName)
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'Tag
        End Select

        Return StrTAG
    End Function
    ''' <summary>產生XML格式的附件Item(L2(案件))</summary>
    ''' <param name="argDr">資料Row</param>
    ''' <param name="argCols">欄位Collection</param>
    ''' <param name="argTypeName">節點要顯示的名稱</param>
    ''' <returns>成功:字串,失敗則為空字串</returns>
    Public Function GenrateAtt7XML_99(ByVal argDr As DataRowView,
                                      ByVal argCols As DataColumnCollection,
                                      ByVal argTypeName As String, ByRef argFileName As String) As String
        ' <!DOCTYPE ROWSET SYSTEM "104_erencaps_utf8.dtd" []>
        Dim ContentXML As String = " "
        ' The writer is opened before the Try. A failure to create the file therefore propagates
        ' to the caller instead of being stored in StrErrorInfo.
        Dim xmlText As XmlTextWriter = New XmlTextWriter(argFileName, Encoding.UTF8)
        xmlText.Formatting = Formatting.Indented
        xmlText.Indentation = 4
        xmlText.WriteStartDocument()
        ' argTypeName is used both as the DOCTYPE root name and as the root element written below,
        ' so the two always agree.
        xmlText.WriteDocType(argTypeName, Nothing, "104_erencaps_utf8.dtd", Nothing)

        Try
            xmlText.WriteStartElement(argTypeName)

            If Not argDr Is Nothing Then
                For Each ColItem As DataColumn In argCols
                    CreateAtt7Tag_99(ColItem.ColumnName, argDr(ColItem.ColumnName).ToString, xmlText)
                Next
                ' The root is closed here only when a row was given. Otherwise WriteEndDocument
                ' closes it, leaving an empty root element.
                xmlText.WriteEndElement()
            End If

            xmlText.WriteEndDocument()
            xmlText.Close()
        Catch ex As Exception
            StrErrorInfo = ex.Message
            xmlText.Close()
            Return ""
        End Try

        ' Success returns ContentXML, a single space, and failure returns an empty string, so
        ' callers can tell them apart only by emptiness. The XML itself exists only in the file.
        Return ContentXML
    End Function

    ''' <summary>建立附件7的資料為文字(XML使用)</summary>
    ''' <param name="TagName">Tag名</param>
    ''' <param name="argValue">Tag的value</param>
    Private Function CreateAtt7Tag_99(ByVal TagName As String, ByVal argValue As String, ByRef xmlText As XmlTextWriter) As String
        ' Writes one element to xmlText, and for the code and quantity cases also builds a text
        ' form in StrTAG. Callers in this class ignore the returned string.
        Dim StrTAG As String = ""
        If argValue = "" Then
            Return StrTAG
        End If

        Select Case TagName
            ' For 附件七 the code-valued columns also include 檔案目錄傳送名稱 and 功能, each written with the
            ' value in the 代碼 attribute.
            Case "檔案目錄傳送名稱", "功能", "本別", "密等", "應用限制", "媒體型式"
                '2019-1-8:一般程序書、工作手冊、操作手冊、附圖、其他，都要輸入其他欄位，實體檔案要求，此欄位是顯示在技術服務網頁的欄位
                '顯示在技術服務網頁時，檔案目錄傳送名稱最後都只會輸入 99
                StrTAG = vbTab & vbTab & "<" & TagName & " 代碼=""" & argValue & """/>"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteAttributeString("代碼", argValue)
                xmlText.WriteEndElement() 'Tag
            Case "計量單位", "數量"
                StrTAG = vbTab & vbTab & "<" & TagName & " NUM = ""1"">" & argValue & "</" & TagName & ">"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteAttributeString("NUM", "1")
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'Tag
            ' 主題 is always wrapped as text in a 其他 child, without the XML parsing done for 附件四.
            Case "主題"
                xmlText.WriteStartElement(TagName)
                xmlText.WriteStartElement("其他")
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'Tag
                xmlText.WriteEndElement() 'Tag
            Case "文別"
                xmlText.WriteStartElement("文別")
                Dim Code1 As String = ""
                Dim Code2 As String = ""
                If argValue.Length > 0 Then Code1 = argValue.Substring(0, 1)
                If argValue.Length > 1 Then Code2 = argValue.Substring(1, 1)
                If Code1 = "2" And Code2 = "" Then
                    Code2 = "1"
                End If
                ' Unlike the 附件四 builders, a lone 1 keeps an empty sub-code. So 1 writes only
                ' <公文類別 代碼="1"/>, while 2 still gains 函類別 代碼 1.
                If Code1 = "1" And Code2 = "" Then
                    Code2 = ""
                End If

                If Code2 <> "" Then
                    GetCategoryXml(Code1, Code2, xmlText)
                Else
                    xmlText.WriteStartElement("公文類別")
                    xmlText.WriteAttributeString("代碼", Code1)
                    xmlText.WriteEndElement() '公文類別
                End If
                xmlText.WriteEndElement() 'Tag
            ' No output; attachment records are not part of the 附件七 element.
            Case "附件紀錄"
            Case Else
                xmlText.WriteStartElement(TagName)
                xmlText.WriteString(argValue)
                xmlText.WriteEndElement() 'Tag
        End Select

        Return StrTAG
    End Function

    ''' <summary>產生XML格式的附件Item</summary>
    ''' <param name="argDr">資料Row</param>
    ''' <param name="argCols">欄位Collection</param>
    ''' <param name="argTypeName">節點要顯示的名稱</param>
    ''' <returns>成功:字串,失敗則為空字串</returns>
    Public Function GenrateAtt7XML(ByVal argDr As DataRowView,
                               ByVal argCols As DataColumnCollection,
                               ByVal argTypeName As String) As String
        ' Builds a fragment with no declaration or DOCTYPE, wrapped in an element named
        ' argTypeName. The text starts with the single space ContentXML is initialised to.
        Dim ContentXML As String = " "
        Dim StrTMP As String = ""

        Try
            ContentXML = ContentXML & "<" & argTypeName & ">" & vbCrLf

            ' A Nothing row yields only the opening and closing tags.
            If Not argDr Is Nothing Then
                For Each ColItem As DataColumn In argCols
                    StrTMP = CreateAtt7Tag(ColItem.ColumnName, argDr(ColItem.ColumnName).ToString)
                    ' Empty column values add nothing, because CreateAtt7Tag returns an empty
                    ' string for them.
                    ContentXML = ContentXML + StrTMP & CStr(IIf(StrTMP.Length > 0, vbCrLf, ""))
                Next
            End If
            ContentXML = ContentXML & "</" & argTypeName & ">" & vbCrLf
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return ""
        End Try

        Return ContentXML
    End Function
    ''' <summary>建立附件7的資料為文字</summary>
    ''' <param name="TagName">Tag名</param>
    ''' <param name="argValue">Tag的value</param>
    Private Function CreateAtt7Tag(ByVal TagName As String, ByVal argValue As String) As String
        ' Text counterpart of CreateAtt7Tag_99 with the same case choices. Values in the 主題 and
        ' default cases are escaped with SecurityElement.Escape.
        Dim StrTAG As String = ""
        If argValue = "" Then
            Return StrTAG
        End If

        Select Case TagName
            Case "檔案目錄傳送名稱", "功能", "本別", "密等", "應用限制", "媒體型式"
                '2019-1-8:一般程序書、工作手冊、操作手冊、附圖、其他，都要輸入其他欄位，實體檔案要求，此欄位是顯示在技術服務網頁的欄位
                '顯示在技術服務網頁時，檔案目錄傳送名稱最後都只會輸入 99
                StrTAG = vbTab & vbTab & "<" & TagName & " 代碼=""" & argValue & """/>"
            Case "計量單位", "數量"
                StrTAG = vbTab & vbTab & "<" & TagName & " NUM = ""1"">" & argValue & "</" & TagName & ">"
            Case "主題"
                StrTAG = vbTab & vbTab & "<" & TagName & ">" & vbCrLf
                StrTAG = StrTAG & vbTab & vbTab & vbTab & "<其他>" & System.Security.SecurityElement.Escape(argValue) & "</其他>" & vbCrLf
                StrTAG = StrTAG & vbTab & vbTab & "</" & TagName & ">"
            Case "文別"
                StrTAG = vbTab & vbTab & "<" & TagName & ">"
                Dim Code1 As String = ""
                Dim Code2 As String = ""
                If argValue.Length > 0 Then Code1 = argValue.Substring(0, 1)
                If argValue.Length > 1 Then Code2 = argValue.Substring(1, 1)
                If Code1 = "2" And Code2 = "" Then
                    Code2 = "1"
                End If
                ' Same 文別 rule as CreateAtt7Tag_99: a lone 1 stays without a sub-code.
                If Code1 = "1" And Code2 = "" Then
                    Code2 = ""
                End If

                If Code2 <> "" Then
                    StrTAG = StrTAG & GetCategoryString(Code1, Code2)
                Else
                    StrTAG = StrTAG & "<公文類別 代碼=""" & Code1 & """/>"
                End If
                StrTAG = StrTAG & "</" & TagName & ">"
            Case Else
                StrTAG = vbTab & vbTab & "<" & TagName & ">" & System.Security.SecurityElement.Escape(argValue) & "</" & TagName & ">"
        End Select

        Return StrTAG
    End Function
    ''' <summary>傳入公文類別代碼，產生XML字串</summary>
    ''' <param name="argCode1">函類別代碼：1:限制發文一般公文(含函)，2:普通發文一般公文(含函)，Z:綜合類之一般公文</param>
    ''' <param name="argCode2">函類別代碼：A:令，B:公告，C:呈，D:書函，E:函，F:開會通知單，G:會勘通知單，H:公務電話紀錄，I:簽，Z:其他</param>
    ''' <param name="xmlText">XML字串</param>
    Private Function GetCategoryXml(ByVal argCode1 As String, ByVal argCode2 As String, ByRef xmlText As XmlTextWriter) As String
        Dim StrTmp As String

        ' Trim is applied here but not by the callers, which compare Code2 with an empty string
        ' untrimmed. A value such as " A" (space, then A) therefore arrives with a blank Code1 and
        ' takes this branch, writing 公文類別 代碼 2 and 函類別 代碼 A.
        If argCode1.Trim = "" And argCode2.Trim <> "" Then
            xmlText.WriteStartElement("公文類別")
            xmlText.WriteAttributeString("代碼", "2")
            xmlText.WriteEndElement() 'TagName
            xmlText.WriteStartElement("函類別")
            xmlText.WriteAttributeString("代碼", argCode2)
            xmlText.WriteEndElement() 'TagName
            Return ""
        End If
        ' A blank sub-code writes only 公文類別 with Code1. For example, "2 " with a trailing space
        ' passes the callers' check but ends here as <公文類別 代碼="2"/>.
        If argCode2.Trim = "" Then
            xmlText.WriteStartElement("公文類別")
            xmlText.WriteAttributeString("代碼", argCode1)
            xmlText.WriteEndElement() 'TagName
            Return ""
        End If

        StrTmp = "函類別"
        ' Code1 Z selects an element named 其它類別 for the sub-code, and any other Code1 uses 函類別.
        ' For example, ("Z","A") writes <公文類別 代碼="Z"/><其它類別 代碼="A"/>.
        Select Case argCode1
            Case "1", "2"
                StrTmp = "函類別"
            Case "Z"
                StrTmp = "其它類別"
            Case Else
                StrTmp = "函類別"
        End Select

        xmlText.WriteStartElement("公文類別")
        xmlText.WriteAttributeString("代碼", argCode1)
        xmlText.WriteEndElement() 'TagName
        xmlText.WriteStartElement(StrTmp)
        xmlText.WriteAttributeString("代碼", argCode2)
        xmlText.WriteEndElement() 'TagName
        ' Always returns an empty string; the output is only what was written to xmlText.
        Return ""
    End Function
    ''' <summary>傳入公文類別代碼，產生XML字串</summary>
    ''' <param name="argCode1">函類別代碼：1:限制發文一般公文(含函)，2:普通發文一般公文(含函)，Z:綜合類之一般公文</param>
    ''' <param name="argCode2">函類別代碼：A:令，B:公告，C:呈，D:書函，E:函，F:開會通知單，G:會勘通知單，H:公務電話紀錄，I:簽，Z:其他</param>
    Private Function GetCategoryString(ByVal argCode1 As String, ByVal argCode2 As String) As String
        ' String counterpart of GetCategoryXml with the same three branches, except that the Z
        ' case here names the element 其他類別.
        Dim StrTmp As String

        '<公文類別 代碼="1"/><函類別 代碼="A"/>
        If argCode1.Trim = "" And argCode2.Trim <> "" Then
            Return String.Format("<公文類別 代碼=""2""/><函類別 代碼=""{0}""/>", argCode2)
        End If
        If argCode2.Trim = "" Then
            Return String.Format("<公文類別 代碼=""{0}""/>", argCode1)
        End If

        ' The placeholders are Code1, the sub-category element name and Code2. For example,
        ' ("Z","C") gives <公文類別 代碼="Z"/><其他類別 代碼="C"/>.
        StrTmp = "<公文類別 代碼=""{0}""/><{1} 代碼=""{2}""/>"
        Dim TypeName1 As String = "函類別"
        Select Case argCode1
            Case "1", "2"
                TypeName1 = "函類別"
            Case "Z"
                TypeName1 = "其他類別"
            Case Else
                TypeName1 = "函類別"
        End Select

        '<公文類別 代碼="1"/><函類別 代碼="A"/>
        Return String.Format(StrTmp, argCode1, TypeName1, argCode2)
    End Function
    ''' <summary>將檢查完的字串另存為XML檔案(需為UTF-8格式的)</summary>
    ''' <param name="argStr">XML字串</param>
    ''' <param name="argFileName">傳入要存檔的名稱</param>
    ''' <returns>成功與否</returns>
    Public Function SaveToXML(ByVal argStr As String, ByVal argFileName As String) As Boolean
        Try
            ' Append set to False overwrites any existing file, and Encoding.UTF8 writes a
            ' byte-order mark first. Using closes the file even when Write throws, and the text is
            ' written as given with no XML check.
            Using objItem As System.IO.StreamWriter = New System.IO.StreamWriter(argFileName, False, System.Text.Encoding.UTF8)
                objItem.Write(argStr)
            End Using
        Catch ex As Exception
            StrErrorInfo = ex.Message
            Return False
        End Try

        Return True
    End Function
End Class
