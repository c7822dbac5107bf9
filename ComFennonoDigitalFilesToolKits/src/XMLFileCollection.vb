''' <summary>
''' Builds the row lists that the report viewers bind to. XMLFileC copies files from a collection
''' according to a filter text. StatisticsC tallies each file's check result into a single
''' Statistics row of success and failure counts. Both do all their work in the constructor, and the
''' getters return that same list.
''' </summary>
Public Class XMLFileC
    Private _XMLFiles As List(Of Entity.XMLFile)

    Public Sub New(xfc As Entity.XMLFileCollection, filter As String)
        _XMLFiles = New List(Of Entity.XMLFile)
        For i = 0 To xfc.Count - 1
            ' The result is a bit flag, so a file whose flag includes the run-time error bit is
            ' dropped under every filter.
            If (xfc.Item(i).xMLFile驗證結果 And Entity.EnumModule.XMLFile驗證結果.執行功能時錯誤) = Entity.EnumModule.XMLFile驗證結果.執行功能時錯誤 Then
                Continue For
            End If
            ' Filter texts must match exactly, and any other text adds nothing, which leaves an
            ' empty list.
            Select Case filter
                Case "列出所有檔案"
                    _XMLFiles.Add(xfc(i))
                Case "僅列出成功的檔案"
                    ' Here success means exactly 無驗證結果, and every other value is excluded.
                    If Not xfc.Item(i).xMLFile驗證結果 = Entity.EnumModule.XMLFile驗證結果.無驗證結果 Then
                        Continue For
                    End If
                    _XMLFiles.Add(xfc(i))
                Case "僅列出失敗的檔案"
                    ' Failure is the complement: any remaining file whose result is not 無驗證結果.
                    If Not xfc.Item(i).xMLFile驗證結果 = Entity.EnumModule.XMLFile驗證結果.無驗證結果 Then
                        _XMLFiles.Add(xfc(i))
                    End If
            End Select
        Next
    End Sub

    Public Function GetXMLFiles() As List(Of Entity.XMLFile)
        Return _XMLFiles
    End Function
End Class

Public Class StatisticsC
    Private _Statistics As List(Of Statistics)
    Private _successed As Integer = 0
    Private _failed As Integer = 0

    Public Sub New(xfc As Entity.XMLFileCollection)
        _Statistics = New List(Of Statistics)

        For i = 0 To xfc.Count - 1
            ' Results are compared as whole values, so a combined flag lands in Case Else and
            ' counts as failed. Unlike in XMLFileC, files carrying the run-time error flag are
            ' counted here.
            Select Case xfc.Item(i).xMLFile驗證結果
                Case Entity.EnumModule.XMLFile驗證結果.無驗證結果, Entity.EnumModule.XMLFile驗證結果.實體檔案不存在
                    '僅用到這兩種為成功情況。
                    _successed += 1
                ' For example, results 無驗證結果, 實體檔案不存在 and 執行功能時錯誤 give 2 succeeded and 1 failed.
                Case Else
                    _failed += 1
            End Select
        Next

        ' Exactly one row is added, so the statistics report always has one record, even 0 and 0
        ' for an empty collection.
        _Statistics.Add(New Statistics(_successed, _failed))
    End Sub

    Public Function GetStatistics() As List(Of Statistics)
        Return _Statistics
    End Function
End Class

Public Class Statistics
    Private _successed As Integer = 0
    Private _failed As Integer = 0

    Public Sub New(successed As Integer, failed As Integer)
        _successed = successed
        _failed = failed
    End Sub

    Public ReadOnly Property Successed As Integer
        Get
            Return _successed
        End Get
    End Property

    Public ReadOnly Property Failed As Integer
        Get
            Return _failed
        End Get
    End Property
End Class
