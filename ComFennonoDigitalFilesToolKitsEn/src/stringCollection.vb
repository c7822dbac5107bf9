''' <summary>
''' 字串集合
''' </summary>
Public Class stringCollection
    Inherits System.Collections.Specialized.StringCollection

End Class
