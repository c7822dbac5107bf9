' Builds the child nodes of a scan-page group and renders a document page to a bitmap with its
' sign-off marks drawn on top. The two proccessTo overloads fill either a tree or a data
' collection from the group's 檔案名稱 entries, splitting TIF files from other files. makeImage takes
' a node and a 1-based page number. Scan nodes decode one TIF frame directly; other nodes resolve
' the page's file through 電子檔案資訊, decode it and paint the text, stamp, ink and paste objects of
' each 簽核點 up to the node's own. isInsideFolder keeps XML-derived paths under _filePath, and
' failed paths collect in the node's ErrFileCollection.
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.IO
Imports Microsoft.Ink


Partial Public Class XMLFile


  ''' <summary>
  ''' Rebuilds the group's children from scratch, one per 檔案名稱 found anywhere under the group's XML
  ''' node, in document order. TIF/TIFF names, matched case-insensitively, become scan image nodes
  ''' holding the bare name and are not path-checked here; makeImage checks them later. Any other
  ''' name is added only if it resolves inside _filePath, so entries such as "..\x.doc" are dropped
  ''' without notice.
  ''' </summary>
  Public Sub proccessTo(ByVal spgtn As ScanPageGroupTreeNode)
    spgtn.Nodes.Clear()
    Dim ndlist As XmlNodeList = spgtn.scanPageGroupNode.xmlNode.SelectNodes(".//檔案名稱")
    For i As Integer = 0 To ndlist.Count - 1
      ' The default name stands only if reading InnerText throws, so a failed read still yields a
      ' node instead of aborting the loop.
      Dim filename As String = "檔名遺失"
      Try
        filename = ndlist(i).InnerText
      Catch ex As Exception

      End Try
      Dim fi As New FileInfo(filename)
      If fi.Extension.ToUpper.ToString = ".TIF" Or fi.Extension.ToUpper.ToString = ".TIFF" Then
        Dim pgtn As New ScanImageTreeNode(filename, Me)
        spgtn.Nodes.Add(pgtn)
      Else
        If isInsideFolder(_filePath, _filePath & "\" & filename) Then
          Dim pgtn As New FileTreeNode(filename, _filePath & "\" & filename)
          spgtn.Nodes.Add(pgtn)
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' Applies the same rules as the tree overload but fills a DataNodes collection. The data nodes
  ''' also receive this XMLFile, as scan image data nodes do.
  ''' </summary>
  Public Sub proccessTo(ByVal spgdn As ScanPageGroupDataNode)
    spgdn.DataNodes.Clear()
    Dim ndlist As XmlNodeList = spgdn.scanPageGroupNode.xmlNode.SelectNodes(".//檔案名稱")
    For i As Integer = 0 To ndlist.Count - 1
      Dim filename As String = "檔名遺失"
      Try
        filename = ndlist(i).InnerText
      Catch ex As Exception

      End Try
      Dim fi As New FileInfo(filename)
      If fi.Extension.ToUpper.ToString = ".TIF" Or fi.Extension.ToUpper.ToString = ".TIFF" Then
        Dim pgdn As New ScanImageDataNode(filename, Me)
        spgdn.DataNodes.Add(pgdn)
      Else
        If isInsideFolder(_filePath, _filePath & "\" & filename) Then
          Dim pgdn As New FileDataNode(filename, _filePath & "\" & filename, Me)
          spgdn.DataNodes.Add(pgdn)
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' Both paths are normalised with GetFullPath before a case-insensitive prefix test, so ".."
  ''' segments are resolved first. For example, base "C:\docs" with target "C:\docs\..\x.tif" gives
  ''' "C:\x.tif", which fails the test. Any exception, such as a malformed path, yields False.
  ''' </summary>
  Private Function isInsideFolder(ByVal baseFolder As String, ByVal fullPath As String) As Boolean
    Try
      ' The trailing separator stops a sibling such as "C:\docs2\a.tif" from matching base
      ' "C:\docs".
      Dim basePath As String = System.IO.Path.GetFullPath(baseFolder & "\")
      Dim targetPath As String = System.IO.Path.GetFullPath(fullPath)
      Return targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The 檔案名稱 of the 電子檔案資訊 that an object's 檔案序號 names: matched on 原始檔序號 when the
  ''' document uses that attribute, else on 序號. A missing entry throws.
  ''' </summary>
  Private Function objectFileName(ByVal node As XmlNode, ByVal fileSeq As String) As String
    If node.SelectSingleNode("//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
      Return node.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" & fileSeq & """]/檔案名稱").InnerText
    End If
    Return node.SelectSingleNode(".//電子檔案資訊[@序號=""" & fileSeq & """]/檔案名稱").InnerText
  End Function

  ''' <summary>
  ''' Turns one frame of a multi-frame image, using a zero-based index along its first frame
  ''' dimension, into a standalone single-frame image. It does this by saving the frame as BMP and
  ''' reloading it, so the caller may dispose the source afterwards, as makeImage does.
  ''' </summary>
  Public Function GetSpecificPage(ByVal image As Image, ByVal pageNumber As Integer) As Image
    Dim stream As MemoryStream = Nothing
    Dim specificPage As Image = Nothing
    Try
      stream = New MemoryStream()
      Dim objGuid As Guid = image.FrameDimensionsList(0)
      Dim frameDimension As New FrameDimension(objGuid)
      image.SelectActiveFrame(frameDimension, pageNumber)
      image.Save(stream, Imaging.ImageFormat.Bmp)
      ' On success the stream stays open, because an image loaded with Image.FromStream needs its
      ' stream for as long as it lives.
      specificPage = System.Drawing.Image.FromStream(stream)
      ' Mono's libgdiplus reads no resolution back from a BMP, so the source's is kept.
      CType(specificPage, Bitmap).SetResolution(image.HorizontalResolution, image.VerticalResolution)
      Return specificPage
    Catch ex As Exception
      stream.Close()
      If specificPage IsNot Nothing Then specificPage.Dispose()
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Returns Nothing whenever the page cannot be produced, recording failing paths in
  ''' ErrFileCollection. That collection is cleared first, so it reflects only this call.
  ''' </summary>
  Public Function makeImage(ByVal imgTreeNode As BaseImageTreeNode, ByVal pageNumber As Integer) As Image
    imgTreeNode.ErrFileCollection.Clear()
    ' The exact-type test means a subclass of ScanImageTreeNode takes the other branch.
    If imgTreeNode.GetType.Equals(GetType(ScanImageTreeNode)) Then
      Dim bmp As Image = Nothing
      Dim bist As ScanImageTreeNode = TryCast(imgTreeNode, ScanImageTreeNode)
      ' A missing or out-of-folder scan file returns Nothing without an ErrFileCollection entry;
      ' only a decode failure is recorded.
      If isInsideFolder(_filePath, _filePath & "\" & bist.Text) AndAlso File.Exists(_filePath & "\" & bist.Text) Then
        Try
          Dim srcStream As Stream = _sp.getStream(_filePath & "\" & bist.Text)
          Dim srcImage As Image = Image.FromStream(srcStream)
          ' pageNumber is 1-based here, so page 1 selects frame 0.
          bmp = TryCast(GetSpecificPage(srcImage, pageNumber - 1), Bitmap)
          srcImage.Dispose()
          srcStream.Close()
        Catch ex As Exception
          imgTreeNode.ErrFileCollection.Add(_filePath & "\" & bist.Text)
          Return Nothing
        End Try
        Return bmp
      Else
        Return Nothing
      End If
    Else
      Dim pnode As ImageTreeNode = TryCast(imgTreeNode, ImageTreeNode)
      ' Paste objects are collected anew on each render, so drawing the same page twice does not
      ' duplicate them.
      pnode.貼式物件集合.Clear()
      Dim bmp As Bitmap = Nothing
      Dim g As Graphics = Nothing
      ' The element carrying the node's 文件夾識別碼 decides where its page entries live. 簽核文稿 takes
      ' only direct 頁面清單/頁面 children, and 附件 also counts 電子檔格式附件 entries as pages.
      Dim n As XmlNode = _xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" & pnode.fid & """]")
      Dim nl As XmlNodeList = Nothing
      Select Case n.Name
        Case "簽核文稿"
          nl = n.SelectNodes("頁面清單/頁面")
        Case "附件參照"
          nl = n.SelectNodes(".//頁面")
        Case "來文內容"
          nl = n.SelectNodes(".//頁面")
        Case "文稿"
          nl = n.SelectNodes(".//頁面")
        Case "附件"
          nl = n.SelectNodes(".//頁面 | .//電子檔格式附件")
      End Select
      ' Checks the page range against a different count per case: the TIF frame count for
      ' one-file-multi-page nodes, the node's pageCount for PDFs, and otherwise the number of page
      ' entries. For example, with 3 page entries, pageNumber 4 returns Nothing.
      If imgTreeNode.isOneFileOnePage = False Then
        If pageNumber <= imgTreeNode.oneFileMutiPageCount Then
        Else
          Return Nothing
        End If
      Else
        If TryCast(imgTreeNode, ImageTreeNode).getFileExtension = ".PDF" Then
          If pageNumber <= imgTreeNode.pageCount Then

          Else
            Return Nothing
          End If
        Else
          If pageNumber > nl.Count Then
            Return Nothing
          End If
        End If

      End If
      Dim innerIndex As Integer = pageNumber - 1

      ' A PDF may have more pages than page entries; past the last entry the first entry supplies
      ' the file. For example, with one entry and pageNumber 3, entry 0 is used and PDF page index
      ' 2 is rendered.
      If TryCast(imgTreeNode, ImageTreeNode).getFileExtension = ".PDF" Then
        If pageNumber > nl.Count Then
          innerIndex = 0
        End If
      End If
      ' A one-file-multi-page node has one entry for all its frames, so the frame is chosen later
      ' by pageNumber, not by entry.
      If imgTreeNode.isOneFileOnePage = False Then
        innerIndex = 0
      End If
      Dim imgPath As String = filePath & "\"

      Dim dnode As XmlNode = Nothing

      Try
        ' The "//" test is document-wide. If any 電子檔案資訊 uses 原始檔序號, the page's 影像檔序號 is matched
        ' against that attribute, otherwise against 序號. Lookup errors are swallowed so the
        ' fallback below can run.
        If pnode.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
          dnode = pnode.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & nl(innerIndex).Attributes("影像檔序號").Value & """]")

        Else
          dnode = pnode.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@序號=""" & nl(innerIndex).Attributes("影像檔序號").Value & """]")

        End If
      Catch ex As Exception

      End Try
      If dnode IsNot Nothing Then
        imgPath = imgPath & dnode.SelectSingleNode("檔案名稱").InnerText

      Else

        ' Without a match, the page entry's own 原始檔序號 attribute names the 電子檔案資訊 to use.
        Dim imgsqno As String = nl(innerIndex).Attributes("原始檔序號").Value
        imgPath = imgPath & pnode.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & nl(innerIndex).Attributes("原始檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
      End If

      If Not isInsideFolder(filePath, imgPath) Then
        imgTreeNode.ErrFileCollection.Add(imgPath)
        Return Nothing
      End If

      Dim fi As FileInfo = New FileInfo(imgPath)
      ' Multi-frame decoding below goes through GetSpecificPage on a TIF only, so other extensions
      ' are refused with a message box.
      If imgTreeNode.isOneFileOnePage = False Then
        If Not fi.Extension.ToLower.Equals(".tif") Then
          MsgBox("只支援一檔多頁的tif圖檔")
          Return Nothing
        End If
      End If
      ' The list is checked against the extension without its dot, uppercased, so "scan.Jpg" is
      ' looked up as "JPG".
      If _imageLimitList.Contains(fi.Extension.Replace(".", "").ToUpper) = False Then
        MsgBox("附件不是附錄8格式、暫時無法開啟")
        Return Nothing
      End If


      Dim targetbmp As Bitmap = Nothing

      Try
        ' Dispatch is by path suffix. PDFs render the zero-based page, WDL files are handed to
        ' openExtFile and nothing is drawn, multi-frame TIFs are read from disk with the
        ' platform's directory separator, and everything else is decoded from _sp's stream.
        If imgPath.ToUpper.EndsWith("PDF") Then
          targetbmp = getPDFBitmap(imgPath, pageNumber - 1)
        Else
          If imgPath.ToUpper.EndsWith("WDL") Then
            openExtFile(imgPath)
            Return Nothing
          Else
            If Not imgTreeNode.isOneFileOnePage Then
              Dim bggrImage As Image = Image.FromFile(imgPath.Replace("\"c, Path.DirectorySeparatorChar))
              targetbmp = TryCast(GetSpecificPage(bggrImage, pageNumber - 1), Bitmap)
              bggrImage.Dispose()
            Else
              targetbmp = TryCast(Image.FromStream(_sp.getStream(imgPath)), Bitmap)
            End If

          End If


        End If

      Catch ex As Exception
        imgTreeNode.ErrFileCollection.Add(imgPath)
        Return Nothing
      End Try

      ' Copies the page onto a new 32bpp ARGB canvas of the same size and resolution. The overlays
      ' are then drawn on this copy, and the decoded source can be disposed right away.
      bmp = New Bitmap(targetbmp.Width, targetbmp.Height, Imaging.PixelFormat.Format32bppArgb)
      bmp.SetResolution(targetbmp.HorizontalResolution, targetbmp.VerticalResolution)
      imageUtil.waterMarkImage.SetResolution(targetbmp.HorizontalResolution, targetbmp.VerticalResolution)

      g = Graphics.FromImage(bmp)
      Dim cm As New ColorMatrix
      cm.Matrix33 = 0.1
      Dim ia As New ImageAttributes
      ia.SetColorMatrix(cm)
      g.DrawImage(targetbmp, 0, 0)
      targetbmp.Dispose()

      ' Overlays are drawn only for real 頁面 entries within the entry count. PDF pages served from
      ' entry 0 past that count and 電子檔格式附件 entries stay bare.
      If nl(innerIndex).Name = "頁面" And pageNumber <= nl.Count Then
        ' Sign points are walked in list order, and the loop stops after the node's own sign point
        ' (see the Exit For below). A page therefore shows the marks made up to and including that
        ' point, not later ones.
        For i_signnode As Integer = 0 To _簽核點定義清單.Count - 1
          Dim sn As SignNode = _簽核點定義清單(i_signnode)
          Dim node As XmlNode = sn.xmlNode.SelectSingleNode("Object | object")
          ' Objects are tied to the page through the page entry's 文件夾識別碼, matched against 物件識別碼.
          Dim xpathStr As String = ".//簽核物件[@物件識別碼=""" & nl(innerIndex).Attributes("文件夾識別碼").Value & """]"
          Dim objnl As XmlNodeList = node.SelectNodes(xpathStr)
          For i_object As Integer = 0 To objnl.Count - 1
            Try
              ' Objects with 頁面顯示 other than "Y" are skipped. A missing attribute throws inside
              ' the Try, so such objects are still drawn.
              If objnl(i_object).Attributes("頁面顯示").Value.Equals("Y") = False Then Continue For
            Catch ex As Exception


            End Try

            Dim objType As String = ""
            Try
              objType = objnl(i_object).SelectSingleNode(".//物件類型").InnerText
            Catch ex As Exception


            End Try
            Select Case objType
              ' Each field falls back to a default when its node is missing or unparsable: empty
              ' text, position (0,0), black, size 12 and regular style.
              Case "文字意見"

                Dim fsName As String = ""
                Dim fo As String = ""
                Dim fcolor As String = ""
                Dim fs As String = ""
                Dim fx As Single = 0.0
                Dim fy As Single = 0.0

                Dim red As Integer = 0
                Dim green As Integer = 0
                Dim blue As Integer = 0
                Dim fontSize As Integer = 12

                Try
                  fsName = objnl(i_object).SelectSingleNode(".//字型/名稱").InnerText
                Catch ex As Exception


                End Try

                Try
                  fx = Single.Parse(objnl(i_object).SelectSingleNode(".//位置/@X").Value)
                Catch ex As Exception

                End Try

                Try
                  fy = Single.Parse(objnl(i_object).SelectSingleNode(".//位置/@Y").Value)
                Catch ex As Exception

                End Try

                Try
                  fo = objnl(i_object).SelectSingleNode(".//文字內容").InnerText

                Catch ex As Exception

                End Try

                Try
                  ' fcolor actually holds the 文字走向 value; "直書" switches the drawing to vertical
                  ' text.
                  fcolor = objnl(i_object).SelectSingleNode(".//文字走向").InnerText

                Catch ex As Exception

                End Try


                Try

                  red = Integer.Parse(objnl(i_object).SelectSingleNode(".//字型/顏色/@紅").Value)
                Catch ex As Exception

                End Try
                Try

                  green = Integer.Parse(objnl(i_object).SelectSingleNode(".//字型/顏色/@綠").Value)
                Catch ex As Exception

                End Try

                Try

                  blue = Integer.Parse(objnl(i_object).SelectSingleNode(".//字型/顏色/@藍").Value)

                Catch ex As Exception

                End Try

                Try
                  fontSize = Integer.Parse(objnl(i_object).SelectSingleNode(".//字型/大小").InnerText)
                Catch ex As Exception

                End Try
                Try
                  fs = objnl(i_object).SelectSingleNode(".//字型/樣式").InnerText
                Catch ex As Exception

                End Try

                Dim clr As Color
                ' Color.FromArgb throws for components outside 0 to 255, so a value such as 300
                ' turns the whole colour black.
                Try
                  clr = Color.FromArgb(red, green, blue)
                Catch ex As Exception
                  clr = Color.Black
                End Try
                Dim brush As New SolidBrush(clr)
                Dim sformat As StringFormat = Nothing
                Dim newfont As Font
                Dim fstyle As FontStyle = FontStyle.Regular
                If fcolor.Equals("直書") Then
                  sformat = New StringFormat()
                  sformat.FormatFlags = StringFormatFlags.DirectionVertical
                End If
                Select Case fs
                  Case "粗體"
                    fstyle = FontStyle.Bold
                  Case "斜體"
                    fstyle = FontStyle.Italic
                  Case "粗斜體"
                    fstyle = FontStyle.Bold Or FontStyle.Italic
                End Select
                ' An empty or unknown font name falls back to 標楷體 at size 12, regular.
                Try
                  newfont = New Font(fsName, fontSize, fstyle)

                Catch ex As Exception

                  newfont = New Font("標楷體", 12, FontStyle.Regular)
                End Try
                If sformat IsNot Nothing Then
                  g.DrawString(fo, newfont, brush, fx, fy, sformat)
                Else
                  g.DrawString(fo, newfont, brush, fx, fy)
                End If
                newfont.Dispose()
                brush.Dispose()

              ' Draws only the imageUtil.refImage marker at the position and keeps the message in
              ' 貼式物件集合 for the caller. These fields have no fallbacks, so a missing node or
              ' non-numeric position throws out of makeImage.
              Case "貼式文字意見"


                Dim fmsg As String = objnl(i_object).SelectSingleNode(".//文字內容").InnerText
                Dim fx As Integer = Integer.Parse(objnl(i_object).SelectSingleNode(".//位置/@X").Value)
                Dim fy As Integer = Integer.Parse(objnl(i_object).SelectSingleNode(".//位置/@Y").Value)

                g.DrawImage(imageUtil.refImage, fx, fy, imageUtil.imgWidth, imageUtil.imgHeight)

                pnode.貼式物件集合.Add(New 貼式文字(fx, fy, fmsg, Util.getTrackInformation(objnl(i_object))))

              ' The mark's file is found through this sign point's Object node. Objects without
              ' 檔案序號, or whose file is outside the folder or absent, are skipped.
              Case "章戳", "數位墨水", "圖檔"
                Dim bolIsNewTime As Boolean = False
                Dim newtime As String = ""
                Dim objfileSEQ As XmlNode = objnl(i_object).SelectSingleNode(".//檔案序號")
                If objfileSEQ Is Nothing Then Continue For
                Dim markPicture As Bitmap = Nothing
                Dim markPicturePath As String = filePath & "\" & objectFileName(node, objfileSEQ.InnerText)

                If isInsideFolder(filePath, markPicturePath) = False OrElse File.Exists(markPicturePath) = False Then Continue For


                ' Ink files are loaded and saved once as GIF only to learn the canvas size. Each
                ' stroke is then rendered by imageUtil.procInkStroke on a clone of the ink and
                ' layered onto a transparent ARGB bitmap of that size.
                If System.IO.Path.GetExtension(markPicturePath).ToUpper.Equals(".ISF") Then


                  Dim isf_str As Stream = _sp.getStream(markPicturePath)
                  If isf_str Is Nothing Then
                    imgTreeNode.ErrFileCollection.Add(markPicturePath)
                    Continue For
                  End If


                  Dim inkObj As New Ink()



                  Dim Data As Byte() = New Byte(CInt(isf_str.Length - 1)) {}
                  isf_str.Read(Data, 0, CInt(isf_str.Length))
                  inkObj.Load(Data)
                  isf_str.Close()


                  Dim memstr As New MemoryStream()
                  Dim v_ink() As Byte = inkObj.Save(Microsoft.Ink.PersistenceFormat.Gif)
                  memstr.Write(v_ink, 0, v_ink.Length)
                  memstr.Position = 0
                  Dim tmp_bmp As Bitmap = TryCast(Image.FromStream(memstr), Bitmap)
                  memstr.Close()
                  memstr.Dispose()
                  markPicture = New Bitmap(tmp_bmp.Width, tmp_bmp.Height, PixelFormat.Format32bppArgb)


                  tmp_bmp.Dispose()
                  Dim bmp_g As Graphics = Graphics.FromImage(markPicture)

                  For j As Integer = 0 To inkObj.Strokes.Count - 1
                    Dim tmp_bmp_fg As Bitmap = imageUtil.procInkStroke(inkObj.Clone, j, markPicture.Width, markPicture.Height)
                    bmp_g.DrawImage(tmp_bmp_fg, 0, 0)
                    tmp_bmp_fg.Dispose()
                  Next
                  bmp_g.Dispose()


                ElseIf objnl(i_object).SelectSingleNode(".//物件類型").InnerText.Equals("章戳") Then
                  Try
                    ' The time label needs 顯示時間="Y" and characters 4 to 11 of 產生時間. A short or
                    ' missing value leaves newtime under 8 characters and disables the label.
                    bolIsNewTime = objnl(i_object).SelectSingleNode(".//章戳/@顯示時間").Value.Equals("Y")
                    newtime = objnl(i_object).Attributes("產生時間").Value.Substring(3, 8)
                  Catch ex As Exception

                  End Try
                  If newtime.Length < 8 Then bolIsNewTime = False

                  Dim strCM As Stream = _sp.getStream(markPicturePath)
                  If strCM Is Nothing Then
                    imgTreeNode.ErrFileCollection.Add(markPicturePath)
                    Continue For
                  End If
                  Dim ss01 As Bitmap = TryCast(Image.FromStream(strCM), Bitmap)
                  markPicture = New Bitmap(ss01.Width, ss01.Height, PixelFormat.Format32bppArgb)
                  markPicture.SetResolution(ss01.HorizontalResolution, ss01.VerticalResolution)
                  Dim graph As Graphics = Graphics.FromImage(markPicture)
                  graph.DrawImage(ss01, 0, 0)
                  ss01.Dispose()
                  strCM.Close()
                  graph.Dispose()
                  ' Starting from the identity matrix, the red row factor becomes 0 and the red
                  ' translation 1, so red is forced to full while green, blue and alpha pass
                  ' through. Black (0,0,0) becomes red (255,0,0), and white stays white before
                  ' being made transparent.
                  Dim cm_02 As New ColorMatrix()
                  cm_02.Matrix00 = 0
                  cm_02.Matrix33 = 1
                  cm_02.Matrix40 = 1
                  cm_02.Matrix44 = 1
                  imageUtil.draw_adjusted_image(markPicture, cm_02)
                  markPicture.MakeTransparent(Color.White)

                Else
                  Dim strPic As Stream = _sp.getStream(markPicturePath)
                  If strPic Is Nothing Then
                    imgTreeNode.ErrFileCollection.Add(markPicturePath)
                    Continue For
                  End If
                  Dim pic01 As Image = Image.FromStream(strPic)
                  markPicture = New Bitmap(pic01)
                  pic01.Dispose()
                  strPic.Close()
                  markPicture.MakeTransparent(Color.White)
                End If

                ' The size comes from the 區域 edges, with 100 as the default. For example, 左=50 and
                ' 右=170 give x=50 and w=120; a missing 左 leaves x=0, so w equals 右.
                Dim p_range_x As Integer = 0
                Dim p_range_y As Integer = 0
                Dim w As Integer = 100
                Dim h As Integer = 100

                Try
                  p_range_x = Integer.Parse(objnl(i_object).SelectSingleNode(".//區域/@左").Value)
                Catch ex As Exception

                End Try
                Try
                  p_range_y = Integer.Parse(objnl(i_object).SelectSingleNode(".//區域/@上").Value)
                Catch ex As Exception

                End Try
                Try
                  w = Integer.Parse(objnl(i_object).SelectSingleNode(".//區域/@右").Value) - p_range_x
                Catch ex As Exception

                End Try
                Try
                  h = Integer.Parse(objnl(i_object).SelectSingleNode(".//區域/@下").Value) - p_range_y
                Catch ex As Exception

                End Try

                If markPicture Is Nothing Then Continue For
                g.DrawImage(markPicture, p_range_x, p_range_y, w, h)
                If bolIsNewTime Then
                  Dim tmp_font As New Font("新細明體", 10)
                  Dim tmp_font_brush As New SolidBrush(Color.Black)
                  g.DrawString(newtime.Substring(0, 4), tmp_font, tmp_font_brush, p_range_x + w, p_range_y)
                  g.DrawString(newtime.Substring(4, 4), tmp_font, tmp_font_brush, p_range_x + w, p_range_y + h \ 2)
                  tmp_font.Dispose()
                  tmp_font_brush.Dispose()
                End If
                markPicture.Dispose()

              ' The image itself is not drawn; only the marker is, and the path and _sp go into
              ' 貼式物件集合 so the picture can be opened from there. A missing 檔案序號 or file skips the
              ' object.
              Case "貼式數位墨水", "貼式掃描意見"
                Dim fileSEQ_node As XmlNode = objnl(i_object).SelectSingleNode(".//檔案序號")
                If fileSEQ_node IsNot Nothing Then
                  Dim paste_img_path As String = filePath & "\" & objectFileName(node, fileSEQ_node.InnerText)
                  If isInsideFolder(filePath, paste_img_path) AndAlso File.Exists(paste_img_path) Then
                    Dim pf_x As Integer = 0
                    Dim pf_y As Integer = 0
                    pf_x = Integer.Parse(objnl(i_object).SelectSingleNode(".//位置/@X").Value)
                    pf_y = Integer.Parse(objnl(i_object).SelectSingleNode(".//位置/@Y").Value)

                    g.DrawImage(imageUtil.refImage, pf_x, pf_y, imageUtil.imgWidth, imageUtil.imgHeight)
                    pnode.貼式物件集合.Add(New 貼式影像(pf_x, pf_y, paste_img_path, _sp, Util.getTrackInformation(objnl(i_object))))
                  End If
                End If

            End Select

          Next
          ' Exits after the node's own sign point has been drawn, so later sign points leave no
          ' marks on this render.
          If sn.Equals(pnode.signNode) Then Exit For
        Next
      End If

      g.Dispose()
      ' The returned page is stamped with 301 DPI whatever the source resolution set on the canvas
      ' above.
      bmp.SetResolution(301, 301)
      Return bmp
    End If

  End Function
End Class
