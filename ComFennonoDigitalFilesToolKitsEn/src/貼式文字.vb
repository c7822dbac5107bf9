''' <summary>
''' 貼式文字，用以模擬字串貼在文件的某一頁上
''' </summary>
''' <remarks></remarks>
Public Class 貼式文字
    Inherits 貼式物件

    ''' <summary>
    ''' 貼式文字字串內容
    ''' </summary>
    ''' <remarks></remarks>
    Public 文字 As String

    ''' <summary>
    ''' 初始化一個貼式物件
    ''' </summary>
    ''' <param name="x">貼式的X座標</param>
    ''' <param name="y">貼式的Y座標</param>
    ''' <param name="text">貼式的文字</param>
    ''' <param name="Tooltip">標註訊息</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal text As String, ByVal Tooltip As String)
        MyBase.New(x, y, Tooltip)
        文字 = text
    End Sub
End Class
