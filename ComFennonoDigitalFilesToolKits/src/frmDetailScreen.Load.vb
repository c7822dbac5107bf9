' Sets up the main detail form: it configures the program from its config files, then chooses
' which menu and content panels show. When the form opens without an owner, Load reads and saves
' the exe's appSettings, then sets the DTD path and resolver, the ODBC log database, the 副檔名 list
' and the data rules on AppSettings and XMLFile. Load then fixes Mode, from that default or from
' the first command-line argument, and lays out the panels and banner for modes 1, 2 and 3.
' CommandLine runs last, once the layout is done. The attachment radio buttons share one handler
' that sets DTDType and shows one of the two CSV panels.
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports PDFView
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports Com.Fennono.DigitalFilesToolKits.Entity.EnumModule
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Security.Cryptography.Xml
Imports System.Collections.Specialized

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    Private WithEvents panelFileNameErr As System.Windows.Forms.Panel
    Private WithEvents Label110 As System.Windows.Forms.Label
    Private WithEvents panelDiErr As System.Windows.Forms.Panel

    ''' <summary>
    ''' Load sets this to 1 only when the form has no owner; otherwise the caller's value stands.
    ''' Either value can be overridden by the first command-line argument, and Load's layout acts
    ''' only on 1, 2 and 3.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return _Mode
        End Get
        Set(ByVal value As Integer)
            _Mode = value
        End Set
    End Property
    Private u_strCardCert As String = ""
    Private u_strPinCode As String = ""
    Private _currRatio As Integer = 25
    Private _XMLFileCollection As New Entity.XMLFileCollection

    Private _toolTip As New ToolTip
    Private cutl As New CertUtil
    Private _break As Boolean = False

    Private HistoryDT As New xsdHistory
    Private QueryHistoryDT As New xsdHistory
    Private ErrTrace As New ArrayList

    Private arrDocs As ArrayList = New ArrayList
    Private arrFileNos As ArrayList = New ArrayList
    Private arrFiles As ArrayList = New ArrayList
    Private arrItems As ArrayList = New ArrayList
    Private arrDescs As ArrayList = New ArrayList
    Private arrValidity As ArrayList = New ArrayList
    Private arrFileInfo As ArrayList = New ArrayList
    Private arrFileInfoList As ArrayList = New ArrayList

    Private arrFileYear As New ArrayList
    Private nTotal As Integer = 0
    Private nPass As Integer = 0
    Private nNotPass As Integer = 0

    Private u_CalcInfo As New ListDictionary     '自行覆蓋時，紀錄更改後value與key
    Private u_CalcInfoF As New ListDictionary    '原始導入存續資料
    Private u_arrYear As New ArrayList          '依登入機關單位所含全機關別號10碼+年+類別(機關單位代碼10碼+該代碼所含全部機關別號10號碼數+年+類別)
    Private u_arrType1 As New ArrayList         '附件一: 依登入機關單位所包含全機關別號10碼+年+1(機關單位代碼10碼+該代碼所含全部機關別號10號碼數+年+類別)
    Private u_arrType2 As New ArrayList         '附件二: 依登入機關單位所含全機關別號10碼+年+2(機關單位代碼10碼+該代碼所含全部機關別號10號碼數+年+類別)
    Private u_arrType3 As New ArrayList         '附件三: 依登入機關單位所含全機關別號10碼+年+3(機關單位代碼10碼+該代碼所含全部機關別號10號碼數+年+類別)

    ''' <summary>
    ''' Starts at Init, and mode 2 in Load sets it to Init again before the first menu is
    ''' initialised.
    ''' </summary>
    Private RunningState As VerifyState = VerifyState.Init

    Private _exs As New ArrayList
    Private arr6 As New ArrayList
    Private transferEnvelopes As New ArrayList
    Private isFilePathOver As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' One handler serves all four attachment buttons, keyed on the sender's Name. The Separate
    ''' button sets DTDType to the 附件七_合併單一檔案 format and shows pnlMultiCSV. The other three each set
    ''' their own DTDType and show pnlOneCSV. Each branch hides the default start date controls.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles rbtAtt4.CheckedChanged, rbtAtt7_in_1.CheckedChanged, rbtAtt3.CheckedChanged, rbtAtt7_Separate.CheckedChanged
        Dim rb As RadioButton = sender
        Select Case rb.Name
            Case "rbtAtt4", "rbtAtt7_in_1", "rbtAtt3", "rbtAtt7_Separate"
                If rb.Name = "rbtAtt7_Separate" Then
                    DTDType = MetaDataDTDFormat.附件七_合併單一檔案  '在檢核後可能調整類別、檔案
                    lblDefaultStartDate.Visible = False
                    txtDefaultStartDate.Visible = False
                    pnlMultiCSV.Visible = True
                    pnlOneCSV.Visible = False
                ElseIf rb.Name = "rbtAtt7_in_1" Then
                    DTDType = MetaDataDTDFormat.附件七_1頁連續編號檔案  '在檢核後可能調整類別、檔案
                    lblDefaultStartDate.Visible = False
                    txtDefaultStartDate.Visible = False
                    pnlMultiCSV.Visible = False
                    pnlOneCSV.Visible = True
                ElseIf rb.Name = "rbtAtt3" Then
                    DTDType = MetaDataDTDFormat.附件三  '在檢核後可能調整類別、檔案
                    lblDefaultStartDate.Visible = False
                    txtDefaultStartDate.Visible = False
                    pnlMultiCSV.Visible = False
                    pnlOneCSV.Visible = True
                ElseIf rb.Name = "rbtAtt4" Then  '新增附件四
                    DTDType = MetaDataDTDFormat.附件四  '在檢核後可能調整類別、檔案
                    lblDefaultStartDate.Visible = False
                    txtDefaultStartDate.Visible = False
                    pnlMultiCSV.Visible = False
                    pnlOneCSV.Visible = True
                End If
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Checking rbtAtt7_Separate in mode 3 raises CheckedChanged when that button was unchecked.
    ''' The shared handler then sets DTDType and the CSV panels as part of Load.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Global setup runs only for a form opened without an owner.
        If Me.Owner Is Nothing Then
            ' The keys dtdPath, javaPath, rbtOCSP and rbtCheckSignature must exist in appSettings.
            ' A missing key returns Nothing, and reading .Value on it throws.
            Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Dim _dtdPath = config.AppSettings.Settings("dtdPath")
            Dim _javaPath = config.AppSettings.Settings("javaPath")
            Dim _rbtOCSP = config.AppSettings.Settings("rbtOCSP")
            Dim _rbtCheckSignature = config.AppSettings.Settings("rbtCheckSignature")


            ' Empty values get defaults, and the save below writes them back into the file. For
            ' example, an empty dtdPath becomes StartupPath\DTDS.
            If _dtdPath.Value = "" Then
                _dtdPath.Value = Application.StartupPath & "\DTDS"
            End If

            If _javaPath.Value = "" Then
                _javaPath.Value = "java"
            End If
            ' The two options use opposite defaults. OCSP is off only for the exact text "False",
            ' so an empty value turns it on. Signature checking is on only for the exact text
            ' "True".
            If _rbtOCSP.Value = "False" Then
                rbtOCSP_False.Checked = True
            Else
                rbtOCSP_True.Checked = True
            End If

            If _rbtCheckSignature.Value = "True" Then
                rbtCheckSignature_True.Checked = True
            Else
                rbtCheckSignature_False.Checked = True
            End If

            ' DTDPath always points at the bundled DTDS folder. CustomDTDPath is set only when the
            ' configured path differs from it. An empty or default dtdPath leaves CustomDTDPath
            ' untouched.
            AppSettings.DTDPath = (Application.StartupPath + "\DTDS")
            If _dtdPath.Value <> Application.StartupPath & "\DTDS" Then
                AppSettings.CustomDTDPath = _dtdPath.Value
            End If
            ' Saving writes back any defaults filled in above. The whole section is written: Mono
            ' leaves an unchanged appSettings out of a Modified save. RefreshSection makes later
            ' reads through ConfigurationManager see the saved file instead of the cached section.
            config.Save(ConfigurationSaveMode.Full)
            ConfigurationManager.RefreshSection("appSettings")
            ' The resolver is built on the bundled DTDPath, not on CustomDTDPath. It is shared by
            ' XMLFile through a shared field, so it affects every later XML load.
            Entity.XMLFile._xmlResolver = New myXmlResolver(AppSettings.DTDPath)


            AppSettings.datasPath = Application.StartupPath + "\Datas"

            ' The connection type is set here, before the connection string is assigned below.
            DataAcess.configuration.連結方式 = DataAcess.configuration.ConnectionType.ODBC
            ' The log database is SQLite, reached through the ODBC driver SQLite3.
            DataAcess.configuration.連結字串 = "Driver=SQLite3;Database=" & AppSettings.logdb


            ' Every 副檔名 element is gathered in document order, at any depth of the settings file,
            ' and its inner text is added to the shared XMLFile.settings array. A file with none
            ' gives an empty array.
            Dim doc As New XmlDocument
            doc.Load(AppSettings.settingsFile)
            Dim nodes As XmlNodeList = doc.SelectNodes("//副檔名")
            Dim settings As New List(Of String)
            For Each node As XmlNode In nodes
                settings.Add(node.InnerText)
            Next
            XMLFile.settings = settings.ToArray()

            ' The data rules are loaded once from rulesFile into a shared field, like the settings
            ' above.
            XMLFile.rules = New DataRuleCollection(AppSettings.rulesFile)
            Me.Mode = 1
        End If

        ' Only the first argument matters. Any value starting with "2", such as "2" or "2A",
        ' selects mode 2. Only the exact "3" selects mode 3. Any other argument keeps the current
        ' Mode.
        If My.Application.CommandLineArgs.Count > 0 Then
            If My.Application.CommandLineArgs(0).StartsWith("2") Then
                Me.Mode = 2
            ElseIf My.Application.CommandLineArgs(0) = "3" Then
                Me.Mode = 3
            End If
        End If

        ' Each case highlights one menu label and shows one sub-menu with one content panel. The
        ' other panels are hidden and the banner is set. Any Mode other than 1, 2 or 3 leaves the
        ' designer layout as it is.
        Select Case Me.Mode
            Case 1
                lblMenu1.BorderStyle = BorderStyle.FixedSingle
                lblMenu2.BorderStyle = BorderStyle.None
                lblMenu3.BorderStyle = BorderStyle.None
                pnlSubMenu1.Visible = True
                pnlSubMenu2.Visible = False
                pnlSubMenu3.Visible = False
                pnlSubMenu4.Visible = False
                pnlSubMenu1_1Content.Visible = True
                pnlSubMenu1_2Content.Visible = False
                pnlSubMenu1_3Content.Visible = False
                pnlSubMenu2_0Content.Visible = False
                pnlSubMenu2_1Content.Visible = False
                pnlSubMenu2_3Content.Visible = False
                pnlSubMenu2_6Content.Visible = False
                pnlSubMenu3_1Content.Visible = False
                pnlSubMenu3_2Content.Visible = False
                pnlSubMenu3_3Content.Visible = False
                pnlSubMenu3_4Content.Visible = False
                PictureBox1.Image = My.Resources.banner_01
                Menu1_Init()
            Case 2
                lblMenu2.BorderStyle = BorderStyle.FixedSingle
                lblMenu1.BorderStyle = BorderStyle.None
                lblMenu3.BorderStyle = BorderStyle.None
                pnlSubMenu1.Visible = False
                pnlSubMenu2.Visible = True
                pnlSubMenu3.Visible = False
                pnlSubMenu4.Visible = False
                pnlSubMenu1_1Content.Visible = False
                pnlSubMenu1_2Content.Visible = False
                pnlSubMenu1_3Content.Visible = False
                ' The exact argument "2A" opens the 2_0 content panel. Any other argument that
                ' starts with "2", such as "2B", opens 2_1 instead.
                If My.Application.CommandLineArgs(0) = "2A" Then
                    pnlSubMenu2_0Content.Visible = True
                    pnlSubMenu2_1Content.Visible = False
                Else
                    pnlSubMenu2_0Content.Visible = False
                    pnlSubMenu2_1Content.Visible = True
                End If


                pnlSubMenu2_3Content.Visible = False
                pnlSubMenu2_6Content.Visible = False
                pnlSubMenu3_1Content.Visible = False
                pnlSubMenu3_2Content.Visible = False
                pnlSubMenu3_3Content.Visible = False
                pnlSubMenu3_4Content.Visible = False
                PictureBox1.Image = My.Resources.banner_02
                ' The drop-downs, year info and environment are loaded in this order before the
                ' later sub-menu labels are disabled. Those labels stay disabled until
                ' verification moves RunningState on.
                InitDdl()
                SetPdesYearInfo()
                GetEnvironment()
                lblSubMenu2_2.Enabled = False
                lblSubMenu2_3.Enabled = False
                lblSubMenu2_4.Enabled = False
                RunningState = VerifyState.Init
                Menu1_Init()
            Case 3
                lblMenu3.BorderStyle = BorderStyle.FixedSingle
                lblMenu1.BorderStyle = BorderStyle.None
                lblMenu2.BorderStyle = BorderStyle.None
                pnlSubMenu1.Visible = False
                pnlSubMenu2.Visible = False
                pnlSubMenu3.Visible = True
                pnlSubMenu4.Visible = False
                pnlSubMenu1_1Content.Visible = False
                pnlSubMenu1_2Content.Visible = False
                pnlSubMenu1_3Content.Visible = False
                pnlSubMenu2_0Content.Visible = False
                pnlSubMenu2_1Content.Visible = False
                pnlSubMenu2_3Content.Visible = False
                pnlSubMenu2_6Content.Visible = False
                pnlSubMenu3_1Content.Visible = True
                pnlSubMenu3_2Content.Visible = False
                pnlSubMenu3_3Content.Visible = False
                pnlSubMenu3_4Content.Visible = False
                PictureBox1.Image = My.Resources.banner_03
                ' Mode 3 defaults to the separate attachment-seven format with XML metadata.
                ' MetaDataFileType is set directly here, alongside checking rbtXML.
                rbtAtt7_Separate.Checked = True
                'XML
                rbtXML.Checked = True
                MetaDataFileType = MetaDataFileFormat.XML
                lblDefaultStartDate.Visible = False
                txtDefaultStartDate.Visible = False
        End Select

        '判斷如果由程式呼叫
        If My.Application.CommandLineArgs.Count > 0 Then
            ' CommandLine is called after the mode layout, so it works on panels that are already
            ' set up. It runs for any argument, including one that changed no mode.
            CommandLine()
        End If

    End Sub

End Class
