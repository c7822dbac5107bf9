''' <summary>
''' 程式設定：路徑由主程式設定，其餘取自執行檔組態(exe.config)的appSettings
''' </summary>
Public Class AppSettings

    ''' <summary>
    ''' 標準DTD資料夾
    ''' </summary>
    Public Shared DTDPath As String
    ''' <summary>
    ''' 自訂DTD資料夾，空白表示沒有
    ''' </summary>
    Public Shared CustomDTDPath As String = ""
    ''' <summary>
    ''' 資料檔資料夾(Datas)
    ''' </summary>
    Public Shared datasPath As String

    ''' <summary>
    ''' 資料檔資料夾內的檔案(本機路徑)
    ''' </summary>
    Private Shared Function datasFile(ByVal fileName As String) As String
        ' Backslashes in datasPath are turned into the platform's separator before joining, so a
        ' Windows-style folder such as "Datas\sub" also resolves under Mono on Unix. datasPath
        ' must be set by the main program before logdb, settingsFile or rulesFile is read;
        ' otherwise Replace is called on Nothing and throws.
        Return IO.Path.Combine(datasPath.Replace("\"c, IO.Path.DirectorySeparatorChar), fileName)
    End Function

    ''' <summary>
    ''' 記錄資料庫
    ''' </summary>
    Public Shared ReadOnly Property logdb() As String
        Get
            Return datasFile("log2.mdb")
        End Get
    End Property

    ''' <summary>
    ''' 副檔名設定檔
    ''' </summary>
    Public Shared ReadOnly Property settingsFile() As String
        Get
            Return datasFile("settings.xml")
        End Get
    End Property

    ''' <summary>
    ''' 原則設定檔
    ''' </summary>
    Public Shared ReadOnly Property rulesFile() As String
        Get
            Return datasFile("rules.xml")
        End Get
    End Property

    ''' <summary>
    ''' 機關代碼(數字)，未設定為Nothing。每次由執行檔組態讀取：選擇機關後存入組態即生效
    ''' (Mono的RefreshSection不會重新載入已讀過的appSettings)
    ''' </summary>
    Public Shared ReadOnly Property OrgID() As String
        Get
            Dim setting = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).AppSettings.Settings("OrgID")
            ' A missing OrgID key yields Nothing rather than an empty string, so callers can tell
            ' a never-chosen agency from a stored blank value.
            Return If(setting Is Nothing, Nothing, setting.Value)
        End Get
    End Property

    ''' <summary>
    ''' 點收簽章信任的憑證管理中心，以逗號分隔(GCA,XCA,TESTGCA,MOICA,MOEACA)，空白不檢查
    ''' </summary>
    Public Shared ReadOnly Property CheckCert() As String
        Get
            ' Returns Nothing when the key is absent; read through the
            ' ConfigurationManager.AppSettings collection instead of reopening the file as OrgID
            ' does.
            Return System.Configuration.ConfigurationManager.AppSettings("CheckCert")
        End Get
    End Property

    ''' <summary>
    ''' 使用軟體憑證(憑證存放區)而非智慧卡
    ''' </summary>
    Public Shared ReadOnly Property useSoftwareCert() As Boolean
        Get
            ' Only the text "true" in any letter case gives True; a missing key, "1" or "yes" all
            ' give False.
            Return String.Equals(System.Configuration.ConfigurationManager.AppSettings("useSoftwareCert"), "True", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>
    ''' 封裝簽章時檢查憑證的憑證管理中心類型
    ''' </summary>
    Public Shared ReadOnly Property evnelopCheckCertType() As Boolean
        Get
            ' Same parsing rule as useSoftwareCert: anything but a case-insensitive "true" is
            ' False.
            Return String.Equals(System.Configuration.ConfigurationManager.AppSettings("evnelopCheckCertType"), "True", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

End Class
