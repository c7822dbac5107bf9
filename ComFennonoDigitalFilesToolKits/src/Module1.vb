''' <summary>
''' Provides shared helpers for a Windows Forms tool: opening a document with its associated
''' program, modal warning/error/info boxes, trimmed string min/max, date strings in the ROC (Year −
''' 1911) calendar, a random sorted pick of distinct indices, and a forgiving integer conversion.
''' GetPlanNo keeps a yearly counter in PlanNO.ini under Application.StartupPath. When that file is
''' missing, it first calls CreateSettingFile to write the file with an empty ClearYear, so the
''' first number of the year restarts at 1. The other Create* methods write default INI files with a
''' single Startup section into a given folder. Every INI method catches its own exceptions and
''' shows them in a MsgBox instead of rethrowing.
''' </summary>
Public Module Module1

    ''' <summary>
    ''' 以關聯的應用程式開啟文件；Unix(Mono)下Process.Start無法開啟文件，改由xdg-open開啟本機路徑
    ''' </summary>
    Public Sub OpenDocument(ByVal filePath As String)
        ' On Unix, backslashes become the platform separator and the path is wrapped in quotes so
        ' that a path with spaces reaches xdg-open as one argument; other platforms hand the path
        ' straight to Process.Start.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & filePath.Replace("\"c, IO.Path.DirectorySeparatorChar) & """")
        Else
            Process.Start(filePath)
        End If
    End Sub

    ''' <summary>
    ''' 顯示一個警告訊息於桌面
    ''' </summary>
    ''' <param name="Msg">訊息內容</param>
    Public Sub ShowWarnMsg(ByVal Msg As String)
        ' The three message helpers differ only in caption and icon, and each blocks until the
        ' user presses OK.
        MessageBox.Show(Msg, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub

    ''' <summary>
    ''' 顯示一個錯誤訊息於桌面
    ''' </summary>
    ''' <param name="Msg">訊息內容</param>
    Public Sub ShowErrMsg(ByVal Msg As String)
        MessageBox.Show(Msg, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ''' <summary>
    ''' 顯示一個資訊訊息於桌面
    ''' </summary>
    ''' <param name="Msg">訊息內容
    ''' </param>
    Public Sub ShowInfoMsg(ByVal Msg As String)
        MessageBox.Show(Msg, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' 傳回最小字串
    ''' </summary>
    ''' <param name="s1">字串1</param>
    ''' <param name="s2">字串2</param>
    Public Function GetMinString(ByVal s1 As String, ByVal s2 As String) As String
        ' Both arguments are trimmed before the comparison, so the result never carries outer
        ' whitespace, and a Nothing argument throws on Trim.
        s1 = s1.Trim
        s2 = s2.Trim
        ' CompareTo uses culture-sensitive ordering, and on a tie s2 is returned; for example, "
        ' a" and "a " both become "a".
        If s1.CompareTo(s2) < 0 Then
            Return s1
        Else
            Return s2

        End If

    End Function

    ''' <summary>
    ''' 傳回最大字串
    ''' </summary>
    Public Function GetMaxString(ByVal s1 As String, ByVal s2 As String) As String
        s1 = s1.Trim
        s2 = s2.Trim
        ' This mirrors GetMinString, except that on a tie s1 is returned.
        If s1.CompareTo(s2) < 0 Then
            Return s2
        Else
            Return s1

        End If

    End Function

    ''' <summary>
    ''' 傳回計畫編號字串（計畫編號：當前日期前三碼（民國年）+若當年第一次呼叫
    ''' 則流水號為1，若同年內第二次呼叫則流水號為2，以此類推至隔年，隔年第一次
    ''' 呼叫此function時則產生民國年數字加1的新年份，且流水號重新從1算起）
    ''' PlanNO.ini 此ini檔用來記錄流水號與上一次呼叫此function時的年份
    ''' </summary>
    Public Function GetPlanNo() As String
        Dim FILE_NAME As String = "PlanNO.ini"
        Dim No As Integer
        Dim keys As New ArrayList
        Dim currentYear As String = ""

        ' Any failure below, including a non-numeric ClearNo, lands in the Catch, which returns ""
        ' instead of a number.
        Try

            '判斷設定檔是否存在，不存在則進行設定檔的預設值設定
            If Not IO.File.Exists(Application.StartupPath & "\" & FILE_NAME) Then
                CreateSettingFile(Application.StartupPath)
            End If

            'Create .ini資料物件
            Dim oIniFile As New IniFile.IniFile(Application.StartupPath & "\" & FILE_NAME, False)

            '取得系統設定檔中所有Key資料
            keys = oIniFile.GetKeys("Startup")
            ' Only the ClearYear and ClearNo keys of the Startup section are read, and any other
            ' keys are ignored.
            For Each key As IniFile.Key In keys
                Select Case key.Name
                    Case "ClearYear"
                        '取得存在檔案上一次呼叫此function時的年份
                        currentYear = key.Value
                    ' An empty ClearNo counts as 0, and a non-empty value is converted implicitly
                    ' to Integer.
                    Case "ClearNo"
                        '取得存在檔案中流水號
                        No = IIf(key.Value <> "", key.Value, 0)
                End Select
            Next

            '若兩個年份不同，則將存在檔案中流水號設定為1
            If currentYear <> (Today.Year - 1911).ToString.PadLeft(3, "0") Then
                ' This runs when the stored year differs from the current ROC year, which is
                ' padded to 3 digits (2024 → "113"). That includes the empty ClearYear of a
                ' freshly created file, so the counter restarts at 1.
                currentYear = (Today.Year - 1911).ToString.PadLeft(3, "0")
                No = 1
            Else
                ' Within the same year, each call consumes the next number, even if the caller
                ' never uses the result.
                No = No + 1
            End If

            '將現在的年數與流水號寫入存在檔中中
            oIniFile.ChangeValue("ClearYear", "Startup", currentYear)
            ' The new year and counter are saved before the number is returned, so the next call
            ' continues from them. For example, year "113" with No 7 gives "11300007"; PadLeft
            ' never truncates, so counts above 99999 produce a longer string.
            oIniFile.ChangeValue("ClearNo", "Startup", No)

            '將設定檔存檔
            oIniFile.Save(Application.StartupPath & "\" & FILE_NAME)

            '傳回目前的年份+No，並以0補足5位數表示
            Return currentYear & No.ToString.PadLeft(5, "0")


        Catch ex As Exception
            ' The user sees the error message, and callers must treat an empty result as failure.
            MsgBox(ex.Message)


            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 建立產生計畫編號時所使用之設定檔
    ''' </summary>
    ''' <param name="Path">檔案路徑</param>
    Public Sub CreateSettingFile(ByVal Path As String)
        Dim FILE_NAME As String = "PlanNO.ini"

        Try
            ' The folder is created first so that Save has somewhere to write.
            If Not IO.Directory.Exists(Path) Then
                IO.Directory.CreateDirectory(Path)

            End If

            '新增Ini檔
            Dim oIniFile As New IniFile.IniFile(Path & "\" & FILE_NAME, True)

            '新增區段及鍵值
            With oIniFile
                .AddSection("Startup", False)
                ' The empty ClearYear makes the first GetPlanNo call treat the year as changed and
                ' start at 1, and ClearNo "0" is the matching count.
                .AddKey("ClearYear", "", "Startup", False, Nothing)
                .AddKey("ClearNo", "0", "Startup", False, Nothing)

            End With

            '存檔
            oIniFile.Save(Path & "\" & FILE_NAME)

        Catch ex As Exception
            ' Errors are only shown, not rethrown, so GetPlanNo goes on to open the path in its
            ' own Try.
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' 建立掃描命令參數選擇設定檔時表單上物件欄位資料
    ''' </summary>
    ''' <param name="Path">命令參數選擇設定檔存放路徑</param>
    Public Sub CreateGetCommandlineSample(ByVal Path As String)
        ' This method and CreateCommandlineHistory both target History.ini in the given folder
        ' with a Startup section, but they write different key sets.
        Dim FILE_NAME As String = "History.ini"

        Try
            If Not IO.Directory.Exists(Path) Then
                IO.Directory.CreateDirectory(Path)

            End If

            '新增Ini檔
            Dim oIniFile As New IniFile.IniFile(Path & "\" & FILE_NAME, True)

            '新增區段及鍵值
            With oIniFile
                .AddSection("Startup", False)
                .AddKey("txYearS1", "", "Startup", False, Nothing)
                .AddKey("txYearE1", "", "Startup", False, Nothing)
                ' All values are strings. In each key group, one key gets a default ("True" for
                ' sampleAll, EnveElecFile and sampleAmountType, plus sampleAmount "5") while its
                ' alternatives stay empty.
                .AddKey("sampleAll", "True", "Startup", False, Nothing)
                .AddKey("sampleYear", "", "Startup", False, Nothing)

                .AddKey("EnveElecFile", "True", "Startup", False, Nothing)
                .AddKey("EnveElecPhoto", "", "Startup", False, Nothing)
                .AddKey("EnveElecAll", "", "Startup", False, Nothing)

                .AddKey("sampleAmountType", "True", "Startup", False, Nothing)
                .AddKey("sampleAmount", "5", "Startup", False, Nothing)
                .AddKey("samplePercentageType", "", "Startup", False, Nothing)
                .AddKey("samplePercentage", "", "Startup", False, Nothing)

            End With

            '存檔
            oIniFile.Save(Path & "\" & FILE_NAME)

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' 建立掃描命令參數選擇設定檔時表單上物件欄位資料
    ''' </summary>
    Public Sub CreateCommandlineHistory(ByVal Path As String)
        Dim FILE_NAME As String = "History.ini"

        Try
            If Not IO.Directory.Exists(Path) Then
                IO.Directory.CreateDirectory(Path)

            End If

            '新增Ini檔
            Dim oIniFile As New IniFile.IniFile(Path & "\" & FILE_NAME, True)

            '新增區段及鍵值
            With oIniFile
                .AddSection("Startup", False)

                .AddKey("HistoryItem", "", "Startup", False, Nothing)
                .AddKey("HistoryPlanNo", "", "Startup", False, Nothing)
                .AddKey("HistoryDate", "", "Startup", False, Nothing)
                .AddKey("HistoryRangeS", "", "Startup", False, Nothing)
                .AddKey("HistoryRangeE", "", "Startup", False, Nothing)
                .AddKey("HistoryOnLineAmount", "", "Startup", False, Nothing)
                .AddKey("HistoryPaperAmount", "", "Startup", False, Nothing)


            End With

            '存檔
            oIniFile.Save(Path & "\" & FILE_NAME)

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Writes Environment.ini with 22 empty Startup keys: App1–App10, DB1–DB9 and Store1–Store3.
    ''' </summary>
    Public Sub CreateEnvironmentFile(ByVal Path As String)
        Dim FILE_NAME As String = "Environment.ini"

        Try
            If Not IO.Directory.Exists(Path) Then
                IO.Directory.CreateDirectory(Path)

            End If

            '新增Ini檔
            Dim oIniFile As New IniFile.IniFile(Path & "\" & FILE_NAME, True)

            '新增區段及鍵值
            With oIniFile
                .AddSection("Startup", False)

                .AddKey("App1", "", "Startup", False, Nothing)
                .AddKey("App2", "", "Startup", False, Nothing)
                .AddKey("App3", "", "Startup", False, Nothing)
                .AddKey("App4", "", "Startup", False, Nothing)
                .AddKey("App5", "", "Startup", False, Nothing)
                .AddKey("App6", "", "Startup", False, Nothing)
                .AddKey("App7", "", "Startup", False, Nothing)
                .AddKey("App8", "", "Startup", False, Nothing)
                .AddKey("App9", "", "Startup", False, Nothing)
                .AddKey("App10", "", "Startup", False, Nothing)
                .AddKey("DB1", "", "Startup", False, Nothing)
                .AddKey("DB2", "", "Startup", False, Nothing)
                .AddKey("DB3", "", "Startup", False, Nothing)
                .AddKey("DB4", "", "Startup", False, Nothing)
                .AddKey("DB5", "", "Startup", False, Nothing)
                .AddKey("DB6", "", "Startup", False, Nothing)
                .AddKey("DB7", "", "Startup", False, Nothing)
                .AddKey("DB8", "", "Startup", False, Nothing)
                .AddKey("DB9", "", "Startup", False, Nothing)
                .AddKey("Store1", "", "Startup", False, Nothing)
                .AddKey("Store2", "", "Startup", False, Nothing)
                .AddKey("Store3", "", "Startup", False, Nothing)

            End With

            '存檔
            oIniFile.Save(Path & "\" & FILE_NAME)

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' 產生無重複之亂碼
    ''' </summary>
    ''' <param name="Max">亂數之最大範圍</param>
    ''' <param name="Count">產生之亂數數量</param>
    ''' <returns>傳回亂數結果，存於int型態之array</returns>
    Public Function GetRandom(ByVal Max As Integer, ByVal Count As Integer) As Integer()
        ' The seed is the time of day as HHmmssfff, at most 235959999, which fits in Integer; two
        ' calls in the same millisecond produce the same selection.
        Dim seed As Integer = Integer.Parse(Date.Now.ToString("HHmmssfff"))
        Dim rtnArray(Count - 1) As Integer

        ' The pool holds 0 to Max − 1, and Count must not exceed Max because each draw removes one
        ' value.
        Dim tmpOrigial(Max - 1) As Integer
        Dim tmpMaxValues As Integer = Max

        Dim tmpPosition As Integer = 0
        Dim alResult As New ArrayList
        Dim rdmCreate As New Random(seed)

        For i As Integer = 0 To Max - 1
            tmpOrigial(i) = i
        Next
        ' This is a partial Fisher–Yates draw: a random slot is picked among the remaining
        ' tmpMaxValues, its value is taken, and the last live value is moved into that slot, so no
        ' value repeats. For example, with Max 5 and pool [0,1,2,3,4], drawing slot 1 takes 1 and
        ' leaves [0,4,2,3] for a draw from 4.
        For i As Integer = 0 To Count - 1
            tmpPosition = rdmCreate.Next(tmpMaxValues)
            alResult.Add(tmpOrigial(tmpPosition))
            tmpMaxValues -= 1
            tmpOrigial(tmpPosition) = tmpOrigial(tmpMaxValues)

        Next
        ' The sorted result is ascending, so the order of the draws is not kept.
        alResult.Sort()
        For i As Integer = 0 To Count - 1
            rtnArray(i) = Integer.Parse(alResult(i).ToString)
        Next
        Return rtnArray

    End Function

    ''' <summary>
    ''' 取得現在時間
    ''' </summary>
    ''' <param name="argType">時間格式
    ''' 0:日期
    ''' 1:時間
    ''' 2:日期+時間
    ''' </param>
    ''' <returns>時間字串</returns>
    Public Function GetNowDateTime(argType As Integer) As String
        Dim InDate As Date
        Dim InDateStr As String
        Dim InTimeStr As String
        Dim YearStr As String = ""
        Dim MonthStr As String = ""
        Dim DayStr As String = ""
        Dim HourStr As String = ""
        Dim MinuteStr As String = ""
        Dim SecondStr As String = ""
        Dim reValue As String = ""

        InDate = Date.Now

        '設定年、月、日、時、分、秒
        YearStr = (InDate.Year - 1911).ToString
        ' The ROC year is padded to 3 digits, the same form GetPlanNo uses.
        If YearStr.Length = 1 Then
            YearStr = "00" & YearStr
        ElseIf YearStr.Length = 2 Then
            YearStr = "0" & YearStr

        End If

        MonthStr = InDate.Month.ToString
        If MonthStr.Length = 1 Then
            MonthStr = "0" & MonthStr

        End If

        DayStr = InDate.Day.ToString
        If DayStr.Length = 1 Then
            DayStr = "0" & DayStr

        End If

        ' The date is yyyMMdd in the ROC calendar; for example, 2024-03-05 gives "1130305".
        InDateStr = YearStr & MonthStr & DayStr

        HourStr = InDate.Hour.ToString
        If HourStr.Length = 1 Then
            HourStr = "0" & HourStr

        End If

        MinuteStr = InDate.Minute.ToString
        If MinuteStr.Length = 1 Then
            MinuteStr = "0" & MinuteStr

        End If

        SecondStr = InDate.Second.ToString
        If SecondStr.Length = 1 Then
            SecondStr = "0" & SecondStr

        End If

        ' The time is 24-hour HHmmss; for example, 09:07:03 gives "090703".
        InTimeStr = HourStr & MinuteStr & SecondStr

        ' An argType of 2 gives 13 characters (date then time), 1 gives the time only, and any
        ' other value, including 0, gives the date.
        Select Case argType
            Case 1
                reValue = InTimeStr
            Case 2
                reValue = InDateStr & InTimeStr
            Case 0
                reValue = InDateStr
            Case Else
                reValue = InDateStr
        End Select

        Return reValue

    End Function

    ''' <summary>
    ''' 轉換成int型態資料
    ''' </summary>
    ''' <param name="obj">欲轉換成int型態之物件</param>
    ''' <remarks>當發生error時，傳回0</remarks>
    Public Function CIntSafe(ByVal obj As Object) As Integer
        Try
            ' Nothing converts to 0, and non-numeric or DBNull input throws and also yields 0, so
            ' callers cannot tell bad input from a real zero; CInt rounds halves to even ("2.5" →
            ' 2).
            Return CInt(obj)
        Catch ex As Exception
            Return 0
        End Try

    End Function

End Module
