' Checks a chosen folder tree for transfer envelope XML files and reports validation results at
' three nesting levels. A first recursive pass counts every .xml file to size the progress bar. A
' second pass classifies each file with Util.是否為封裝檔 and keeps only 移轉封裝檔 files, as
' TransferEnvelope objects in arr6. The start handler then walks each envelope's media envelopes
' and their electronic file envelopes, counting failed validations and shortfalls against declared
' counts into three labels. The stop button only sets _break, which the loops poll between
' Application.DoEvents calls.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class CheckTransferEnvelope
    ''' <summary>
    ''' Set by the stop button and polled by the scan and tally loops; cleared only by Reset.
    ''' </summary>
    Private _break As Boolean = False
    ''' <summary>
    ''' Holds the TransferEnvelope objects found by countFiles1 in one run; Reset empties it so a
    ''' rerun does not count earlier results.
    ''' </summary>
    Dim arr6 As New ArrayList
    Dim transferEnvelopes As New ArrayList
    Private Sub BtnEnveStartCheck_Click(sender As Object, e As EventArgs) Handles BtnEnveStartCheck.Click
        If Not System.IO.Directory.Exists(TxtEnvePath.Text) Then
            MessageBox.Show("指定路徑不存在")
            Exit Sub
        End If
        Dim _FileCount As Integer = countFiles(TxtEnvePath.Text)

        pBarEnve.Visible = True
        pBarEnve.Minimum = 1
        ' The range starts at 1 and is at least 1, so an empty tree still gives a valid bar;
        ' countFiles1 steps it once per transfer envelope found.
        pBarEnve.Maximum = Math.Max(_FileCount, 1)
        pBarEnve.Value = 1
        pBarEnve.Step = 1

        BtnEnveSelectFolder.Enabled = False
        BtnEnveStopCheck.Enabled = True
        BtnEnveStartCheck.Enabled = False
        ' Fills arr6; if it returns with _break set, the partial results are dropped by Reset.
        countFiles1(TxtEnvePath.Text)
        If _break Then
            Call Reset()
            Exit Sub
        End If
        Dim _TootTransferEnvelopeCount As Integer = 0, _TotalMediaEnvelopeCount As Integer = 0         '應檢數量

        Dim _TootTransferEnvelopeErrCount As Integer = 0, _TotalMediaEnvelopeErrCount As Integer = 0, _TotalElectronicEnvelopeErrCount As Integer = 0  '錯誤數量

        Dim _TootTransferEnvelopeReadCount As Integer = 0, _TotalMediaEnvelopeReadCount As Integer = 0  '受檢數量
        For i = 0 To arr6.Count - 1
            Application.DoEvents()
            Dim Eve As TransferEnvelope = arr6(i)
            If Eve.xMLFile驗證結果 <> Entity.EnumModule.XMLFile驗證結果.通過驗證 Then
                _TootTransferEnvelopeErrCount = _TootTransferEnvelopeErrCount + 1
            End If
            ' The read count is what was actually loaded, while MediaEnvelopeCount is what the
            ' envelope declares; their gap is added to the errors below.
            _TootTransferEnvelopeReadCount = _TootTransferEnvelopeReadCount + Eve.MediaEnvelope.Count
            _TootTransferEnvelopeCount = _TootTransferEnvelopeCount + Eve.MediaEnvelopeCount
            For j = 0 To Eve.MediaEnvelope.Count - 1
                Dim MEve As MediaEnvelope = Eve.MediaEnvelope(j)

                If MEve.xMLFile驗證結果 <> Entity.EnumModule.XMLFile驗證結果.通過驗證 Then
                    _TotalMediaEnvelopeErrCount = _TotalMediaEnvelopeErrCount + 1
                End If
                _TotalMediaEnvelopeReadCount = _TotalMediaEnvelopeReadCount + MEve.ElectronicFileEnvelope.Count
                _TotalMediaEnvelopeCount = _TotalMediaEnvelopeCount + MEve.ElectronicFileEnvelopeCount
                For k = 0 To MEve.ElectronicFileEnvelope.Count - 1
                    If CType(MEve.ElectronicFileEnvelope(k), Entity.XMLFile).xMLFile驗證結果 <> Entity.EnumModule.XMLFile驗證結果.通過驗證 Then
                        _TotalElectronicEnvelopeErrCount = _TotalElectronicEnvelopeErrCount + 1

                    End If
                Next
            Next
            If _break = True Then
                Call Reset()
                Exit Sub
            End If
        Next

        Dim _ToolTransferEnvelopeInfo As String = ""
        Dim _TotalMediaEnvelopeInfo As String = ""

        _ToolTransferEnvelopeInfo = _ToolTransferEnvelopeInfo + "(應檢數量：" + _TotalMediaEnvelopeCount.ToString + ")"
        _TotalMediaEnvelopeInfo = _TotalMediaEnvelopeInfo + "(應檢數量：" + _TootTransferEnvelopeCount.ToString + ")"

        ' Errors at the lower levels are failed validations plus declared items not found; 5
        ' declared, 3 read and 1 failed gives 3. This label's expected count is the sum of
        ' ElectronicFileEnvelopeCount values.
        LblElectronicEnvelopeCount.Text = "受檢數量：" + (_TotalMediaEnvelopeReadCount).ToString + "，錯誤數量：" + (_TotalElectronicEnvelopeErrCount + _TotalMediaEnvelopeCount - _TotalMediaEnvelopeReadCount).ToString + _ToolTransferEnvelopeInfo
        LblMediaEnvelopeCount.Text = "受檢數量：" + (_TootTransferEnvelopeReadCount).ToString + "，錯誤數量：" + (_TotalMediaEnvelopeErrCount + _TootTransferEnvelopeCount - _TootTransferEnvelopeReadCount).ToString + _TotalMediaEnvelopeInfo
        LblTransferEnvelopeCount.Text = "受檢數量：" + (arr6.Count).ToString + "，錯誤數量：" + (_TootTransferEnvelopeErrCount).ToString

        ' Fills the bar to its end, because only transfer envelopes stepped it, not every .xml
        ' file counted.
        Do While pBarEnve.Value < pBarEnve.Maximum
            pBarEnve.PerformStep()
        Loop
        MessageBox.Show("封裝檔檢測完成")
        Call Reset()
    End Sub

    Private Sub BtnEnveSelectFolder_Click(sender As Object, e As EventArgs) Handles BtnEnveSelectFolder.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TxtEnvePath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Recursively counts .xml files in path and all its subfolders; used only to size the progress
    ''' bar.
    ''' </summary>
    Private Function countFiles(ByVal path As String) As Integer
        Dim _DirectoryInfo = New DirectoryInfo(path)
        Dim dir As DirectoryInfo() = _DirectoryInfo.GetDirectories()
        Dim _TotalCount As Integer = 0
        For i As Integer = 0 To dir.Length - 1
            _TotalCount = _TotalCount + countFiles(dir(i).FullName)
        Next i
        Dim fi As FileInfo() = _DirectoryInfo.GetFiles("*.xml")

        Return _TotalCount + fi.Length
    End Function

    ''' <summary>
    ''' Same depth-first walk as countFiles, handling subfolders before the folder's own files, but
    ''' builds a TransferEnvelope for each file classified as 移轉封裝檔 and stops once _break is set.
    ''' </summary>
    Private Sub countFiles1(ByVal path As String)
        Dim _DirectoryInfo = New DirectoryInfo(path)
        Dim dir As DirectoryInfo() = _DirectoryInfo.GetDirectories()

        For i As Integer = 0 To dir.Length - 1
            countFiles1(dir(i).FullName)
            If _break Then Exit Sub
        Next i
        Dim fi As FileInfo() = _DirectoryInfo.GetFiles("*.xml")

        For i As Integer = 0 To fi.Length - 1
            Application.DoEvents()
            Dim _type As Entity.封裝檔類型 = Util.是否為封裝檔(fi(i).FullName)
            If _type = Entity.封裝檔類型.移轉封裝檔 Then
                arr6.Add(New TransferEnvelope(fi(i).FullName, fi(i).DirectoryName, pBarEnve))
                pBarEnve.PerformStep()
            End If
            If _break Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the .. segments of toPath, drops that many trailing segments from fromDirectory and
    ''' appends the segments of toPath after the first navigateUp. For C:\a\b\c and ..\..\d\e.xml,
    ''' navigateUp is 2, the base becomes C:\a and the result is C:\a\d\e.xml. If fromDirectory has
    ''' no more segments than navigateUp, it is kept whole.
    ''' </summary>
    Public Shared Function RelativePathTo(fromDirectory As String, toPath As String) As String
        Dim relativePath As String()
        relativePath = toPath.TrimEnd(Path.DirectorySeparatorChar).Split(Path.DirectorySeparatorChar)

        Dim navigateUp As Integer = 0
        For i = 0 To relativePath.Length - 1
            If relativePath(i) = ".." Then navigateUp += 1
        Next

        Dim commonPath As String() = fromDirectory.TrimEnd(Path.DirectorySeparatorChar).Split(Path.DirectorySeparatorChar)
        If commonPath.Length > navigateUp Then Array.Resize(commonPath, commonPath.Length - navigateUp)

        Dim preRelativePath As String = ""
        For i = 0 To commonPath.Length - 1
            preRelativePath &= commonPath(i) & Path.DirectorySeparatorChar
        Next

        For i = navigateUp To relativePath.Length - 1
            preRelativePath &= relativePath(i) & Path.DirectorySeparatorChar
        Next

        Return preRelativePath.TrimEnd(Path.DirectorySeparatorChar)
    End Function
    ''' <summary>
    ''' Returns the form to idle after completion or stop: re-enables selection and start, empties
    ''' both lists, rewinds the bar and clears the stop flag.
    ''' </summary>
    Private Sub Reset()
        BtnEnveStartCheck.Enabled = True
        BtnEnveStopCheck.Enabled = False
        BtnEnveSelectFolder.Enabled = True
        arr6.Clear()
        transferEnvelopes.Clear()
        pBarEnve.Value = pBarEnve.Minimum
        _break = False
    End Sub
    Private Sub BtnEnveStopCheck_Click(sender As Object, e As EventArgs) Handles BtnEnveStopCheck.Click
        ' The running loop sees this flag after its next Application.DoEvents call and then calls
        ' Reset.
        _break = True
    End Sub

    Private Sub CheckTransferEnvelope_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
