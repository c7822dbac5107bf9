Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml
Imports Com.Fennono.DigitalFilesToolKits.Kernel
Imports Microsoft.Ink

Partial Public Class XMLFile


    ''' <summary>
    ''' Builds the display image for one page of an image data node, and returns Nothing when the
    ''' page is out of range, the format is refused, or loading fails. A scan node is read straight
    ''' from disk. Any other node is resolved through the XML to its source file, copied onto a
    ''' 32bpp canvas, and then overlaid with the sign objects recorded for that page. Paths that
    ''' failed to load are collected in ErrFileCollection, so the caller can tell a load failure
    ''' apart from a page that is simply out of range.
    ''' </summary>
    Public Function makeImage(imgDataNode As BaseImageDataNode, pageNumber As Integer) As Image
        ' The error list is reset on every call, so after the call it holds only the failures from
        ' rendering this one page.
        imgDataNode.ErrFileCollection.Clear()
        ' This is an exact type comparison, so a subclass of ScanImageDataNode would go to the
        ' XML-driven branch instead.
        If imgDataNode.GetType.Equals(GetType(ScanImageDataNode)) Then
            Dim retImg As Image = Nothing
            Dim fn = TryCast(imgDataNode, ScanImageDataNode)
            ' A scan node's Text is taken as a file name relative to the document folder. No page
            ' lookup or overlay drawing is done for it.
            If File.Exists(_filePath & "\" & fn.Text) Then
                Try
                    retImg = Image.FromStream(_sp.getStream(_filePath & "\" & fn.Text))
                Catch ex As Exception
                    imgDataNode.ErrFileCollection.Add(_filePath & "\" & fn.Text)
                    Return Nothing
                End Try
                Return retImg
            Else
                Return Nothing
            End If
        Else
            Dim fn = TryCast(imgDataNode, ImageDataNode)
            ' The sticky-object collection is cleared here because the overlay loop below refills
            ' it with the sticky items found on the page being rendered.
            fn.貼式物件集合.Clear()
            Dim bmp As Bitmap = Nothing
            Dim g As Graphics = Nothing
            Dim fid = fn.fid
            ' Finds the element, anywhere in the document, whose 文件夾識別碼 equals the node's fid. The
            ' element's name then decides how its page nodes are gathered.
            Dim nd = _xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" & fid & """]")
            Dim pageNodes As XmlNodeList = Nothing

            ' Under 簽核文稿, only the 頁面 children of 頁面清單 are taken. The other three names take every
            ' descendant 頁面. 附件 also takes 電子檔格式附件, and the union comes back in document order.
            Select Case nd.Name
                Case "簽核文稿"
                    pageNodes = nd.SelectNodes("頁面清單/頁面")
                Case "附件參照"
                    pageNodes = nd.SelectNodes(".//頁面")
                Case "來文內容"
                    pageNodes = nd.SelectNodes(".//頁面")
                Case "文稿"
                    pageNodes = nd.SelectNodes(".//頁面")
                Case "附件"
                    pageNodes = nd.SelectNodes(".//頁面 | .//電子檔格式附件")
            End Select

            ' pageNumber is one-based. A one-file-one-page PDF is bounded by fn.pageCount, other
            ' one-file-one-page nodes by the number of page nodes, and a multi-page file by
            ' oneFileMutiPageCount. For example, with 5 page nodes, pageNumber 6 returns Nothing.
            If fn.isOneFileOnePage Then
                If fn.getFileExtension = ".PDF" Then
                    If pageNumber > fn.pageCount Then
                        Return Nothing
                    End If
                Else
                    If pageNumber > pageNodes.Count Then
                        Return Nothing
                    End If
                End If
            Else
                If pageNumber > fn.oneFileMutiPageCount Then
                    Return Nothing
                End If
            End If

            ' Converts to a zero-based index into pageNodes: pageNumber 3 gives index 2.
            Dim pageNodeIndex = pageNumber - 1

            '只限有些XMLFile的檔案可能只有24頁
            '但Prepare Function取到的PageCount卻是25
            If fn.getFileExtension = ".PDF" Then
                ' For a PDF whose reported page count exceeds its page nodes, the lookup falls
                ' back to node 0. With 24 nodes and pageNumber 25, the index becomes 0, but the
                ' PDF page drawn below is still page 25, because getPDFBitmap is given pageNumber
                ' - 1.
                If pageNumber > pageNodes.Count Then
                    pageNodeIndex = 0
                End If
            End If

            ' Every page of a multi-page file comes from the single file named by the first page
            ' node. The frame is chosen later by pageNumber.
            If fn.isOneFileOnePage = False Then
                pageNodeIndex = 0
            End If

            Dim sfName As String
            Dim 原始檔序號 As String = ""
            Dim 原始檔節點 As XmlNode = Nothing
            Dim 檔案名稱 As String
            Dim fi As FileInfo

            ' sfName starts as the document folder plus a backslash, and the resolved file name is
            ' appended to it below.
            sfName = filePath & "\"
            原始檔節點 = Nothing

            ' The page node's 影像檔序號 is matched against 電子檔案資訊 entries. If any entry in the
            ' document carries 原始檔序號, the match is on that attribute; otherwise it is on 序號. The
            ' leading // searches the whole document that owns signNode.xmlNode. Any exception,
            ' such as a missing attribute or an index past the list, leaves the node as Nothing.
            Try
                If fn.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                    原始檔節點 = fn.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & pageNodes.Item(pageNodeIndex).Attributes("影像檔序號").Value & """]")
                Else
                    原始檔節點 = fn.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@序號=""" & pageNodes.Item(pageNodeIndex).Attributes("影像檔序號").Value & """]")
                End If
            Catch ex As Exception
                'Bypass this block
            End Try

            ' When the 影像檔序號 lookup found nothing, the page node's own 原始檔序號 is used to find the
            ' 電子檔案資訊 entry and its 檔案名稱.
            If 原始檔節點 IsNot Nothing Then
                檔案名稱 = 原始檔節點.SelectSingleNode("檔案名稱").InnerText
                sfName &= 檔案名稱
            Else
                原始檔序號 = pageNodes.Item(pageNodeIndex).Attributes("原始檔序號").Value
                If True Then
                    檔案名稱 = fn.signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & pageNodes.Item(pageNodeIndex).Attributes("原始檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
                    sfName &= 檔案名稱
                End If


            End If
            ' FileInfo is used only for its extension. A multi-page file must end in .tif
            ' (case-insensitive), so a .tiff file is refused with a message.
            fi = New FileInfo(sfName)

            '一檔多頁，只支援TIF檔
            If imgDataNode.isOneFileOnePage = False AndAlso fi.Extension.ToLower.Equals(".tif") = False Then
                MsgBox("只支援一檔多頁的tif圖檔")
                Return Nothing
            End If
            ' The extension is stripped of its dot and upper-cased before the check, so "scan.jpg"
            ' is looked up as "JPG" in _imageLimitList.
            If _imageLimitList.Contains(fi.Extension.Replace(".", "").ToUpper) = False Then
                MsgBox("附件不是附錄8格式、暫時無法開啟")
                Return Nothing
            End If
            Try
                ' A PDF is rasterised through getPDFBitmap with a zero-based page index, and
                ' getPDFBitmap adds one back.
                If sfName.ToUpper.EndsWith("PDF") Then
                    bmp = getPDFBitmap(sfName, pageNumber - 1)
                ElseIf sfName.ToUpper.EndsWith("WDL") Then
                    ' A WDL file is handed to the shell to open with its associated application,
                    ' and no image is returned.
                    openExtFile(sfName)
                    Return Nothing
                Else
                    ' For a multi-page TIF, the frame index comes from pageNumber, because
                    ' pageNodeIndex was forced to 0 above.
                    If imgDataNode.isOneFileOnePage = False Then
                        Dim img As Image
                        img = Image.FromFile(sfName)
                        bmp = TryCast(GetSpecificPage(img, pageNumber - 1), Bitmap)
                        img.Dispose()
                    Else
                        bmp = TryCast(Image.FromStream(_sp.getStream(sfName)), Bitmap)
                    End If

                End If
            Catch ex As Exception
                imgDataNode.ErrFileCollection.Add(sfName)
                Return Nothing
            End Try

            Dim cm As ColorMatrix

            ' The page is copied onto a 32bpp ARGB canvas of the same pixel size and resolution.
            ' Matching the resolution makes DrawImage at (0,0) reproduce the source pixel for
            ' pixel, and the overlay coordinates below are in these pixels.
            Dim temp As Bitmap = New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format32bppArgb)
            temp.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
            ' The shared watermark image is given the page's resolution, so it scales the same way
            ' as the page it may be drawn over.
            imageUtil.waterMarkImage.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
            g = Graphics.FromImage(temp)

            cm = New ColorMatrix()
            cm.Matrix33 = 0.1F 'set Transparency 0.0(Transparent)-1.0(Opaque)
            Dim imgAttribute As New ImageAttributes()
            imgAttribute.SetColorMatrix(cm)
            ' The source bitmap is disposed right after this copy, so all later drawing goes only
            ' to temp through g.
            g.DrawImage(bmp, 0.0F, 0.0F)

            bmp.Dispose()

            ' Overlays are drawn only when the chosen node is a 頁面 and pageNumber lies within the
            ' node list. A PDF page that fell back to node 0, and an 電子檔格式附件, get no overlays.
            If pageNodes.Item(pageNodeIndex).Name = "頁面" And pageNumber <= pageNodes.Count Then
                ' The sign-point definitions are walked in list order, and the walk stops after
                ' the one equal to fn.signNode. The page therefore shows the objects of that sign
                ' point and every sign point before it, but none after it.
                For index = 0 To _簽核點定義清單.Count - 1
                    Dim signNode = _簽核點定義清單.Item(index)
                    Dim objectNode As XmlNode
                    objectNode = signNode.xmlNode.SelectSingleNode("Object | object")

                    ' Sign objects are tied to a page when their 物件識別碼 equals the page node's
                    ' 文件夾識別碼.
                    Dim signObxpath = ".//簽核物件[@物件識別碼=""" & pageNodes.Item(pageNodeIndex).Attributes("文件夾識別碼").Value & """]"
                    Dim objList As XmlNodeList = objectNode.SelectNodes(signObxpath)
                    For objIndex = 0 To objList.Count - 1
                        Try
                            ' An object is skipped only when 頁面顯示 is present and not "Y". If the
                            ' attribute is missing, the swallowed exception lets the object be
                            ' drawn.
                            If objList.Item(objIndex).Attributes("頁面顯示").Value.Equals("Y") = False Then
                                Continue For
                            End If
                        Catch ex As Exception

                        End Try

                        Dim 物件類型 As String = ""
                        Try
                            物件類型 = objList.Item(objIndex).SelectSingleNode(".//物件類型").InnerText
                        Catch ex As Exception

                        End Try


                        ' An object whose 物件類型 is missing or unlisted matches no case below, and
                        ' nothing is drawn for it.
                        Select Case 物件類型
                            Case "文字意見"
                                Dim fontName As String = ""
                                Dim 文字內容 As String = ""
                                Dim 文字走向 As String = ""
                                Dim 字型樣式 As String = ""
                                ' Every field of a text opinion falls back to a default on its
                                ' own: position (0,0), black, size 12, regular style and an empty
                                ' text. A missing or malformed value never stops the drawing.
                                Dim X As Single = 0.0
                                Dim Y As Single = 0.0
                                Dim red As Integer = 0
                                Dim green As Integer = 0
                                Dim blue As Integer = 0
                                Dim fontSize As Integer = 12

                                Try
                                    fontName = objList.Item(objIndex).SelectSingleNode(".//字型/名稱").InnerText
                                Catch ex As Exception

                                End Try
                                Try
                                    X = Single.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@X").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    Y = Single.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@Y").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    文字內容 = objList.Item(objIndex).SelectSingleNode(".//文字內容").InnerText
                                Catch ex As Exception

                                End Try
                                Try
                                    文字走向 = objList.Item(objIndex).SelectSingleNode(".//文字走向").InnerText
                                Catch ex As Exception

                                End Try
                                Try
                                    red = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//字型/顏色/@紅").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    green = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//字型/顏色/@綠").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    blue = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//字型/顏色/@藍").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    fontSize = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//字型/大小").InnerText)
                                Catch ex As Exception

                                End Try
                                Try
                                    字型樣式 = objList.Item(objIndex).SelectSingleNode(".//字型/樣式").InnerText
                                Catch ex As Exception

                                End Try
                                Dim drawColor As Color
                                Try
                                    ' FromArgb throws when a component is outside 0–255, for
                                    ' example red=300, and the colour then falls back to black.
                                    drawColor = System.Drawing.Color.FromArgb(red, green, blue)
                                Catch ex As Exception
                                    drawColor = Color.Black
                                End Try
                                Dim drawBrush As SolidBrush = New SolidBrush(drawColor)

                                Dim sf As StringFormat = Nothing

                                Dim myFont As Font
                                Dim fstyle As FontStyle = FontStyle.Regular

                                ' Only 直書 switches to a vertical StringFormat. Any other 文字走向
                                ' draws horizontally.
                                If 文字走向.Equals("直書") Then
                                    sf = New StringFormat
                                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                                End If
                                Select Case 字型樣式
                                    Case "粗體"
                                        fstyle = FontStyle.Bold
                                    Case "斜體"
                                        fstyle = FontStyle.Italic
                                    Case "粗斜體"
                                        fstyle = FontStyle.Bold Or FontStyle.Italic
                                End Select

                                Try
                                    ' If the font cannot be created with the given name, size and
                                    ' style, a fixed 12-point regular font is used instead.
                                    myFont = New Font(fontName, fontSize, fstyle)
                                Catch ex As Exception
                                    myFont = New Font("標楷體", 12, FontStyle.Regular)
                                End Try


                                If sf IsNot Nothing Then
                                    g.DrawString(文字內容, myFont, drawBrush, X, Y, sf)
                                Else
                                    g.DrawString(文字內容, myFont, drawBrush, X, Y)
                                End If
                                drawBrush.Dispose()
                                myFont.Dispose()
                                If sf IsNot Nothing Then
                                    sf.Dispose()
                                End If

                            Case "貼式文字意見"
                                ' Unlike text opinions, these values are parsed without a guard,
                                ' so a missing or non-integer position raises an exception out of
                                ' makeImage.
                                Dim 文字內容 As String = objList.Item(objIndex).SelectSingleNode(".//文字內容").InnerText
                                Dim X As Integer = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@X").Value)
                                Dim Y As Integer = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@Y").Value)
                                ' Only a reference icon is drawn on the page. The text itself is
                                ' kept in fn.貼式物件集合 along with its position.
                                g.DrawImage(imageUtil.refImage, X, Y, imageUtil.imgWidth, imageUtil.imgHeight)
                                fn.貼式物件集合.Add(New 貼式文字(X, Y, 文字內容, Util.getTrackInformation(objList.Item(objIndex))))
                            Case "章戳", "數位墨水", "圖檔"
                                Dim isShowingTime As Boolean = False
                                Dim timeString = ""
                                ' An object without 檔案序號 has no file to draw and is skipped.
                                Dim fsNode = objList.Item(objIndex).SelectSingleNode(".//檔案序號")

                                If fsNode Is Nothing Then
                                    Continue For
                                End If
                                Dim img As Bitmap = Nothing
                                ' objectFileName resolves the 檔案序號 against the sign point's object
                                ' node to a file name in the document folder.
                                Dim fName = filePath & "\" & objectFileName(objectNode, fsNode.InnerText)

                                If File.Exists(fName) Then
                                    If Path.GetExtension(fName).ToUpper.Equals(".ISF") Then
                                        Dim isfstream As Stream = _sp.getStream(fName)
                                        If isfstream Is Nothing Then
                                            imgDataNode.ErrFileCollection.Add(fName)
                                            Continue For
                                        End If
                                        Dim inkData As Ink = New Ink()
                                        ' The whole ISF stream is read into one array and loaded
                                        ' into an Ink object. If loading fails, the ink is
                                        ' disposed and the exception is rethrown out of makeImage,
                                        ' while the stream is closed in either case.
                                        Dim arr = New Byte(isfstream.Length - 1) {}
                                        Try
                                            isfstream.Read(arr, 0, isfstream.Length)
                                            inkData.Load(arr)
                                        Catch
                                            inkData.Dispose()
                                            Throw
                                        Finally
                                            isfstream.Close()
                                        End Try
                                        Dim ms As New System.IO.MemoryStream()
                                        Dim metaData As Byte()
                                        ' Saving the ink as GIF is used to measure its rendered
                                        ' size. That size fixes the transparent canvas on which
                                        ' each stroke is drawn.
                                        metaData = inkData.Save(PersistenceFormat.Gif)
                                        ms.Write(metaData, 0, metaData.Length)
                                        ms.Position = 0
                                        Dim inkBmp As Bitmap = TryCast(Image.FromStream(ms), Bitmap)
                                        ms.Close()
                                        ms.Dispose()
                                        img = New Bitmap(inkBmp.Width, inkBmp.Height, PixelFormat.Format32bppArgb)
                                        inkBmp.Dispose()
                                        Dim g1 As Graphics = Graphics.FromImage(img)

                                        ' Each stroke is rendered by procInkStroke from a fresh
                                        ' clone of the ink at canvas size and composited in stroke
                                        ' order.
                                        For i As Integer = 0 To inkData.Strokes.Count - 1
                                            Dim strokeBmp As Bitmap = imageUtil.procInkStroke(inkData.Clone(), i, img.Width, img.Height)
                                            g1.DrawImage(strokeBmp, 0, 0)
                                            strokeBmp.Dispose()
                                        Next
                                        g1.Dispose()
                                        inkData.Dispose()
                                    Else
                                        ' 章戳 images are tinted and may show a date. Other image
                                        ' files are loaded as they are, with white made
                                        ' transparent.
                                        If objList.Item(objIndex).SelectSingleNode(".//物件類型").InnerText.Equals("章戳") Then
                                            Try
                                                isShowingTime = objList.Item(objIndex).SelectSingleNode(".//章戳/@顯示時間").Value.Equals("Y")
                                                ' Eight characters are taken from position 3 of
                                                ' 產生時間. If the attribute is missing or shorter than
                                                ' 11 characters, the exception leaves timeString
                                                ' empty, and the length check below hides the date.
                                                timeString = objList.Item(objIndex).Attributes("產生時間").Value.Substring(3, 8) 'find year m/d
                                            Catch ex As Exception

                                            End Try
                                            If timeString.Length < 8 Then
                                                isShowingTime = False
                                            End If
                                            Dim renderStream As Stream
                                            If True Then
                                                renderStream = _sp.getStream(fName)
                                                If renderStream Is Nothing Then
                                                    imgDataNode.ErrFileCollection.Add(fName)
                                                    Continue For
                                                End If
                                            End If

                                            ' The stamp is copied onto a 32bpp ARGB bitmap at the
                                            ' stamp's own resolution, so that colour adjustment
                                            ' and transparency can be applied to the copy.
                                            Dim stampBmp As Bitmap = TryCast(Image.FromStream(renderStream), Bitmap)
                                            img = New Bitmap(stampBmp.Width, stampBmp.Height, PixelFormat.Format32bppArgb)
                                            img.SetResolution(stampBmp.HorizontalResolution, stampBmp.VerticalResolution)
                                            Dim g1 As Graphics = Graphics.FromImage(img)
                                            g1.DrawImage(stampBmp, 0, 0)
                                            stampBmp.Dispose()
                                            g1.Dispose()

                                            Dim cm1 As ColorMatrix

                                            ' In this matrix, red output ignores red input and
                                            ' takes the full translation term, while green and
                                            ' blue are left as they are. Black (0,0,0) thus
                                            ' becomes (255,0,0), and white stays white, which
                                            ' MakeTransparent then removes.
                                            cm1 = New ColorMatrix
                                            cm1.Matrix00 = 0 'Low Red
                                            cm1.Matrix33 = 1 ''set Transparency 0.0(Transparent)-1.0(Opaque)
                                            cm1.Matrix40 = 1
                                            cm1.Matrix44 = 1
                                            imageUtil.draw_adjusted_image(img, cm1)

                                            img.MakeTransparent(System.Drawing.Color.White)
                                        Else
                                            Dim imgStream As Stream = _sp.getStream(fName)
                                            If imgStream Is Nothing Then
                                                imgDataNode.ErrFileCollection.Add(fName)
                                                Continue For
                                            End If
                                            ' A plain image file only has its white pixels made
                                            ' transparent before drawing.
                                            img = TryCast(Image.FromStream(imgStream), Bitmap)
                                            img.MakeTransparent(System.Drawing.Color.White)
                                        End If
                                    End If
                                Else
                                    Continue For 'file not exists
                                End If
                                Dim X As Integer = 0
                                Dim Y As Integer = 0
                                Dim imgWidth As Integer = 100
                                Dim imgHeight As Integer = 100
                                ' The target area comes from the 區域 attributes, with 0,0 and
                                ' 100×100 as defaults for each missing value. The width is 右 minus
                                ' 左: 左=50 and 右=170 give width 120.
                                Try
                                    X = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//區域/@左").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    Y = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//區域/@上").Value)
                                Catch ex As Exception

                                End Try
                                Try
                                    imgWidth = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//區域/@右").Value) - X
                                Catch ex As Exception

                                End Try
                                Try
                                    imgHeight = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//區域/@下").Value) - Y
                                Catch ex As Exception

                                End Try
                                If img IsNot Nothing Then
                                    ' The image is stretched into the target area whatever its own
                                    ' size.
                                    g.DrawImage(img, X, Y, imgWidth, imgHeight)
                                    If isShowingTime Then

                                        Dim dayFont As Font = New Font("新細明體", 10)
                                        Dim drawBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
                                        ' The first four date characters are drawn at the stamp's
                                        ' top-right corner and the last four at half its height.
                                        ' With Y=40 and height 100, the second line is drawn at
                                        ' y=90.
                                        g.DrawString(timeString.Substring(0, 4), dayFont, drawBrush, X + imgWidth, Y)
                                        g.DrawString(timeString.Substring(4, 4), dayFont, drawBrush, X + imgWidth, Y + imgHeight \ 2)
                                        drawBrush.Dispose()
                                        dayFont.Dispose()
                                    End If
                                    img.Dispose()
                                End If
                            Case "貼式數位墨水", "貼式掃描意見"
                                ' Like 貼式文字意見, only the reference icon is drawn. The file path and
                                ' stream provider are kept in fn.貼式物件集合, and nothing is recorded
                                ' when the file is missing.
                                Dim fsNode = objList.Item(objIndex).SelectSingleNode(".//檔案序號")
                                If fsNode IsNot Nothing Then
                                    Dim fName = filePath & "\" & objectFileName(objectNode, fsNode.InnerText)
                                    If File.Exists(fName) Then
                                        Dim X As Integer = 0
                                        Dim Y As Integer = 0
                                        X = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@X").Value)
                                        Y = Integer.Parse(objList.Item(objIndex).SelectSingleNode(".//位置/@Y").Value)
                                        g.DrawImage(imageUtil.refImage, X, Y, imageUtil.imgWidth, imageUtil.imgHeight)
                                        fn.貼式物件集合.Add(New 貼式影像(X, Y, fName, _sp, Util.getTrackInformation(objList.Item(objIndex))))
                                    End If
                                End If
                        End Select
                    Next
                    ' Compares the sign point with the node's own sign point, which ends the walk
                    ' after the objects of that sign point have been drawn.
                    If signNode.Equals(fn.signNode) Then
                        Exit For
                    End If
                Next
            End If
            g.Dispose()
            ' The resolution is set only after all drawing, so the overlay coordinates were placed
            ' in the page's own pixel grid before the dpi was changed.
            temp.SetResolution(301, 301)
            Return temp
        End If
    End Function
    ''' <summary>
    ''' Converts a zero-based page index to the one-based page number that the PDF renderer
    ''' receives, and rasterises that page at 300 dpi.
    ''' </summary>
    Private Function getPDFBitmap(fileName As String, page As Integer) As Bitmap
        Return CType(PDFView.ImageUtil.GetImagePageFromFileForPrint(fileName, page + 1, 300, ""), Bitmap)
    End Function

    ''' <summary>
    ''' Assigns value to the ByRef target and returns it, so that an assignment can be used inside
    ''' an expression.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function


    ''' <summary>
    ''' The path is started through the shell, so the file opens in whatever application is
    ''' associated with its type.
    ''' </summary>
    Private Sub openExtFile(filePath As String)
        Try
            Process.Start(filePath)
        Catch ew As ComponentModel.Win32Exception
            ' Only a Win32Exception is caught. Its message reports a missing file when the path
            ' does not exist, and otherwise reports that no application is associated.
            Dim reason As String = "沒有關聯的應用程式"
            If (Not System.IO.File.Exists(filePath)) Then
                reason = "檔案不存在"
            End If
            MessageBox.Show("無法開啟檔案，最有可能的原因是" + reason, "開啟檔案")
        End Try
    End Sub

End Class
