' Loads and saves form settings kept in INI files beside the executable, formats Word tables and
' reads values out of XML documents, and switches the visible content panels when submenu labels
' are clicked. Each INI reader or writer first creates its file through a Create… helper when the
' file is missing, then opens it and works only on keys in the [Startup] section. History settings
' become a new row in the shared HistoryDT.DT table. Sample and environment settings are pushed
' straight into form controls. The environment loader and saver use the same key names, so the INI
' file round-trips through the form.
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging

Imports System.Windows.Forms
Imports System.IO.Compression
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json
Imports Microsoft.Ink
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class frmDetailScreen
    Inherits Form

    ''' <summary>
    ''' Sets the whole table range to 12-point text in the named font, centred horizontally and
    ''' vertically. It then sets six border types separately: the four outer edges plus the inside
    ''' horizontal and inside vertical lines. Each gets a single line, 0.5 pt wide, in automatic
    ''' colour.
    ''' </summary>
    Private Sub SetTableFormat(dt As Word.Table)
        '表格字型設定
        dt.Range.Font.Size = 12
        dt.Range.Font.Name = "標楷體"

        '段落置中
        ' Ctrl+ e 讓整個表格都置中
            dt.Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter
            '垂直置中
            dt.Range.Cells.VerticalAlignment = Word.WdCellVerticalAlignment.wdCellAlignVerticalCenter

        '設定 table border
        '左邊界
        dt.Borders(Word.WdBorderType.wdBorderLeft).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderLeft).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderLeft).Color = Word.WdColor.wdColorAutomatic

        '頂邊界
        dt.Borders(Word.WdBorderType.wdBorderTop).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderTop).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderTop).Color = Word.WdColor.wdColorAutomatic

        '底邊界
        dt.Borders(Word.WdBorderType.wdBorderBottom).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderBottom).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderBottom).Color = Word.WdColor.wdColorAutomatic

        '內部水平
        dt.Borders(Word.WdBorderType.wdBorderHorizontal).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderHorizontal).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderHorizontal).Color = Word.WdColor.wdColorAutomatic

        '內部垂直
        dt.Borders(Word.WdBorderType.wdBorderVertical).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderVertical).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderVertical).Color = Word.WdColor.wdColorAutomatic

        '右邊界
        dt.Borders(Word.WdBorderType.wdBorderRight).LineStyle = Word.WdLineStyle.wdLineStyleSingle
        dt.Borders(Word.WdBorderType.wdBorderRight).LineWidth = Word.WdLineWidth.wdLineWidth050pt
        dt.Borders(Word.WdBorderType.wdBorderRight).Color = Word.WdColor.wdColorAutomatic
    End Sub
    ''' <summary>
    ''' Returns an empty string whenever no list item is selected (SelectedIndex -1), even if text
    ''' has been typed into the box; otherwise it returns the displayed text.
    ''' </summary>
    Private Function GetDdlSelected(cbx As ComboBox) As String
        If cbx.SelectedIndex = -1 Then
            Return ""
        Else
            Return cbx.Text.ToString()
        End If
    End Function
    ''' <summary>
    ''' Evaluates "descendant::" plus the element name from the document node, so matching elements
    ''' at any depth are found. It returns the inner text of the first one, in document order, whose
    ''' Name attribute exactly equals AttValue. For example, with EleName "Item" and AttValue
    ''' "Title", &lt;Item Name="Title"&gt;abc&lt;/Item&gt; yields "abc". An empty string comes back
    ''' both when nothing matches and when the match has no text.
    ''' </summary>
    Private Function GetElementValueByAttribute(EleName As String, AttValue As String, doc As XmlDocument) As String
        Dim sFilter As String = "descendant::" & EleName
        Dim xNodeList As XmlNodeList = doc.SelectNodes(sFilter)
        For Each xNode As XmlNode In xNodeList
            ' Elements without a Name attribute return Nothing from Attributes("Name"), so they
            ' are skipped rather than dereferenced.
            If Not xNode.Attributes("Name") Is Nothing Then
                If xNode.Attributes("Name").InnerText = AttValue Then
                    Return xNode.InnerText
                End If
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Builds exactly one new row in HistoryDT.DT from the [Startup] keys of History.ini and
    ''' appends it, so every call adds another row. Keys with other names are ignored. Any exception
    ''' shows its message, and the row is then not added.
    ''' </summary>
    Sub GetCommandlineHistory()
        Dim iniFileName As String
        Dim iniF As IniFile.IniFile
        Dim MyKey As IniFile.Key
        Dim keys As ArrayList = New ArrayList
        iniFileName = "History.ini"
        Try
            If (Not System.IO.File.Exists(Application.StartupPath + "\" + iniFileName)) Then
                CreateCommandlineHistory(Application.StartupPath)
            End If
            iniF = New IniFile.IniFile(Application.StartupPath + "\" + iniFileName, False)
            Dim dr As DataRow
            dr = HistoryDT.DT.NewRow
            ' NUM defaults to "1" and keeps that value when the file has no NUM key.
            dr("NUM") = "1"

            keys = iniF.GetKeys("Startup")

            For Each MyKey In keys
                Select Case MyKey.Name
                    Case "NUM"
                        dr("NUM") = MyKey.Value
                    Case "HistoryItem"
                        dr("HistoryItem") = MyKey.Value
                    Case "HistoryPlanNo"
                        dr("HistoryPlanNo") = MyKey.Value
                    Case "HistoryDate"
                        dr("HistoryDate") = MyKey.Value
                    Case "HistoryRangeS"
                        dr("HistoryRangeS") = MyKey.Value
                    Case "HistoryRangeE"
                        dr("HistoryRangeE") = MyKey.Value
                    Case "HistoryOnLineAmount"
                        ' If storing an amount throws, the error is swallowed, so the remaining
                        ' keys still load and the row is still added without that value.
                        Try
                            dr("HistoryOnLineAmount") = MyKey.Value
                        Catch ex As Exception

                        End Try
                    Case "HistoryPaperAmount"
                        Try
                            dr("HistoryPaperAmount") = MyKey.Value
                        Catch ex As Exception

                        End Try
                End Select
            Next

            ' The row is added only after every key has been read.
            HistoryDT.DT.Rows.Add(dr)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the [Startup] keys of sample.ini to the sampling controls in the order the keys
    ''' appear in the file. The fallbacks under sampleYear and samplePercentageType test controls
    ''' set by other keys, so they only see those values if those keys come earlier in the file.
    ''' </summary>
    Sub GetCommandlineSample()
        Dim iniFileName As String
        Dim iniF As IniFile.IniFile
        Dim MyKey As IniFile.Key
        Dim keys As ArrayList = New ArrayList
        iniFileName = "sample.ini"
        Try

            If (Not System.IO.File.Exists(Application.StartupPath + "\" + iniFileName)) Then
                CreateGetCommandlineSample(Application.StartupPath)
            End If

            iniF = New IniFile.IniFile(Application.StartupPath + "\" + iniFileName, False)
            keys = iniF.GetKeys("Startup")

            For Each MyKey In keys
                Select Case MyKey.Name
                    Case "txYearS1"
                        txYearS1.Text = MyKey.Value
                    Case "txYearE1"
                        txYearE1.Text = MyKey.Value
                    Case "sampleAll"
                        ' Any casing of "true" selects rbAll1; every other value, including blank,
                        ' selects rbGroup1.
                        If (MyKey.Value.ToLower().Equals("true")) Then rbAll1.Checked = True Else rbGroup1.Checked = True
                    Case "sampleYear"
                        ' Only "true" forces rbGroup1. rbAll1 is then chosen when neither button
                        ' is checked or when either year box is blank. For example,
                        ' sampleYear=true with an empty txYearE1 ends with rbAll1 checked.
                        If (MyKey.Value.ToLower().Equals("true")) Then rbGroup1.Checked = True
                        If rbAll1.Checked = False And rbGroup1.Checked = False Then rbAll1.Checked = True
                        If txYearS1.Text = "" Or txYearE1.Text = "" Then rbAll1.Checked = True
                    Case "EnveElecFile" 'ById = "rbType11">類型001: 檔案載體
                        ' A value other than "true" leaves the radio button's current state
                        ' unchanged.
                        If (MyKey.Value.ToLower().Equals("true")) Then rbType11.Checked = True
                    Case "EnveElecPhoto" 'ById = "rbType22">類型002: 媒介(含圖片)
                        If (MyKey.Value.ToLower().Equals("true")) Then rbType22.Checked = True
                    Case "EnveElecAll" 'ById = "rbType33">類型003: 序列/多媒體結構
                        If (MyKey.Value.ToLower().Equals("true")) Then rbType33.Checked = True
                    Case "sampleAmountType" 'ById = "rbRtype11">抽樣案卷筆數
                        If (MyKey.Value.ToLower().Equals("true")) Then rbRtype11.Checked = True
                    Case "sampleAmount"
                        ' A blank count falls back to 5.
                        txNum1.Text = MyKey.Value
                        If txNum1.Text = "" Then txNum1.Text = "5"
                    Case "samplePercentageType" 'ById = "rbRtype22">抽樣案卷百分比:
                        If (MyKey.Value.ToLower().Equals("true")) Then rbRtype22.Checked = True
                        ' Guarantees that one of the count and percentage options is checked,
                        ' defaulting to the count option.
                        If (rbRtype22.Checked = False And rbRtype11.Checked = False) Then rbRtype11.Checked = True
                    Case "samplePercentage"
                        txPercent1.Text = MyKey.Value
                        ' A blank percentage falls back to 10.
                        If txPercent1.Text = "" Then txPercent1.Text = "10"
                End Select
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the [Startup] keys of Environment.ini into the application-server (App1–App10),
    ''' database-server (DB1–DB9) and storage-format (Store1–Store3) controls. A key absent from the
    ''' file leaves its control as it was. These key-to-control pairs must match SaveEnvironment.
    ''' </summary>
    Sub GetEnvironment()

        Dim iniFileName As String
        Dim iniF As IniFile.IniFile
        Dim MyKey As IniFile.Key
        Dim keys As ArrayList = New ArrayList


        iniFileName = "Environment.ini"
        Try
            '先檢查本機有無Environment.ini
            If (Not System.IO.File.Exists(Application.StartupPath + "\" + iniFileName)) Then
                CreateEnvironmentFile(Application.StartupPath)
            End If
            iniF = New IniFile.IniFile(Application.StartupPath + "\" + iniFileName, False)
            keys = iniF.GetKeys("Startup")

            For Each MyKey In keys
                Select Case MyKey.Name
                    Case "App1"
                        ddlAppOs.Text = MyKey.Value
                    Case "App2"
                        ddlAppIis.Text = MyKey.Value
                    Case "App3"
                        ddlAppNet.Text = MyKey.Value
                    Case "App4"
                        txAppCpu.Text = MyKey.Value
                    Case "App5"
                        txAppRam.Text = MyKey.Value
                    Case "App6"
                        txAppHd.Text = MyKey.Value
                    Case "App7"
                        txAppHdTotal.Text = MyKey.Value
                    Case "App8"
                        txAppHdUsed.Text = MyKey.Value
                    Case "App9"
                        txAppHdAvg.Text = MyKey.Value
                    Case "App10"
                        txAppHdWarn.Text = MyKey.Value
                    Case "DB1"
                        ddlDbOs.Text = MyKey.Value
                    Case "DB2"
                        ddlDbDataBase.Text = MyKey.Value
                    Case "DB3"
                        txDbCpu.Text = MyKey.Value
                    Case "DB4"
                        txDbRam.Text = MyKey.Value
                    Case "DB5"
                        txDbHd.Text = MyKey.Value
                    Case "DB6"
                        txDbHdTotal.Text = MyKey.Value
                    Case "DB7"
                        txDbHdUsed.Text = MyKey.Value
                    Case "DB8"
                        txDbHdAvg.Text = MyKey.Value
                    Case "DB9"
                        txDbHdWarn.Text = MyKey.Value
                    Case "Store1"
                        txTypeFormat.Text = MyKey.Value
                    Case "Store2"
                        txCdromFormat.Text = MyKey.Value
                    Case "Store3"
                        txDiskFormat.Text = MyKey.Value
                End Select
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Creates Environment.ini if it is missing, loads it, updates each key from the matching
    ''' control, and saves the whole file back to the same path. Combo-box texts are written as
    ''' shown, while text-box values are trimmed. A failure reports both the message and the stack
    ''' trace.
    ''' </summary>
    Sub SaveEnvironment()
        Dim iniFileName As String
        Dim iniF As IniFile.IniFile

        iniFileName = "Environment.ini"
        Try
            '先檢查本機有無Environment.ini
            If (Not System.IO.File.Exists(Application.StartupPath + "\" + iniFileName)) Then
                CreateEnvironmentFile(Application.StartupPath)
            End If
            iniF = New IniFile.IniFile(Application.StartupPath + "\" + iniFileName, False)

            iniF.ChangeValue("App1", "Startup", ddlAppOs.Text)
            iniF.ChangeValue("App2", "Startup", ddlAppIis.Text)
            iniF.ChangeValue("App3", "Startup", ddlAppNet.Text)
            iniF.ChangeValue("App4", "Startup", txAppCpu.Text.Trim)
            iniF.ChangeValue("App5", "Startup", txAppRam.Text.Trim)
            iniF.ChangeValue("App6", "Startup", txAppHd.Text.Trim)
            iniF.ChangeValue("App7", "Startup", txAppHdTotal.Text.Trim)
            iniF.ChangeValue("App8", "Startup", txAppHdUsed.Text.Trim)
            iniF.ChangeValue("App9", "Startup", txAppHdAvg.Text.Trim)
            iniF.ChangeValue("App10", "Startup", txAppHdWarn.Text.Trim)
            iniF.ChangeValue("DB1", "Startup", ddlDbOs.Text)
            iniF.ChangeValue("DB2", "Startup", ddlDbDataBase.Text)
            iniF.ChangeValue("DB3", "Startup", txDbCpu.Text.Trim)
            iniF.ChangeValue("DB4", "Startup", txDbRam.Text.Trim)
            iniF.ChangeValue("DB5", "Startup", txDbHd.Text.Trim)
            iniF.ChangeValue("DB6", "Startup", txDbHdTotal.Text.Trim)
            iniF.ChangeValue("DB7", "Startup", txDbHdUsed.Text.Trim)
            iniF.ChangeValue("DB8", "Startup", txDbHdAvg.Text.Trim)
            iniF.ChangeValue("DB9", "Startup", txDbHdWarn.Text.Trim)
            iniF.ChangeValue("Store1", "Startup", txTypeFormat.Text.Trim)
            iniF.ChangeValue("Store2", "Startup", txCdromFormat.Text.Trim)
            iniF.ChangeValue("Store3", "Startup", txDiskFormat.Text.Trim)
            ' Nothing is written to disk until this call, so an exception in any ChangeValue above
            ' leaves the file untouched.
            iniF.Save(Application.StartupPath + "\" + iniFileName)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Trace:" & ex.StackTrace)
        End Try
    End Sub

    Private Sub PictureBox35_Click(sender As Object, e As EventArgs) Handles PictureBox35.Click

    End Sub

    ''' <summary>
    ''' Each submenu handler hides every other content panel, including pnlSubMenu1_3Content,
    ''' because the 3_6 menu reuses that panel. This handler also replaces notes with a new empty
    ''' two-column table (category, content) bound to dgvNotes. As a result, notes entered earlier
    ''' are dropped every time this menu is clicked.
    ''' </summary>
    Private Sub lblSubMenu3_2_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_2.Click
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = True
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        '打開就先預設檔案徵集階段"檔案徵集註"註記。
        notes = New DataTable
        notes.Columns.Add("類別")
        notes.Columns.Add("內容")
        dgvNotes.DataSource = notes
        CboNoteType.Text = "檔案徵集註"
    End Sub

    ''' <summary>
    ''' Shows its panel and presets the classification-number position option.
    ''' </summary>
    Private Sub lblSubMenu3_3_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_3.Click
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = True
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        '打開就先安排"原分類號前"的選項
        CboCatFix.Text = "原分類號前"

    End Sub


    Private Sub lblSubMenu3_4_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_4.Click
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = True
        pnlSubMenu1_3Content.Visible = False
        ' Hides the completion label so a result from an earlier check is not shown when the panel
        ' reopens.
        lblEnveCheckDone.Visible = False
    End Sub
    Private Sub pnlTopBanner_Paint(sender As Object, e As PaintEventArgs) Handles pnlTopBanner.Paint
        Console.WriteLine("Devon Maybe Something Wrong")
    End Sub


    ''' <summary>
    ''' Both stop buttons only set the shared _break flag, so stopping takes effect only where other
    ''' code reads that flag.
    ''' </summary>
    Private Sub buttonBreak_Click(sender As Object, e As EventArgs) Handles buttonBreak.Click
        _break = True
    End Sub
    Private Sub buttonBreak1_Click(sender As Object, e As EventArgs) Handles buttonBreak1.Click
        _break = True
    End Sub
    ''' <summary>
    ''' Opens the manual only if the PDF sits in the startup folder; any error raised while opening
    ''' it is ignored.
    ''' </summary>
    Private Sub lblManual_Click(sender As Object, e As EventArgs) Handles lblManual.Click

        '"檢視使用說明書"
        If Not File.Exists(Application.StartupPath & "\" & "電子封裝檔工具箱安裝及操作手冊V4_8_9.pdf") Then
            MessageBox.Show("使用說明書不存在，無法檢視")
            Return
        End If
        Try
            OpenDocument(Application.StartupPath & "\" & "電子封裝檔工具箱安裝及操作手冊V4_8_9.pdf")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the 1_2 panel and hides the date-switch combo box.
    ''' </summary>
    Private Sub lblSubMenu1_2_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_2.Click
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu1_2Content.Visible = True
        pnlSubMenu1_3Content.Visible = False
        CboDateSwitchDI.Visible = False
    End Sub

    ''' <summary>
    ''' Both link labels open SetForm modally and rebuild the drop-downs with InitDdl only after the
    ''' dialog closes.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim fSetForm As New SetForm
        fSetForm.ShowDialog()
        InitDdl()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim fSetForm As New SetForm
        fSetForm.ShowDialog()
        InitDdl()
    End Sub
    ''' <summary>
    ''' Reuses pnlSubMenu1_3Content for this menu, shows the signing-method group, and gives the
    ''' panel a light blue background (RGB 197, 229, 244).
    ''' </summary>
    Private Sub lblSubMenu3_6_Click(sender As Object, e As EventArgs) Handles lblSubMenu3_6.Click
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu1_3Content.Visible = True
        gbSignMethod.Visible = True
        pnlSubMenu1_3Content.BackColor = Color.FromArgb(197, 229, 244)
    End Sub
End Class
