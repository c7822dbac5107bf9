Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc

''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   資料庫存取實作層-DBAccess基礎類別
''' </summary>
''' -------------------------------------------------------------------------------------------------


Public MustInherit Class BaseDBAccess
    ''' <summary>
    ''' 連接字串
    ''' </summary>
    Public dsn As String

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫查詢介面
    ''' </summary>
    ''' <param name="SqlString">   資料庫查詢指令. </param>
    ''' <param name="parameters">   依序代入查詢指令參數(?)的值. </param>
    ''' <returns>   查詢結果 DataTable. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Function [select](ByVal SqlString As String, ByVal ParamArray parameters As Object()) As DataTable

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫更新及新增刪除指令
    ''' </summary>
    ''' <param name="SQLString">   資料庫更新及新增刪除指令. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Function InsertDeleteUpdate(ByVal SQLString As String) As Boolean

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫多筆更新及新增刪除指令
    ''' </summary>
    ''' <param name="SQLStrings">   資料庫更新及新增刪除指令列表. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Function multiInsert(ByVal SQLStrings As String()) As Boolean
    
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Constructor. 
    ''' </summary>
    ''' <param name="ConnectionString">   連接字串. </param>
    ''' -------------------------------------------------------------------------------------------------
    Public Sub New(ByVal ConnectionString As String)
        ' The connection string is stored before the derived constructor body runs, so each
        ' subclass can build its provider connection from dsn right after MyBase.New returns.
        dsn = ConnectionString
    End Sub
End Class
''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   資料庫存取實作層-SQLServer
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class SQLDBAccess
    Inherits BaseDBAccess
    ''' <summary>
    ''' One connection object per instance, shared by select, InsertDeleteUpdate and multiInsert;
    ''' none of them creates its own.
    ''' </summary>
    Public myConnection As SqlConnection

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString)
        myConnection = New SqlConnection(dsn)
    End Sub

    Public Overrides Function [select](ByVal SqlString As String, ByVal ParamArray parameters As Object()) As DataTable
        '開始查詢
        Dim myCommand As New SqlDataAdapter(SqlString, myConnection)
        For Each value As Object In parameters
            myCommand.SelectCommand.Parameters.AddWithValue("@p" & myCommand.SelectCommand.Parameters.Count, value)
        Next
        '建立DataSet
        Dim myDataSet As New DataSet
        ' Failures do not throw. Any exception becomes a one-row table named ErrorTable with a
        ' single Message column holding ex.ToString, so callers must check TableName to tell an
        ' error from a real result.
        Try
            myCommand.Fill(myDataSet, "datas")
            Return myDataSet.Tables("datas")
        Catch ex As Exception
            Dim dt As New DataTable
            dt.TableName = "ErrorTable"
            dt.Columns.Add("Message", GetType(String))
            dt.Rows.Add(ex.ToString)
            Return dt
        End Try
    End Function

    ''' <summary>
    ''' Runs one statement inside its own transaction. Success returns True. On failure it rolls
    ''' back and throws a new Exception whose message is the original ex.ToString, so the original
    ''' exception type is not kept, and False is never returned. Open sits before the Try, so an
    ''' Open failure propagates directly without reaching the Finally block.
    ''' </summary>
    Public Overrides Function InsertDeleteUpdate(ByVal SQLString As String) As Boolean
        Dim com As New SqlCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As SqlTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            com.CommandText = SQLString
            com.ExecuteNonQuery()
            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            ' Runs on both the commit path and the rollback path; the connection is both closed
            ' and disposed here.
            myConnection.Close()
            myConnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Every statement runs on the same command and transaction, in array order. The first failing
    ''' statement rolls back all earlier ones and is rethrown wrapped, as in InsertDeleteUpdate. An
    ''' empty array commits an empty transaction and returns True.
    ''' </summary>
    Public Overrides Function multiInsert(ByVal SQLStrings As String()) As Boolean
        Dim com As New SqlCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As SqlTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            For Each SQLString As String In SQLStrings
                com.CommandText = SQLString
                com.ExecuteNonQuery()
            Next

            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            myConnection.Close()
        End Try
    End Function
End Class
''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   資料庫存取實作層-OLEDB
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class OLEDBAccess
    Inherits BaseDBAccess
    ''' <summary>
    ''' OLEDBAccess 實作類別建構子
    ''' </summary>
    ''' <param name="ConnectionString">傳入值 MySQLConn(資料庫連接字串)</param>
    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString)
        ' The myConnection field is declared below this constructor; declaration order does not
        ' matter, and it is set here from dsn.
        myConnection = New OleDbConnection(dsn)
    End Sub
    Public myConnection As OleDbConnection
    ''' <summary>
    ''' 回傳Select結果表格
    ''' </summary>
    ''' <returns>Result Table</returns>
    ''' <remarks>Datatable</remarks>
    Public Overrides Function [select](ByVal SqlString As String, ByVal ParamArray parameters As Object()) As DataTable
        '開始查詢
        Dim myCommand As New OleDbDataAdapter(SqlString, myConnection)
        ' OLE DB parameters are bound by position, not by name, so the "@pN" names have no effect.
        ' The values fill "?" markers in the order they are passed.
        For Each value As Object In parameters
            myCommand.SelectCommand.Parameters.AddWithValue("@p" & myCommand.SelectCommand.Parameters.Count, value)
        Next
        '建立DataSet
        Dim myDataSet As New DataSet
        ' Only OleDbException is caught here; any other exception from Fill propagates to the
        ' caller.
        Try
            myCommand.Fill(myDataSet, "datas")
            Return myDataSet.Tables("datas")
        Catch ex As OleDbException
            ' One row per provider error in ex.Errors. The provider's SQLState is stored in the
            ' column named SQL. This table's TableName is not set.
            Dim errtb As New DataTable
            errtb.Columns.Add("Message", GetType(String))
            errtb.Columns.Add("Native", GetType(Integer))
            errtb.Columns.Add("Source", GetType(String))
            errtb.Columns.Add("SQL", GetType(String))
            For counter As Integer = 0 To ex.Errors.Count - 1
                errtb.Rows.Add(ex.Errors(counter).Message, ex.Errors(counter).NativeError, ex.Errors(counter).Source, ex.Errors(counter).SQLState)
            Next
            Return errtb
        End Try
    End Function

    ''' <summary>
    ''' Same transaction flow as the SqlClient version. Finally only closes the connection, so the
    ''' same connection object is reopened on the next call.
    ''' </summary>
    Public Overrides Function InsertDeleteUpdate(ByVal SQLString As String) As Boolean
        Dim com As New OleDbCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As OleDbTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            com.CommandText = SQLString
            com.ExecuteNonQuery()
            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            myConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' All statements share one OleDb transaction. The first failure rolls back the whole batch and
    ''' rethrows it wrapped. An empty array returns True.
    ''' </summary>
    Public Overrides Function multiInsert(ByVal SQLStrings As String()) As Boolean
        Dim com As New OleDbCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As OleDbTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            For Each SQLString As String In SQLStrings
                com.CommandText = SQLString
                com.ExecuteNonQuery()
            Next

            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            myConnection.Close()
        End Try
    End Function
End Class
''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   資料庫存取實作層-ODBC
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class ODBCDBAccess
    Inherits BaseDBAccess
    ''' <summary>
    '''  ODBCDBAccess 實作類別建構子
    ''' </summary>
    ''' <param name="ConnectionString">傳入值 MySQLConn(資料庫連接字串)</param>
    Public Sub New(ByVal ConnectionString As String)
        MyBase.New(ConnectionString)
        myConnection = New OdbcConnection(dsn)
    End Sub
    Public myConnection As OdbcConnection

    ''' <summary>
    ''' 回傳Select結果表格
    ''' </summary>
    ''' <returns>Result Table</returns>
    ''' <remarks>Datatable</remarks>
    Public Overrides Function [select](ByVal SqlString As String, ByVal ParamArray parameters As Object()) As DataTable
        '開始查詢
        Dim myCommand As New OdbcDataAdapter(SqlString, myConnection)
        For Each value As Object In parameters
            ' ODBC also binds parameters by position to "?" markers, so the generated names are
            ' not matched against the SQL text.
            myCommand.SelectCommand.Parameters.AddWithValue("@p" & myCommand.SelectCommand.Parameters.Count, value)
        Next
        '建立DataSet
        Dim myDataSet As New DataSet
        Try
            myCommand.Fill(myDataSet, "datas")
            Return myDataSet.Tables("datas")
        Catch ex As OdbcException
            Dim errtb As New DataTable
            errtb.Columns.Add("Message", GetType(String))
            errtb.Columns.Add("Native", GetType(Integer))
            errtb.Columns.Add("Source", GetType(String))
            errtb.Columns.Add("SQL", GetType(String))
            For counter As Integer = 0 To ex.Errors.Count - 1
                errtb.Rows.Add(ex.Errors(counter).Message, ex.Errors(counter).NativeError, ex.Errors(counter).Source, ex.Errors(counter).SQLState)
            Next
            Return errtb
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the OLEDBAccess version: one statement, one transaction, rollback and wrapped
    ''' rethrow on failure, and the connection closed afterwards.
    ''' </summary>
    Public Overrides Function InsertDeleteUpdate(ByVal SQLString As String) As Boolean
        Dim com As New OdbcCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As OdbcTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            com.CommandText = SQLString
            com.ExecuteNonQuery()
            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            myConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the OLEDBAccess batch: all statements share one ODBC transaction, the first failure
    ''' undoes the batch, and an empty array returns True.
    ''' </summary>
    Public Overrides Function multiInsert(ByVal SQLStrings As String()) As Boolean
        Dim com As New OdbcCommand
        myConnection.Open()
        com.Connection = myConnection
        Dim mytran As OdbcTransaction
        mytran = myConnection.BeginTransaction()
        com.Transaction = mytran
        Try
            For Each SQLString As String In SQLStrings
                com.CommandText = SQLString
                com.ExecuteNonQuery()
            Next

            mytran.Commit()
            Return True
        Catch ex As Exception
            mytran.Rollback()
            Throw New Exception(ex.ToString)
        Finally
            myConnection.Close()
        End Try
    End Function
End Class
