' Holds the batch-tool handlers of the detail form: checking one document body or message file,
' adding notes to a case catalogue, adding text to classification numbers, re-rendering a PDF
' preview when a date-display option is picked, and checking every transfer envelope under a
' folder. The single-file check runs DIChecker, turns the file into a temporary PDF for
' PdfViewer2, and logs a result row through diFileErrorRecord. Schema errors go into _exs, and the
' label Tag holds the index of the error on show, so Button6 must run before the next/previous
' buttons do anything. The envelope check first counts .xml files to size the progress bar, then
' walks the tree again to build arr6. The shared _break flag is set by the stop button, polled by
' both walks, and cleared only by ResetEnveCheck.
Imports Com.Fennono.DigitalFilesToolKits.PDFView
Imports System.IO
Imports Viewer
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.Schema
Imports Entity.Entity
Imports System.Drawing.Printing
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Entity.Entity.EnumModule
Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------
#Region "文書本文檔檢查"

    ''' <summary>
    ''' Picks the dialog filter from the mode radio buttons; if neither is checked, the filter left
    ''' by the previous dialog use stays in effect.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        If RadioDI.Checked Then
            oFileBrowser.Filter = "文書本文檔|*.DI"
        ElseIf RadioDM_CO.Checked Then
            oFileBrowser.Filter = "文書訊息檔(*.DM)|*.DM|跨機關陳核會稿交換表單檔(*.CO)|*.CO"
        End If

        If oFileBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCheckDIPath.Text = oFileBrowser.FileName
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        ' _exs is shared with switchDTDExDI and the next/previous handlers, so clearing it keeps
        ' errors from a previously checked file out of the navigation.
        _exs.Clear()

        Dim filename As String = txtCheckDIPath.Text

        If filename = "" OrElse Not File.Exists(filename) Then
            MessageBox.Show("檔案路徑不正確")
            Exit Sub
        End If

        '驗證DI
        Dim checkResult As DIChecker.DICheckResult = New DIChecker().checkDI(filename)

        Dim doc = checkResult.Document

        If doc Is Nothing Then
            ' Each checker error is logged separately, and diFileErrorRecord also shows a message
            ' box for each one.
            For i As Integer = 0 To checkResult.Errs.Count - 1
                diFileErrorRecord(filename, checkResult.Errs(i))
            Next
            Exit Sub

        End If

        Dim Report_pdf = ""
        If RadioDI.Checked = True Then
            ' The preview is named after the source file, so C:\data\abc.DI becomes abc_di.pdf in
            ' the temp folder, and checking another file with the same base name reuses that path.
            Dim pdf As String = IO.Path.GetTempPath() & "\" & Path.GetFileNameWithoutExtension(filename) & "_di.pdf"
            ' A PDF left over from an earlier run is removed first, so that the existence check
            ' below can only succeed on output of this conversion.
            If File.Exists(pdf) Then File.Delete(pdf)

            Try
                DI2PDF(filename, pdf)
            Catch ex As Exception
                ex.ToString()
                ' Conversion errors are swallowed, and only a missing DOCTYPE gets its own
                ' message; either way, success is judged afterwards by the output file alone.
                If doc.DocumentType Is Nothing Then
                    MessageBox.Show("文書本文檔缺少DTD宣告")
                    Exit Try
                End If

            End Try

            ' A conversion counts as successful only if the PDF exists and is longer than zero
            ' bytes; an empty output is treated like a missing one.
            Dim bIsPDFOK As Boolean = False
            If File.Exists(pdf) Then
                Dim temp As New FileInfo(pdf)
                If temp.Length > 0 Then
                    bIsPDFOK = True
                Else
                    bIsPDFOK = False
                End If
            Else
                bIsPDFOK = False
            End If

            If bIsPDFOK Then
                PdfViewer2.UseXPDF = False
                PdfViewer2.FileName = pdf
            Else
                ' A non-empty Report_pdf marks the preview failure as already logged, which keeps
                ' the final "無錯誤" row from being written as well.
                Report_pdf = "無法順利將文書本文檔轉置為PDF，因此無法預覽，請確認是否有安裝JAVA執行環境(JRE)。"
                diFileErrorRecord(filename, Report_pdf)

                If MsgBox("是否要另開啟檔案?", MsgBoxStyle.YesNo, "提示訊息") = MsgBoxResult.Yes Then
                    openExtFile(filename)
                End If
            End If
        End If

        ' Schema error line numbers are highlighted in this text box through selectLine, so it
        ' shows OrigDocument's XML.
        RichTextBox2.Text = checkResult.OrigDocument.OuterXml

        '顯示DTD驗證錯誤
        If checkResult.SchemaErrs.Count > 0 Then
            ' Errors are copied into _exs so the navigation buttons can page through them, and the
            ' first one (index 0) is shown at once.
            For i As Integer = 0 To checkResult.SchemaErrs.Count - 1
                _exs.Add(checkResult.SchemaErrs(i))
            Next
            switchDTDExDI(0)
        Else
            labelDTDErrorDetailDI.Text = "DTD驗證格式正確"
            labelDTDErrorDetailDI.ForeColor = Color.Green
            labelDTDErrorCountDI.Visible = False
        End If

        ' A "無錯誤" row is written only when the DTD check passed and no preview failed; a failed
        ' preview has already been logged above.
        If Report_pdf = "" And checkResult.SchemaErrs.Count = 0 Then
            '記錄錯誤
            diFileErrorRecord(filename, Report_pdf)
        End If

    End Sub

    ''' <summary>
    ''' An empty message is stored as "無錯誤" without a popup, and any other message is shown first.
    ''' Single quotes are doubled to fit the SQL string literals, so a file named O'Neil.DI is
    ''' written as 'O''Neil.DI'. OrgID goes in without quotes, and the date is formatted as
    ''' yyyy/MM/dd.
    ''' </summary>
    Private Sub diFileErrorRecord(ByVal fileName As String, ByVal err As String)
        If err = "" Then
            err = "無錯誤"
        Else
            MessageBox.Show(err)
        End If

        ' When keepOrgID returns False the message has already been shown, but no row is written.
        If Not keepOrgID() Then Exit Sub
        Dim insStr As String = String.Format("Insert Into Files (FileName,CheckDate,OrgID,ErrorMessage) Values('{0}','{1}',{2},'{3}')", _
                                             fileName.Replace("'", "''"), Date.Now.ToString("yyyy/MM/dd"), AppSettings.OrgID, err.Replace("'", "''"))

        CommonDB.ExecuteModifyQuery(insStr)
    End Sub

    '顯示DTD的錯誤
    Private Sub switchDTDExDI(ByVal idx As Integer)
        ' Indexes outside _exs are ignored, so pressing next on the last error or previous on the
        ' first leaves the display unchanged.
        If idx >= 0 AndAlso idx < _exs.Count Then
            labelDTDErrorDetailDI.ForeColor = Color.Red
            labelDTDErrorCountDI.Visible = True
            labelDTDErrorCountDI.Text = String.Format("共有{0}個錯誤,目前在第{1}個錯誤", _exs.Count, idx + 1)

            ' Line and position are read from XmlSchemaException, which is the type the entries in
            ' _exs are expected to have.
            Dim ex As XmlSchemaException = TryCast(_exs(idx), XmlSchemaException)

            ' The Tag is the only record of the error on show; the next and previous handlers
            ' parse it back to work out their target index.
            labelDTDErrorDetailDI.Tag = idx
            labelDTDErrorDetailDI.Text = ex.Message + ";行:" + ex.LineNumber.ToString() + ",位置:" + ex.LinePosition.ToString()
            selectLine(RichTextBox2, ex.LineNumber)

        End If
    End Sub

    '下一筆
    Private Sub buttonDTDNextErrDI_Click(sender As Object, e As EventArgs) Handles buttonDTDNextErrDI.Click
        Dim idx As Integer = 0

        If labelDTDErrorDetailDI.Tag IsNot Nothing Then
            idx = Integer.Parse(labelDTDErrorDetailDI.Tag.ToString())
        End If
        ' Interlocked.Increment raises the local and returns the new value, so a Tag of 2 leads to
        ' index 3, the fourth error.
        switchDTDExDI(System.Threading.Interlocked.Increment(idx))
    End Sub

    '上一筆
    Private Sub buttonDTDPreErrDI_Click(sender As Object, e As EventArgs) Handles buttonDTDPreErrDI.Click
        Dim idx As Integer = 0

        If labelDTDErrorDetailDI.Tag IsNot Nothing Then
            idx = Integer.Parse(labelDTDErrorDetailDI.Tag.ToString())
        End If
        ' With a Tag of 0 this asks for index -1, which switchDTDExDI rejects, so the first error
        ' stays on show.
        switchDTDExDI(System.Threading.Interlocked.Decrement(idx))
    End Sub

#End Region

    '--------------------------------------------------------------------------------------------------------------------------

#Region "附註"
    Private Sub btnNoteMetaDataCasePath_Click(sender As Object, e As EventArgs) Handles btnNoteMetaDataCasePath.Click
        oFileBrowser.Filter = "XML files (*.XML)|*.XML"
        If oFileBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAtt7SourcePath.Text = oFileBrowser.FileName
        End If
    End Sub

    Private Sub BtnAtt7SavePath_Click(sender As Object, e As EventArgs) Handles BtnAtt7SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAtt7SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' After checking the inputs, loads the catalogue through a myXmlResolver built on
    ''' AppSettings.DTDPath, then puts every note in the notes table right after each 主題 under a 案卷,
    ''' and saves to the separate output path.
    ''' </summary>
    Private Sub BtnStartAddNote_Click(sender As Object, e As EventArgs) Handles BtnStartAddNote.Click
        If txtAtt7SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入檔案來源路徑")
            Exit Sub
        End If

        If txtAtt7SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後檔案存檔路徑")
            Exit Sub
        End If

        If notes.Rows.Count = 0 Then
            MessageBox.Show("請輸入附註項內容")
            Exit Sub
        End If


        If Not File.Exists(txtAtt7SourcePath.Text) Then
            MessageBox.Show("來源檔案不存在")
            Exit Sub
        End If
        Dim xr As myXmlResolver = New myXmlResolver(AppSettings.DTDPath)

        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.XmlResolver = CType(xr, XmlResolver)
        Try
            xmlDoc.Load(txtAtt7SourcePath.Text)
        Catch ex As XmlException
            ' A parse error is rethrown as a plain Exception with the source URI in front of the
            ' message, and this handler does not catch it.
            Throw New Exception(ex.SourceUri & ex.Message)
        End Try

        Dim nodes As XmlNodeList = xmlDoc.SelectNodes("//案卷/主題")

        If nodes.Count = 0 Then
            MessageBox.Show("找不到案卷主題項，請確定附件七內包含案卷資料")
            Exit Sub
        End If

        For i As Integer = 0 To nodes.Count - 1
            ' Rows are walked from last to first because each InsertAfter puts its node directly
            ' after the subject. For rows A and B, inserting B gives subject,B, and then inserting
            ' A gives subject,A,B, which is the grid order.
            For j As Integer = notes.Rows.Count - 1 To 0 Step -1
                Dim newNode As XmlNode = xmlDoc.CreateElement("附註")
                Dim typeSyn As String = ""
                ' The category sets the prefix: 典藏歷史註 gives "F" and 檔案徵集註 gives "G", so the node
                ' text reads like "F_<content>". Any other category leaves the prefix empty, and
                ' the text then starts with "_".
                If notes.Rows(j)("類別").ToString.Trim(" ") = "典藏歷史註" Then typeSyn = "F"
                If notes.Rows(j)("類別").ToString.Trim(" ") = "檔案徵集註" Then typeSyn = "G"
                newNode.AppendChild(xmlDoc.CreateTextNode(typeSyn + "_" + notes.Rows(j)("內容").Trim(" ")))
                ' The new elements are 附註 rather than 主題, so they do not match the query, and
                ' nodes.Count stays the same bound for the outer loop.
                nodes.Item(i).ParentNode.InsertAfter(newNode, nodes.Item(i))
            Next
        Next

        xmlDoc.Save(txtAtt7SavePath.Text)
        MessageBox.Show("批次加入附註項完成")


    End Sub

    ''' <summary>
    ''' The category is stored exactly as the combo text reads, and BtnStartAddNote later compares
    ''' that text to decide the F/G prefix.
    ''' </summary>
    Private Sub BtnAddNote_Click(sender As Object, e As EventArgs) Handles BtnAddNote.Click
        If txtNoteContent.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入附註項內容")
            Exit Sub
        End If
        Dim newRow As DataRow = notes.NewRow
        newRow("類別") = CboNoteType.Text
        newRow("內容") = txtNoteContent.Text
        notes.Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Changing the category clears any content typed for the previous one.
    ''' </summary>
    Private Sub CboNoteType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboNoteType.SelectedIndexChanged
        txtNoteContent.Text = ""
    End Sub

#End Region

    '--------------------------------------------------------------------------------------------------------------------------

#Region "分類號"
    ''' <summary>
    ''' After checking the inputs, the same text is added to every 分類號 element, first in the
    ''' catalogue file and then in the classification table, and each file is saved to its own
    ''' output path. The one resolver xr serves both loads.
    ''' </summary>
    Private Sub btnCatChangeCatNo_Click(sender As Object, e As EventArgs) Handles btnCatChangeCatNo.Click
        If txtCatAtt7SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入來源檔案目錄路徑")
            Exit Sub
        End If

        If txtCatAtt8SourcePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入來源分類表路徑")
            Exit Sub
        End If

        If txtCatAtt7SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後檔案目錄存檔路徑")
            Exit Sub
        End If

        If txtCatAtt8SavePath.Text.Equals(String.Empty) Then
            MessageBox.Show("請輸入修改後分類表存檔路徑")
            Exit Sub
        End If

        If TxtCatNoToAdd.Text.Trim() = "" Then
            MessageBox.Show("請輸入附加分類號內容")
            Exit Sub
        End If
        If Not File.Exists(txtCatAtt7SourcePath.Text) Then
            MessageBox.Show("來源檔案不存在")
            Exit Sub
        End If
        '修改檔案目錄內分類號
        Dim xr As myXmlResolver = New myXmlResolver(AppSettings.DTDPath)

        Dim xmlDocNC As XmlDocument = New XmlDocument()
        xmlDocNC.XmlResolver = CType(xr, XmlResolver)
        xmlDocNC.Load(txtCatAtt7SourcePath.Text)
        Dim nodes As XmlNodeList = xmlDocNC.SelectNodes("//分類號")
        If nodes.Count = 0 Then
            MessageBox.Show("分類號節點，請確定輸入的XML是正確的檔案目錄")
            Exit Sub
        End If
        ' With an addition of "A-" and an existing value of "0101", 原分類號前 gives "A-0101" and 原分類號後
        ' gives "0101A-". If the combo matches neither text, the values are left as they are, but
        ' the file is still saved.
        For i As Integer = 0 To nodes.Count - 1
            If CboCatFix.Text = "原分類號前" Then
                nodes(i).InnerText = TxtCatNoToAdd.Text & nodes(i).InnerText
            End If
            If CboCatFix.Text = "原分類號後" Then
                nodes(i).InnerText = nodes(i).InnerText & TxtCatNoToAdd.Text
            End If
        Next
        ' The catalogue is saved before the table is loaded, so if the table step exits early, the
        ' changed catalogue has already been written.
        xmlDocNC.Save(txtCatAtt7SavePath.Text)

        '修改分類表內分類號
        Dim xmlDocCat As XmlDocument = New XmlDocument()
        xmlDocCat.XmlResolver = CType(xr, XmlResolver)
        xmlDocCat.Load(txtCatAtt8SourcePath.Text)
        Dim nodesCat As XmlNodeList = xmlDocCat.SelectNodes("//分類號")
        If nodesCat.Count = 0 Then
            MessageBox.Show("分類號節點，請確定輸入的XML是正確的分類表")
            Exit Sub
        End If
        For i As Integer = 0 To nodesCat.Count - 1
            If CboCatFix.Text = "原分類號前" Then
                nodesCat(i).InnerText = TxtCatNoToAdd.Text & nodesCat(i).InnerText
            End If
            If CboCatFix.Text = "原分類號後" Then
                nodesCat(i).InnerText = nodesCat(i).InnerText & TxtCatNoToAdd.Text
            End If
        Next

        xmlDocCat.Save(txtCatAtt8SavePath.Text)
        MessageBox.Show("批次加入分類號完成")
    End Sub

    Private Sub btnCatMetaDataCasePath_Click(sender As Object, e As EventArgs) Handles btnCatMetaDataCasePath.Click
        oFileBrowser.Filter = "XML files (*.XML)|*.XML"
        If oFileBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCatAtt7SourcePath.Text = oFileBrowser.FileName
        End If
    End Sub

    Private Sub btnCatAtt7SavePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt7SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCatAtt7SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Keeps LblExample as a live preview of where the addition goes; TxtCatNoToAdd_TextChanged
    ''' applies the same rule when the text changes.
    ''' </summary>
    Private Sub CboCatFix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCatFix.SelectedIndexChanged
        If CboCatFix.Text = "原分類號前" Then
            LblExample.Text = TxtCatNoToAdd.Text & "原分類號"
        End If
        If CboCatFix.Text = "原分類號後" Then
            LblExample.Text = "原分類號" & TxtCatNoToAdd.Text
        End If

    End Sub

#End Region

    '--------------------------------------------------------------------------------------------------------------------------------------------------

#Region "目錄表日期格式轉換"

    ''' <summary>
    ''' Choosing one of the three example formats turns the file in txtCheckDIPath into a PDF again
    ''' and reloads PdfViewer2, while the "時間顯示切換" entry does nothing. DI2PDF is called with only
    ''' the two paths.
    ''' </summary>
    Private Sub CboDateSwitchDI_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboDateSwitchDI.SelectedIndexChanged
        '時間格式轉回來時，再轉成PDF

        If CboDateSwitchDI.Text = "時間顯示切換" Then
        ElseIf CboDateSwitchDI.Text = "範例1：110/08/24 14:00:00" Or
            CboDateSwitchDI.Text = "範例2：11008241400" Or
            CboDateSwitchDI.Text = "範例3：110年08月24日 下午2時00分" Then

            Try
                Dim filename As String = txtCheckDIPath.Text

                If filename = "" OrElse Not File.Exists(filename) Then
                    MessageBox.Show("檔案路徑不正確")
                    Exit Sub
                End If

                Dim Report_pdf = ""
                If RadioDI.Checked = True Then
                    Dim pdf As String = IO.Path.GetTempPath() & "\" & Path.GetFileNameWithoutExtension(filename) & "_di.pdf"
                    If File.Exists(pdf) Then File.Delete(pdf)

                    ' Unlike Button6_Click, a conversion error here shows no DTD message, and the
                    ' outer Try swallows any other failure in this handler.
                    Try
                        DI2PDF(filename, pdf)
                    Catch ex As Exception

                    End Try

                    Dim bIsPDFOK As Boolean = False
                    If File.Exists(pdf) Then
                        Dim temp As New FileInfo(pdf)
                        If temp.Length > 0 Then
                            bIsPDFOK = True
                        Else
                            bIsPDFOK = False
                        End If
                    Else
                        bIsPDFOK = False
                    End If

                    If bIsPDFOK Then
                        PdfViewer2.UseXPDF = False
                        PdfViewer2.FileName = pdf
                    Else
                        Report_pdf = "無法順利將文書本文檔轉置為PDF，因此無法預覽，請確認是否有安裝JAVA執行環境(JRE)。"
                        diFileErrorRecord(filename, Report_pdf)

                        If MsgBox("是否要另開啟檔案?", MsgBoxStyle.YesNo, "提示訊息") = MsgBoxResult.Yes Then
                            openExtFile(filename)
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

        End If


    End Sub
    ''' <summary>
    ''' Works on the cboDateSwitchDiPath and cboDateSwitchPdfPath fields instead of the text box.
    ''' Success means only that the PDF exists: the file is not deleted beforehand and its length is
    ''' not checked, so a PDF already at that path counts as a successful conversion.
    ''' </summary>
    Private Sub CboDateSwitch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboDateSwitch.SelectedIndexChanged

        '時間格式轉回來時，再轉成PDF

        If CboDateSwitch.Text = "時間顯示切換" Then
        ElseIf CboDateSwitch.Text = "範例1：110/08/24 14:00:00" Or
            CboDateSwitch.Text = "範例2：11008241400" Or
            CboDateSwitch.Text = "範例3：110年08月24日 下午2時00分" Then

            If IO.File.Exists(cboDateSwitchDiPath) Then

                Try
                    DI2PDF(cboDateSwitchDiPath, cboDateSwitchPdfPath)

                    Dim bIsPDFOK As Boolean = False
                    If File.Exists(cboDateSwitchPdfPath) Then
                        bIsPDFOK = True
                    Else
                        bIsPDFOK = False
                    End If
                    If bIsPDFOK Then
                        PdfViewer1.UseXPDF = False
                        PdfViewer1.FileName = cboDateSwitchPdfPath
                    Else
                        MessageBox.Show("無法順利將電子來文DI檔轉置為PDF，因此無法預覽，請確認是否有安裝JAVA執行環境(JRE)。")
                        If MsgBox("是否要另開啟檔案?", MsgBoxStyle.YesNo, "提示訊息") = MsgBoxResult.Yes Then
                            openExtFile(cboDateSwitchDiPath)
                        End If
                    End If
                Catch ex As Exception

                End Try
            Else
                MessageBox.Show("電子來文DI檔不存在，因此無法預覽")
            End If

        End If
    End Sub


#End Region

    '--------------------------------------------------------------------------------------------------------------------------------------------------

#Region "分類號"

    Private Sub TxtCatNoToAdd_TextChanged(sender As Object, e As EventArgs) Handles TxtCatNoToAdd.TextChanged
        If CboCatFix.Text = "原分類號前" Then
            LblExample.Text = TxtCatNoToAdd.Text & "原分類號"
        End If
        If CboCatFix.Text = "原分類號後" Then
            LblExample.Text = "原分類號" & TxtCatNoToAdd.Text
        End If
    End Sub

    Private Sub btnCatAtt8SourcePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt8SourcePath.Click
        oFileBrowser.Filter = "XML files (*.XML)|*.XML"
        If oFileBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCatAtt8SourcePath.Text = oFileBrowser.FileName
        End If
    End Sub

    Private Sub btnCatAtt8SavePath_Click(sender As Object, e As EventArgs) Handles btnCatAtt8SavePath.Click
        SaveFileDialog1.Filter = "XML files (*.XML)|*.XML"
        SaveFileDialog1.FileName = "new.XML"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCatAtt8SavePath.Text = SaveFileDialog1.FileName
        End If
    End Sub

#End Region

    '-----------------------------------------------------檢查資料信封包封裝檔----------------------------------------------------------------------------------------------

#Region "檢查資料信封包封裝檔"
    '檢查資料信封包
    Private Sub BtnEnveStartCheck_Click(sender As Object, e As EventArgs) Handles BtnEnveStartCheck.Click
        ' Walks the folder twice: countFiles totals the .xml files to size the progress bar, then
        ' countFiles1 builds the transfer envelopes in arr6, and the envelopes are tallied at
        ' three levels.
        If Not System.IO.Directory.Exists(TxtEnvePath.Text) Then
            MessageBox.Show("指定路徑不存在")
            Exit Sub
        End If

        arr6.Clear()

        Dim cntAll As Integer = countFiles(TxtEnvePath.Text)

        pBarEnve.Visible = True

        pBarEnve.Minimum = 1

        ' Math.Max keeps Maximum at least equal to Minimum (1) when the folder holds no .xml
        ' files.
        pBarEnve.Maximum = Math.Max(cntAll, 1)
        pBarEnve.Value = 1
        pBarEnve.Step = 1

        BtnEnveSelectFolder.Enabled = False

        BtnEnveStopCheck.Enabled = True
        BtnEnveStartCheck.Enabled = False

        ' Application.DoEvents inside countFiles1 lets the stop button's click run, and that click
        ' sets _break, which is checked here and in the tally loop.
        countFiles1(TxtEnvePath.Text)

        If _break Then
            ResetEnveCheck()
            Exit Sub
        End If

        ' nm and ne count the media and electronic-file envelopes actually loaded, csum and esum
        ' add up the counts each parent declares, msum and nc count envelopes whose validation
        ' result is non-zero, and wrongT counts failing transfer envelopes.
        Dim nc As Integer = 0
        Dim nm As Integer = 0
        Dim ne As Integer = 0
        Dim csum As Integer = 0
        Dim msum As Integer = 0
        Dim esum As Integer = 0
        Dim wrongT As Integer = 0

        'for each arrary
        For i As Integer = 0 To arr6.Count - 1
            Application.DoEvents()
            Dim te As DigitalFilesToolKits.TransferEnvelope
            te = arr6(i)

            If te.xMLFile驗證結果 <> 0 Then
                wrongT += 1

            End If
            nm += te.MediaEnvelope.Count
            csum += te.MediaEnvelopeCount


            For mi As Integer = 0 To te.MediaEnvelope.Count - 1
                Dim [me] As DigitalFilesToolKits.MediaEnvelope
                [me] = te.MediaEnvelope(mi)

                If [me].xMLFile驗證結果 <> 0 Then
                    msum += 1

                End If
                ne += [me].ElectronicFileEnvelope.Count
                esum += [me].ElectronicFileEnvelopeCount
                For ei As Integer = 0 To [me].ElectronicFileEnvelope.Count - 1
                    Dim ee As Entity.XMLFile
                    ee = [me].ElectronicFileEnvelope(ei)
                    If ee.xMLFile驗證結果 <> 0 Then
                        nc += 1

                    End If
                Next

            Next
            If _break Then
                ResetEnveCheck()
                Exit Sub
            End If

        Next

        Dim t1 As String = ""
        Dim t2 As String = ""
        t1 = t1 + "(應檢數量：" + esum.ToString + ")"
        t2 = t2 + "(應檢數量：" + csum.ToString + ")"

        ' The error count adds the shortfall between declared and loaded envelopes: with esum 10,
        ' ne 8 and nc 1, it shows 1 + 10 - 8 = 3. If more envelopes load than are declared, the
        ' added term is negative.
        LblElectronicEnvelopeCount.Text = "受檢數量：" + ne.ToString + "，錯誤數量：" + (nc + esum - ne).ToString + t1
        LblMediaEnvelopeCount.Text = "受檢數量：" + nm.ToString + "，錯誤數量：" + (msum + csum - nm).ToString + t2
        LblTransferEnvelopeCount.Text = "受檢數量：" + (arr6.Count).ToString + "，錯誤數量：" + wrongT.ToString

        ' The bar was stepped only for transfer envelopes while Maximum counted every .xml file,
        ' so it is filled up to the end here.
        Do While pBarEnve.Value < pBarEnve.Maximum
            pBarEnve.PerformStep()
        Loop

        lblEnveCheckDone.Visible = True
        BtnEnveSelectFolder.Enabled = True

        BtnEnveStopCheck.Enabled = False
        BtnEnveStartCheck.Enabled = True

    End Sub

    Private Sub BtnEnveSelectFolder_Click(sender As Object, e As EventArgs) Handles BtnEnveSelectFolder.Click
        If oFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TxtEnvePath.Text = oFolderBrowser.SelectedPath
            ' Picking a new folder discards the results and progress of the previous check.
            ResetEnveCheck()
        End If
    End Sub

    ''' <summary>
    ''' Counts recursively, and because the extension is lowercased, .XML and .xml both count; a
    ''' root with 2 such files and one subfolder with 3 returns 5.
    ''' </summary>
    Private Function countFiles(ByVal path As String) As Integer
        Dim di As DirectoryInfo = New DirectoryInfo(path)
        Dim diArr As DirectoryInfo() = di.GetDirectories()
        Dim sum As Integer = 0
        For i As Integer = 0 To diArr.Length - 1
            sum += countFiles(diArr(i).FullName)
        Next

        Dim ff As FileInfo() = Array.FindAll(di.GetFiles(), Function(f) f.Extension.ToLower = ".xml")
        sum += ff.Length

        Return sum
    End Function

    ''' <summary>
    ''' Goes depth first, subfolders before the folder's own files, checking _break after each
    ''' subfolder and after each file. Only files that Util.是否為封裝檔 classifies as 傳遞信封包XML become
    ''' TransferEnvelope objects, and each one advances the bar by one step.
    ''' </summary>
    Private Sub countFiles1(ByVal path As String)
        Dim di As DirectoryInfo = New DirectoryInfo(path)
        Dim diArr As DirectoryInfo() = di.GetDirectories()
        For i As Integer = 0 To diArr.Length - 1
            countFiles1(diArr(i).FullName)
            If _break Then Exit Sub
        Next

        Dim ff As FileInfo() = Array.FindAll(di.GetFiles(), Function(f) f.Extension.ToLower = ".xml")
        For i As Integer = 0 To ff.Length - 1
            Application.DoEvents()

            Dim bk As 封裝檔類型 = Util.是否為封裝檔(ff(i).FullName)

            If bk.Equals(封裝檔類型.傳遞信封包XML) Then
                arr6.Add(New DigitalFilesToolKits.TransferEnvelope(ff(i).FullName, ff(i).DirectoryName, pBarEnve))
                Me.pBarEnve.PerformStep()

            End If

            If _break Then
                Exit Sub
            End If
        Next


    End Sub

    ''' <summary>
    ''' Lays the leading ".." segments of toPath over fromDirectory. From "C:\a\b\c" with
    ''' "..\..\x\y.xml", parentCount is 2, fromPaths is cut to [C:, a], and the segments from index
    ''' 2 on are appended, giving "C:\a\x\y.xml". ".." is counted anywhere in toPath, but only the
    ''' first parentCount segments are skipped, so the ".." parts must come first.
    ''' </summary>
    Public Shared Function RelativePathTo(ByVal fromDirectory As String, ByVal toPath As String) As String

        Dim paths As String() = toPath.TrimEnd(Path.DirectorySeparatorChar).Split(Path.DirectorySeparatorChar)
        Dim parentCount As Integer = 0
        For i As Integer = 0 To paths.Length - 1
            If paths(i) = ".." Then parentCount += 1
        Next

        Dim fromPaths As String() = fromDirectory.TrimEnd(Path.DirectorySeparatorChar).Split(Path.DirectorySeparatorChar)

        ' When there are at least as many ".." segments as fromDirectory has parts, nothing is
        ' removed.
        If fromPaths.Length > parentCount Then
            System.Array.Resize(fromPaths, fromPaths.Length - parentCount)

        End If
        Dim fromPath As String = ""
        For i As Integer = 0 To fromPaths.Length - 1
            fromPath += fromPaths(i) + Path.DirectorySeparatorChar

        Next
        For i As Integer = parentCount To paths.Length - 1
            fromPath = fromPath + paths(i) + Path.DirectorySeparatorChar
        Next
        fromPath = fromPath.TrimEnd(Path.DirectorySeparatorChar)
        Return fromPath
    End Function

    ''' <summary>
    ''' Clearing _break here is what lets the next start run to the end after a stop; the arrays and
    ''' the progress bar also go back to their empty state.
    ''' </summary>
    Private Sub ResetEnveCheck()
        BtnEnveStartCheck.Enabled = True
        BtnEnveStopCheck.Enabled = False
        BtnEnveSelectFolder.Enabled = True

        arr6.Clear()
        transferEnvelopes.Clear()

        pBarEnve.Value = pBarEnve.Minimum
        lblEnveCheckDone.Visible = False

        _break = False
    End Sub

#Region "封裝檔"
    '停止檢查
    Private Sub BtnEnveStopCheck_Click(sender As Object, e As EventArgs) Handles BtnEnveStopCheck.Click
        ' Sets only the flag; the running walks notice it at their next check between files or
        ' folders and then call ResetEnveCheck.
        _break = True

    End Sub

#End Region

#End Region


    ''' <summary>
    ''' Shows only the 2_6 panel and puts its query inputs and collections back to their defaults,
    ''' including a sample count of "5". The rows of SamplingDT are cleared before the reference
    ''' itself is dropped.
    ''' </summary>
    Private Sub lblSubMenu2_6_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_6.Click
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_6Content.Visible = True
        Me.txtQueryPlanNo.Text = ""
        Me.txQueryOutPath.Text = ""
        QueryHistoryDT.Clear()
        arrFileInfo.Clear()
        u_arrType2.Clear()
        u_arrType3.Clear()
        rbType33.Checked = True
        rbAll1.Checked = True
        rbRtype11.Checked = True
        txNum1.Text = "5"
        If Not IsNothing(SamplingDT) Then
            SamplingDT.Rows.Clear()
        End If
        SamplingDT = Nothing
    End Sub

End Class
