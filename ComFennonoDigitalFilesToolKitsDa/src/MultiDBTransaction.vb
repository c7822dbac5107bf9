Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Collections

''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   多資料庫交易處理
''' </summary>
''' -------------------------------------------------------------------------------------------------


Public Class MultiDBTransaction
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   建立交易物件
    ''' </summary>
    ''' <param name="ConnectionString">   連線字串. </param>
    ''' <param name="DBType">   資料庫連結方式. </param>
    ''' <exception cref="Exception">   Thrown when an exception error condition occurs. </exception>
    ''' <returns>   結果 BaseDBTransaction(資料庫交易基礎類別). </returns>
    ''' -------------------------------------------------------------------------------------------------
    Friend Shared Function IniDBTransaction(ConnectionString As String, DBType As configuration.ConnectionType) As BaseDBTransaction
        ' Each transaction constructor opens a connection and begins a transaction. The returned
        ' object therefore already holds an open transaction that must end through Commit or
        ' Rollback.
        Dim myDBAccess As BaseDBTransaction
        Select Case DBType
            Case configuration.ConnectionType.OleDB
                myDBAccess = New OLEDB_Transaction(ConnectionString)
            Case configuration.ConnectionType.SQLClient
                myDBAccess = New SQLDBTransaction(ConnectionString)
            Case configuration.ConnectionType.ODBC
                myDBAccess = New ODBC_Transaction(ConnectionString)
            ' OracleClient, ODPNET9 and ODPNET10 have no case here, so they reach this branch and
            ' throw.
            Case Else
                Throw New Exception("未定義的連結方式")
        End Select
        Return myDBAccess
    End Function
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行多資料庫交易物件
    ''' </summary>
    ''' <param name="MDBS">   傳入多資料庫處理Setting arary. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Shared Function Execute(ByVal MDBS As MultiDBSetting()) As Boolean
        ' Phase one runs each setting's queries in its own open transaction and keeps every one of
        ' them pending. Phase two commits them in setting order. TransArray holds, in order, only
        ' the transactions whose queries all succeeded. An empty MDBS array skips both phases and
        ' returns True.
        Dim TransArray As New ArrayList
        For index As Integer = 0 To MDBS.Length - 1
            Dim myTrans As BaseDBTransaction
            Try
                ' Construction can fail at Open or BeginTransaction. The catch rolls back
                ' everything already in TransArray, newest first, then rethrows the original
                ' exception.
                myTrans = IniDBTransaction(MDBS(index).連結字串, MDBS(index).連結方式)
            Catch
                '建立失敗時，對前面所有的交易還原為原來狀態
                For i As Integer = TransArray.Count - 1 To 0 Step -1
                    CType(TransArray(i), BaseDBTransaction).Rollback()
                Next
                Throw
            End Try
            ' False means this transaction has already rolled back and closed itself, so it is not
            ' added and is not touched again. At this point TransArray.Count equals index. For
            ' example, a failure at index 2 rolls back entries 1 then 0, and Execute returns
            ' False.
            If myTrans.ExecuteQueries(MDBS(index).Queries) Then
                TransArray.Add(myTrans)
            Else
                '失敗時，對前面所有的交易還原為原來狀態
                For i As Integer = index - 1 To 0 Step -1
                    CType(TransArray(i), BaseDBTransaction).Rollback()
                Next
                Return False
            End If
        Next
        '完成時，所有交易確認
        Dim committed As Integer = 0
        Try
            For index As Integer = 0 To MDBS.Length - 1
                CType(TransArray(index), BaseDBTransaction).Commit()
                committed = index + 1
            Next
        Catch
            For i As Integer = TransArray.Count - 1 To committed Step -1
                Try
                    CType(TransArray(i), BaseDBTransaction).Rollback()
                Catch
                End Try
            Next
            Throw
        End Try
        '返回成功結果
        Return True
    End Function

End Class
''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   多資料庫處理抽象類別
''' </summary>
''' -------------------------------------------------------------------------------------------------


Public MustInherit Class BaseDBTransaction
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行多個資料庫語法更新，新增，刪除
    ''' </summary>
    ''' <param name="SQLStrings">   更新、新增、刪除語法. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Function ExecuteQueries(ByVal SQLStrings As String()) As Boolean

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易確認
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Sub Commit()

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易還原
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public MustOverride Sub Rollback()
End Class

''' -------------------------------------------------------------------------------------------------
''' <summary>
'''  SQL Server 資料庫交易物件
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class SQLDBTransaction
    Inherits BaseDBTransaction
    ''' <summary>
    ''' A connection, a transaction and a command belong to each object. They live from the
    ''' constructor until Commit, Rollback or a failed ExecuteQueries ends them, so each object
    ''' serves one transaction only.
    ''' </summary>
    Private myConnection As SqlConnection
    ''' <summary>
    ''' 其他特別的交易方式
    ''' </summary>
    ''' <remarks>可使用其他特別的set參數，若有需要特別處理的地方再呼叫</remarks>
    Private myTrans As SqlTransaction
    Private myCommand As SqlCommand

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor. 
    ''' </summary>
    ''' <param name="ConnectionString">   連線字串. </param>
    ''' -------------------------------------------------------------------------------------------------
    Public Sub New(ConnectionString As String)
        ' Open sits outside the Try, so an Open failure simply propagates. If BeginTransaction
        ' fails, the connection is closed before rethrowing, so a failed constructor leaves no
        ' open connection.
        myConnection = New SqlConnection(ConnectionString)
        myCommand = New SqlCommand
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myTrans = myConnection.BeginTransaction()
        Catch
            myConnection.Close()
            Throw
        End Try
        ' The command is enlisted in the transaction. Every later ExecuteNonQuery runs inside it.
        myCommand.Transaction = myTrans
    End Sub
    ' SqlClient 
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行多個資料庫語法更新，新增，刪除
    ''' </summary>
    ''' <param name="SQLStrings">   更新、新增、刪除語法. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Function ExecuteQueries(ByVal SQLStrings() As String) As Boolean
        ' Statements run in array order on the one enlisted command. On the first failure this
        ' method rolls back and closes by itself and returns False instead of throwing, and the
        ' exception detail is discarded. An empty array returns True without any effect.
        Try
            For Each str In SQLStrings
                myCommand.CommandText = str
                myCommand.ExecuteNonQuery()
            Next
            Return True
        Catch
            myTrans.Rollback()
            myConnection.Close()
            Return False
        End Try
    End Function
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易確認
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Commit()
        ' The connection is closed right after committing, so the object cannot run further
        ' queries.
        myTrans.Commit()
        myConnection.Close()
    End Sub

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易還原
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Rollback()
        ' Ends the transaction and closes the connection. Execute calls this only on objects whose
        ' ExecuteQueries returned True.
        myTrans.Rollback()
        myConnection.Close()
    End Sub

End Class

''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   OLEDB 資料庫交易物件
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class OLEDB_Transaction
    Inherits BaseDBTransaction
    ''' <summary>
    ''' Same per-object connection, transaction and command lifetime as SQLDBTransaction, but
    ''' through OLE DB.
    ''' </summary>
    Private myConnection As OleDbConnection
    ''' <summary>
    ''' 其他特別的交易方式
    ''' </summary>
    ''' <remarks>可使用其他特別的set參數，若有需要特別處理的地方再呼叫</remarks>
    Private myTrans As OleDbTransaction
    Private myCommand As OleDbCommand
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor. 
    ''' </summary>
    ''' <param name="ConnectionString">   連線字串. </param>
    ''' -------------------------------------------------------------------------------------------------
    Public Sub New(ConnectionString As String)
        myConnection = New OleDbConnection(ConnectionString)
        myCommand = New OleDbCommand
        ' As in SQLDBTransaction, an Open failure propagates, while a BeginTransaction failure
        ' closes the connection before rethrowing.
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myTrans = myConnection.BeginTransaction()
        Catch
            myConnection.Close()
            Throw
        End Try
        myCommand.Transaction = myTrans
    End Sub
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行多個資料庫語法更新，新增，刪除
    ''' </summary>
    ''' <param name="SQLStrings">   更新、新增、刪除語法. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Function ExecuteQueries(ByVal SQLStrings() As String) As Boolean
        ' The first failing statement triggers a self-rollback, a close and a False result. The
        ' caller then treats this object as already finished.
        Try
            For Each str In SQLStrings
                myCommand.CommandText = str
                myCommand.ExecuteNonQuery()
            Next
            Return True
        Catch
            myTrans.Rollback()
            myConnection.Close()
            Return False
        End Try
    End Function
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易確認
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Commit()
        ' Commits, then closes the connection. The object is single-use afterwards.
        myTrans.Commit()
        myConnection.Close()
    End Sub

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易還原
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Rollback()
        ' Rolls back and closes the connection.
        myTrans.Rollback()
        myConnection.Close()
    End Sub
End Class

''' -------------------------------------------------------------------------------------------------
''' <summary>
'''   ODBC 資料庫交易物件
''' </summary>
''' -------------------------------------------------------------------------------------------------
Public Class ODBC_Transaction
    Inherits BaseDBTransaction
    ''' <summary>
    ''' Same per-object lifetime as the other transaction classes, through ODBC.
    ''' </summary>
    Private myConnection As OdbcConnection
    ''' <summary>
    ''' 其他特別的交易方式
    ''' </summary>
    ''' <remarks>可使用其他特別的set參數，若有需要特別處理的地方再呼叫</remarks>
    Private myTrans As OdbcTransaction
    Private myCommand As OdbcCommand
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor. 
    ''' </summary>
    ''' <param name="ConnectionString">   連線字串. </param>
    ''' -------------------------------------------------------------------------------------------------
    Public Sub New(ConnectionString As String)
        myConnection = New OdbcConnection(ConnectionString)
        myCommand = New OdbcCommand
        ' An Open failure propagates. A BeginTransaction failure closes the connection before
        ' rethrowing.
        myConnection.Open()
        Try
            myCommand.Connection = myConnection
            myTrans = myConnection.BeginTransaction()
        Catch
            myConnection.Close()
            Throw
        End Try
        myCommand.Transaction = myTrans
    End Sub
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   執行多個資料庫語法更新，新增，刪除
    ''' </summary>
    ''' <param name="SQLStrings">   更新、新增、刪除語法. </param>
    ''' <returns>   是否成功. </returns>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Function ExecuteQueries(ByVal SQLStrings() As String) As Boolean
        ' Same contract as the other ExecuteQueries overrides: True after all statements run, or a
        ' self-rollback, a close and False on the first failure.
        Try
            For Each str In SQLStrings
                myCommand.CommandText = str
                myCommand.ExecuteNonQuery()
            Next
            Return True
        Catch
            myTrans.Rollback()
            myConnection.Close()
            Return False
        End Try
    End Function
    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易確認
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Commit()
        ' Commits and closes. Rollback below likewise closes after undoing the work.
        myTrans.Commit()
        myConnection.Close()
    End Sub

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   資料庫交易還原
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Public Overrides Sub Rollback()
        myTrans.Rollback()
        myConnection.Close()
    End Sub
End Class

''' <summary>
''' An ArrayList of command strings, built up with AddCommand and handed as a whole to
''' CommonDB.ExecuteModifyQueries.
''' </summary>
Public Class DBAction
    Inherits ArrayList

    ''' <summary>
    ''' 新增一個執行指令
    ''' </summary>
    ''' <returns>指定指令的指標值</returns>
    Public Function AddCommand(Command As String) As Integer
        ' Returns the zero-based position of the added command, for example 0 for the first one.
        Add(Command)
        Return Count() - 1
    End Function

    ''' <summary>
    ''' 新增一個執行指令陣列
    ''' </summary>
    ''' <returns>新增完後的最後一個指令之指標值</returns>
    Public Function AddCommand(CommandList As String()) As Integer
        ' Returns the index of the last entry in the whole list, not in CommandList. If both the
        ' list and CommandList are empty, it returns -1.
        Dim cm As String
        For Each cm In CommandList
            Add(cm)
        Next
        Return Count() - 1
    End Function

    ''' <summary>
    ''' 將執行指令串列轉成執行指令陣列
    ''' </summary>
    ''' <returns>執行指令陣列</returns>
    Public Function ToStringArray() As String()
        ' When Count is 0, the array bound is -1, which gives an empty array. CopyTo throws if any
        ' non-string entry was added through the inherited Add.
        Dim str(Count() - 1) As String
        CopyTo(str)
        Return str
    End Function

    ''' <summary>
    ''' 執行此串列中所有指令
    ''' </summary>
    Public Function Execute() As Boolean
        ' Passes this whole list to CommonDB.ExecuteModifyQueries and returns its result
        ' unchanged.
        Return CommonDB.ExecuteModifyQueries(Me)
    End Function
End Class
