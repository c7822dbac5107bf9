' Builds a file-check report for a date range. The query button assembles SQL over Files joined to
' Orgs, filtered by both date pickers, an optional organization-name substring and a result
' category. It copies each returned row into the first DataSet1 table and binds that table to the
' report viewer. Load sets the category to 全部, which matches neither case, so no result filter
' applies.
Imports System.Text
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Public Class Query
    Private Sub buttonQuery_Click(sender As Object, e As EventArgs) Handles buttonQuery.Click
        ' Clearing first makes each click bind only the new source, not stack old ones.
        If reportViewer1.LocalReport.DataSources.Count > 0 Then reportViewer1.LocalReport.DataSources.Clear()
        Dim ds As DataSet = New DataSet1()
        ' CheckDate is stored as yyyy/MM/dd text, so the dates are compared in that form.
        Dim sql As New StringBuilder(String.Format("Select Files.FileName,Files.CheckDate,Files.ErrorMessage FROM Files INNER JOIN Orgs ON Files.OrgID = Orgs.OrgID Where Files.CheckDate >= '{0}' and Files.CheckDate <= '{1}'", dateTimePickerStart.Value.ToString("yyyy/MM/dd"), dateTimePickerEnd.Value.ToString("yyyy/MM/dd")))
        ' The placeholder is added under the same test as its value below, keeping placeholder and
        ' parameter counts equal.
        If textBoxOrgan.Text.Equals(String.Empty) = False Then sql.Append("  and Orgs.OrgFullName like ?")
        Select Case comboBoxErrCategory.Text
            Case "成功"
                sql.Append(" and Files.ErrorMessage = '無錯誤'")
            Case "失敗"
                sql.Append(" and Files.ErrorMessage <> '無錯誤'")
        End Select


        Dim parameters As New List(Of Object)
        ' Wrapping in % makes a substring match, so "abc" becomes "%abc%".
        If textBoxOrgan.Text.Equals(String.Empty) = False Then parameters.Add("%" & textBoxOrgan.Text & "%")
        For Each reader As DataRow In CommonDB.ExecuteSelectQuery(sql.ToString, parameters.ToArray).Rows
            Dim dr As DataRow = ds.Tables(0).NewRow()
            dr("FileName") = reader("FileName").ToString()
            ' CheckDate lands in the table's Date column and ErrorMessage in Result.
            dr("Date") = reader("CheckDate").ToString()
            dr("Result") = reader("ErrorMessage").ToString()
            ds.Tables(0).Rows.Add(dr)
        Next

        ' This name has to match the data source name the report definition uses.
        Dim reportDataSource As Microsoft.Reporting.WinForms.ReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1_DataTable1", ds.Tables(0))
        reportViewer1.LocalReport.DataSources.Add(reportDataSource)
        reportViewer1.RefreshReport()
    End Sub

    Private Sub Query_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        comboBoxErrCategory.Text = "全部"
    End Sub

    Private Sub reportViewer1_Load(sender As Object, e As EventArgs) Handles reportViewer1.Load

    End Sub
End Class
