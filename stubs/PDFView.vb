' Stand-in for the PDFView library (PDFViewer control and ImageUtil).
' Pages are rendered with poppler-utils' pdftoppm (Debian package poppler-utils).
Namespace PDFView

    ''' <summary>Shows every page of a PDF, one picture under the other, in a scrolling control.</summary>
    Public Class PDFViewer
        Inherits UserControl

        Private _fileName As String

        ''' <summary>Kept only; pages are always rendered with pdftoppm.</summary>
        Public Property UseXPDF As Boolean
        ''' <summary>Kept only; no bookmark pane is shown.</summary>
        Public Property AllowBookmarks As Boolean

        Public Sub New()
            AutoScroll = True
            BackColor = Color.Gray
        End Sub

        ''' <summary>Setting it renders the file's pages (at 96 dpi); a file that can't be rendered shows nothing.</summary>
        Public Property FileName As String
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
                Do While Controls.Count > 0
                    Dim old As PictureBox = CType(Controls(0), PictureBox)
                    If old.Image IsNot Nothing Then old.Image.Dispose()
                    old.Dispose()
                Loop
                AutoScrollPosition = Point.Empty
                If String.IsNullOrEmpty(value) Then Return
                Dim y As Integer = 0
                Dim page As Integer = 1
                Do
                    Dim img As Image
                    Try
                        img = ImageUtil.GetImagePageFromFileForPrint(value, page, 96, "")
                    Catch ex As IO.IOException
                        Exit Do ' past the last page, or not a readable PDF
                    End Try
                    Dim pic As New PictureBox With {.Image = img, .SizeMode = PictureBoxSizeMode.AutoSize, .Location = New Point(0, y)}
                    Controls.Add(pic)
                    y += pic.Height + 8
                    page += 1
                Loop
            End Set
        End Property
    End Class

    Public Class ImageUtil
        ''' <summary>Renders one page (1-based) of a PDF at the given dpi.</summary>
        Public Shared Function GetImagePageFromFileForPrint(fileName As String, page As Integer, dpi As Integer, password As String) As Image
            If IO.Path.DirectorySeparatorChar <> "\"c Then fileName = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar) ' callers build paths with \
            Dim outBase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
            Dim args As String = String.Format("-png -r {0} -f {1} -l {1} -singlefile", dpi, page)
            If password <> "" Then args &= " -upw """ & password & """"
            Dim psi As New ProcessStartInfo("pdftoppm", args & " """ & fileName & """ """ & outBase & """")
            psi.UseShellExecute = False
            psi.RedirectStandardError = True
            Using p As Process = Process.Start(psi)
                Dim err As String = p.StandardError.ReadToEnd
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IO.IOException("pdftoppm: " & err)
            End Using
            Dim png As String = outBase & ".png"
            Dim bmp As Bitmap
            Using fs As New IO.FileStream(png, IO.FileMode.Open, IO.FileAccess.Read), img As Image = Image.FromStream(fs)
                bmp = New Bitmap(img)
            End Using
            IO.File.Delete(png)
            Return bmp
        End Function
    End Class

End Namespace
