Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        Me.Label32.Margin = New System.Windows.Forms.Padding(0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(11, 18)
        Me.Label32.TabIndex = 6
        Me.Label32.Text = "|"
        '
        'lblSubMenu1_1
        '
        Me.lblSubMenu1_1.AutoSize = True
        Me.lblSubMenu1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_1.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_1.Location = New System.Drawing.Point(8, 9)
        Me.lblSubMenu1_1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_1.Name = "lblSubMenu1_1"
        Me.lblSubMenu1_1.Size = New System.Drawing.Size(98, 18)
        Me.lblSubMenu1_1.TabIndex = 5
        Me.lblSubMenu1_1.Text = "檢測封裝檔"
        '
        'lblSubMenu1_2
        '
        Me.lblSubMenu1_2.AutoSize = True
        Me.lblSubMenu1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblSubMenu1_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu1_2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu1_2.ForeColor = System.Drawing.Color.Black
        Me.lblSubMenu1_2.Location = New System.Drawing.Point(112, 9)
        Me.lblSubMenu1_2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu1_2.Name = "lblSubMenu1_2"
        Me.lblSubMenu1_2.Size = New System.Drawing.Size(182, 18)
        Me.lblSubMenu1_2.TabIndex = 15
        Me.lblSubMenu1_2.Text = "檢測文書本文(訊息)檔"
        '
        'pnlSubMenu2
        '
        Me.pnlSubMenu2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu2.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.pnlSubMenu2.Controls.Add(Me.Label107)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_0)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_6)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_5)
        Me.pnlSubMenu2.Controls.Add(Me.Label75)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_4)
        Me.pnlSubMenu2.Controls.Add(Me.Label42)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_3)
        Me.pnlSubMenu2.Controls.Add(Me.Label40)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_2)
        Me.pnlSubMenu2.Controls.Add(Me.Label38)
        Me.pnlSubMenu2.Controls.Add(Me.lblSubMenu2_1)
        Me.pnlSubMenu2.Location = New System.Drawing.Point(0, 146)
        Me.pnlSubMenu2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu2.Name = "pnlSubMenu2"
        Me.pnlSubMenu2.Size = New System.Drawing.Size(1336, 38)
        Me.pnlSubMenu2.TabIndex = 12
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Label107.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label107.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label107.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Label107.Location = New System.Drawing.Point(300, 9)
        Me.Label107.Margin = New System.Windows.Forms.Padding(0)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(11, 18)
        Me.Label107.TabIndex = 131
        Me.Label107.Text = "|"
        '
        'lblSubMenu2_0
        '
        Me.lblSubMenu2_0.AutoSize = True
        Me.lblSubMenu2_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_0.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_0.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_0.Location = New System.Drawing.Point(3, 9)
        Me.lblSubMenu2_0.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_0.Name = "lblSubMenu2_0"
        Me.lblSubMenu2_0.Size = New System.Drawing.Size(296, 18)
        Me.lblSubMenu2_0.TabIndex = 130
        Me.lblSubMenu2_0.Text = "產生待鑑定電子檔案封裝檔路徑清冊"
        '
        'lblSubMenu2_6
        '
        Me.lblSubMenu2_6.AutoSize = True
        Me.lblSubMenu2_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_6.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_6.Location = New System.Drawing.Point(483, 9)
        Me.lblSubMenu2_6.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_6.Name = "lblSubMenu2_6"
        Me.lblSubMenu2_6.Size = New System.Drawing.Size(188, 18)
        Me.lblSubMenu2_6.TabIndex = 14
        Me.lblSubMenu2_6.Text = "批次彙整技術鑑定報告"
        '
        'lblSubMenu2_5
        '
        Me.lblSubMenu2_5.AutoSize = True
        Me.lblSubMenu2_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_5.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_5.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_5.Location = New System.Drawing.Point(1056, 9)
        Me.lblSubMenu2_5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_5.Name = "lblSubMenu2_5"
        Me.lblSubMenu2_5.Size = New System.Drawing.Size(44, 18)
        Me.lblSubMenu2_5.TabIndex = 13
        Me.lblSubMenu2_5.Text = "設定"
        Me.lblSubMenu2_5.Visible = False
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Label75.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label75.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Label75.Location = New System.Drawing.Point(1046, 9)
        Me.Label75.Margin = New System.Windows.Forms.Padding(0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(11, 18)
        Me.Label75.TabIndex = 12
        Me.Label75.Text = "|"
        Me.Label75.Visible = False
        '
        'lblSubMenu2_4
        '
        Me.lblSubMenu2_4.AutoSize = True
        Me.lblSubMenu2_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_4.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_4.Location = New System.Drawing.Point(930, 9)
        Me.lblSubMenu2_4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_4.Name = "lblSubMenu2_4"
        Me.lblSubMenu2_4.Size = New System.Drawing.Size(116, 18)
        Me.lblSubMenu2_4.TabIndex = 11
        Me.lblSubMenu2_4.Text = "產生鑑定報告"
        Me.lblSubMenu2_4.Visible = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label42.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(920, 9)
        Me.Label42.Margin = New System.Windows.Forms.Padding(0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(11, 18)
        Me.Label42.TabIndex = 10
        Me.Label42.Text = "|"
        Me.Label42.Visible = False
        '
        'lblSubMenu2_3
        '
        Me.lblSubMenu2_3.AutoSize = True
        Me.lblSubMenu2_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_3.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_3.Location = New System.Drawing.Point(804, 9)
        Me.lblSubMenu2_3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_3.Name = "lblSubMenu2_3"
        Me.lblSubMenu2_3.Size = New System.Drawing.Size(116, 18)
        Me.lblSubMenu2_3.TabIndex = 9
        Me.lblSubMenu2_3.Text = "清查抽樣作業"
        Me.lblSubMenu2_3.Visible = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Label40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label40.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(789, 9)
        Me.Label40.Margin = New System.Windows.Forms.Padding(0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(11, 18)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "|"
        Me.Label40.Visible = False
        '
        'lblSubMenu2_2
        '
        Me.lblSubMenu2_2.AutoSize = True
        Me.lblSubMenu2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_2.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_2.Location = New System.Drawing.Point(636, 9)
        Me.lblSubMenu2_2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_2.Name = "lblSubMenu2_2"
        Me.lblSubMenu2_2.Size = New System.Drawing.Size(224, 18)
        Me.lblSubMenu2_2.TabIndex = 7
        Me.lblSubMenu2_2.Text = "檢查電子檔案封裝檔有效性"
        Me.lblSubMenu2_2.Visible = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label38.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(106, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(470, 9)
        Me.Label38.Margin = New System.Windows.Forms.Padding(0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(11, 18)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "|"
        '
        'lblSubMenu2_1
        '
        Me.lblSubMenu2_1.AutoSize = True
        Me.lblSubMenu2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblSubMenu2_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSubMenu2_1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblSubMenu2_1.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblSubMenu2_1.Location = New System.Drawing.Point(316, 9)
        Me.lblSubMenu2_1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubMenu2_1.Name = "lblSubMenu2_1"
        Me.lblSubMenu2_1.Size = New System.Drawing.Size(152, 18)
        Me.lblSubMenu2_1.TabIndex = 5
        Me.lblSubMenu2_1.Text = "執行技術鑑定作業"
        '
        'pnlSubMenu1_1Content
        '
        Me.pnlSubMenu1_1Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu1_1Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.pnlSubMenu1_1Content.Controls.Add(Me.GroupBox1)
        Me.pnlSubMenu1_1Content.Controls.Add(Me.Label17)
        Me.pnlSubMenu1_1Content.Controls.Add(Me.PictureBox26)
        Me.pnlSubMenu1_1Content.Controls.Add(Me.GroupBox2)
        Me.pnlSubMenu1_1Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu1_1Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu1_1Content.Name = "pnlSubMenu1_1Content"
        Me.pnlSubMenu1_1Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu1_1Content.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnCheckXML)
        Me.GroupBox1.Controls.Add(Me.btnOpenCheckXMLFile)
        Me.GroupBox1.Controls.Add(Me.txtCheckXMLPath)
        Me.GroupBox1.Controls.Add(Me.rbtOpenDirectory)
        Me.GroupBox1.Controls.Add(Me.rbtOpenFile)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.PictureBox23)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 8)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1300, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnCheckXML
        '
        Me.btnCheckXML.Location = New System.Drawing.Point(996, 28)
        Me.btnCheckXML.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckXML.Name = "btnCheckXML"
        Me.btnCheckXML.Size = New System.Drawing.Size(112, 34)
        Me.btnCheckXML.TabIndex = 15
        Me.btnCheckXML.Text = "執行檢測"
        Me.btnCheckXML.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCheckXML.UseVisualStyleBackColor = True
        '
        'btnOpenCheckXMLFile
        '
        Me.btnOpenCheckXMLFile.Location = New System.Drawing.Point(874, 28)
        Me.btnOpenCheckXMLFile.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOpenCheckXMLFile.Name = "btnOpenCheckXMLFile"
        Me.btnOpenCheckXMLFile.Size = New System.Drawing.Size(112, 34)
        Me.btnOpenCheckXMLFile.TabIndex = 14
        Me.btnOpenCheckXMLFile.Text = "瀏 覽"
        Me.btnOpenCheckXMLFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnOpenCheckXMLFile.UseVisualStyleBackColor = True
        '
        'txtCheckXMLPath
        '
        Me.txtCheckXMLPath.Location = New System.Drawing.Point(357, 28)
        Me.txtCheckXMLPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCheckXMLPath.Name = "txtCheckXMLPath"
        Me.txtCheckXMLPath.Size = New System.Drawing.Size(506, 29)
        Me.txtCheckXMLPath.TabIndex = 13
        '
        'rbtOpenDirectory
        '
        Me.rbtOpenDirectory.AutoSize = True
        Me.rbtOpenDirectory.Checked = True
        Me.rbtOpenDirectory.Location = New System.Drawing.Point(231, 46)
        Me.rbtOpenDirectory.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtOpenDirectory.Name = "rbtOpenDirectory"
        Me.rbtOpenDirectory.Size = New System.Drawing.Size(123, 22)
        Me.rbtOpenDirectory.TabIndex = 9
        Me.rbtOpenDirectory.TabStop = True
        Me.rbtOpenDirectory.Text = "開啟資料夾"
        Me.rbtOpenDirectory.UseVisualStyleBackColor = True
        '
        'rbtOpenFile
        '
        Me.rbtOpenFile.AutoSize = True
        Me.rbtOpenFile.Location = New System.Drawing.Point(231, 18)
        Me.rbtOpenFile.Margin = New System.Windows.Forms.Padding(4)
        Me.rbtOpenFile.Name = "rbtOpenFile"
        Me.rbtOpenFile.Size = New System.Drawing.Size(105, 22)
        Me.rbtOpenFile.TabIndex = 8
        Me.rbtOpenFile.Text = "開啟檔案"
        Me.rbtOpenFile.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(4, 36)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(170, 18)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "電子檔案封裝檔路徑"
        '
        'PictureBox23
        '
        Me.PictureBox23.BackgroundImage = CType(resources.GetObject("PictureBox23.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox23.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox23.Location = New System.Drawing.Point(176, 28)
        Me.PictureBox23.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox23.TabIndex = 6
        Me.PictureBox23.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(22, 94)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 18)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "檢測結果"
        '
        'PictureBox26
        '
        Me.PictureBox26.BackgroundImage = CType(resources.GetObject("PictureBox26.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox26.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox26.Location = New System.Drawing.Point(126, 87)
        Me.PictureBox26.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox26.TabIndex = 8
        Me.PictureBox26.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.panelMessage)
        Me.GroupBox2.Controls.Add(Me.SplitContainer1)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 111)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(1300, 756)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'panelMessage
        '
        Me.panelMessage.BackColor = System.Drawing.Color.Bisque
        Me.panelMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelMessage.Controls.Add(Me.lblCount)
        Me.panelMessage.Controls.Add(Me.lblCountLabel)
        Me.panelMessage.Controls.Add(Me.PbReport)
        Me.panelMessage.Controls.Add(Me.pictureBoxLogo2)
        Me.panelMessage.Controls.Add(Me.buttonBreak)
        Me.panelMessage.Controls.Add(Me.labelMessage2)
        Me.panelMessage.Controls.Add(Me.labelMessage1)
        Me.panelMessage.Location = New System.Drawing.Point(25, 36)
        Me.panelMessage.Margin = New System.Windows.Forms.Padding(4)
        Me.panelMessage.Name = "panelMessage"
        Me.panelMessage.Size = New System.Drawing.Size(456, 331)
        Me.panelMessage.TabIndex = 31
        Me.panelMessage.Visible = False
        '
        'panelMessage1
        '
        Me.panelMessage1.BackColor = System.Drawing.Color.Bisque
        Me.panelMessage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelMessage1.Controls.Add(Me.lblCount1)
        Me.panelMessage1.Controls.Add(Me.lblCountLabel1)
        Me.panelMessage1.Controls.Add(Me.PbReport1)
        Me.panelMessage1.Controls.Add(Me.pictureBoxLogo21)
        Me.panelMessage1.Controls.Add(Me.buttonBreak1)
        Me.panelMessage1.Controls.Add(Me.labelMessage21)
        Me.panelMessage1.Controls.Add(Me.labelMessage11)
        Me.panelMessage1.Location = New System.Drawing.Point(276, 170)
        Me.panelMessage1.Margin = New System.Windows.Forms.Padding(4)
        Me.panelMessage1.Name = "panelMessage1"
        Me.panelMessage1.Size = New System.Drawing.Size(456, 331)
        Me.panelMessage1.TabIndex = 31
        Me.panelMessage1.Visible = False
        '
        'lblCount1
        '
        Me.lblCount1.AutoSize = True
        Me.lblCount1.Location = New System.Drawing.Point(301, 51)
        Me.lblCount1.Name = "lblCount1"
        Me.lblCount1.Size = New System.Drawing.Size(0, 18)
        Me.lblCount1.TabIndex = 8
        Me.lblCount1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCount1.Visible = False
        '
        'lblCountLabel1
        '
        Me.lblCountLabel1.AutoSize = True
        Me.lblCountLabel1.Location = New System.Drawing.Point(298, 22)
        Me.lblCountLabel1.Name = "lblCountLabel1"
        Me.lblCountLabel1.Size = New System.Drawing.Size(98, 18)
        Me.lblCountLabel1.TabIndex = 7
        Me.lblCountLabel1.Text = "已處理數量"
        Me.lblCountLabel1.Visible = False
        '
        'PbReport1
        '
        Me.PbReport1.Location = New System.Drawing.Point(70, 280)
        Me.PbReport1.Margin = New System.Windows.Forms.Padding(4)
        Me.PbReport1.Name = "PbReport1"
        Me.PbReport1.Size = New System.Drawing.Size(308, 34)
        Me.PbReport1.TabIndex = 6
        Me.PbReport1.Visible = False
        '
        'pictureBoxLogo21
        '
        Me.pictureBoxLogo21.Image = CType(resources.GetObject("pictureBoxLogo2.Image"), System.Drawing.Image)
        Me.pictureBoxLogo21.Location = New System.Drawing.Point(30, 12)
        Me.pictureBoxLogo21.Margin = New System.Windows.Forms.Padding(4)
        Me.pictureBoxLogo21.Name = "pictureBoxLogo21"
        Me.pictureBoxLogo21.Size = New System.Drawing.Size(250, 100)
        Me.pictureBoxLogo21.TabIndex = 4
        Me.pictureBoxLogo21.TabStop = False
        '
        'buttonBreak1
        '
        Me.buttonBreak1.Location = New System.Drawing.Point(298, 78)
        Me.buttonBreak1.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonBreak1.Name = "buttonBreak1"
        Me.buttonBreak1.Size = New System.Drawing.Size(130, 33)
        Me.buttonBreak1.TabIndex = 3
        Me.buttonBreak1.Text = "中斷"
        Me.buttonBreak1.UseVisualStyleBackColor = True
        Me.buttonBreak1.Visible = False
        '
        'labelMessage21
        '
        Me.labelMessage21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labelMessage21.Location = New System.Drawing.Point(63, 231)
        Me.labelMessage21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMessage21.Name = "labelMessage21"
        Me.labelMessage21.Size = New System.Drawing.Size(334, 48)
        Me.labelMessage21.TabIndex = 2
        '
        'labelMessage11
        '
        Me.labelMessage11.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.labelMessage11.Location = New System.Drawing.Point(63, 114)
        Me.labelMessage11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMessage11.Name = "labelMessage11"
        Me.labelMessage11.Size = New System.Drawing.Size(334, 124)
        Me.labelMessage11.TabIndex = 0
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(301, 51)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(0, 18)
        Me.lblCount.TabIndex = 8
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCount.Visible = False
        '
        'lblCountLabel
        '
        Me.lblCountLabel.AutoSize = True
        Me.lblCountLabel.Location = New System.Drawing.Point(298, 22)
        Me.lblCountLabel.Name = "lblCountLabel"
        Me.lblCountLabel.Size = New System.Drawing.Size(98, 18)
        Me.lblCountLabel.TabIndex = 7
        Me.lblCountLabel.Text = "已處理數量"
        Me.lblCountLabel.Visible = False
        '
        'PbReport
        '
        Me.PbReport.Location = New System.Drawing.Point(70, 280)
        Me.PbReport.Margin = New System.Windows.Forms.Padding(4)
        Me.PbReport.Name = "PbReport"
        Me.PbReport.Size = New System.Drawing.Size(308, 34)
        Me.PbReport.TabIndex = 6
        Me.PbReport.Visible = False
        '
        'pictureBoxLogo2
        '
        Me.pictureBoxLogo2.Image = CType(resources.GetObject("pictureBoxLogo2.Image"), System.Drawing.Image)
        Me.pictureBoxLogo2.Location = New System.Drawing.Point(30, 12)
        Me.pictureBoxLogo2.Margin = New System.Windows.Forms.Padding(4)
        Me.pictureBoxLogo2.Name = "pictureBoxLogo2"
        Me.pictureBoxLogo2.Size = New System.Drawing.Size(250, 100)
        Me.pictureBoxLogo2.TabIndex = 4
        Me.pictureBoxLogo2.TabStop = False
        '
        'buttonBreak
        '
        Me.buttonBreak.Location = New System.Drawing.Point(298, 78)
        Me.buttonBreak.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonBreak.Name = "buttonBreak"
        Me.buttonBreak.Size = New System.Drawing.Size(130, 33)
        Me.buttonBreak.TabIndex = 3
        Me.buttonBreak.Text = "中斷"
        Me.buttonBreak.UseVisualStyleBackColor = True
        Me.buttonBreak.Visible = False
        '
        'labelMessage2
        '
        Me.labelMessage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.labelMessage2.Location = New System.Drawing.Point(63, 231)
        Me.labelMessage2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMessage2.Name = "labelMessage2"
        Me.labelMessage2.Size = New System.Drawing.Size(334, 48)
        Me.labelMessage2.TabIndex = 2
        '
        'labelMessage1
        '
        Me.labelMessage1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.labelMessage1.Location = New System.Drawing.Point(63, 114)
        Me.labelMessage1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelMessage1.Name = "labelMessage1"
        Me.labelMessage1.Size = New System.Drawing.Size(334, 124)
        Me.labelMessage1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 12)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeSplitPanel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.panelValidateResult)
        Me.SplitContainer1.Panel2.Controls.Add(Me.panelViewer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelComments)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelPDFView)
        Me.SplitContainer1.Size = New System.Drawing.Size(1300, 744)
        Me.SplitContainer1.SplitterDistance = 433
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 10
        '
        'treeSplitPanel
        '
        Me.treeSplitPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeSplitPanel.Location = New System.Drawing.Point(0, 0)
        Me.treeSplitPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.treeSplitPanel.Name = "treeSplitPanel"
        Me.treeSplitPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'treeSplitPanel.Panel1
        '
        Me.treeSplitPanel.Panel1.Controls.Add(Me.treeViewFiles)
        '
        'treeSplitPanel.Panel2
        '
        Me.treeSplitPanel.Panel2.Controls.Add(Me.treeViewSignSteps)
        Me.treeSplitPanel.Size = New System.Drawing.Size(433, 744)
        Me.treeSplitPanel.SplitterDistance = 678
        Me.treeSplitPanel.SplitterWidth = 6
        Me.treeSplitPanel.TabIndex = 0
        '
        'treeViewFiles
        '
        Me.treeViewFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeViewFiles.HideSelection = False
        Me.treeViewFiles.ImageIndex = 0
        Me.treeViewFiles.ImageList = Me.imageList1
        Me.treeViewFiles.Location = New System.Drawing.Point(0, 0)
        Me.treeViewFiles.Margin = New System.Windows.Forms.Padding(4)
        Me.treeViewFiles.Name = "treeViewFiles"
        Me.treeViewFiles.SelectedImageIndex = 0
        Me.treeViewFiles.Size = New System.Drawing.Size(426, 677)
        Me.treeViewFiles.TabIndex = 8
        '
        'treeViewSignSteps
        '
        Me.treeViewSignSteps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeViewSignSteps.HideSelection = False
        Me.treeViewSignSteps.ImageIndex = 0
        Me.treeViewSignSteps.ImageList = Me.imageList1
        Me.treeViewSignSteps.Location = New System.Drawing.Point(0, 0)
        Me.treeViewSignSteps.Margin = New System.Windows.Forms.Padding(4)
        Me.treeViewSignSteps.Name = "treeViewSignSteps"
        Me.treeViewSignSteps.SelectedImageIndex = 0
        Me.treeViewSignSteps.Size = New System.Drawing.Size(426, 58)
        Me.treeViewSignSteps.TabIndex = 9
        '
        'panelValidateResult
        '
        Me.panelValidateResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelValidateResult.BackColor = System.Drawing.Color.Transparent
        Me.panelValidateResult.Controls.Add(Me.tabControlValidateResult)
        Me.panelValidateResult.Controls.Add(Me.panelErrDocument)
        Me.panelValidateResult.Location = New System.Drawing.Point(-2, 0)
        Me.panelValidateResult.Margin = New System.Windows.Forms.Padding(4)
        Me.panelValidateResult.Name = "panelValidateResult"
        Me.panelValidateResult.Size = New System.Drawing.Size(874, 746)
        Me.panelValidateResult.TabIndex = 6
        '
        'tabControlValidateResult
        '
        Me.tabControlValidateResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageDTD)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageExtFile)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageCert)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageSignature)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageOther)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageFileName)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageDI)
        Me.tabControlValidateResult.Controls.Add(Me.tabPageData)
        Me.tabControlValidateResult.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.tabControlValidateResult.ImageList = Me.imageList1
        Me.tabControlValidateResult.Location = New System.Drawing.Point(12, 12)
        Me.tabControlValidateResult.Margin = New System.Windows.Forms.Padding(4)
        Me.tabControlValidateResult.Name = "tabControlValidateResult"
        Me.tabControlValidateResult.SelectedIndex = 0
        Me.tabControlValidateResult.Size = New System.Drawing.Size(848, 728)
        Me.tabControlValidateResult.TabIndex = 14
        '
        'tabPageDTD
        '
        Me.tabPageDTD.Controls.Add(Me.labelDTDErrorCount)
        Me.tabPageDTD.Controls.Add(Me.buttonDTDNextErr)
        Me.tabPageDTD.Controls.Add(Me.buttonDTDPreErr)
        Me.tabPageDTD.Controls.Add(Me.labelDTDErrorDetail)
        Me.tabPageDTD.Controls.Add(Me.richTextBox1)
        Me.tabPageDTD.Location = New System.Drawing.Point(4, 28)
        Me.tabPageDTD.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageDTD.Name = "tabPageDTD"
        Me.tabPageDTD.Size = New System.Drawing.Size(840, 696)
        Me.tabPageDTD.TabIndex = 0
        Me.tabPageDTD.Text = "格式檢測"
        Me.tabPageDTD.UseVisualStyleBackColor = True
        '
        'labelDTDErrorCount
        '
        Me.labelDTDErrorCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelDTDErrorCount.ForeColor = System.Drawing.Color.Red
        Me.labelDTDErrorCount.Location = New System.Drawing.Point(24, 120)
        Me.labelDTDErrorCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDTDErrorCount.Name = "labelDTDErrorCount"
        Me.labelDTDErrorCount.Size = New System.Drawing.Size(538, 36)
        Me.labelDTDErrorCount.TabIndex = 4
        '
        'buttonDTDNextErr
        '
        Me.buttonDTDNextErr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonDTDNextErr.Location = New System.Drawing.Point(704, 120)
        Me.buttonDTDNextErr.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonDTDNextErr.Name = "buttonDTDNextErr"
        Me.buttonDTDNextErr.Size = New System.Drawing.Size(120, 36)
        Me.buttonDTDNextErr.TabIndex = 3
        Me.buttonDTDNextErr.Text = "下個錯誤"
        '
        'buttonDTDPreErr
        '
        Me.buttonDTDPreErr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonDTDPreErr.Location = New System.Drawing.Point(572, 120)
        Me.buttonDTDPreErr.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonDTDPreErr.Name = "buttonDTDPreErr"
        Me.buttonDTDPreErr.Size = New System.Drawing.Size(120, 36)
        Me.buttonDTDPreErr.TabIndex = 2
        Me.buttonDTDPreErr.Text = "上個錯誤"
        '
        'labelDTDErrorDetail
        '
        Me.labelDTDErrorDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelDTDErrorDetail.Location = New System.Drawing.Point(24, 12)
        Me.labelDTDErrorDetail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDTDErrorDetail.Name = "labelDTDErrorDetail"
        Me.labelDTDErrorDetail.Size = New System.Drawing.Size(800, 96)
        Me.labelDTDErrorDetail.TabIndex = 1
        '
        'richTextBox1
        '
        Me.richTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.richTextBox1.Location = New System.Drawing.Point(12, 168)
        Me.richTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.ReadOnly = True
        Me.richTextBox1.Size = New System.Drawing.Size(810, 494)
        Me.richTextBox1.TabIndex = 0
        Me.richTextBox1.Text = ""
        '
        'tabPageExtFile
        '
        Me.tabPageExtFile.Controls.Add(Me.labelExtFileDesStatus)
        Me.tabPageExtFile.Controls.Add(Me.labelExtFileExistStatus)
        Me.tabPageExtFile.Controls.Add(Me.labelExtFileFormatStatus)
        Me.tabPageExtFile.Controls.Add(Me.labelExtFileHashStatus)
        Me.tabPageExtFile.Location = New System.Drawing.Point(4, 28)
        Me.tabPageExtFile.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageExtFile.Name = "tabPageExtFile"
        Me.tabPageExtFile.Size = New System.Drawing.Size(840, 696)
        Me.tabPageExtFile.TabIndex = 6
        Me.tabPageExtFile.Text = "外部檔案檢測"
        Me.tabPageExtFile.UseVisualStyleBackColor = True
        '
        'labelExtFileDesStatus
        '
        Me.labelExtFileDesStatus.Location = New System.Drawing.Point(24, 430)
        Me.labelExtFileDesStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelExtFileDesStatus.Name = "labelExtFileDesStatus"
        Me.labelExtFileDesStatus.Size = New System.Drawing.Size(828, 144)
        Me.labelExtFileDesStatus.TabIndex = 3
        '
        'labelExtFileExistStatus
        '
        Me.labelExtFileExistStatus.Location = New System.Drawing.Point(24, 286)
        Me.labelExtFileExistStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelExtFileExistStatus.Name = "labelExtFileExistStatus"
        Me.labelExtFileExistStatus.Size = New System.Drawing.Size(828, 144)
        Me.labelExtFileExistStatus.TabIndex = 2
        '
        'labelExtFileFormatStatus
        '
        Me.labelExtFileFormatStatus.Location = New System.Drawing.Point(24, 165)
        Me.labelExtFileFormatStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelExtFileFormatStatus.Name = "labelExtFileFormatStatus"
        Me.labelExtFileFormatStatus.Size = New System.Drawing.Size(828, 135)
        Me.labelExtFileFormatStatus.TabIndex = 1
        '
        'labelExtFileHashStatus
        '
        Me.labelExtFileHashStatus.Location = New System.Drawing.Point(24, 18)
        Me.labelExtFileHashStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelExtFileHashStatus.Name = "labelExtFileHashStatus"
        Me.labelExtFileHashStatus.Size = New System.Drawing.Size(705, 156)
        Me.labelExtFileHashStatus.TabIndex = 0
        '
        'tabPageCert
        '
        Me.tabPageCert.Controls.Add(Me.Label110)
        Me.tabPageCert.Controls.Add(Me.labelCertHint)
        Me.tabPageCert.Controls.Add(Me.panelCert)
        Me.tabPageCert.Location = New System.Drawing.Point(4, 28)
        Me.tabPageCert.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageCert.Name = "tabPageCert"
        Me.tabPageCert.Size = New System.Drawing.Size(840, 696)
        Me.tabPageCert.TabIndex = 4
        Me.tabPageCert.Text = "憑證檢測"
        Me.tabPageCert.UseVisualStyleBackColor = True
        '
        'Label110
        '
        Me.Label110.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label110.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label110.Location = New System.Drawing.Point(48, 12)
        Me.Label110.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(650, 36)
        Me.Label110.TabIndex = 2
        Me.Label110.Text = "備註：憑證是否在廢止清冊中由機關自行檢核。"
        '
        'labelCertHint
        '
        Me.labelCertHint.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.labelCertHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.labelCertHint.Location = New System.Drawing.Point(48, 51)
        Me.labelCertHint.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelCertHint.Name = "labelCertHint"
        Me.labelCertHint.Size = New System.Drawing.Size(650, 36)
        Me.labelCertHint.TabIndex = 1
        Me.labelCertHint.Text = "點選憑證圖示可開啟憑證"
        '
        'panelCert
        '
        Me.panelCert.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelCert.AutoScroll = True
        Me.panelCert.Location = New System.Drawing.Point(48, 90)
        Me.panelCert.Margin = New System.Windows.Forms.Padding(4)
        Me.panelCert.Name = "panelCert"
        Me.panelCert.Size = New System.Drawing.Size(650, 386)
        Me.panelCert.TabIndex = 0
        '
        'tabPageSignature
        '
        Me.tabPageSignature.Controls.Add(Me.panelSignature)
        Me.tabPageSignature.Location = New System.Drawing.Point(4, 28)
        Me.tabPageSignature.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageSignature.Name = "tabPageSignature"
        Me.tabPageSignature.Size = New System.Drawing.Size(840, 696)
        Me.tabPageSignature.TabIndex = 2
        Me.tabPageSignature.Text = "簽章檢測"
        Me.tabPageSignature.UseVisualStyleBackColor = True
        '
        'panelSignature
        '
        Me.panelSignature.AutoScroll = True
        Me.panelSignature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSignature.Location = New System.Drawing.Point(0, 0)
        Me.panelSignature.Margin = New System.Windows.Forms.Padding(4)
        Me.panelSignature.Name = "panelSignature"
        Me.panelSignature.Size = New System.Drawing.Size(840, 696)
        Me.panelSignature.TabIndex = 0
        '
        'tabPageOther
        '
        Me.tabPageOther.Location = New System.Drawing.Point(4, 28)
        Me.tabPageOther.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageOther.Name = "tabPageOther"
        Me.tabPageOther.Size = New System.Drawing.Size(840, 696)
        Me.tabPageOther.TabIndex = 7
        Me.tabPageOther.Text = "其他錯誤"
        Me.tabPageOther.UseVisualStyleBackColor = True
        '
        'tabPageFileName
        '
        Me.tabPageFileName.Controls.Add(Me.panelFileNameErr)
        Me.tabPageFileName.Location = New System.Drawing.Point(4, 28)
        Me.tabPageFileName.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageFileName.Name = "tabPageFileName"
        Me.tabPageFileName.Size = New System.Drawing.Size(840, 696)
        Me.tabPageFileName.TabIndex = 8
        Me.tabPageFileName.Text = "電子檔案命名原則檢測"
        Me.tabPageFileName.UseVisualStyleBackColor = True
        '
        'panelFileNameErr
        '
        Me.panelFileNameErr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelFileNameErr.AutoScroll = True
        Me.panelFileNameErr.Location = New System.Drawing.Point(8, 6)
        Me.panelFileNameErr.Margin = New System.Windows.Forms.Padding(4)
        Me.panelFileNameErr.Name = "panelFileNameErr"
        Me.panelFileNameErr.Size = New System.Drawing.Size(726, 675)
        Me.panelFileNameErr.TabIndex = 1
        '
        'tabPageDI
        '
        Me.tabPageDI.Controls.Add(Me.panelDiErr)
        Me.tabPageDI.Location = New System.Drawing.Point(4, 28)
        Me.tabPageDI.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageDI.Name = "tabPageDI"
        Me.tabPageDI.Size = New System.Drawing.Size(840, 696)
        Me.tabPageDI.TabIndex = 9
        Me.tabPageDI.Text = "文書本文檔"
        Me.tabPageDI.UseVisualStyleBackColor = True
        '
        'panelDiErr
        '
        Me.panelDiErr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelDiErr.AutoScroll = True
        Me.panelDiErr.Location = New System.Drawing.Point(4, 3)
        Me.panelDiErr.Margin = New System.Windows.Forms.Padding(4)
        Me.panelDiErr.Name = "panelDiErr"
        Me.panelDiErr.Size = New System.Drawing.Size(726, 675)
        Me.panelDiErr.TabIndex = 2
        '
        'tabPageData
        '
        Me.tabPageData.Controls.Add(Me.panelData)
        Me.tabPageData.Location = New System.Drawing.Point(4, 28)
        Me.tabPageData.Margin = New System.Windows.Forms.Padding(4)
        Me.tabPageData.Name = "tabPageData"
        Me.tabPageData.Size = New System.Drawing.Size(840, 696)
        Me.tabPageData.TabIndex = 1
        Me.tabPageData.Text = "資料檢測"
        Me.tabPageData.UseVisualStyleBackColor = True
        '
        'panelData
        '
        Me.panelData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelData.AutoScroll = True
        Me.panelData.Location = New System.Drawing.Point(9, 9)
        Me.panelData.Margin = New System.Windows.Forms.Padding(4)
        Me.panelData.Name = "panelData"
        Me.panelData.Size = New System.Drawing.Size(726, 675)
        Me.panelData.TabIndex = 0
        '
        'panelErrDocument
        '
        Me.panelErrDocument.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelErrDocument.Controls.Add(Me.webBrowser1)
        Me.panelErrDocument.Controls.Add(Me.labelErrDocument)
        Me.panelErrDocument.Location = New System.Drawing.Point(0, 0)
        Me.panelErrDocument.Margin = New System.Windows.Forms.Padding(4)
        Me.panelErrDocument.Name = "panelErrDocument"
        Me.panelErrDocument.Size = New System.Drawing.Size(862, 735)
        Me.panelErrDocument.TabIndex = 13
        '
        'webBrowser1
        '
        Me.webBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.webBrowser1.Location = New System.Drawing.Point(30, 60)
        Me.webBrowser1.Margin = New System.Windows.Forms.Padding(4)
        Me.webBrowser1.MinimumSize = New System.Drawing.Size(30, 30)
        Me.webBrowser1.Name = "webBrowser1"
        Me.webBrowser1.Size = New System.Drawing.Size(826, 849)
        Me.webBrowser1.TabIndex = 14
        '
        'labelErrDocument
        '
        Me.labelErrDocument.AutoSize = True
        Me.labelErrDocument.Location = New System.Drawing.Point(30, 25)
        Me.labelErrDocument.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelErrDocument.Name = "labelErrDocument"
        Me.labelErrDocument.Size = New System.Drawing.Size(0, 18)
        Me.labelErrDocument.TabIndex = 13
        '
        'panelViewer
        '
        Me.panelViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelViewer.Controls.Add(Me.panelRatio)
        Me.panelViewer.Controls.Add(Me.panelImageControl)
        Me.panelViewer.Controls.Add(Me.picViewer)
        Me.panelViewer.Location = New System.Drawing.Point(-3, 0)
        Me.panelViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.panelViewer.Name = "panelViewer"
        Me.panelViewer.Size = New System.Drawing.Size(855, 748)
        Me.panelViewer.TabIndex = 7
        Me.panelViewer.Visible = False
        '
        'panelRatio
        '
        Me.panelRatio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelRatio.Controls.Add(Me.labelRatio)
        Me.panelRatio.Controls.Add(Me.comboBoxRatio)
        Me.panelRatio.Location = New System.Drawing.Point(626, 6)
        Me.panelRatio.Margin = New System.Windows.Forms.Padding(4)
        Me.panelRatio.Name = "panelRatio"
        Me.panelRatio.Size = New System.Drawing.Size(234, 34)
        Me.panelRatio.TabIndex = 14
        '
        'labelRatio
        '
        Me.labelRatio.AutoSize = True
        Me.labelRatio.Location = New System.Drawing.Point(9, 8)
        Me.labelRatio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelRatio.Name = "labelRatio"
        Me.labelRatio.Size = New System.Drawing.Size(80, 18)
        Me.labelRatio.TabIndex = 8
        Me.labelRatio.Text = "顯示比例"
        '
        'comboBoxRatio
        '
        Me.comboBoxRatio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboBoxRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBoxRatio.FormattingEnabled = True
        Me.comboBoxRatio.Items.AddRange(New Object() {"100%", "75%", "50%", "25%", "15%", "10%"})
        Me.comboBoxRatio.Location = New System.Drawing.Point(98, 3)
        Me.comboBoxRatio.Margin = New System.Windows.Forms.Padding(4)
        Me.comboBoxRatio.MaxDropDownItems = 10
        Me.comboBoxRatio.Name = "comboBoxRatio"
        Me.comboBoxRatio.Size = New System.Drawing.Size(130, 26)
        Me.comboBoxRatio.TabIndex = 7
        '
        'panelImageControl
        '
        Me.panelImageControl.Controls.Add(Me.buttonPageHalf)
        Me.panelImageControl.Controls.Add(Me.buttonPageFit)
        Me.panelImageControl.Controls.Add(Me.buttonNextPage)
        Me.panelImageControl.Controls.Add(Me.buttonPrevPage)
        Me.panelImageControl.Controls.Add(Me.buttonFit)
        Me.panelImageControl.Location = New System.Drawing.Point(10, 6)
        Me.panelImageControl.Margin = New System.Windows.Forms.Padding(4)
        Me.panelImageControl.Name = "panelImageControl"
        Me.panelImageControl.Size = New System.Drawing.Size(519, 50)
        Me.panelImageControl.TabIndex = 13
        '
        'buttonPageHalf
        '
        Me.buttonPageHalf.Location = New System.Drawing.Point(420, 0)
        Me.buttonPageHalf.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonPageHalf.Name = "buttonPageHalf"
        Me.buttonPageHalf.Size = New System.Drawing.Size(93, 40)
        Me.buttonPageHalf.TabIndex = 13
        Me.buttonPageHalf.Text = "半頁"
        Me.buttonPageHalf.UseVisualStyleBackColor = True
        '
        'buttonPageFit
        '
        Me.buttonPageFit.Location = New System.Drawing.Point(318, 0)
        Me.buttonPageFit.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonPageFit.Name = "buttonPageFit"
        Me.buttonPageFit.Size = New System.Drawing.Size(93, 40)
        Me.buttonPageFit.TabIndex = 12
        Me.buttonPageFit.Text = "全頁"
        Me.buttonPageFit.UseVisualStyleBackColor = True
        '
        'buttonNextPage
        '
        Me.buttonNextPage.Location = New System.Drawing.Point(218, 0)
        Me.buttonNextPage.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonNextPage.Name = "buttonNextPage"
        Me.buttonNextPage.Size = New System.Drawing.Size(93, 40)
        Me.buttonNextPage.TabIndex = 11
        Me.buttonNextPage.Text = "下一頁"
        Me.buttonNextPage.UseVisualStyleBackColor = True
        '
        'buttonPrevPage
        '
        Me.buttonPrevPage.Location = New System.Drawing.Point(116, 0)
        Me.buttonPrevPage.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonPrevPage.Name = "buttonPrevPage"
        Me.buttonPrevPage.Size = New System.Drawing.Size(93, 40)
        Me.buttonPrevPage.TabIndex = 10
        Me.buttonPrevPage.Text = "上一頁"
        Me.buttonPrevPage.UseVisualStyleBackColor = True
        '
        'buttonFit
        '
        Me.buttonFit.Location = New System.Drawing.Point(14, 0)
        Me.buttonFit.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonFit.Name = "buttonFit"
        Me.buttonFit.Size = New System.Drawing.Size(93, 40)
        Me.buttonFit.TabIndex = 6
        Me.buttonFit.Text = "列印"
        Me.buttonFit.UseVisualStyleBackColor = True
        '
        'picViewer
        '
        Me.picViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picViewer.AutoScroll = True
        Me.picViewer.BackColor = System.Drawing.Color.LightGray
        Me.picViewer.Image = Nothing
        Me.picViewer.ImageSizeMode = Viewer.SizeMode.Default
        Me.picViewer.Location = New System.Drawing.Point(8, 60)
        Me.picViewer.Margin = New System.Windows.Forms.Padding(0)
        Me.picViewer.Name = "picViewer"
        Me.picViewer.Size = New System.Drawing.Size(836, 680)
        Me.picViewer.TabIndex = 0
        '
        'PanelComments
        '
        Me.PanelComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelComments.Controls.Add(Me.DataGridView1)
        Me.PanelComments.Location = New System.Drawing.Point(12, 12)
        Me.PanelComments.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelComments.Name = "PanelComments"
        Me.PanelComments.Size = New System.Drawing.Size(855, 748)
        Me.PanelComments.TabIndex = 16
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(4, -3)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.Size = New System.Drawing.Size(837, 724)
        Me.DataGridView1.TabIndex = 0
        '
        'PanelPDFView
        '
        Me.PanelPDFView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPDFView.Controls.Add(Me.PdfViewer1)
        Me.PanelPDFView.Controls.Add(Me.CboDateSwitch)
        Me.PanelPDFView.Location = New System.Drawing.Point(12, 12)
        Me.PanelPDFView.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelPDFView.Name = "PanelPDFView"
        Me.PanelPDFView.Size = New System.Drawing.Size(855, 748)
        Me.PanelPDFView.TabIndex = 15
        '
        'PdfViewer1
        '
        Me.PdfViewer1.AllowBookmarks = True
        Me.PdfViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PdfViewer1.FileName = Nothing
        Me.PdfViewer1.Location = New System.Drawing.Point(9, 44)
        Me.PdfViewer1.Margin = New System.Windows.Forms.Padding(6)
        Me.PdfViewer1.Name = "PdfViewer1"
        Me.PdfViewer1.Size = New System.Drawing.Size(825, 698)
        Me.PdfViewer1.TabIndex = 0
        Me.PdfViewer1.UseXPDF = True
        '
        'CboDateSwitch
        '
        Me.CboDateSwitch.DropDownWidth = 195
        Me.CboDateSwitch.Items.AddRange(New Object() {"時間顯示切換", "範例1：110/08/24 14:00:00", "範例2：11008241400", "範例3：110年08月24日 下午2時00分"})
        Me.CboDateSwitch.Location = New System.Drawing.Point(9, 0)
        Me.CboDateSwitch.Margin = New System.Windows.Forms.Padding(6)
        Me.CboDateSwitch.Name = "CboDateSwitch"
        Me.CboDateSwitch.Size = New System.Drawing.Size(140, 26)
        Me.CboDateSwitch.TabIndex = 0
        '
        'pnlSubMenu1_3Content
        '
        Me.pnlSubMenu1_3Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu1_3Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.pnlSubMenu1_3Content.Controls.Add(Me.gbSignMethod)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.btnReturnDefault)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.btnSaveSettings)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.Label115)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.txtCAPath)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.btnCAPathSetting)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.btnRenewCA)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.GroupBox5)
        Me.pnlSubMenu1_3Content.Controls.Add(Me.GroupBox4)
        Me.pnlSubMenu1_3Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu1_3Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu1_3Content.Name = "pnlSubMenu1_3Content"
        Me.pnlSubMenu1_3Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu1_3Content.TabIndex = 7
        '
        'pnlSubMenu4
        '
        Me.pnlSubMenu4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.pnlSubMenu4.Controls.Add(Me.btnMediaPathSetting)
        Me.pnlSubMenu4.Controls.Add(Me.txtMediaPath)
        Me.pnlSubMenu4.Controls.Add(Me.Label113)
        Me.pnlSubMenu4.Controls.Add(Me.PictureBox39)
        Me.pnlSubMenu4.Controls.Add(Me.btnDecPathSetting)
        Me.pnlSubMenu4.Controls.Add(Me.txtDecPath)
        Me.pnlSubMenu4.Controls.Add(Me.Label114)
        Me.pnlSubMenu4.Controls.Add(Me.PictureBox40)
        Me.pnlSubMenu4.Controls.Add(Me.btnDec)
        Me.pnlSubMenu4.Controls.Add(Me.panelMessage1)
        Me.pnlSubMenu4.Location = New System.Drawing.Point(0, 146)
        Me.pnlSubMenu4.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu4.Name = "pnlSubMenu4"
        Me.pnlSubMenu4.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu4.TabIndex = 7
        '
        'btnMediaPathSetting
        '
        Me.btnMediaPathSetting.Location = New System.Drawing.Point(891, 22)
        Me.btnMediaPathSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMediaPathSetting.Name = "btnMediaPathSetting"
        Me.btnMediaPathSetting.Size = New System.Drawing.Size(112, 34)
        Me.btnMediaPathSetting.TabIndex = 16
        Me.btnMediaPathSetting.Text = "瀏 覽"
        Me.btnMediaPathSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnMediaPathSetting.UseVisualStyleBackColor = True
        '
        'txtMediaPath
        '
        Me.txtMediaPath.Location = New System.Drawing.Point(276, 22)
        Me.txtMediaPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMediaPath.Name = "txtMediaPath"
        Me.txtMediaPath.Size = New System.Drawing.Size(586, 29)
        Me.txtMediaPath.TabIndex = 15
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label113.ForeColor = System.Drawing.Color.Black
        Me.Label113.Location = New System.Drawing.Point(28, 30)
        Me.Label113.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(78, 18)
        Me.Label113.TabIndex = 9
        Me.Label113.Text = "媒體封裝檔路徑"
        '
        'PictureBox39
        '
        Me.PictureBox39.BackgroundImage = CType(resources.GetObject("PictureBox28.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox39.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox39.Location = New System.Drawing.Point(207, 22)
        Me.PictureBox39.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox39.Name = "PictureBox39"
        Me.PictureBox39.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox39.TabIndex = 8
        Me.PictureBox39.TabStop = False
        '
        'btnDecPathSetting
        '
        Me.btnDecPathSetting.Location = New System.Drawing.Point(891, 96)
        Me.btnDecPathSetting.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDecPathSetting.Name = "btnDecPathSetting"
        Me.btnDecPathSetting.Size = New System.Drawing.Size(112, 34)
        Me.btnDecPathSetting.TabIndex = 16
    End Sub
End Class
