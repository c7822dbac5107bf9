' Stand-in for the framework's X509Certificate2UI (System.Security), whose SelectFromCollection Mono does
' not implement. It lies in the program's namespace, so the certificate choice of 3_1 reaches it: a list of
' the collection's certificates (subject, 到期日期) with 確定 and 取消.
Imports System.Security.Cryptography.X509Certificates

Namespace Com.Fennono.DigitalFilesToolKits

    Public NotInheritable Class X509Certificate2UI

        ''' <summary>Shows the certificates; returns the chosen ones, or an empty collection on 取消.</summary>
        Public Shared Function SelectFromCollection(certificates As X509Certificate2Collection, title As String, message As String,
                                                    selectionFlag As X509SelectionFlag) As X509Certificate2Collection
            Dim chosen As New X509Certificate2Collection
            Using dialog As New Form With {.Text = title, .Width = 600, .Height = 360, .StartPosition = FormStartPosition.CenterScreen,
                                           .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
                Dim list As New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .Dock = DockStyle.Fill,
                                               .MultiSelect = selectionFlag = X509SelectionFlag.MultiSelection}
                list.Columns.Add("主體", 420)
                list.Columns.Add("到期日期", 120)
                For Each cert As X509Certificate2 In certificates
                    list.Items.Add(New ListViewItem({cert.Subject, cert.NotAfter.ToString("yyyy/MM/dd")}) With {.Tag = cert})
                Next
                If list.Items.Count > 0 Then list.Items(0).Selected = True
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
                Dim cancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}
                Dim ok As New Button With {.Text = "確定", .DialogResult = DialogResult.OK}
                buttons.Controls.AddRange({cancel, ok})
                dialog.Controls.AddRange({list, New Label With {.Text = message, .Dock = DockStyle.Top, .Height = 30}, buttons})
                dialog.AcceptButton = ok
                dialog.CancelButton = cancel
                If dialog.ShowDialog() = DialogResult.OK Then
                    For Each item As ListViewItem In list.SelectedItems
                        chosen.Add(DirectCast(item.Tag, X509Certificate2))
                    Next
                End If
            End Using
            Return chosen
        End Function
    End Class
End Namespace
