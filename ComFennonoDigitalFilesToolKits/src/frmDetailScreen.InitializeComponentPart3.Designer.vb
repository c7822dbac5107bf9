Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        Me.btnDecPathSetting.Text = "瀏 覽"
        Me.btnDecPathSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDecPathSetting.UseVisualStyleBackColor = True
        '
        'txtDecPath
        '
        Me.txtDecPath.Location = New System.Drawing.Point(276, 96)
        Me.txtDecPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDecPath.Name = "txtDecPath"
        Me.txtDecPath.Size = New System.Drawing.Size(586, 29)
        Me.txtDecPath.TabIndex = 15
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label114.ForeColor = System.Drawing.Color.Black
        Me.Label114.Location = New System.Drawing.Point(28, 104)
        Me.Label114.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(78, 18)
        Me.Label114.TabIndex = 9
        Me.Label114.Text = "解密後檔案存放路徑"
        '
        'PictureBox40
        '
        Me.PictureBox40.BackgroundImage = CType(resources.GetObject("PictureBox28.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox40.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox40.Location = New System.Drawing.Point(207, 96)
        Me.PictureBox40.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox40.Name = "PictureBox40"
        Me.PictureBox40.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox40.TabIndex = 8
        Me.PictureBox40.TabStop = False
        '
        'btnDec
        '
        Me.btnDec.Location = New System.Drawing.Point(24, 170)
        Me.btnDec.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDec.Name = "btnDec"
        Me.btnDec.Size = New System.Drawing.Size(112, 34)
        Me.btnDec.TabIndex = 31
        Me.btnDec.Text = "執行解密"
        Me.btnDec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDec.UseVisualStyleBackColor = True
        '
        'gbSignMethod
        '
        Me.gbSignMethod.Controls.Add(Me.Panel13)
        Me.gbSignMethod.Controls.Add(Me.PictureBox18)
        Me.gbSignMethod.Controls.Add(Me.Label103)
        Me.gbSignMethod.Controls.Add(Me.Panel12)
        Me.gbSignMethod.Controls.Add(Me.Label101)
        Me.gbSignMethod.Controls.Add(Me.PictureBox10)
        Me.gbSignMethod.Location = New System.Drawing.Point(20, 302)
        Me.gbSignMethod.Margin = New System.Windows.Forms.Padding(4)
        Me.gbSignMethod.Name = "gbSignMethod"
        Me.gbSignMethod.Padding = New System.Windows.Forms.Padding(4)
        Me.gbSignMethod.Size = New System.Drawing.Size(1152, 81)
        Me.gbSignMethod.TabIndex = 32
        Me.gbSignMethod.TabStop = False
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.rbDESSha256)
        Me.Panel13.Controls.Add(Me.rbDESSha1)
        Me.Panel13.Location = New System.Drawing.Point(800, 21)
        Me.Panel13.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(300, 34)
        Me.Panel13.TabIndex = 36
        Me.Panel13.Visible = False
        '
        'rbDESSha256
        '
        Me.rbDESSha256.AutoSize = True
        Me.rbDESSha256.Location = New System.Drawing.Point(86, 6)
        Me.rbDESSha256.Margin = New System.Windows.Forms.Padding(4)
        Me.rbDESSha256.Name = "rbDESSha256"
        Me.rbDESSha256.Size = New System.Drawing.Size(80, 22)
        Me.rbDESSha256.TabIndex = 26
        Me.rbDESSha256.Text = "sha256"
        Me.rbDESSha256.UseVisualStyleBackColor = True
        '
        'rbDESSha1
        '
        Me.rbDESSha1.AutoSize = True
        Me.rbDESSha1.Checked = True
        Me.rbDESSha1.Location = New System.Drawing.Point(6, 6)
        Me.rbDESSha1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbDESSha1.Name = "rbDESSha1"
        Me.rbDESSha1.Size = New System.Drawing.Size(64, 22)
        Me.rbDESSha1.TabIndex = 25
        Me.rbDESSha1.TabStop = True
        Me.rbDESSha1.Text = "sha1"
        Me.rbDESSha1.UseVisualStyleBackColor = True
        '
        'PictureBox18
        '
        Me.PictureBox18.BackgroundImage = CType(resources.GetObject("PictureBox18.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox18.Location = New System.Drawing.Point(753, 21)
        Me.PictureBox18.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox18.TabIndex = 36
        Me.PictureBox18.TabStop = False
        Me.PictureBox18.Visible = False
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label103.ForeColor = System.Drawing.Color.Black
        Me.Label103.Location = New System.Drawing.Point(687, 27)
        Me.Label103.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(44, 18)
        Me.Label103.TabIndex = 35
        Me.Label103.Text = "加密"
        Me.Label103.Visible = False
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.rbSha256)
        Me.Panel12.Controls.Add(Me.rbSha1)
        Me.Panel12.Location = New System.Drawing.Point(184, 20)
        Me.Panel12.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(300, 34)
        Me.Panel12.TabIndex = 35
        '
        'rbSha256
        '
        Me.rbSha256.AutoSize = True
        Me.rbSha256.Checked = True
        Me.rbSha256.Location = New System.Drawing.Point(6, 6)
        Me.rbSha256.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSha256.Name = "rbSha256"
        Me.rbSha256.Size = New System.Drawing.Size(80, 22)
        Me.rbSha256.TabIndex = 26
        Me.rbSha256.TabStop = True
        Me.rbSha256.Text = "sha256"
        Me.rbSha256.UseVisualStyleBackColor = True
        '
        'rbSha1
        '
        Me.rbSha1.AutoSize = True
        Me.rbSha1.Location = New System.Drawing.Point(100, 6)
        Me.rbSha1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSha1.Name = "rbSha1"
        Me.rbSha1.Size = New System.Drawing.Size(64, 22)
        Me.rbSha1.TabIndex = 25
        Me.rbSha1.Text = "sha1"
        Me.rbSha1.UseVisualStyleBackColor = True
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label101.ForeColor = System.Drawing.Color.Black
        Me.Label101.Location = New System.Drawing.Point(26, 27)
        Me.Label101.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(44, 18)
        Me.Label101.TabIndex = 34
        Me.Label101.Text = "簽章"
        '
        'PictureBox10
        '
        Me.PictureBox10.BackgroundImage = CType(resources.GetObject("PictureBox10.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox10.Location = New System.Drawing.Point(116, 20)
        Me.PictureBox10.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox10.TabIndex = 33
        Me.PictureBox10.TabStop = False
        '
        'btnReturnDefault
        '
        Me.btnReturnDefault.Location = New System.Drawing.Point(24, 404)
        Me.btnReturnDefault.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReturnDefault.Name = "btnReturnDefault"
        Me.btnReturnDefault.Size = New System.Drawing.Size(112, 34)
        Me.btnReturnDefault.TabIndex = 31
        Me.btnReturnDefault.Text = "原廠預設值"
        Me.btnReturnDefault.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnReturnDefault.UseVisualStyleBackColor = True
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Location = New System.Drawing.Point(160, 404)
        Me.btnSaveSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(112, 34)
        Me.btnSaveSettings.TabIndex = 31
        Me.btnSaveSettings.Text = "儲存設定"
        Me.btnSaveSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.Panel3)
        Me.GroupBox5.Controls.Add(Me.Panel2)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.PictureBox30)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.PictureBox29)
        Me.GroupBox5.Location = New System.Drawing.Point(18, 161)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox5.Size = New System.Drawing.Size(1300, 134)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rbtCheckSignature_False)
        Me.Panel3.Controls.Add(Me.rbtCheckSignature_True)
        Me.Panel3.Location = New System.Drawing.Point(186, 76)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(300, 34)
        Me.Panel3.TabIndex = 30
        '
        'rbtCheckSignature_False
        '
        Me.rbtCheckSignature_False.AutoSize = True
        Me.rbtCheckSignature_False.Location = New System.Drawing.Point(84, 4)
        Me.rbtCheckSignature_False.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtCheckSignature_False.Name = "rbtCheckSignature_False"
        Me.rbtCheckSignature_False.Size = New System.Drawing.Size(51, 22)
        Me.rbtCheckSignature_False.TabIndex = 26
        Me.rbtCheckSignature_False.Text = "否"
        Me.rbtCheckSignature_False.UseVisualStyleBackColor = True
        '
        'rbtCheckSignature_True
        '
        Me.rbtCheckSignature_True.AutoSize = True
        Me.rbtCheckSignature_True.Location = New System.Drawing.Point(4, 4)
        Me.rbtCheckSignature_True.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtCheckSignature_True.Name = "rbtCheckSignature_True"
        Me.rbtCheckSignature_True.Size = New System.Drawing.Size(51, 22)
        Me.rbtCheckSignature_True.TabIndex = 25
        Me.rbtCheckSignature_True.TabStop = True
        Me.rbtCheckSignature_True.Text = "是"
        Me.rbtCheckSignature_True.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rbtOCSP_False)
        Me.Panel2.Controls.Add(Me.rbtOCSP_True)
        Me.Panel2.Location = New System.Drawing.Point(186, 24)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(300, 34)
        Me.Panel2.TabIndex = 29
        '
        'rbtOCSP_False
        '
        Me.rbtOCSP_False.AutoSize = True
        Me.rbtOCSP_False.Location = New System.Drawing.Point(86, 6)
        Me.rbtOCSP_False.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtOCSP_False.Name = "rbtOCSP_False"
        Me.rbtOCSP_False.Size = New System.Drawing.Size(51, 22)
        Me.rbtOCSP_False.TabIndex = 26
        Me.rbtOCSP_False.TabStop = True
        Me.rbtOCSP_False.Text = "否"
        Me.rbtOCSP_False.UseVisualStyleBackColor = True
        '
        'rbtOCSP_True
        '
        Me.rbtOCSP_True.AutoSize = True
        Me.rbtOCSP_True.Location = New System.Drawing.Point(6, 6)
        Me.rbtOCSP_True.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtOCSP_True.Name = "rbtOCSP_True"
        Me.rbtOCSP_True.Size = New System.Drawing.Size(51, 22)
        Me.rbtOCSP_True.TabIndex = 25
        Me.rbtOCSP_True.Text = "是"
        Me.rbtOCSP_True.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(27, 84)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 18)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "簽章檢測"
        '
        'PictureBox30
        '
        Me.PictureBox30.BackgroundImage = CType(resources.GetObject("PictureBox30.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox30.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox30.Location = New System.Drawing.Point(117, 76)
        Me.PictureBox30.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox30.Name = "PictureBox30"
        Me.PictureBox30.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox30.TabIndex = 21
        Me.PictureBox30.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(27, 32)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 18)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "憑證檢測"
        '
        'PictureBox29
        '
        Me.PictureBox29.BackgroundImage = CType(resources.GetObject("PictureBox29.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox29.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox29.Location = New System.Drawing.Point(117, 24)
        Me.PictureBox29.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox29.Name = "PictureBox29"
        Me.PictureBox29.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox29.TabIndex = 17
        Me.PictureBox29.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnDTDPathSetting)
        Me.GroupBox4.Controls.Add(Me.txtDTDPath)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.PictureBox28)
        Me.GroupBox4.Controls.Add(Me.btnJAVAPathSetting)
        Me.GroupBox4.Controls.Add(Me.txtJAVAPath)
        Me.GroupBox4.Controls.Add(Me.Label111)
        Me.GroupBox4.Controls.Add(Me.PictureBox37)
        Me.GroupBox4.Location = New System.Drawing.Point(18, 4)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(1300, 148)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'btnDTDPathSetting
        '
        Me.btnDTDPathSetting.Location = New System.Drawing.Point(801, 22)
        Me.btnDTDPathSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDTDPathSetting.Name = "btnDTDPathSetting"
        Me.btnDTDPathSetting.Size = New System.Drawing.Size(112, 34)
        Me.btnDTDPathSetting.TabIndex = 16
        Me.btnDTDPathSetting.Text = "瀏 覽"
        Me.btnDTDPathSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDTDPathSetting.UseVisualStyleBackColor = True
        '
        'txtDTDPath
        '
        Me.txtDTDPath.Location = New System.Drawing.Point(186, 22)
        Me.txtDTDPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDTDPath.Name = "txtDTDPath"
        Me.txtDTDPath.Size = New System.Drawing.Size(586, 29)
        Me.txtDTDPath.TabIndex = 15
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(28, 30)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(78, 18)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "DTD路徑"
        '
        'PictureBox28
        '
        Me.PictureBox28.BackgroundImage = CType(resources.GetObject("PictureBox28.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox28.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox28.Location = New System.Drawing.Point(117, 22)
        Me.PictureBox28.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox28.TabIndex = 8
        Me.PictureBox28.TabStop = False
        '
        'btnJAVAPathSetting
        '
        Me.btnJAVAPathSetting.Location = New System.Drawing.Point(801, 96)
        Me.btnJAVAPathSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.btnJAVAPathSetting.Name = "btnJAVAPathSetting"
        Me.btnJAVAPathSetting.Size = New System.Drawing.Size(112, 34)
        Me.btnJAVAPathSetting.TabIndex = 16
        Me.btnJAVAPathSetting.Text = "瀏 覽"
        Me.btnJAVAPathSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnJAVAPathSetting.UseVisualStyleBackColor = True
        '
        'txtJAVAPath
        '
        Me.txtJAVAPath.Location = New System.Drawing.Point(186, 96)
        Me.txtJAVAPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtJAVAPath.Name = "txtJAVAPath"
        Me.txtJAVAPath.Size = New System.Drawing.Size(586, 29)
        Me.txtJAVAPath.TabIndex = 15
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label111.ForeColor = System.Drawing.Color.Black
        Me.Label111.Location = New System.Drawing.Point(28, 104)
        Me.Label111.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(78, 18)
        Me.Label111.TabIndex = 9
        Me.Label111.Text = "JAVA路徑"
        '
        'PictureBox37
        '
        Me.PictureBox37.BackgroundImage = CType(resources.GetObject("PictureBox28.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox37.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox37.Location = New System.Drawing.Point(117, 96)
        Me.PictureBox37.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox37.Name = "PictureBox37"
        Me.PictureBox37.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox37.TabIndex = 8
        Me.PictureBox37.TabStop = False
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label115.ForeColor = System.Drawing.Color.Black
        Me.Label115.Location = New System.Drawing.Point(28, 560)
        Me.Label115.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(87, 18)
        Me.Label115.TabIndex = 9
        Me.Label115.Text = "標準版CA白名單路徑"
        '
        'txtCAPath
        '
        Me.txtCAPath.Location = New System.Drawing.Point(230, 552)
        Me.txtCAPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCAPath.Name = "txtCAPath"
        Me.txtCAPath.Size = New System.Drawing.Size(586, 29)
        Me.txtCAPath.TabIndex = 15
        '
        'btnCAPathSetting
        '
        Me.btnCAPathSetting.Location = New System.Drawing.Point(845, 552)
        Me.btnCAPathSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCAPathSetting.Name = "btnCAPathSetting"
        Me.btnCAPathSetting.Size = New System.Drawing.Size(112, 34)
        Me.btnCAPathSetting.TabIndex = 16
        Me.btnCAPathSetting.Text = "瀏 覽"
        Me.btnCAPathSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCAPathSetting.UseVisualStyleBackColor = True
        '
        'btnRenewCA
        '
        Me.btnRenewCA.Location = New System.Drawing.Point(24, 600)
        Me.btnRenewCA.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRenewCA.Name = "btnRenewCA"
        Me.btnRenewCA.Size = New System.Drawing.Size(112, 34)
        Me.btnRenewCA.TabIndex = 31
        Me.btnRenewCA.Text = "更新白名單"
        Me.btnRenewCA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnRenewCA.UseVisualStyleBackColor = True
        '
        'pnlSubMenu2_1Content
        '
        Me.pnlSubMenu2_1Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu2_1Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.pnlSubMenu2_1Content.Controls.Add(Me.Panel15)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.rbtLimitDate)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.rbtAllDate)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.btnCreatePlanNo)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.txOutPath)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.txCrtDateE)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.txCrtDateS)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.txPlanNo)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.Label14)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.Label20)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.Label24)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.tabControl1)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.btOutPath)
        Me.pnlSubMenu2_1Content.Controls.Add(Me.lbPassword)
        Me.pnlSubMenu2_1Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu2_1Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu2_1Content.Name = "pnlSubMenu2_1Content"
        Me.pnlSubMenu2_1Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu2_1Content.TabIndex = 16
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.rbInPath)
        Me.Panel15.Controls.Add(Me.btInXMLPath)
        Me.Panel15.Controls.Add(Me.txInPath)
        Me.Panel15.Controls.Add(Me.txInXMLPath)
        Me.Panel15.Controls.Add(Me.btInPath)
        Me.Panel15.Controls.Add(Me.rbInXMLPath)
        Me.Panel15.Location = New System.Drawing.Point(488, 3)
        Me.Panel15.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(694, 87)
        Me.Panel15.TabIndex = 129
        '
        'rbInPath
        '
        Me.rbInPath.AutoSize = True
        Me.rbInPath.Checked = True
        Me.rbInPath.Location = New System.Drawing.Point(24, 14)
        Me.rbInPath.Margin = New System.Windows.Forms.Padding(4)
        Me.rbInPath.Name = "rbInPath"
        Me.rbInPath.Size = New System.Drawing.Size(285, 22)
        Me.rbInPath.TabIndex = 126
        Me.rbInPath.TabStop = True
        Me.rbInPath.Text = "待鑑定的電子檔案封裝檔路徑："
        Me.rbInPath.UseVisualStyleBackColor = True
        '
        'btInXMLPath
        '
        Me.btInXMLPath.Location = New System.Drawing.Point(582, 45)
        Me.btInXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btInXMLPath.Name = "btInXMLPath"
        Me.btInXMLPath.Size = New System.Drawing.Size(104, 36)
        Me.btInXMLPath.TabIndex = 128
        Me.btInXMLPath.Text = "瀏覽"
        '
        'txInPath
        '
        Me.txInPath.Location = New System.Drawing.Point(318, 4)
        Me.txInPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txInPath.MaxLength = 200
        Me.txInPath.Name = "txInPath"
        Me.txInPath.Size = New System.Drawing.Size(252, 29)
        Me.txInPath.TabIndex = 119
        '
        'txInXMLPath
        '
        Me.txInXMLPath.Location = New System.Drawing.Point(318, 45)
        Me.txInXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txInXMLPath.MaxLength = 200
        Me.txInXMLPath.Name = "txInXMLPath"
        Me.txInXMLPath.Size = New System.Drawing.Size(252, 29)
        Me.txInXMLPath.TabIndex = 127
        '
        'btInPath
        '
        Me.btInPath.Location = New System.Drawing.Point(580, 2)
        Me.btInPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btInPath.Name = "btInPath"
        Me.btInPath.Size = New System.Drawing.Size(104, 36)
        Me.btInPath.TabIndex = 121
        Me.btInPath.Text = "瀏覽"
        '
        'rbInXMLPath
        '
        Me.rbInXMLPath.AutoSize = True
        Me.rbInXMLPath.Location = New System.Drawing.Point(24, 51)
        Me.rbInXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.rbInXMLPath.Name = "rbInXMLPath"
        Me.rbInXMLPath.Size = New System.Drawing.Size(303, 22)
        Me.rbInXMLPath.TabIndex = 125
        Me.rbInXMLPath.Text = "待鑑定電子檔案封裝檔路徑清冊："
        Me.rbInXMLPath.UseVisualStyleBackColor = True
        '
        'rbtLimitDate
        '
        Me.rbtLimitDate.AutoSize = True
        Me.rbtLimitDate.Location = New System.Drawing.Point(178, 106)
        Me.rbtLimitDate.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtLimitDate.Name = "rbtLimitDate"
        Me.rbtLimitDate.Size = New System.Drawing.Size(21, 20)
        Me.rbtLimitDate.TabIndex = 123
        Me.rbtLimitDate.TabStop = True
        Me.rbtLimitDate.UseVisualStyleBackColor = True
        '
        'rbtAllDate
        '
        Me.rbtAllDate.AutoSize = True
        Me.rbtAllDate.Checked = True
        Me.rbtAllDate.Location = New System.Drawing.Point(180, 74)
        Me.rbtAllDate.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtAllDate.Name = "rbtAllDate"
        Me.rbtAllDate.Size = New System.Drawing.Size(110, 22)
        Me.rbtAllDate.TabIndex = 122
        Me.rbtAllDate.TabStop = True
        Me.rbtAllDate.Text = " 全部資料"
        Me.rbtAllDate.UseVisualStyleBackColor = True
        '
        'btnCreatePlanNo
        '
        Me.btnCreatePlanNo.Location = New System.Drawing.Point(1068, 136)
        Me.btnCreatePlanNo.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreatePlanNo.Name = "btnCreatePlanNo"
        Me.btnCreatePlanNo.Size = New System.Drawing.Size(104, 36)
        Me.btnCreatePlanNo.TabIndex = 118
        Me.btnCreatePlanNo.Text = "執行"
        '
        'txOutPath
        '
        Me.txOutPath.Location = New System.Drawing.Point(804, 96)
        Me.txOutPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txOutPath.MaxLength = 200
        Me.txOutPath.Name = "txOutPath"
        Me.txOutPath.Size = New System.Drawing.Size(252, 29)
        Me.txOutPath.TabIndex = 111
        '
        'txCrtDateE
        '
        Me.txCrtDateE.Location = New System.Drawing.Point(375, 99)
        Me.txCrtDateE.Margin = New System.Windows.Forms.Padding(4)
        Me.txCrtDateE.MaxLength = 7
        Me.txCrtDateE.Name = "txCrtDateE"
        Me.txCrtDateE.Size = New System.Drawing.Size(140, 29)
        Me.txCrtDateE.TabIndex = 107
        '
        'txCrtDateS
        '
        Me.txCrtDateS.Location = New System.Drawing.Point(208, 99)
        Me.txCrtDateS.Margin = New System.Windows.Forms.Padding(4)
        Me.txCrtDateS.MaxLength = 7
        Me.txCrtDateS.Name = "txCrtDateS"
        Me.txCrtDateS.Size = New System.Drawing.Size(140, 29)
        Me.txCrtDateS.TabIndex = 106
        '
        'txPlanNo
        '
        Me.txPlanNo.BackColor = System.Drawing.Color.White
        Me.txPlanNo.Location = New System.Drawing.Point(180, 30)
        Me.txPlanNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txPlanNo.MaxLength = 10
        Me.txPlanNo.Name = "txPlanNo"
        Me.txPlanNo.ReadOnly = True
        Me.txPlanNo.Size = New System.Drawing.Size(140, 29)
        Me.txPlanNo.TabIndex = 105
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(566, 105)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(206, 18)
        Me.Label14.TabIndex = 116
        Me.Label14.Text = "技術鑑定報告產出路徑："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(351, 104)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 24)
        Me.Label20.TabIndex = 114
        Me.Label20.Text = "至"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(36, 75)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(144, 24)
        Me.Label24.TabIndex = 113
        Me.Label24.Text = "文件產生日期："
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Controls.Add(Me.tabPage2)
        Me.tabControl1.Controls.Add(Me.TabPage3)
        Me.tabControl1.Location = New System.Drawing.Point(0, 153)
        Me.tabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(1334, 758)
        Me.tabControl1.TabIndex = 0
        '
        'tabPage1
        '
        Me.tabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.tabPage1.Controls.Add(Me.GroupBox3)
        Me.tabPage1.Controls.Add(Me.GroupBox6)
        Me.tabPage1.Controls.Add(Me.GroupBox7)
        Me.tabPage1.Location = New System.Drawing.Point(4, 28)
        Me.tabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Size = New System.Drawing.Size(1326, 726)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "系統軟硬體環境"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LinkLabel2)
        Me.GroupBox3.Controls.Add(Me.label36)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.label34)
        Me.GroupBox3.Controls.Add(Me.label33)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.txDbHdWarn)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.txDbHdAvg)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.txDbHdUsed)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.txDbHdTotal)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.txDbHd)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.txDbRam)
        Me.GroupBox3.Controls.Add(Me.ddlDbDataBase)
        Me.GroupBox3.Controls.Add(Me.Label41)
        Me.GroupBox3.Controls.Add(Me.ddlDbOs)
        Me.GroupBox3.Controls.Add(Me.Label43)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.txDbCpu)
        Me.GroupBox3.Controls.Add(Me.Label45)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 194)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(1136, 180)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "資料庫伺服器"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(1046, 154)
        Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(80, 18)
        Me.LinkLabel2.TabIndex = 101
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "新增選項"
        '
        'label36
        '
        Me.label36.Location = New System.Drawing.Point(624, 63)
        Me.label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label36.Name = "label36"
        Me.label36.Size = New System.Drawing.Size(36, 24)
        Me.label36.TabIndex = 99
        Me.label36.Text = "Gb"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(948, 100)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(36, 24)
        Me.Label25.TabIndex = 98
        Me.Label25.Text = "Mb"
        '
        'label34
        '
        Me.label34.Location = New System.Drawing.Point(624, 100)
        Me.label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label34.Name = "label34"
        Me.label34.Size = New System.Drawing.Size(36, 24)
        Me.label34.TabIndex = 97
        Me.label34.Text = "Gb"
        '
        'label33
        '
        Me.label33.Location = New System.Drawing.Point(288, 100)
        Me.label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label33.Name = "label33"
        Me.label33.Size = New System.Drawing.Size(36, 24)
        Me.label33.TabIndex = 96
        Me.label33.Text = "Gb"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(12, 138)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(156, 24)
        Me.Label26.TabIndex = 95
        Me.Label26.Text = "警戒容量百分比："
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbHdWarn
        '
        Me.txDbHdWarn.BackColor = System.Drawing.Color.White
        Me.txDbHdWarn.Location = New System.Drawing.Point(168, 134)
        Me.txDbHdWarn.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbHdWarn.MaxLength = 3
        Me.txDbHdWarn.Name = "txDbHdWarn"
        Me.txDbHdWarn.Size = New System.Drawing.Size(46, 29)
        Me.txDbHdWarn.TabIndex = 8
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(660, 100)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(156, 24)
        Me.Label27.TabIndex = 93
        Me.Label27.Text = "每月平均資料量："
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbHdAvg
        '
        Me.txDbHdAvg.BackColor = System.Drawing.Color.White
        Me.txDbHdAvg.Location = New System.Drawing.Point(816, 96)
        Me.txDbHdAvg.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbHdAvg.MaxLength = 6
        Me.txDbHdAvg.Name = "txDbHdAvg"
        Me.txDbHdAvg.Size = New System.Drawing.Size(130, 29)
        Me.txDbHdAvg.TabIndex = 7
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(324, 100)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(156, 24)
        Me.Label30.TabIndex = 91
        Me.Label30.Text = "資料硬碟使用量："
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbHdUsed
        '
        Me.txDbHdUsed.BackColor = System.Drawing.Color.White
        Me.txDbHdUsed.Location = New System.Drawing.Point(480, 96)
        Me.txDbHdUsed.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbHdUsed.MaxLength = 6
        Me.txDbHdUsed.Name = "txDbHdUsed"
        Me.txDbHdUsed.Size = New System.Drawing.Size(142, 29)
        Me.txDbHdUsed.TabIndex = 6
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(12, 100)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(156, 24)
        Me.Label31.TabIndex = 89
        Me.Label31.Text = "資料硬碟總容量："
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbHdTotal
        '
        Me.txDbHdTotal.BackColor = System.Drawing.Color.White
        Me.txDbHdTotal.Location = New System.Drawing.Point(168, 96)
        Me.txDbHdTotal.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbHdTotal.MaxLength = 7
        Me.txDbHdTotal.Name = "txDbHdTotal"
        Me.txDbHdTotal.Size = New System.Drawing.Size(118, 29)
        Me.txDbHdTotal.TabIndex = 5
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(660, 63)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(156, 24)
        Me.Label37.TabIndex = 87
        Me.Label37.Text = "資料硬碟："
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbHd
        '
        Me.txDbHd.BackColor = System.Drawing.Color.White
        Me.txDbHd.Location = New System.Drawing.Point(816, 58)
        Me.txDbHd.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbHd.MaxLength = 30
        Me.txDbHd.Name = "txDbHd"
        Me.txDbHd.Size = New System.Drawing.Size(154, 29)
        Me.txDbHd.TabIndex = 4
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(324, 63)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(156, 24)
        Me.Label39.TabIndex = 85
        Me.Label39.Text = "主記憶體："
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbRam
        '
        Me.txDbRam.BackColor = System.Drawing.Color.White
        Me.txDbRam.Location = New System.Drawing.Point(480, 58)
        Me.txDbRam.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbRam.MaxLength = 5
        Me.txDbRam.Name = "txDbRam"
        Me.txDbRam.Size = New System.Drawing.Size(142, 29)
        Me.txDbRam.TabIndex = 3
        '
        'ddlDbDataBase
        '
        Me.ddlDbDataBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDbDataBase.Location = New System.Drawing.Point(480, 24)
        Me.ddlDbDataBase.Margin = New System.Windows.Forms.Padding(4)
        Me.ddlDbDataBase.Name = "ddlDbDataBase"
        Me.ddlDbDataBase.Size = New System.Drawing.Size(166, 26)
        Me.ddlDbDataBase.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(324, 27)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(156, 24)
        Me.Label41.TabIndex = 13
        Me.Label41.Text = "資料庫："
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlDbOs
        '
        Me.ddlDbOs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDbOs.Location = New System.Drawing.Point(168, 24)
        Me.ddlDbOs.Margin = New System.Windows.Forms.Padding(4)
        Me.ddlDbOs.Name = "ddlDbOs"
        Me.ddlDbOs.Size = New System.Drawing.Size(142, 26)
        Me.ddlDbOs.TabIndex = 0
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(12, 27)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(156, 24)
        Me.Label43.TabIndex = 11
        Me.Label43.Text = "作業系統："
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(12, 63)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(156, 24)
        Me.Label44.TabIndex = 83
        Me.Label44.Text = "CPU："
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txDbCpu
        '
        Me.txDbCpu.BackColor = System.Drawing.Color.White
        Me.txDbCpu.Location = New System.Drawing.Point(168, 58)
        Me.txDbCpu.Margin = New System.Windows.Forms.Padding(4)
        Me.txDbCpu.MaxLength = 20
        Me.txDbCpu.Name = "txDbCpu"
        Me.txDbCpu.Size = New System.Drawing.Size(142, 29)
        Me.txDbCpu.TabIndex = 2
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(216, 138)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(36, 24)
        Me.Label45.TabIndex = 84
        Me.Label45.Text = "％"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LinkLabel1)
        Me.GroupBox6.Controls.Add(Me.Label46)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Label49)
        Me.GroupBox6.Controls.Add(Me.Label50)
        Me.GroupBox6.Controls.Add(Me.txAppHdWarn)
        Me.GroupBox6.Controls.Add(Me.Label51)
        Me.GroupBox6.Controls.Add(Me.txAppHdAvg)
        Me.GroupBox6.Controls.Add(Me.Label52)
        Me.GroupBox6.Controls.Add(Me.txAppHdUsed)
        Me.GroupBox6.Controls.Add(Me.Label53)
        Me.GroupBox6.Controls.Add(Me.txAppHdTotal)
        Me.GroupBox6.Controls.Add(Me.Label54)
        Me.GroupBox6.Controls.Add(Me.txAppHd)
        Me.GroupBox6.Controls.Add(Me.Label55)
        Me.GroupBox6.Controls.Add(Me.txAppRam)
        Me.GroupBox6.Controls.Add(Me.ddlAppNet)
        Me.GroupBox6.Controls.Add(Me.Label56)
        Me.GroupBox6.Controls.Add(Me.ddlAppIis)
        Me.GroupBox6.Controls.Add(Me.Label57)
        Me.GroupBox6.Controls.Add(Me.ddlAppOs)
        Me.GroupBox6.Controls.Add(Me.Label58)
        Me.GroupBox6.Controls.Add(Me.Label59)
        Me.GroupBox6.Controls.Add(Me.txAppCpu)
        Me.GroupBox6.Controls.Add(Me.Label60)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(1136, 180)
        Me.GroupBox6.TabIndex = 15
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "應用程式伺服器"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(1050, 154)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(80, 18)
        Me.LinkLabel1.TabIndex = 100
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "新增選項"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(624, 69)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(36, 24)
        Me.Label46.TabIndex = 99
        Me.Label46.Text = "Gb"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(948, 106)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(36, 24)
        Me.Label47.TabIndex = 98
        Me.Label47.Text = "Mb"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(624, 106)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(36, 24)
        Me.Label48.TabIndex = 97
        Me.Label48.Text = "Gb"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(288, 106)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(36, 24)
        Me.Label49.TabIndex = 96
        Me.Label49.Text = "Gb"
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(12, 142)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(156, 24)
        Me.Label50.TabIndex = 95
        Me.Label50.Text = "警戒容量百分比："
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppHdWarn
        '
        Me.txAppHdWarn.BackColor = System.Drawing.Color.White
        Me.txAppHdWarn.Location = New System.Drawing.Point(168, 138)
        Me.txAppHdWarn.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppHdWarn.MaxLength = 3
        Me.txAppHdWarn.Name = "txAppHdWarn"
        Me.txAppHdWarn.Size = New System.Drawing.Size(46, 29)
        Me.txAppHdWarn.TabIndex = 10
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(660, 106)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(156, 24)
        Me.Label51.TabIndex = 93
        Me.Label51.Text = "每月平均資料量："
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppHdAvg
        '
        Me.txAppHdAvg.BackColor = System.Drawing.Color.White
        Me.txAppHdAvg.Location = New System.Drawing.Point(816, 102)
        Me.txAppHdAvg.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppHdAvg.MaxLength = 6
        Me.txAppHdAvg.Name = "txAppHdAvg"
        Me.txAppHdAvg.Size = New System.Drawing.Size(130, 29)
        Me.txAppHdAvg.TabIndex = 8
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(324, 106)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(156, 24)
        Me.Label52.TabIndex = 91
        Me.Label52.Text = "資料硬碟使用量："
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppHdUsed
        '
        Me.txAppHdUsed.BackColor = System.Drawing.Color.White
        Me.txAppHdUsed.Location = New System.Drawing.Point(480, 102)
        Me.txAppHdUsed.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppHdUsed.MaxLength = 6
        Me.txAppHdUsed.Name = "txAppHdUsed"
        Me.txAppHdUsed.Size = New System.Drawing.Size(142, 29)
        Me.txAppHdUsed.TabIndex = 7
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(12, 106)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(156, 24)
        Me.Label53.TabIndex = 89
        Me.Label53.Text = "資料硬碟總容量："
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppHdTotal
        '
        Me.txAppHdTotal.BackColor = System.Drawing.Color.White
        Me.txAppHdTotal.Location = New System.Drawing.Point(168, 102)
        Me.txAppHdTotal.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppHdTotal.MaxLength = 7
        Me.txAppHdTotal.Name = "txAppHdTotal"
        Me.txAppHdTotal.Size = New System.Drawing.Size(118, 29)
        Me.txAppHdTotal.TabIndex = 6
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(660, 69)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(156, 24)
        Me.Label54.TabIndex = 87
        Me.Label54.Text = "資料硬碟："
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppHd
        '
        Me.txAppHd.BackColor = System.Drawing.Color.White
        Me.txAppHd.Location = New System.Drawing.Point(816, 64)
        Me.txAppHd.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppHd.MaxLength = 30
        Me.txAppHd.Name = "txAppHd"
        Me.txAppHd.Size = New System.Drawing.Size(154, 29)
        Me.txAppHd.TabIndex = 5
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(324, 69)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(156, 24)
        Me.Label55.TabIndex = 85
        Me.Label55.Text = "主記憶體："
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppRam
        '
        Me.txAppRam.BackColor = System.Drawing.Color.White
        Me.txAppRam.Location = New System.Drawing.Point(480, 64)
        Me.txAppRam.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppRam.MaxLength = 5
        Me.txAppRam.Name = "txAppRam"
        Me.txAppRam.Size = New System.Drawing.Size(142, 29)
        Me.txAppRam.TabIndex = 4
        '
        'ddlAppNet
        '
        Me.ddlAppNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAppNet.Location = New System.Drawing.Point(816, 30)
        Me.ddlAppNet.Margin = New System.Windows.Forms.Padding(4)
        Me.ddlAppNet.Name = "ddlAppNet"
        Me.ddlAppNet.Size = New System.Drawing.Size(154, 26)
        Me.ddlAppNet.TabIndex = 2
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(660, 33)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(156, 24)
        Me.Label56.TabIndex = 15
        Me.Label56.Text = "程式語言版本："
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlAppIis
        '
        Me.ddlAppIis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAppIis.Location = New System.Drawing.Point(480, 30)
        Me.ddlAppIis.Margin = New System.Windows.Forms.Padding(4)
        Me.ddlAppIis.Name = "ddlAppIis"
        Me.ddlAppIis.Size = New System.Drawing.Size(166, 26)
        Me.ddlAppIis.TabIndex = 1
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(324, 33)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(156, 24)
        Me.Label57.TabIndex = 13
        Me.Label57.Text = "Web Server版本："
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlAppOs
        '
        Me.ddlAppOs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAppOs.Location = New System.Drawing.Point(168, 30)
        Me.ddlAppOs.Margin = New System.Windows.Forms.Padding(4)
        Me.ddlAppOs.Name = "ddlAppOs"
        Me.ddlAppOs.Size = New System.Drawing.Size(142, 26)
        Me.ddlAppOs.TabIndex = 0
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(12, 33)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(156, 24)
        Me.Label58.TabIndex = 11
        Me.Label58.Text = "作業系統："
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(12, 69)
        Me.Label59.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(156, 24)
        Me.Label59.TabIndex = 83
        Me.Label59.Text = "CPU："
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txAppCpu
        '
        Me.txAppCpu.BackColor = System.Drawing.Color.White
        Me.txAppCpu.Location = New System.Drawing.Point(168, 64)
        Me.txAppCpu.Margin = New System.Windows.Forms.Padding(4)
        Me.txAppCpu.MaxLength = 20
        Me.txAppCpu.Name = "txAppCpu"
        Me.txAppCpu.Size = New System.Drawing.Size(142, 29)
        Me.txAppCpu.TabIndex = 3
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(216, 142)
        Me.Label60.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(36, 24)
        Me.Label60.TabIndex = 84
        Me.Label60.Text = "％"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.txDiskFormat)
        Me.GroupBox7.Controls.Add(Me.Label61)
        Me.GroupBox7.Controls.Add(Me.txCdromFormat)
        Me.GroupBox7.Controls.Add(Me.Label62)
        Me.GroupBox7.Controls.Add(Me.txTypeFormat)
        Me.GroupBox7.Controls.Add(Me.Label63)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 382)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox7.Size = New System.Drawing.Size(1136, 144)
        Me.GroupBox7.TabIndex = 17
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "電子媒體資訊"
        '
        'txDiskFormat
        '
        Me.txDiskFormat.BackColor = System.Drawing.Color.White
        Me.txDiskFormat.Location = New System.Drawing.Point(168, 96)
        Me.txDiskFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.txDiskFormat.MaxLength = 100
        Me.txDiskFormat.Multiline = True
        Me.txDiskFormat.Name = "txDiskFormat"
        Me.txDiskFormat.Size = New System.Drawing.Size(598, 31)
        Me.txDiskFormat.TabIndex = 2
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(48, 100)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(120, 24)
        Me.Label61.TabIndex = 16
        Me.Label61.Text = "磁碟規格："
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txCdromFormat
        '
        Me.txCdromFormat.BackColor = System.Drawing.Color.White
        Me.txCdromFormat.Location = New System.Drawing.Point(168, 60)
        Me.txCdromFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.txCdromFormat.MaxLength = 100
        Me.txCdromFormat.Multiline = True
        Me.txCdromFormat.Name = "txCdromFormat"
        Me.txCdromFormat.Size = New System.Drawing.Size(598, 31)
        Me.txCdromFormat.TabIndex = 1
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(48, 64)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(120, 24)
        Me.Label62.TabIndex = 14
        Me.Label62.Text = "光碟規格："
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txTypeFormat
        '
        Me.txTypeFormat.BackColor = System.Drawing.Color.White
        Me.txTypeFormat.Location = New System.Drawing.Point(168, 24)
        Me.txTypeFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.txTypeFormat.MaxLength = 100
        Me.txTypeFormat.Multiline = True
        Me.txTypeFormat.Name = "txTypeFormat"
        Me.txTypeFormat.Size = New System.Drawing.Size(598, 31)
        Me.txTypeFormat.TabIndex = 0
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(48, 28)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(120, 24)
        Me.Label63.TabIndex = 12
        Me.Label63.Text = "磁帶規格："
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabPage2
        '
        Me.tabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.tabPage2.Controls.Add(Me.btnHistorySave)
        Me.tabPage2.Controls.Add(Me.btnHistoryDelete)
        Me.tabPage2.Controls.Add(Me.btnHistoryAdd)
        Me.tabPage2.Controls.Add(Me.txtHistoryPaperAmount)
        Me.tabPage2.Controls.Add(Me.Label70)
        Me.tabPage2.Controls.Add(Me.txtHistoryOnLineAmount)
        Me.tabPage2.Controls.Add(Me.Label68)
        Me.tabPage2.Controls.Add(Me.txtHistoryPlanNo)
        Me.tabPage2.Controls.Add(Me.Label71)
        Me.tabPage2.Controls.Add(Me.Label66)
        Me.tabPage2.Controls.Add(Me.txtHistoryRangeE)
        Me.tabPage2.Controls.Add(Me.txtHistoryRangeS)
        Me.tabPage2.Controls.Add(Me.Label65)
        Me.tabPage2.Controls.Add(Me.txtHistoryDate)
        Me.tabPage2.Controls.Add(Me.Label64)
        Me.tabPage2.Controls.Add(Me.cmbHistoryItem)
        Me.tabPage2.Controls.Add(Me.dg1)
        Me.tabPage2.Controls.Add(Me.Label67)
        Me.tabPage2.Location = New System.Drawing.Point(4, 28)
        Me.tabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Size = New System.Drawing.Size(1326, 726)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "清查歷程設定"
        Me.tabPage2.Visible = False
        '
        'btnHistorySave
        '
        Me.btnHistorySave.Enabled = False
        Me.btnHistorySave.Location = New System.Drawing.Point(472, 122)
        Me.btnHistorySave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHistorySave.Name = "btnHistorySave"
        Me.btnHistorySave.Size = New System.Drawing.Size(110, 36)
        Me.btnHistorySave.TabIndex = 124
        Me.btnHistorySave.Text = "儲 存"
        '
        'btnHistoryDelete
        '
        Me.btnHistoryDelete.Enabled = False
        Me.btnHistoryDelete.Location = New System.Drawing.Point(332, 122)
        Me.btnHistoryDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHistoryDelete.Name = "btnHistoryDelete"
        Me.btnHistoryDelete.Size = New System.Drawing.Size(110, 36)
        Me.btnHistoryDelete.TabIndex = 123
        Me.btnHistoryDelete.Text = "刪 除"
        '
        'btnHistoryAdd
        '
        Me.btnHistoryAdd.Enabled = False
        Me.btnHistoryAdd.Location = New System.Drawing.Point(190, 122)
        Me.btnHistoryAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHistoryAdd.Name = "btnHistoryAdd"
        Me.btnHistoryAdd.Size = New System.Drawing.Size(110, 36)
        Me.btnHistoryAdd.TabIndex = 122
        Me.btnHistoryAdd.Text = "新 增"
        '
        'txtHistoryPaperAmount
        '
        Me.txtHistoryPaperAmount.Location = New System.Drawing.Point(994, 64)
        Me.txtHistoryPaperAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryPaperAmount.MaxLength = 7
        Me.txtHistoryPaperAmount.Name = "txtHistoryPaperAmount"
        Me.txtHistoryPaperAmount.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryPaperAmount.TabIndex = 6
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(747, 72)
    End Sub

End Class
