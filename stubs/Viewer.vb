' Stand-in for the Viewer image viewer control (Viewer.dll): a picture inside a scrolling panel.
' Default shows the image at its actual size with scroll bars; Fit scales it to the control.
Namespace Com.Fennono.DigitalFilesToolKits

    Public Class Viewer
        Inherits UserControl

        Public Enum SizeMode
            [Default]
            Fit
        End Enum

        ''' <summary>Mouse click on the picture; e is in the picture's coordinates.</summary>
        Public Event PicMouseClicked(sender As Object, e As MouseEventArgs)
        ''' <summary>Mouse move on the picture; control is the picture control itself.</summary>
        Public Event PicMouseMove(sender As Object, e As MouseEventArgs, control As Control)

        Private WithEvents _pic As New PictureBox
        Private _mode As SizeMode = SizeMode.Default

        Public Sub New()
            Controls.Add(_pic)
            ApplyMode()
        End Sub

        Public Property Image As Image
            Get
                Return _pic.Image
            End Get
            Set(value As Image)
                _pic.Image = value
            End Set
        End Property

        Public Property ImageSizeMode As SizeMode
            Get
                Return _mode
            End Get
            Set(value As SizeMode)
                _mode = value
                ApplyMode()
            End Set
        End Property

        Private Sub ApplyMode()
            If _mode = SizeMode.Fit Then
                AutoScroll = False
                _pic.SizeMode = PictureBoxSizeMode.Zoom
                _pic.Dock = DockStyle.Fill
            Else
                _pic.Dock = DockStyle.None
                _pic.Location = Point.Empty
                _pic.SizeMode = PictureBoxSizeMode.AutoSize
                AutoScroll = True
            End If
        End Sub

        Private Sub _pic_MouseClick(sender As Object, e As MouseEventArgs) Handles _pic.MouseClick
            RaiseEvent PicMouseClicked(sender, e)
        End Sub

        Private Sub _pic_MouseMove(sender As Object, e As MouseEventArgs) Handles _pic.MouseMove
            RaiseEvent PicMouseMove(sender, e, _pic)
        End Sub
    End Class

End Namespace
