''' <summary>
''' XmlSignatureNodeCollection,用以存放電子簽章集合
''' </summary>
''' <remarks></remarks>
Public Class XmlSignatureNodeCollection
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Setting an item runs OnValidate and OnSet, which reject any object whose type isn't exactly
    ''' XmlSignatureNode.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As XmlSignatureNode
        Get
            Return CType(Me.List(index), XmlSignatureNode)
        End Get
        Set(ByVal value As XmlSignatureNode)
            Me.List(index) = value
        End Set
    End Property


    ''' <summary>
    ''' Stores the node as given; each XmlSignatureNode has already finished verification in its
    ''' constructor, so adding one performs no check of its own.
    ''' </summary>
    Public Function Add(ByVal value As XmlSignatureNode) As Integer
        Return (Me.List.Add(value))
    End Function


    Public Function IndexOf(ByVal value As XmlSignatureNode) As Integer
        Return (Me.List.IndexOf(value))
    End Function


    Public Sub Insert(ByVal index As Integer, ByVal value As XmlSignatureNode)
        Me.List.Insert(index, value)
    End Sub


    ''' <summary>
    ''' An item that is not present makes CollectionBase throw ArgumentException.
    ''' </summary>
    Public Sub Remove(ByVal value As XmlSignatureNode)
        Me.List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As XmlSignatureNode) As Boolean
        Return (Me.List.Contains(value))
    End Function

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
        If value.GetType IsNot GetType(XmlSignatureNode) Then Throw New ArgumentException("value must be of type XmlSignatureNode.", "value")
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
        If value.GetType IsNot GetType(XmlSignatureNode) Then Throw New ArgumentException("value must be of type XmlSignatureNode.", "value")
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
        If newValue.GetType IsNot GetType(XmlSignatureNode) Then Throw New ArgumentException("newValue must be of type XmlSignatureNode.", "newValue")
    End Sub

    ''' <summary>
    ''' Exact-type check, so subclasses are rejected; a Nothing value makes GetType throw
    ''' NullReferenceException instead of the ArgumentException.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As [Object])
        If value.GetType IsNot GetType(XmlSignatureNode) Then Throw New ArgumentException("value must be of type XmlSignatureNode.")
    End Sub
End Class
