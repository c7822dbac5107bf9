' Collects typed notes in a grid and batch-inserts them into an XML file. The notes DataTable is
' the shared state: the constructor creates it and binds it to dgvNotes, BtnAddNote appends rows,
' and BtnStartAddNote reads them. The start button checks the paths chosen through the dialog
' buttons, loads the source, adds 附註 elements after every 案卷/主題 node, and saves the result to the
' save path.
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class BatchNoteForm
    Dim notes As DataTable

    Private Sub btnNoteMetaDataCasePath_Click(sender As Object, e As EventArgs) Handles btnNoteMetaDataCasePath.Click
        OpenFileDialog1.Filter = "XML files (*.XML)|*.XML"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtAtt7SourcePath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub BtnAtt7SavePath_Click(sender As Object, e As EventArgs) Handles BtnAtt7SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            txtAtt7SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub BtnStartAddNote_Click(sender As Object, e As EventArgs) Handles BtnStartAddNote.Click
        If txtAtt7SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入檔案來源路徑")
            Exit Sub
        End If
        If txtAtt7SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後檔案存檔路徑")
            Exit Sub
        End If
        ' Checks run in order and stop at the first failure, so the file is never opened without
        ' both paths and at least one note.
        If notes.Rows.Count = 0 Then
            MessageBox.Show("請輸入附註項內容")
            Exit Sub
        End If
        If Not System.IO.File.Exists(txtAtt7SourcePath.Text) Then
            MessageBox.Show("來源檔案不存在")
            Exit Sub
        End If

        ' The document loads through this resolver, built from AppSettings.DTDPath, so external
        ' references in the file are resolved by it.
        Dim oCustomResolver As New myXmlResolver(AppSettings.DTDPath)   ' 自己寫的XmlResolver
        Dim objXmlDoc As New Xml.XmlDocument()
        objXmlDoc.XmlResolver = oCustomResolver

        objXmlDoc.Load(txtAtt7SourcePath.Text)
        Dim tList As Xml.XmlNodeList = objXmlDoc.SelectNodes("//案卷/主題")
        If tList.Count = 0 Then
            MessageBox.Show("找不到案卷主題項，請確定附件七內包含案卷資料")
            Exit Sub
        End If
        For y = 0 To tList.Count - 1
            ' Rows run in reverse because each InsertAfter puts the new node directly after the
            ' subject. With rows A and B, B goes in first and then A, which gives 主題, A, B in grid
            ' order.
            For i = notes.Rows.Count - 1 To 0 Step -1
                Dim tNote As Xml.XmlNode = objXmlDoc.CreateElement("附註")
                Dim tNoteType As String = ""
                ' Only these two types map to a prefix. Any other type keeps an empty prefix, so
                ' the text starts with "_".
                If notes.Rows(i)("類別").ToString.Trim(" ") = "典藏歷史註" Then tNoteType = "F"
                If notes.Rows(i)("類別").ToString.Trim(" ") = "檔案徵集註" Then tNoteType = "G"
                tNote.AppendChild(objXmlDoc.CreateTextNode(tNoteType & "_" & notes.Rows(i)("內容").Trim(" ")))

                tList.Item(y).ParentNode.InsertAfter(tNote, tList.Item(y))
            Next
        Next

        ' The source file changes only if the save path is the same file.
        objXmlDoc.Save(txtAtt7SavePath.Text)
        MessageBox.Show("批次加入附註項完成")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        notes = New DataTable
        notes.Columns.Add("類別")
        notes.Columns.Add("內容")


        dgvNotes.DataSource = notes

        Me.CboNoteType.Text = "檔案徵集註"

    End Sub

    Private Sub BtnAddNote_Click(sender As Object, e As EventArgs) Handles BtnAddNote.Click
        If txtNoteContent.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入附註項內容")
        Else

            Dim row As DataRow = notes.NewRow
            row("類別") = CboNoteType.Text
            row("內容") = txtNoteContent.Text
            notes.Rows.Add(row) '新增一行資料

        End If

    End Sub

    ''' <summary>
    ''' Changing the note type clears the content box.
    ''' </summary>
    Private Sub CboNoteType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboNoteType.SelectedIndexChanged
        Me.txtNoteContent.Text = ""

    End Sub
End Class
