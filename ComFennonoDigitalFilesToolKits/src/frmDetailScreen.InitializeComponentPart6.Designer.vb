Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Class frmDetailScreen
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為 Windows Form 設計工具所需的程序
    '可以利用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailScreen))
        '
        'PictureBox12
        '
        Me.PictureBox12.Location = New System.Drawing.Point(150, 27)
        Me.PictureBox12.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox12.TabIndex = 7
        Me.PictureBox12.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(22, 34)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 18)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "詮釋資料格式"
        '
        'pnlMultiCSV
        '
        Me.pnlMultiCSV.Controls.Add(Me.PictureBox19)
        Me.pnlMultiCSV.Controls.Add(Me.txtMetaDataDocPath)
        Me.pnlMultiCSV.Controls.Add(Me.btnMetaDataDocPath)
        Me.pnlMultiCSV.Controls.Add(Me.PictureBox16)
        Me.pnlMultiCSV.Controls.Add(Me.txtMetaDataCasePath)
        Me.pnlMultiCSV.Controls.Add(Me.btnMetaDataCasePath)
        Me.pnlMultiCSV.Controls.Add(Me.Label10)
        Me.pnlMultiCSV.Controls.Add(Me.Label13)
        Me.pnlMultiCSV.Location = New System.Drawing.Point(8, 93)
        Me.pnlMultiCSV.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlMultiCSV.Name = "pnlMultiCSV"
        Me.pnlMultiCSV.Size = New System.Drawing.Size(1138, 105)
        Me.pnlMultiCSV.TabIndex = 28
        '
        'PictureBox19
        '
        Me.PictureBox19.BackgroundImage = CType(resources.GetObject("PictureBox19.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox19.Location = New System.Drawing.Point(189, 58)
        Me.PictureBox19.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox19.TabIndex = 28
        Me.PictureBox19.TabStop = False
        '
        'txtMetaDataDocPath
        '
        Me.txtMetaDataDocPath.Location = New System.Drawing.Point(254, 58)
        Me.txtMetaDataDocPath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMetaDataDocPath.Name = "txtMetaDataDocPath"
        Me.txtMetaDataDocPath.Size = New System.Drawing.Size(576, 29)
        Me.txtMetaDataDocPath.TabIndex = 29
        '
        'btnMetaDataDocPath
        '
        Me.btnMetaDataDocPath.Location = New System.Drawing.Point(840, 58)
        Me.btnMetaDataDocPath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMetaDataDocPath.Name = "btnMetaDataDocPath"
        Me.btnMetaDataDocPath.Size = New System.Drawing.Size(112, 34)
        Me.btnMetaDataDocPath.TabIndex = 30
        Me.btnMetaDataDocPath.Text = "瀏 覽"
        Me.btnMetaDataDocPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnMetaDataDocPath.UseVisualStyleBackColor = True
        '
        'PictureBox16
        '
        Me.PictureBox16.BackgroundImage = CType(resources.GetObject("PictureBox16.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox16.Location = New System.Drawing.Point(189, 16)
        Me.PictureBox16.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox16.TabIndex = 13
        Me.PictureBox16.TabStop = False
        '
        'txtMetaDataCasePath
        '
        Me.txtMetaDataCasePath.Location = New System.Drawing.Point(254, 16)
        Me.txtMetaDataCasePath.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMetaDataCasePath.Name = "txtMetaDataCasePath"
        Me.txtMetaDataCasePath.Size = New System.Drawing.Size(576, 29)
        Me.txtMetaDataCasePath.TabIndex = 14
        '
        'btnMetaDataCasePath
        '
        Me.btnMetaDataCasePath.Location = New System.Drawing.Point(840, 16)
        Me.btnMetaDataCasePath.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMetaDataCasePath.Name = "btnMetaDataCasePath"
        Me.btnMetaDataCasePath.Size = New System.Drawing.Size(112, 34)
        Me.btnMetaDataCasePath.TabIndex = 15
        Me.btnMetaDataCasePath.Text = "瀏 覽"
        Me.btnMetaDataCasePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnMetaDataCasePath.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(9, 24)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(164, 18)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "詮釋資料路徑(案卷)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(9, 66)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(164, 18)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "詮釋資料路徑(案件)"
        '
        'pnlOneCSV
        '
        Me.pnlOneCSV.Controls.Add(Me.Label7)
        Me.pnlOneCSV.Controls.Add(Me.PictureBox13)
        Me.pnlOneCSV.Controls.Add(Me.txtMetaDataAllinOnePath)
        Me.pnlOneCSV.Controls.Add(Me.BtnMetaDataAllinOnePath)
        Me.pnlOneCSV.Location = New System.Drawing.Point(8, 102)
        Me.pnlOneCSV.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlOneCSV.Name = "pnlOneCSV"
        Me.pnlOneCSV.Size = New System.Drawing.Size(1138, 60)
        Me.pnlOneCSV.TabIndex = 27
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(14, 20)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 18)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "詮釋資料路徑"
        '
        'PictureBox13
        '
        Me.PictureBox13.BackgroundImage = CType(resources.GetObject("PictureBox13.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox13.Location = New System.Drawing.Point(138, 15)
        Me.PictureBox13.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox13.TabIndex = 13
        Me.PictureBox13.TabStop = False
        '
        'txtMetaDataAllinOnePath
        '
        Me.txtMetaDataAllinOnePath.Location = New System.Drawing.Point(204, 15)
        Me.txtMetaDataAllinOnePath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMetaDataAllinOnePath.Name = "txtMetaDataAllinOnePath"
        Me.txtMetaDataAllinOnePath.Size = New System.Drawing.Size(625, 29)
        Me.txtMetaDataAllinOnePath.TabIndex = 14
        '
        'BtnMetaDataAllinOnePath
        '
        Me.BtnMetaDataAllinOnePath.Location = New System.Drawing.Point(840, 15)
        Me.BtnMetaDataAllinOnePath.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnMetaDataAllinOnePath.Name = "BtnMetaDataAllinOnePath"
        Me.BtnMetaDataAllinOnePath.Size = New System.Drawing.Size(112, 34)
        Me.BtnMetaDataAllinOnePath.TabIndex = 15
        Me.BtnMetaDataAllinOnePath.Text = "瀏 覽"
        Me.BtnMetaDataAllinOnePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnMetaDataAllinOnePath.UseVisualStyleBackColor = True
        '
        'pnlOutputPath
        '
        Me.pnlOutputPath.Controls.Add(Me.PictureBox17)
        Me.pnlOutputPath.Controls.Add(Me.txtDigitFilePath)
        Me.pnlOutputPath.Controls.Add(Me.btnStartEnvelop)
        Me.pnlOutputPath.Controls.Add(Me.PictureBox15)
        Me.pnlOutputPath.Controls.Add(Me.txtEnvelopOutputPath)
        Me.pnlOutputPath.Controls.Add(Me.btnDigitFilePath)
        Me.pnlOutputPath.Controls.Add(Me.btnEnvelopOutputPath)
        Me.pnlOutputPath.Controls.Add(Me.PictureBox14)
        Me.pnlOutputPath.Controls.Add(Me.Label8)
        Me.pnlOutputPath.Controls.Add(Me.Label9)
        Me.pnlOutputPath.Controls.Add(Me.txtLogPath)
        Me.pnlOutputPath.Controls.Add(Me.btnLogPath)
        Me.pnlOutputPath.Controls.Add(Me.Label3)
        Me.pnlOutputPath.Location = New System.Drawing.Point(6, 207)
        Me.pnlOutputPath.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlOutputPath.Name = "pnlOutputPath"
        Me.pnlOutputPath.Size = New System.Drawing.Size(1138, 136)
        Me.pnlOutputPath.TabIndex = 29
        '
        'PictureBox17
        '
        Me.PictureBox17.BackgroundImage = CType(resources.GetObject("PictureBox17.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox17.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox17.Location = New System.Drawing.Point(254, 90)
        Me.PictureBox17.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox17.TabIndex = 26
        Me.PictureBox17.TabStop = False
        '
        'txtDigitFilePath
        '
        Me.txtDigitFilePath.Location = New System.Drawing.Point(298, 8)
        Me.txtDigitFilePath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDigitFilePath.Name = "txtDigitFilePath"
        Me.txtDigitFilePath.Size = New System.Drawing.Size(530, 29)
        Me.txtDigitFilePath.TabIndex = 18
        '
        'btnStartEnvelop
        '
        Me.btnStartEnvelop.Location = New System.Drawing.Point(982, 92)
        Me.btnStartEnvelop.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStartEnvelop.Name = "btnStartEnvelop"
        Me.btnStartEnvelop.Size = New System.Drawing.Size(136, 34)
        Me.btnStartEnvelop.TabIndex = 25
        Me.btnStartEnvelop.Text = "執行封裝"
        Me.btnStartEnvelop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnStartEnvelop.UseVisualStyleBackColor = True
        '
        'PictureBox15
        '
        Me.PictureBox15.BackgroundImage = CType(resources.GetObject("PictureBox15.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox15.Location = New System.Drawing.Point(254, 51)
        Me.PictureBox15.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox15.TabIndex = 21
        Me.PictureBox15.TabStop = False
        '
        'txtEnvelopOutputPath
        '
        Me.txtEnvelopOutputPath.Location = New System.Drawing.Point(297, 51)
        Me.txtEnvelopOutputPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEnvelopOutputPath.Name = "txtEnvelopOutputPath"
        Me.txtEnvelopOutputPath.Size = New System.Drawing.Size(532, 29)
        Me.txtEnvelopOutputPath.TabIndex = 22
        '
        'btnDigitFilePath
        '
        Me.btnDigitFilePath.Location = New System.Drawing.Point(840, 8)
        Me.btnDigitFilePath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDigitFilePath.Name = "btnDigitFilePath"
        Me.btnDigitFilePath.Size = New System.Drawing.Size(112, 34)
        Me.btnDigitFilePath.TabIndex = 19
        Me.btnDigitFilePath.Text = "瀏 覽"
        Me.btnDigitFilePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDigitFilePath.UseVisualStyleBackColor = True
        '
        'btnEnvelopOutputPath
        '
        Me.btnEnvelopOutputPath.Location = New System.Drawing.Point(840, 51)
        Me.btnEnvelopOutputPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEnvelopOutputPath.Name = "btnEnvelopOutputPath"
        Me.btnEnvelopOutputPath.Size = New System.Drawing.Size(112, 34)
        Me.btnEnvelopOutputPath.TabIndex = 23
        Me.btnEnvelopOutputPath.Text = "瀏 覽"
        Me.btnEnvelopOutputPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnEnvelopOutputPath.UseVisualStyleBackColor = True
        '
        'PictureBox14
        '
        Me.PictureBox14.BackgroundImage = CType(resources.GetObject("PictureBox14.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox14.Location = New System.Drawing.Point(254, 8)
        Me.PictureBox14.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox14.TabIndex = 17
        Me.PictureBox14.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(9, 15)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(170, 18)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "待封裝電子檔案路徑"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(9, 58)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(206, 18)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "電子檔案封裝檔產出路徑"
        '
        'txtLogPath
        '
        Me.txtLogPath.Location = New System.Drawing.Point(297, 92)
        Me.txtLogPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLogPath.Name = "txtLogPath"
        Me.txtLogPath.ReadOnly = True
        Me.txtLogPath.Size = New System.Drawing.Size(532, 29)
        Me.txtLogPath.TabIndex = 8
        '
        'btnLogPath
        '
        Me.btnLogPath.Location = New System.Drawing.Point(840, 92)
        Me.btnLogPath.Margin = New System.Windows.Forms.Padding(4)
        Me.btnLogPath.Name = "btnLogPath"
        Me.btnLogPath.Size = New System.Drawing.Size(112, 34)
        Me.btnLogPath.TabIndex = 12
        Me.btnLogPath.Text = "瀏 覽"
        Me.btnLogPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnLogPath.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 100)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 18)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "紀錄檔路徑"
        '
        'pnlSubMenu3_1Content
        '
        Me.pnlSubMenu3_1Content.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlSubMenu3_1Content.BackColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pnlSubMenu3_1Content.Controls.Add(Me.GrpBox執行封裝)
        Me.pnlSubMenu3_1Content.Controls.Add(Me.GrpBox系統參數)
        Me.pnlSubMenu3_1Content.Location = New System.Drawing.Point(0, 183)
        Me.pnlSubMenu3_1Content.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSubMenu3_1Content.Name = "pnlSubMenu3_1Content"
        Me.pnlSubMenu3_1Content.Size = New System.Drawing.Size(1334, 884)
        Me.pnlSubMenu3_1Content.TabIndex = 4
        '
        'frmDetailScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1334, 1050)
        Me.Controls.Add(Me.lblManual)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.pnlTopBanner)
        Me.Controls.Add(Me.pnlSubMenu1)
        Me.Controls.Add(Me.pnlSubMenu2)
        Me.Controls.Add(Me.pnlSubMenu3)
        Me.Controls.Add(Me.pnlSubMenu4)
        Me.Controls.Add(Me.pnlSubMenu1_3Content)
        Me.Controls.Add(Me.pnlSubMenu3_2Content)
        Me.Controls.Add(Me.pnlSubMenu1_2Content)
        Me.Controls.Add(Me.pnlSubMenu2_1Content)
        Me.Controls.Add(Me.pnlSubMenu2_0Content)
        Me.Controls.Add(Me.pnlSubMenu1_1Content)
        Me.Controls.Add(Me.pnlSubMenu3_1Content)
        Me.Controls.Add(Me.pnlSubMenu2_6Content)
        Me.Controls.Add(Me.pnlSubMenu3_4Content)
        Me.Controls.Add(Me.pnlSubMenu3_3Content)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmDetailScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "電子封裝檔工具箱"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlTopBanner.ResumeLayout(False)
        Me.pnlTopBanner.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu3.ResumeLayout(False)
        Me.pnlSubMenu3.PerformLayout()
        Me.pnlSubMenu1.ResumeLayout(False)
        Me.pnlSubMenu1.PerformLayout()
        Me.pnlSubMenu2.ResumeLayout(False)
        Me.pnlSubMenu2.PerformLayout()
        Me.pnlSubMenu1_1Content.ResumeLayout(False)
        Me.pnlSubMenu1_1Content.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.panelMessage.ResumeLayout(False)
        Me.panelMessage.PerformLayout()
        Me.panelMessage1.ResumeLayout(False)
        Me.panelMessage1.PerformLayout()
        CType(Me.pictureBoxLogo2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.treeSplitPanel.Panel1.ResumeLayout(False)
        Me.treeSplitPanel.Panel2.ResumeLayout(False)
        Me.treeSplitPanel.ResumeLayout(False)
        Me.panelValidateResult.ResumeLayout(False)
        Me.tabControlValidateResult.ResumeLayout(False)
        Me.tabPageDTD.ResumeLayout(False)
        Me.tabPageExtFile.ResumeLayout(False)
        Me.tabPageCert.ResumeLayout(False)
        Me.tabPageSignature.ResumeLayout(False)
        Me.tabPageFileName.ResumeLayout(False)
        Me.tabPageDI.ResumeLayout(False)
        Me.tabPageData.ResumeLayout(False)
        Me.panelErrDocument.ResumeLayout(False)
        Me.panelErrDocument.PerformLayout()
        Me.panelViewer.ResumeLayout(False)
        Me.panelRatio.ResumeLayout(False)
        Me.panelRatio.PerformLayout()
        Me.panelImageControl.ResumeLayout(False)
        Me.PanelComments.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPDFView.ResumeLayout(False)
        Me.pnlSubMenu1_3Content.ResumeLayout(False)
        Me.pnlSubMenu4.ResumeLayout(False)
        Me.gbSignMethod.ResumeLayout(False)
        Me.gbSignMethod.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox40, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu2_1Content.ResumeLayout(False)
        Me.pnlSubMenu2_1Content.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.tabControl1.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.tabPage2.ResumeLayout(False)
        Me.tabPage2.PerformLayout()
        CType(Me.dg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.pnlSubMenu2_3Content.ResumeLayout(False)
        CType(Me.dgSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu1_2Content.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu3_2Content.ResumeLayout(False)
        Me.GroupBox3_2.ResumeLayout(False)
        Me.GroupBox3_2.PerformLayout()
        CType(Me.dgvNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu3_3Content.ResumeLayout(False)
        Me.GroupBox3_3.ResumeLayout(False)
        Me.GroupBox3_3.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu3_4Content.ResumeLayout(False)
        Me.GroupBox3_4.ResumeLayout(False)
        Me.GroupBox3_4.PerformLayout()
        Me.GroupBoxEnve.ResumeLayout(False)
        Me.GroupBoxEnve.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlSubMenu2_6Content.ResumeLayout(False)
        Me.pnlSubMenu2_6Content.PerformLayout()
        CType(Me.dg2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.pnlSubMenu2_0Content.ResumeLayout(False)
        Me.pnlSubMenu2_0Content.PerformLayout()
        CType(Me.dgvXMLPathList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBox系統參數.ResumeLayout(False)
        Me.GrpBox系統參數.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.pnlMetaDataFileFormat.ResumeLayout(False)
        Me.pnlMetaDataFileFormat.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBox執行封裝.ResumeLayout(False)
        Me.GrpBox執行封裝.PerformLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMultiCSV.ResumeLayout(False)
        Me.pnlMultiCSV.PerformLayout()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOneCSV.ResumeLayout(False)
        Me.pnlOneCSV.PerformLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOutputPath.ResumeLayout(False)
        Me.pnlOutputPath.PerformLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubMenu3_1Content.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
