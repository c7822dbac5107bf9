Imports System
Imports System.Collections
Imports System.Xml

' <summary>
'   DataRuleCollection.
'   Strongly typed collection of DataRule.
' </summary>
Public Class DataRuleCollection
    Inherits CollectionBase

    ' <summary>
    '   Initializes a new instance of the DataRuleCollection class.
    ' </summary>
    Public Sub New(ByVal ruleXmlPath As String)
        ' Loads the rule file and wraps every 原則 element, at any depth, in a DataRule in document
        ' order; a rule element missing a setting makes its DataRule constructor throw and stops
        ' construction.
        Dim ruleXD As New XmlDocument
        ruleXD.Load(ruleXmlPath)
        Dim xnList As XmlNodeList = ruleXD.SelectNodes("//原則")
        For i As Integer = 0 To xnList.Count - 1
            Add(New DataRule(xnList(i)))
        Next
    End Sub

    ''' <summary>
    ''' The index is zero-based, and CollectionBase throws on an index outside the list.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As DataRule
        Get
            Return DirectCast(List(index), DataRule)
        End Get

        Set(ByVal Value As DataRule)
            List(index) = Value
        End Set
    End Property

    ' <summary>
    '   Add a DataRule to the
    '   DataRuleCollection.
    ' </summary>
    Public Function Add(ByVal value As DataRule) As Integer
        ' Returns the zero-based position at which the rule was stored.
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As DataRule) As Integer
        Return (List.IndexOf(value))
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As DataRule)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As DataRule)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As DataRule) As Boolean
        ' If value is not of type DataRule, this will return false.
        Return (List.Contains(value))
    End Function

    ''' <summary>
    ''' The check compares exact types, so an instance of a class derived from DataRule is rejected
    ''' as well.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
        If value.[GetType]() IsNot GetType(DataRule) Then
            Throw New ArgumentException("value must be of type DataRule.", "value")
        End If
    End Sub

    ''' <summary>
    ''' Removal applies the same exact-type rule to the value being removed.
    ''' </summary>
    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
        If value.[GetType]() IsNot GetType(DataRule) Then
            Throw New ArgumentException("value must be of type DataRule.", "value")
        End If
    End Sub

    ''' <summary>
    ''' Only the new value is checked, not the one being replaced.
    ''' </summary>
    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
        If newValue.[GetType]() IsNot GetType(DataRule) Then
            Throw New ArgumentException("newValue must be of type DataRule.", "newValue")
        End If
    End Sub

    ''' <summary>
    ''' CollectionBase calls OnValidate before insert, set and remove, so this check runs first; a
    ''' Nothing value throws a NullReferenceException from GetType rather than this
    ''' ArgumentException.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As [Object])
        If value.[GetType]() IsNot GetType(DataRule) Then
            Throw New ArgumentException("value must be of type DataRule.")
        End If
    End Sub
End Class
