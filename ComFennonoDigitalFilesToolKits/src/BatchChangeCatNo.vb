' A form that adds the user's text to every 分類號 element in two XML files, a file directory and a
' classification table, and saves each to its own chosen output path. The browse buttons fill the
' path boxes through one shared OpenFileDialog1 and SaveFileDialog1. CboCatFix picks whether the
' text goes before or after the existing value, and LblExample previews the result whenever the
' combo or text box changes. Both documents load through one myXmlResolver, and the directory is
' fully saved before the table is read.
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class BatchChangeCatNo

    Private Sub btnCatChangeCatNo_Click(sender As Object, e As EventArgs) Handles btnCatChangeCatNo.Click
        ' Path fields are compared without trimming, so a space-only path passes; only the text to
        ' add is trimmed below.
        If txtCatAtt7SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入來源檔案目錄路徑")
            Return
        End If

        If txtCatAtt8SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入來源分類表路徑")
            Return
        End If

        If txtCatAtt7SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後檔案目錄存檔路徑")
            Return
        End If

        If txtCatAtt8SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後分類表存檔路徑")
            Return
        End If

        If TxtCatNoToAdd.Text.Trim() = "" Then
            MessageBox.Show("請輸入附加分類號內容")
            Return
        End If

        If Not IO.File.Exists(txtCatAtt7SourcePath.Text) Then
            MessageBox.Show("來源檔案不存在")
            Return
        End If

        '讀取檔案目錄
        Dim xmlResolver As myXmlResolver
        ' A single resolver rooted at AppSettings.DTDPath serves both loads, so DTD references in
        ' either file resolve there.
        xmlResolver = New myXmlResolver(AppSettings.DTDPath)

        Dim xd7 As XmlDocument = New XmlDocument
        xd7.XmlResolver = xmlResolver
        xd7.Load(txtCatAtt7SourcePath.Text)

        ' The "//分類號" query matches elements at any depth; an empty result stops here before
        ' anything is written.
        Dim xNL7 As XmlNodeList = xd7.SelectNodes("//分類號")
        If xNL7.Count = 0 Then
            MessageBox.Show("分類號節點，請確定輸入的XML是正確的檔案目錄")
            Return
        End If

        ' Each node's whole inner text is rebuilt; with "A" and "原分類號前", "123" becomes "A123". If
        ' the combo text matches neither option, nodes stay unchanged yet the file is still saved.
        For i = 0 To xNL7.Count - 1 Step 1

            If CboCatFix.Text = "原分類號前" Then
                xNL7(i).InnerText = TxtCatNoToAdd.Text + xNL7(i).InnerText
            End If

            If CboCatFix.Text = "原分類號後" Then
                xNL7(i).InnerText = xNL7(i).InnerText + TxtCatNoToAdd.Text
            End If

        Next

        ' This save runs before the table is loaded, so a table without 分類號 nodes returns with
        ' only this output written.
        xd7.Save(txtCatAtt7SavePath.Text)

        Dim xd8 As XmlDocument = New XmlDocument
        xd8.XmlResolver = xmlResolver
        xd8.Load(txtCatAtt8SourcePath.Text)

        Dim xNL8 As XmlNodeList = xd8.SelectNodes("//分類號")
        If xNL8.Count = 0 Then
            MessageBox.Show("分類號節點，請確定輸入的XML是正確的分類表")
            Return
        End If

        For i = 0 To xNL8.Count - 1 Step 1

            If CboCatFix.Text = "原分類號前" Then
                xNL8(i).InnerText = TxtCatNoToAdd.Text + xNL8(i).InnerText
            End If

            If CboCatFix.Text = "原分類號後" Then
                xNL8(i).InnerText = xNL8(i).InnerText + TxtCatNoToAdd.Text
            End If

        Next

        xd8.Save(txtCatAtt8SavePath.Text)
        MessageBox.Show("批次加入分類號完成")

    End Sub

    ''' <summary>
    ''' The open dialog is shared by both source buttons, so its filter is set again on each click.
    ''' </summary>
    Private Sub btnCatMetaDataCasePath_Click(sender As Object, e As EventArgs) Handles btnCatMetaDataCasePath.Click
        OpenFileDialog1.Filter = "XML files (*.XML)|*.XML"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCatAtt7SourcePath.Text = OpenFileDialog1.FileName
        End If
    End Sub


    ''' <summary>
    ''' The save dialog suggests new.XML, and its chosen path is only stored until the batch button
    ''' runs.
    ''' </summary>
    Private Sub btnCatAtt7SavePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt7SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCatAtt7SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        CboCatFix.Text = "原分類號前"
    End Sub

    ''' <summary>
    ''' The preview repeats the batch concatenation with a placeholder; "A" with "原分類號後" shows
    ''' "原分類號A".
    ''' </summary>
    Private Sub CboCatFix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCatFix.SelectedIndexChanged
        If CboCatFix.Text = "原分類號前" Then
            LblExample.Text = TxtCatNoToAdd.Text + "原分類號"
        End If

        If CboCatFix.Text = "原分類號後" Then
            LblExample.Text = "原分類號" + TxtCatNoToAdd.Text
        End If
    End Sub

    ''' <summary>
    ''' Typing refreshes the same preview, so the label tracks both the position and the text.
    ''' </summary>
    Private Sub TxtCatNoToAdd_TextChanged(sender As Object, e As EventArgs) Handles TxtCatNoToAdd.TextChanged
        If CboCatFix.Text = "原分類號前" Then
            LblExample.Text = TxtCatNoToAdd.Text + "原分類號"
        End If

        If CboCatFix.Text = "原分類號後" Then
            LblExample.Text = "原分類號" + TxtCatNoToAdd.Text
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub btnCatAtt8SourcePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt8SourcePath.Click
        OpenFileDialog1.Filter = "XML files (*.XML)|*.XML"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCatAtt8SourcePath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Like the directory save button, this sets only the table's output path.
    ''' </summary>
    Private Sub btnCatAtt8SavePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt8SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCatAtt8SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub
End Class
