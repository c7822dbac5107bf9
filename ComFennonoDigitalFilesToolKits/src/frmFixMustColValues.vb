' Lets the user fill in required metadata fields for rows that failed checking, in the 附件七_案卷_錯誤
' and 附件七_案件_錯誤 tables held in dsMetaData. On load, each error table found is bound to its grid.
' Required columns are those whose matching schema table column disallows DBNull; their headers
' get "(*)", and ReDrawBackColor paints their empty cells red. Validation commits the edits, runs
' CheckData on each table in turn and closes with OK only when both pass. The rows can also be
' saved to CSV, or previewed for printing through a DataGridViewPrinter that SetupThePrinting
' builds and PrintPage drives page by page.
Imports System.Drawing.Printing
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class frmFixMustColValues
    ''' <summary>
    ''' Holds the 案卷 error table itself, or Nothing when the data set lacks it. Because it is the
    ''' grid's DataSource, cell edits are written straight into this table inside dsMetaData.
    ''' </summary>
    Private dtErrorCase As DataTable
    Private dtErrorDoc As DataTable
    ''' <summary>
    ''' Must be set before the form loads, since Load reads both the error tables and the schema
    ''' tables 附件七_案卷 and 附件七_案件 from it.
    ''' </summary>
    Public Property dsMetaData As DataSet
    ''' <summary>
    ''' Created in SetupThePrinting, so PrintPage can only run after a confirmed print dialog has
    ''' built it.
    ''' </summary>
    Private MyDataGridViewPrinter As DataGridViewPrinter   '宣告給 DataGridView的列印引擎
    Private Sub frmFixMustColValues_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '此程式僅有一般案卷及一般案件兩種表單
        Try
            ' Clearing the filter on the default view makes every error row visible in the grid.
            If dsMetaData.Tables.Contains("附件七_案卷_錯誤") Then
                dsMetaData.Tables("附件七_案卷_錯誤").DefaultView.RowFilter = ""
                dtErrorCase = dsMetaData.Tables("附件七_案卷_錯誤")
            Else
                dtErrorCase = Nothing
            End If

            If Not IsNothing(dtErrorCase) Then
                DGCase.AllowUserToAddRows = False
                DGCase.AllowUserToDeleteRows = False
                DGCase.ReadOnly = False
                DGCase.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                DGCase.CellBorderStyle = DataGridViewCellBorderStyle.None
                DGCase.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

                ' The schema lookup below uses the same index as the grid column. The error
                ' table's columns must therefore line up position by position with 附件七_案卷, and
                ' that table needs at least as many columns.
                DGCase.ColumnCount = dtErrorCase.Columns.Count
                For idx As Integer = 0 To DGCase.ColumnCount - 1
                    DGCase.Columns(idx).DataPropertyName = dtErrorCase.Columns(idx).ColumnName
                    DGCase.Columns(idx).HeaderText = dtErrorCase.Columns(idx).ColumnName
                    If Not dsMetaData.Tables("附件七_案卷").Columns(idx).AllowDBNull Then
                        ' This suffix is the only marker ReDrawBackColor uses to find required
                        ' columns.
                        DGCase.Columns(idx).HeaderText &= "(*)"
                    End If
                Next
                DGCase.DataSource = dtErrorCase
                DGCase.AutoResizeColumns()
                ' Painting runs after binding, because the grid rows exist only once DataSource is
                ' set.
                ReDrawBackColor(DGCase)
            End If

            If dsMetaData.Tables.Contains("附件七_案件_錯誤") Then
                dsMetaData.Tables("附件七_案件_錯誤").DefaultView.RowFilter = ""
                dtErrorDoc = dsMetaData.Tables("附件七_案件_錯誤")
            Else
                dtErrorDoc = Nothing
            End If

            If Not IsNothing(dtErrorDoc) Then
                DGDoc.AllowUserToAddRows = False
                DGDoc.AllowUserToDeleteRows = False
                DGDoc.ReadOnly = False
                DGDoc.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                DGDoc.CellBorderStyle = DataGridViewCellBorderStyle.None
                DGDoc.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

                DGDoc.ColumnCount = dtErrorDoc.Columns.Count - 1
                For idx As Integer = 0 To DGDoc.ColumnCount - 1
                    DGDoc.Columns(idx).DataPropertyName = dtErrorDoc.Columns(idx).ColumnName
                    DGDoc.Columns(idx).HeaderText = dtErrorDoc.Columns(idx).ColumnName
                    If Not dsMetaData.Tables("附件七_案件").Columns(idx).AllowDBNull Then
                        DGDoc.Columns(idx).HeaderText &= "(*)"
                    End If
                Next
                dtErrorCase.DefaultView.RowFilter = ""
                DGDoc.DataSource = dtErrorDoc
                DGDoc.AutoResizeColumns()
                ReDrawBackColor(DGDoc)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "提示訊息")
        End Try
    End Sub
    ''' <summary>
    ''' Scans every column whose header contains "(*)" and paints a cell red when its value is
    ''' DBNull or an empty string. It only ever sets red and never clears a colour.
    ''' </summary>
    Private Sub ReDrawBackColor(ByVal argDataGrid As DataGridView)
        For colIdx As Integer = 0 To argDataGrid.Columns.Count - 1
            If argDataGrid.Columns(colIdx).HeaderText.Contains("(*)") Then '滿足條件
                For rowIdx As Integer = 0 To argDataGrid.Rows.Count - 1
                    If IsDBNull(argDataGrid(colIdx, rowIdx).Value) Then
                        argDataGrid(colIdx, rowIdx).Style.BackColor = Color.Red
                    ElseIf argDataGrid(colIdx, rowIdx).Value = "" Then
                        argDataGrid(colIdx, rowIdx).Style.BackColor = Color.Red
                    End If
                Next
            End If
        Next
    End Sub
    Private Sub btnSaveCSV_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveCSV.Click
        ' Each table is offered for saving only when it exists and has rows. The same save dialog
        ' is reused, so two dialogs can appear one after the other.
        If Not IsNothing(dtErrorCase) AndAlso dtErrorCase.Rows.Count > 0 Then
            SFileBrowser.Title = "檔案目錄(案卷)未通過檢核的資料存檔"
            SFileBrowser.FileName = "案卷.csv"
            If SFileBrowser.ShowDialog() = DialogResult.OK Then
                ' The schema table's columns are passed along with the rows. A False return is
                ' reported as a failed save.
                If Not PublicFunctions.SaveFileToCSV(SFileBrowser.FileName, dtErrorCase, dsMetaData.Tables("附件七_案卷").Columns) Then
                    MsgBox("檔案目錄(案卷)未通過檢核的資料存檔失敗", MsgBoxStyle.Critical, "提示訊息")
                End If
                ReDrawBackColor(DGCase)
            End If
        End If

        If Not IsNothing(dtErrorDoc) AndAlso dtErrorDoc.Rows.Count > 0 Then
            SFileBrowser.Title = "檔案目錄(案件)未通過檢核的資料存檔"
            SFileBrowser.FileName = "案件.csv"
            If SFileBrowser.ShowDialog() = DialogResult.OK Then
                If Not PublicFunctions.SaveFileToCSV(SFileBrowser.FileName, dtErrorDoc, dsMetaData.Tables("附件七_案件").Columns) Then
                    MsgBox("檔案目錄(案件)未通過檢核的資料存檔失敗", MsgBoxStyle.Critical, "提示訊息")
                End If
                ReDrawBackColor(DGDoc)
            End If
        End If
    End Sub
    Private Sub btnValidation_Click(sender As System.Object, e As System.EventArgs) Handles btnValidation.Click
        'DataGridView的資料會改變原始的DataTable的資料，這裡先後呼叫 CheckData此function時
        '第一次呼叫時已將原始資料改變，所以第二次看不到原本的資料，只看到自已輸入上去的資料
        'dtError.AcceptChanges() 只將原來的資料刷掉，無法針對最後一次的輸入資料保留原來的資料
        Dim ret As String
        Try
            If dtErrorCase IsNot Nothing Then
                ' Commits the grid edits as the rows' current values so that CheckData reads what
                ' the user typed.
                dtErrorCase.AcceptChanges()
                ret = CheckData(dtErrorCase, dsMetaData.Tables("附件七_案卷"))
                If ret <> "" Then
                    MsgBox(ret, MsgBoxStyle.Critical, "提示訊息")
                    ReDrawBackColor(DGCase)
                    ' Stops at the first failing table, so 附件七_案件 is checked only after 附件七_案卷
                    ' passes.
                    Exit Sub
                End If
            End If

            If dtErrorDoc IsNot Nothing Then
                dtErrorDoc.AcceptChanges()
                ret = CheckData(dtErrorDoc, dsMetaData.Tables("附件七_案件"))
                If ret <> "" Then
                    MsgBox(ret, MsgBoxStyle.Critical, "提示訊息")
                    ReDrawBackColor(DGDoc)
                    Exit Sub
                End If
            End If

            ' An OK result tells the caller that the edited rows in dsMetaData are now complete.
            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "提示訊息")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        '於Form之DialogResult屬性中取得要修改的表單資料
        '更新完畢則回傳
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns "" when every required field of every row is filled, and otherwise one line per
    ''' empty field, with rows numbered from 1. For example, DBNull in column X of the row at index
    ''' 2 yields "資料行:3,必填欄位(X)未填寫". Schema columns are matched to data columns by position.
    ''' </summary>
    Private Function CheckData(argDT As DataTable, argSchemaDT As DataTable) As String
        Dim RetString As String = ""
        Try
            '註:argDT 不一定只有一筆資料
            For ri As Integer = 0 To argDT.Rows.Count - 1
                ' The loop is bounded by the schema table's column count, and argDT is indexed
                ' with the same ci.
                For ci = 0 To argSchemaDT.Columns.Count - 1
                    If Not argSchemaDT.Columns(ci).AllowDBNull Then  '必填欄
                        If IsDBNull(argDT.Rows(ri)(ci)) Then  'null
                            RetString &= "資料行:" & ri + 1 & ",必填欄位(" & argDT.Columns(ci).ColumnName & ")未填寫" & vbCrLf
                        ElseIf argDT.Rows(ri)(ci) = "" Then  '空白
                            RetString &= "資料行:" & ri + 1 & ",必填欄位(" & argDT.Columns(ci).ColumnName & ")未填寫" & vbCrLf
                        End If
                    Else  '非必填欄
                        Continue For
                    End If
                Next
            Next
        Catch ex As Exception
            ' The exception text is appended, so a failure still returns a non-empty string and
            ' keeps the form from closing with OK.
            RetString &= ex.Message
        End Try
        Return RetString
    End Function

    Private Sub MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        ' A True result means rows remain, and setting HasMorePages makes the PrintDocument raise
        ' PrintPage again for the next page.
        If MyDataGridViewPrinter.DrawDataGridView(e.Graphics) Then
            e.HasMorePages = True
        End If
    End Sub

    Private Sub btnPrintPreview_Click(sender As Object, e As EventArgs) Handles btnPrintPreview.Click
        ' The preview opens only if the user confirmed the print dialog.
        If SetupThePrinting() Then
            Dim MyPrintPreviewDialog As New PrintPreviewDialog()
            MyPrintPreviewDialog.Document = MyPrintDocument
            ' Mono's preview keeps the controller of the last preview on the document, so a later preview would be empty.
            MyPrintDocument.PrintController = New StandardPrintController()

            MyPrintPreviewDialog.ShowDialog()
        End If
    End Sub

    Private Function SetupThePrinting() As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog
        MyPrintDialog.AllowCurrentPage = False
        MyPrintDialog.AllowPrintToFile = False
        MyPrintDialog.AllowSelection = False
        MyPrintDialog.AllowSomePages = False
        MyPrintDialog.PrintToFile = False
        MyPrintDialog.ShowHelp = False
        MyPrintDialog.ShowNetwork = False

        ' On cancel, neither the document settings nor MyDataGridViewPrinter are touched.
        If MyPrintDialog.ShowDialog <> DialogResult.OK Then
            Return False
        End If

        '利用一些選項設定PrintDocument的屬性
        MyPrintDocument.DocumentName = "檔案目錄詮釋資料"
        MyPrintDocument.PrinterSettings = MyPrintDialog.PrinterSettings
        MyPrintDocument.DefaultPageSettings = MyPrintDialog.PrinterSettings.DefaultPageSettings
        ' Margins are in hundredths of an inch, so each edge gets 0.4 inch.
        MyPrintDocument.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)

        '建立新的DataGridViewPrinter當列印引擎準備列印時
        MyDataGridViewPrinter = New DataGridViewPrinter(CType(TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0), DataGridView), MyPrintDocument, True, True, CStr(IIf(TabControl1.SelectedIndex = 0, "附件七_案卷", "附件七_案件")), New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Point), Color.Black, True)
        Return True
    End Function

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' On a tab switch, the grid on the newly shown tab is resized and repainted, again taking
        ' the tab's first control as its DataGridView.
        CType(TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0), DataGridView).AutoResizeColumns()

        ReDrawBackColor(CType(TabControl1.TabPages(TabControl1.SelectedIndex).Controls(0), DataGridView))
    End Sub
End Class
