' Stand-in for Microsoft.Reporting.WinForms (the ReportViewer control, Windows only).
' Plain: the .rdlc layout is not used; RefreshReport shows the rows of the first data source in a grid.
Namespace Microsoft.Reporting.WinForms

    Public Class ReportDataSource
        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub

        Public Property Name As String
        ''' <summary>A DataTable, a BindingSource or a List(Of T) (T's public properties become the columns).</summary>
        Public Property Value As Object
    End Class

    Public Class LocalReport
        Public ReadOnly Property DataSources As New ObjectModel.Collection(Of ReportDataSource)
        ''' <summary>Kept only.</summary>
        Public Property ReportEmbeddedResource As String
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}

        Public ReadOnly Property LocalReport As New LocalReport

        Public Sub New()
            Controls.Add(_grid)
        End Sub

        Public Sub RefreshReport()
            _grid.DataSource = If(LocalReport.DataSources.Count > 0, LocalReport.DataSources(0).Value, Nothing)
        End Sub
    End Class

End Namespace
