''' <summary>
''' 貼式物件集合的集合類別
''' </summary>
''' <remarks></remarks>
Public Class 貼式物件集合
    Inherits System.Collections.CollectionBase


    ''' <summary>
    ''' 取得該座標的貼式物件
    ''' </summary>
    ''' <param name="x">對應於PictureBox上滑鼠的左上角的x座標</param>
    ''' <param name="y">對應於PictureBox上滑鼠的左上角的y座標</param>
    ''' <param name="ratio">圖片原本大小和顯示大小的系數</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function 取得貼式物件(ByVal x As Integer, ByVal y As Integer, ByVal ratio As Single) As 貼式物件
        ' Hit test: the mouse coordinates are divided by ratio and rounded up to image pixels,
        ' then each object's box is checked in list order. The first hit is returned, or Nothing
        ' if none matches.
        Dim tmp As 貼式物件 = Nothing
        For i As Integer = 0 To List.Count - 1
            With CType(List.Item(i), 貼式物件)
                Dim o1, r1, o2, r2 As Integer
                o1 = .X
                r1 = .Y
                ' Every object uses the same box size, taken from imageUtil.imgWidth and imgHeight
                ' rather than from the object itself.
                o2 = .Y + imageUtil.imgHeight
                r2 = .X + imageUtil.imgWidth
                Dim p, q As Integer
                ' For example, x=101 with ratio 0.5 gives p=202, and with ratio 2 gives 50.5,
                ' rounded up to 51. A ratio of 0 makes the quotient infinite or NaN, and the
                ' Integer assignment throws OverflowException.
                p = Math.Ceiling(x / ratio)
                q = Math.Ceiling(y / ratio)
                ' X bounds are inclusive at both edges but Y bounds are exclusive, so a point
                ' exactly on an object's top or bottom edge misses it. With X=200 and imgWidth 40,
                ' any p from 200 to 240 matches.
                If p >= o1 AndAlso p <= r2 AndAlso q > r1 AndAlso q < o2 Then
                    tmp = CType(List.Item(i), 貼式物件)
                    Exit For
                End If
            End With
        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Casts the stored object back to 貼式物件; an out-of-range index throws from the underlying list.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As 貼式物件
        Get
            Return CType(Me.List(index), 貼式物件)
        End Get
        Set(ByVal value As 貼式物件)
            Me.List(index) = value
        End Set
    End Property


    Public Function Add(ByVal value As 貼式物件) As Integer
        Return (Me.List.Add(value))
    End Function


    Public Function IndexOf(ByVal value As 貼式物件) As Integer
        Return (Me.List.IndexOf(value))
    End Function


    Public Sub Insert(ByVal index As Integer, ByVal value As 貼式物件)
        Me.List.Insert(index, value)
    End Sub


    Public Sub Remove(ByVal value As 貼式物件)
        Me.List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As 貼式物件) As Boolean
        Return (Me.List.Contains(value))
    End Function

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
        ' Unlike the other typed collections, this one accepts subclasses of 貼式物件 as well as the
        ' type itself; a Nothing value makes GetType throw NullReferenceException.
        If (Not value.GetType Is GetType(貼式物件)) AndAlso (value.GetType.IsSubclassOf(GetType(貼式物件)) = False) Then Throw New ArgumentException("value must be of type 貼式物件.", "value")
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
        If (Not value.GetType Is GetType(貼式物件)) AndAlso (value.GetType.IsSubclassOf(GetType(貼式物件)) = False) Then Throw New ArgumentException("value must be of type 貼式物件.", "value")
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
        If (Not newValue.GetType Is GetType(貼式物件)) AndAlso (newValue.GetType.IsSubclassOf(GetType(貼式物件)) = False) Then Throw New ArgumentException("newValue must be of type 貼式物件.", "newValue")
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As [Object])
        If (Not value.GetType Is GetType(貼式物件)) AndAlso (value.GetType.IsSubclassOf(GetType(貼式物件)) = False) Then Throw New ArgumentException("value must be of type 貼式物件.")
    End Sub

End Class
