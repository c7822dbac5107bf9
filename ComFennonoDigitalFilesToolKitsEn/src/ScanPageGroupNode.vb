''' <summary>
''' Pairs an XML node with the XMLFile it belongs to; only the node is exposed, through xmlNode, and
''' the stored file is not read here.
''' </summary>
Public Class ScanPageGroupNode
    Private _xn As System.Xml.XmlNode
    Private _xf As XMLFile

    Public Sub New(ByVal xf As XMLFile, ByVal xn As Xml.XmlNode)
        _xf = xf
        _xn = xn
    End Sub

    ''' <summary>
    ''' 存放節點資訊
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property xmlNode As Xml.XmlNode
        Get
            Return _xn
        End Get
    End Property



End Class
