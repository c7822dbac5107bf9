''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   資料庫作業共用存取層
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class CommonDB

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   建立資料庫存取物件
    ''' </summary>
    ''' <exception cref="Exception">   Thrown when an exception error condition occurs. </exception>
    ''' <returns>   baseDBAccess(DBAccess基礎類別). </returns>
    ''' -------------------------------------------------------------------------------------------------
    Friend Shared Function IniDBAccess() As BaseDBAccess
        Select Case configuration.連結方式
            Case configuration.ConnectionType.OleDB
                Return New OLEDBAccess(configuration.連結字串)
            Case configuration.ConnectionType.SQLClient
                Return New SQLDBAccess(configuration.連結字串)
            Case configuration.ConnectionType.ODBC
                Return New ODBCDBAccess(configuration.連結字串)
            Case Else
                Throw New Exception("未定義的連結方式")
        End Select
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行物件資料庫選項
    ''' </summary>
    ''' <param name="DataMember">  資料庫查詢的欄位. </param>
    ''' <param name="condition">   資料搜尋條件. </param>
    ''' <param name="TableName">   資料庫表格名稱. </param>
    ''' <returns>   查詢結果 DataTable. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function [Select](ByVal DataMember As String, ByVal condition As String, ByVal TableName As String) As DataTable
        Dim SelectString As String = "select " & DataMember
        SelectString &= " from " & TableName
        If condition.Trim().Length > 0 Then
            SelectString &= " where " & condition
        End If
        Return ExecuteSelectQuery(SelectString)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行資料庫單一查詢
    ''' </summary>
    ''' <param name="SQLString">   資料庫查詢指令. </param>
    ''' <param name="parameters">   依序代入查詢指令參數(?)的值. </param>
    ''' <returns>   查詢結果 DataTable. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ExecuteSelectQuery(ByVal SQLString As String, ByVal ParamArray parameters As Object()) As DataTable
        Dim myDBAccess As BaseDBAccess = IniDBAccess()
        Return myDBAccess.select(SQLString, parameters)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行資料庫單一更新及新增刪除指令
    ''' </summary>
    ''' <param name="SQLString">   資料庫更新及新增刪除指令. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ExecuteModifyQuery(ByVal SQLString As String) As Boolean
        Dim myDBAccess As BaseDBAccess = IniDBAccess()
        Return myDBAccess.InsertDeleteUpdate(SQLString)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行資料庫多筆更新及新增刪除指令
    ''' </summary>
    ''' <param name="SQLString">   資料庫更新及新增刪除指令列. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ExecuteModifyQueries(ByVal SQLString As String()) As Boolean
        Dim myDBAccess As BaseDBAccess = IniDBAccess()
        Return myDBAccess.multiInsert(SQLString)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行資料庫多筆更新及新增刪除指令
    ''' </summary>
    ''' <param name="SQLStringList">   資料庫更新及新增刪除指令列清單. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ExecuteModifyQueries(ByVal SQLStringList As ArrayList) As Boolean
        Dim TmpAryList As String() = New String((SQLStringList.Count - 1)) {}
        SQLStringList.CopyTo(TmpAryList)
        Return ExecuteModifyQueries(TmpAryList)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行物件資料庫選項
    ''' </summary>
    ''' <param name="DataMemberNameValue">  資料庫更新的欄位名稱與資料值. </param>
    ''' <param name="condition">   資料更新搜尋條件. </param>
    ''' <param name="TableName">   資料庫表格名稱. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ObjectUpdate(ByVal DataMemberNameValue As String, ByVal condition As String, ByVal TableName As String) As Boolean
        Dim UpdateString As String = "Update " & TableName & " SET " & DataMemberNameValue
        If condition.Trim().Length > 0 Then
            UpdateString &= " where " & condition
        End If
        Return ExecuteModifyQuery(UpdateString)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行物件資料庫刪除選項
    ''' </summary>
    ''' <param name="condition">   資料刪除搜尋條件. </param>
    ''' <param name="TableName">   資料庫表格名稱. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ObjectDelete(ByVal condition As String, ByVal TableName As String) As Boolean
        Dim delString As String = "Delete from " & TableName
        If condition.Trim().Length > 0 Then
            delString &= " where " & condition
        Else
            Return False
        End If
        Return ExecuteModifyQuery(delString)
    End Function

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行物件資料庫選項
    ''' </summary>
    ''' <param name="DataMemberNameValue">  資料庫新增的欄位名稱與資料值. </param>
    ''' <param name="TableName">   資料庫表格名稱. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function ObjectInsert(ByVal DataMemberNameValue As String, ByVal TableName As String) As Boolean
        Dim FieldNames As String = ""
        Dim FieldValues As String = ""
        ' Pairs split at commas outside quotes, and each pair at its first "=", so a quoted value
        ' may hold both.
        For Each strs As String In Text.RegularExpressions.Regex.Split(DataMemberNameValue, ",(?=(?:[^']*'[^']*')*[^']*$)")
            Dim tmparr As Array = strs.Split(New Char() {"="c}, 2)
            FieldNames &= tmparr.GetValue(0).ToString & ","
            FieldValues &= tmparr.GetValue(1).ToString & ","
        Next
        FieldNames = FieldNames.Substring(0, FieldNames.Length - 1)
        FieldValues = FieldValues.Substring(0, FieldValues.Length - 1)
        Dim InsertString As String = "Insert into " & TableName & " (" & FieldNames & ") values (" & FieldValues & ")"
        Return ExecuteModifyQuery(InsertString)
    End Function
End Class
