''' <summary>
''' PIN entry form: PinCode returns the trimmed text, and the form closes on OK or Enter. While it
''' is open, a 500 ms timer puts focus back in the PIN box on every tick.
''' </summary>
Public Class frmPinCode
    Public ReadOnly Property PinCode() As String
        Get
            Return Me.txtPinCode.Text.Trim
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub frmPinCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Timer1.Interval = 500
        Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.txtPinCode.Focus()
    End Sub

    Private Sub txtPinCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPinCode.KeyPress
        If e.KeyChar = vbCr Then
            Me.Close()
        End If
    End Sub

End Class
