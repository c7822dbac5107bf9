' Runs the detail form in one of two ways: from command-line arguments, which choose a batch mode
' and run it without user input, or from the left-hand menu labels, which switch the visible
' panels. CommandLine reads argument 0 as the mode. It calls checkCmdParameter to check argument
' counts and paths (and, for mode 2B, to fill the input and output boxes). It then fills the same
' text boxes and radio buttons a user would before calling the shared processing methods. Modes
' 2A, 2B and 2AB close the form once their check passes, modes 2 and 3 close it in every case, and
' mode 1 starts Timer1 and leaves the form open. The technical-appraisal menu entries share
' RunningState with the processing code and ask for confirmation before clearing inputs once a
' step has moved the state on.
Imports System
Imports System.IO
Imports System.Text
Imports System.Collections
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports System.Management
Imports System.Xml
Imports IniFile
Imports System.Configuration
Imports System.Security.Cryptography

Imports Com.Fennono.DigitalFilesToolKits.Business
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports MessageBox = System.Windows.Forms.MessageBox
Imports System.Security.Cryptography.X509Certificates
Imports Newtonsoft.Json

Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form
#Region " 以命令呼叫 檢測系統的介面"
    ''' <summary>
    ''' Argument 0 must exist, because it is read before any count check. Exceptions inside each
    ''' mode's work are caught and dropped, so a failed run shows nothing beyond the messages from
    ''' checkCmdParameter or the existence checks. The DTD path is filled before any mode runs, so
    ''' every mode sees it.
    ''' </summary>
    Sub CommandLine()
        txtDTDPath.Text = AppSettings.DTDPath
        Select Case (My.Application.CommandLineArgs(0))
            Case "1"
                ' The OCSP radio is set before validation, so it stays checked even when the
                ' arguments are rejected.
                rbtOCSP_True.Checked = True
                If checkCmdParameter("1") Then
                    Try
                        Dim mytsw As StreamReader
                        ' Argument 1 is a text list of paths, one per line, read as BIG5.
                        ' checkCmdParameter has already required it to exist and to have a .txt
                        ' extension.
                        mytsw = New StreamReader(My.Application.CommandLineArgs(1), System.Text.Encoding.GetEncoding("BIG5"))
                        Dim line As String = mytsw.ReadLine()
                        ' The file collection, the tree and the media hash table are cleared once
                        ' before the loop, so the lines of this list build a fresh set instead of
                        ' adding to earlier results.
                        _XMLFileCollection.Clear()
                        treeViewFiles.Nodes.Clear()
                        XMLFile.mediaEnveFiles = New Hashtable
                        While (Not line Is Nothing)
                            line = line.Trim()
                            If line.Length > 0 Then

                                Dim mfInfo = New FileInfo(line)
                                ' An entry with the Directory attribute, whatever other
                                ' attributes it has, takes the folder branch; a file goes through
                                ' the file branch.
                                If (mfInfo.Attributes And FileAttributes.Directory) = FileAttributes.Directory Then
                                    ' Both branches test existence again, so a line naming nothing
                                    ' on disk is skipped without a message.
                                    If (pathVeried(line, False)) Then
                                        checkDirectory(line, treeViewFiles.Nodes)

                                    End If
                                Else
                                    If (pathVeried(line, True)) Then
                                        checkFile(line)
                                    End If
                                End If
                            End If
                            line = mytsw.ReadLine()
                        End While
                        _break = False

                        If treeViewFiles.Nodes.Count > 0 Then
                            ' Walks the first child at each level down to a leaf and selects it.
                            ' For a tree Root > A > A1 with B beside A, A1 is selected.
                            Dim nLast As TreeNode = treeViewFiles.Nodes(0)
                            While nLast.Nodes.Count > 0
                                nLast = nLast.Nodes(0)
                            End While
                            treeViewFiles.SelectedNode = nLast
                        End If
                        ' The result log goes into argument 2, which the check has already
                        ' required to be an existing folder, with its name built from
                        ' GetNowDateTime(2).
                        logFilePath = My.Application.CommandLineArgs(2) & "/檢測結果" & GetNowDateTime(2) & ".xml"
                        ' Mode 1 ends here with the form still open, because this branch has no
                        ' Me.Close.
                        Timer1.Enabled = True


                    Catch ex As Exception
                    End Try

                End If
            Case "2A"
                If checkCmdParameter("2A") Then
                    ' With three arguments the folders are arguments 1 and 2. With four, argument
                    ' 1 is skipped and arguments 2 and 3 are used, matching the count rule in
                    ' checkCmdParameter. For example, "2A C:\in C:\out" gives source C:\in and
                    ' destination C:\out.
                    If My.Application.CommandLineArgs.Count = 3 Then
                        txXMLPath.Text = My.Application.CommandLineArgs(1)
                        txXMLPathList.Text = My.Application.CommandLineArgs(2)
                    Else
                        txXMLPath.Text = My.Application.CommandLineArgs(2)
                        txXMLPathList.Text = My.Application.CommandLineArgs(3)
                    End If
                    ' The two boxes are filled first because these calls take no arguments, and
                    ' envelopeList runs before createXMLPathList.
                    envelopeList()
                    createXMLPathList()
                    ' The form closes only when the check passes. A rejected argument set leaves
                    ' the form open after the message.
                    Me.Close()
                    Exit Sub
                End If
            Case "2B"
                If checkCmdParameter("2B") Then
                    Try
                        ' processReprot runs on the input and output boxes that
                        ' checkCmdParameter("2B") filled as a side effect, so that check must run
                        ' first.
                        processReprot()
                    Catch ex As Exception
                    End Try

                    Me.Close()
                    Exit Sub
                End If
            Case "2AB"
                If checkCmdParameter("2AB") Then
                    If My.Application.CommandLineArgs.Count = 3 Then
                        txXMLPath.Text = My.Application.CommandLineArgs(1)
                        txXMLPathList.Text = My.Application.CommandLineArgs(2)
                    Else
                        txXMLPath.Text = My.Application.CommandLineArgs(2)
                        txXMLPathList.Text = My.Application.CommandLineArgs(3)
                    End If


                    Try
                        envelopeList()
                        createXMLPathList()
                        ' Unchecking rbInPath matches what the 2B check does for an XML source.
                        ' The report output box is set to the list folder, so the report step
                        ' follows on from the list step in the same folder.
                        rbInPath.Checked = False
                        txOutPath.Text = txXMLPathList.Text
                        processReprot()
                    Catch ex As Exception
                    End Try

                    Me.Close()
                    Exit Sub
                End If
            Case "2"
                Try


                    ' Mode 2 skips checkCmdParameter, and both arguments must be existing folders.
                    ' Me.Close does not leave the method, so the lines below still run; the
                    ' Directory.Exists test is what holds back processReprot.
                    If (Not pathVeried(My.Application.CommandLineArgs(1), False) Or Not pathVeried(My.Application.CommandLineArgs(2), False)) Then
                        MessageBox.Show("資料夾不存在")
                        Me.Close()
                    End If
                    txInPath.Text = My.Application.CommandLineArgs(1)
                    txOutPath.Text = My.Application.CommandLineArgs(2)

                    If (Directory.Exists(txInPath.Text)) Then
                        Dim nNum As String = txNum1.Text
                        processReprot()
                    End If
                Catch ex As Exception
                End Try
                Me.Close()
                Exit Sub
            Case "3"
                ' Argument 1 must be an existing configuration file and argument 2 an existing
                ' folder. As in mode 2, closing does not stop the branch, but the File.Exists test
                ' below skips reading a missing file.
                If (Not pathVeried(My.Application.CommandLineArgs(1), True) Or Not pathVeried(My.Application.CommandLineArgs(2), False)) Then
                    MessageBox.Show("檔案或資料夾不存在")
                    Me.Close()
                End If
                Try
                    Dim _config = New OrderedDictionary
                    Dim configString As String = My.Application.CommandLineArgs(1)
                    If (File.Exists(configString)) Then


                        ' Each line is split on '>': the text before the first '>' is the key, and
                        ' the text up to the next '>' is the value, so "A>B>C" gives key A and
                        ' value B. A line with no '>' makes result(1) throw, and only that line is
                        ' skipped. A repeated key keeps its first value.
                        Using sr As StreamReader = New StreamReader(configString, System.Text.Encoding.Default)
                            Dim lineT As String

                            While sr.Peek() >= 0
                                Try
                                    lineT = sr.ReadLine()
                                    Dim result As String() = lineT.Split(">"c)
                                    If Not _config.Contains(result(0)) Then
                                        _config.Add(result(0), result(1))
                                    End If
                                Catch ex As Exception
                                End Try
                            End While

                        End Using
                    End If
                    ' Several cases below read radio buttons that other keys set: the user table
                    ' path needs rule 3, and the metadata paths need the format choice. Entries
                    ' come out in the order of the file's lines.
                    For Each item In _config
                        Dim mdObject = CType(item, DictionaryEntry)
                        Select Case mdObject.Key
                            Case "檔案移出機關代碼"
                                txtOrgNo.Text = mdObject.Value
                            Case "檔案移出機關名稱"
                                txtOrgName.Text = mdObject.Value
                            Case "儲存媒體容量大小(MB)"
                                txtVolumeSize.Text = mdObject.Value
                            Case "詮釋資料檔案型式(1：XML；2：CSV)"

                                ' Values are compared exactly, with no trimming, so " 2" or "2 "
                                ' falls to the XML choice.
                                If (mdObject.Value.Equals("2")) Then
                                    rbtCSV.Checked = True
                                Else
                                    rbtXML.Checked = True
                                End If
                            Case "原生檔案類型(1：紙本檔案；2：電子檔案)"
                                ' Any value other than "1", including an empty one, picks
                                ' electronic files.
                                If (mdObject.Value.Equals("1")) Then
                                    rbPaperFile.Checked = True
                                Else
                                    rbElectricFile.Checked = True
                                End If

                            Case "檔案詮釋資料與影像檔對應規則(1：收文號或發文號；2：依檔案；3：使用者自建)"
                                ' An unknown value falls back to rule 1, the same as "1".
                                If (mdObject.Value.Equals("1")) Then
                                    rbtDocNo.Checked = True
                                ElseIf (mdObject.Value.Equals("2")) Then
                                    rbtFileNo.Checked = True
                                ElseIf (mdObject.Value.Equals("3")) Then
                                    rbtUserDefined.Checked = True
                                Else
                                    rbtDocNo.Checked = True
                                End If
                            Case "使用者自建之對照表檔案(收文號，影像檔路徑)"
                                ' With rule 1 or 2 chosen, or when this line comes before the rule
                                ' line, the path is dropped and txtUserDefinedPath keeps its
                                ' earlier text.
                                If (rbtUserDefined.Checked) Then
                                    txtUserDefinedPath.Text = mdObject.Value
                                End If
                            Case "影像檔數量不一致時，是否一倂進行封裝(1：是；2：否)"

                                ' Only "2" unchecks the box; an empty or any other value leaves it
                                ' checked.
                                If (mdObject.Value.Equals("2")) Then
                                    chkProcessFileCountInconsistent.Checked = False
                                Else
                                    chkProcessFileCountInconsistent.Checked = True
                                End If
                            Case "詮釋資料格式(1：檔案目錄彙送格式（附件七或附錄2）(案卷與案件分離)；2：檔案目錄彙送格式（附件七或附錄2）(案卷與案件整合)；3：檔案目錄傳輸格式表（附表三）)"
                                If (mdObject.Value.Equals("1")) Then
                                    rbtAtt7_Separate.Checked = True
                                ElseIf (mdObject.Value.Equals("2")) Then
                                    rbtAtt7_in_1.Checked = True
                                ElseIf (mdObject.Value.Equals("3")) Then
                                    rbtAtt3.Checked = True
                                Else
                                    rbtAtt7_Separate.Checked = True
                                End If
                            Case "詮釋資料路徑(案卷)"
                                ' Under formats 2 and 3 the case path goes to the all-in-one box,
                                ' and the document path below is dropped, because it is kept only
                                ' for the separate format.
                                If (rbtAtt7_Separate.Checked) Then
                                    txtMetaDataCasePath.Text = mdObject.Value
                                Else
                                    txtMetaDataAllinOnePath.Text = mdObject.Value
                                End If
                            Case "詮釋資料路徑(案件)"
                                If (rbtAtt7_Separate.Checked) Then
                                    txtMetaDataDocPath.Text = mdObject.Value
                                End If
                            Case "待封裝電子檔案路徑"
                                txtDigitFilePath.Text = mdObject.Value
                            Case "電子檔案封裝檔產出路徑"
                                txtEnvelopOutputPath.Text = mdObject.Value
                        End Select
                    Next
                    ' Arguments 2 and 3 are the log folder and the password. With fewer than four
                    ' arguments this indexing throws, and the outer Catch skips StartEnvelop.
                    txtLogPath.Text = My.Application.CommandLineArgs(2)
                    password = My.Application.CommandLineArgs(3)
                    Try
                        ' Runs only after every configuration entry and the password have been
                        ' applied.
                        StartEnvelop()
                    Catch ex As Exception
                    End Try

                Catch ex As Exception
                End Try
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Collects every problem for the given mode into one message, shows it once and returns False;
    ''' an empty message means the arguments passed. When the path-length test on the source fails,
    ''' it replaces the other checks, and its text has no trailing line feed. Ids other than the
    ''' four handled here return True with no checks.
    ''' </summary>
    Private Function checkCmdParameter(ByVal id As String) As Boolean
        Dim msg As String = ""

        Dim myParameterCount As Integer = My.Application.CommandLineArgs.Count

        Dim sPackageFile As String = ""
        Dim sPackageFolder As String = ""
        Select Case id
            Case "1"
                ' Mode 1 needs exactly four arguments: the mode, the list file, the destination
                ' folder and a non-empty argument 3.
                If (myParameterCount <> 4) Then
                    msg &= "參數錯誤" & vbLf
                Else
                    sPackageFile = My.Application.CommandLineArgs(1)
                    sPackageFolder = My.Application.CommandLineArgs(2)
                    'check file path
                    If (Util.是否檔案路徑太長(sPackageFile)) Then
                        msg &= "電子檔案封裝檔路徑過長"
                    Else
                        Dim myfileinfo = New FileInfo(sPackageFile)
                        ' The extension test ignores case, so LIST.TXT and list.txt both pass. A
                        ' file with no extension fails.
                        If (myfileinfo.Extension.ToUpper <> ".TXT") Then
                            msg &= "來源檔案格式錯誤" & vbLf
                        End If

                        If (pathVeried(sPackageFile, True) = False) Then
                            msg &= "來源檔案不存在" & vbLf
                        End If
                        If (pathVeried(sPackageFolder) = False) Then
                            msg &= "目的資料夾不存在" & vbLf
                        End If
                        If (My.Application.CommandLineArgs(3) = "") Then
                            msg &= "是否要關閉介面視窗參數未填寫" & vbLf
                        End If
                    End If
                End If
            Case "2A", "2AB"
                ' Three or four arguments are allowed, with the same index shift as CommandLine.
                ' Both paths are checked as folders, because pathVeried tests for a folder by
                ' default.
                If (myParameterCount < 3 Or myParameterCount > 4) Then
                    msg &= "參數錯誤" & vbLf
                Else
                    If (myParameterCount = 3) Then
                        sPackageFile = My.Application.CommandLineArgs(1)
                        sPackageFolder = My.Application.CommandLineArgs(2)
                    Else
                        sPackageFile = My.Application.CommandLineArgs(2)
                        sPackageFolder = My.Application.CommandLineArgs(3)
                    End If

                    If Util.是否檔案路徑太長(sPackageFile) Then
                        msg &= "電子檔案封裝檔路徑過長"
                    Else
                        If (Not pathVeried(sPackageFile)) Then
                            msg &= "來源資料夾不存在" & vbLf
                        End If
                        If (Not pathVeried(sPackageFolder)) Then
                            msg &= "目的資料夾不存在" & vbLf
                        End If
                    End If

                End If

            Case "2B"
                If (myParameterCount <> 3) Then
                    msg &= "參數錯誤" & vbLf
                Else
                    sPackageFile = My.Application.CommandLineArgs(1)
                    sPackageFolder = My.Application.CommandLineArgs(2)
                    Dim flag As Boolean = True
                    If Util.是否檔案路徑太長(sPackageFile) Then
                        msg &= "電子檔案封裝檔路徑過長"
                    Else
                        Dim myFileInfo As New FileInfo(sPackageFile)
                        ' A source that is an existing folder sets flag to False and fills
                        ' txInPath. Anything else is treated as an XML file: rbInPath is
                        ' unchecked, txInXMLPath is filled, and the name must end in .xml. These
                        ' box writes happen even if a later check fails.
                        If Directory.Exists(sPackageFile) Then
                            flag = False
                            txInPath.Text = My.Application.CommandLineArgs(1)
                        Else
                            rbInPath.Checked = False
                            txInXMLPath.Text = My.Application.CommandLineArgs(1)
                            If myFileInfo.Extension.ToUpper <> ".XML" Then
                                msg &= "來源檔案格式錯誤" & vbLf
                            End If
                        End If
                        txOutPath.Text = My.Application.CommandLineArgs(2)
                        ' flag chooses between the file test and the folder test and picks the
                        ' matching message. For C:\data\list.xml, which is not a folder, flag
                        ' stays True and File.Exists decides.
                        If (Not pathVeried(sPackageFile, flag)) Then
                            If flag Then
                                msg &= "來源檔案不存在" & vbLf
                            Else
                                msg &= "來源資料夾不存在" & vbLf
                            End If
                        End If
                        If (Not pathVeried(sPackageFolder)) Then
                            msg &= "目的資料夾不存在" & vbLf
                        End If
                    End If
                End If
        End Select

        If msg <> "" Then
            ' TrimEnd removes the line feed after the last problem, so the message box does not
            ' end with an empty line.
            MessageBox.Show(msg.TrimEnd(vbLf))
            checkCmdParameter = False
        Else
            checkCmdParameter = True
        End If
    End Function

    ''' <summary>
    ''' flag True tests for a file and False, the default, tests for a folder. A path of the other
    ''' kind fails, and any exception is returned as False instead of thrown.
    ''' </summary>
    Private Function pathVeried(ByVal path As String, Optional ByVal flag As Boolean = False) As Boolean
        Try

            If (flag) Then 'file
                If Not File.Exists(path) Then
                    Return False
                Else
                    Return True
                End If
            Else ' directory
                If Not Directory.Exists(path) Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "關於.....的視窗"

    ''' <summary>
    ''' Opens the about form modally; the main form waits until it is closed.
    ''' </summary>
    Private Sub lblAbout_Click(sender As Object, e As EventArgs) Handles lblAbout.Click
        Dim fAbount As New frmAbount
        fAbount.ShowDialog()
    End Sub
#End Region

#Region "    使用說明選單"
    ''' <summary>
    ''' Highlights this label, shows its submenu and leaves only the first help page visible among
    ''' the content panels, then rewires the radio handlers through Menu1_Init.
    ''' </summary>
    Private Sub lblMenu1_Click(sender As Object, e As EventArgs) Handles lblMenu1.Click
        lblMenu1.BorderStyle = BorderStyle.FixedSingle
        lblMenu2.BorderStyle = BorderStyle.None
        lblMenu3.BorderStyle = BorderStyle.None
        pnlSubMenu1.Visible = True
        pnlSubMenu2.Visible = False
        pnlSubMenu3.Visible = False
        pnlSubMenu4.Visible = False
        '連接 所有內容
        pnlSubMenu1_1Content.Visible = True ' lblSubMenu1_1
        pnlSubMenu1_2Content.Visible = False ' lblSubMenu1_2
        pnlSubMenu1_3Content.Visible = False ' lblSubMenu1_3
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = False ' lblSubMenu2_1
        pnlSubMenu2_3Content.Visible = False ' lblSubMenu2_3
        pnlSubMenu2_6Content.Visible = False ' lblSubMenu2_6
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        PictureBox1.Image = My.Resources.banner_01
        Call Menu1_Init()
    End Sub

    Private Sub Menu1_Init()
        Cert.certUtil = cutl
        ' Removing before adding keeps exactly one subscription per handler, however many times
        ' this runs; RemoveHandler on a handler that is not attached does nothing.
        RemoveHandler rbtOCSP_True.CheckedChanged, AddressOf rbtOCSP_True_CheckedChanged
        RemoveHandler rbtCheckSignature_True.CheckedChanged, AddressOf rbtCheckSignature_True_CheckedChanged
        AddHandler rbtOCSP_True.CheckedChanged, AddressOf rbtOCSP_True_CheckedChanged
        AddHandler rbtCheckSignature_True.CheckedChanged, AddressOf rbtCheckSignature_True_CheckedChanged
        ' With no signing steps loaded, the splitter moves to the full height, so the first panel
        ' takes all the space.
        If Me.treeViewSignSteps.Nodes.Count = 0 Then
            treeSplitPanel.SplitterDistance = treeSplitPanel.Height
        End If
    End Sub
#End Region

#Region "    技術鑑定作業選單"
    ''' <summary>
    ''' 技術鑑定作業目錄的按鈕
    ''' 說　明：當點選「技術鑑定作業目錄」按鈕時，由於重新執行一連串技術鑑定作業，
    '''       應清除所有期數資訊（含技術鑑定作業中之內容及其子階段內容均應重新填列）等資訊
    ''' </summary>
    Private Sub lblMenu2_Click(sender As Object, e As EventArgs) Handles lblMenu2.Click
        Dim msg As Boolean
        lblMenu2.BorderStyle = BorderStyle.FixedSingle
        lblMenu1.BorderStyle = BorderStyle.None
        lblMenu3.BorderStyle = BorderStyle.None

        pnlSubMenu1.Visible = False
        pnlSubMenu2.Visible = True
        pnlSubMenu3.Visible = False
        pnlSubMenu4.Visible = False
        '連接 所有內容
        pnlSubMenu1_1Content.Visible = False 'lblSubMenu1_1
        pnlSubMenu1_2Content.Visible = False 'lblSubMenu1_2
        pnlSubMenu1_3Content.Visible = False  'lblSubMenu1_3
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = True 'lblSubMenu2_1
        pnlSubMenu2_3Content.Visible = False 'lblSubMenu2_3
        pnlSubMenu2_6Content.Visible = False

        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        ' The history buttons are enabled and the history reloaded before the prompt, so this
        ' happens even when the user declines the reset.
        btnHistoryAdd.Enabled = True
        btnHistoryDelete.Enabled = True
        btnHistorySave.Enabled = True
        GetHistory()

        PictureBox1.Image = My.Resources.banner_02 '將banner顯示為banner2

        ' The prompt is skipped only while RunningState is Start. From any later state the user
        ' must confirm before the inputs are cleared.
        If RunningState = EnumModule.VerifyState.Start Then
            msg = True
        ElseIf MsgBox("是否重新進行技術鑑定作業？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            msg = True
        Else
            msg = False
        End If
        If msg Then
            Call InitDdl()
            Call SetPdesYearInfo()
            Call GetEnvironment()
            ' The later step labels are disabled again; lblSubMenu2_2_Click re-enables
            ' lblSubMenu2_3 only after a passing check. Unlike lblSubMenu2_1_Click, this reset
            ' leaves the radio choices, the sample count and SamplingDT as they are.
            lblSubMenu2_2.Enabled = False
            lblSubMenu2_3.Enabled = False
            lblSubMenu2_4.Enabled = False
            txPlanNo.Text = ""
            txInPath.Text = ""
            txOutPath.Text = ""
            u_arrType2.Clear()
            u_arrType3.Clear()
            arrFileInfo.Clear()
            arrFileInfoList.Clear()
        End If

    End Sub

#End Region

#Region "    電子檔案封裝選單"

    Private Sub lblMenu3_Click(sender As Object, e As EventArgs) Handles lblMenu3.Click
        lblMenu3.BorderStyle = BorderStyle.FixedSingle
        lblMenu1.BorderStyle = BorderStyle.None
        lblMenu2.BorderStyle = BorderStyle.None

        pnlSubMenu1.Visible = False
        pnlSubMenu2.Visible = False
        pnlSubMenu3.Visible = True
        pnlSubMenu4.Visible = False
        '連接 所有內容
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu1_2Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_3Content.Visible = False
        pnlSubMenu3_1Content.Visible = True
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu2_6Content.Visible = False
        ' Each visit resets the metadata format to the separate form, discarding any earlier
        ' choice.
        rbtAtt7_Separate.Checked = True

        PictureBox1.Image = My.Resources.banner_03
    End Sub

#End Region
#Region "    其他選單"
    Private Sub lblMenu4_Click(sender As Object, e As EventArgs) Handles lblMenu4.Click
        ' Unlike the other three menu handlers, this one clears the borders of all other labels
        ' and shows no default content page.
        lblMenu4.BorderStyle = BorderStyle.FixedSingle
        lblMenu1.BorderStyle = BorderStyle.None
        lblMenu2.BorderStyle = BorderStyle.None
        lblMenu3.BorderStyle = BorderStyle.None

        pnlSubMenu1.Visible = False
        pnlSubMenu2.Visible = False
        pnlSubMenu3.Visible = False
        pnlSubMenu4.Visible = True
        '連接 所有內容
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu1_2Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = False
        pnlSubMenu2_3Content.Visible = False
        pnlSubMenu3_1Content.Visible = False
        pnlSubMenu3_2Content.Visible = False
        pnlSubMenu3_3Content.Visible = False
        pnlSubMenu3_4Content.Visible = False
        pnlSubMenu2_6Content.Visible = False
    End Sub

#End Region
#Region "  使用說明"
    '使用說明
    Private Sub lblSubMenu1_1_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_1.Click
        pnlSubMenu1_1Content.Visible = True
        pnlSubMenu1_2Content.Visible = False
        pnlSubMenu1_3Content.Visible = False
    End Sub
    '檢測報表
    Private Sub lblSubMenu1_3_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_3.Click
        ' The report receives _XMLFileCollection, the same collection that command-line mode 1
        ' clears before loading its list.
        Dim report As New Report(_XMLFileCollection)
        report.ShowDialog()
    End Sub

    '查看系統記錄檔案
    Private Sub lblSubMenu1_4_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_4.Click
        Dim log As New Logs
        log.ShowDialog()
    End Sub
    '查看清查抽樣記錄檔
    Private Sub lblSubMenu1_5_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_5.Click
        Dim query As New Query
        query.ShowDialog()
    End Sub
    '環境建置
    Private Sub lblSubMenu1_6_Click(sender As Object, e As EventArgs) Handles lblSubMenu1_6.Click
        pnlSubMenu1_1Content.Visible = False
        pnlSubMenu1_2Content.Visible = False
        pnlSubMenu1_3Content.Visible = True
        gbSignMethod.Visible = False
        pnlSubMenu1_3Content.BackColor = System.Drawing.Color.FromArgb(255, 220, 226)
        ' The settings are read from the executable's configuration file on each click, so the
        ' boxes show the file's current dtdPath and javaPath.
        Dim config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        txtDTDPath.Text = config.AppSettings.Settings("dtdPath").Value
        txtJAVAPath.Text = config.AppSettings.Settings("javaPath").Value
    End Sub

#End Region
    Private Sub lblSubMenu2_1_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_1.Click
        Dim msg As Boolean
        pnlSubMenu1_1Content.Visible = False
        ' Uses the same confirm rule as lblMenu2_Click, but this reset also restores the radio
        ' defaults and a sample count of 5 and drops SamplingDT.
        If RunningState = EnumModule.VerifyState.Start Then
            msg = True
        ElseIf MsgBox("是否重新進行技術鑑定作業？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            msg = True
        Else
            msg = False
        End If
        If msg Then
            Call InitDdl()
            Call GetEnvironment()
            Call SetPdesYearInfo()
            lblSubMenu2_2.Enabled = False
            lblSubMenu2_3.Enabled = False
            lblSubMenu2_4.Enabled = False
            txPlanNo.Text = ""
            txInPath.Text = ""
            txOutPath.Text = ""
            u_arrType2.Clear()
            u_arrType3.Clear()
            arrFileInfo.Clear()
            arrFileInfoList.Clear()
            rbType33.Checked = True
            rbAll1.Checked = True
            rbRtype11.Checked = True
            txNum1.Text = "5"

            ' Rows are cleared before the reference is released; the IsNothing test lets this run
            ' when no sampling table exists yet.
            If (Not IsNothing(SamplingDT)) Then
                SamplingDT.Rows.Clear()
            End If
            SamplingDT = Nothing
        End If
        pnlSubMenu2_0Content.Visible = False
        pnlSubMenu2_1Content.Visible = True
        pnlSubMenu2_3Content.Visible = False
        pnlSubMenu2_6Content.Visible = False

    End Sub

    Private Sub lblSubMenu2_2_Click(sender As Object, e As EventArgs) Handles lblSubMenu2_2.Click
        Dim msg As Boolean
        pnlSubMenu1_1Content.Visible = False
        ' A new VerifyEnveLib is created on every click and passed to VerifyDocValidation together
        ' with EnvelopeDT.
        Dim VerifyEnveLib As New VerifyEnveLib
        ' The prompt is skipped only in the Plan state; rerunning from any other state asks first.
        If RunningState = EnumModule.VerifyState.Plan Then
            msg = True
        ElseIf MsgBox("是否重新進行電子檔案封裝檔有效性檢查？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            msg = True
        Else
            msg = False
        End If

        If msg Then
            ' The next step is disabled before validating, so a failed check leaves it disabled.
            ' Only a passing check enables it and moves RunningState to Verify.
            lblSubMenu2_3.Enabled = False
            Call SetPdesYearInfo()
            If VerifyDocValidation(EnvelopeDT, VerifyEnveLib) Then
                lblSubMenu2_3.Enabled = True
                '執行結果
                ShowInfoMsg("有效性檢查完成，可進行「清查抽樣作業」")
                RunningState = EnumModule.VerifyState.Verify
            End If
        End If

    End Sub
End Class
