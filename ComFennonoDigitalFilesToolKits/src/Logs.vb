Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports Com.Fennono.DigitalFilesToolKits.Entity

''' <summary>
''' Lists the recorded checks: every Files row with the names of its ErrorLog categories.
''' </summary>
Public Class Logs
    Inherits Form

    Private dgvLogs As New DataGridView

    Public Sub New()
        Me.Text = "系統記錄"
        Me.Size = New Size(900, 500)
        Me.StartPosition = FormStartPosition.CenterParent
        dgvLogs.Dock = DockStyle.Fill
        dgvLogs.ReadOnly = True
        dgvLogs.AllowUserToAddRows = False
        Me.Controls.Add(dgvLogs)
    End Sub

    Private Sub Logs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim files As DataTable = CommonDB.ExecuteSelectQuery("Select FileID,FileName,CheckDate,ErrorMessage,PlanNo From Files Order By FileID")
        Dim errors As DataTable = CommonDB.ExecuteSelectQuery("Select FileID,CategoryID From ErrorLog Order By FileID,CategoryID")
        files.Columns.Add("ErrorLog", GetType(String))
        For Each file As DataRow In files.Rows
            Dim names As New List(Of String)
            For Each err As DataRow In errors.Select("FileID=" & file("FileID").ToString)
                ' The name that Enum.Format gives, as Files.ErrorMessage has it (Mono lists the zero-valued aliases first).
                names.Add([Enum].Format(GetType(EnumModule.XMLFile驗證結果), CInt(err("CategoryID")), "g").Split({", "}, StringSplitOptions.None).Last)
            Next
            file("ErrorLog") = String.Join(",", names)
        Next
        dgvLogs.DataSource = files
    End Sub
End Class
