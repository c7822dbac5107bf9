''' <summary>
''' The query result of the check log: table DataTable1 with FileName, Date and Result.
''' </summary>
Public Class DataSet1
    Inherits DataSet

    Public Sub New()
        MyBase.New("DataSet1")
        Dim table As New DataTable("DataTable1")
        table.Columns.Add("FileName", GetType(String))
        table.Columns.Add("Date", GetType(String))
        table.Columns.Add("Result", GetType(String))
        Tables.Add(table)
    End Sub

    Public ReadOnly Property DataTable1 As DataTable
        Get
            Return Tables("DataTable1")
        End Get
    End Property
End Class
