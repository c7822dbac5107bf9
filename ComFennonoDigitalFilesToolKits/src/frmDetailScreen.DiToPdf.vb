Partial Public Class frmDetailScreen
    Inherits Form

#Region "DI 轉 PDF"
    ''' <summary>
    ''' Writes the text of the DI document into a PDF at pdfPath: one line per text node, as
    ''' "元素名稱：內容", wrapped at the page width, in the font file named by the diFontFile app
    ''' setting. Throws when the DI cannot be read or the PDF cannot be written.
    ''' </summary>
    Private Sub DI2PDF(ByVal diPath As String, ByVal pdfPath As String)
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then
            PdfSharp.Fonts.GlobalFontSettings.FontResolver = New DIFontResolver
        End If

        Dim di As New System.Xml.XmlDocument
        di.XmlResolver = Nothing
        di.Load(diPath)

        Dim pdf As New PdfSharp.Pdf.PdfDocument
        Dim font As New PdfSharp.Drawing.XFont("DI", 11)
        Dim page As PdfSharp.Pdf.PdfPage = pdf.AddPage()
        Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
        Dim width As Double = page.Width.Point - 80
        Dim y As Double = 50

        For Each t As System.Xml.XmlNode In di.SelectNodes("//text()[normalize-space()]")
            For Each part As String In t.Value.Trim.Split(ControlChars.Lf)
                Dim line As String = t.ParentNode.Name & "：" & part.Trim
                Dim start As Integer = 0
                Do
                    ' As many characters as fit in the width, at least one.
                    Dim n As Integer = 1
                    While start + n < line.Length AndAlso gfx.MeasureString(line.Substring(start, n + 1), font).Width <= width
                        n += 1
                    End While
                    If y > page.Height.Point - 40 Then
                        page = pdf.AddPage()
                        gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
                        y = 50
                    End If
                    gfx.DrawString(line.Substring(start, n), font, PdfSharp.Drawing.XBrushes.Black, 40, y)
                    y += 16
                    start += n
                Loop While start < line.Length
            Next
        Next

        pdf.Save(pdfPath)
    End Sub

    ''' <summary>
    ''' Gives PDFsharp the font file named by the diFontFile app setting for every typeface.
    ''' </summary>
    Private Class DIFontResolver
        Implements PdfSharp.Fonts.IFontResolver

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Return New PdfSharp.Fonts.FontResolverInfo("DI")
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(System.Configuration.ConfigurationManager.AppSettings("diFontFile"))
        End Function
    End Class
#End Region

End Class
