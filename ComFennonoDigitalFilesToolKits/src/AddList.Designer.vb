<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddList
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents txName As System.Windows.Forms.TextBox
    Friend WithEvents ddlSystemList As System.Windows.Forms.ComboBox
    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btSave = New System.Windows.Forms.Button()
        Me.txName = New System.Windows.Forms.TextBox()
        Me.ddlSystemList = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btSave
        '
        Me.btSave.BackColor = System.Drawing.SystemColors.Control
        Me.btSave.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.btSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btSave.Location = New System.Drawing.Point(128, 40)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(96, 26)
        Me.btSave.TabIndex = 12
        Me.btSave.Text = "新增"
        Me.btSave.UseVisualStyleBackColor = False
        '
        'txName
        '
        Me.txName.Location = New System.Drawing.Point(128, 8)
        Me.txName.MaxLength = 20
        Me.txName.Name = "txName"
        Me.txName.Size = New System.Drawing.Size(208, 22)
        Me.txName.TabIndex = 11
        '
        'ddlSystemList
        '
        Me.ddlSystemList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSystemList.Location = New System.Drawing.Point(8, 8)
        Me.ddlSystemList.Name = "ddlSystemList"
        Me.ddlSystemList.Size = New System.Drawing.Size(112, 20)
        Me.ddlSystemList.TabIndex = 10
        '
        'AddList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(344, 78)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.txName)
        Me.Controls.Add(Me.ddlSystemList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "AddList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "新增系統軟硬體環境項目"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
