' Builds the DataTables for the Att report types. CreateTable gives each Type its own fixed set of
' String columns. FitToTable fills the Att5 and Att6 reports from a query result. It does not add
' rows itself: it feeds every source row to SetCalcValue and then passes the table, still without
' rows, to SetDataTable. SetCalcValue adds counts into form-level collections, keyed first by a
' year bucket and then by a category label; rows with KeepYear "99" go to u_CalcInfoF and all
' others to u_CalcInfo. Nothing here clears u_CalcInfo, u_CalcInfoF, u_arrType2 or u_arrType3, so
' each bucket must exist beforehand, and counts from earlier calls remain unless those collections
' are reset first.
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.BorderStyles

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "Member Declarations"

#End Region

#Region "Methods"

    ''' <summary>
    ''' 取成文日期
    ''' </summary>
    Private Function GetDocDate() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' 資料轉換為點閱需求資料內容
    ''' </summary>
    Private Function FitToTable(ByVal MainTable As DataTable, ByVal Type As String) As DataTable

        ' The returned table always has the schema for Type. When Type is neither Att5 nor Att6,
        ' it comes back with columns only and SetDataTable is never called.
        Dim rtnTable As DataTable = CreateTable(Type)
        Dim DestYear, KeepYear As String
        DestYear = ""
        KeepYear = ""
        Dim OriginalType, Version As String
        OriginalType = ""
        Version = ""
        Dim EnvAlg, EnvKeyLen As String
        EnvAlg = ""
        EnvKeyLen = ""
        Dim OrgAlg, OrgKeyLen As String
        OrgAlg = ""
        OrgKeyLen = ""
        Dim EncrAlg, EncrKeyLen As String
        EncrAlg = ""
        EncrKeyLen = ""
        Dim PerAlg, PerKeyLen As String
        PerAlg = ""
        PerKeyLen = ""
        Dim HashAlg As String
        HashAlg = ""

        '統計呈現資料
        If MainTable.Rows.Count > 0 Then
            Select Case Type
                Case "Att5"
                    ' Each Att5 row already carries a total in CNT, so that value is added instead
                    ' of 1. The category label joins Type and Version with a full-width bar, e.g.
                    ' Type "A" and Version "1.0" give "A｜1.0". Unlike the Att6 branch, these
                    ' fields are converted straight to String rather than through ToString.
                    For i As Integer = 0 To MainTable.Rows.Count - 1
                        KeepYear = MainTable.Rows(i)("KeepYear")
                        DestYear = MainTable.Rows(i)("DestYear")
                        OriginalType = MainTable.Rows(i)("Type")
                        Version = MainTable.Rows(i)("Version")
                        ' Rows with an empty Type are dropped and add to no year bucket.
                        If OriginalType <> "" Then
                            ' KeepYear "99" sends the count to class "2F", which SetCalcValue
                            ' stores in u_CalcInfoF; every other keep year uses "2" and
                            ' u_CalcInfo. Both classes record their labels in the same u_arrType2
                            ' list.
                            If KeepYear = "99" Then '18年度增加區分永久於原登載年度欄顯示
                                SetCalcValue(DestYear, OriginalType & "｜" & Version, "2F", MainTable.Rows(i)("CNT"))
                            Else
                                SetCalcValue(DestYear, OriginalType & "｜" & Version, "2", MainTable.Rows(i)("CNT"))
                            End If
                        End If
                    Next
                    ' Runs once after the loop, so SetDataTable sees the totals of every Att5 row.
                    SetDataTable("Att5", rtnTable)

                Case "Att6"
                    ' Holds the class for the current row and is set again on each iteration from
                    ' KeepYear.
                    Dim tmpYear As String = ""
                    ' Each source row adds 1 for every algorithm it names, so one row can raise up
                    ' to five different category counters in the same year bucket. ToString turns
                    ' DBNull fields into empty strings, which the checks below treat as absent.
                    For i As Integer = 0 To MainTable.Rows.Count - 1
                        DestYear = MainTable.Rows(i)("DestYear").ToString
                        KeepYear = MainTable.Rows(i)("KeepYear").ToString
                        EnvKeyLen = MainTable.Rows(i)("EnvelomentLen").ToString
                        OrgKeyLen = MainTable.Rows(i)("OrgSignLen").ToString
                        EncrKeyLen = MainTable.Rows(i)("TdesLen").ToString
                        PerKeyLen = MainTable.Rows(i)("PerSignLen").ToString
                        EnvAlg = MainTable.Rows(i)("EnvelomentAlg").ToString
                        OrgAlg = MainTable.Rows(i)("OrgSignAlog").ToString
                        EncrAlg = MainTable.Rows(i)("TdesAlog").ToString
                        PerAlg = MainTable.Rows(i)("PerSignAlog").ToString
                        HashAlg = MainTable.Rows(i)("HashAlog").ToString
                        If KeepYear = "99" Then '18年度增加區分永久於原登載年度欄顯示
                            tmpYear = "3F"
                        Else
                            tmpYear = "3"
                        End If
                        ' An algorithm is counted only when both its name and its key length are
                        ' present, and the label carries both. For example, algorithm "X" with
                        ' length "2048" gives "數位信封｜X｜2048 bits".
                        If EnvAlg <> "" AndAlso EnvKeyLen <> "" Then
                            SetCalcValue(DestYear, "數位信封｜" & EnvAlg & "｜" & EnvKeyLen & " bits", tmpYear, 1)
                        End If
                        If OrgAlg <> "" AndAlso OrgKeyLen <> "" Then
                            SetCalcValue(DestYear, "機關憑證｜" & OrgAlg & "｜" & OrgKeyLen & " bits", tmpYear, 1)
                        End If
                        If EncrAlg <> "" AndAlso EncrKeyLen <> "" Then
                            SetCalcValue(DestYear, "加 密｜" & EncrAlg & "｜" & EncrKeyLen & " bits", tmpYear, 1)
                        End If
                        If PerAlg <> "" AndAlso PerKeyLen <> "" Then
                            SetCalcValue(DestYear, "個人簽章｜" & PerAlg & "｜" & PerKeyLen & " bits", tmpYear, 1)
                        End If
                        ' The hash entry needs only an algorithm name, so its label ends in "｜－"
                        ' where the other labels have a key length.
                        If HashAlg <> "" Then
                            SetCalcValue(DestYear, "雜 湊 值｜" & HashAlg & "｜－", tmpYear, 1)
                        End If
                    Next
                    ' As with Att5, this runs once, after all rows have been accumulated.
                    SetDataTable("Att6", rtnTable)

            End Select
        End If

        Return rtnTable

    End Function

    ''' <summary>
    ''' 建立點閱Table
    ''' </summary>
    Private Function CreateTable(ByVal Type As String) As DataTable
        ' The table is named after Type and every column is String. An unrecognised Type yields a
        ' named table with no columns.
        Dim rtnTable As New DataTable(Type)
        ' These variables are reused. Each reassignment creates a fresh DataColumn, so a column
        ' already added stays in the table.
        Dim TypeCol As System.Data.DataColumn, CntCol As System.Data.DataColumn, VerCol As System.Data.DataColumn
        Select Case Type
            ' Att1 and Att4 begin with the same three columns, SIGN_TYPE, ENVE_FORMAT and
            ' ENVE_VER; Att1 then adds only CNT.
            Case "Att1"
                TypeCol = New System.Data.DataColumn
                TypeCol.DataType = System.Type.GetType("System.String")
                TypeCol.ColumnName = "SIGN_TYPE"
                rtnTable.Columns.Add(TypeCol)
                VerCol = New System.Data.DataColumn
                VerCol.DataType = System.Type.GetType("System.String")
                VerCol.ColumnName = "ENVE_FORMAT"
                rtnTable.Columns.Add(VerCol)
                TypeCol = New System.Data.DataColumn
                TypeCol.DataType = System.Type.GetType("System.String")
                TypeCol.ColumnName = "ENVE_VER"
                rtnTable.Columns.Add(TypeCol)
                CntCol = New System.Data.DataColumn
                CntCol.DataType = System.Type.GetType("System.String")
                CntCol.ColumnName = "CNT"
                rtnTable.Columns.Add(CntCol)
            Case "Att3"
                Dim NumCol As System.Data.DataColumn = New System.Data.DataColumn
                NumCol.DataType = System.Type.GetType("System.String")
                NumCol.ColumnName = "NUM"
                rtnTable.Columns.Add(NumCol)
                Dim DocNoCol As System.Data.DataColumn = New System.Data.DataColumn
                DocNoCol.DataType = System.Type.GetType("System.String")
                DocNoCol.ColumnName = "DOC_NO"
                rtnTable.Columns.Add(DocNoCol)
                Dim FileNoCol As System.Data.DataColumn = New System.Data.DataColumn
                FileNoCol.DataType = System.Type.GetType("System.String")
                FileNoCol.ColumnName = "FILE_NO"
                rtnTable.Columns.Add(FileNoCol)
                Dim CheckItemCol As System.Data.DataColumn = New System.Data.DataColumn
                CheckItemCol.DataType = System.Type.GetType("System.String")
                CheckItemCol.ColumnName = "CHECK_ITEM"
                rtnTable.Columns.Add(CheckItemCol)
                Dim ErrorDesCol As System.Data.DataColumn = New System.Data.DataColumn
                ErrorDesCol.DataType = System.Type.GetType("System.String")
                ErrorDesCol.ColumnName = "ERROR_DESC"
                rtnTable.Columns.Add(ErrorDesCol)
            ' Att3Desc, Att4Desc and Att4SamplingList each consist of a single DESC column.
            Case "Att3Desc"
                Dim Col As System.Data.DataColumn = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "DESC"
                rtnTable.Columns.Add(Col)
            ' After the three columns it shares with Att1, Att4 adds NUM, SAM_NUM and ERROR_NUM.
            Case "Att4" '電子信封驗證
                TypeCol = New System.Data.DataColumn
                TypeCol.DataType = System.Type.GetType("System.String")
                TypeCol.ColumnName = "SIGN_TYPE"
                rtnTable.Columns.Add(TypeCol)
                VerCol = New System.Data.DataColumn
                VerCol.DataType = System.Type.GetType("System.String")
                VerCol.ColumnName = "ENVE_FORMAT"
                rtnTable.Columns.Add(VerCol)
                TypeCol = New System.Data.DataColumn
                TypeCol.DataType = System.Type.GetType("System.String")
                TypeCol.ColumnName = "ENVE_VER"
                rtnTable.Columns.Add(TypeCol)

                Dim NumCol As System.Data.DataColumn = New System.Data.DataColumn
                NumCol.DataType = System.Type.GetType("System.String")
                NumCol.ColumnName = "NUM"
                rtnTable.Columns.Add(NumCol)
                Dim SamNumCol As System.Data.DataColumn = New System.Data.DataColumn
                SamNumCol.DataType = System.Type.GetType("System.String")
                SamNumCol.ColumnName = "SAM_NUM"
                rtnTable.Columns.Add(SamNumCol)
                Dim ErrorNumCol As System.Data.DataColumn = New System.Data.DataColumn
                ErrorNumCol.DataType = System.Type.GetType("System.String")
                ErrorNumCol.ColumnName = "ERROR_NUM"
                rtnTable.Columns.Add(ErrorNumCol)
            Case "Att4Desc"
                Dim Col As System.Data.DataColumn = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "DESC"
                rtnTable.Columns.Add(Col)
            Case "Att4SamplingList"
                Dim Col As System.Data.DataColumn = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "DESC"
                rtnTable.Columns.Add(Col)
            ' Att5 and Att6 have identical layouts: YEAR, then DATA1 to DATA5, then PAGE and
            ' HEADER, in that order. Both tables are handed to SetDataTable by FitToTable.
            Case "Att5"
                Dim desc As New System.Data.DataColumn
                desc.DataType = System.Type.GetType("System.String")
                desc.ColumnName = "YEAR"
                rtnTable.Columns.Add(desc)

                Dim data1 As New System.Data.DataColumn
                data1.DataType = System.Type.GetType("System.String")
                data1.ColumnName = "DATA1"
                rtnTable.Columns.Add(data1)

                Dim data2 As New System.Data.DataColumn
                data2.DataType = System.Type.GetType("System.String")
                data2.ColumnName = "DATA2"
                rtnTable.Columns.Add(data2)

                Dim data3 As New System.Data.DataColumn
                data3.DataType = System.Type.GetType("System.String")
                data3.ColumnName = "DATA3"
                rtnTable.Columns.Add(data3)

                Dim data4 As New System.Data.DataColumn
                data4.DataType = System.Type.GetType("System.String")
                data4.ColumnName = "DATA4"
                rtnTable.Columns.Add(data4)

                Dim data5 As New System.Data.DataColumn
                data5.DataType = System.Type.GetType("System.String")
                data5.ColumnName = "DATA5"
                rtnTable.Columns.Add(data5)

                Dim page As New System.Data.DataColumn
                page.DataType = System.Type.GetType("System.String")
                page.ColumnName = "PAGE"
                rtnTable.Columns.Add(page)

                Dim header As New System.Data.DataColumn
                header.DataType = System.Type.GetType("System.String")
                header.ColumnName = "HEADER"
                rtnTable.Columns.Add(header)
            Case "Att6"
                Dim desc As New System.Data.DataColumn
                desc.DataType = System.Type.GetType("System.String")
                desc.ColumnName = "YEAR"
                rtnTable.Columns.Add(desc)

                Dim data1 As New System.Data.DataColumn
                data1.DataType = System.Type.GetType("System.String")
                data1.ColumnName = "DATA1"
                rtnTable.Columns.Add(data1)

                Dim data2 As New System.Data.DataColumn
                data2.DataType = System.Type.GetType("System.String")
                data2.ColumnName = "DATA2"
                rtnTable.Columns.Add(data2)

                Dim data3 As New System.Data.DataColumn
                data3.DataType = System.Type.GetType("System.String")
                data3.ColumnName = "DATA3"
                rtnTable.Columns.Add(data3)

                Dim data4 As New System.Data.DataColumn
                data4.DataType = System.Type.GetType("System.String")
                data4.ColumnName = "DATA4"
                rtnTable.Columns.Add(data4)

                Dim data5 As New System.Data.DataColumn
                data5.DataType = System.Type.GetType("System.String")
                data5.ColumnName = "DATA5"
                rtnTable.Columns.Add(data5)

                Dim page As New System.Data.DataColumn
                page.DataType = System.Type.GetType("System.String")
                page.ColumnName = "PAGE"
                rtnTable.Columns.Add(page)

                Dim header As New System.Data.DataColumn
                header.DataType = System.Type.GetType("System.String")
                header.ColumnName = "HEADER"
                rtnTable.Columns.Add(header)

            ' Three descriptive columns come first, followed by the count columns FOREVER, TEN,
            ' SEVEN, FIVE, OTHER and TOTAL.
            Case "Att7"
                Dim Col As System.Data.DataColumn = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "FILETYPE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "EVENTYPE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "VER"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "FOREVER"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "TEN"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "SEVEN"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "FIVE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "OTHER"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "TOTAL"
                rtnTable.Columns.Add(Col)
            Case "Att8"
                Dim Col As System.Data.DataColumn = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "PLAN_TYPE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "PLAN_DATE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "RANGE"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "E_CNT"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "P_CNT"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "PLAN_NO"
                rtnTable.Columns.Add(Col)

                Col = New System.Data.DataColumn
                Col.DataType = System.Type.GetType("System.String")
                Col.ColumnName = "REMARK"
                rtnTable.Columns.Add(Col)

        End Select

        Return rtnTable

    End Function

    ''' <summary>
    ''' Adds argAdd to the counter for label argType in the year bucket derived from argYear.
    ''' Classes "2" and "3" write to u_CalcInfo, "2F" and "3F" write to u_CalcInfoF, and any other
    ''' argTypeCls changes nothing. u_arrType2 collects the labels used with "2" or "2F", and
    ''' u_arrType3 those used with "3" or "3F".
    ''' </summary>
    Private Sub SetCalcValue(argYear As String, argType As String, argTypeCls As String, argAdd As Integer)
        ' The bucket window runs from the current year minus 1911 to eleven years after that. Both
        ' ends are padded to three digits so they compare as strings; if the difference is 120,
        ' the window is "120" to "131".
        Dim iDefFrom As String = (Date.Now.Year - 1911).ToString("000")
        Dim iDefTo As String = (Date.Now.Year - 1911 + 11).ToString("000")

        Dim sBackupYear As String = ""
        ' The literal "其他" skips the window and becomes its own bucket.
        If argYear = "其他" Then '卷影套檔 mantis:5832
            sBackupYear = argYear
        Else
            ' argYear is compared as a string, so the result follows numeric order only when it
            ' has the same three-digit, zero-padded form. With the window "120" to "131", "118"
            ' becomes "119前", "135" becomes "132後", and "125" stays as it is.
            If argYear.CompareTo(iDefFrom) < 0 Then
                sBackupYear = (Int32.Parse(iDefFrom) - 1).ToString("000") & "前"
            ElseIf argYear.CompareTo(iDefTo) > 0 Then
                sBackupYear = (Int32.Parse(iDefTo) + 1).ToString("000") & "後"
            Else
                sBackupYear = argYear
            End If
        End If

        ' Every branch looks up the year bucket and casts it to ListDictionary. u_CalcInfo or
        ' u_CalcInfoF must therefore already hold a ListDictionary for every bucket that can
        ' arise, including the 前, 後 and 其他 ones; otherwise the cast yields Nothing and the member
        ' access after it throws.
        If argTypeCls = "2" Then
            ' The label list is shared by both stores, so a label can be listed yet still be
            ' absent from this year's dictionary. In that case a new entry is added. A present
            ' entry is parsed back to Int32 and increased, e.g. a stored 3 with argAdd 2 becomes
            ' 5.
            If u_arrType2.Contains(argType) = True Then
                If CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType) IsNot Nothing Then
                    ' The addition is checked Integer arithmetic, so a total beyond Int32.MaxValue
                    ' raises OverflowException.
                    CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType) = Int32.Parse(CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType).ToString) + argAdd
                Else
                    CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                End If
            Else
                ' A label not yet listed is added to this bucket and recorded once in u_arrType2.
                ' As long as entries reach the stores only through this method, an unlisted label
                ' cannot already be a key here, so ListDictionary.Add meets no duplicate.
                CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                u_arrType2.Add(argType)
            End If
        ElseIf argTypeCls = "2F" Then
            If u_arrType2.Contains(argType) = True Then
                If CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType) IsNot Nothing Then
                    CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType) = Int32.Parse(CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType).ToString) + argAdd
                Else
                    CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                End If
            Else
                CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                u_arrType2.Add(argType)
            End If
        ElseIf argTypeCls = "3" Then
            If u_arrType3.Contains(argType) = True Then
                If CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType) IsNot Nothing Then
                    CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType) = Int32.Parse(CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary)(argType).ToString) + argAdd
                Else
                    CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                End If
            Else
                CType(u_CalcInfo(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                u_arrType3.Add(argType)
            End If
        ElseIf argTypeCls = "3F" Then
            If u_arrType3.Contains(argType) = True Then
                If CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType) IsNot Nothing Then
                    CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType) = Int32.Parse(CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary)(argType).ToString) + argAdd
                Else
                    CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                End If
            Else
                CType(u_CalcInfoF(sBackupYear), Collections.Specialized.ListDictionary).Add(argType, argAdd)
                u_arrType3.Add(argType)
            End If

        End If
    End Sub

    ''' <summary>
    ''' FitToTable calls this once per report, after all counts are accumulated, so the
    ''' three-argument overload receives complete totals; Nothing fills its last parameter.
    ''' </summary>
    Private Sub SetDataTable(Type As String, dt As DataTable)
        SetDataTable(Type, dt, Nothing)
    End Sub

#End Region

End Class
