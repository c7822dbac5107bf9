' Shows two local reports for one collection of XML file results, switching between a per-file
' check report and a success/failure count report. The filter combo box and both buttons all go
' through makeReport. It shows one viewer, hides the other and rebinds that viewer's single data
' source. Button enablement tracks the visible report, so only the button for the other report can
' be pressed.
Imports Microsoft.Reporting.WinForms

Public Class Report

    ''' <summary>
    ''' The constructor stores this collection, and every rebuild scans it again, so each filter
    ''' change starts from all files.
    ''' </summary>
    Private _xfc As Entity.XMLFileCollection

    Public Sub New(xfc As Entity.XMLFileCollection)

        _xfc = xfc
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

    End Sub

    Private Sub Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' XMLFileC matches filters by exact text, so setting this text selects the list-everything
        ' case for the first build.
        comboBoxFilter.Text = "列出所有檔案"
        button2.Enabled = False
        button1.Enabled = True
        makeReport(1)
        reportViewer2.RefreshReport()
    End Sub

    ''' <summary>
    ''' A repid of 1 builds the per-file report, and any other value builds the statistics report.
    ''' </summary>
    Private Sub makeReport(repid As Integer)

        If repid.Equals(1) Then
            '查驗結果報表
            reportViewer1.Visible = True
            reportViewer2.Visible = False
            ' The old source is removed first so the report never holds two sources under the same
            ' name.
            If reportViewer1.LocalReport.DataSources.Count > 0 Then
                reportViewer1.LocalReport.DataSources.Remove(reportViewer1.LocalReport.DataSources(0))
            End If
                ' The list is rebuilt from the current filter text, and the source name must match
                ' the dataset name in the report definition.
                Dim xfcReport As New xMLFileC(_xfc, comboBoxFilter.Text)
                reportViewer1.LocalReport.DataSources.Add(
            New Microsoft.Reporting.WinForms.ReportDataSource("Com_Fennono_DigitalFilesToolKits_Entity_XMLFile", xfcReport.GetXMLFiles))
            reportViewer1.RefreshReport()
        Else
            '成功數量失敗數量報表
            reportViewer2.Visible = True
            reportViewer1.Visible = False
            If reportViewer2.LocalReport.DataSources.Count > 0 Then
                reportViewer2.LocalReport.DataSources.Remove(reportViewer2.LocalReport.DataSources(0))
            End If

            Dim sfcReport As New statisticsC(_xfc)
            reportViewer2.LocalReport.DataSources.Add(
                New Microsoft.Reporting.WinForms.ReportDataSource("Com_Fennono_DigitalFilesToolKits_Statistics", sfcReport.GetStatistics))
            reportViewer2.RefreshReport()
        End If

    End Sub

    Private Sub comboBoxFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboBoxFilter.SelectedIndexChanged
        button2.Enabled = False
        button1.Enabled = True
        makeReport(1)
    End Sub

    Private Sub button1_Click(sender As Object, e As EventArgs) Handles button1.Click
        button1.Enabled = False
        button2.Enabled = True
        makeReport(2)
    End Sub

    Private Sub button2_Click(sender As Object, e As EventArgs) Handles button2.Click
        button2.Enabled = False
        button1.Enabled = True
        makeReport(1)
    End Sub
End Class
