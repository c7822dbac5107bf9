''' <summary>
''' 用於DatabaseAccess 提供
''' </summary>
Public Structure MultiDBSetting
    Public 連結方式 As configuration.ConnectionType
    Public 連結字串 As String
    ''' <summary>
    ''' Nothing until assigned; copies of this structure share one array.
    ''' </summary>
    Public Queries() As String
End Structure
