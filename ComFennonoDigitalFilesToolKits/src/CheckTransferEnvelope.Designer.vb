<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckTransferEnvelope
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.BtnEnveStartCheck = New System.Windows.Forms.Button()
        Me.TxtEnvePath = New System.Windows.Forms.TextBox()
        Me.pBarEnve = New System.Windows.Forms.ProgressBar()
        Me.BtnEnveSelectFolder = New System.Windows.Forms.Button()
        Me.lblEnve5 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblEnve1 = New System.Windows.Forms.Label()
        Me.GroupBoxEnve = New System.Windows.Forms.GroupBox()
        Me.LblElectronicEnvelopeCount = New System.Windows.Forms.Label()
        Me.LblMediaEnvelopeCount = New System.Windows.Forms.Label()
        Me.LblTransferEnvelopeCount = New System.Windows.Forms.Label()
        Me.lblEnve4 = New System.Windows.Forms.Label()
        Me.lblEnve3 = New System.Windows.Forms.Label()
        Me.lblEnve2 = New System.Windows.Forms.Label()
        Me.BtnEnveStopCheck = New System.Windows.Forms.Button()
        Me.GroupBoxEnve.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnEnveStartCheck
        '
        Me.BtnEnveStartCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveStartCheck.Location = New System.Drawing.Point(541, 99)
        Me.BtnEnveStartCheck.Name = "BtnEnveStartCheck"
        Me.BtnEnveStartCheck.Size = New System.Drawing.Size(75, 23)
        Me.BtnEnveStartCheck.TabIndex = 0
        Me.BtnEnveStartCheck.Text = "開始檢測"
        Me.BtnEnveStartCheck.UseVisualStyleBackColor = True
        '
        'TxtEnvePath
        '
        Me.TxtEnvePath.Location = New System.Drawing.Point(12, 30)
        Me.TxtEnvePath.Name = "TxtEnvePath"
        Me.TxtEnvePath.Size = New System.Drawing.Size(504, 22)
        Me.TxtEnvePath.TabIndex = 1
        '
        'pBarEnve
        '
        Me.pBarEnve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBarEnve.Location = New System.Drawing.Point(12, 187)
        Me.pBarEnve.Name = "pBarEnve"
        Me.pBarEnve.Size = New System.Drawing.Size(604, 23)
        Me.pBarEnve.TabIndex = 2
        '
        'BtnEnveSelectFolder
        '
        Me.BtnEnveSelectFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveSelectFolder.Location = New System.Drawing.Point(541, 30)
        Me.BtnEnveSelectFolder.Name = "BtnEnveSelectFolder"
        Me.BtnEnveSelectFolder.Size = New System.Drawing.Size(75, 23)
        Me.BtnEnveSelectFolder.TabIndex = 3
        Me.BtnEnveSelectFolder.Text = "瀏　　覽"
        Me.BtnEnveSelectFolder.UseVisualStyleBackColor = True
        '
        'lblEnve5
        '
        Me.lblEnve5.AutoSize = True
        Me.lblEnve5.Location = New System.Drawing.Point(12, 162)
        Me.lblEnve5.Name = "lblEnve5"
        Me.lblEnve5.Size = New System.Drawing.Size(53, 12)
        Me.lblEnve5.TabIndex = 4
        Me.lblEnve5.Text = "檢測進度"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblEnve1
        '
        Me.lblEnve1.AutoSize = True
        Me.lblEnve1.Location = New System.Drawing.Point(12, 12)
        Me.lblEnve1.Name = "lblEnve1"
        Me.lblEnve1.Size = New System.Drawing.Size(205, 12)
        Me.lblEnve1.TabIndex = 5
        Me.lblEnve1.Text = "請選擇待檢測移轉(交)封裝檔所在路徑"
        '
        'GroupBoxEnve
        '
        Me.GroupBoxEnve.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxEnve.Controls.Add(Me.LblElectronicEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.LblMediaEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.LblTransferEnvelopeCount)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve4)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve3)
        Me.GroupBoxEnve.Controls.Add(Me.lblEnve2)
        Me.GroupBoxEnve.Location = New System.Drawing.Point(13, 67)
        Me.GroupBoxEnve.Name = "GroupBoxEnve"
        Me.GroupBoxEnve.Size = New System.Drawing.Size(503, 80)
        Me.GroupBoxEnve.TabIndex = 6
        Me.GroupBoxEnve.TabStop = False
        Me.GroupBoxEnve.Text = "待檢測封裝檔詳細資訊"
        '
        'LblElectronicEnvelopeCount
        '
        Me.LblElectronicEnvelopeCount.AutoSize = True
        Me.LblElectronicEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblElectronicEnvelopeCount.Location = New System.Drawing.Point(174, 63)
        Me.LblElectronicEnvelopeCount.Name = "LblElectronicEnvelopeCount"
        Me.LblElectronicEnvelopeCount.Size = New System.Drawing.Size(0, 12)
        Me.LblElectronicEnvelopeCount.TabIndex = 5
        '
        'LblMediaEnvelopeCount
        '
        Me.LblMediaEnvelopeCount.AutoSize = True
        Me.LblMediaEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblMediaEnvelopeCount.Location = New System.Drawing.Point(174, 43)
        Me.LblMediaEnvelopeCount.Name = "LblMediaEnvelopeCount"
        Me.LblMediaEnvelopeCount.Size = New System.Drawing.Size(0, 12)
        Me.LblMediaEnvelopeCount.TabIndex = 4
        '
        'LblTransferEnvelopeCount
        '
        Me.LblTransferEnvelopeCount.AutoSize = True
        Me.LblTransferEnvelopeCount.ForeColor = System.Drawing.Color.Blue
        Me.LblTransferEnvelopeCount.Location = New System.Drawing.Point(174, 21)
        Me.LblTransferEnvelopeCount.Name = "LblTransferEnvelopeCount"
        Me.LblTransferEnvelopeCount.Size = New System.Drawing.Size(0, 12)
        Me.LblTransferEnvelopeCount.TabIndex = 3
        '
        'lblEnve4
        '
        Me.lblEnve4.AutoSize = True
        Me.lblEnve4.Location = New System.Drawing.Point(7, 63)
        Me.lblEnve4.Name = "lblEnve4"
        Me.lblEnve4.Size = New System.Drawing.Size(161, 12)
        Me.lblEnve4.TabIndex = 2
        Me.lblEnve4.Text = "待檢測電子檔案封裝檔數量："
        '
        'lblEnve3
        '
        Me.lblEnve3.AutoSize = True
        Me.lblEnve3.Location = New System.Drawing.Point(7, 43)
        Me.lblEnve3.Name = "lblEnve3"
        Me.lblEnve3.Size = New System.Drawing.Size(161, 12)
        Me.lblEnve3.TabIndex = 1
        Me.lblEnve3.Text = "待檢測媒體封裝檔數量        ："
        '
        'lblEnve2
        '
        Me.lblEnve2.AutoSize = True
        Me.lblEnve2.Location = New System.Drawing.Point(7, 22)
        Me.lblEnve2.Name = "lblEnve2"
        Me.lblEnve2.Size = New System.Drawing.Size(160, 12)
        Me.lblEnve2.TabIndex = 0
        Me.lblEnve2.Text = "待檢測移轉(交)封裝檔數量 ："
        '
        'BtnEnveStopCheck
        '
        Me.BtnEnveStopCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnEnveStopCheck.Enabled = False
        Me.BtnEnveStopCheck.Location = New System.Drawing.Point(541, 124)
        Me.BtnEnveStopCheck.Name = "BtnEnveStopCheck"
        Me.BtnEnveStopCheck.Size = New System.Drawing.Size(75, 23)
        Me.BtnEnveStopCheck.TabIndex = 7
        Me.BtnEnveStopCheck.Text = "停止檢測"
        Me.BtnEnveStopCheck.UseVisualStyleBackColor = True
        '
        'CheckTransferEnvelope
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(628, 237)
        Me.Controls.Add(Me.BtnEnveStopCheck)
        Me.Controls.Add(Me.GroupBoxEnve)
        Me.Controls.Add(Me.lblEnve1)
        Me.Controls.Add(Me.lblEnve5)
        Me.Controls.Add(Me.BtnEnveSelectFolder)
        Me.Controls.Add(Me.pBarEnve)
        Me.Controls.Add(Me.TxtEnvePath)
        Me.Controls.Add(Me.BtnEnveStartCheck)
        Me.Name = "CheckTransferEnvelope"
        Me.Text = "移轉(交)封裝檔檢測"
        Me.GroupBoxEnve.ResumeLayout(False)
        Me.GroupBoxEnve.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents BtnEnveStartCheck As Button
    Friend WithEvents TxtEnvePath As TextBox
    Friend WithEvents pBarEnve As ProgressBar
    Friend WithEvents BtnEnveSelectFolder As Button
    Friend WithEvents lblEnve5 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents lblEnve1 As Label
    Friend WithEvents GroupBoxEnve As GroupBox
    Friend WithEvents lblEnve4 As Label
    Friend WithEvents lblEnve3 As Label
    Friend WithEvents lblEnve2 As Label
    Friend WithEvents LblElectronicEnvelopeCount As Label
    Friend WithEvents LblMediaEnvelopeCount As Label
    Friend WithEvents LblTransferEnvelopeCount As Label
    Friend WithEvents BtnEnveStopCheck As Button
End Class
