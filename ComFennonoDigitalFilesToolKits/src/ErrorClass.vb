' Collects error details for one operation. Every AddErrorMessage call marks the object as failed
' and keeps only the level of the latest call, while the list fields grow with each call. The
' first overload takes an already resolved name, type, code and text. The second takes an
' exception and copies its source, stack trace and target site into the single-value fields.
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class ErrorClass
    Public IsErr As Boolean = False
    Public ErrLevel As String = ""
    Public ErrName As New ArrayList
    Public ErrType As New ArrayList
    Public ErrCode As New ArrayList
    Public ErrMessage As New ArrayList
    Public Source As String = ""
    Public StackTrace As String = ""
    Public TargetSite As String = ""
    ''' <summary>
    ''' 此欄位是阻止遇到對的錯誤才出錯.
    ''' </summary>
    ''' <remarks></remarks>
    Public IsRedirect As Boolean = False


    Public Sub AddErrorMessage(ByVal argErrLevel As String, ByVal argErrName As EnumModule.ErrName, ByVal argErrType As String, ByVal argErrCode As String, ByVal argErrMessage As String, ByVal argSessionId As String)
        Me.IsErr = True
        Me.ErrLevel = argErrLevel
        ' IsRedirect is only re-evaluated while it is still False. Once a DataBase or System level
        ' call sets it, later Application level calls leave it True.
        If IsRedirect = False Then
            Select Case argErrLevel
                Case ErrorLevel.DB_ERR, ErrorLevel.SYS_ERR
                    Dim e As New Exception(argErrMessage)
                    IsRedirect = True
                Case Else
                    IsRedirect = False
            End Select
        End If
        ' The four lists are appended together, so index i in each refers to the same call of this
        ' overload.
        Me.ErrName.Add(argErrName)
        Me.ErrType.Add(argErrType)
        Me.ErrCode.Add(argErrCode)
        Me.ErrMessage.Add(argErrMessage)
    End Sub

    Public Sub AddErrorMessage(ByVal argException As Exception, ByVal argSessionId As String)
        IsErr = True
        IsRedirect = True
        ErrLevel = ErrorLevel.SYS_ERR
        ' Only ErrCode and ErrMessage get an entry here, so after this overload ErrName and
        ' ErrType are shorter by one.
        ErrCode.Add("")
        ErrMessage.Add(argException.Message)
        Source = argException.Source
        StackTrace = argException.StackTrace
        TargetSite = argException.TargetSite.ToString
    End Sub

End Class

''' <summary>
''' Levels are plain strings, matched by value in the Select Case of AddErrorMessage.
''' </summary>
Public Class ErrorLevel
    Public Const AP_ERR As String = "Application"
    Public Const DB_ERR As String = "DataBase"
    Public Const SYS_ERR As String = "System"
End Class
