Imports System.Xml

''' <summary>
''' DataRule class.
''' </summary>
Public Class DataRule
    Private _ruleName As String
    Public ReadOnly Property 原則名稱() As String
        Get
            Return _ruleName
        End Get
    End Property
    Private _ruleCondition1 As String

    Private _ruleCondition2 As String

    Private _ruleCondition2Type As String

    Private _ruleOperator As String

    Private _ruleScope As Boolean = False

    ''' <summary>
    ''' Reads each setting from a child element of the rule node. A missing child makes
    ''' SelectSingleNode return Nothing and the read throw, and 處理所有符合項目 must parse as a Boolean
    ''' such as True or False.
    ''' </summary>
    Public Sub New(ByVal xn As XmlNode)
        _ruleName = xn.SelectSingleNode("原則名稱").InnerText
        _ruleCondition1 = xn.SelectSingleNode("條件一").InnerText
        _ruleCondition2 = xn.SelectSingleNode("條件二").InnerText
        _ruleCondition2Type = xn.SelectSingleNode("條件二類別").InnerText
        _ruleOperator = xn.SelectSingleNode("比較方式").InnerText
        _ruleScope = Boolean.Parse(xn.SelectSingleNode("處理所有符合項目").InnerText)
    End Sub

    ''' <summary>
    ''' Compares two integers. The first comes from the node matched by the XPath in 條件一. The second
    ''' comes from the node matched by 條件二 when 條件二類別 is exactly XPATH, and otherwise from 條件二
    ''' parsed as a literal. For example, a matched value 5, literal 3 and operator 大於 give True.
    ''' </summary>
    Public Function Evaluate(ByVal currXD As XmlDocument) As Boolean
        Dim currNode1 As XmlNode = currXD.SelectSingleNode(_ruleCondition1)
        Dim currNode1Value As Integer = 0
        Dim currNode2Value As Integer = 0
        ' An attribute gives its Value and any other node its InnerText; non-integer text makes
        ' Integer.Parse throw, and an XPath with no match throws on the Nothing node.
        If (currNode1.NodeType = XmlNodeType.Attribute) Then
            currNode1Value = Integer.Parse(currNode1.Value)
        Else
            currNode1Value = Integer.Parse(currNode1.InnerText)
        End If
        If (_ruleCondition2Type.Equals("XPATH") = True) Then
            Dim currNode2 As XmlNode = currXD.SelectSingleNode(_ruleCondition2)
            If (currNode2.NodeType = XmlNodeType.Attribute) Then
                currNode2Value = Integer.Parse(currNode2.Value)
            Else
                currNode2Value = Integer.Parse(currNode2.InnerText)
            End If
        Else
            currNode2Value = Integer.Parse(_ruleCondition2)
        End If
        Dim evalVal As Boolean = False
        ' An operator outside these five leaves the result False.
        Select Case _ruleOperator
            Case "大於"
                evalVal = (currNode1Value > currNode2Value)
            Case "小於"
                evalVal = (currNode1Value < currNode2Value)
            Case "大於等於"
                evalVal = (currNode1Value >= currNode2Value)
            Case "小於等於"
                evalVal = (currNode1Value <= currNode2Value)
            Case "不等於"
                evalVal = (currNode1Value <> currNode2Value)

        End Select
        Return evalVal
    End Function
End Class
