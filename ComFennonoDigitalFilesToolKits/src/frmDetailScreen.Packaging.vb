' Handles a set of menu actions on this form: resetting the sampling step, rebuilding the
' appraisal report, opening settings, switching panels, viewing the log and closing the form, with
' the packaging run as the main workflow. Packaging goes StartEnvelop → StartEnvelopSteps, which
' first calls CheckBeforeEnvelop. That check copies the input boxes into form-level fields
' (strDigitFilePath, strVolumeSize, strOrgNo and others), creates a fresh log, settles MappingRule
' and checks the card certificate, so it must run before any MetaDataProcess or EnvelopProcess is
' built. The steps then build metadata tables from a schema file, read XML or CSV metadata
' according to MetaDataFileType and DTDType, let the user fix flagged rows, transfer and write the
' metadata, and hand the DataSet to EnvelopProcess. Progress is shown on the shared panelMessage,
' and RunningState decides whether the sampling and report items ask before redoing work.
Imports System.Net.Mail
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.Entity.EnumModule
Imports System.IO
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity.CertUtil
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Drawing.Printing


Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

#Region "事件呼叫:隱藏功能表1功能按鈕,選擇要顯示的項目,顯示功能表2功能按鈕"


    ''' <summary>
    ''' Panels are switched before the question is asked, so answering No still shows panel 2_3 with
    ''' the previous sampling result. Only when RunningState is 調閱件數統計 does the reset happen without
    ''' a prompt; in every other state the user must confirm redoing the sampling.
    ''' </summary>
    Private Sub lblSubMenu2_3_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_3.Click
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_3Content.Visible = True

        Dim blnRunProc As Boolean
        If RunningState = VerifyState.調閱件數統計 Then
            blnRunProc = True
        Else
            If MsgBox("是否重新進行清查抽樣作業？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                blnRunProc = True
            Else
                blnRunProc = False
            End If
        End If

        ' The reset restores the default choices, with a sample count of "5", and disables
        ' lblSubMenu2_4. That menu item stays disabled until code outside this file enables it
        ' again, which keeps a report from being built from a discarded sample.
        If blnRunProc Then

            '先將設定值設定為系統預設
            rbType33.Checked = True
            rbAll1.Checked = True
            rbRtype11.Checked = True
            txNum1.Text = "5"

            '將調閱所有電子檔案的功能鎖定
            lblSubMenu2_4.Enabled = False

            '將已產生的資料清空(SamplingDT)
            If Not IsNothing(SamplingDT) Then SamplingDT.Rows.Clear()
            dgSample.DataBindings.Clear()
            SamplingDT = Nothing

            btnViewDigitContent.Enabled = False ' 用途: 電子檔案內容比對/顯示小center按鈕

        End If
    End Sub

    ''' <summary>
    ''' Unlike lblSubMenu2_3, this handler does not hide the other content panels. It skips the
    ''' confirmation only when RunningState is 調閱所有電子檔案. Nothing is done unless CheckBeforeShow
    ''' passes. History is then saved to HistoryDT.xml under the startup folder, followed by
    ''' SetPdesYearInfo and SaveEnvironment, and only after that is the report written to txOutPath.
    ''' </summary>
    Private Sub lblSubMenu2_4_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_4.Click
        pnlSubMenu1_1Content.Visible = False

        Dim blnRunProc As Boolean
        If RunningState = EnumModule.VerifyState.調閱所有電子檔案 Then
            blnRunProc = True
        Else
            If MsgBox("是否重新產生鑑定報告？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                blnRunProc = True
            Else
                blnRunProc = False
            End If
        End If


        If blnRunProc Then
            If CheckBeforeShow() Then
                Me.Cursor = Cursors.WaitCursor
                Call HistoryDT.DT.WriteXml(Application.StartupPath & "\HistoryDT.xml")
                Call SetPdesYearInfo()
                Call SaveEnvironment()
                If btCreateReportProc(txOutPath.Text) Then
                    ShowInfoMsg("產生鑑定報告完成!")
                    ' After a successful report the state moves away from 調閱所有電子檔案, so a second
                    ' click on this item asks for confirmation before regenerating.
                    RunningState = EnumModule.VerifyState.產生鑑定報告
                End If
                Me.Cursor = Cursors.Default

            Else
                Exit Sub
            End If


        End If

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until SetForm closes, so InitDdl runs only afterwards and sees whatever
    ''' the dialog changed.
    ''' </summary>
    Private Sub lblSubMenu2_5_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_5.Click
        pnlSubMenu1_1Content.Visible = False
        Dim frm As New SetForm
        frm.ShowDialog()
        InitDdl()
    End Sub

#End Region

#Region "事件呼叫:隱藏功能表1功能按鈕,選擇要顯示的項目,顯示功能表2功能按鈕"


    ''' <summary>
    ''' Each visit to the packaging panel sets rbtAtt7_Separate back to checked, discarding the
    ''' previous choice.
    ''' </summary>
    Private Sub lblSubMenu3_1_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_1.Click
        pnlSubMenu3_1Content.Visible = True
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        rbtAtt7_Separate.Checked = True

    End Sub

    ''' <summary>
    ''' log is created by CheckBeforeEnvelop, so it stays Nothing until packaging has been attempted
    ''' at least once. OrElse short-circuits, which keeps LogFileName from being read on Nothing and
    ''' File.Exists from being called with an empty name.
    ''' </summary>
    Private Sub lblSubMenu3_5_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_5.Click
        If log Is Nothing OrElse log.LogFileName = "" OrElse Not System.IO.File.Exists(log.LogFileName) Then
            MessageBox.Show("目前無紀錄檔可檢視，請先執行封裝再檢視紀錄檔")
            Exit Sub
        End If
        OpenDocument(log.LogFileName)
    End Sub


#End Region

#Region "事件呼叫:案件執行-回到首頁"
    Private Sub lblReturnHome_Click(sender As Object, e As EventArgs) Handles lblReturnHome.Click
        Me.Close()
    End Sub
#End Region


#Region "案件執行-封裝-執行封裝"


    ''' <summary>
    ''' Only digits (codes 48 to 57), the decimal point (46) and backspace get through; any other
    ''' key, for example "a" (97), is swallowed by setting Handled. CheckBeforeEnvelop still
    ''' validates the text later, because a "." can be typed.
    ''' </summary>
    Private Sub txtVolumeSize_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVolumeSize.KeyPress
        If (Asc(e.KeyChar) > 57 Or Asc(e.KeyChar) < 48) And (Asc(e.KeyChar) <> 46) And CStr(e.KeyChar) <> vbBack Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnLogPath_Click(sender As Object, e As EventArgs) Handles btnLogPath.Click
        ' The folder and file dialogs are shared by every browse button, and cancelling leaves the
        ' text box unchanged.
        If oFolderBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtLogPath.Text = oFolderBrowser.SelectedPath
    End Sub

    Private Sub btnMetaDataCasePath_Click(sender As Object, e As EventArgs) Handles btnMetaDataCasePath.Click
        ' The filter is recomputed from rbtXML on every click, because the same oFileBrowser is
        ' also used by the other metadata buttons with the opposite format selected.
        oFileBrowser.Filter = CStr(IIf(rbtXML.Checked, "XML files (*.XML)|*.XML", "CSV files (*.CSV)|*.CSV"))
        If oFileBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtMetaDataCasePath.Text = oFileBrowser.FileName
    End Sub

    Private Sub btnMetaDataDocPath_Click(sender As Object, e As EventArgs) Handles btnMetaDataDocPath.Click
        oFileBrowser.Filter = CStr(IIf(rbtXML.Checked, "XML files (*.XML)|*.XML", "CSV files (*.CSV)|*.CSV"))
        If oFileBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtMetaDataDocPath.Text = oFileBrowser.FileName
    End Sub

    Private Sub BtnMetaDataAllinOnePath_Click(sender As Object, e As EventArgs) Handles BtnMetaDataAllinOnePath.Click
        oFileBrowser.Filter = CStr(IIf(rbtXML.Checked, "XML files (*.XML)|*.XML", "CSV files (*.CSV)|*.CSV"))
        If oFileBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtMetaDataAllinOnePath.Text = oFileBrowser.FileName
    End Sub

    Private Sub btnDigitFilePath_Click(sender As Object, e As EventArgs) Handles btnDigitFilePath.Click
        If oFolderBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtDigitFilePath.Text = oFolderBrowser.SelectedPath
    End Sub

    Private Sub btnEnvelopOutputPath_Click(sender As Object, e As EventArgs) Handles btnEnvelopOutputPath.Click
        If oFolderBrowser.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtEnvelopOutputPath.Text = oFolderBrowser.SelectedPath
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so one switch raises it twice: once for the button
    ''' that was unchecked and once for the one that was checked. Both branches produce the same
    ''' value. For example, switching to CSV gives rbtXML unchecked → CSV and rbtCSV checked → CSV.
    ''' A sender with an empty Name falls back to XML.
    ''' </summary>
    Private Sub rbtXMl_CheckedChanged(sender As Object, e As EventArgs) Handles rbtCSV.CheckedChanged, rbtXML.CheckedChanged
        If CType(sender, RadioButton).Name = "" Then
            MetaDataFileType = EnumModule.MetaDataFileFormat.XML格式
        ElseIf CType(sender, RadioButton).Name = "rbtXML" Then
            MetaDataFileType = IIf(CType(sender, RadioButton).Checked, EnumModule.MetaDataFileFormat.XML格式, EnumModule.MetaDataFileFormat.CSV多檔案設計案件_案卷資料分別紀錄在兩個檔案)
        Else
            MetaDataFileType = IIf(CType(sender, RadioButton).Checked, EnumModule.MetaDataFileFormat.CSV多檔案設計案件_案卷資料分別紀錄在兩個檔案, EnumModule.MetaDataFileFormat.XML格式)
        End If

    End Sub

    Private Sub btnStartEnvelop_Click(sender As Object, e As EventArgs) Handles btnStartEnvelop.Click
        Call StartEnvelop()
    End Sub

    ''' <summary>
    ''' This wrapper does the cleanup for every early Exit Sub inside StartEnvelopSteps: it resets
    ''' the cursor, detaches the LostFocus handler and hides and rehomes the panel. An exception
    ''' thrown by the steps skips this cleanup. In VB, removing a handler that was never attached
    ''' does nothing, so the RemoveHandler call is harmless after a failed check.
    ''' </summary>
    Private Sub StartEnvelop()
        ' The progress panel is shown on this panel while packaging runs, then handed back.
        pnlSubMenu3_1Content.Controls.Add(panelMessage)
        ' BringToFront puts the progress panel above the packaging controls it now shares a
        ' container with.
        panelMessage.BringToFront()
        Call StartEnvelopSteps()
        Me.Cursor = Cursors.Default
        RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
        panelMessage.Visible = False
        ' Adding the panel to GroupBox2 also removes it from pnlSubMenu3_1Content, because a
        ' WinForms control has only one parent.
        GroupBox2.Controls.Add(panelMessage)
    End Sub

    ''' <summary>
    ''' When CheckBeforeEnvelop fails, nothing here runs. The steps run in a fixed order: build the
    ''' schema tables, read the metadata, let the user fix flagged rows, transfer directory data
    ''' into the metadata, optionally drop inconsistent file records, copy the DTD, write the
    ''' metadata XML, and finally package. Each later step works on the same DataSet ds.
    ''' </summary>
    Private Sub StartEnvelopSteps()
        If CheckBeforeEnvelop() Then

            Me.Cursor = Cursors.WaitCursor
            panelMessage.Visible = True
            ' The LostFocus handler is attached only while work is in progress. It is detached
            ' around the fix-up dialog and at the end so that it is never attached twice.
            AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus

            Dim ds As DataSet

            ' These arguments come straight from the text boxes rather than from the str fields,
            ' but MappingRule and DTDType must already be set by CheckBeforeEnvelop. The
            ' paper-file radio selects "1", otherwise "2".
            Dim MetaData As New MetaDataProcess(txtOrgNo.Text.Trim, txtOrgName.Text.Trim, txtDefaultStartDate.Text.Trim, MetaDataFileType, DTDType, MappingRule, txtDigitFilePath.Text.Trim,
                                                IIf(rbPaperFile.Checked, "1", "2"), txtDOrgNo.Text.Trim, txtDOrgName.Text.Trim)

            MetaData.Log = log
            ' UserDefined_MappingResult was filled by MappingRuleParsing during
            ' CheckBeforeEnvelop. It is only handed over for the user-defined rule.
            If MappingRule = DigitFileFolderMappingRule.使用者自定 Then
                MetaData.MappingResult = UserDefined_MappingResult
            End If

            ' The schema file named by the DTDSchemaFile_99 setting must sit in the startup
            ' folder. Without it the run stops before any metadata is read.
            If File.Exists(Application.StartupPath & "\" & My.Settings("DTDSchemaFile_99")) Then
                ' DoEvents lets pending UI messages run and Update repaints the panel at once.
                ' Without them the new step text would not show while the long call below blocks
                ' the UI thread.
                Windows.Forms.Application.DoEvents()
                labelMessage1.Text = "建立電子檔案詮釋資料與檔案目錄的資料表"
                labelMessage2.Text = ""
                panelMessage.Update()
                log.WriteLog("====================================================================================================")
                log.AddLog("建立電子檔案詮釋資料與檔案目錄的資料表")
                If MetaData.CreateDtdDS(Application.StartupPath & "\" & My.Settings("DTDSchemaFile_99")) Then '建立DTD(99niangDTD.xsd)
                    log.AddLog("建立電子檔案詮釋資料與檔案目錄的資料表完成")
                Else
                    log.AddLog("建立電子檔案詮釋資料與檔案目錄的資料表發生錯誤：" & MetaData.GetErrorMsg())
                    ShowInfoMsg("建立電子檔案詮釋資料與檔案目錄的資料表發生錯誤：" & MetaData.GetErrorMsg())
                    Exit Sub
                End If

            Else
                Me.Cursor = Cursors.Default
                ShowInfoMsg(My.Settings("DTDSchemaFile_99") & "檔案不存在，無法進行封裝！")

                Exit Sub
            End If

            Windows.Forms.Application.DoEvents()
            labelMessage1.Text = "讀取詮釋資料開始"
            labelMessage2.Text = ""
            panelMessage.Update()
            log.WriteLog("====================================================================================================")
            log.AddLog("讀取詮釋資料開始")

            ' The file format picks the reader and DTDType picks how many files are read. The
            ' three multi-case layouts use the single all-in-one file, while 清冊2份 reads separate
            ' case and document files. Only the XML all-in-one reader also receives
            ' strDefaultStartDate.
            Select Case MetaDataFileType

                Case EnumModule.MetaDataFileFormat.XML格式

                    Select Case DTDType
                        Case EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件, EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件_相同資料只列一次, EnumModule.MetaDataDTDFormat.清冊總表多案卷複合案件_9_0
                            If Not MetaData.ReadXmlMetaDataToDS1(txtMetaDataAllinOnePath.Text.Trim, strDefaultStartDate) Then
                                log.AddLog("讀取詮釋資料(" & txtMetaDataAllinOnePath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Me.Cursor = Cursors.Default
                                ShowInfoMsg("讀取詮釋資料(" & txtMetaDataAllinOnePath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Exit Sub
                            End If
                        Case EnumModule.MetaDataDTDFormat.清冊2份
                            If Not MetaData.ReadXmlMetaDataToDS(txtMetaDataCasePath.Text.Trim, txtMetaDataDocPath.Text.Trim) Then
                                log.AddLog("讀取詮釋資料(" & txtMetaDataCasePath.Text.Trim & "," & txtMetaDataDocPath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Me.Cursor = Cursors.Default
                                ShowInfoMsg("讀取詮釋資料(" & txtMetaDataCasePath.Text.Trim & "," & txtMetaDataDocPath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Exit Sub
                            End If
                    End Select
                Case EnumModule.MetaDataFileFormat.CSV多檔案設計案件_案卷資料分別紀錄在兩個檔案
                    Select Case DTDType
                        Case EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件, EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件_相同資料只列一次, EnumModule.MetaDataDTDFormat.清冊總表多案卷複合案件_9_0
                            If Not MetaData.ReadCsvMetaDataToDS(txtMetaDataAllinOnePath.Text.Trim) Then
                                log.AddLog("讀取詮釋資料(" & txtMetaDataAllinOnePath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Me.Cursor = Cursors.Default
                                ShowInfoMsg("讀取詮釋資料(" & txtMetaDataAllinOnePath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Exit Sub
                            End If

                        Case EnumModule.MetaDataDTDFormat.清冊2份
                            If Not MetaData.ReadCsvMetaDataToDS(txtMetaDataCasePath.Text.Trim, txtMetaDataDocPath.Text.Trim) Then
                                log.AddLog("讀取詮釋資料(" & txtMetaDataCasePath.Text.Trim & "," & txtMetaDataDocPath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Me.Cursor = Cursors.Default
                                ShowInfoMsg("讀取詮釋資料(" & txtMetaDataCasePath.Text.Trim & "," & txtMetaDataDocPath.Text.Trim & ")發生錯誤：" & MetaData.GetErrorMsg())
                                Exit Sub
                            End If
                    End Select
            End Select


            log.AddLog("讀取詮釋資料結束")
            ' The two error tables hold rows with required fields left blank or values outside the
            ' code tables. Either one being non-empty opens the fix-up dialog.
            ds = MetaData.GetMetaDataDS()
            ' 檢查並顯示出詮釋資料出現「需填欄位為空白」與「值不在代碼表範圍內」的資料
            If ds.Tables("附件七_案卷_錯誤").Rows.Count > 0 Or ds.Tables("附件七_案件_錯誤").Rows.Count > 0 Then
                log.WriteLog("====================================================================================================")
                log.AddLog("使用者修正詮釋資料開始")
                Me.Cursor = Cursors.Default
                ' The dialog edits the same DataSet instance. The progress panel is hidden and its
                ' LostFocus handler detached while the dialog is modal, then both are restored.
                ' Any result other than Cancel merges the corrections through MergeErrorDT. Cancel
                ' skips the merge, but packaging continues either way.
                Dim frmFix As New frmFixMustColValues()

                frmFix.dsMetaData = ds
                RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
                panelMessage.Visible = False
                Dim dr As DialogResult = frmFix.ShowDialog()
                If Not dr = Windows.Forms.DialogResult.Cancel Then
                    Call MetaData.MergeErrorDT(ds)
                    log.AddLog("處理使用者修正後的詮釋資料")
                Else
                    log.AddLog("使用者放棄詮釋資料的修正")
                End If
                log.AddLog("使用者修正詮釋資料結束")
                panelMessage.Visible = True
                AddHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            End If
            log.WriteLog("====================================================================================================")
            Me.Cursor = Cursors.WaitCursor
            Windows.Forms.Application.DoEvents()
            labelMessage1.Text = "開始移轉檔案目錄的資料到電子檔案詮釋資料的資料表中"
            labelMessage2.Text = ""
            panelMessage.Update()
            log.AddLog("開始移轉檔案目錄的資料到電子檔案詮釋資料的資料表中")
            '把檔案目錄內容轉換到詮釋資料內
            MetaData.TransferDataFromAtt7ToAtt4(My.Settings.預設卷次號內容)
            log.AddLog("結束移轉檔案目錄的資料到電子檔案詮釋資料的資料表中")

            '移除不一致的數位檔記錄
            If Not chkProcessFileCountInconsistent.Checked Then
                MetaData.RemoveInconsistentDigitFileRecord(ds)
            End If

            Windows.Forms.Application.DoEvents()
            labelMessage1.Text = "複製電子檔案詮釋資料DTD檔案開始"
            labelMessage2.Text = ""
            panelMessage.Update()

            Call CopyDTDFile(ds)

            Windows.Forms.Application.DoEvents()
            labelMessage1.Text = "產生待封裝電子檔案詮釋資料檔案開始"
            labelMessage2.Text = ""
            panelMessage.Update()
            log.WriteLog("====================================================================================================")
            log.AddLog("產生待封裝電子檔案詮釋資料檔案開始")

            MetaData.GenrateAtt4XMLFile(ds)
            log.AddLog("產生待封裝電子檔案詮釋資料檔案結束")


            ' Integer.Parse needs strVolumeSize to be whole-number text; an empty box was already
            ' replaced with 600 by CheckBeforeEnvelop. The two Boolean flags are True when rbSha1
            ' and rbDesYes are checked, and the certificate path comes from txtCert.
            Dim envelop As New EnvelopProcess(strOrgNo, strEnvelopOutputPath, strDigitFilePath, ds, Integer.Parse(strVolumeSize), IIf(rbSha1.Checked, True, False), IIf(rbDesYes.Checked, True, False), txtCert.Text)

            envelop.Log = log
            ' The algorithm names all come from My.Settings, so changing them needs no code change
            ' here.
            envelop.C_Algorithm = My.Settings.C_Algorithm
            envelop.D_Algorithm = My.Settings.D_Algorithm
            envelop.E_Algorithm = My.Settings.E_Algorithm
            envelop.S_Algorithm = My.Settings.S_Algorithm
            envelop.D_256_Algorithm = My.Settings.D_256_Algorithm
            envelop.S_256_Algorithm = My.Settings.S_256_Algorithm
            ' The card certificate, PIN and card object are form-level values passed through
            ' unchanged.
            envelop.strCardCert = u_strCardCert
            envelop.strPinCode = u_strPinCode
            envelop.Cerd = card

            Windows.Forms.Application.DoEvents()
            labelMessage1.Text = "開始「執行封裝」"
            labelMessage2.Text = ""
            panelMessage.Update()
            log.WriteLog("====================================================================================================")
            log.AddLog("開始「執行封裝」")

            ' ExeEnvelop receives panelMessage itself.
            envelop.ExeEnvelop(panelMessage)

            Me.Cursor = Cursors.Default
            ' _break is set back to False after every packaging run.
            _break = False
            RemoveHandler labelMessage1.LostFocus, AddressOf labelMessage_LostFocus
            panelMessage.Visible = False

            ' The summary is shown and logged only in interactive use, meaning no command-line
            ' arguments, and only when EnvelopProcess reports no error. Otherwise just the closing
            ' separator is written.
            If My.Application.CommandLineArgs.Count <= 0 AndAlso envelop.GetErrorMsg() = "" Then
                '加入紀錄
                ShowInfoMsg("「執行封裝」完成")
                log.WriteLog("「執行封裝」完成")
                ShowInfoMsg(MetaData.GetResultInfo() & vbCrLf & envelop.GetResultInfo())
                log.WriteLog(MetaData.GetResultInfo() & vbCrLf & envelop.GetResultInfo())
            End If
            log.WriteLog("====================================================================================================")
        End If


    End Sub

    ''' <summary>
    ''' Every failed rule appends one message to state, and all of them are shown together at the
    ''' end. The method also has side effects even when it fails: it fills the str fields, creates
    ''' the output and log folders, writes 600 into an empty volume box, replaces log with a new
    ''' WriteLogFile, sets MappingRule and parses the user mapping file.
    ''' </summary>
    Private Function CheckBeforeEnvelop() As Boolean
        Dim state As String = ""
        Dim validator As XmlValidator

        validator = New XmlValidator()

        strDigitFilePath = txtDigitFilePath.Text.Trim
        strEnvelopOutputPath = txtEnvelopOutputPath.Text.Trim

        strVolumeSize = txtVolumeSize.Text.Trim
        strLogPath = txtLogPath.Text.Trim
        strMetaDataAllinOnePath = txtMetaDataAllinOnePath.Text.Trim
        strMetaDataCasePath = txtMetaDataCasePath.Text.Trim
        strMetaDataDocPath = txtMetaDataDocPath.Text.Trim
        strUserDefinedPath = txtUserDefinedPath.Text.Trim
        strOrgNo = txtOrgNo.Text.Trim
        strOrgName = txtOrgName.Text.Trim
        strDefaultStartDate = txtDefaultStartDate.Text.Trim
        strCerPath = txtCert.Text.Trim

        If strOrgNo = "" Then
            state = state & "「檔案移出機關代碼」不可為空白" & vbLf
        End If

        If strOrgName = "" Then
            state = state & "「檔案移出機關名稱」不可為空白" & vbLf
        End If

        '待封裝電子檔案路徑
        If strDigitFilePath = "" Then
            state = state & "「待封裝電子檔案路徑」不可為空白" & vbLf
        ElseIf Not Directory.Exists(strDigitFilePath) Then
            state = state & "指定「待封裝電子檔案路徑」不存在" & vbLf
        End If

        '電子檔案封裝檔產出路徑
        If strEnvelopOutputPath = "" Then
            state = state & "「電子檔案封裝檔產出路徑」不可為空白" & vbLf
        ElseIf Not Directory.Exists(strEnvelopOutputPath) Then
            ' A missing output folder is created immediately, before the remaining checks are
            ' known to pass.
            Directory.CreateDirectory(strEnvelopOutputPath)
        End If

        ' The comparison is on the trimmed text. The non-empty test stops two empty paths from
        ' adding a second message on top of the "cannot be blank" ones.
        If strDigitFilePath = strEnvelopOutputPath AndAlso strDigitFilePath <> "" Then
            state = state & "「待封裝電子檔案路徑」不可和「電子檔案封裝檔產出路徑」相同" & vbLf
        End If

        '儲存媒體容量大小
        If strVolumeSize = "" Then
            ' The integer 600 is converted to the string "600" for strVolumeSize, so the later
            ' Integer.Parse sees "600".
            txtVolumeSize.Text = "600"
            strVolumeSize = 600
        ElseIf Not CheckNumber(strVolumeSize) Then
            state = state & "「儲存媒體容量大小」必須輸入正整數" & vbLf
        End If

        '紀錄檔路徑
        If strLogPath = "" Then
            state = state & "「紀錄檔路徑」不可為空白" & vbLf
        ElseIf Not Directory.Exists(strLogPath) Then
            Directory.CreateDirectory(strLogPath)
        End If

        '機關憑證公鑰(CER檔)路徑
        If rbDesYes.Checked Then
            If strCerPath = "" Then
                state = state & "「機關憑證公鑰(CER檔)路徑」不可為空白" & vbLf
            End If
        End If

        ' A new log is created on every attempt, even when earlier checks have already failed.
        ' lblSubMenu3_5 therefore always opens the latest attempt's log.
        log = New WriteLogFile(strLogPath)

        ' The three multi-case layouts need the single all-in-one path, while 清冊2份 needs both the
        ' case and document paths. XML content is checked only when MetaDataFileType is XML; CSV
        ' files are only checked for existence.
        Select Case DTDType
            Case EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件,
            EnumModule.MetaDataDTDFormat.清冊總表多案件_內容多案件_相同資料只列一次,
            EnumModule.MetaDataDTDFormat.清冊總表多案卷複合案件_9_0
                '詮釋資料路徑(案件)
                If strMetaDataAllinOnePath = "" Then
                    state = state & "「詮釋資料路徑」不可為空白" & vbLf
                ElseIf Not File.Exists(strMetaDataAllinOnePath) Then
                    state = state & "指定「詮釋資料路徑」不存在" & vbLf
                Else
                    If MetaDataFileType = EnumModule.MetaDataFileFormat.XML格式 Then
                        log.WriteLog("====================================================================================================")
                        log.AddLog("檢核詮釋資料格式開始")
                        validator.Validate(strMetaDataAllinOnePath, ValidationType.None) '此行為檢核XML內容的格式正確
                        If Not validator.Success Then
                            state = state & "詮釋資料格式錯誤：" & validator.GetErrorMsg()
                            log.AddLog("詮釋資料格式錯誤：" & validator.GetErrorMsg())

                        End If
                    End If
                End If
            Case EnumModule.MetaDataDTDFormat.清冊2份
                '詮釋資料路徑(案卷)
                If strMetaDataCasePath = "" Then
                    state = state & "「詮釋資料路徑(案卷)」不可為空白" & vbLf
                ElseIf Not File.Exists(strMetaDataCasePath) Then
                    state = state & "指定「詮釋資料路徑(案卷)」不存在" & vbLf
                Else
                    If MetaDataFileType = EnumModule.MetaDataFileFormat.XML格式 Then
                        log.WriteLog("====================================================================================================")
                        log.AddLog("檢核詮釋資料格式開始")

                        validator.Validate(strMetaDataCasePath, ValidationType.None) '此行為檢核XML內容的格式正確
                        If Not validator.Success Then
                            state = state & "詮釋資料(案卷)格式錯誤：" & validator.GetErrorMsg()
                            log.AddLog("詮釋資料格式錯誤：" & validator.GetErrorMsg())

                        End If

                        '+++++++++檢查XML檔案內 案卷必須要有的欄位+++++++++++++++++++++++++++++++++++++++++++++++
                        If validator.Success Then
                        Dim MetaDataDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
                        MetaDataDoc.XmlResolver = Nothing
                        MetaDataDoc.Load(strMetaDataCasePath)
                        ' Each name returned by checkRequestRowValues adds one "not entered" line.
                        ' For example, two missing column names give two lines in state.
                        Dim requestNullCol As stringCollection = checkRequestRowValues(MetaDataDoc, "案卷")
                        If requestNullCol.Count > 0 Then
                            For i As Integer = 0 To requestNullCol.Count - 1
                                state = state & requestNullCol(i) & "欄位未輸入" & vbLf
                            Next
                        End If
                        End If
                    End If
                End If


                '詮釋資料路徑(案件)
                If strMetaDataDocPath = "" Then
                    state = state & "「詮釋資料路徑(案件)」不可為空白" & vbLf
                ElseIf Not File.Exists(strMetaDataDocPath) Then
                    state = state & "指定「詮釋資料路徑(案件)」不存在" & vbLf
                Else
                    If MetaDataFileType = EnumModule.MetaDataFileFormat.XML格式 Then
                        log.WriteLog("====================================================================================================")
                        log.AddLog("檢核詮釋資料格式開始")
                        validator.Validate(strMetaDataDocPath, ValidationType.None) '此行為檢核XML內容的格式正確
                        If Not validator.Success Then
                            state = state & "詮釋資料(案件)格式錯誤：" & validator.GetErrorMsg()
                            log.AddLog("詮釋資料格式錯誤：" & validator.GetErrorMsg())

                        End If

                        '+++++++++檢查XML檔案內 案件必須要有的欄位+++++++++++++++++++++++++++++++++++++++++++++++
                        If validator.Success Then
                        Dim MetaDataDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
                        MetaDataDoc.XmlResolver = Nothing
                        MetaDataDoc.Load(strMetaDataDocPath)
                        Dim requestNullCol As stringCollection = checkRequestRowValues(MetaDataDoc, "案件")
                        If requestNullCol.Count > 0 Then
                            For i As Integer = 0 To requestNullCol.Count - 1
                                state = state & requestNullCol(i) & "欄位未輸入" & vbLf
                            Next
                        End If
                        End If

                    End If
                End If

        End Select
        log.AddLog("檢核詮釋資料格式結束")

        '電子檔案與詮釋資料對應方案
        '設定電子檔案與詮釋資料對應方案的對應關係
        If rbtDocNo.Checked Then
            MappingRule = DigitFileFolderMappingRule.使用檔案編號
        ElseIf rbtFileNo.Checked Then
            MappingRule = DigitFileFolderMappingRule.使用案件編號
        Else
            MappingRule = DigitFileFolderMappingRule.使用者自定
            '依使用者自建之對照表檔案
            If strUserDefinedPath = "" Then
                state = state & "「依使用者自建之對照表檔案」不可為空白" & vbLf
            Else
                log.WriteLog("====================================================================================================")
                log.AddLog("讀取使用者自建之對照表檔案開始")
                UserDefined_MappingResult = MappingRuleParsing(strUserDefinedPath)
                log.AddLog("讀取使用者自建之對照表檔案結束")
            End If

        End If


        ' The signing certificate (smart card or software certificate, both in CurrentUser\My) is
        ' chosen only when every other check passed. Bad inputs therefore never trigger a card access.
        If state = "" Then
            ' An empty string from CheckCardCer means success. Any other value is appended to
            ' state as the reason.
            Dim ca As String = Me.CheckCardCer(KeyNumber.Signature, 憑證類型.簽章憑證)
            If ca <> "" Then
                state = state & "指定「智慧卡」無法讀取憑證，" & ca & vbLf
            End If
        End If


        ' TrimEnd(vbLf) drops the trailing line feed left by the last message before all messages
        ' are shown in one box. Returning False makes StartEnvelopSteps do nothing, so the
        ' progress panel never appears.
        If state <> "" Then
            MessageBox.Show(state.TrimEnd(vbLf))
            Return False
        End If

        Return True
    End Function

#End Region


End Class
