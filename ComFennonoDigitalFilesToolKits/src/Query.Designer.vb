<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Query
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
        Me.components = New System.ComponentModel.Container()
        Dim ReportDataSource2 As Microsoft.Reporting.WinForms.ReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource()
        Me.reportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.buttonQuery = New System.Windows.Forms.Button()
        Me.comboBoxErrCategory = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.dateTimePickerEnd = New System.Windows.Forms.DateTimePicker()
        Me.dateTimePickerStart = New System.Windows.Forms.DateTimePicker()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBoxOrgan = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.DataSet1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataTable1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.groupBox1.SuspendLayout()
        CType(Me.DataSet1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'reportViewer1
        '
        Me.reportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ReportDataSource2.Name = "DataSet1_DataTable1"
        ReportDataSource2.Value = Me.DataTable1BindingSource
        Me.reportViewer1.LocalReport.DataSources.Add(ReportDataSource2)
        Me.reportViewer1.LocalReport.ReportEmbeddedResource = "Com.Fennono.DigitalFilesToolKits.ReportQuery.rdlc"
        Me.reportViewer1.Location = New System.Drawing.Point(12, 120)
        Me.reportViewer1.Name = "reportViewer1"
        Me.reportViewer1.Size = New System.Drawing.Size(661, 233)
        Me.reportViewer1.TabIndex = 2
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox1.Controls.Add(Me.buttonQuery)
        Me.groupBox1.Controls.Add(Me.comboBoxErrCategory)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.dateTimePickerEnd)
        Me.groupBox1.Controls.Add(Me.dateTimePickerStart)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.textBoxOrgan)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(661, 102)
        Me.groupBox1.TabIndex = 3
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "查詢條件"
        '
        'buttonQuery
        '
        Me.buttonQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonQuery.Location = New System.Drawing.Point(534, 64)
        Me.buttonQuery.Name = "buttonQuery"
        Me.buttonQuery.Size = New System.Drawing.Size(98, 22)
        Me.buttonQuery.TabIndex = 8
        Me.buttonQuery.Text = "查詢"
        Me.buttonQuery.UseVisualStyleBackColor = True
        '
        'comboBoxErrCategory
        '
        Me.comboBoxErrCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboBoxErrCategory.FormattingEnabled = True
        Me.comboBoxErrCategory.Items.AddRange(New Object() {"全部", "失敗", "成功"})
        Me.comboBoxErrCategory.Location = New System.Drawing.Point(454, 21)
        Me.comboBoxErrCategory.Name = "comboBoxErrCategory"
        Me.comboBoxErrCategory.Size = New System.Drawing.Size(178, 20)
        Me.comboBoxErrCategory.TabIndex = 7
        '
        'label4
        '
        Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(395, 24)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(53, 12)
        Me.label4.TabIndex = 6
        Me.label4.Text = "檢測結果"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(209, 64)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(17, 12)
        Me.label3.TabIndex = 5
        Me.label3.Text = "至"
        '
        'dateTimePickerEnd
        '
        Me.dateTimePickerEnd.Location = New System.Drawing.Point(241, 59)
        Me.dateTimePickerEnd.Name = "dateTimePickerEnd"
        Me.dateTimePickerEnd.Size = New System.Drawing.Size(111, 22)
        Me.dateTimePickerEnd.TabIndex = 4
        '
        'dateTimePickerStart
        '
        Me.dateTimePickerStart.Location = New System.Drawing.Point(79, 59)
        Me.dateTimePickerStart.Name = "dateTimePickerStart"
        Me.dateTimePickerStart.Size = New System.Drawing.Size(114, 22)
        Me.dateTimePickerStart.TabIndex = 3
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(20, 64)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(53, 12)
        Me.label2.TabIndex = 2
        Me.label2.Text = "時間起迄"
        '
        'textBoxOrgan
        '
        Me.textBoxOrgan.Location = New System.Drawing.Point(79, 21)
        Me.textBoxOrgan.Name = "textBoxOrgan"
        Me.textBoxOrgan.Size = New System.Drawing.Size(273, 22)
        Me.textBoxOrgan.TabIndex = 1
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 26)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(53, 12)
        Me.label1.TabIndex = 0
        Me.label1.Text = "來源機關"
        '
        'DataSet1BindingSource
        '
        Me.DataSet1BindingSource.DataSource = GetType(Com.Fennono.DigitalFilesToolKits.DataSet1)
        Me.DataSet1BindingSource.Position = 0
        '
        'DataTable1BindingSource
        '
        Me.DataTable1BindingSource.DataMember = "DataTable1"
        Me.DataTable1BindingSource.DataSource = GetType(Com.Fennono.DigitalFilesToolKits.DataSet1)
        '
        'Query
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 357)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.reportViewer1)
        Me.Name = "Query"
        Me.Text = "Query"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        CType(Me.DataSet1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents reportViewer1 As Microsoft.Reporting.WinForms.ReportViewer
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents buttonQuery As System.Windows.Forms.Button
    Private WithEvents comboBoxErrCategory As System.Windows.Forms.ComboBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents dateTimePickerEnd As System.Windows.Forms.DateTimePicker
    Private WithEvents dateTimePickerStart As System.Windows.Forms.DateTimePicker
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents textBoxOrgan As System.Windows.Forms.TextBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents DataSet1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataTable1BindingSource As BindingSource
End Class
