''' <summary>
''' The history list: one table DT with a row per recorded check or query.
''' </summary>
Public Class xsdHistory
    Inherits DataSet

    ''' <summary>
    ''' The one table instance, created with the data set; DT hands back this same object, so rows
    ''' added through DT belong to the set.
    ''' </summary>
    Private _DT As New DTDataTable

    Public Sub New()
        MyBase.New("xsdHistory")
        ' After this, Tables("DT") and the DT property refer to the same table.
        Tables.Add(_DT)
    End Sub

    Public ReadOnly Property DT As DTDataTable
        Get
            Return _DT
        End Get
    End Property

    Public Class DTDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("DT")
            Columns.Add("NUM", GetType(String))
            Columns.Add("HistoryItem", GetType(String))
            Columns.Add("HistoryDate", GetType(String))
            Columns.Add("HistoryRangeS", GetType(String))
            Columns.Add("HistoryRangeE", GetType(String))
            ' Only the two amount columns are Integer; dates and range bounds are strings, so they
            ' sort and compare as text.
            Columns.Add("HistoryOnLineAmount", GetType(Integer))
            Columns.Add("HistoryPaperAmount", GetType(Integer))
            Columns.Add("HistoryPlanNo", GetType(String))
            Columns.Add("CHECK", GetType(Boolean))
        End Sub

        ''' <summary>
        ''' Same as Rows.Count.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Rows.Count
            End Get
        End Property
    End Class
End Class
