''' <summary>
''' 影像處理共用：貼式物件圖示、浮水印、數位墨水筆劃及色彩調整
''' </summary>
Public Class ImageUtil

    ''' <summary>
    ''' 貼式物件圖示的寬、高(也是點選貼式物件的範圍)
    ''' </summary>
    Public Shared imgWidth As Integer = 32
    ''' <summary>
    ''' Shared initializers run in declaration order, so imgWidth and imgHeight are already 32 when
    ''' refImage is built below; changing them later does not redraw refImage.
    ''' </summary>
    Public Shared imgHeight As Integer = 32
    ''' <summary>
    ''' 浮水印
    ''' </summary>
    Public Shared waterMarkImage As Bitmap = New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb)
    ''' <summary>
    ''' 貼式物件圖示，畫在貼式文字意見、貼式數位墨水、貼式掃描意見的位置
    ''' </summary>
    Public Shared refImage As Image = makeRefImage()

    ''' <summary>
    ''' 畫一張便利貼樣式的圖示
    ''' </summary>
    Private Shared Function makeRefImage() As Image
        Dim bmp As New Bitmap(imgWidth, imgHeight, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(255, 255, 160))
            ' The border uses width-1 and height-1 so that its right and bottom edges stay inside
            ' the bitmap.
            g.DrawRectangle(Pens.DarkGoldenrod, 0, 0, imgWidth - 1, imgHeight - 1)
            ' With a 32x32 icon the step is 32\4 = 8, so three ruled lines are drawn at y = 8, 16
            ' and 24, each running from x = 5 to 27 (32\6 = 5).
            For y As Integer = imgHeight \ 4 To imgHeight - imgHeight \ 4 Step imgHeight \ 4
                g.DrawLine(Pens.DarkGoldenrod, imgWidth \ 6, y, imgWidth - imgWidth \ 6, y)
            Next
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' 將數位墨水的第strokeIndex筆劃畫在width x height的透明畫布上
    ''' </summary>
    Public Shared Function procInkStroke(ByVal ink As Microsoft.Ink.Ink, ByVal strokeIndex As Integer, ByVal width As Integer, ByVal height As Integer) As Bitmap
        ' Microsoft.Ink的替代品沒有筆劃資料，所以畫布保持空白
        Return New Bitmap(width, height, Imaging.PixelFormat.Format32bppArgb)
    End Function

    ''' <summary>
    ''' 以色彩矩陣cm重畫img(直接改變img)
    ''' </summary>
    Public Shared Sub draw_adjusted_image(ByVal img As Bitmap, ByVal cm As Imaging.ColorMatrix)
        ' img is copied into src first because it is both the source and the drawing target;
        ' SourceCopy makes each output pixel replace the old one, alpha included, instead of
        ' blending over it.
        Using ia As New Imaging.ImageAttributes, src As New Bitmap(img)
            ia.SetColorMatrix(cm)
            Using g As Graphics = Graphics.FromImage(img)
                g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                g.DrawImage(src, New Rectangle(0, 0, img.Width, img.Height), 0, 0, src.Width, src.Height, GraphicsUnit.Pixel, ia)
            End Using
        End Using
    End Sub

End Class
