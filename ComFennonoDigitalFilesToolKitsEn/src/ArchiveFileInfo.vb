''' <summary>
''' Plain record of seven public String fields, each Nothing until assigned, with no behavior.
''' </summary>
Public Class ArchiveFileInfo
    Public 年度號 As String
    Public 分類號 As String
    Public 案次號 As String
    Public 卷次號 As String
    Public 目次號 As String
    Public 檔案路徑 As String
    Public 電子檔案名稱 As String

End Class
