''' <summary>
''' Holds shared default connection settings: a provider choice defaulting to SQLClient, a
''' connection string assigned by the shared constructor, and the ConnectionType values.
''' </summary>
Public Class configuration

    Enum ConnectionType As Integer
        SQLClient = 0
        OracleClient = 1
        ODPNET9 = 2
        ODPNET10 = 3
        OleDB = 4
        ODBC = 5
    End Enum
    Public Shared 連結字串 As String = ""
    Public Shared 連結方式 As ConnectionType = ConnectionType.SQLClient
    Shared Sub New()
        '請自行設定連結方式及資料庫連結字串
        連結字串 = "data source=localhost;initial catalog=IFDWorkFlow_Sample;password=<password>;user id=sa"
    End Sub

End Class
