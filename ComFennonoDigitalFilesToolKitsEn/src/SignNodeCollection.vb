''' <summary>
''' 電子簽章集合
''' </summary>
''' <remarks></remarks>
Public Class SignNodeCollection
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' 初始化電子簽章集合
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reading casts the stored object back to SignNode; setting runs OnValidate and OnSet first,
    ''' so only SignNode instances can be stored.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As SignNode
        Get
            Return CType(Me.List(index), SignNode)
        End Get
        Set(ByVal value As SignNode)
            Me.List(index) = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the zero-based index at which the item was stored.
    ''' </summary>
    Public Function Add(ByVal value As SignNode) As Integer
        Return (Me.List.Add(value))
    End Function


    Public Function IndexOf(ByVal value As SignNode) As Integer
        Return (Me.List.IndexOf(value))
    End Function


    Public Sub Insert(ByVal index As Integer, ByVal value As SignNode)
        Me.List.Insert(index, value)
    End Sub


    ''' <summary>
    ''' Removing a SignNode that is not in the list throws ArgumentException from CollectionBase.
    ''' </summary>
    Public Sub Remove(ByVal value As SignNode)
        Me.List.Remove(value)
    End Sub


    Public Function Contains(ByVal value As SignNode) As Boolean
        Return (Me.List.Contains(value))
    End Function

    ''' <summary>
    ''' The check is on the exact runtime type, so subclasses of SignNode are rejected too; a
    ''' Nothing value makes GetType throw NullReferenceException rather than ArgumentException.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
        If value.GetType IsNot GetType(SignNode) Then Throw New ArgumentException("value must be of type SignNode.", "value")
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
        If value.GetType IsNot GetType(SignNode) Then Throw New ArgumentException("value must be of type SignNode.", "value")
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
        If newValue.GetType IsNot GetType(SignNode) Then Throw New ArgumentException("newValue must be of type SignNode.", "newValue")
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As [Object])
        If value.GetType IsNot GetType(SignNode) Then Throw New ArgumentException("value must be of type SignNode.")
    End Sub

End Class
