' Holds one error's code, type and message text, all looked up from ErrMsgGenClass by an ErrName
' value. SetErrName replaces all three together, and the read-only properties expose them.
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class ErrMsgClass
    Private m_strErrCode As String
    Private m_strErrType As String
    Private m_strErrMsg As String
    ''' <summary>
    ''' Until SetErrName is called, all three properties return empty strings.
    ''' </summary>
    Public Sub New()
        m_strErrCode = ""
        m_strErrType = ""
        m_strErrMsg = ""
    End Sub
    ''' <summary>
    ''' 清空屬性值，再重新給訊息代碼註冊錯誤訊息類別與訊息內容
    ''' </summary>
    Public Sub SetErrName(ByVal errCode As EnumModule.ErrName)
        m_strErrCode = ErrMsgGenClass.GetErrCode(errCode)
        m_strErrType = ErrMsgGenClass.GetErrType(errCode)
        m_strErrMsg = ErrMsgGenClass.GetErrMsg(errCode)
    End Sub

    Private Function GetMsgsValue() As String
        Return ErrMsgGenClass.GetMsgsValue()
    End Function

    Public ReadOnly Property ErrCode() As String
        Get
            Return m_strErrCode
        End Get
    End Property
    Public ReadOnly Property ErrType() As String
        Get
            Return m_strErrType
        End Get
    End Property
    Public ReadOnly Property ErrMsg() As String
        Get
            Return m_strErrMsg
        End Get
    End Property

End Class
