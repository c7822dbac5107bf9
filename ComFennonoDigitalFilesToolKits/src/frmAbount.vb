''' <summary>
''' A form whose OK button closes it. Its link looks for a version-information text file in the
''' running assembly's folder and passes that path to OpenDocument, or shows a message when the file
''' is absent.
''' </summary>
Public Class frmAbount
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim FILE_NAME As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "電子封裝檔版本資訊.txt")


        If System.IO.File.Exists(FILE_NAME) = True Then
            OpenDocument(FILE_NAME)
        Else
            MessageBox.Show("目前無版本資訊檔可檢視")
        End If
    End Sub

    Private Sub frmAbount_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
