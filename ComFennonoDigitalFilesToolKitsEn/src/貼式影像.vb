Imports System.IO

''' <summary>
''' 貼式影像，用以模擬講影像貼在文件的某一頁上
''' </summary>
''' <remarks></remarks>
Public Class 貼式影像
    Inherits 貼式物件

    Private _imagefile As String
    Private _msp As BaseStreamProvider

    ''' <summary>
    ''' 初始化一個貼式物件
    ''' </summary>
    ''' <param name="x">貼式的X座標</param>
    ''' <param name="y">貼式的Y座標</param>
    ''' <param name="ImageFile__1">貼式影像檔案，可以是檔案系統路徑格式，亦可以是ZIP路徑格式</param>
    ''' <param name="msp">MyStreamProvider</param>
    ''' <param name="Tooltip">標註訊息</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal ImageFile__1 As String, ByVal msp As BaseStreamProvider, ByVal Tooltip As String)
        MyBase.New(x, y, Tooltip)
        _msp = msp
        imageFile = ImageFile__1
    End Sub

    ''' <summary>
    ''' 取得貼紙影像
    ''' </summary>
    ''' <returns>Stream</returns>
    ''' <remarks></remarks>
    Public Function getStream() As Stream
        Return _msp.getStream(imageFile)
    End Function

    ''' <summary>
    ''' 貼式影像檔案，可以是檔案系統路徑格式，亦可以是ZIP路徑格式
    ''' </summary>
    ''' <remarks></remarks>
    Public imageFile As String

End Class
