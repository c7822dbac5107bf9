''' <summary>
''' 以座標註記物件的抽象類別，其派生類別為「貼式影像」、「貼式文字」。此類別專用於「貼式物件集合」。
''' </summary>
''' <remarks></remarks>
Public Class 貼式物件
    ''' <summary>
    ''' 貼式物件X座標
    ''' </summary>
    ''' <remarks></remarks>
    Public X As Integer
    ''' <summary>
    ''' 貼式物件Y座標
    ''' </summary>
    ''' <remarks></remarks>
    Public Y As Integer
    ''' <summary>
    ''' 貼式物件標註訊息
    ''' </summary>
    ''' <remarks></remarks>
    Public tooltip As String


    ''' <summary>
    ''' 初始化一個貼式物件複本
    ''' </summary>
    ''' <param name="x__1">貼式物件X座標</param>
    ''' <param name="y__2">貼式物件Y座標</param>
    ''' <param name="Tooltip__3">貼式物件標註訊息</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal x__1 As Integer, ByVal y__2 As Integer, ByVal Tooltip__3 As String)
        X = x__1
        Y = y__2
        tooltip = Tooltip__3
    End Sub
End Class
