''' <summary>
''' 已檢測的封裝檔集合
''' </summary>
Public Class XMLFileCollection
    Inherits List(Of XMLFile)

End Class
