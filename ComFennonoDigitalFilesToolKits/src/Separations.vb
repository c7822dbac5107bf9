' Reads an XML document file into plain objects. DocumentInstance loads the file and wraps its
' top-level elements in c單位, c機關, c發文機關 and c敬陳. Each 段落 element becomes a c段落, whose nested 條列
' elements form a recursive c條列 tree. 年月日 and 主旨 must exist, or the constructor throws. Paragraphs
' whose 段名 contains 說明 or 擬辦 are parsed a second time into separate objects, distinct from those
' in the 段落 list.
Imports System.Xml
Imports System.Collections.Generic
Imports System.Linq


Public Class c段落
    Public Sub New()
        '無參數空白建構式
    End Sub
    Public Sub New(node As XmlNode)
        If node.Attributes.GetNamedItem("段名") Is Nothing Then
            _段名 = ""
        Else
            _段名 = node.Attributes("段名").Value.Trim
        End If
        _文字s = New List(Of String)
        ' 文字 keeps only the first 文字 child's plain InnerText, while 文字s keeps every 文字 child's
        ' InnerXml with markup intact.
        If node.SelectSingleNode("文字") IsNot Nothing Then
            _文字 = node.SelectSingleNode("文字").InnerText
        End If
        If node.SelectSingleNode("文字") IsNot Nothing Then
            For Each item As XmlNode In node.SelectNodes("文字")
                _文字s.Add(item.InnerXml)
            Next

        End If


        ' With no 條列 children, set條列 yields a zero-length array rather than Nothing.
        If node.SelectNodes("條列") IsNot Nothing Then
            條列 = c條列.set條列(node, 0)

        End If


    End Sub

    Public 條列() As c條列

    Public Property 段名 As String


    Public Property 文字 As String

    Public Property 文字s As List(Of String)

End Class

Public Class c條列
    ''' <summary>
    ''' Builds one entry per direct 條列 child, each at _level + 1; from c段落 (level 0) the top items
    ''' get level 1 and their children level 2.
    ''' </summary>
    Public Shared Function set條列(node As XmlNode, _level As Integer) As c條列()
        Dim result(node.SelectNodes("條列").Count - 1) As c條列
        Dim i = 0
        For Each item As XmlNode In node.SelectNodes("條列")
            ' Increment returns the new i, and i - 1 is read afterwards, so Min gives the old
            ' value: with i = 0 the call makes i 1, indexes 0, then 1, and so on.
            result(System.Math.Min(Threading.Interlocked.Increment(i), i - 1)) = New c條列(item, _level + 1)

        Next
        Return result
    End Function

    ''' <summary>
    ''' The 序號 attribute is required; if it is absent, reading it throws.
    ''' </summary>
    Public Sub New(node As XmlNode, level As Integer)
        Me.level = level
        序號 = node.Attributes("序號").Value
        If node.SelectSingleNode("文字") IsNot Nothing Then
            文字 = node.SelectSingleNode("文字").InnerText
        End If
        條列 = set條列(node, level)

    End Sub

    Public level As Integer
    Public 序號 As String
    Public 文字 As String
    Public 條列() As c條列

End Class

Public Class c機關

    ''' <summary>
    ''' 全銜 is required; a missing 機關代碼 becomes an empty string.
    ''' </summary>
    Public Sub New(node機關 As XmlNode)
        全銜 = node機關.SelectSingleNode("./全銜").InnerText
        If node機關.SelectSingleNode("./機關代碼") Is Nothing Then
            機關代碼 = ""
        Else
            機關代碼 = node機關.SelectSingleNode("./機關代碼").InnerText
        End If

    End Sub
    Public 全銜 As String

    Public 機關代碼 As String

End Class

Public Class c發文機關
    Public Sub New(node發文機關 As XmlNode)
        單位名 = node發文機關.SelectSingleNode("./單位名").InnerText
        機關代碼 = node發文機關.SelectSingleNode("./機關代碼").InnerText
        單位代碼 = node發文機關.SelectSingleNode("./單位代碼").InnerText

    End Sub
    ''' <summary>
    ''' The flag's value is never read; it only selects this overload, which stores 全銜 as 單位名 and
    ''' leaves 單位代碼 Nothing.
    ''' </summary>
    Public Sub New(node發文機關 As XmlNode, 有全銜 As Boolean)
        單位名 = node發文機關.SelectSingleNode("./全銜").InnerText
        機關代碼 = node發文機關.SelectSingleNode("./機關代碼").InnerText

    End Sub
    Public 單位名 As String

    Public 機關代碼 As String

    Public 單位代碼 As String


End Class

Public Class c單位
    ''' <summary>
    ''' 單位名 is required; a missing 單位代碼 becomes an empty string.
    ''' </summary>
    Public Sub New(node單位 As XmlNode)
        單位名 = node單位.SelectSingleNode("./單位名").InnerText
        If node單位.SelectSingleNode("./單位代碼") IsNot Nothing Then
            單位代碼 = node單位.SelectSingleNode("./單位代碼").InnerText
        Else
            單位代碼 = ""
        End If
    End Sub
    Public 單位名 As String
    Public 單位代碼 As String
End Class


Public Class c敬陳

    Public Sub New(node As XmlNode)
        ReDim _職稱(node.SelectNodes("職稱").Count - 1)
        Dim i = 0
        ' Each 職稱 pairs with the next sibling only if that sibling is 姓名; otherwise the name is
        ' "". For example, 職稱 A, 姓名 B, 職稱 C gives (A, B) and (C, "").
        For Each 子敬陳 As XmlNode In node.SelectNodes("職稱")
            _職稱(System.Math.Min(Threading.Interlocked.Increment(i), i - 1)) =
                New c職稱(子敬陳.InnerText, If(子敬陳.NextSibling IsNot Nothing AndAlso 子敬陳.NextSibling.Name = "姓名", 子敬陳.NextSibling.InnerText, ""))

        Next


    End Sub
    Private _職稱() As c職稱
    Public ReadOnly Property 職稱() As c職稱()
        Get
            Return _職稱
        End Get
    End Property
End Class

Public Class c職稱

    Public Sub New(p職稱 As String, p姓名 As String)
        職稱 = p職稱
        姓名 = p姓名

    End Sub
    Public 職稱 As String
    Public 姓名 As String
End Class

Public Class DocumentInstance
    Private _xml As XmlDocument
    Private _說明 As c段落
    Private _擬辦 As c段落
    Private _機關 As c機關
    Private _敬陳 As c敬陳
    Private _發文機關 As c發文機關
    Private _單位 As c單位
    Private _段落 As New List(Of c段落)

    Public Sub New(dipath As String)
        'dipath小寫是參數值
        Me.DIPath = dipath
        _xml = New XmlDocument
        ' Without a resolver, external DTDs and entities referenced by the file are not fetched.
        _xml.XmlResolver = Nothing '停用外部資源解析
        _xml.Load(dipath)
        '全銜單位代碼
        Dim node單位 As XmlNode = _xml.DocumentElement.SelectSingleNode("單位")
        Dim node機關 As XmlNode = _xml.DocumentElement.SelectSingleNode("機關")
        Dim node發文機關 As XmlNode = _xml.DocumentElement.SelectSingleNode("發文機關")
        _單位 = If(node單位 Is Nothing, Nothing, New c單位(node單位))
        _機關 = If(node機關 Is Nothing, Nothing, New c機關(node機關))
        ' The presence of a 全銜 child chooses which c發文機關 constructor reads the node.
        _發文機關 = If(node發文機關 Is Nothing, Nothing, If(node發文機關.SelectSingleNode("全銜") Is Nothing, New c發文機關(node發文機關), New c發文機關(node發文機關, 有全銜:=True)))

        年月日 = _xml.DocumentElement.SelectSingleNode("年月日").InnerText
        主旨 = _xml.DocumentElement.SelectSingleNode("主旨").InnerText
        Dim nodeSet段落s = _xml.DocumentElement.SelectNodes("段落")
        For Each 段落 As XmlNode In nodeSet段落s

            _段落.Add(New c段落(段落))
        Next

        ' contains() matches any 段名 holding the word, and only the first such paragraph is taken.
        Dim node說明 = _xml.DocumentElement.SelectSingleNode("段落[contains(@段名 ,'說明')]")
        Dim node擬辦 = _xml.DocumentElement.SelectSingleNode("段落[contains(@段名 ,'擬辦')]")
        If node說明 IsNot Nothing Then _說明 = New c段落(node說明)
        If node擬辦 IsNot Nothing Then _擬辦 = New c段落(node擬辦)
        Dim node敬陳 = _xml.DocumentElement.SelectSingleNode("敬陳")
        ' A 敬陳 element with empty text is treated the same as a missing one.
        If node敬陳 IsNot Nothing AndAlso node敬陳.InnerText <> "" Then
            _敬陳 = New c敬陳(node敬陳)
        Else
            _敬陳 = Nothing
        End If
    End Sub
    Public ReadOnly Property 說明() As c段落
        Get
            Return _說明
        End Get

    End Property
    Public ReadOnly Property 擬辦() As c段落
        Get
            Return _擬辦
        End Get

    End Property

    Public ReadOnly Property 敬陳() As c敬陳
        Get
            Return _敬陳
        End Get

    End Property
    Public ReadOnly Property 機關() As c機關
        Get
            Return _機關
        End Get

    End Property

    Public ReadOnly Property 發文機關() As c發文機關
        Get
            Return _發文機關
        End Get

    End Property

    Public ReadOnly Property 單位() As c單位
        Get
            Return _單位
        End Get

    End Property

    Public DIPath As String


    Public ReadOnly Property XML As XmlDocument
        Get
            Return _xml
        End Get
    End Property


    Public 主旨 As String
    Public 年月日 As String

    ''' <summary>
    ''' Returns the internal list itself, so changes made by callers affect this instance.
    ''' </summary>
    Public ReadOnly Property 段落() As List(Of c段落)
        Get
            Return _段落
        End Get
    End Property

End Class
