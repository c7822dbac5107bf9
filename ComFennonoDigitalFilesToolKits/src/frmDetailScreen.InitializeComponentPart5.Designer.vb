Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        Me.lblCat8.Location = New System.Drawing.Point(14, 278)
        Me.lblCat8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat8.Name = "lblCat8"
        Me.lblCat8.Size = New System.Drawing.Size(301, 18)
        Me.lblCat8.TabIndex = 51
        Me.lblCat8.Text = "步驟三：儲存修改後檔案目錄/分類表"
        '
        'lblCat1
        '
        Me.lblCat1.AutoSize = True
        Me.lblCat1.ForeColor = System.Drawing.Color.Red
        Me.lblCat1.Location = New System.Drawing.Point(15, 46)
        Me.lblCat1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat1.Name = "lblCat1"
        Me.lblCat1.Size = New System.Drawing.Size(283, 18)
        Me.lblCat1.TabIndex = 50
        Me.lblCat1.Text = "步驟一：選擇來源檔案目錄/分類表"
        '
        'txtCatAtt7SavePath
        '
        Me.txtCatAtt7SavePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatAtt7SavePath.Location = New System.Drawing.Point(182, 304)
        Me.txtCatAtt7SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCatAtt7SavePath.Name = "txtCatAtt7SavePath"
        Me.txtCatAtt7SavePath.Size = New System.Drawing.Size(602, 29)
        Me.txtCatAtt7SavePath.TabIndex = 48
        '
        'lblCat9
        '
        Me.lblCat9.AutoSize = True
        Me.lblCat9.Location = New System.Drawing.Point(14, 314)
        Me.lblCat9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat9.Name = "lblCat9"
        Me.lblCat9.Size = New System.Drawing.Size(116, 18)
        Me.lblCat9.TabIndex = 46
        Me.lblCat9.Text = "另存檔案目錄"
        '
        'PictureBox8
        '
        Me.PictureBox8.BackgroundImage = CType(resources.GetObject("PictureBox8.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox8.Location = New System.Drawing.Point(136, 304)
        Me.PictureBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox8.TabIndex = 47
        Me.PictureBox8.TabStop = False
        '
        'btnCatAtt7SavePath
        '
        Me.btnCatAtt7SavePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatAtt7SavePath.Location = New System.Drawing.Point(804, 304)
        Me.btnCatAtt7SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCatAtt7SavePath.Name = "btnCatAtt7SavePath"
        Me.btnCatAtt7SavePath.Size = New System.Drawing.Size(84, 34)
        Me.btnCatAtt7SavePath.TabIndex = 49
        Me.btnCatAtt7SavePath.Text = "瀏 覽"
        Me.btnCatAtt7SavePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatAtt7SavePath.UseVisualStyleBackColor = True
        '
        'txtCatAtt7SourcePath
        '
        Me.txtCatAtt7SourcePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatAtt7SourcePath.Location = New System.Drawing.Point(184, 70)
        Me.txtCatAtt7SourcePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCatAtt7SourcePath.Name = "txtCatAtt7SourcePath"
        Me.txtCatAtt7SourcePath.Size = New System.Drawing.Size(602, 29)
        Me.txtCatAtt7SourcePath.TabIndex = 43
        '
        'lblCat2
        '
        Me.lblCat2.AutoSize = True
        Me.lblCat2.Location = New System.Drawing.Point(15, 80)
        Me.lblCat2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat2.Name = "lblCat2"
        Me.lblCat2.Size = New System.Drawing.Size(116, 18)
        Me.lblCat2.TabIndex = 41
        Me.lblCat2.Text = "來源檔案目錄"
        '
        'btnCatChangeCatNo
        '
        Me.btnCatChangeCatNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatChangeCatNo.Location = New System.Drawing.Point(750, 394)
        Me.btnCatChangeCatNo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCatChangeCatNo.Name = "btnCatChangeCatNo"
        Me.btnCatChangeCatNo.Size = New System.Drawing.Size(138, 34)
        Me.btnCatChangeCatNo.TabIndex = 45
        Me.btnCatChangeCatNo.Text = "修改分類號"
        Me.btnCatChangeCatNo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatChangeCatNo.UseVisualStyleBackColor = True
        '
        'PictureBox9
        '
        Me.PictureBox9.BackgroundImage = CType(resources.GetObject("PictureBox9.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox9.Location = New System.Drawing.Point(140, 70)
        Me.PictureBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox9.TabIndex = 42
        Me.PictureBox9.TabStop = False
        '
        'btnCatMetaDataCasePath
        '
        Me.btnCatMetaDataCasePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatMetaDataCasePath.Location = New System.Drawing.Point(807, 70)
        Me.btnCatMetaDataCasePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCatMetaDataCasePath.Name = "btnCatMetaDataCasePath"
        Me.btnCatMetaDataCasePath.Size = New System.Drawing.Size(84, 34)
        Me.btnCatMetaDataCasePath.TabIndex = 44
        Me.btnCatMetaDataCasePath.Text = "瀏 覽"
        Me.btnCatMetaDataCasePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatMetaDataCasePath.UseVisualStyleBackColor = True
        '
        'pnlSubMenu3_4Content
        '
        Me.pnlSubMenu3_4Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu3_4Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pnlSubMenu3_4Content.Controls.Add(Me.GroupBox3_4)
        Me.pnlSubMenu3_4Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu3_4Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu3_4Content.Name = "pnlSubMenu3_4Content"
        Me.pnlSubMenu3_4Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu3_4Content.TabIndex = 21
        '
        'GroupBox3_4
        '
        Me.GroupBox3_4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3_4.Controls.Add(Me.lblEnveCheckDone)
        Me.GroupBox3_4.Controls.Add(Me.BtnEnveStopCheck)
        Me.GroupBox3_4.Controls.Add(Me.GroupBoxEnve)
        Me.GroupBox3_4.Controls.Add(Me.lblEnve1)
        Me.GroupBox3_4.Controls.Add(Me.lblEnve5)
        Me.GroupBox3_4.Controls.Add(Me.BtnEnveSelectFolder)
        Me.GroupBox3_4.Controls.Add(Me.pBarEnve)
        Me.GroupBox3_4.Controls.Add(Me.TxtEnvePath)
        Me.GroupBox3_4.Controls.Add(Me.BtnEnveStartCheck)
        Me.GroupBox3_4.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox3_4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_4.Name = "GroupBox3_4"
        Me.GroupBox3_4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_4.Size = New System.Drawing.Size(1300, 855)
        Me.GroupBox3_4.TabIndex = 4
        Me.GroupBox3_4.TabStop = False
        '
        'lblEnveCheckDone
        '
        Me.lblEnveCheckDone.AutoSize = True
        Me.lblEnveCheckDone.ForeColor = System.Drawing.Color.Red
        Me.lblEnveCheckDone.Location = New System.Drawing.Point(255, 262)
        Me.lblEnveCheckDone.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnveCheckDone.Name = "lblEnveCheckDone"
        Me.lblEnveCheckDone.Size = New System.Drawing.Size(80, 18)
        Me.lblEnveCheckDone.TabIndex = 16
        Me.lblEnveCheckDone.Text = "檢測完成"
        '
        'BtnEnveStopCheck
        '
        Me.BtnEnveStopCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveStopCheck.Enabled = False
        Me.BtnEnveStopCheck.Location = New System.Drawing.Point(954, 201)
        Me.BtnEnveStopCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnEnveStopCheck.Name = "BtnEnveStopCheck"
        Me.BtnEnveStopCheck.Size = New System.Drawing.Size(112, 34)
        Me.BtnEnveStopCheck.TabIndex = 15
        Me.BtnEnveStopCheck.Text = "停止檢測"
        Me.BtnEnveStopCheck.UseVisualStyleBackColor = True
        '
        'GroupBoxEnve
        '
        Me.GroupBoxEnve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxEnve.Controls.Add(Me.LblElectronicEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.LblMediaEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.LblTransferEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve4)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve3)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve2)
        Me.GroupBoxEnve.Location = New System.Drawing.Point(18, 116)
        Me.GroupBoxEnve.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxEnve.Name = "GroupBoxEnve"
        Me.GroupBoxEnve.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxEnve.Size = New System.Drawing.Size(898, 120)
        Me.GroupBoxEnve.TabIndex = 14
        Me.GroupBoxEnve.TabStop = False
        Me.GroupBoxEnve.Text = "待檢測封裝檔詳細資訊"
        '
        'LblElectronicEnvelopeCount
        '
        Me.LblElectronicEnvelopeCount.AutoSize = True
        Me.LblElectronicEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblElectronicEnvelopeCount.Location = New System.Drawing.Point(261, 94)
        Me.LblElectronicEnvelopeCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblElectronicEnvelopeCount.Name = "LblElectronicEnvelopeCount"
        Me.LblElectronicEnvelopeCount.Size = New System.Drawing.Size(0, 18)
        Me.LblElectronicEnvelopeCount.TabIndex = 5
        '
        'LblMediaEnvelopeCount
        '
        Me.LblMediaEnvelopeCount.AutoSize = True
        Me.LblMediaEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblMediaEnvelopeCount.Location = New System.Drawing.Point(261, 64)
        Me.LblMediaEnvelopeCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblMediaEnvelopeCount.Name = "LblMediaEnvelopeCount"
        Me.LblMediaEnvelopeCount.Size = New System.Drawing.Size(0, 18)
        Me.LblMediaEnvelopeCount.TabIndex = 4
        '
        'LblTransferEnvelopeCount
        '
        Me.LblTransferEnvelopeCount.AutoSize = True
        Me.LblTransferEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblTransferEnvelopeCount.Location = New System.Drawing.Point(261, 32)
        Me.LblTransferEnvelopeCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblTransferEnvelopeCount.Name = "LblTransferEnvelopeCount"
        Me.LblTransferEnvelopeCount.Size = New System.Drawing.Size(0, 18)
        Me.LblTransferEnvelopeCount.TabIndex = 3
        '
        'lblEnve4
        '
        Me.lblEnve4.AutoSize = True
        Me.lblEnve4.Location = New System.Drawing.Point(10, 94)
        Me.lblEnve4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnve4.Name = "lblEnve4"
        Me.lblEnve4.Size = New System.Drawing.Size(242, 18)
        Me.lblEnve4.TabIndex = 2
        Me.lblEnve4.Text = "待檢測電子檔案封裝檔數量："
        '
        'lblEnve3
        '
        Me.lblEnve3.AutoSize = True
        Me.lblEnve3.Location = New System.Drawing.Point(10, 64)
        Me.lblEnve3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnve3.Name = "lblEnve3"
        Me.lblEnve3.Size = New System.Drawing.Size(246, 18)
        Me.lblEnve3.TabIndex = 1
        Me.lblEnve3.Text = "待檢測媒體封裝檔數量        ："
        '
        'lblEnve2
        '
        Me.lblEnve2.AutoSize = True
        Me.lblEnve2.Location = New System.Drawing.Point(10, 33)
        Me.lblEnve2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnve2.Name = "lblEnve2"
        Me.lblEnve2.Size = New System.Drawing.Size(241, 18)
        Me.lblEnve2.TabIndex = 0
        Me.lblEnve2.Text = "待檢測移轉(交)封裝檔數量 ："
        '
        'lblEnve1
        '
        Me.lblEnve1.AutoSize = True
        Me.lblEnve1.Location = New System.Drawing.Point(16, 33)
        Me.lblEnve1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnve1.Name = "lblEnve1"
        Me.lblEnve1.Size = New System.Drawing.Size(308, 18)
        Me.lblEnve1.TabIndex = 13
        Me.lblEnve1.Text = "請選擇待檢測移轉(交)封裝檔所在路徑"
        '
        'lblEnve5
        '
        Me.lblEnve5.AutoSize = True
        Me.lblEnve5.Location = New System.Drawing.Point(16, 258)
        Me.lblEnve5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEnve5.Name = "lblEnve5"
        Me.lblEnve5.Size = New System.Drawing.Size(80, 18)
        Me.lblEnve5.TabIndex = 12
        Me.lblEnve5.Text = "檢測進度"
        '
        'BtnEnveSelectFolder
        '
        Me.BtnEnveSelectFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveSelectFolder.Location = New System.Drawing.Point(954, 60)
        Me.BtnEnveSelectFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnEnveSelectFolder.Name = "BtnEnveSelectFolder"
        Me.BtnEnveSelectFolder.Size = New System.Drawing.Size(112, 34)
        Me.BtnEnveSelectFolder.TabIndex = 11
        Me.BtnEnveSelectFolder.Text = "瀏" & Global.Microsoft.VisualBasic.ChrW(12288) & Global.Microsoft.VisualBasic.ChrW(12288) & "覽"
        Me.BtnEnveSelectFolder.UseVisualStyleBackColor = True
        '
        'pBarEnve
        '
        Me.pBarEnve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBarEnve.Location = New System.Drawing.Point(16, 296)
        Me.pBarEnve.Margin = New System.Windows.Forms.Padding(4)
        Me.pBarEnve.Name = "pBarEnve"
        Me.pBarEnve.Size = New System.Drawing.Size(1050, 34)
        Me.pBarEnve.TabIndex = 10
        '
        'TxtEnvePath
        '
        Me.TxtEnvePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEnvePath.Location = New System.Drawing.Point(16, 60)
        Me.TxtEnvePath.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtEnvePath.Name = "TxtEnvePath"
        Me.TxtEnvePath.Size = New System.Drawing.Size(898, 29)
        Me.TxtEnvePath.TabIndex = 9
        '
        'BtnEnveStartCheck
        '
        Me.BtnEnveStartCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveStartCheck.Location = New System.Drawing.Point(954, 164)
        Me.BtnEnveStartCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnEnveStartCheck.Name = "BtnEnveStartCheck"
        Me.BtnEnveStartCheck.Size = New System.Drawing.Size(112, 34)
        Me.BtnEnveStartCheck.TabIndex = 8
        Me.BtnEnveStartCheck.Text = "開始檢測"
        Me.BtnEnveStartCheck.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(160, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 12)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "～"
        '
        'txYearE
        '
        Me.txYearE.Location = New System.Drawing.Point(186, 17)
        Me.txYearE.Margin = New System.Windows.Forms.Padding(4)
        Me.txYearE.Name = "txYearE"
        Me.txYearE.Size = New System.Drawing.Size(59, 29)
        Me.txYearE.TabIndex = 45
        '
        'txYearS
        '
        Me.txYearS.Location = New System.Drawing.Point(97, 17)
        Me.txYearS.Margin = New System.Windows.Forms.Padding(4)
        Me.txYearS.Name = "txYearS"
        Me.txYearS.Size = New System.Drawing.Size(56, 29)
        Me.txYearS.TabIndex = 44
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(30, 22)
        Me.Label77.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(65, 12)
        Me.Label77.TabIndex = 43
        Me.Label77.Text = "檔案年度："
        '
        'btnSampling
        '
        Me.btnSampling.Location = New System.Drawing.Point(672, 46)
        Me.btnSampling.Name = "btnSampling"
        Me.btnSampling.Size = New System.Drawing.Size(83, 26)
        Me.btnSampling.TabIndex = 42
        Me.btnSampling.Text = "抽樣"
        Me.btnSampling.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.rbGroup)
        Me.Panel5.Controls.Add(Me.rbAll)
        Me.Panel5.Location = New System.Drawing.Point(403, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(251, 21)
        Me.Panel5.TabIndex = 41
        '
        'rbGroup
        '
        Me.rbGroup.AutoSize = True
        Me.rbGroup.Location = New System.Drawing.Point(137, 2)
        Me.rbGroup.Name = "rbGroup"
        Me.rbGroup.Size = New System.Drawing.Size(123, 22)
        Me.rbGroup.TabIndex = 19
        Me.rbGroup.Text = "依年度抽樣"
        Me.rbGroup.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Checked = True
        Me.rbAll.Location = New System.Drawing.Point(3, 3)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(195, 22)
        Me.rbAll.TabIndex = 16
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "全部檔案依比例抽樣"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(338, 20)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(65, 12)
        Me.Label78.TabIndex = 40
        Me.Label78.Text = "抽樣方式："
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label79)
        Me.Panel6.Controls.Add(Me.txPercent)
        Me.Panel6.Controls.Add(Me.rbRtype2)
        Me.Panel6.Controls.Add(Me.Label80)
        Me.Panel6.Controls.Add(Me.txNum)
        Me.Panel6.Controls.Add(Me.rbRtype1)
        Me.Panel6.Location = New System.Drawing.Point(403, 46)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(249, 25)
        Me.Panel6.TabIndex = 39
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(213, 6)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(26, 18)
        Me.Label79.TabIndex = 21
        Me.Label79.Text = "％"
        '
        'txPercent
        '
        Me.txPercent.Location = New System.Drawing.Point(160, 1)
        Me.txPercent.Name = "txPercent"
        Me.txPercent.Size = New System.Drawing.Size(47, 29)
        Me.txPercent.TabIndex = 20
        Me.txPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbRtype2
        '
        Me.rbRtype2.AutoSize = True
        Me.rbRtype2.Location = New System.Drawing.Point(139, 6)
        Me.rbRtype2.Name = "rbRtype2"
        Me.rbRtype2.Size = New System.Drawing.Size(21, 20)
        Me.rbRtype2.TabIndex = 19
        Me.rbRtype2.UseVisualStyleBackColor = True
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(87, 6)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(26, 18)
        Me.Label80.TabIndex = 18
        Me.Label80.Text = "筆"
        '
        'txNum
        '
        Me.txNum.Location = New System.Drawing.Point(23, 1)
        Me.txNum.Name = "txNum"
        Me.txNum.Size = New System.Drawing.Size(57, 29)
        Me.txNum.TabIndex = 17
        Me.txNum.Text = "5"
        Me.txNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbRtype1
        '
        Me.rbRtype1.AutoSize = True
        Me.rbRtype1.Checked = True
        Me.rbRtype1.Location = New System.Drawing.Point(3, 6)
        Me.rbRtype1.Name = "rbRtype1"
        Me.rbRtype1.Size = New System.Drawing.Size(21, 20)
        Me.rbRtype1.TabIndex = 16
        Me.rbRtype1.TabStop = True
        Me.rbRtype1.UseVisualStyleBackColor = True
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(338, 52)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(65, 12)
        Me.Label81.TabIndex = 38
        Me.Label81.Text = "抽樣比例："
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbType3)
        Me.Panel1.Controls.Add(Me.rbType2)
        Me.Panel1.Controls.Add(Me.rbType1)
        Me.Panel1.Location = New System.Drawing.Point(95, 47)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(242, 20)
        Me.Panel1.TabIndex = 36
        '
        'rbType3
        '
        Me.rbType3.AutoSize = True
        Me.rbType3.Location = New System.Drawing.Point(186, 3)
        Me.rbType3.Margin = New System.Windows.Forms.Padding(4)
        Me.rbType3.Name = "rbType3"
        Me.rbType3.Size = New System.Drawing.Size(69, 22)
        Me.rbType3.TabIndex = 12
        Me.rbType3.Text = "全部"
        Me.rbType3.UseVisualStyleBackColor = True
        '
        'rbType2
        '
        Me.rbType2.AutoSize = True
        Me.rbType2.Location = New System.Drawing.Point(83, 3)
        Me.rbType2.Margin = New System.Windows.Forms.Padding(4)
        Me.rbType2.Name = "rbType2"
        Me.rbType2.Size = New System.Drawing.Size(141, 22)
        Me.rbType2.TabIndex = 11
        Me.rbType2.Text = "電子影音檔案"
        Me.rbType2.UseVisualStyleBackColor = True
        '
        'rbType1
        '
        Me.rbType1.AutoSize = True
        Me.rbType1.Checked = True
        Me.rbType1.Location = New System.Drawing.Point(4, 3)
        Me.rbType1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbType1.Name = "rbType1"
        Me.rbType1.Size = New System.Drawing.Size(105, 22)
        Me.rbType1.TabIndex = 10
        Me.rbType1.TabStop = True
        Me.rbType1.Text = "電子檔案"
        Me.rbType1.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(30, 51)
        Me.Label76.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(65, 12)
        Me.Label76.TabIndex = 33
        Me.Label76.Text = "抽樣類型："
        '
        'pnlSubMenu2_6Content
        '
        Me.pnlSubMenu2_6Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu2_6Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.pnlSubMenu2_6Content.Controls.Add(Me.bnQueryOutPath)
        Me.pnlSubMenu2_6Content.Controls.Add(Me.txQueryOutPath)
        Me.pnlSubMenu2_6Content.Controls.Add(Me.Label95)
        Me.pnlSubMenu2_6Content.Controls.Add(Me.bnQueryReport)
        Me.pnlSubMenu2_6Content.Controls.Add(Me.dg2)
        Me.pnlSubMenu2_6Content.Controls.Add(Me.GroupBox12)
        Me.pnlSubMenu2_6Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu2_6Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu2_6Content.Name = "pnlSubMenu2_6Content"
        Me.pnlSubMenu2_6Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu2_6Content.TabIndex = 125
        '
        'bnQueryOutPath
        '
        Me.bnQueryOutPath.Location = New System.Drawing.Point(624, 123)
        Me.bnQueryOutPath.Margin = New System.Windows.Forms.Padding(4)
        Me.bnQueryOutPath.Name = "bnQueryOutPath"
        Me.bnQueryOutPath.Size = New System.Drawing.Size(104, 36)
        Me.bnQueryOutPath.TabIndex = 136
        Me.bnQueryOutPath.Text = "瀏覽"
        '
        'txQueryOutPath
        '
        Me.txQueryOutPath.Location = New System.Drawing.Point(249, 123)
        Me.txQueryOutPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txQueryOutPath.MaxLength = 200
        Me.txQueryOutPath.Name = "txQueryOutPath"
        Me.txQueryOutPath.Size = New System.Drawing.Size(364, 29)
        Me.txQueryOutPath.TabIndex = 133
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(30, 134)
        Me.Label95.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(206, 18)
        Me.Label95.TabIndex = 135
        Me.Label95.Text = "技術鑑定報告產出路徑："
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bnQueryReport
        '
        Me.bnQueryReport.Location = New System.Drawing.Point(744, 123)
        Me.bnQueryReport.Margin = New System.Windows.Forms.Padding(4)
        Me.bnQueryReport.Name = "bnQueryReport"
        Me.bnQueryReport.Size = New System.Drawing.Size(178, 36)
        Me.bnQueryReport.TabIndex = 134
        Me.bnQueryReport.Text = "產生技術鑑定報告"
        '
        'dg2
        '
        Me.dg2.AllowSorting = False
        Me.dg2.CaptionVisible = False
        Me.dg2.DataMember = ""
        Me.dg2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dg2.Location = New System.Drawing.Point(16, 174)
        Me.dg2.Margin = New System.Windows.Forms.Padding(4)
        Me.dg2.Name = "dg2"
        Me.dg2.Size = New System.Drawing.Size(1148, 488)
        Me.dg2.TabIndex = 123
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.dtQueryDateE)
        Me.GroupBox12.Controls.Add(Me.rbQueryPlanNo)
        Me.GroupBox12.Controls.Add(Me.dtQueryDate)
        Me.GroupBox12.Controls.Add(Me.rbQueryDate)
        Me.GroupBox12.Controls.Add(Me.Label96)
        Me.GroupBox12.Controls.Add(Me.btnHistoryQuery)
        Me.GroupBox12.Controls.Add(Me.TextBox5)
        Me.GroupBox12.Controls.Add(Me.Label97)
        Me.GroupBox12.Controls.Add(Me.TextBox6)
        Me.GroupBox12.Controls.Add(Me.txtQueryPlanNo)
        Me.GroupBox12.Controls.Add(Me.Label98)
        Me.GroupBox12.Controls.Add(Me.Label99)
        Me.GroupBox12.Controls.Add(Me.Label100)
        Me.GroupBox12.Location = New System.Drawing.Point(20, 21)
        Me.GroupBox12.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox12.Size = New System.Drawing.Size(1154, 81)
        Me.GroupBox12.TabIndex = 132
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "批次查詢"
        '
        'dtQueryDateE
        '
        Me.dtQueryDateE.Location = New System.Drawing.Point(789, 27)
        Me.dtQueryDateE.Margin = New System.Windows.Forms.Padding(4)
        Me.dtQueryDateE.Name = "dtQueryDateE"
        Me.dtQueryDateE.Size = New System.Drawing.Size(198, 29)
        Me.dtQueryDateE.TabIndex = 132
        '
        'rbQueryPlanNo
        '
        Me.rbQueryPlanNo.AutoSize = True
        Me.rbQueryPlanNo.Checked = True
        Me.rbQueryPlanNo.Location = New System.Drawing.Point(46, 38)
        Me.rbQueryPlanNo.Margin = New System.Windows.Forms.Padding(4)
        Me.rbQueryPlanNo.Name = "rbQueryPlanNo"
        Me.rbQueryPlanNo.Size = New System.Drawing.Size(21, 20)
        Me.rbQueryPlanNo.TabIndex = 138
        Me.rbQueryPlanNo.TabStop = True
        Me.rbQueryPlanNo.UseVisualStyleBackColor = True
        '
        'dtQueryDate
        '
        Me.dtQueryDate.Location = New System.Drawing.Point(540, 28)
        Me.dtQueryDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtQueryDate.Name = "dtQueryDate"
        Me.dtQueryDate.Size = New System.Drawing.Size(194, 29)
        Me.dtQueryDate.TabIndex = 131
        '
        'rbQueryDate
        '
        Me.rbQueryDate.AutoSize = True
        Me.rbQueryDate.Location = New System.Drawing.Point(410, 36)
        Me.rbQueryDate.Margin = New System.Windows.Forms.Padding(4)
        Me.rbQueryDate.Name = "rbQueryDate"
        Me.rbQueryDate.Size = New System.Drawing.Size(21, 20)
        Me.rbQueryDate.TabIndex = 137
        Me.rbQueryDate.TabStop = True
        Me.rbQueryDate.UseVisualStyleBackColor = True
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(440, 38)
        Me.Label96.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(98, 18)
        Me.Label96.TabIndex = 119
        Me.Label96.Text = "執行日期："
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnHistoryQuery
        '
        Me.btnHistoryQuery.Location = New System.Drawing.Point(1023, 26)
        Me.btnHistoryQuery.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHistoryQuery.Name = "btnHistoryQuery"
        Me.btnHistoryQuery.Size = New System.Drawing.Size(110, 36)
        Me.btnHistoryQuery.TabIndex = 128
        Me.btnHistoryQuery.Text = "查詢"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(340, 87)
        Me.TextBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox5.MaxLength = 10
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(140, 29)
        Me.TextBox5.TabIndex = 117
        Me.TextBox5.Visible = False
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label97.Location = New System.Drawing.Point(278, 90)
        Me.Label97.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(42, 29)
        Me.Label97.TabIndex = 121
        Me.Label97.Text = "～"
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label97.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(128, 84)
        Me.TextBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox6.MaxLength = 10
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(140, 29)
        Me.TextBox6.TabIndex = 116
        Me.TextBox6.Visible = False
        '
        'txtQueryPlanNo
        '
        Me.txtQueryPlanNo.Location = New System.Drawing.Point(198, 30)
        Me.txtQueryPlanNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtQueryPlanNo.MaxLength = 10
        Me.txtQueryPlanNo.Name = "txtQueryPlanNo"
        Me.txtQueryPlanNo.Size = New System.Drawing.Size(140, 29)
        Me.txtQueryPlanNo.TabIndex = 115
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(26, 88)
        Me.Label98.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(98, 18)
        Me.Label98.TabIndex = 120
        Me.Label98.Text = "資料範圍："
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label98.Visible = False
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(86, 39)
        Me.Label99.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(98, 18)
        Me.Label99.TabIndex = 122
        Me.Label99.Text = "執行批號："
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label100.Location = New System.Drawing.Point(738, 32)
        Me.Label100.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(42, 29)
        Me.Label100.TabIndex = 130
        Me.Label100.Text = "～"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlSubMenu2_0Content
        '
        Me.pnlSubMenu2_0Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu2_0Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.pnlSubMenu2_0Content.Controls.Add(Me.dgvXMLPathList)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.Label109)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.bnlist)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.bnXMLPath)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.txXMLPath)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.Label108)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.btnCreateXMLPathList)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.txXMLPathList)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.Label69)
        Me.pnlSubMenu2_0Content.Controls.Add(Me.bnXMLPathList)
        Me.pnlSubMenu2_0Content.Location = New System.Drawing.Point(0, 184)
        Me.pnlSubMenu2_0Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu2_0Content.Name = "pnlSubMenu2_0Content"
        Me.pnlSubMenu2_0Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu2_0Content.TabIndex = 130
        '
        'dgvXMLPathList
        '
        Me.dgvXMLPathList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvXMLPathList.Location = New System.Drawing.Point(50, 238)
        Me.dgvXMLPathList.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvXMLPathList.Name = "dgvXMLPathList"
        Me.dgvXMLPathList.RowHeadersWidth = 62
        Me.dgvXMLPathList.RowTemplate.Height = 24
        Me.dgvXMLPathList.Size = New System.Drawing.Size(1118, 602)
        Me.dgvXMLPathList.TabIndex = 126
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(46, 190)
        Me.Label109.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(44, 18)
        Me.Label109.TabIndex = 124
        Me.Label109.Text = "清單"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bnlist
        '
        Me.bnlist.Location = New System.Drawing.Point(846, 56)
        Me.bnlist.Margin = New System.Windows.Forms.Padding(4)
        Me.bnlist.Name = "bnlist"
        Me.bnlist.Size = New System.Drawing.Size(104, 36)
        Me.bnlist.TabIndex = 123
        Me.bnlist.Text = "列出清單"
        '
        'bnXMLPath
        '
        Me.bnXMLPath.Location = New System.Drawing.Point(734, 56)
        Me.bnXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.bnXMLPath.Name = "bnXMLPath"
        Me.bnXMLPath.Size = New System.Drawing.Size(104, 36)
        Me.bnXMLPath.TabIndex = 121
        Me.bnXMLPath.Text = "瀏覽"
        '
        'txXMLPath
        '
        Me.txXMLPath.Location = New System.Drawing.Point(324, 54)
        Me.txXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txXMLPath.MaxLength = 200
        Me.txXMLPath.Name = "txXMLPath"
        Me.txXMLPath.Size = New System.Drawing.Size(384, 29)
        Me.txXMLPath.TabIndex = 120
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(45, 58)
        Me.Label108.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(260, 18)
        Me.Label108.TabIndex = 119
        Me.Label108.Text = "待鑑定的電子檔案封裝檔路徑："
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCreateXMLPathList
        '
        Me.btnCreateXMLPathList.Location = New System.Drawing.Point(735, 172)
        Me.btnCreateXMLPathList.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateXMLPathList.Name = "btnCreateXMLPathList"
        Me.btnCreateXMLPathList.Size = New System.Drawing.Size(104, 36)
        Me.btnCreateXMLPathList.TabIndex = 118
        Me.btnCreateXMLPathList.Text = "執行"
        '
        'txXMLPathList
        '
        Me.txXMLPathList.Location = New System.Drawing.Point(324, 120)
        Me.txXMLPathList.Margin = New System.Windows.Forms.Padding(4)
        Me.txXMLPathList.MaxLength = 200
        Me.txXMLPathList.Name = "txXMLPathList"
        Me.txXMLPathList.Size = New System.Drawing.Size(384, 29)
        Me.txXMLPathList.TabIndex = 111
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(45, 126)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(278, 18)
        Me.Label69.TabIndex = 116
        Me.Label69.Text = "待鑑定電子檔案封裝檔路徑清冊："
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bnXMLPathList
        '
        Me.bnXMLPathList.Location = New System.Drawing.Point(735, 123)
        Me.bnXMLPathList.Margin = New System.Windows.Forms.Padding(4)
        Me.bnXMLPathList.Name = "bnXMLPathList"
        Me.bnXMLPathList.Size = New System.Drawing.Size(104, 36)
        Me.bnXMLPathList.TabIndex = 112
        Me.bnXMLPathList.Text = "瀏覽"
        '
        'GrpBox系統參數
        '
        Me.GrpBox系統參數.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpBox系統參數.Controls.Add(Me.txtDOrgName)
        Me.GrpBox系統參數.Controls.Add(Me.Label104)
        Me.GrpBox系統參數.Controls.Add(Me.txtDOrgNo)
        Me.GrpBox系統參數.Controls.Add(Me.Panel14)
        Me.GrpBox系統參數.Controls.Add(Me.GroupBox10)
        Me.GrpBox系統參數.Controls.Add(Me.Label105)
        Me.GrpBox系統參數.Controls.Add(Me.GroupBox9)
        Me.GrpBox系統參數.Controls.Add(Me.lblDefaultStartDate)
        Me.GrpBox系統參數.Controls.Add(Me.txtDefaultStartDate)
        Me.GrpBox系統參數.Controls.Add(Me.Label72)
        Me.GrpBox系統參數.Controls.Add(Me.txtOrgName)
        Me.GrpBox系統參數.Controls.Add(Me.chkProcessFileCountInconsistent)
        Me.GrpBox系統參數.Controls.Add(Me.pnlMetaDataFileFormat)
        Me.GrpBox系統參數.Controls.Add(Me.Label11)
        Me.GrpBox系統參數.Controls.Add(Me.Label5)
        Me.GrpBox系統參數.Controls.Add(Me.txtVolumeSize)
        Me.GrpBox系統參數.Controls.Add(Me.Label4)
        Me.GrpBox系統參數.Controls.Add(Me.Label2)
        Me.GrpBox系統參數.Controls.Add(Me.Label1)
        Me.GrpBox系統參數.Controls.Add(Me.txtOrgNo)
        Me.GrpBox系統參數.Controls.Add(Me.PictureBox11)
        Me.GrpBox系統參數.Location = New System.Drawing.Point(18, 8)
        Me.GrpBox系統參數.Margin = New System.Windows.Forms.Padding(4)
        Me.GrpBox系統參數.Name = "GrpBox系統參數"
        Me.GrpBox系統參數.Padding = New System.Windows.Forms.Padding(4)
        Me.GrpBox系統參數.Size = New System.Drawing.Size(1300, 514)
        Me.GrpBox系統參數.TabIndex = 0
        Me.GrpBox系統參數.TabStop = False
        '
        'txtDOrgName
        '
        Me.txtDOrgName.Location = New System.Drawing.Point(816, 62)
        Me.txtDOrgName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDOrgName.Name = "txtDOrgName"
        Me.txtDOrgName.Size = New System.Drawing.Size(204, 29)
        Me.txtDOrgName.TabIndex = 22
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(657, 72)
        Me.Label104.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(152, 18)
        Me.Label104.TabIndex = 23
        Me.Label104.Text = "檔案接管機關名稱"
        '
        'txtDOrgNo
        '
        Me.txtDOrgNo.Location = New System.Drawing.Point(816, 22)
        Me.txtDOrgNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDOrgNo.Name = "txtDOrgNo"
        Me.txtDOrgNo.Size = New System.Drawing.Size(204, 29)
        Me.txtDOrgNo.TabIndex = 20
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lbGCALink)
        Me.Panel14.Controls.Add(Me.btnCertPath)
        Me.Panel14.Controls.Add(Me.txtCert)
        Me.Panel14.Controls.Add(Me.Label106)
        Me.Panel14.Controls.Add(Me.rbDesNo)
        Me.Panel14.Controls.Add(Me.Label102)
        Me.Panel14.Controls.Add(Me.rbDesYes)
        Me.Panel14.Location = New System.Drawing.Point(194, 110)
        Me.Panel14.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(948, 99)
        Me.Panel14.TabIndex = 30
        '
        'lbGCALink
        '
        Me.lbGCALink.AutoSize = True
        Me.lbGCALink.Location = New System.Drawing.Point(338, 20)
        Me.lbGCALink.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbGCALink.Name = "lbGCALink"
        Me.lbGCALink.Size = New System.Drawing.Size(169, 18)
        Me.lbGCALink.TabIndex = 32
        Me.lbGCALink.TabStop = True
        Me.lbGCALink.Text = "GCA憑證查詢及下載"
        '
        'btnCertPath
        '
        Me.btnCertPath.Location = New System.Drawing.Point(810, 52)
        Me.btnCertPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCertPath.Name = "btnCertPath"
        Me.btnCertPath.Size = New System.Drawing.Size(112, 34)
        Me.btnCertPath.TabIndex = 23
        Me.btnCertPath.Text = "瀏 覽"
        Me.btnCertPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCertPath.UseVisualStyleBackColor = True
        '
        'txtCert
        '
        Me.txtCert.Location = New System.Drawing.Point(248, 56)
        Me.txtCert.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCert.Name = "txtCert"
        Me.txtCert.Size = New System.Drawing.Size(552, 29)
        Me.txtCert.TabIndex = 22
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label106.ForeColor = System.Drawing.Color.Black
        Me.Label106.Location = New System.Drawing.Point(22, 62)
        Me.Label106.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(214, 18)
        Me.Label106.TabIndex = 27
        Me.Label106.Text = "機關憑證公鑰(CER檔)路徑"
        '
        'rbDesNo
        '
        Me.rbDesNo.AutoSize = True
        Me.rbDesNo.Checked = True
        Me.rbDesNo.Location = New System.Drawing.Point(256, 20)
        Me.rbDesNo.Margin = New System.Windows.Forms.Padding(4)
        Me.rbDesNo.Name = "rbDesNo"
        Me.rbDesNo.Size = New System.Drawing.Size(51, 22)
        Me.rbDesNo.TabIndex = 25
        Me.rbDesNo.TabStop = True
        Me.rbDesNo.Text = "否"
        Me.rbDesNo.UseVisualStyleBackColor = True
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label102.ForeColor = System.Drawing.Color.Black
        Me.Label102.Location = New System.Drawing.Point(22, 18)
        Me.Label102.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(116, 18)
        Me.Label102.TabIndex = 16
        Me.Label102.Text = "檔案加密設定"
        '
        'rbDesYes
        '
        Me.rbDesYes.AutoSize = True
        Me.rbDesYes.Location = New System.Drawing.Point(178, 18)
        Me.rbDesYes.Margin = New System.Windows.Forms.Padding(4)
        Me.rbDesYes.Name = "rbDesYes"
        Me.rbDesYes.Size = New System.Drawing.Size(51, 22)
        Me.rbDesYes.TabIndex = 24
        Me.rbDesYes.Text = "是"
        Me.rbDesYes.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.btnUserDefinedPath)
        Me.GroupBox10.Controls.Add(Me.rbtDocNo)
        Me.GroupBox10.Controls.Add(Me.txtUserDefinedPath)
        Me.GroupBox10.Controls.Add(Me.rbtFileNo)
        Me.GroupBox10.Controls.Add(Me.rbtUserDefined)
        Me.GroupBox10.ForeColor = System.Drawing.Color.Black
        Me.GroupBox10.Location = New System.Drawing.Point(490, 256)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox10.Size = New System.Drawing.Size(636, 136)
        Me.GroupBox10.TabIndex = 24
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "檔案詮釋資料與影像檔對應規則"
        '
        'btnUserDefinedPath
        '
        Me.btnUserDefinedPath.Location = New System.Drawing.Point(471, 98)
        Me.btnUserDefinedPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUserDefinedPath.Name = "btnUserDefinedPath"
        Me.btnUserDefinedPath.Size = New System.Drawing.Size(112, 34)
        Me.btnUserDefinedPath.TabIndex = 13
        Me.btnUserDefinedPath.Text = "瀏 覽"
        Me.btnUserDefinedPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUserDefinedPath.UseVisualStyleBackColor = True
        '
        'rbtDocNo
        '
        Me.rbtDocNo.AutoSize = True
        Me.rbtDocNo.Checked = True
        Me.rbtDocNo.Location = New System.Drawing.Point(10, 22)
        Me.rbtDocNo.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtDocNo.Name = "rbtDocNo"
        Me.rbtDocNo.Size = New System.Drawing.Size(177, 22)
        Me.rbtDocNo.TabIndex = 9
        Me.rbtDocNo.TabStop = True
        Me.rbtDocNo.Text = "依收文號或發文號"
        Me.rbtDocNo.UseVisualStyleBackColor = True
        '
        'txtUserDefinedPath
        '
        Me.txtUserDefinedPath.Location = New System.Drawing.Point(36, 98)
        Me.txtUserDefinedPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUserDefinedPath.Name = "txtUserDefinedPath"
        Me.txtUserDefinedPath.Size = New System.Drawing.Size(427, 29)
        Me.txtUserDefinedPath.TabIndex = 12
        '
        'rbtFileNo
        '
        Me.rbtFileNo.AutoSize = True
        Me.rbtFileNo.Location = New System.Drawing.Point(10, 46)
        Me.rbtFileNo.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtFileNo.Name = "rbtFileNo"
        Me.rbtFileNo.Size = New System.Drawing.Size(87, 22)
        Me.rbtFileNo.TabIndex = 10
        Me.rbtFileNo.Text = "依檔號"
        Me.rbtFileNo.UseVisualStyleBackColor = True
        '
        'rbtUserDefined
        '
        Me.rbtUserDefined.AutoSize = True
        Me.rbtUserDefined.Location = New System.Drawing.Point(10, 70)
        Me.rbtUserDefined.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtUserDefined.Name = "rbtUserDefined"
        Me.rbtUserDefined.Size = New System.Drawing.Size(477, 22)
        Me.rbtUserDefined.TabIndex = 11
        Me.rbtUserDefined.Text = "依使用者自建之對照表檔案(格式：收文號，影像檔路徑)"
        Me.rbtUserDefined.UseVisualStyleBackColor = True
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label105.ForeColor = System.Drawing.Color.Black
        Me.Label105.Location = New System.Drawing.Point(657, 32)
        Me.Label105.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(152, 18)
        Me.Label105.TabIndex = 21
        Me.Label105.Text = "檔案接管機關代碼"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rbElectricFile)
        Me.GroupBox9.Controls.Add(Me.rbPaperFile)
        Me.GroupBox9.ForeColor = System.Drawing.Color.Black
        Me.GroupBox9.Location = New System.Drawing.Point(204, 256)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Size = New System.Drawing.Size(273, 136)
        Me.GroupBox9.TabIndex = 23
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "原生檔案類型"
        '
        'rbElectricFile
        '
        Me.rbElectricFile.AutoSize = True
        Me.rbElectricFile.Location = New System.Drawing.Point(10, 46)
        Me.rbElectricFile.Margin = New System.Windows.Forms.Padding(4)
        Me.rbElectricFile.Name = "rbElectricFile"
        Me.rbElectricFile.Size = New System.Drawing.Size(105, 22)
        Me.rbElectricFile.TabIndex = 1
        Me.rbElectricFile.TabStop = True
        Me.rbElectricFile.Text = "電子檔案"
        Me.rbElectricFile.UseVisualStyleBackColor = True
        '
        'rbPaperFile
        '
        Me.rbPaperFile.AutoSize = True
        Me.rbPaperFile.Checked = True
        Me.rbPaperFile.Location = New System.Drawing.Point(10, 21)
        Me.rbPaperFile.Margin = New System.Windows.Forms.Padding(4)
        Me.rbPaperFile.Name = "rbPaperFile"
        Me.rbPaperFile.Size = New System.Drawing.Size(105, 22)
        Me.rbPaperFile.TabIndex = 0
        Me.rbPaperFile.TabStop = True
        Me.rbPaperFile.Text = "紙本檔案"
        Me.rbPaperFile.UseVisualStyleBackColor = True
        '
        'lblDefaultStartDate
        '
        Me.lblDefaultStartDate.AutoSize = True
        Me.lblDefaultStartDate.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblDefaultStartDate.ForeColor = System.Drawing.Color.Black
        Me.lblDefaultStartDate.Location = New System.Drawing.Point(650, 416)
        Me.lblDefaultStartDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDefaultStartDate.Name = "lblDefaultStartDate"
        Me.lblDefaultStartDate.Size = New System.Drawing.Size(170, 18)
        Me.lblDefaultStartDate.TabIndex = 21
        Me.lblDefaultStartDate.Text = "預設分類號啟用日期"
        Me.lblDefaultStartDate.Visible = False
        '
        'txtDefaultStartDate
        '
        Me.txtDefaultStartDate.Location = New System.Drawing.Point(828, 408)
        Me.txtDefaultStartDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDefaultStartDate.Name = "txtDefaultStartDate"
        Me.txtDefaultStartDate.Size = New System.Drawing.Size(186, 29)
        Me.txtDefaultStartDate.TabIndex = 20
        Me.txtDefaultStartDate.Visible = False
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(213, 70)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(152, 18)
        Me.Label72.TabIndex = 19
        Me.Label72.Text = "檔案移交機關名稱"
        '
        'txtOrgName
        '
        Me.txtOrgName.Location = New System.Drawing.Point(374, 68)
        Me.txtOrgName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrgName.Name = "txtOrgName"
        Me.txtOrgName.Size = New System.Drawing.Size(204, 29)
        Me.txtOrgName.TabIndex = 18
        '
        'chkProcessFileCountInconsistent
        '
        Me.chkProcessFileCountInconsistent.AutoSize = True
        Me.chkProcessFileCountInconsistent.Checked = True
        Me.chkProcessFileCountInconsistent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProcessFileCountInconsistent.ForeColor = System.Drawing.Color.Black
        Me.chkProcessFileCountInconsistent.Location = New System.Drawing.Point(207, 416)
        Me.chkProcessFileCountInconsistent.Margin = New System.Windows.Forms.Padding(4)
        Me.chkProcessFileCountInconsistent.Name = "chkProcessFileCountInconsistent"
        Me.chkProcessFileCountInconsistent.Size = New System.Drawing.Size(344, 22)
        Me.chkProcessFileCountInconsistent.TabIndex = 17
        Me.chkProcessFileCountInconsistent.Text = "影像檔數量不一致時,是否一倂進行封裝"
        Me.chkProcessFileCountInconsistent.UseVisualStyleBackColor = True
        '
        'pnlMetaDataFileFormat
        '
        Me.pnlMetaDataFileFormat.Controls.Add(Me.rbtCSV)
        Me.pnlMetaDataFileFormat.Controls.Add(Me.rbtXML)
        Me.pnlMetaDataFileFormat.Location = New System.Drawing.Point(388, 222)
        Me.pnlMetaDataFileFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMetaDataFileFormat.Name = "pnlMetaDataFileFormat"
        Me.pnlMetaDataFileFormat.Size = New System.Drawing.Size(300, 26)
        Me.pnlMetaDataFileFormat.TabIndex = 14
        '
        'rbtCSV
        '
        Me.rbtCSV.AutoSize = True
        Me.rbtCSV.Location = New System.Drawing.Point(146, 0)
        Me.rbtCSV.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtCSV.Name = "rbtCSV"
        Me.rbtCSV.Size = New System.Drawing.Size(65, 22)
        Me.rbtCSV.TabIndex = 10
        Me.rbtCSV.Text = "CSV"
        Me.rbtCSV.UseVisualStyleBackColor = True
        '
        'rbtXML
        '
        Me.rbtXML.AutoSize = True
        Me.rbtXML.Checked = True
        Me.rbtXML.Location = New System.Drawing.Point(6, 0)
        Me.rbtXML.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtXML.Name = "rbtXML"
        Me.rbtXML.Size = New System.Drawing.Size(70, 22)
        Me.rbtXML.TabIndex = 9
        Me.rbtXML.TabStop = True
        Me.rbtXML.Text = "XML"
        Me.rbtXML.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(214, 225)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(152, 18)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "詮釋資料檔案型式"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(482, 466)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 18)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "MB"
        '
        'txtVolumeSize
        '
        Me.txtVolumeSize.Location = New System.Drawing.Point(376, 459)
        Me.txtVolumeSize.Margin = New System.Windows.Forms.Padding(4)
        Me.txtVolumeSize.Name = "txtVolumeSize"
        Me.txtVolumeSize.Size = New System.Drawing.Size(74, 29)
        Me.txtVolumeSize.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(208, 466)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 18)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "儲存媒體容量大小"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(213, 34)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "檔案移交機關代碼"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(22, 34)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 18)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "系統參數設定"
        '
        'txtOrgNo
        '
        Me.txtOrgNo.Location = New System.Drawing.Point(374, 27)
        Me.txtOrgNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrgNo.Name = "txtOrgNo"
        Me.txtOrgNo.Size = New System.Drawing.Size(204, 29)
        Me.txtOrgNo.TabIndex = 4
        '
        'PictureBox11
        '
        Me.PictureBox11.BackgroundImage = CType(resources.GetObject("PictureBox11.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox11.Location = New System.Drawing.Point(146, 27)
        Me.PictureBox11.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox11.TabIndex = 1
        Me.PictureBox11.TabStop = False
        '
        'GrpBox執行封裝
        '
        Me.GrpBox執行封裝.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpBox執行封裝.Controls.Add(Me.rbtAtt3)
        Me.GrpBox執行封裝.Controls.Add(Me.rbtAtt7_Separate)
        Me.GrpBox執行封裝.Controls.Add(Me.rbtAtt7_in_1)
        Me.GrpBox執行封裝.Controls.Add(Me.rbtAtt4)
        Me.GrpBox執行封裝.Controls.Add(Me.PictureBox12)
        Me.GrpBox執行封裝.Controls.Add(Me.Label6)
        Me.GrpBox執行封裝.Controls.Add(Me.pnlMultiCSV)
        Me.GrpBox執行封裝.Controls.Add(Me.pnlOneCSV)
        Me.GrpBox執行封裝.Controls.Add(Me.pnlOutputPath)
        Me.GrpBox執行封裝.Location = New System.Drawing.Point(18, 524)
        Me.GrpBox執行封裝.Margin = New System.Windows.Forms.Padding(0)
        Me.GrpBox執行封裝.Name = "GrpBox執行封裝"
        Me.GrpBox執行封裝.Padding = New System.Windows.Forms.Padding(4)
        Me.GrpBox執行封裝.Size = New System.Drawing.Size(1300, 352)
        Me.GrpBox執行封裝.TabIndex = 1
        Me.GrpBox執行封裝.TabStop = False
        '
        'rbtAtt3
        '
        Me.rbtAtt3.AutoSize = True
        Me.rbtAtt3.Location = New System.Drawing.Point(726, 27)
        Me.rbtAtt3.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtAtt3.Name = "rbtAtt3"
        Me.rbtAtt3.Size = New System.Drawing.Size(285, 22)
        Me.rbtAtt3.TabIndex = 11
        Me.rbtAtt3.TabStop = True
        Me.rbtAtt3.Text = "檔案目錄傳輸格式表（附表三）"
        Me.rbtAtt3.UseVisualStyleBackColor = True
        '
        'rbtAtt7_Separate
        '
        Me.rbtAtt7_Separate.AutoSize = True
        Me.rbtAtt7_Separate.Location = New System.Drawing.Point(218, 28)
        Me.rbtAtt7_Separate.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtAtt7_Separate.Name = "rbtAtt7_Separate"
        Me.rbtAtt7_Separate.Size = New System.Drawing.Size(467, 22)
        Me.rbtAtt7_Separate.TabIndex = 10
        Me.rbtAtt7_Separate.TabStop = True
        Me.rbtAtt7_Separate.Text = "檔案目錄彙送格式（附件七或附錄5）(案卷與案件分離)"
        Me.rbtAtt7_Separate.UseVisualStyleBackColor = True
        '
        'rbtAtt7_in_1
        '
        Me.rbtAtt7_in_1.AutoSize = True
        Me.rbtAtt7_in_1.Location = New System.Drawing.Point(218, 57)
        Me.rbtAtt7_in_1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtAtt7_in_1.Name = "rbtAtt7_in_1"
        Me.rbtAtt7_in_1.Size = New System.Drawing.Size(467, 22)
        Me.rbtAtt7_in_1.TabIndex = 9
        Me.rbtAtt7_in_1.TabStop = True
        Me.rbtAtt7_in_1.Text = "檔案目錄彙送格式（附件七或附錄5）(案卷與案件整合)"
        Me.rbtAtt7_in_1.UseVisualStyleBackColor = True
        '
        'rbtAtt4
        '
        Me.rbtAtt4.AutoSize = True
        Me.rbtAtt4.Location = New System.Drawing.Point(726, 57)
        Me.rbtAtt4.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtAtt4.Name = "rbtAtt4"
        Me.rbtAtt4.Size = New System.Drawing.Size(341, 22)
        Me.rbtAtt4.TabIndex = 8
        Me.rbtAtt4.TabStop = True
        Me.rbtAtt4.Text = "電子檔案詮釋資料格式(附件四或附錄2)"
        Me.rbtAtt4.UseVisualStyleBackColor = True
        Me.rbtAtt4.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackgroundImage = CType(resources.GetObject("PictureBox12.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    End Sub
End Class
