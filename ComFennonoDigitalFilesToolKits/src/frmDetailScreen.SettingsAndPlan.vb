' Handles the detail screen's page navigation, the 貼式物件 hit tests in the image viewer, saving
' program settings to the executable's config file, filling dropdowns from ddlSet.xml, and the
' full plan-and-report run. processReprot drives that run: it resets the shared collections,
' validates input through CheckBeforeCreate, scans envelopes from a folder or a list file into
' EnvelopeDT, and writes HistoryInfo and DataMate rows through CommonDB. It then verifies, samples
' and builds the report. SetPdesYearInfo rebuilds the per-year buckets the later steps fill, so
' processReprot calls it again before verification and before report creation. The validation
' helpers show their own messages and return False instead of throwing.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess
Imports System.Configuration
Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps back one page. With a page node selected, the page image file is reloaded and one page
    ''' is taken from it with GetSpecificPage; otherwise the image node's xmlFile renders the page.
    ''' Any failure leaves _currImage as Nothing instead of the previous page.
    ''' </summary>
    Private Sub buttonPrevPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPrevPage.Click
        Try
            If Not _currPageNode Is Nothing Then
                ' Backslashes in the stored path are replaced with the platform separator so the
                ' file can be opened where the separator is not a backslash.
                Dim pageImage As Image = Image.FromFile(_currPageNode.imagePath.Replace("\"c, Path.DirectorySeparatorChar))
                _currPage -= 1
                ' _currPage is decremented first and then passed minus one, so stepping back from
                ' page 3 requests index 1.
                _currImage = TryCast(GetSpecificPage(pageImage, _currPage - 1), System.Drawing.Bitmap)
            Else
                ' Interlocked.Decrement lowers _currPage and returns the lowered value, so this
                ' branch uses the same page number as the branch above.
                _currImage = _currImageNode.xmlFile.makeImage(_currImageNode, Interlocked.Decrement(_currPage))
            End If
        Catch
            _currImage = Nothing
        End Try

        Try
            ' Each entry of ErrFileCollection is listed on its own line, followed by the
            ' could-not-read text. Exceptions here are swallowed so the redraw below still runs.
            If _currImageNode.ErrFileCollection.Count > 0 Then
                Dim sb As New StringBuilder("檔案:" & ControlChars.Lf)
                For i As Integer = 0 To _currImageNode.ErrFileCollection.Count - 1 Step 1
                    sb.Append(_currImageNode.ErrFileCollection.Item(i) & ControlChars.Lf)
                Next
                sb.Append("無法讀取,可能的原因為檔案錯誤或金鑰信封解密失敗")
                MessageBox.Show(sb.ToString())
            End If
        Catch ex As Exception
        End Try
        ' The redraw runs whether or not the page loaded.
        Me.showThumbnailImage()
    End Sub

    ''' <summary>
    ''' Only ImageTreeNode nodes carry a 貼式物件集合. A hit at the click point opens PostObjecViewer
    ''' modally, and the viewer is disposed once it closes. Clicks on other node types do nothing.
    ''' </summary>
    Private Sub picViewer_PicMouseClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picViewer.PicMouseClicked
        If Not _currImageNode Is Nothing Then
            If _currImageNode.GetType().Equals(GetType(ImageTreeNode)) Then
                ' _currRatio is a percentage: 150 gives a scale of 1.5. The scale is passed with
                ' the raw mouse coordinates so the lookup can relate them to the zoomed image.
                Dim ratio As Single = CSng(_currRatio / 100.0F)
                Dim obj As 貼式物件 = CType(_currImageNode, ImageTreeNode).貼式物件集合.取得貼式物件(e.X, e.Y, ratio)
                If Not obj Is Nothing Then
                    Dim postViewer As New PostObjecViewer(obj)
                    postViewer.ShowDialog()
                    postViewer.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same hit test as the click handler on every mouse move. A hit shows the object's
    ''' tooltip and a hand cursor; a miss clears all tooltips and sets the SizeAll cursor.
    ''' </summary>
    Private Sub picViewer_PicMouseOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal control As System.Windows.Forms.Control) Handles picViewer.PicMouseMove
        If Not _currImageNode Is Nothing Then
            If _currImageNode.GetType().Equals(GetType(ImageTreeNode)) Then
                Dim ratio As Single = CSng(_currRatio / 100.0F)
                Dim obj As 貼式物件 = CType(_currImageNode, ImageTreeNode).貼式物件集合.取得貼式物件(e.X, e.Y, ratio)
                If Not obj Is Nothing Then
                    ' ShowAlways lets the tooltip appear even when the form is not the active
                    ' window.
                    _toolTip.ShowAlways = True
                    _toolTip.SetToolTip(control, obj.tooltip)
                    control.Cursor = Cursors.Hand
                Else
                    _toolTip.RemoveAll()
                    control.Cursor = Cursors.SizeAll
                End If
            End If
        End If
    End Sub

    Private Sub buttonPageFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPageFit.Click
        If _currImage Is Nothing Then Exit Sub
        ' Sets the zoom so the image height fits the viewer height less a 10 pixel margin. A 610
        ' pixel viewer and a 1200 pixel image give 600*100/1200 = 50.
        _currRatio = CInt(((picViewer.Height - 10) * 100) / _currImage.Height)
        Me.showThumbnailImage()
    End Sub

    Private Sub buttonPageHalf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPageHalf.Click
        If _currImage Is Nothing Then Exit Sub
        ' Twice the fit ratio: the same 610 and 1200 give 100.
        _currRatio = CInt(((picViewer.Height - 10) * 200) / _currImage.Height)
        Me.showThumbnailImage()
    End Sub


    Private Sub treeViewFiles_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeViewFiles.MouseClick
        ' Clicking the file tree switches to the validation result panel and hides both the image
        ' and PDF viewers.
        panelValidateResult.Visible = True
        panelViewer.Visible = False
        PanelPDFView.Visible = False
    End Sub

    Private Sub btnReturnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturnDefault.Click
        ' Only resets the controls; nothing is stored until btnSaveSettings is clicked.
        txtDTDPath.Text = System.Windows.Forms.Application.StartupPath & "\DTDS"
        txtJAVAPath.Text = "java"

        rbtOCSP_False.Checked = True
        rbtCheckSignature_True.Checked = True
    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click

        ' Either empty field blocks the save. Or evaluates both sides, which is harmless for these
        ' two comparisons.
        If txtDTDPath.Text = "" Or txtJAVAPath.Text = "" Then
            ShowWarnMsg("設定不可為空白")
            Exit Sub
        End If

        Try
            ' The in-memory DTD path is updated before the file write, so it takes effect for this
            ' session even if saving fails below.
            AppSettings.CustomDTDPath = txtDTDPath.Text
            Dim objConfig As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)

            ' The Settings indexer returns Nothing for a key missing from the config file, so a
            ' missing key raises an exception that is reported as a save failure.
            objConfig.AppSettings.Settings("dtdPath").Value = txtDTDPath.Text
            objConfig.AppSettings.Settings("javaPath").Value = txtJAVAPath.Text
            ' Radio button states are stored as the strings "True" and "False".
            If rbtOCSP_True.Checked = True Then
                objConfig.AppSettings.Settings("rbtOCSP").Value = "True"
            Else
                objConfig.AppSettings.Settings("rbtOCSP").Value = "False"
            End If

            If rbtCheckSignature_True.Checked = True Then
                objConfig.AppSettings.Settings("rbtCheckSignature").Value = "True"
            Else
                objConfig.AppSettings.Settings("rbtCheckSignature").Value = "False"
            End If

            ' The whole section is written: Mono leaves appSettings out of a Modified save.
            ' RefreshSection makes later AppSettings reads see the new values without a restart.
            objConfig.Save(System.Configuration.ConfigurationSaveMode.Full)
            System.Configuration.ConfigurationManager.RefreshSection("appSettings")
            ShowWarnMsg("儲存成功")
        Catch ex As Exception
            ' Every failure, including a missing key or a write error, is shown with its exception
            ' message.
            ShowWarnMsg("儲存失敗，原因：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the output path and the report template before the report is shown. After a failure
    ''' it keeps checking, so several messages can appear before it returns False.
    ''' </summary>
    Private Function CheckBeforeShow() As Boolean
        Dim result As Boolean = True
        If txOutPath.Text = "" Then
            ShowWarnMsg("產出路徑不可為空白")
            result = False
        Else
            ' Trim removes spaces, and TrimEnd removes every trailing backslash before exactly one
            ' is added back: " C:\out\\ " becomes "C:\out\".
            txOutPath.Text = txOutPath.Text.Trim.TrimEnd("\"c) & "\"
            If Not Directory.Exists(txOutPath.Text) Then
                Try
                    Directory.CreateDirectory(txOutPath.Text)
                Catch ex As Exception
                    ShowErrMsg("建立資料夾失敗-" & ex.Message)
                    result = False
                End Try
            End If
            ' The .doc report template must sit in the startup folder.
            If Not System.IO.File.Exists(Application.StartupPath & "\鑑定報告範本.doc") Then
                ShowErrMsg("鑑定報告範本檔不存在")
                result = False
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills the five dropdowns from the Name attribute of matching elements in ddlSet.xml, and
    ''' skips elements without one. If the file is missing, a message is shown and the lists keep
    ''' their old items, because clearing happens only after this check.
    ''' </summary>
    Private Sub InitDdl()
        Dim xml As New System.Xml.XmlDocument
        If Not File.Exists(Application.StartupPath & "\ddlSet.xml") Then
            MsgBox("無法取得下拉選單資料-請確認設定檔是否存在", MsgBoxStyle.Information)
            Exit Sub
        End If

        Me.ddlAppIis.Items.Clear()
        Me.ddlAppNet.Items.Clear()
        Me.ddlAppOs.Items.Clear()

        Me.ddlDbDataBase.Items.Clear()
        Me.ddlDbOs.Items.Clear()


        ' A malformed file throws from Load, and nothing here catches it.
        xml.Load(Application.StartupPath & "\ddlSet.xml")

        Dim nodes As XmlNodeList = Nothing

        ' GetElementsByTagName matches at any depth. Operating system entries go into both the
        ' application and the database OS lists.
        nodes = xml.GetElementsByTagName("作業系統")
        If nodes.Count > 0 Then
            For Each node As XmlNode In nodes
                If Not node.Attributes("Name") Is Nothing Then
                    Me.ddlAppOs.Items.Add(node.Attributes("Name").InnerText)
                    Me.ddlDbOs.Items.Add(node.Attributes("Name").InnerText)
                End If
            Next
        End If

        nodes = xml.GetElementsByTagName("IIS版本")
        If nodes.Count > 0 Then
            For Each node As XmlNode In nodes
                If Not node.Attributes("Name") Is Nothing Then
                    Me.ddlAppIis.Items.Add(node.Attributes("Name").InnerText)
                End If
            Next
        End If

        nodes = xml.GetElementsByTagName("NET版本")
        If nodes.Count > 0 Then
            For Each node As XmlNode In nodes
                If Not node.Attributes("Name") Is Nothing Then
                    Me.ddlAppNet.Items.Add(node.Attributes("Name").InnerText)
                End If
            Next
        End If

        nodes = xml.GetElementsByTagName("資料庫")
        If nodes.Count > 0 Then
            For Each node As XmlNode In nodes
                If Not node.Attributes("Name") Is Nothing Then
                    Me.ddlDbDataBase.Items.Add(node.Attributes("Name").InnerText)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds the ordered year keys in u_arrYear and gives each key an empty ListDictionary in both
    ''' u_CalcInfo and u_CalcInfoF. Years are the calendar year minus 1911, padded to three digits.
    ''' If that year is 113, the keys are 112前, 113 through 124, 125後 and 其他, which makes 15 in all.
    ''' The three collections are cleared first so repeated calls start fresh.
    ''' </summary>
    Private Sub SetPdesYearInfo()

        Dim minYear As String
        Dim maxYear As String
        Dim tmpYear As String

        minYear = (Date.Now.Year - 1911).ToString("000")
        maxYear = (Date.Now.Year - 1911 + 11).ToString("000")

        tmpYear = (Integer.Parse(minYear) - 1).ToString("000")
        tmpYear &= "前"
        u_arrYear.Clear()
        u_CalcInfo.Clear()
        u_CalcInfoF.Clear()
        u_arrYear.Add(tmpYear)

        u_CalcInfo.Add(tmpYear, New Specialized.ListDictionary())
        u_CalcInfoF.Add(tmpYear, New Specialized.ListDictionary())

        ' The loop bound is inclusive, so it adds 12 years: the current year and the next eleven.
        For i As Integer = 0 To Integer.Parse(maxYear) - Integer.Parse(minYear)
            tmpYear = (Integer.Parse(minYear) + i).ToString("000")
            u_arrYear.Add(tmpYear)

            u_CalcInfo.Add(tmpYear, New Specialized.ListDictionary())
            u_CalcInfoF.Add(tmpYear, New Specialized.ListDictionary())
        Next

        tmpYear = (Integer.Parse(maxYear) + 1).ToString("000")
        tmpYear &= "後"
        u_arrYear.Add(tmpYear)

        u_CalcInfo.Add(tmpYear, New Specialized.ListDictionary())
        u_CalcInfoF.Add(tmpYear, New Specialized.ListDictionary())

        tmpYear = "其他"
        u_arrYear.Add(tmpYear)

        u_CalcInfo.Add(tmpYear, New Specialized.ListDictionary())
        u_CalcInfoF.Add(tmpYear, New Specialized.ListDictionary())

    End Sub

    ''' <summary>
    ''' Both path buttons share oFolderBrowser; cancelling leaves the text box unchanged.
    ''' </summary>
    Private Sub btInPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInPath.Click
        If oFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            txInPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub btOutPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOutPath.Click
        If oFolderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            txOutPath.Text = oFolderBrowser.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Validates the plan inputs. Empty input, list or output paths return at once. The later
    ''' checks accumulate, so several messages can show before False is returned.
    ''' </summary>
    Private Function CheckBeforeCreate() As Boolean

        Dim result As Boolean = True

        Dim sTmp1 As String
        Dim sTmp2 As String

        sTmp1 = txCrtDateS.Text
        sTmp2 = txCrtDateE.Text

        ' Both results are computed from the saved originals, so the start and end swap correctly
        ' whichever box held the larger value.
        txCrtDateS.Text = GetMinString(sTmp1, sTmp2)
        txCrtDateE.Text = GetMaxString(sTmp1, sTmp2)

        ' An empty range is rejected only when the date limit is selected.
        If rbtLimitDate.Checked AndAlso txCrtDateS.Text = "" AndAlso txCrtDateE.Text = "" Then
            result = False
            ShowWarnMsg("文件產生日期不可為空白!")
        End If

        ' When only the end is given, the range becomes that single value.
        If txCrtDateS.Text = "" Then
            txCrtDateS.Text = txCrtDateE.Text
        End If


        If rbInPath.Checked AndAlso txInPath.Text = "" Then
            ShowWarnMsg("待鑑定的電子檔案封裝檔路徑不可為空白")
            result = False
            Return result
        End If

        If rbInXMLPath.Checked AndAlso txInXMLPath.Text = "" Then
            ShowWarnMsg("待鑑定電子封裝檔路徑清冊不可為空白")
            result = False
            Return result
        End If

        If txOutPath.Text = "" Then
            ShowWarnMsg("產出路徑不可為空白")
            result = False
            Return result
        End If

        txOutPath.Text = txOutPath.Text.Trim.TrimEnd("\"c) & "\"

        If Not Directory.Exists(txOutPath.Text) Then
            Try
                Directory.CreateDirectory(txOutPath.Text)
            Catch ex As Exception
                ShowErrMsg("建立資料夾失敗-" & ex.Message)
                result = False
            End Try
        End If

        If Not System.IO.File.Exists(Application.StartupPath & "\鑑定報告範本.doc") Then
            ShowErrMsg("鑑定報告範本檔不存在")
            result = False
        End If

        ' Sampling by count requires txNum1, and sampling by percentage requires txPercent1.
        If rbRtype11.Checked And txNum1.Text = "" Then
            ShowWarnMsg("抽樣比例，筆數不可為空白!")
            result = False
        End If
        If rbRtype22.Checked And txPercent1.Text = "" Then
            ShowWarnMsg("抽樣比例，百分比不可為空白!")
            result = False
        End If

        Return result
    End Function
    ''' <summary>
    ''' A fresh state starts at once. Otherwise the user must confirm, because processReprot clears
    ''' the previous run's collections and plan number.
    ''' </summary>
    Private Sub btnCreatePlanNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreatePlanNo.Click

        Dim isConfirmNeedToProcess As Boolean
        If RunningState = Entity.EnumModule.VerifyState.Start Then
            isConfirmNeedToProcess = True
        Else
            If MsgBox("是否重新進行技術鑑定作業？", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
                isConfirmNeedToProcess = True
            Else
                isConfirmNeedToProcess = False
            End If
        End If


        If isConfirmNeedToProcess Then
            processReprot()
        End If
    End Sub

    ''' <summary>
    ''' Converts the value to text and doubles each single quote so it stays inside a quoted SQL
    ''' literal: O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the whole plan. It resets state, validates, scans envelopes, records history and
    ''' DataMate rows, filters by date, then verifies, samples and writes the report.
    ''' </summary>
    Public Sub processReprot()

        ' Everything is cleared first so a rerun does not add to the previous run's results.
        SetPdesYearInfo()

        txPlanNo.Text = ""

        u_arrType2.Clear()
        u_arrType3.Clear()

        arrFileInfo.Clear()
        arrFileInfoList.Clear()
        arrFileYear.Clear()
        If Not IsNothing(SamplingDT) Then
            SamplingDT.Rows.Clear()
        End If
        SamplingDT = Nothing
        Me.Cursor = Cursors.WaitCursor

        ' The wait cursor is set before validation. The reset at the end covers every path except
        ' the long-path return, which resets the cursor itself.
        If Me.CheckBeforeCreate Then
            EnvelopeDT = CreateEnvelopeDT()

            Me.panelMessage.Visible = True
            Dim strPlanNo As String = GetPlanNo()
            txPlanNo.Text = strPlanNo
            ' The LostFocus handler is attached only for the duration of the scan.
            AddHandler Me.labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            Me.buttonBreak.Visible = False
            ' The scan sets isFilePathOver when an envelope path is too long. The run then stops
            ' before anything is written to the database.
            isFilePathOver = False
            If Me.rbInPath.Checked Then
                checkEnvelopeDirectory(Me.txInPath.Text)
            Else
                checkEnvelopeXML(Me.txInXMLPath.Text)
            End If

            _break = False
            RemoveHandler Me.labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            Me.panelMessage.Visible = False

            If isFilePathOver = True Then
                ShowWarnMsg("電子檔案封裝檔路徑過長")
                Me.Cursor = Cursors.Default
                Return
            End If


            ' GetHistory fills HistoryDT. Each row is inserted into HistoryInfo with its quotes
            ' doubled, the same way EscapeSqlText does it.
            GetHistory()
            For k As Integer = 0 To Me.HistoryDT.DT.Rows.Count - 1
                CommonDB.ExecuteModifyQuery(String.Format("Insert Into HistoryInfo(HistoryItem,HistoryPlanNo,HistoryRangeS,HistoryRangeE,HistoryDate,HistoryOnLineAmount,HistoryPaperAmount) Values('{0}','{1}','{2}','{3}','{4}','{5}','{6}')", _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryItem").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryPlanNo").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryRangeS").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryRangeE").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryDate").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryOnLineAmount").ToString.Replace("'", "''"), _
                                                            Me.HistoryDT.DT.Rows(k)("HistoryPaperAmount").ToString.Replace("'", "''")))
            Next

            If rbtLimitDate.Checked = True Then
                ' The loop runs backwards so RemoveAt does not shift rows that have not been
                ' visited yet. Rows outside the start and end values are dropped.
                For i As Integer = EnvelopeDT.Rows.Count - 1 To 0 Step -1
                    If EnvelopeDT.Rows(i)("CreateDate") < txCrtDateS.Text Or _
                       EnvelopeDT.Rows(i)("CreateDate") > txCrtDateE.Text Then
                        EnvelopeDT.Rows.RemoveAt(i)
                    End If

                Next
            End If

            For i As Integer = 0 To EnvelopeDT.Rows.Count - 1
                Dim createSql As String = "Insert Into DataMate (PlanNo,DocNo,FileNo,FilePath,CreateDate,EnveFileType,KeepYear,CreateYear,DestYear,RunDate,EnveFormatType) " _
                                          + "Values('{0}','{1}','{2}','{3}','{4}','{5}','{6}','{7}','{8}','{9}','{10}')"

                Dim strDocNo As Object = EnvelopeDT.Rows(i)("DocNo")

                ' A blank DocNo falls back to Util.GetDocNo, computed from the row's FilePath.
                If strDocNo = "" Then strDocNo = Util.GetDocNo(CStr(EnvelopeDT.Rows(i)("FilePath")))

                ' RunDate records when this run happened, formatted as yyyy/MM/dd.
                CommonDB.ExecuteModifyQuery(String.Format(createSql, EscapeSqlText(txPlanNo.Text), EscapeSqlText(strDocNo), EscapeSqlText(EnvelopeDT.Rows(i)("FileNo")), EscapeSqlText(EnvelopeDT.Rows(i)("FilePath")), _
                    EscapeSqlText(EnvelopeDT.Rows(i)("CreateDate").ToString), EscapeSqlText(EnvelopeDT.Rows(i)("EnveFileType")), EscapeSqlText(EnvelopeDT.Rows(i)("KeepYear")), EscapeSqlText(EnvelopeDT.Rows(i)("CreateYear")), _
                    EscapeSqlText(EnvelopeDT.Rows(i)("DestYear")), EscapeSqlText(Date.Now.ToString("yyyy/MM/dd")), EscapeSqlText(EnvelopeDT.Rows(i)("EnveFormatType"))))

            Next

            Dim verifyObj As New VerifyEnveLib
            ' The year buckets are reset again so verification fills empty ListDictionaries.
            SetPdesYearInfo()

            If VerifyDocValidation(EnvelopeDT, verifyObj) = True Then

                ' Sampling runs only after verification succeeds.
                Call simple()

                Me.labelMessage1.Text = "產生鑑定報告中"
                Me.PbReport.Visible = True

                ' The progress bar runs from 1 to 10 in steps of 1.
                Me.PbReport.Maximum = 10
                Me.PbReport.Minimum = 1
                Me.PbReport.Step = 1
                Me.PbReport.Value = 1
                ' Update repaints the panel at once, since this work runs on the UI thread.
                Me.panelMessage.Update()


                If CheckBeforeShow() = True Then

                    Me.Cursor = Cursors.WaitCursor

                    ' Overwrites HistoryDT.xml in the startup folder on each run.
                    HistoryDT.DT.WriteXml(Application.StartupPath & "\HistoryDT.xml")
                    ' The buckets are reset once more before the report is built from them.
                    SetPdesYearInfo()

                    SaveEnvironment()
                    If btCreateReportProc(Me.txOutPath.Text) Then
                        RemoveHandler Me.labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                        Me.panelMessage.Visible = False

                        ' The completion dialog is skipped when the program is started with
                        ' command-line arguments, so such runs are not held up by a dialog.
                        If My.Application.CommandLineArgs.Count = 0 Then
                            ShowInfoMsg("產生鑑定報告完成!")
                        End If

                        ' The state becomes Reported only after a successful report, which makes
                        ' the next plan click ask for confirmation.
                        RunningState = Entity.EnumModule.VerifyState.Reported
                    End If
                    Me.Cursor = Cursors.Default

                End If
                RemoveHandler Me.labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                Me.PbReport.Visible = False
                Me.panelMessage.Visible = False
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds QueryHistoryDT from the grid rows whose column 3 is checked. Kept rows are numbered
    ''' from 1 and take the amounts from the two text boxes through CIntSafe. Rows whose column 3 is
    ''' DBNull are gathered in arrReb.
    ''' </summary>
    Private Sub checkQueryHistoryDT()
        Dim arrReb As New System.Collections.Generic.List(Of String)

        Dim newQueryHistoryDT As New xsdHistory
        For i As Integer = 0 To QueryHistoryDT.DT.Rows.Count - 1
            If Not IsDBNull(dg2(i, 3)) Then
                If CBool(dg2(i, 3)) Then

                    Dim dr As DataRow = newQueryHistoryDT.DT.NewRow()
                    dr("NUM") = newQueryHistoryDT.DT.Rows.Count + 1
                    dr("HistoryPlanNo") = dg2(i, 2)


                    Dim ar() As String
                    ' Only the text before the first space of column 1 is kept as the date.
                    ar = dg2(i, 1).ToString.Split(" "c)
                    dr("HistoryDate") = ar(0)

                    dr("HistoryRangeS") = dg2(i, 2)
                    dr("HistoryRangeE") = dg2(i, 2)

                    dr("HistoryOnLineAmount") = CIntSafe(Me.txtHistoryOnLineAmount.Text.Trim)
                    dr("HistoryPaperAmount") = CIntSafe(Me.txtHistoryPaperAmount.Text.Trim)
                    dr("CHECK") = True

                    newQueryHistoryDT.DT.Rows.Add(dr)
                End If
            Else
                arrReb.Add(dg2(i, 2))
            End If
        Next

        ' The whole table is replaced, so unchecked rows are dropped.
        QueryHistoryDT = newQueryHistoryDT

    End Sub
End Class
