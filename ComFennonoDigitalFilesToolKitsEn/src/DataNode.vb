Imports System.IO
Imports System.Xml
Imports System.Drawing
Imports System.Collections.Specialized

''' <summary>
''' 資料內容
''' </summary>
Public Class DataNode
    ''' <summary>
    ''' Shared by every node built from the same package; makeTreeView passes it on to the tree
    ''' nodes it creates.
    ''' </summary>
    Private _xMLFile As XMLFile
    Private _Text As String
    ''' <summary>
    ''' Starts empty; callers fill it through DataNodes, which returns this same list rather than a
    ''' copy.
    ''' </summary>
    Private _dataNodes As List(Of DataNode)

    ''' <summary>
    ''' 樣式名稱
    ''' </summary>
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        Me._Text = Text
        Me._xMLFile = xMLFile
        Me._dataNodes = New List(Of DataNode)
    End Sub

    ''' <summary>
    ''' 檔案
    ''' </summary>
    Public ReadOnly Property xmlFile() As XMLFile
        Get
            Return _xMLFile
        End Get
    End Property

    ''' <summary>
    ''' 節點資料
    ''' </summary>
    Public ReadOnly Property DataNodes() As List(Of DataNode)
        Get
            Return _dataNodes
        End Get
    End Property

    ''' <summary>
    ''' 產生對應的樹狀節點加入 nodes，節點資料依序加在其下
    ''' </summary>
    Public Sub makeTreeView(ByVal nodes As TreeNodeCollection)
        Dim tn As TreeNode
        ' The concrete type picks the tree node class; types without their own branch, such as
        ' ImageDataNode or FileDataNode, become DirTreeNode.
        If TypeOf Me Is FlowNodeDataNode Then
            tn = New FlowNodeTreeNode(_Text, _xMLFile, CType(Me, FlowNodeDataNode).signNode)
        ElseIf TypeOf Me Is ScanPageGroupDataNode Then
            tn = New ScanPageGroupTreeNode(_Text, _xMLFile, CType(Me, ScanPageGroupDataNode).scanPageGroupNode)
        ElseIf TypeOf Me Is AttachmentDataNode Then
            tn = New AttachmentTreeNode(_Text, _xMLFile)
        Else
            tn = New DirTreeNode(_Text, 2, 2)
        End If
        nodes.Add(tn)
        For Each dn As DataNode In _dataNodes
            dn.makeTreeView(tn.Nodes)
        Next
    End Sub

End Class

''' <summary>
''' 資料內容
''' </summary>
Public Class FlowNodeDataNode
    Inherits DataNode
    Private _signNode As SignNode

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal signNode As SignNode)
        MyBase.New(Text, xMLFile)
        Me._signNode = signNode
    End Sub

    ''' <summary>
    ''' 資料檔案
    ''' </summary>
    Public ReadOnly Property signNode() As SignNode
        Get
            Return _signNode
        End Get
    End Property

End Class

''' <summary>
''' 資料內容之文書清單
''' </summary>
Public Class ScanPageGroupDataNode
    Inherits DataNode
    Private _scanPageGroupNode As ScanPageGroupNode

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal scanPageGroupNode As ScanPageGroupNode)
        MyBase.New(Text, xMLFile)
        Me._scanPageGroupNode = scanPageGroupNode
    End Sub

    ''' <summary>
    ''' 資料檔案
    ''' </summary>
    Public ReadOnly Property scanPageGroupNode() As ScanPageGroupNode
        Get
            Return _scanPageGroupNode
        End Get
    End Property
End Class

''' <summary>
''' 資料內容之附件
''' </summary>
Public Class AttachmentDataNode
    Inherits DataNode

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
    End Sub
End Class

''' <summary>
''' 影像資料來源
''' </summary>
Public MustInherit Class BaseImageDataNode

    Inherits DataNode

    ''' <summary>
    ''' Defaults describe a single-page file: one file per page and a multi-page count of 0, until a
    ''' subclass inspects the file.
    ''' </summary>
    Protected _isOneFileOnePage As Boolean = True
    Protected _oneFileMutiPageCount As Integer
    Protected _pageCount As Integer
    Private _errFileCollection As New stringCollection

    ''' <summary>
    ''' 頁數
    ''' </summary>
    Public ReadOnly Property pageCount() As Integer
        Get
            Return _pageCount
        End Get
    End Property

    ''' <summary>
    ''' 一檔一頁
    ''' </summary>
    Public ReadOnly Property isOneFileOnePage() As Boolean
        Get
            Return _isOneFileOnePage
        End Get
    End Property

    ''' <summary>
    ''' 一檔多頁
    ''' </summary>
    Public ReadOnly Property oneFileMutiPageCount() As Integer
        Get
            Return _oneFileMutiPageCount
        End Get
    End Property

    ''' <summary>
    ''' 錯誤檔集合
    ''' </summary>
    Public ReadOnly Property ErrFileCollection() As stringCollection
        Get
            Return _errFileCollection
        End Get
    End Property

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)

    End Sub
End Class

''' <summary>
''' 影像資料來源
''' </summary>
Public Class ImageDataNode
    Inherits BaseImageDataNode
    Private _fid As String
    Private _signNode As SignNode
    Private _nlPages As XmlNodeList = Nothing
    Public 貼式物件集合 As New 貼式物件集合

    Private _fileExtension As String

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile, ByVal fid As String, ByVal signNode As SignNode, ByVal isAtt As Boolean)
        MyBase.New(Text, xMLFile)

        ' Takes the first element anywhere in the document whose 文件夾識別碼 equals fid; if there is
        ' none, page fields keep their defaults and only fid and signNode are stored.
        Dim n As XmlNode = xMLFile.xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" & fid & """]")


        If Not n Is Nothing Then
            Dim pageNumber As XmlNode
            ' The element name decides which page elements count: 簽核文稿 takes only 頁面 children of
            ' its 頁面清單, the other kinds take 頁面 at any depth, and 附件 also counts 電子檔格式附件 elements,
            ' merged in document order.
            Select Case n.Name
                Case "簽核文稿"
                    _nlPages = n.SelectNodes("頁面清單/頁面")

                Case "附件參照"
                    _nlPages = n.SelectNodes(".//頁面")
                Case "來文內容"
                    _nlPages = n.SelectNodes(".//頁面")
                Case "文稿"
                    _nlPages = n.SelectNodes(".//頁面")
                Case "附件"
                    _nlPages = n.SelectNodes(".//頁面 | .//電子檔格式附件")
            End Select


            ' Three matched page elements give a page count of 3; a PDF source file replaces this
            ' count further down.
            _pageCount = _nlPages.Count

            pageNumber = Nothing
            ' If any 電子檔案資訊 carries 原始檔序號, the first page's 影像檔序號 is matched against that
            ' attribute, otherwise against 序號; an empty page list or a missing attribute throws
            ' here and is swallowed, leaving pageNumber Nothing.
            Try
                If xmlFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                    pageNumber = xmlFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & _nlPages(0).Attributes("影像檔序號").Value & """]")
                Else
                    pageNumber = xmlFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@序號=""" & _nlPages(0).Attributes("影像檔序號").Value & """]")
                End If
            Catch ex As Exception

            End Try
            ' File names in the XML are relative to the package folder, so the folder path and a
            ' backslash are prefixed.
            Dim fileName As String = xmlFile.filePath & "\"

            If Not pageNumber Is Nothing Then
                fileName = fileName & pageNumber.SelectSingleNode("檔案名稱").InnerText
            Else
                ' When no entry was found above, the first page's own 原始檔序號 is used to look up the
                ' file name instead.
                fileName = fileName & xmlFile.xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" & _nlPages(0).Attributes("原始檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
            End If
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' A path that resolves outside the package folder is neither opened as an image nor
            ' counted as a PDF.
            Dim isInFolder As Boolean = IsInsideFolder(xmlFile.filePath, fileName)
            ' A TIFF with more than one frame marks one file holding many pages, e.g. 4 frames set
            ' isOneFileOnePage False and oneFileMutiPageCount 4 while pageCount keeps the XML
            ' count; Using releases the file afterwards.
            If isInFolder AndAlso fileInfo.Extension.ToString.ToLower.Equals(".tif") AndAlso System.IO.File.Exists(fileName) Then
                Using img As Image = Image.FromFile(fileName)
                Dim fd As System.Guid = img.FrameDimensionsList(0)
                Dim fdm As Drawing.Imaging.FrameDimension = New Drawing.Imaging.FrameDimension(fd)
                Dim num As Integer = img.GetFrameCount(fdm)
                If num > 1 Then
                    Me._isOneFileOnePage = False
                    Me._oneFileMutiPageCount = num
                End If
                End Using
            End If

            ' For a PDF the page count comes from scanning the file's text, not from the XML page
            ' list.
            If isInFolder AndAlso fileInfo.Extension.ToString.ToUpper.Equals(".PDF") Then
                Me._pageCount = GetNoOfPagesPDF(fileName)
            End If
            ' Stored upper-case with its dot, e.g. ".PDF", which is what getFileExtension returns.
            Me._fileExtension = fileInfo.Extension.ToString.ToUpper()
        End If

        Me._fid = fid
        Me._signNode = signNode
    End Sub

    ''' <summary>
    ''' The separator appended to folder stops a sibling such as C:\pkg2\a.tif passing for C:\pkg,
    ''' and GetFullPath resolves .. first, so C:\pkg\..\x\a.tif becomes C:\x\a.tif and returns
    ''' False; case is ignored.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal fileName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(folder & "\")
        Dim fullPath As String = Path.GetFullPath(fileName)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    'http://www.codeproject.com/KB/string/how_many_pages_in_document.aspx
    Public Function GetNoOfPagesPDF(ByVal fileName As String) As Integer
        Dim strContent As String
        Using objFs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Using objStreamReader As New StreamReader(objFs)
                strContent = objStreamReader.ReadToEnd()
            End Using
        End Using

        ' "/Type" and "/Page" may be separated by any whitespace and must be followed by a
        ' character other than s, which excludes /Pages tree nodes; one /Type /Pages plus three
        ' /Type /Page objects returns 3.
        Dim objRegEx As New System.Text.RegularExpressions.Regex("/Type\s*/Page[^s]")
        Dim objMatches As System.Text.RegularExpressions.MatchCollection = objRegEx.Matches(strContent)
        Return objMatches.Count
    End Function
    ''' <summary>
    ''' 取得影像 REQF008-103
    ''' </summary>
    Public Function imageFile(ByVal pageNumber As Integer) As String
        If pageNumber > _pageCount Then
            Return String.Empty
        End If
        Try
            Dim fileName As String = ""
            ' Although the query starts at _signNode.xmlNode, the leading // searches the whole
            ' owning document; only 序號 is matched here, not 原始檔序號.
            fileName = _signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@序號=""" & _nlPages(pageNumber - 1).Attributes("影像檔序號").Value & """]").SelectSingleNode("檔案名稱").InnerText
            Dim fullName As String = String.Format("{0}\{1}", xmlFile.filePath, fileName)
            ' Same containment rule as the constructor: a name resolving outside the package
            ' folder gives String.Empty instead of a path.
            If Not IsInsideFolder(xmlFile.filePath, fullName) Then
                Return String.Empty
            End If
            Return fullName
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' 用頁數取得特定的文件夾識別碼
    ''' </summary>
    Public Function 文件夾識別碼(ByVal pageNumber As Integer) As String
        Dim 識別碼 As String
        If pageNumber > _pageCount Then
            Return String.Empty
        End If
        Try
            識別碼 = _nlPages(pageNumber - 1).Attributes("文件夾識別碼").Value
            Return 識別碼
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' 文件夾識別碼
    ''' </summary>
    Public ReadOnly Property fid() As String
        Get
            Return _fid
        End Get
    End Property

    ''' <summary>
    ''' 簽核文稿設定 REQF009-84
    ''' </summary>
    Public ReadOnly Property signNode() As SignNode
        Get
            Return _signNode
        End Get
    End Property


    ''' <summary>
    ''' 取得副檔名
    ''' </summary>
    Public ReadOnly Property getFileExtension() As String
        Get
            Return Me._fileExtension
        End Get
    End Property

End Class


''' <summary>
''' di
''' </summary>
Public Class DiDataNode
    Inherits DataNode
    Private _diPath As String

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal diPath As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
        Me._diPath = diPath
    End Sub

    Public ReadOnly Property diPath() As String
        Get
            Return _diPath
        End Get
    End Property
End Class

''' <summary>
''' 檔案
''' </summary>
Public Class FileDataNode
    Inherits DataNode
    Private _filePath As String

    ''' <summary>
    ''' 節點說明
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal filePath As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
        Me._filePath = filePath
    End Sub

    ''' <summary>
    ''' 檔案
    ''' </summary>
    Public ReadOnly Property filePath() As String
        Get
            Return _filePath
        End Get
    End Property
End Class


''' <summary>
''' 頁面
''' </summary>
Public Class PageDataNode
    Inherits DataNode
    Private _imagePath As String
    Protected _oneFileMutiPageCount As Integer

    ''' <summary>
    ''' 一檔多頁
    ''' </summary>
    Public ReadOnly Property oneFileMutiPageCount() As Integer
        Get
            Return _oneFileMutiPageCount
        End Get
    End Property

    ''' <summary>
    ''' The path is used as given, with no folder containment or existence check before a TIFF is
    ''' opened.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal imagePath As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
        Me._imagePath = imagePath
        Dim fileInfo As New System.IO.FileInfo(imagePath)
        ' ToLower lets .TIF match as well, while .tiff does not; a single-frame file leaves
        ' oneFileMutiPageCount at 0.
        If fileInfo.Extension.ToString.ToLower.Equals(".tif") Then
            Using img As Image = Image.FromFile(imagePath)
            Dim fd As System.Guid = img.FrameDimensionsList(0)
            Dim fdm As Drawing.Imaging.FrameDimension = New Drawing.Imaging.FrameDimension(fd)
            Dim num As Integer = img.GetFrameCount(fdm)
            If num > 1 Then
                Me._oneFileMutiPageCount = num
            End If
            End Using
        End If

    End Sub

    ''' <summary>
    ''' 影像路徑
    ''' </summary>
    Public ReadOnly Property imagePath() As String
        Get
            Return _imagePath
        End Get
    End Property
End Class

''' <summary>
''' 意見
''' </summary>
Public Class CommentDataNode
    Inherits DataNode
    ''' <summary>
    ''' Held by reference and returned by table as the same object.
    ''' </summary>
    Private _table As DataTable
    Private _Text1 As String

    Public Property Text1() As String
        Get
            Return _Text1
        End Get
        Set(ByVal value As String)
            _Text1 = value
        End Set
    End Property

    Public Sub New(ByVal Text As String, ByVal table As DataTable, ByVal xMLFile As XMLFile, ByVal Text1 As String)
        MyBase.New(Text, xMLFile)
        Me._table = table
        Me._Text1 = Text1
    End Sub

    Public ReadOnly Property table() As DataTable
        Get
            Return _table
        End Get
    End Property

End Class

''' <summary>
''' 掃描檔
''' </summary>
Public Class ScanImageDataNode
    Inherits BaseImageDataNode

    ''' <summary>
    ''' Text is the image file name relative to the package folder; pageCount starts at 1 and stays
    ''' there for non-TIFF files, for paths resolving outside the folder, and when reading the TIFF
    ''' throws.
    ''' </summary>
    Public Sub New(ByVal Text As String, ByVal xMLFile As XMLFile)
        MyBase.New(Text, xMLFile)
        _pageCount = 1
        ' Joined with '/', which GetFullPath normalises before the containment test.
        Dim imagePath As String = xMLFile.filePath & Path.AltDirectorySeparatorChar & Text
        Dim fileInfo As New System.IO.FileInfo(imagePath)
        If fileInfo.Extension.ToString.ToLower.Equals(".tif") AndAlso IsInsideFolder(xMLFile.filePath, imagePath) Then
            Try
                Me._pageCount = Me.pageNumber(imagePath)
            Catch ex As Exception
                Me._pageCount = 1
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens the file only to count frames; Using disposes the image so the file is not left
    ''' locked.
    ''' </summary>
    Public Function pageNumber(ByVal filePath As String) As Integer
        Using img As Image = Image.FromFile(filePath)
            Return getPageNumber(img)
        End Using
    End Function

    ''' <summary>
    ''' The caller keeps ownership of image; it is not disposed here.
    ''' </summary>
    Public Function pageNumber(ByVal image As Image) As Integer
        Return getPageNumber(image)
    End Function

    ''' <summary>
    ''' Same containment test as in ImageDataNode, repeated here because that copy is private.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal fileName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(folder & "\")
        Dim fullPath As String = Path.GetFullPath(fileName)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Counts frames along the first dimension the image lists; a single-page image returns 1.
    ''' </summary>
    Private Function getPageNumber(ByVal image As Image) As Integer
        Dim fd As System.Guid = image.FrameDimensionsList(0)
        Dim fdm As Drawing.Imaging.FrameDimension = New Drawing.Imaging.FrameDimension(fd)
        Dim num As Integer = image.GetFrameCount(fdm)
        Return num
    End Function
End Class
