<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFixMustColValues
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnSaveCSV = New System.Windows.Forms.Button()
        Me.btnValidation = New System.Windows.Forms.Button()
        Me.DGCase = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGDoc = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SFileBrowser = New System.Windows.Forms.SaveFileDialog()
        Me.MyPrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.btnPrintPreview = New System.Windows.Forms.Button()
        CType(Me.DGCase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSaveCSV
        '
        Me.btnSaveCSV.Location = New System.Drawing.Point(21, 339)
        Me.btnSaveCSV.Name = "btnSaveCSV"
        Me.btnSaveCSV.Size = New System.Drawing.Size(98, 30)
        Me.btnSaveCSV.TabIndex = 0
        Me.btnSaveCSV.Text = "儲存成CSV檔案"
        Me.btnSaveCSV.UseVisualStyleBackColor = True
        '
        'btnValidation
        '
        Me.btnValidation.Location = New System.Drawing.Point(377, 339)
        Me.btnValidation.Name = "btnValidation"
        Me.btnValidation.Size = New System.Drawing.Size(124, 30)
        Me.btnValidation.TabIndex = 1
        Me.btnValidation.Text = "驗證資料並繼續封裝"
        Me.btnValidation.UseVisualStyleBackColor = True
        '
        'DGCase
        '
        Me.DGCase.AllowUserToAddRows = False
        Me.DGCase.AllowUserToDeleteRows = False
        Me.DGCase.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGCase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGCase.Location = New System.Drawing.Point(3, 3)
        Me.DGCase.Name = "DGCase"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGCase.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGCase.RowTemplate.Height = 24
        Me.DGCase.Size = New System.Drawing.Size(638, 298)
        Me.DGCase.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("新細明體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(3, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(652, 331)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGCase)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(644, 304)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "案卷資料"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGDoc)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(644, 304)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "案件資料"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGDoc
        '
        Me.DGDoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGDoc.Location = New System.Drawing.Point(3, 3)
        Me.DGDoc.Name = "DGDoc"
        Me.DGDoc.RowTemplate.Height = 24
        Me.DGDoc.Size = New System.Drawing.Size(638, 298)
        Me.DGDoc.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(507, 339)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(124, 30)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "捨棄資料並繼續封裝"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'SFileBrowser
        '
        Me.SFileBrowser.Filter = "csv files (*.csv)|*.csv"
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.Location = New System.Drawing.Point(125, 339)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(98, 30)
        Me.btnPrintPreview.TabIndex = 6
        Me.btnPrintPreview.Text = "預覽列印"
        Me.btnPrintPreview.UseVisualStyleBackColor = True
        '
        'frmFixMustColValues
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 376)
        Me.Controls.Add(Me.btnPrintPreview)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnValidation)
        Me.Controls.Add(Me.btnSaveCSV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFixMustColValues"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "檔案目錄必填欄位之修正"
        CType(Me.DGCase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSaveCSV As System.Windows.Forms.Button
    Friend WithEvents btnValidation As System.Windows.Forms.Button
    Friend WithEvents DGCase As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGDoc As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SFileBrowser As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MyPrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnPrintPreview As System.Windows.Forms.Button
End Class
