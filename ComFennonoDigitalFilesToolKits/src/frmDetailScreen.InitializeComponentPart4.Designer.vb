Partial Public Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(206, 18)
        Me.Label70.TabIndex = 113
        Me.Label70.Text = "紙本掃瞄電子檔案數量："
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHistoryOnLineAmount
        '
        Me.txtHistoryOnLineAmount.Location = New System.Drawing.Point(548, 64)
        Me.txtHistoryOnLineAmount.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryOnLineAmount.MaxLength = 7
        Me.txtHistoryOnLineAmount.Name = "txtHistoryOnLineAmount"
        Me.txtHistoryOnLineAmount.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryOnLineAmount.TabIndex = 5
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(333, 75)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(206, 18)
        Me.Label68.TabIndex = 111
        Me.Label68.Text = "線上簽核電子檔案數量："
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHistoryPlanNo
        '
        Me.txtHistoryPlanNo.Location = New System.Drawing.Point(440, 24)
        Me.txtHistoryPlanNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryPlanNo.MaxLength = 10
        Me.txtHistoryPlanNo.Name = "txtHistoryPlanNo"
        Me.txtHistoryPlanNo.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryPlanNo.TabIndex = 1
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(333, 32)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(98, 18)
        Me.Label71.TabIndex = 114
        Me.Label71.Text = "執行批號："
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label66.Location = New System.Drawing.Point(944, 27)
        Me.Label66.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(42, 29)
        Me.Label66.TabIndex = 112
        Me.Label66.Text = "～"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHistoryRangeE
        '
        Me.txtHistoryRangeE.Location = New System.Drawing.Point(993, 24)
        Me.txtHistoryRangeE.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryRangeE.MaxLength = 10
        Me.txtHistoryRangeE.Name = "txtHistoryRangeE"
        Me.txtHistoryRangeE.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryRangeE.TabIndex = 3
        '
        'txtHistoryRangeS
        '
        Me.txtHistoryRangeS.Location = New System.Drawing.Point(792, 24)
        Me.txtHistoryRangeS.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryRangeS.MaxLength = 10
        Me.txtHistoryRangeS.Name = "txtHistoryRangeS"
        Me.txtHistoryRangeS.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryRangeS.TabIndex = 2
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(692, 32)
        Me.Label65.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(98, 18)
        Me.Label65.TabIndex = 109
        Me.Label65.Text = "資料範圍："
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHistoryDate
        '
        Me.txtHistoryDate.Location = New System.Drawing.Point(158, 64)
        Me.txtHistoryDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHistoryDate.MaxLength = 10
        Me.txtHistoryDate.Name = "txtHistoryDate"
        Me.txtHistoryDate.Size = New System.Drawing.Size(140, 29)
        Me.txtHistoryDate.TabIndex = 4
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(60, 72)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(98, 18)
        Me.Label64.TabIndex = 92
        Me.Label64.Text = "執行日期："
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbHistoryItem
        '
        Me.cmbHistoryItem.FormattingEnabled = True
        Me.cmbHistoryItem.Items.AddRange(New Object() {"檔案清查", "檔案銷毀", "檔案移轉", "檔案移交", "檔案點收"})
        Me.cmbHistoryItem.Location = New System.Drawing.Point(158, 26)
        Me.cmbHistoryItem.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbHistoryItem.Name = "cmbHistoryItem"
        Me.cmbHistoryItem.Size = New System.Drawing.Size(140, 26)
        Me.cmbHistoryItem.TabIndex = 0
        '
        'dg1
        '
        Me.dg1.AllowSorting = False
        Me.dg1.CaptionVisible = False
        Me.dg1.DataMember = ""
        Me.dg1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dg1.Location = New System.Drawing.Point(12, 174)
        Me.dg1.Margin = New System.Windows.Forms.Padding(4)
        Me.dg1.Name = "dg1"
        Me.dg1.Size = New System.Drawing.Size(1148, 345)
        Me.dg1.TabIndex = 90
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(96, 32)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(62, 18)
        Me.Label67.TabIndex = 87
        Me.Label67.Text = "項目："
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 28)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1326, 726)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "抽樣設定"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox8.Controls.Add(Me.Label88)
        Me.GroupBox8.Controls.Add(Me.txYearE1)
        Me.GroupBox8.Controls.Add(Me.txYearS1)
        Me.GroupBox8.Controls.Add(Me.Label89)
        Me.GroupBox8.Controls.Add(Me.Button8)
        Me.GroupBox8.Controls.Add(Me.Panel7)
        Me.GroupBox8.Controls.Add(Me.Label90)
        Me.GroupBox8.Controls.Add(Me.Panel10)
        Me.GroupBox8.Controls.Add(Me.Label93)
        Me.GroupBox8.Controls.Add(Me.Panel11)
        Me.GroupBox8.Controls.Add(Me.Label94)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 38)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Size = New System.Drawing.Size(1154, 123)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "抽樣設定"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(240, 33)
        Me.Label88.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(26, 18)
        Me.Label88.TabIndex = 46
        Me.Label88.Text = "～"
        '
        'txYearE1
        '
        Me.txYearE1.Location = New System.Drawing.Point(279, 26)
        Me.txYearE1.Margin = New System.Windows.Forms.Padding(6)
        Me.txYearE1.Name = "txYearE1"
        Me.txYearE1.Size = New System.Drawing.Size(86, 29)
        Me.txYearE1.TabIndex = 45
        '
        'txYearS1
        '
        Me.txYearS1.Location = New System.Drawing.Point(146, 26)
        Me.txYearS1.Margin = New System.Windows.Forms.Padding(6)
        Me.txYearS1.Name = "txYearS1"
        Me.txYearS1.Size = New System.Drawing.Size(82, 29)
        Me.txYearS1.TabIndex = 44
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(45, 33)
        Me.Label89.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(98, 18)
        Me.Label89.TabIndex = 43
        Me.Label89.Text = "檔案年度："
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(1008, 69)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(124, 39)
        Me.Button8.TabIndex = 42
        Me.Button8.Text = "抽樣"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.rbGroup1)
        Me.Panel7.Controls.Add(Me.rbAll1)
        Me.Panel7.Location = New System.Drawing.Point(604, 24)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(376, 32)
        Me.Panel7.TabIndex = 41
        '
        'rbGroup1
        '
        Me.rbGroup1.AutoSize = True
        Me.rbGroup1.Location = New System.Drawing.Point(206, 3)
        Me.rbGroup1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbGroup1.Name = "rbGroup1"
        Me.rbGroup1.Size = New System.Drawing.Size(123, 22)
        Me.rbGroup1.TabIndex = 19
        Me.rbGroup1.Text = "依年度抽樣"
        Me.rbGroup1.UseVisualStyleBackColor = True
        '
        'rbAll1
        '
        Me.rbAll1.AutoSize = True
        Me.rbAll1.Checked = True
        Me.rbAll1.Location = New System.Drawing.Point(4, 4)
        Me.rbAll1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbAll1.Name = "rbAll1"
        Me.rbAll1.Size = New System.Drawing.Size(195, 22)
        Me.rbAll1.TabIndex = 16
        Me.rbAll1.TabStop = True
        Me.rbAll1.Text = "全部檔案依比例抽樣"
        Me.rbAll1.UseVisualStyleBackColor = True
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(507, 30)
        Me.Label90.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(98, 18)
        Me.Label90.TabIndex = 40
        Me.Label90.Text = "抽樣方式："
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label91)
        Me.Panel10.Controls.Add(Me.txPercent1)
        Me.Panel10.Controls.Add(Me.rbRtype22)
        Me.Panel10.Controls.Add(Me.Label92)
        Me.Panel10.Controls.Add(Me.txNum1)
        Me.Panel10.Controls.Add(Me.rbRtype11)
        Me.Panel10.Location = New System.Drawing.Point(604, 69)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(374, 38)
        Me.Panel10.TabIndex = 39
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(320, 9)
        Me.Label91.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(26, 18)
        Me.Label91.TabIndex = 21
        Me.Label91.Text = "％"
        '
        'txPercent1
        '
        Me.txPercent1.Location = New System.Drawing.Point(240, 2)
        Me.txPercent1.Margin = New System.Windows.Forms.Padding(4)
        Me.txPercent1.Name = "txPercent1"
        Me.txPercent1.Size = New System.Drawing.Size(68, 29)
        Me.txPercent1.TabIndex = 20
        Me.txPercent1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbRtype22
        '
        Me.rbRtype22.AutoSize = True
        Me.rbRtype22.Location = New System.Drawing.Point(208, 9)
        Me.rbRtype22.Margin = New System.Windows.Forms.Padding(4)
        Me.rbRtype22.Name = "rbRtype22"
        Me.rbRtype22.Size = New System.Drawing.Size(21, 20)
        Me.rbRtype22.TabIndex = 19
        Me.rbRtype22.UseVisualStyleBackColor = True
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(130, 9)
        Me.Label92.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(26, 18)
        Me.Label92.TabIndex = 18
        Me.Label92.Text = "筆"
        '
        'txNum1
        '
        Me.txNum1.Location = New System.Drawing.Point(34, 2)
        Me.txNum1.Margin = New System.Windows.Forms.Padding(4)
        Me.txNum1.Name = "txNum1"
        Me.txNum1.Size = New System.Drawing.Size(84, 29)
        Me.txNum1.TabIndex = 17
        Me.txNum1.Text = "5"
        Me.txNum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbRtype11
        '
        Me.rbRtype11.AutoSize = True
        Me.rbRtype11.Checked = True
        Me.rbRtype11.Location = New System.Drawing.Point(4, 9)
        Me.rbRtype11.Margin = New System.Windows.Forms.Padding(4)
        Me.rbRtype11.Name = "rbRtype11"
        Me.rbRtype11.Size = New System.Drawing.Size(21, 20)
        Me.rbRtype11.TabIndex = 16
        Me.rbRtype11.TabStop = True
        Me.rbRtype11.UseVisualStyleBackColor = True
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(507, 78)
        Me.Label93.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(98, 18)
        Me.Label93.TabIndex = 38
        Me.Label93.Text = "抽樣比例："
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rbType33)
        Me.Panel11.Controls.Add(Me.rbType22)
        Me.Panel11.Controls.Add(Me.rbType11)
        Me.Panel11.Location = New System.Drawing.Point(142, 70)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(363, 30)
        Me.Panel11.TabIndex = 36
        '
        'rbType33
        '
        Me.rbType33.AutoSize = True
        Me.rbType33.Location = New System.Drawing.Point(279, 4)
        Me.rbType33.Margin = New System.Windows.Forms.Padding(6)
        Me.rbType33.Name = "rbType33"
        Me.rbType33.Size = New System.Drawing.Size(69, 22)
        Me.rbType33.TabIndex = 12
        Me.rbType33.Text = "全部"
        Me.rbType33.UseVisualStyleBackColor = True
        '
        'rbType22
        '
        Me.rbType22.AutoSize = True
        Me.rbType22.Location = New System.Drawing.Point(124, 4)
        Me.rbType22.Margin = New System.Windows.Forms.Padding(6)
        Me.rbType22.Name = "rbType22"
        Me.rbType22.Size = New System.Drawing.Size(141, 22)
        Me.rbType22.TabIndex = 11
        Me.rbType22.Text = "電子影音檔案"
        Me.rbType22.UseVisualStyleBackColor = True
        '
        'rbType11
        '
        Me.rbType11.AutoSize = True
        Me.rbType11.Checked = True
        Me.rbType11.Location = New System.Drawing.Point(6, 4)
        Me.rbType11.Margin = New System.Windows.Forms.Padding(6)
        Me.rbType11.Name = "rbType11"
        Me.rbType11.Size = New System.Drawing.Size(105, 22)
        Me.rbType11.TabIndex = 10
        Me.rbType11.TabStop = True
        Me.rbType11.Text = "電子檔案"
        Me.rbType11.UseVisualStyleBackColor = True
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(45, 76)
        Me.Label94.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(98, 18)
        Me.Label94.TabIndex = 33
        Me.Label94.Text = "抽樣類型："
        '
        'btOutPath
        '
        Me.btOutPath.Location = New System.Drawing.Point(1068, 93)
        Me.btOutPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btOutPath.Name = "btOutPath"
        Me.btOutPath.Size = New System.Drawing.Size(104, 36)
        Me.btOutPath.TabIndex = 112
        Me.btOutPath.Text = "瀏覽"
        '
        'lbPassword
        '
        Me.lbPassword.Location = New System.Drawing.Point(60, 34)
        Me.lbPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(120, 24)
        Me.lbPassword.TabIndex = 108
        Me.lbPassword.Text = "清理批號："
        Me.lbPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlSubMenu2_3Content
        '
        Me.pnlSubMenu2_3Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu2_3Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.pnlSubMenu2_3Content.Controls.Add(Me.dgSample)
        Me.pnlSubMenu2_3Content.Controls.Add(Me.btnViewDigitContent)
        Me.pnlSubMenu2_3Content.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubMenu2_3Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu2_3Content.Name = "pnlSubMenu2_3Content"
        Me.pnlSubMenu2_3Content.Size = New System.Drawing.Size(793, 589)
        Me.pnlSubMenu2_3Content.TabIndex = 14
        '
        'dgSample
        '
        Me.dgSample.AllowSorting = False
        Me.dgSample.CaptionVisible = False
        Me.dgSample.DataMember = ""
        Me.dgSample.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgSample.Location = New System.Drawing.Point(12, 112)
        Me.dgSample.Name = "dgSample"
        Me.dgSample.Size = New System.Drawing.Size(769, 280)
        Me.dgSample.TabIndex = 91
        '
        'btnViewDigitContent
        '
        Me.btnViewDigitContent.Enabled = False
        Me.btnViewDigitContent.Location = New System.Drawing.Point(690, 403)
        Me.btnViewDigitContent.Name = "btnViewDigitContent"
        Me.btnViewDigitContent.Size = New System.Drawing.Size(91, 26)
        Me.btnViewDigitContent.TabIndex = 44
        Me.btnViewDigitContent.Text = "檢視封裝檔"
        Me.btnViewDigitContent.UseVisualStyleBackColor = True
        '
        'pnlSubMenu1_2Content
        '
        Me.pnlSubMenu1_2Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu1_2Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.pnlSubMenu1_2Content.Controls.Add(Me.SplitContainer2)
        Me.pnlSubMenu1_2Content.Controls.Add(Me.GroupBox11)
        Me.pnlSubMenu1_2Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu1_2Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu1_2Content.Name = "pnlSubMenu1_2Content"
        Me.pnlSubMenu1_2Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu1_2Content.TabIndex = 18
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.Location = New System.Drawing.Point(20, 104)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.labelDTDErrorCountDI)
        Me.SplitContainer2.Panel1.Controls.Add(Me.buttonDTDNextErrDI)
        Me.SplitContainer2.Panel1.Controls.Add(Me.buttonDTDPreErrDI)
        Me.SplitContainer2.Panel1.Controls.Add(Me.labelDTDErrorDetailDI)
        Me.SplitContainer2.Panel1.Controls.Add(Me.RichTextBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.CboDateSwitchDI)
        Me.SplitContainer2.Panel2.Controls.Add(Me.PdfViewer2)
        Me.SplitContainer2.Size = New System.Drawing.Size(1299, 764)
        Me.SplitContainer2.SplitterDistance = 622
        Me.SplitContainer2.SplitterWidth = 6
        Me.SplitContainer2.TabIndex = 3
        '
        'labelDTDErrorCountDI
        '
        Me.labelDTDErrorCountDI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelDTDErrorCountDI.ForeColor = System.Drawing.Color.Red
        Me.labelDTDErrorCountDI.Location = New System.Drawing.Point(21, 122)
        Me.labelDTDErrorCountDI.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDTDErrorCountDI.Name = "labelDTDErrorCountDI"
        Me.labelDTDErrorCountDI.Size = New System.Drawing.Size(334, 36)
        Me.labelDTDErrorCountDI.TabIndex = 8
        '
        'buttonDTDNextErrDI
        '
        Me.buttonDTDNextErrDI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonDTDNextErrDI.Location = New System.Drawing.Point(496, 120)
        Me.buttonDTDNextErrDI.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonDTDNextErrDI.Name = "buttonDTDNextErrDI"
        Me.buttonDTDNextErrDI.Size = New System.Drawing.Size(112, 36)
        Me.buttonDTDNextErrDI.TabIndex = 7
        Me.buttonDTDNextErrDI.Text = "下個錯誤"
        '
        'buttonDTDPreErrDI
        '
        Me.buttonDTDPreErrDI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonDTDPreErrDI.Location = New System.Drawing.Point(364, 120)
        Me.buttonDTDPreErrDI.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonDTDPreErrDI.Name = "buttonDTDPreErrDI"
        Me.buttonDTDPreErrDI.Size = New System.Drawing.Size(112, 36)
        Me.buttonDTDPreErrDI.TabIndex = 6
        Me.buttonDTDPreErrDI.Text = "上個錯誤"
        '
        'labelDTDErrorDetailDI
        '
        Me.labelDTDErrorDetailDI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelDTDErrorDetailDI.Location = New System.Drawing.Point(9, 15)
        Me.labelDTDErrorDetailDI.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.labelDTDErrorDetailDI.Name = "labelDTDErrorDetailDI"
        Me.labelDTDErrorDetailDI.Size = New System.Drawing.Size(596, 98)
        Me.labelDTDErrorDetailDI.TabIndex = 5
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox2.Location = New System.Drawing.Point(20, 165)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.Size = New System.Drawing.Size(588, 588)
        Me.RichTextBox2.TabIndex = 4
        Me.RichTextBox2.Text = ""
        '
        'CboDateSwitchDI
        '
        Me.CboDateSwitchDI.DropDownWidth = 195
        Me.CboDateSwitchDI.Items.AddRange(New Object() {"時間顯示切換", "範例1：110/08/24 14:00:00", "範例2：11008241400", "範例3：110年08月24日 下午2時00分"})
        Me.CboDateSwitchDI.Location = New System.Drawing.Point(20, 7)
        Me.CboDateSwitchDI.Margin = New System.Windows.Forms.Padding(6)
        Me.CboDateSwitchDI.Name = "CboDateSwitchDI"
        Me.CboDateSwitchDI.Size = New System.Drawing.Size(140, 26)
        Me.CboDateSwitchDI.TabIndex = 0
        '
        'PdfViewer2
        '
        Me.PdfViewer2.AllowBookmarks = True
        Me.PdfViewer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PdfViewer2.FileName = Nothing
        Me.PdfViewer2.Location = New System.Drawing.Point(20, 49)
        Me.PdfViewer2.Margin = New System.Windows.Forms.Padding(6)
        Me.PdfViewer2.Name = "PdfViewer2"
        Me.PdfViewer2.Size = New System.Drawing.Size(631, 701)
        Me.PdfViewer2.TabIndex = 2
        Me.PdfViewer2.UseXPDF = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.RadioDM_CO)
        Me.GroupBox11.Controls.Add(Me.RadioDI)
        Me.GroupBox11.Controls.Add(Me.Button6)
        Me.GroupBox11.Controls.Add(Me.Button7)
        Me.GroupBox11.Controls.Add(Me.txtCheckDIPath)
        Me.GroupBox11.Controls.Add(Me.Label83)
        Me.GroupBox11.Controls.Add(Me.PictureBox2)
        Me.GroupBox11.Location = New System.Drawing.Point(20, 8)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Size = New System.Drawing.Size(1300, 78)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.TabStop = False
        '
        'RadioDM_CO
        '
        Me.RadioDM_CO.AutoSize = True
        Me.RadioDM_CO.Location = New System.Drawing.Point(20, 48)
        Me.RadioDM_CO.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioDM_CO.Name = "RadioDM_CO"
        Me.RadioDM_CO.Size = New System.Drawing.Size(155, 22)
        Me.RadioDM_CO.TabIndex = 17
        Me.RadioDM_CO.Text = "DM或CO檔路徑"
        Me.RadioDM_CO.UseVisualStyleBackColor = True
        '
        'RadioDI
        '
        Me.RadioDI.AutoSize = True
        Me.RadioDI.Checked = True
        Me.RadioDI.Location = New System.Drawing.Point(20, 18)
        Me.RadioDI.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioDI.Name = "RadioDI"
        Me.RadioDI.Size = New System.Drawing.Size(159, 22)
        Me.RadioDI.TabIndex = 16
        Me.RadioDI.TabStop = True
        Me.RadioDI.Text = "文書本文檔路徑"
        Me.RadioDI.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(996, 28)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(112, 34)
        Me.Button6.TabIndex = 15
        Me.Button6.Text = "執行檢測"
        Me.Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(874, 28)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(112, 34)
        Me.Button7.TabIndex = 14
        Me.Button7.Text = "瀏 覽"
        Me.Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button7.UseVisualStyleBackColor = True
        '
        'txtCheckDIPath
        '
        Me.txtCheckDIPath.Location = New System.Drawing.Point(238, 28)
        Me.txtCheckDIPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCheckDIPath.Name = "txtCheckDIPath"
        Me.txtCheckDIPath.Size = New System.Drawing.Size(625, 29)
        Me.txtCheckDIPath.TabIndex = 13
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label83.ForeColor = System.Drawing.Color.Black
        Me.Label83.Location = New System.Drawing.Point(4, 36)
        Me.Label83.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(0, 18)
        Me.Label83.TabIndex = 7
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Location = New System.Drawing.Point(192, 27)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Controls.Add(Me.lblAbout)
        Me.Panel4.Controls.Add(Me.lblReturnHome)
        Me.Panel4.Controls.Add(Me.lblMenu4)
        Me.Panel4.Controls.Add(Me.lblMenu3)
        Me.Panel4.Controls.Add(Me.lblMenu2)
        Me.Panel4.Controls.Add(Me.lblMenu1)
        Me.Panel4.Controls.Add(Me.PictureBox36)
        Me.Panel4.Controls.Add(Me.PictureBox35)
        Me.Panel4.Controls.Add(Me.PictureBox34)
        Me.Panel4.Controls.Add(Me.PictureBox33)
        Me.Panel4.Controls.Add(Me.PictureBox32)
        Me.Panel4.Location = New System.Drawing.Point(0, 114)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1334, 32)
        Me.Panel4.TabIndex = 9
        '
        'lblAbout
        '
        Me.lblAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAbout.AutoSize = True
        Me.lblAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblAbout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblAbout.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblAbout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblAbout.Location = New System.Drawing.Point(1228, 6)
        Me.lblAbout.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(98, 18)
        Me.lblAbout.TabIndex = 9
        Me.lblAbout.Text = "關於本程式"
        '
        'lblReturnHome
        '
        Me.lblReturnHome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReturnHome.AutoSize = True
        Me.lblReturnHome.BackColor = System.Drawing.Color.White
        Me.lblReturnHome.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblReturnHome.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblReturnHome.ForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblReturnHome.Location = New System.Drawing.Point(1102, 6)
        Me.lblReturnHome.Margin = New System.Windows.Forms.Padding(0)
        Me.lblReturnHome.Name = "lblReturnHome"
        Me.lblReturnHome.Size = New System.Drawing.Size(44, 18)
        Me.lblReturnHome.TabIndex = 8
        Me.lblReturnHome.Text = "離開"
        '
        'lblMenu4
        '
        Me.lblMenu4.AutoSize = True
        Me.lblMenu4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.lblMenu4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMenu4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMenu4.ForeColor = System.Drawing.Color.Black
        Me.lblMenu4.Location = New System.Drawing.Point(825, 6)
        Me.lblMenu4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMenu4.Name = "lblMenu4"
        Me.lblMenu4.Size = New System.Drawing.Size(146, 18)
        Me.lblMenu4.TabIndex = 8
        Me.lblMenu4.Text = "電子檔案解密工具"
        '
        'lblMenu3
        '
        Me.lblMenu3.AutoSize = True
        Me.lblMenu3.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.lblMenu3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMenu3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMenu3.ForeColor = System.Drawing.Color.Black
        Me.lblMenu3.Location = New System.Drawing.Point(555, 6)
        Me.lblMenu3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMenu3.Name = "lblMenu3"
        Me.lblMenu3.Size = New System.Drawing.Size(146, 18)
        Me.lblMenu3.TabIndex = 7
        Me.lblMenu3.Text = "檔案移轉(交)工具"
        '
        'lblMenu2
        '
        Me.lblMenu2.AutoSize = True
        Me.lblMenu2.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.lblMenu2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMenu2.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMenu2.ForeColor = System.Drawing.Color.Black
        Me.lblMenu2.Location = New System.Drawing.Point(285, 6)
        Me.lblMenu2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMenu2.Name = "lblMenu2"
        Me.lblMenu2.Size = New System.Drawing.Size(188, 18)
        Me.lblMenu2.TabIndex = 6
        Me.lblMenu2.Text = "電子檔案技術鑑定工具"
        '
        'lblMenu1
        '
        Me.lblMenu1.AutoSize = True
        Me.lblMenu1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.lblMenu1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMenu1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMenu1.ForeColor = System.Drawing.Color.Black
        Me.lblMenu1.Location = New System.Drawing.Point(8, 6)
        Me.lblMenu1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMenu1.Name = "lblMenu1"
        Me.lblMenu1.Size = New System.Drawing.Size(206, 18)
        Me.lblMenu1.TabIndex = 5
        Me.lblMenu1.Text = "電子檔案檢測與瀏覽工具"
        '
        'PictureBox36
        '
        Me.PictureBox36.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox36.BackgroundImage = CType(resources.GetObject("PictureBox36.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox36.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox36.Location = New System.Drawing.Point(800, 0)
        Me.PictureBox36.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox36.Name = "PictureBox36"
        Me.PictureBox36.Size = New System.Drawing.Size(100, 21)
        Me.PictureBox36.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox36.TabIndex = 4
        Me.PictureBox36.TabStop = False
        '
        'PictureBox35
        '
        Me.PictureBox35.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox35.BackgroundImage = CType(resources.GetObject("PictureBox35.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox35.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox35.Location = New System.Drawing.Point(555, 0)
        Me.PictureBox35.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox35.Name = "PictureBox35"
        Me.PictureBox35.Size = New System.Drawing.Size(220, 21)
        Me.PictureBox35.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox35.TabIndex = 3
        Me.PictureBox35.TabStop = False
        '
        'PictureBox34
        '
        Me.PictureBox34.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox34.BackgroundImage = CType(resources.GetObject("PictureBox34.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox34.Location = New System.Drawing.Point(1062, 0)
        Me.PictureBox34.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox34.Name = "PictureBox34"
        Me.PictureBox34.Size = New System.Drawing.Size(90, 21)
        Me.PictureBox34.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox34.TabIndex = 2
        Me.PictureBox34.TabStop = False
        '
        'PictureBox33
        '
        Me.PictureBox33.BackgroundImage = CType(resources.GetObject("PictureBox33.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox33.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox33.Location = New System.Drawing.Point(285, 0)
        Me.PictureBox33.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox33.Name = "PictureBox33"
        Me.PictureBox33.Size = New System.Drawing.Size(180, 21)
        Me.PictureBox33.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox33.TabIndex = 1
        Me.PictureBox33.TabStop = False
        '
        'PictureBox32
        '
        Me.PictureBox32.BackgroundImage = CType(resources.GetObject("PictureBox32.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox32.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox32.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox32.Name = "PictureBox32"
        Me.PictureBox32.Size = New System.Drawing.Size(190, 21)
        Me.PictureBox32.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox32.TabIndex = 0
        Me.PictureBox32.TabStop = False
        '
        'pnlSubMenu3_2Content
        '
        Me.pnlSubMenu3_2Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu3_2Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pnlSubMenu3_2Content.Controls.Add(Me.GroupBox3_2)
        Me.pnlSubMenu3_2Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu3_2Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu3_2Content.Name = "pnlSubMenu3_2Content"
        Me.pnlSubMenu3_2Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu3_2Content.TabIndex = 19
        '
        'GroupBox3_2
        '
        Me.GroupBox3_2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3_2.Controls.Add(Me.lblNoteExample)
        Me.GroupBox3_2.Controls.Add(Me.Label85)
        Me.GroupBox3_2.Controls.Add(Me.lblNoteNote)
        Me.GroupBox3_2.Controls.Add(Me.dgvNotes)
        Me.GroupBox3_2.Controls.Add(Me.BtnAddNote)
        Me.GroupBox3_2.Controls.Add(Me.CboNoteType)
        Me.GroupBox3_2.Controls.Add(Me.Label86)
        Me.GroupBox3_2.Controls.Add(Me.lblAtt7SavePath1)
        Me.GroupBox3_2.Controls.Add(Me.lblNoteContent)
        Me.GroupBox3_2.Controls.Add(Me.lblAtt7SourcePath1)
        Me.GroupBox3_2.Controls.Add(Me.txtAtt7SavePath)
        Me.GroupBox3_2.Controls.Add(Me.lblAtt7SavePath2)
        Me.GroupBox3_2.Controls.Add(Me.PictureBox4)
        Me.GroupBox3_2.Controls.Add(Me.BtnAtt7SavePath)
        Me.GroupBox3_2.Controls.Add(Me.txtAtt7SourcePath)
        Me.GroupBox3_2.Controls.Add(Me.lblAtt7SourcePath2)
        Me.GroupBox3_2.Controls.Add(Me.txtNoteContent)
        Me.GroupBox3_2.Controls.Add(Me.BtnStartAddNote)
        Me.GroupBox3_2.Controls.Add(Me.Label87)
        Me.GroupBox3_2.Controls.Add(Me.PictureBox5)
        Me.GroupBox3_2.Controls.Add(Me.btnNoteMetaDataCasePath)
        Me.GroupBox3_2.Location = New System.Drawing.Point(20, 8)
        Me.GroupBox3_2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_2.Name = "GroupBox3_2"
        Me.GroupBox3_2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_2.Size = New System.Drawing.Size(1300, 855)
        Me.GroupBox3_2.TabIndex = 2
        Me.GroupBox3_2.TabStop = False
        '
        'lblNoteExample
        '
        Me.lblNoteExample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoteExample.AutoSize = True
        Me.lblNoteExample.ForeColor = System.Drawing.Color.Blue
        Me.lblNoteExample.Location = New System.Drawing.Point(726, 192)
        Me.lblNoteExample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNoteExample.Name = "lblNoteExample"
        Me.lblNoteExample.Size = New System.Drawing.Size(158, 18)
        Me.lblNoteExample.TabIndex = 53
        Me.lblNoteExample.Text = "例─徵集數量：100"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(21, 242)
        Me.Label85.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(80, 18)
        Me.Label85.TabIndex = 52
        Me.Label85.Text = "附註項："
        '
        'lblNoteNote
        '
        Me.lblNoteNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoteNote.AutoSize = True
        Me.lblNoteNote.ForeColor = System.Drawing.Color.Red
        Me.lblNoteNote.Location = New System.Drawing.Point(664, 240)
        Me.lblNoteNote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNoteNote.Name = "lblNoteNote"
        Me.lblNoteNote.Size = New System.Drawing.Size(220, 18)
        Me.lblNoteNote.TabIndex = 51
        Me.lblNoteNote.Text = "※選取列按鍵盤DEL鍵刪除"
        '
        'dgvNotes
        '
        Me.dgvNotes.AllowUserToAddRows = False
        Me.dgvNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNotes.Location = New System.Drawing.Point(21, 264)
        Me.dgvNotes.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvNotes.Name = "dgvNotes"
        Me.dgvNotes.ReadOnly = True
        Me.dgvNotes.RowHeadersWidth = 62
        Me.dgvNotes.RowTemplate.Height = 24
        Me.dgvNotes.Size = New System.Drawing.Size(864, 152)
        Me.dgvNotes.TabIndex = 50
        '
        'BtnAddNote
        '
        Me.BtnAddNote.Location = New System.Drawing.Point(320, 224)
        Me.BtnAddNote.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnAddNote.Name = "BtnAddNote"
        Me.BtnAddNote.Size = New System.Drawing.Size(81, 34)
        Me.BtnAddNote.TabIndex = 49
        Me.BtnAddNote.Text = "新增"
        Me.BtnAddNote.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnAddNote.UseVisualStyleBackColor = True
        '
        'CboNoteType
        '
        Me.CboNoteType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboNoteType.FormattingEnabled = True
        Me.CboNoteType.Items.AddRange(New Object() {"檔案徵集註", "典藏歷史註"})
        Me.CboNoteType.Location = New System.Drawing.Point(124, 156)
        Me.CboNoteType.Margin = New System.Windows.Forms.Padding(4)
        Me.CboNoteType.Name = "CboNoteType"
        Me.CboNoteType.Size = New System.Drawing.Size(338, 26)
        Me.CboNoteType.TabIndex = 48
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(18, 160)
        Me.Label86.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(116, 18)
        Me.Label86.TabIndex = 47
        Me.Label86.Text = "附註項類別："
        '
        'lblAtt7SavePath1
        '
        Me.lblAtt7SavePath1.AutoSize = True
        Me.lblAtt7SavePath1.ForeColor = System.Drawing.Color.Red
        Me.lblAtt7SavePath1.Location = New System.Drawing.Point(18, 440)
        Me.lblAtt7SavePath1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAtt7SavePath1.Name = "lblAtt7SavePath1"
        Me.lblAtt7SavePath1.Size = New System.Drawing.Size(242, 18)
        Me.lblAtt7SavePath1.TabIndex = 46
        Me.lblAtt7SavePath1.Text = "步驟三：儲存修改後檔案目錄"
        '
        'lblNoteContent
        '
        Me.lblNoteContent.AutoSize = True
        Me.lblNoteContent.ForeColor = System.Drawing.Color.Red
        Me.lblNoteContent.Location = New System.Drawing.Point(18, 129)
        Me.lblNoteContent.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNoteContent.Name = "lblNoteContent"
        Me.lblNoteContent.Size = New System.Drawing.Size(206, 18)
        Me.lblNoteContent.TabIndex = 45
        Me.lblNoteContent.Text = "步驟二：填寫附註項內容"
        '
        'lblAtt7SourcePath1
        '
        Me.lblAtt7SourcePath1.AutoSize = True
        Me.lblAtt7SourcePath1.ForeColor = System.Drawing.Color.Red
        Me.lblAtt7SourcePath1.Location = New System.Drawing.Point(21, 32)
        Me.lblAtt7SourcePath1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAtt7SourcePath1.Name = "lblAtt7SourcePath1"
        Me.lblAtt7SourcePath1.Size = New System.Drawing.Size(224, 18)
        Me.lblAtt7SourcePath1.TabIndex = 44
        Me.lblAtt7SourcePath1.Text = "步驟一：選擇來源檔案目錄"
        '
        'txtAtt7SavePath
        '
        Me.txtAtt7SavePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAtt7SavePath.Location = New System.Drawing.Point(178, 462)
        Me.txtAtt7SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtAtt7SavePath.Name = "txtAtt7SavePath"
        Me.txtAtt7SavePath.Size = New System.Drawing.Size(602, 29)
        Me.txtAtt7SavePath.TabIndex = 42
        '
        'lblAtt7SavePath2
        '
        Me.lblAtt7SavePath2.AutoSize = True
        Me.lblAtt7SavePath2.Location = New System.Drawing.Point(15, 472)
        Me.lblAtt7SavePath2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAtt7SavePath2.Name = "lblAtt7SavePath2"
        Me.lblAtt7SavePath2.Size = New System.Drawing.Size(116, 18)
        Me.lblAtt7SavePath2.TabIndex = 40
        Me.lblAtt7SavePath2.Text = "另存檔案目錄"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox4.Location = New System.Drawing.Point(129, 462)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox4.TabIndex = 41
        Me.PictureBox4.TabStop = False
        '
        'BtnAtt7SavePath
        '
        Me.BtnAtt7SavePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAtt7SavePath.Location = New System.Drawing.Point(801, 462)
        Me.BtnAtt7SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnAtt7SavePath.Name = "BtnAtt7SavePath"
        Me.BtnAtt7SavePath.Size = New System.Drawing.Size(84, 34)
        Me.BtnAtt7SavePath.TabIndex = 43
        Me.BtnAtt7SavePath.Text = "瀏 覽"
        Me.BtnAtt7SavePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnAtt7SavePath.UseVisualStyleBackColor = True
        '
        'txtAtt7SourcePath
        '
        Me.txtAtt7SourcePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAtt7SourcePath.Location = New System.Drawing.Point(182, 63)
        Me.txtAtt7SourcePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtAtt7SourcePath.Name = "txtAtt7SourcePath"
        Me.txtAtt7SourcePath.Size = New System.Drawing.Size(602, 29)
        Me.txtAtt7SourcePath.TabIndex = 37
        '
        'lblAtt7SourcePath2
        '
        Me.lblAtt7SourcePath2.AutoSize = True
        Me.lblAtt7SourcePath2.Location = New System.Drawing.Point(18, 74)
        Me.lblAtt7SourcePath2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAtt7SourcePath2.Name = "lblAtt7SourcePath2"
        Me.lblAtt7SourcePath2.Size = New System.Drawing.Size(116, 18)
        Me.lblAtt7SourcePath2.TabIndex = 35
        Me.lblAtt7SourcePath2.Text = "來源檔案目錄"
        '
        'txtNoteContent
        '
        Me.txtNoteContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNoteContent.Location = New System.Drawing.Point(124, 188)
        Me.txtNoteContent.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNoteContent.Name = "txtNoteContent"
        Me.txtNoteContent.Size = New System.Drawing.Size(590, 29)
        Me.txtNoteContent.TabIndex = 34
        '
        'BtnStartAddNote
        '
        Me.BtnStartAddNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStartAddNote.Location = New System.Drawing.Point(747, 513)
        Me.BtnStartAddNote.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnStartAddNote.Name = "BtnStartAddNote"
        Me.BtnStartAddNote.Size = New System.Drawing.Size(138, 34)
        Me.BtnStartAddNote.TabIndex = 39
        Me.BtnStartAddNote.Text = "加入附註項"
        Me.BtnStartAddNote.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnStartAddNote.UseVisualStyleBackColor = True
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(18, 192)
        Me.Label87.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(116, 18)
        Me.Label87.TabIndex = 33
        Me.Label87.Text = "附註項內容："
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox5.Location = New System.Drawing.Point(132, 63)
        Me.PictureBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox5.TabIndex = 36
        Me.PictureBox5.TabStop = False
        '
        'btnNoteMetaDataCasePath
        '
        Me.btnNoteMetaDataCasePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoteMetaDataCasePath.Location = New System.Drawing.Point(804, 63)
        Me.btnNoteMetaDataCasePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNoteMetaDataCasePath.Name = "btnNoteMetaDataCasePath"
        Me.btnNoteMetaDataCasePath.Size = New System.Drawing.Size(84, 34)
        Me.btnNoteMetaDataCasePath.TabIndex = 38
        Me.btnNoteMetaDataCasePath.Text = "瀏 覽"
        Me.btnNoteMetaDataCasePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnNoteMetaDataCasePath.UseVisualStyleBackColor = True
        '
        'pnlSubMenu3_3Content
        '
        Me.pnlSubMenu3_3Content.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu3_3Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pnlSubMenu3_3Content.Controls.Add(Me.GroupBox3_3)
        Me.pnlSubMenu3_3Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu3_3Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu3_3Content.Name = "pnlSubMenu3_3Content"
        Me.pnlSubMenu3_3Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu3_3Content.TabIndex = 20
        '
        'GroupBox3_3
        '
        Me.GroupBox3_3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3_3.Controls.Add(Me.LblExample)
        Me.GroupBox3_3.Controls.Add(Me.txtCatAtt8SavePath)
        Me.GroupBox3_3.Controls.Add(Me.lblCat10)
        Me.GroupBox3_3.Controls.Add(Me.PictureBox6)
        Me.GroupBox3_3.Controls.Add(Me.btnCatAtt8SavePath)
        Me.GroupBox3_3.Controls.Add(Me.txtCatAtt8SourcePath)
        Me.GroupBox3_3.Controls.Add(Me.lblCat3)
        Me.GroupBox3_3.Controls.Add(Me.PictureBox7)
        Me.GroupBox3_3.Controls.Add(Me.btnCatAtt8SourcePath)
        Me.GroupBox3_3.Controls.Add(Me.lblCat7)
        Me.GroupBox3_3.Controls.Add(Me.lblCat6)
        Me.GroupBox3_3.Controls.Add(Me.TxtCatNoToAdd)
        Me.GroupBox3_3.Controls.Add(Me.lblCat5)
        Me.GroupBox3_3.Controls.Add(Me.CboCatFix)
        Me.GroupBox3_3.Controls.Add(Me.lblCat4)
        Me.GroupBox3_3.Controls.Add(Me.lblCat8)
        Me.GroupBox3_3.Controls.Add(Me.lblCat1)
        Me.GroupBox3_3.Controls.Add(Me.txtCatAtt7SavePath)
        Me.GroupBox3_3.Controls.Add(Me.lblCat9)
        Me.GroupBox3_3.Controls.Add(Me.PictureBox8)
        Me.GroupBox3_3.Controls.Add(Me.btnCatAtt7SavePath)
        Me.GroupBox3_3.Controls.Add(Me.txtCatAtt7SourcePath)
        Me.GroupBox3_3.Controls.Add(Me.lblCat2)
        Me.GroupBox3_3.Controls.Add(Me.btnCatChangeCatNo)
        Me.GroupBox3_3.Controls.Add(Me.PictureBox9)
        Me.GroupBox3_3.Controls.Add(Me.btnCatMetaDataCasePath)
        Me.GroupBox3_3.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox3_3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_3.Name = "GroupBox3_3"
        Me.GroupBox3_3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3_3.Size = New System.Drawing.Size(1300, 855)
        Me.GroupBox3_3.TabIndex = 3
        Me.GroupBox3_3.TabStop = False
        '
        'LblExample
        '
        Me.LblExample.AutoSize = True
        Me.LblExample.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblExample.Location = New System.Drawing.Point(516, 218)
        Me.LblExample.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblExample.Name = "LblExample"
        Me.LblExample.Size = New System.Drawing.Size(0, 18)
        Me.LblExample.TabIndex = 66
        '
        'txtCatAtt8SavePath
        '
        Me.txtCatAtt8SavePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatAtt8SavePath.Location = New System.Drawing.Point(182, 346)
        Me.txtCatAtt8SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCatAtt8SavePath.Name = "txtCatAtt8SavePath"
        Me.txtCatAtt8SavePath.Size = New System.Drawing.Size(602, 29)
        Me.txtCatAtt8SavePath.TabIndex = 64
        '
        'lblCat10
        '
        Me.lblCat10.AutoSize = True
        Me.lblCat10.Location = New System.Drawing.Point(15, 354)
        Me.lblCat10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat10.Name = "lblCat10"
        Me.lblCat10.Size = New System.Drawing.Size(98, 18)
        Me.lblCat10.TabIndex = 62
        Me.lblCat10.Text = "另存分類表"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImage = CType(resources.GetObject("PictureBox6.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox6.Location = New System.Drawing.Point(136, 346)
        Me.PictureBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox6.TabIndex = 63
        Me.PictureBox6.TabStop = False
        '
        'btnCatAtt8SavePath
        '
        Me.btnCatAtt8SavePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatAtt8SavePath.Location = New System.Drawing.Point(804, 346)
        Me.btnCatAtt8SavePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCatAtt8SavePath.Name = "btnCatAtt8SavePath"
        Me.btnCatAtt8SavePath.Size = New System.Drawing.Size(84, 34)
        Me.btnCatAtt8SavePath.TabIndex = 65
        Me.btnCatAtt8SavePath.Text = "瀏 覽"
        Me.btnCatAtt8SavePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatAtt8SavePath.UseVisualStyleBackColor = True
        '
        'txtCatAtt8SourcePath
        '
        Me.txtCatAtt8SourcePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCatAtt8SourcePath.Location = New System.Drawing.Point(184, 114)
        Me.txtCatAtt8SourcePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCatAtt8SourcePath.Name = "txtCatAtt8SourcePath"
        Me.txtCatAtt8SourcePath.Size = New System.Drawing.Size(602, 29)
        Me.txtCatAtt8SourcePath.TabIndex = 60
        '
        'lblCat3
        '
        Me.lblCat3.AutoSize = True
        Me.lblCat3.Location = New System.Drawing.Point(15, 123)
        Me.lblCat3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat3.Name = "lblCat3"
        Me.lblCat3.Size = New System.Drawing.Size(98, 18)
        Me.lblCat3.TabIndex = 58
        Me.lblCat3.Text = "來源分類表"
        '
        'PictureBox7
        '
        Me.PictureBox7.BackgroundImage = CType(resources.GetObject("PictureBox7.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox7.Location = New System.Drawing.Point(140, 114)
        Me.PictureBox7.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox7.TabIndex = 59
        Me.PictureBox7.TabStop = False
        '
        'btnCatAtt8SourcePath
        '
        Me.btnCatAtt8SourcePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCatAtt8SourcePath.Location = New System.Drawing.Point(807, 114)
        Me.btnCatAtt8SourcePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCatAtt8SourcePath.Name = "btnCatAtt8SourcePath"
        Me.btnCatAtt8SourcePath.Size = New System.Drawing.Size(84, 34)
        Me.btnCatAtt8SourcePath.TabIndex = 61
        Me.btnCatAtt8SourcePath.Text = "瀏 覽"
        Me.btnCatAtt8SourcePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatAtt8SourcePath.UseVisualStyleBackColor = True
        '
        'lblCat7
        '
        Me.lblCat7.AutoSize = True
        Me.lblCat7.Location = New System.Drawing.Point(406, 218)
        Me.lblCat7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat7.Name = "lblCat7"
        Me.lblCat7.Size = New System.Drawing.Size(98, 18)
        Me.lblCat7.TabIndex = 57
        Me.lblCat7.Text = "合併範例："
        '
        'lblCat6
        '
        Me.lblCat6.AutoSize = True
        Me.lblCat6.Location = New System.Drawing.Point(15, 240)
        Me.lblCat6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat6.Name = "lblCat6"
        Me.lblCat6.Size = New System.Drawing.Size(134, 18)
        Me.lblCat6.TabIndex = 56
        Me.lblCat6.Text = "附加分類號內容"
        '
        'TxtCatNoToAdd
        '
        Me.TxtCatNoToAdd.Location = New System.Drawing.Point(184, 231)
        Me.TxtCatNoToAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtCatNoToAdd.Name = "TxtCatNoToAdd"
        Me.TxtCatNoToAdd.Size = New System.Drawing.Size(180, 29)
        Me.TxtCatNoToAdd.TabIndex = 55
        '
        'lblCat5
        '
        Me.lblCat5.AutoSize = True
        Me.lblCat5.Location = New System.Drawing.Point(15, 201)
        Me.lblCat5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat5.Name = "lblCat5"
        Me.lblCat5.Size = New System.Drawing.Size(134, 18)
        Me.lblCat5.TabIndex = 54
        Me.lblCat5.Text = "附加分類號位於"
        '
        'CboCatFix
        '
        Me.CboCatFix.AutoCompleteCustomSource.AddRange(New String() {"原分類號前", "原分類號後"})
        Me.CboCatFix.FormattingEnabled = True
        Me.CboCatFix.Items.AddRange(New Object() {"原分類號前", "原分類號後"})
        Me.CboCatFix.Location = New System.Drawing.Point(184, 190)
        Me.CboCatFix.Margin = New System.Windows.Forms.Padding(4)
        Me.CboCatFix.Name = "CboCatFix"
        Me.CboCatFix.Size = New System.Drawing.Size(180, 26)
        Me.CboCatFix.TabIndex = 53
        '
        'lblCat4
        '
        Me.lblCat4.AutoSize = True
        Me.lblCat4.ForeColor = System.Drawing.Color.Red
        Me.lblCat4.Location = New System.Drawing.Point(15, 168)
        Me.lblCat4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCat4.Name = "lblCat4"
        Me.lblCat4.Size = New System.Drawing.Size(170, 18)
        Me.lblCat4.TabIndex = 52
        Me.lblCat4.Text = "步驟二：修改分類號"
        '
        'lblCat8
        '
        Me.lblCat8.AutoSize = True
        Me.lblCat8.ForeColor = System.Drawing.Color.Red
    End Sub

End Class
