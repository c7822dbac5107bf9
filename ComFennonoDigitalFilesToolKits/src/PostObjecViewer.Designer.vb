<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PostObjecViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.viewer1 = New Viewer
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'viewer1
        '
        Me.viewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.viewer1.BackColor = System.Drawing.Color.LightGray
        Me.viewer1.Image = Nothing
        Me.viewer1.ImageSizeMode = Viewer.SizeMode.Fit
        Me.viewer1.Location = New System.Drawing.Point(9, 9)
        Me.viewer1.Margin = New System.Windows.Forms.Padding(0)
        Me.viewer1.Name = "viewer1"
        Me.viewer1.Size = New System.Drawing.Size(391, 292)
        Me.viewer1.TabIndex = 2
        Me.viewer1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(9, 11)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(391, 292)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Visible = False
        '
        'PostObjecViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 311)
        Me.Controls.Add(Me.viewer1)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PostObjecViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "檢視貼式物件"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents viewer1 As Viewer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
