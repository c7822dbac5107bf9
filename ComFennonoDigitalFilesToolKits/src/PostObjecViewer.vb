' Shows a pasted object in one of two controls. Text items go into TextBox1. For image items, an
' .isf ink file is loaded through Microsoft.Ink, saved as GIF and redrawn onto a 32bpp ARGB
' bitmap; any other file is loaded directly with white made transparent.
Imports Microsoft.Ink

Public Class PostObjecViewer

    Sub New(ByVal o As Entity.貼式物件)

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        If o.GetType.Equals(GetType(Entity.貼式文字)) Then
            ' The exact-type check means that only 貼式文字 itself shows as text, and every other
            ' object is treated as 貼式影像.
            Me.TextBox1.Visible = True
            Me.TextBox1.Text = TryCast(o, Entity.貼式文字).文字
        Else
            Me.viewer1.Visible = True

            Dim t As Entity.貼式影像 = TryCast(o, Entity.貼式影像)
            ' If the image file is missing, viewer1 is made visible but stays empty.
            If IO.File.Exists(t.imageFile) Then
                Dim tmp As Bitmap = Nothing

                '若檔案為isf檔，及為手寫圖片檔，需轉檔後
                If IO.Path.GetExtension(t.imageFile).ToUpper.Equals(".ISF") Then
                    Dim isf As IO.Stream = t.getStream
                    Dim ink2 As New Ink
                    Dim bytes() As Byte = New Byte(CInt(isf.Length - 1)) {}
                    isf.Read(bytes, 0, CInt(isf.Length))
                    ink2.Load(bytes)
                    isf.Close()

                    Dim ms As New IO.MemoryStream
                    Dim data() As Byte = ink2.Save(PersistenceFormat.Gif)
                    ms.Write(data, 0, data.Length)
                    ms.Position = 0
                    Dim m As Bitmap = Nothing
                    m = TryCast(Image.FromStream(ms), Bitmap)

                    ' The GIF is redrawn into a new bitmap so that the stream-backed image and its
                    ' MemoryStream can be disposed, since GDI+ needs the source stream alive for
                    ' an image loaded from it.
                    tmp = New Bitmap(m.Width, m.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                    Dim g As Graphics = Graphics.FromImage(tmp)
                    g.DrawImage(m, 0, 0)
                    m.Dispose()
                    g.Dispose()
                    ms.Close()
                    ms.Dispose()
                Else
                    tmp = TryCast(Image.FromFile(t.imageFile.Replace("\"c, IO.Path.DirectorySeparatorChar)), Bitmap)
                    tmp.MakeTransparent(Color.White)
                End If

                Me.viewer1.Image = tmp

            End If
        End If


    End Sub
End Class
