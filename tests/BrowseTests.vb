Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.DataAcess

''' <summary>
''' Browsing a checked package in treeViewSignSteps, and 檢測文書本文(訊息)檔, through the main form's own
''' handlers.
''' </summary>
Public Class BrowseTests
    ''' <summary>
    ''' Flags lets the reflection helpers reach private handlers, controls and fields as well as
    ''' public ones, because the tests drive frmDetailScreen only through its own members.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' Member reads a property of that name first and falls back to a field; if neither exists,
    ''' GetField gives Nothing and the call throws, which fails the test at that read.
    ''' </summary>
    Private Shared Function Member(f As Object, name As String) As Object
        Dim p As PropertyInfo = f.GetType().GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(f)
        Return f.GetType().GetField(name, Flags).GetValue(f)
    End Function

    ''' <summary>
    ''' Run calls a form method by name with the given arguments; the tests pass Nothing as the
    ''' sender and build the event arguments themselves.
    ''' </summary>
    Private Shared Sub Run(f As Object, name As String, ParamArray args As Object())
        f.GetType().GetMethod(name, Flags).Invoke(f, args)
    End Sub

    ''' <summary>
    ''' Child returns the first direct child whose text matches exactly; First throws when there is
    ''' none, so a missing tree entry fails the test at this lookup.
    ''' </summary>
    Private Shared Function Child(n As TreeNode, text As String) As TreeNode
        Return n.Nodes.Cast(Of TreeNode).First(Function(c) c.Text = text)
    End Function

    ''' <summary>A fresh install copy, its DTDs and log database in use.</summary>
    Private Shared Function NewSetup() As String
        ' XMLFile's resolver, settings and rules and the configuration connection are assigned
        ' through the type, not an instance, so each test sets them before it builds an XMLFile or
        ' opens the form. DTD lookups then resolve under the new install's DTDS folder, and the
        ' log goes to that install's database through the ODBC SQLite3 driver.
        Dim install As String = ProgramRunner.NewInstall()
        XMLFile._xmlResolver = New myXmlResolver(Path.Combine(install, "DTDS"))
        XMLFile.settings = New String() {"DI", "PDF", "TIF", "PNG", "TXT"}
        XMLFile.rules = New DataRuleCollection(Path.Combine(install, "Datas", "rules.xml"))
        configuration.連結方式 = configuration.ConnectionType.ODBC
        configuration.連結字串 = "Driver=SQLite3;Database=" & Path.Combine(install, "Datas", "log2.mdb")
        Return install
    End Function

    Private Shared Sub WritePdf(file As String)
        ' The page stream's length is written into its /Length entry, so the content string and
        ' that number must stay in step.
        Dim content As String = "BT /F1 24 Tf 40 200 Td (PDF page) Tj ET"
        Dim objs As String() = {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 200 280] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
            "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
        ' Every string here is ASCII, so sb.Length counts bytes and can serve directly as a byte
        ' offset. The first object starts at offset 9, the length of the header plus its line
        ' feed.
        Dim sb As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objs.Length - 1
            ' The offset is taken before appending, so it points at the object's "N 0 obj" line,
            ' which is what an xref entry must give.
            offsets.Add(sb.Length)
            sb.Append((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
        Next
        ' startxref must give the byte offset of the xref keyword, which is the builder's length
        ' at this point.
        Dim xref As Integer = sb.Length
        ' The table covers objs.Length + 1 entries, six here, because entry 0 is the free-list
        ' head. Each entry is a 10-digit offset, a 5-digit generation and a type letter, ended by
        ' a space and a line feed.
        sb.Append("xref" & vbLf & "0 " & (objs.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o As Integer In offsets
            sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        sb.Append("trailer" & vbLf & "<< /Size " & (objs.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        IO.File.WriteAllText(file, sb.ToString, Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' A package with two signing steps: 王小明's 文稿 (three-page TIF with a text opinion and a pasted
    ''' text note on its page), its DI and an attachment; 李大同's 文稿 with a PDF page file and a PNG
    ''' page file; a comment in each step.
    ''' </summary>
    Private Shared Function NewPackage() As String
        ' A fresh folder for each call keeps the tests from sharing or overwriting each other's
        ' files.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "i6_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        ' page.tif comes from the test output folder. The tests turn to its second page, so it
        ' must hold more than one page.
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "browse", "page.tif"), Path.Combine(folder, "page.tif"))
        WritePdf(Path.Combine(folder, "doc.pdf"))
        ' A blank 300 by 400 bitmap saved as PNG serves as a one-page page file.
        Using png As New Bitmap(300, 400)
            png.Save(Path.Combine(folder, "scan.png"), Imaging.ImageFormat.Png)
        End Using
        IO.File.WriteAllText(Path.Combine(folder, "doc.di"), "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 函 SYSTEM ""104_2_utf8.dtd"">" & vbLf & "<函><主旨>測試主旨</主旨></函>")
        IO.File.WriteAllText(Path.Combine(folder, "att.txt"), "附件")
        Dim file As String = Path.Combine(folder, "package.xml")
        ' 原始檔序號 values point into each step's 檔案清單. In the first step, 1 is doc.di, 2 is page.tif
        ' and 3 is att.txt. The page's 文件夾識別碼 PG1 ties both 簽核物件 with 物件識別碼 PG1 to that page. In
        ' the second step, 5, 6 and 7 are doc.pdf, scan.png and page.tif.
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd"">" & vbLf &
            "<電子封裝檔><封裝檔內容><封裝檔資訊>電子檔案</封裝檔資訊><電子檔案><線上簽核><線上簽核資訊>" &
            "<簽核點定義><Object>" &
            "<異動資訊><簽核人員><姓名>王小明</姓名></簽核人員><簽章時間>11303051010</簽章時間><簽核意見>擬准</簽核意見></異動資訊>" &
            "<簽核物件 物件識別碼=""PG1"" 頁面顯示=""Y""><物件類型>文字意見</物件類型><位置 X=""10"" Y=""10""/><文字內容>同意</文字內容></簽核物件>" &
            "<簽核物件 物件識別碼=""PG1"" 頁面顯示=""Y""><物件類型>貼式文字意見</物件類型><位置 X=""200"" Y=""300""/><文字內容>請核示</文字內容></簽核物件>" &
            "<簽核資訊><簽核文件夾>" &
            "<文稿 原始檔序號=""1"" 文件夾識別碼=""F1""><文稿頁面檔><文稿頁面清單><頁面 原始檔序號=""2"" 影像檔序號=""2"" 文件夾識別碼=""PG1""/></文稿頁面清單></文稿頁面檔>" &
            "<附件清單><附件><電子檔格式附件 原始檔序號=""3""/></附件></附件清單></文稿>" &
            "<檔案清單><電子檔案資訊 原始檔序號=""1""><檔案名稱>doc.di</檔案名稱></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""2""><檔案名稱>page.tif</檔案名稱></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""3""><檔案名稱>att.txt</檔案名稱></電子檔案資訊></檔案清單>" &
            "</簽核文件夾></簽核資訊></Object></簽核點定義>" &
            "<簽核點定義><Object>" &
            "<異動資訊><簽核人員><姓名>李大同</姓名></簽核人員><簽章時間>11303061010</簽章時間><簽核意見>如擬</簽核意見></異動資訊>" &
            "<簽核資訊><簽核文件夾>" &
            "<文稿 原始檔序號=""4""><文稿頁面檔><文稿頁面清單><頁面 原始檔序號=""5""/><頁面 原始檔序號=""6""/><頁面 原始檔序號=""7""/></文稿頁面清單></文稿頁面檔></文稿>" &
            "<檔案清單><電子檔案資訊 原始檔序號=""4""><檔案名稱>doc.di</檔案名稱></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""5""><檔案名稱>doc.pdf</檔案名稱></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""6""><檔案名稱>scan.png</檔案名稱></電子檔案資訊>" &
            "<電子檔案資訊 原始檔序號=""7""><檔案名稱>page.tif</檔案名稱></電子檔案資訊></檔案清單>" &
            "</簽核文件夾></簽核資訊></Object></簽核點定義>" &
            "</線上簽核資訊></線上簽核></電子檔案></封裝檔內容></電子封裝檔>")
        Return file
    End Function

    ''' <summary>The checked package's file node selected, as a click in treeViewFiles does.</summary>
    Private Shared Function Browse(f As Object, package As String) As TreeView
        ' The package must load as viewable before its tree node is of any use.
        Dim xf As New XMLFile(package, False, False, "")
        Assert.True(xf.viewable)
        ' The event arguments carry the file's own tree node, as a click in treeViewFiles would,
        ' and the handler fills treeViewSignSteps.
        Run(f, "treeViewFiles_AfterSelect", Nothing, New TreeViewEventArgs(xf.xMLFileTreeNode))
        Return CType(Member(f, "treeViewSignSteps"), TreeView)
    End Function

    Private Shared Sub SelectNode(f As Object, n As TreeNode)
        ' The tests select a node before reading its children or its content, so whatever the
        ' handler loads for that node is in place first.
        Run(f, "treeViewSignSteps_AfterSelect", Nothing, New TreeViewEventArgs(n))
    End Sub

    <Fact>
    Public Sub BrowseStepsDocumentsPagesDiAndComments()
        NewSetup()
        Using f As New Com.Fennono.DigitalFilesToolKits.frmDetailScreen
            Dim tv As TreeView = Browse(f, NewPackage())
            ' The top-level nodes are the signers, in the order of their 簽核點定義 elements.
            Assert.Equal({"王小明", "李大同"}, tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)

            Dim step1 As TreeNode = tv.Nodes(0)
            SelectNode(f, step1)
            Assert.Equal({"文稿", "文書本文檔(DI)", "簽核意見"}, step1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
            ' The attachment is listed under the DI node, with its file name in the node text.
            Dim att As FileTreeNode = CType(Child(Child(step1, "文書本文檔(DI)"), "附件(att.txt)"), FileTreeNode)
            Assert.EndsWith("att.txt", att.filePath)

            ' The document's first TIF page at 25%, with the pasted note that opens PostObjecViewer.
            Dim doc As ImageTreeNode = CType(Child(step1, "文稿"), ImageTreeNode)
            SelectNode(f, doc)
            Dim viewer As Object = Member(f, "picViewer")
            ' A 100 by 140 image at 25% means a 400 by 560 page (100 / 0.25 and 140 / 0.25).
            Assert.Equal(New Size(100, 140), CType(viewer.Image, Image).Size)
            ' The pasted note sits at 200,300 in page units, which is 50,75 at 0.25 scale, so the
            ' view point 55,80 falls inside it. The plain 文字意見 at 10,10 is not a pasted object.
            Dim note As 貼式物件 = doc.貼式物件集合.取得貼式物件(55, 80, 0.25F)
            Assert.Equal("請核示", CType(note, 貼式文字).文字)
            ' Next page, then fit to the viewer's height.
            Run(f, "buttonNextPage_Click", Nothing, EventArgs.Empty)
            ' Page numbers start at 1, so after one turn the form is on page 2.
            Assert.Equal(2, Member(f, "_currPage"))
            Assert.NotNull(viewer.Image)
            Run(f, "buttonPageFit_Click", Nothing, EventArgs.Empty)
            ' Fitting to the viewer's height scales the 560-pixel page to the height minus 10; for
            ' example, a 290-high viewer gives CInt(280 * 100 / 560) = 50.
            Assert.Equal(CInt(((viewer.Height - 10) * 100) / 560), Member(f, "_currRatio"))

            ' The DI as PDF in the PDF viewer.
            SelectNode(f, Child(step1, "文書本文檔(DI)"))
            ' The viewer's FileName may use backslashes, so they are turned into the local
            ' separator before the file is checked.
            Dim pdf As String = CType(Member(f, "PdfViewer1"), PDFView.PDFViewer).FileName
            Assert.True(New FileInfo(pdf.Replace("\"c, Path.DirectorySeparatorChar)).Length > 0)

            ' The step's comments in their grid.
            SelectNode(f, Child(step1, "簽核意見"))
            Dim grid As DataGridView = CType(Member(f, "DataGridView1"), DataGridView)
            ' The first row holds the step's own 簽核意見.
            Assert.Equal("擬准", CType(grid.DataSource, DataTable).Rows(0)("簽核意見"))

            ' The second step's PDF page file in the PDF viewer.
            Dim step2 As TreeNode = tv.Nodes(1)
            SelectNode(f, step2)
            ' The second step's page files are PageTreeNodes directly under the step, found here
            ' by their image path.
            Dim pdfPage As PageTreeNode = step2.Nodes.OfType(Of PageTreeNode).First(Function(p) p.imagePath.EndsWith("doc.pdf"))
            SelectNode(f, pdfPage)
            ' A PDF page file is shown from its own path, not from a converted copy.
            Assert.Equal(pdfPage.imagePath, CType(Member(f, "PdfViewer1"), PDFView.PDFViewer).FileName)
        End Using
    End Sub

    ''' <summary>
    ''' A step with a second 異動資訊 holding more comments than the first lists each signer's own
    ''' comments; a pasted scan note whose file is named by 原始檔序號 is placed on its page.
    ''' </summary>
    <Fact>
    Public Sub LaterSignerCommentsAndPastedScanNote()
        NewSetup()
        Dim package As String = NewPackage()
        ' The first Replace adds a later 異動資訊 with two comments after the first one. The second
        ' Replace puts a 貼式掃描意見 on PG1 whose 檔案序號 3 is att.txt's 原始檔序號.
        IO.File.WriteAllText(package, IO.File.ReadAllText(package).
            Replace("<簽核意見>擬准</簽核意見></異動資訊>", "<簽核意見>擬准</簽核意見></異動資訊><異動資訊><簽核人員><姓名>張三</姓名></簽核人員><簽章時間>11303051110</簽章時間><簽核意見>同意</簽核意見><簽核意見>請核示</簽核意見></異動資訊>").
            Replace("<簽核資訊><簽核文件夾><文稿 原始檔序號=""1""", "<簽核物件 物件識別碼=""PG1"" 頁面顯示=""Y""><物件類型>貼式掃描意見</物件類型><檔案序號>3</檔案序號><位置 X=""40"" Y=""40""/></簽核物件><簽核資訊><簽核文件夾><文稿 原始檔序號=""1"""))
        Using f As New Com.Fennono.DigitalFilesToolKits.frmDetailScreen
            Dim step1 As TreeNode = Browse(f, package).Nodes(0)
            SelectNode(f, step1)
            SelectNode(f, Child(step1, "簽核意見"))
            Dim rows As DataTable = CType(CType(Member(f, "DataGridView1"), DataGridView).DataSource, DataTable)
            ' One row per comment, in document order: the first signer's comment, then both of the
            ' later signer's.
            Assert.Equal({"擬准", "同意", "請核示"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("簽核意見").ToString).ToArray)

            Dim doc As ImageTreeNode = CType(Child(step1, "文稿"), ImageTreeNode)
            ' Rendering page 1 is what places the page's objects. The bitmap is disposed at once,
            ' since only the collection it fills is checked.
            doc.xmlFile.makeImage(doc, 1).Dispose()
            Assert.Equal(1, doc.貼式物件集合.OfType(Of 貼式影像).Count)
        End Using
    End Sub

    ''' <summary>
    ''' After a page file the document's own pages turn (not the page file's), and after a document's
    ''' second page a one-page file has no previous page. 列印 on page 2 of a TIF page file draws that
    ''' page (its "2" at 200,365) at its size.
    ''' </summary>
    <Fact>
    Public Sub PageTurningFollowsTheShownItem()
        NewSetup()
        Using f As New Com.Fennono.DigitalFilesToolKits.frmDetailScreen
            Dim tv As TreeView = Browse(f, NewPackage())
            Dim step1 As TreeNode = tv.Nodes(0)
            Dim step2 As TreeNode = tv.Nodes(1)
            SelectNode(f, step1)
            SelectNode(f, step2)
            ' Both nodes are looked up once and then selected alternately, so each switch runs the
            ' handler again on the same node.
            Dim png As PageTreeNode = step2.Nodes.OfType(Of PageTreeNode).First(Function(p) p.imagePath.EndsWith("scan.png"))
            Dim doc As TreeNode = Child(step1, "文稿")

            SelectNode(f, png)
            SelectNode(f, doc)
            ' After the one-page PNG was shown, selecting the document must enable Next again, and
            ' Next must turn the document's TIF pages, shown by its 100 by 140 page size.
            Assert.True(CType(Member(f, "buttonNextPage"), Button).Enabled)
            Run(f, "buttonNextPage_Click", Nothing, EventArgs.Empty)
            Assert.Equal(New Size(100, 140), CType(Member(f, "picViewer").Image, Image).Size)

            SelectNode(f, png)
            ' Even though the document was last on its second page, the one-page PNG starts at its
            ' first page, so Previous is off.
            Assert.False(CType(Member(f, "buttonPrevPage"), Button).Enabled)

            SelectNode(f, step2.Nodes.OfType(Of PageTreeNode).First(Function(p) p.imagePath.EndsWith("page.tif")))
            Run(f, "buttonNextPage_Click", Nothing, EventArgs.Empty)
            ' The sheet is cleared to white, so any black pixel can only come from the drawn page.
            Using sheet As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(sheet)
                g.Clear(Color.White)
                ' Both the margin bounds and the page bounds are the whole 850 by 1100 sheet, and
                ' no page settings are given.
                Run(f, "pd_PrintPage", Nothing, New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 850, 1100), New Rectangle(0, 0, 850, 1100), Nothing))
                Assert.Equal(Color.Black.ToArgb, sheet.GetPixel(200, 365).ToArgb)
            End Using
        End Using
    End Sub

    ''' <summary>Without signing steps the scan page groups are listed; a multi-page scan TIF turns its pages.</summary>
    <Fact>
    Public Sub BrowseScanPageGroup()
        NewSetup()
        ' NewPackage is called only for its folder, which already holds page.tif.
        Dim folder As String = Path.GetDirectoryName(NewPackage())
        Dim file As String = Path.Combine(folder, "scan.xml")
        ' The envelope has a 歸檔掃描影像 group with page.tif and no 線上簽核 section.
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 電子封裝檔 SYSTEM ""104_erencaps_utf8.dtd"">" & vbLf &
            "<電子封裝檔><封裝檔內容><封裝檔資訊>電子影音檔案</封裝檔資訊><電子檔案><歸檔掃描影像><頁面群組 群組型別=""公文"">" &
            "<電子影音檔案資訊><檔案名稱>page.tif</檔案名稱></電子影音檔案資訊></頁面群組></歸檔掃描影像></電子檔案></封裝檔內容></電子封裝檔>")
        Using f As New Com.Fennono.DigitalFilesToolKits.frmDetailScreen
            Dim tv As TreeView = Browse(f, file)
            SelectNode(f, tv.Nodes(0))
            ' Inside the page group, the scan file is found by its file name.
            SelectNode(f, Child(tv.Nodes(0), "page.tif"))
            Assert.True(CType(Member(f, "buttonNextPage"), Button).Enabled)
            Run(f, "buttonNextPage_Click", Nothing, EventArgs.Empty)
            Assert.Equal(2, Member(f, "_currPage"))
            Assert.NotNull(Member(f, "picViewer").Image)
        End Using
    End Sub

    ''' <summary>1_2: a DI checked against its DTD, previewed as PDF and recorded; a DTD error listed with its line and no 無錯誤 row recorded.</summary>
    <Fact>
    Public Sub CheckDiPreviewAndDtdError()
        Dim install As String = NewSetup()
        Dim folder As String = Path.GetDirectoryName(NewPackage())
        Dim bad As String = Path.Combine(folder, "bad.di")
        ' bad.di puts the undeclared element on its fourth line: declaration, DOCTYPE, the <函>
        ' tag, then <未宣告>.
        IO.File.WriteAllText(bad, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<!DOCTYPE 函 SYSTEM ""104_2_utf8.dtd"">" & vbLf & "<函>" & vbLf & "<未宣告>x</未宣告>" & vbLf & "</函>")
        Using f As New Com.Fennono.DigitalFilesToolKits.frmDetailScreen
            CType(Member(f, "txtCheckDIPath"), TextBox).Text = Path.Combine(folder, "doc.di")
            ' Button6_Click checks the DI named in txtCheckDIPath, shows it as PDF in PdfViewer2,
            ' sets the DTD label and records the check.
            Run(f, "Button6_Click", Nothing, EventArgs.Empty)
            Dim pdf As String = CType(Member(f, "PdfViewer2"), PDFView.PDFViewer).FileName
            Assert.True(New FileInfo(pdf.Replace("\"c, Path.DirectorySeparatorChar)).Length > 0)
            Assert.Equal("DTD驗證格式正確", CType(Member(f, "labelDTDErrorDetailDI"), Label).Text)
            Dim rows As DataTable = CommonDB.Select("FileName,ErrorMessage", "", "Files")
            ' The fresh install's log database holds only this one check.
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("無錯誤", rows.Rows(0)("ErrorMessage"))

            CType(Member(f, "txtCheckDIPath"), TextBox).Text = bad
            Run(f, "Button6_Click", Nothing, EventArgs.Empty)
            ' The error text carries ";行:" with the line number, here 4, and RichTextBox2 has that
            ' line's element selected.
            Assert.Contains(";行:4", CType(Member(f, "labelDTDErrorDetailDI"), Label).Text)
            Assert.Equal("<未宣告>x</未宣告>", CType(Member(f, "RichTextBox2"), RichTextBox).SelectedText)
            ' The row count stays at one, so the failed check added no row.
            Assert.Equal(1, CommonDB.Select("FileName", "", "Files").Rows.Count)
        End Using
    End Sub
End Class
