Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        Me.oFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.oOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.oFileBrowser = New System.Windows.Forms.OpenFileDialog()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTopBanner = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox31 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblManual = New System.Windows.Forms.Label()
        Me.printDialog1 = New System.Windows.Forms.PrintDialog()
        Me.imageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSubMenu3 = New System.Windows.Forms.Panel()
        Me.lblSubMenu3_6 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblSubMenu3_4 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.lblSubMenu3_3 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.lblSubMenu3_2 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblSubMenu3_5 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblSubMenu3_1 = New System.Windows.Forms.Label()
        Me.pnlSubMenu1 = New System.Windows.Forms.Panel()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_5 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_4 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_6 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_3 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_1 = New System.Windows.Forms.Label()
        Me.lblSubMenu1_2 = New System.Windows.Forms.Label()
        Me.pnlSubMenu2 = New System.Windows.Forms.Panel()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_0 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_6 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_5 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_4 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_3 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_2 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lblSubMenu2_1 = New System.Windows.Forms.Label()
        Me.pnlSubMenu1_1Content = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCheckXML = New System.Windows.Forms.Button()
        Me.btnOpenCheckXMLFile = New System.Windows.Forms.Button()
        Me.txtCheckXMLPath = New System.Windows.Forms.TextBox()
        Me.rbtOpenDirectory = New System.Windows.Forms.RadioButton()
        Me.rbtOpenFile = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PictureBox23 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox26 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.panelMessage = New System.Windows.Forms.Panel()
        Me.panelMessage1 = New System.Windows.Forms.Panel()
        Me.lblCount1 = New System.Windows.Forms.Label()
        Me.lblCountLabel1 = New System.Windows.Forms.Label()
        Me.PbReport1 = New System.Windows.Forms.ProgressBar()
        Me.pictureBoxLogo21 = New System.Windows.Forms.PictureBox()
        Me.buttonBreak1 = New System.Windows.Forms.Button()
        Me.labelMessage21 = New System.Windows.Forms.Label()
        Me.labelMessage11 = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblCountLabel = New System.Windows.Forms.Label()
        Me.PbReport = New System.Windows.Forms.ProgressBar()
        Me.pictureBoxLogo2 = New System.Windows.Forms.PictureBox()
        Me.buttonBreak = New System.Windows.Forms.Button()
        Me.labelMessage2 = New System.Windows.Forms.Label()
        Me.labelMessage1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeSplitPanel = New System.Windows.Forms.SplitContainer()
        Me.treeViewFiles = New System.Windows.Forms.TreeView()
        Me.treeViewSignSteps = New System.Windows.Forms.TreeView()
        Me.panelValidateResult = New System.Windows.Forms.Panel()
        Me.tabControlValidateResult = New System.Windows.Forms.TabControl()
        Me.tabPageDTD = New System.Windows.Forms.TabPage()
        Me.labelDTDErrorCount = New System.Windows.Forms.Label()
        Me.buttonDTDNextErr = New System.Windows.Forms.Button()
        Me.buttonDTDPreErr = New System.Windows.Forms.Button()
        Me.labelDTDErrorDetail = New System.Windows.Forms.Label()
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.tabPageExtFile = New System.Windows.Forms.TabPage()
        Me.labelExtFileDesStatus = New System.Windows.Forms.Label()
        Me.labelExtFileExistStatus = New System.Windows.Forms.Label()
        Me.labelExtFileFormatStatus = New System.Windows.Forms.Label()
        Me.labelExtFileHashStatus = New System.Windows.Forms.Label()
        Me.tabPageCert = New System.Windows.Forms.TabPage()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.labelCertHint = New System.Windows.Forms.Label()
        Me.panelCert = New System.Windows.Forms.Panel()
        Me.tabPageSignature = New System.Windows.Forms.TabPage()
        Me.panelSignature = New System.Windows.Forms.Panel()
        Me.tabPageOther = New System.Windows.Forms.TabPage()
        Me.tabPageFileName = New System.Windows.Forms.TabPage()
        Me.panelFileNameErr = New System.Windows.Forms.Panel()
        Me.tabPageDI = New System.Windows.Forms.TabPage()
        Me.panelDiErr = New System.Windows.Forms.Panel()
        Me.tabPageData = New System.Windows.Forms.TabPage()
        Me.panelData = New System.Windows.Forms.Panel()
        Me.panelErrDocument = New System.Windows.Forms.Panel()
        Me.webBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.labelErrDocument = New System.Windows.Forms.Label()
        Me.panelViewer = New System.Windows.Forms.Panel()
        Me.panelRatio = New System.Windows.Forms.Panel()
        Me.labelRatio = New System.Windows.Forms.Label()
        Me.comboBoxRatio = New System.Windows.Forms.ComboBox()
        Me.panelImageControl = New System.Windows.Forms.Panel()
        Me.buttonPageHalf = New System.Windows.Forms.Button()
        Me.buttonPageFit = New System.Windows.Forms.Button()
        Me.buttonNextPage = New System.Windows.Forms.Button()
        Me.buttonPrevPage = New System.Windows.Forms.Button()
        Me.buttonFit = New System.Windows.Forms.Button()
        Me.picViewer = New Viewer()
        Me.PanelComments = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PanelPDFView = New System.Windows.Forms.Panel()
        Me.PdfViewer1 = New PDFView.PDFViewer()
        Me.CboDateSwitch = New System.Windows.Forms.ComboBox()
        Me.pnlSubMenu1_3Content = New System.Windows.Forms.Panel()
        Me.pnlSubMenu4 = New System.Windows.Forms.Panel()
        Me.gbSignMethod = New System.Windows.Forms.GroupBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.rbDESSha256 = New System.Windows.Forms.RadioButton()
        Me.rbDESSha1 = New System.Windows.Forms.RadioButton()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.rbSha256 = New System.Windows.Forms.RadioButton()
        Me.rbSha1 = New System.Windows.Forms.RadioButton()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.btnReturnDefault = New System.Windows.Forms.Button()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.btnDec = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rbtCheckSignature_False = New System.Windows.Forms.RadioButton()
        Me.rbtCheckSignature_True = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rbtOCSP_False = New System.Windows.Forms.RadioButton()
        Me.rbtOCSP_True = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PictureBox30 = New System.Windows.Forms.PictureBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PictureBox29 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnDTDPathSetting = New System.Windows.Forms.Button()
        Me.btnMediaPathSetting = New System.Windows.Forms.Button()
        Me.btnDecPathSetting = New System.Windows.Forms.Button()
        Me.btnJAVAPathSetting = New System.Windows.Forms.Button()
        Me.btnCAPathSetting = New System.Windows.Forms.Button()
        Me.btnRenewCA = New System.Windows.Forms.Button()
        Me.txtDTDPath = New System.Windows.Forms.TextBox()
        Me.txtJAVAPath = New System.Windows.Forms.TextBox()
        Me.txtCAPath = New System.Windows.Forms.TextBox()
        Me.txtMediaPath = New System.Windows.Forms.TextBox()
        Me.txtDecPath = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.PictureBox28 = New System.Windows.Forms.PictureBox()
        Me.PictureBox37 = New System.Windows.Forms.PictureBox()
        Me.PictureBox39 = New System.Windows.Forms.PictureBox()
        Me.PictureBox40 = New System.Windows.Forms.PictureBox()
        Me.pnlSubMenu2_1Content = New System.Windows.Forms.Panel()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.rbInPath = New System.Windows.Forms.RadioButton()
        Me.btInXMLPath = New System.Windows.Forms.Button()
        Me.txInPath = New System.Windows.Forms.TextBox()
        Me.txInXMLPath = New System.Windows.Forms.TextBox()
        Me.btInPath = New System.Windows.Forms.Button()
        Me.rbInXMLPath = New System.Windows.Forms.RadioButton()
        Me.rbtLimitDate = New System.Windows.Forms.RadioButton()
        Me.rbtAllDate = New System.Windows.Forms.RadioButton()
        Me.btnCreatePlanNo = New System.Windows.Forms.Button()
        Me.txOutPath = New System.Windows.Forms.TextBox()
        Me.txCrtDateE = New System.Windows.Forms.TextBox()
        Me.txCrtDateS = New System.Windows.Forms.TextBox()
        Me.txPlanNo = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.label36 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.label34 = New System.Windows.Forms.Label()
        Me.label33 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txDbHdWarn = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txDbHdAvg = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txDbHdUsed = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txDbHdTotal = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txDbHd = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txDbRam = New System.Windows.Forms.TextBox()
        Me.ddlDbDataBase = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ddlDbOs = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txDbCpu = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txAppHdWarn = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txAppHdAvg = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txAppHdUsed = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txAppHdTotal = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txAppHd = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txAppRam = New System.Windows.Forms.TextBox()
        Me.ddlAppNet = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.ddlAppIis = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.ddlAppOs = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txAppCpu = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.txDiskFormat = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txCdromFormat = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txTypeFormat = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.tabPage2 = New System.Windows.Forms.TabPage()
        Me.btnHistorySave = New System.Windows.Forms.Button()
        Me.btnHistoryDelete = New System.Windows.Forms.Button()
        Me.btnHistoryAdd = New System.Windows.Forms.Button()
        Me.txtHistoryPaperAmount = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txtHistoryOnLineAmount = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.txtHistoryPlanNo = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtHistoryRangeE = New System.Windows.Forms.TextBox()
        Me.txtHistoryRangeS = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtHistoryDate = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cmbHistoryItem = New System.Windows.Forms.ComboBox()
        Me.dg1 = New System.Windows.Forms.DataGrid()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.txYearE1 = New System.Windows.Forms.TextBox()
        Me.txYearS1 = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.rbGroup1 = New System.Windows.Forms.RadioButton()
        Me.rbAll1 = New System.Windows.Forms.RadioButton()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txPercent1 = New System.Windows.Forms.TextBox()
        Me.rbRtype22 = New System.Windows.Forms.RadioButton()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txNum1 = New System.Windows.Forms.TextBox()
        Me.rbRtype11 = New System.Windows.Forms.RadioButton()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.rbType33 = New System.Windows.Forms.RadioButton()
        Me.rbType22 = New System.Windows.Forms.RadioButton()
        Me.rbType11 = New System.Windows.Forms.RadioButton()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.btOutPath = New System.Windows.Forms.Button()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.pnlSubMenu2_3Content = New System.Windows.Forms.Panel()
        Me.dgSample = New System.Windows.Forms.DataGrid()
        Me.btnViewDigitContent = New System.Windows.Forms.Button()
        Me.pnlSubMenu1_2Content = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.labelDTDErrorCountDI = New System.Windows.Forms.Label()
        Me.buttonDTDNextErrDI = New System.Windows.Forms.Button()
        Me.buttonDTDPreErrDI = New System.Windows.Forms.Button()
        Me.labelDTDErrorDetailDI = New System.Windows.Forms.Label()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.CboDateSwitchDI = New System.Windows.Forms.ComboBox()
        Me.PdfViewer2 = New PDFView.PDFViewer()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.RadioDM_CO = New System.Windows.Forms.RadioButton()
        Me.RadioDI = New System.Windows.Forms.RadioButton()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.txtCheckDIPath = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblAbout = New System.Windows.Forms.Label()
        Me.lblReturnHome = New System.Windows.Forms.Label()
        Me.lblMenu4 = New System.Windows.Forms.Label()
        Me.lblMenu3 = New System.Windows.Forms.Label()
        Me.lblMenu2 = New System.Windows.Forms.Label()
        Me.lblMenu1 = New System.Windows.Forms.Label()
        Me.PictureBox36 = New System.Windows.Forms.PictureBox()
        Me.PictureBox35 = New System.Windows.Forms.PictureBox()
        Me.PictureBox34 = New System.Windows.Forms.PictureBox()
        Me.PictureBox33 = New System.Windows.Forms.PictureBox()
        Me.PictureBox32 = New System.Windows.Forms.PictureBox()
        Me.pnlSubMenu3_2Content = New System.Windows.Forms.Panel()
        Me.GroupBox3_2 = New System.Windows.Forms.GroupBox()
        Me.lblNoteExample = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.lblNoteNote = New System.Windows.Forms.Label()
        Me.dgvNotes = New System.Windows.Forms.DataGridView()
        Me.BtnAddNote = New System.Windows.Forms.Button()
        Me.CboNoteType = New System.Windows.Forms.ComboBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.lblAtt7SavePath1 = New System.Windows.Forms.Label()
        Me.lblNoteContent = New System.Windows.Forms.Label()
        Me.lblAtt7SourcePath1 = New System.Windows.Forms.Label()
        Me.txtAtt7SavePath = New System.Windows.Forms.TextBox()
        Me.lblAtt7SavePath2 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.BtnAtt7SavePath = New System.Windows.Forms.Button()
        Me.txtAtt7SourcePath = New System.Windows.Forms.TextBox()
        Me.lblAtt7SourcePath2 = New System.Windows.Forms.Label()
        Me.txtNoteContent = New System.Windows.Forms.TextBox()
        Me.BtnStartAddNote = New System.Windows.Forms.Button()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.btnNoteMetaDataCasePath = New System.Windows.Forms.Button()
        Me.pnlSubMenu3_3Content = New System.Windows.Forms.Panel()
        Me.GroupBox3_3 = New System.Windows.Forms.GroupBox()
        Me.LblExample = New System.Windows.Forms.Label()
        Me.txtCatAtt8SavePath = New System.Windows.Forms.TextBox()
        Me.lblCat10 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.btnCatAtt8SavePath = New System.Windows.Forms.Button()
        Me.txtCatAtt8SourcePath = New System.Windows.Forms.TextBox()
        Me.lblCat3 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.btnCatAtt8SourcePath = New System.Windows.Forms.Button()
        Me.lblCat7 = New System.Windows.Forms.Label()
        Me.lblCat6 = New System.Windows.Forms.Label()
        Me.TxtCatNoToAdd = New System.Windows.Forms.TextBox()
        Me.lblCat5 = New System.Windows.Forms.Label()
        Me.CboCatFix = New System.Windows.Forms.ComboBox()
        Me.lblCat4 = New System.Windows.Forms.Label()
        Me.lblCat8 = New System.Windows.Forms.Label()
        Me.lblCat1 = New System.Windows.Forms.Label()
        Me.txtCatAtt7SavePath = New System.Windows.Forms.TextBox()
        Me.lblCat9 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.btnCatAtt7SavePath = New System.Windows.Forms.Button()
        Me.txtCatAtt7SourcePath = New System.Windows.Forms.TextBox()
        Me.lblCat2 = New System.Windows.Forms.Label()
        Me.btnCatChangeCatNo = New System.Windows.Forms.Button()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.btnCatMetaDataCasePath = New System.Windows.Forms.Button()
        Me.pnlSubMenu3_4Content = New System.Windows.Forms.Panel()
        Me.GroupBox3_4 = New System.Windows.Forms.GroupBox()
        Me.lblEnveCheckDone = New System.Windows.Forms.Label()
        Me.BtnEnveStopCheck = New System.Windows.Forms.Button()
        Me.GroupBoxEnve = New System.Windows.Forms.GroupBox()
        Me.LblElectronicEnvelopeCount = New System.Windows.Forms.Label()
        Me.LblMediaEnvelopeCount = New System.Windows.Forms.Label()
        Me.LblTransferEnvelopeCount = New System.Windows.Forms.Label()
        Me.lblEnve4 = New System.Windows.Forms.Label()
        Me.lblEnve3 = New System.Windows.Forms.Label()
        Me.lblEnve2 = New System.Windows.Forms.Label()
        Me.lblEnve1 = New System.Windows.Forms.Label()
        Me.lblEnve5 = New System.Windows.Forms.Label()
        Me.BtnEnveSelectFolder = New System.Windows.Forms.Button()
        Me.pBarEnve = New System.Windows.Forms.ProgressBar()
        Me.TxtEnvePath = New System.Windows.Forms.TextBox()
        Me.BtnEnveStartCheck = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txYearE = New System.Windows.Forms.TextBox()
        Me.txYearS = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.btnSampling = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rbGroup = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txPercent = New System.Windows.Forms.TextBox()
        Me.rbRtype2 = New System.Windows.Forms.RadioButton()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txNum = New System.Windows.Forms.TextBox()
        Me.rbRtype1 = New System.Windows.Forms.RadioButton()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbType3 = New System.Windows.Forms.RadioButton()
        Me.rbType2 = New System.Windows.Forms.RadioButton()
        Me.rbType1 = New System.Windows.Forms.RadioButton()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.pnlSubMenu2_6Content = New System.Windows.Forms.Panel()
        Me.bnQueryOutPath = New System.Windows.Forms.Button()
        Me.txQueryOutPath = New System.Windows.Forms.TextBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.bnQueryReport = New System.Windows.Forms.Button()
        Me.dg2 = New System.Windows.Forms.DataGrid()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.dtQueryDateE = New System.Windows.Forms.DateTimePicker()
        Me.rbQueryPlanNo = New System.Windows.Forms.RadioButton()
        Me.dtQueryDate = New System.Windows.Forms.DateTimePicker()
        Me.rbQueryDate = New System.Windows.Forms.RadioButton()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.btnHistoryQuery = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.txtQueryPlanNo = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlSubMenu2_0Content = New System.Windows.Forms.Panel()
        Me.dgvXMLPathList = New System.Windows.Forms.DataGridView()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.bnlist = New System.Windows.Forms.Button()
        Me.bnXMLPath = New System.Windows.Forms.Button()
        Me.txXMLPath = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.btnCreateXMLPathList = New System.Windows.Forms.Button()
        Me.txXMLPathList = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.bnXMLPathList = New System.Windows.Forms.Button()
        Me.GrpBox系統參數 = New System.Windows.Forms.GroupBox()
        Me.txtDOrgName = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.txtDOrgNo = New System.Windows.Forms.TextBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.lbGCALink = New System.Windows.Forms.LinkLabel()
        Me.btnCertPath = New System.Windows.Forms.Button()
        Me.txtCert = New System.Windows.Forms.TextBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.rbDesNo = New System.Windows.Forms.RadioButton()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.rbDesYes = New System.Windows.Forms.RadioButton()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.btnUserDefinedPath = New System.Windows.Forms.Button()
        Me.rbtDocNo = New System.Windows.Forms.RadioButton()
        Me.txtUserDefinedPath = New System.Windows.Forms.TextBox()
        Me.rbtFileNo = New System.Windows.Forms.RadioButton()
        Me.rbtUserDefined = New System.Windows.Forms.RadioButton()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rbElectricFile = New System.Windows.Forms.RadioButton()
        Me.rbPaperFile = New System.Windows.Forms.RadioButton()
        Me.lblDefaultStartDate = New System.Windows.Forms.Label()
        Me.txtDefaultStartDate = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtOrgName = New System.Windows.Forms.TextBox()
        Me.chkProcessFileCountInconsistent = New System.Windows.Forms.CheckBox()
        Me.pnlMetaDataFileFormat = New System.Windows.Forms.Panel()
        Me.rbtCSV = New System.Windows.Forms.RadioButton()
        Me.rbtXML = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtVolumeSize = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOrgNo = New System.Windows.Forms.TextBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.GrpBox執行封裝 = New System.Windows.Forms.GroupBox()
        Me.rbtAtt3 = New System.Windows.Forms.RadioButton()
        Me.rbtAtt7_Separate = New System.Windows.Forms.RadioButton()
        Me.rbtAtt7_in_1 = New System.Windows.Forms.RadioButton()
        Me.rbtAtt4 = New System.Windows.Forms.RadioButton()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlMultiCSV = New System.Windows.Forms.Panel()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.txtMetaDataDocPath = New System.Windows.Forms.TextBox()
        Me.btnMetaDataDocPath = New System.Windows.Forms.Button()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.txtMetaDataCasePath = New System.Windows.Forms.TextBox()
        Me.btnMetaDataCasePath = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnlOneCSV = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.txtMetaDataAllinOnePath = New System.Windows.Forms.TextBox()
        Me.BtnMetaDataAllinOnePath = New System.Windows.Forms.Button()
        Me.pnlOutputPath = New System.Windows.Forms.Panel()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.txtDigitFilePath = New System.Windows.Forms.TextBox()
        Me.btnStartEnvelop = New System.Windows.Forms.Button()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.txtEnvelopOutputPath = New System.Windows.Forms.TextBox()
        Me.btnDigitFilePath = New System.Windows.Forms.Button()
        Me.btnEnvelopOutputPath = New System.Windows.Forms.Button()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtLogPath = New System.Windows.Forms.TextBox()
        Me.btnLogPath = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlSubMenu3_1Content = New System.Windows.Forms.Panel()
        Me.pnlTopBanner.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu3.SuspendLayout()
        Me.pnlSubMenu1.SuspendLayout()
        Me.pnlSubMenu2.SuspendLayout()
        Me.pnlSubMenu1_1Content.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.panelMessage.SuspendLayout()
        Me.panelMessage1.SuspendLayout()
        CType(Me.pictureBoxLogo2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.treeSplitPanel.Panel1.SuspendLayout()
        Me.treeSplitPanel.Panel2.SuspendLayout()
        Me.treeSplitPanel.SuspendLayout()
        Me.panelValidateResult.SuspendLayout()
        Me.tabControlValidateResult.SuspendLayout()
        Me.tabPageDTD.SuspendLayout()
        Me.tabPageExtFile.SuspendLayout()
        Me.tabPageCert.SuspendLayout()
        Me.tabPageSignature.SuspendLayout()
        Me.tabPageFileName.SuspendLayout()
        Me.tabPageDI.SuspendLayout()
        Me.tabPageData.SuspendLayout()
        Me.panelErrDocument.SuspendLayout()
        Me.panelViewer.SuspendLayout()
        Me.panelRatio.SuspendLayout()
        Me.panelImageControl.SuspendLayout()
        Me.PanelComments.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPDFView.SuspendLayout()
        Me.pnlSubMenu1_3Content.SuspendLayout()
        Me.pnlSubMenu4.SuspendLayout()
        Me.gbSignMethod.SuspendLayout()
        Me.Panel13.SuspendLayout()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel12.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox40, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu2_1Content.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.tabControl1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.pnlSubMenu2_3Content.SuspendLayout()
        CType(Me.dgSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu1_2Content.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox32, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu3_2Content.SuspendLayout()
        Me.GroupBox3_2.SuspendLayout()
        CType(Me.dgvNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu3_3Content.SuspendLayout()
        Me.GroupBox3_3.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu3_4Content.SuspendLayout()
        Me.GroupBox3_4.SuspendLayout()
        Me.GroupBoxEnve.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlSubMenu2_6Content.SuspendLayout()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.pnlSubMenu2_0Content.SuspendLayout()
        CType(Me.dgvXMLPathList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBox系統參數.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.pnlMetaDataFileFormat.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBox執行封裝.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMultiCSV.SuspendLayout()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOneCSV.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOutputPath.SuspendLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubMenu3_1Content.SuspendLayout()
        Me.SuspendLayout()
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "綠.gif")
        Me.imageList1.Images.SetKeyName(1, "紅.gif")
        Me.imageList1.Images.SetKeyName(2, "資料夾.jpg")
        Me.imageList1.Images.SetKeyName(3, "黃.gif")
        Me.imageList1.Images.SetKeyName(4, "圖.gif")
        Me.imageList1.Images.SetKeyName(5, "流程.gif")
        Me.imageList1.Images.SetKeyName(6, "迴紋針.gif")
        '
        'pnlTopBanner
        '
        Me.pnlTopBanner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTopBanner.Controls.Add(Me.PictureBox3)
        Me.pnlTopBanner.Controls.Add(Me.PictureBox31)
        Me.pnlTopBanner.Controls.Add(Me.PictureBox1)
        Me.pnlTopBanner.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopBanner.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTopBanner.Name = "pnlTopBanner"
        Me.pnlTopBanner.Size = New System.Drawing.Size(1336, 116)
        Me.pnlTopBanner.TabIndex = 8
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackgroundImage = My.Resources.Resources.banner_padding
        Me.PictureBox3.Image = My.Resources.Resources.banner_padding
        Me.PictureBox3.InitialImage = Nothing
        Me.PictureBox3.Location = New System.Drawing.Point(980, 0)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(8, 75)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox31
        '
        Me.PictureBox31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox31.BackgroundImage = CType(resources.GetObject("PictureBox31.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox31.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox31.Image = CType(resources.GetObject("PictureBox31.Image"), System.Drawing.Image)
        Me.PictureBox31.Location = New System.Drawing.Point(1134, -2)
        Me.PictureBox31.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox31.Name = "PictureBox31"
        Me.PictureBox31.Size = New System.Drawing.Size(198, 112)
        Me.PictureBox31.TabIndex = 1
        Me.PictureBox31.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1124, 112)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.White
        Me.lblVersion.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblVersion.Location = New System.Drawing.Point(1260, 3)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(64, 18)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.Text = "V1.0.0.8"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVersion.Visible = False
        '
        'lblManual
        '
        Me.lblManual.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblManual.AutoSize = True
        Me.lblManual.BackColor = System.Drawing.SystemColors.Control
        Me.lblManual.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblManual.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblManual.ForeColor = System.Drawing.Color.Gray
        Me.lblManual.Location = New System.Drawing.Point(957, 120)
        Me.lblManual.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblManual.Name = "lblManual"
        Me.lblManual.Size = New System.Drawing.Size(80, 18)
        Me.lblManual.TabIndex = 3
        Me.lblManual.Text = "操作手冊"
        '
        'printDialog1
        '
        Me.printDialog1.UseEXDialog = True
        '
        'imageList2
        '
        Me.imageList2.ImageStream = CType(resources.GetObject("imageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList2.Images.SetKeyName(0, "")
        '
        'pnlSubMenu3
        '
        Me.pnlSubMenu3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu3.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_6)
        Me.pnlSubMenu3.Controls.Add(Me.Label12)
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_4)
        Me.pnlSubMenu3.Controls.Add(Me.Label84)
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_3)
        Me.pnlSubMenu3.Controls.Add(Me.Label74)
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_2)
        Me.pnlSubMenu3.Controls.Add(Me.Label28)
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_5)
        Me.pnlSubMenu3.Controls.Add(Me.Label29)
        Me.pnlSubMenu3.Controls.Add(Me.lblSubMenu3_1)
        Me.pnlSubMenu3.Location = New System.Drawing.Point(0, 146)
        Me.pnlSubMenu3.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu3.Name = "pnlSubMenu3"
        Me.pnlSubMenu3.Size = New System.Drawing.Size(1336, 38)
        Me.pnlSubMenu3.TabIndex = 10
        '
        'lblSubMenu3_6
        '
        Me.lblSubMenu3_6.AutoSize = True
        Me.lblSubMenu3_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_6.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_6.Location = New System.Drawing.Point(706, 9)
        Me.lblSubMenu3_6.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_6.Name = "lblSubMenu3_6"
        Me.lblSubMenu3_6.Size = New System.Drawing.Size(44, 18)
        Me.lblSubMenu3_6.TabIndex = 15
        Me.lblSubMenu3_6.Text = "設定"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label12.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(696, 9)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 18)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "|"
        '
        'lblSubMenu3_4
        '
        Me.lblSubMenu3_4.AutoSize = True
        Me.lblSubMenu3_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_4.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_4.Location = New System.Drawing.Point(392, 9)
        Me.lblSubMenu3_4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_4.Name = "lblSubMenu3_4"
        Me.lblSubMenu3_4.Size = New System.Drawing.Size(164, 18)
        Me.lblSubMenu3_4.TabIndex = 13
        Me.lblSubMenu3_4.Text = "檢測移轉(交)封裝檔"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label84.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label84.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label84.ForeColor = System.Drawing.Color.Black
        Me.Label84.Location = New System.Drawing.Point(380, 9)
        Me.Label84.Margin = New System.Windows.Forms.Padding(0)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(11, 18)
        Me.Label84.TabIndex = 12
        Me.Label84.Text = "|"
        '
        'lblSubMenu3_3
        '
        Me.lblSubMenu3_3.AutoSize = True
        Me.lblSubMenu3_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_3.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_3.Location = New System.Drawing.Point(243, 9)
        Me.lblSubMenu3_3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_3.Name = "lblSubMenu3_3"
        Me.lblSubMenu3_3.Size = New System.Drawing.Size(134, 18)
        Me.lblSubMenu3_3.TabIndex = 11
        Me.lblSubMenu3_3.Text = "批次修改分類號"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label74.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label74.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(231, 9)
        Me.Label74.Margin = New System.Windows.Forms.Padding(0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(11, 18)
        Me.Label74.TabIndex = 10
        Me.Label74.Text = "|"
        '
        'lblSubMenu3_2
        '
        Me.lblSubMenu3_2.AutoSize = True
        Me.lblSubMenu3_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_2.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_2.Location = New System.Drawing.Point(96, 9)
        Me.lblSubMenu3_2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_2.Name = "lblSubMenu3_2"
        Me.lblSubMenu3_2.Size = New System.Drawing.Size(134, 18)
        Me.lblSubMenu3_2.TabIndex = 9
        Me.lblSubMenu3_2.Text = "批次加入附註項"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label28.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(84, 9)
        Me.Label28.Margin = New System.Windows.Forms.Padding(0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(11, 18)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "|"
        '
        'lblSubMenu3_5
        '
        Me.lblSubMenu3_5.AutoSize = True
        Me.lblSubMenu3_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_5.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_5.Location = New System.Drawing.Point(562, 9)
        Me.lblSubMenu3_5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_5.Name = "lblSubMenu3_5"
        Me.lblSubMenu3_5.Size = New System.Drawing.Size(134, 18)
        Me.lblSubMenu3_5.TabIndex = 7
        Me.lblSubMenu3_5.Text = "檢視封裝紀錄檔"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label29.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(552, 9)
        Me.Label29.Margin = New System.Windows.Forms.Padding(0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(11, 18)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "|"
        '
        'lblSubMenu3_1
        '
        Me.lblSubMenu3_1.AutoSize = True
        Me.lblSubMenu3_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblSubMenu3_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu3_1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu3_1.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu3_1.Location = New System.Drawing.Point(8, 9)
        Me.lblSubMenu3_1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu3_1.Name = "lblSubMenu3_1"
        Me.lblSubMenu3_1.Size = New System.Drawing.Size(80, 18)
        Me.lblSubMenu3_1.TabIndex = 5
        Me.lblSubMenu3_1.Text = "檔案封裝"
        '
        'pnlSubMenu1
        '
        Me.pnlSubMenu1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.pnlSubMenu1.Controls.Add(Me.Label73)
        Me.pnlSubMenu1.Controls.Add(Me.Label19)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_5)
        Me.pnlSubMenu1.Controls.Add(Me.Label16)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_4)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_6)
        Me.pnlSubMenu1.Controls.Add(Me.Label35)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_3)
        Me.pnlSubMenu1.Controls.Add(Me.Label32)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_1)
        Me.pnlSubMenu1.Controls.Add(Me.lblSubMenu1_2)
        Me.pnlSubMenu1.Location = New System.Drawing.Point(0, 146)
        Me.pnlSubMenu1.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlSubMenu1.Name = "pnlSubMenu1"
        Me.pnlSubMenu1.Size = New System.Drawing.Size(1334, 38)
        Me.pnlSubMenu1.TabIndex = 11
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label73.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label73.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(102, 9)
        Me.Label73.Margin = New System.Windows.Forms.Padding(0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(11, 18)
        Me.Label73.TabIndex = 14
        Me.Label73.Text = "|"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label19.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(666, 9)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(11, 18)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "|"
        '
        'lblSubMenu1_5
        '
        Me.lblSubMenu1_5.AutoSize = True
        Me.lblSubMenu1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_5.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_5.Location = New System.Drawing.Point(555, 9)
        Me.lblSubMenu1_5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_5.Name = "lblSubMenu1_5"
        Me.lblSubMenu1_5.Size = New System.Drawing.Size(116, 18)
        Me.lblSubMenu1_5.TabIndex = 12
        Me.lblSubMenu1_5.Text = "查詢檢測紀錄"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label16.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(544, 9)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 18)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "|"
        '
        'lblSubMenu1_4
        '
        Me.lblSubMenu1_4.AutoSize = True
        Me.lblSubMenu1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_4.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_4.Location = New System.Drawing.Point(429, 9)
        Me.lblSubMenu1_4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_4.Name = "lblSubMenu1_4"
        Me.lblSubMenu1_4.Size = New System.Drawing.Size(116, 18)
        Me.lblSubMenu1_4.TabIndex = 10
        Me.lblSubMenu1_4.Text = "檢視檢測紀錄"
        '
        'lblSubMenu1_6
        '
        Me.lblSubMenu1_6.AutoSize = True
        Me.lblSubMenu1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_6.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_6.Location = New System.Drawing.Point(675, 9)
        Me.lblSubMenu1_6.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_6.Name = "lblSubMenu1_6"
        Me.lblSubMenu1_6.Size = New System.Drawing.Size(44, 18)
        Me.lblSubMenu1_6.TabIndex = 9
        Me.lblSubMenu1_6.Text = "設定"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label35.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(418, 9)
        Me.Label35.Margin = New System.Windows.Forms.Padding(0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(11, 18)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "|"
        '
        'lblSubMenu1_3
        '
        Me.lblSubMenu1_3.AutoSize = True
        Me.lblSubMenu1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_3.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_3.Location = New System.Drawing.Point(303, 9)
        Me.lblSubMenu1_3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_3.Name = "lblSubMenu1_3"
        Me.lblSubMenu1_3.Size = New System.Drawing.Size(116, 18)
        Me.lblSubMenu1_3.TabIndex = 7
        Me.lblSubMenu1_3.Text = "產生檢測報表"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label32.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(292, 9)

        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
