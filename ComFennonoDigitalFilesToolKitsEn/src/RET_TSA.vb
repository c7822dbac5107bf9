''' <summary>
''' Result holder with no behavior: m_bSuccess starts True and every string field starts empty, so a
''' filler sets only the values that apply.
''' </summary>
Public Class RET_TSA
    Public m_bSuccess As Boolean = True
    Public m_strErrMsg As String = ""
    Public m_strTSA As String = ""
    Public m_strHashAlgorithm As String = ""
    Public m_strHashedMessage As String = ""
    Public m_strVersion As String = ""
    Public m_strSerialNumber As String = ""
    Public m_strGenTime As String = ""
    Public m_strAccuracy As String = ""
End Class
