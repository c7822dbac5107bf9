Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Text.RegularExpressions

Public Class DIChecker
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Holds DTD validation errors for the current checkDI call; the validation handler appends
    ''' here, and checkDI replaces it with a fresh list on each call.
    ''' </summary>
    Private _schemaErrs As New List(Of XmlSchemaException)

    Public Delegate Sub DIErrorHandler(ByVal fileName As String, ByVal err As String)
    ''' <summary>
    ''' Load and warning messages for the current call, replaced on each call so that an earlier
    ''' DICheckResult keeps its own list.
    ''' </summary>
    Dim _errs As New List(Of String)
    ''' <summary>
    ''' Result of one check: OrigDocument is the plain whitespace-preserving load, Document is the
    ''' DTD-validated load, and either stays Nothing when its load step fails.
    ''' </summary>
    Public Class DICheckResult
        Public Sub New(ByVal origDocument As XmlDocument, ByVal document As XmlDocument, ByVal errs As List(Of String), ByVal schemaErrs As List(Of XmlSchemaException))
            Me.OrigDocument = origDocument
            Me.Document = document
            Me.Errs = errs
            Me.SchemaErrs = schemaErrs
        End Sub
        Private _document As XmlDocument
        Public Property Document() As XmlDocument
            Get
                Return _document
            End Get
            Set(ByVal value As XmlDocument)
                _document = value
            End Set
        End Property
        Private _errs As List(Of String)
        Public Property Errs() As List(Of String)
            Get
                Return _errs
            End Get
            Set(ByVal value As List(Of String))
                _errs = value
            End Set
        End Property
        Private _schemaErrs As List(Of XmlSchemaException)
        Public Property SchemaErrs() As List(Of XmlSchemaException)
            Get
                Return _schemaErrs
            End Get
            Set(ByVal value As List(Of XmlSchemaException))
                _schemaErrs = value
            End Set
        End Property

        Private _origDocument As XmlDocument
        Public Property OrigDocument() As XmlDocument
            Get
                Return _origDocument
            End Get
            Set(ByVal value As XmlDocument)
                _origDocument = value
            End Set
        End Property
    End Class
    Public Function checkDI(ByVal fileName As String) As DICheckResult
        Dim d As New XmlDocument
        Dim loadErr As Boolean = False
        _errs = New List(Of String)
        _schemaErrs = New List(Of XmlSchemaException)
        ' The result shares the two lists just created, so messages added later in this call,
        ' including those from the validation handler, appear in it.
        Dim ret As New DICheckResult(Nothing, Nothing, _errs, Me._schemaErrs)
        Try
            ' A first load that resolves no external resources serves as a well-formedness check;
            ' if it throws, the result carries only the message and both documents stay Nothing.
            d.XmlResolver = Nothing
            d.Load(fileName)
        Catch ex As Exception
            _errs.Add("檔案載入時發生錯誤：" & ex.Message)
            loadErr = True
        End Try
        If (loadErr = True) Then Return ret

        Dim origXD As New XmlDocument
        origXD.PreserveWhitespace = True
        origXD.XmlResolver = Nothing
        origXD.Load(fileName)
        ' A missing DOCTYPE only adds a warning, and checking goes on.
        If origXD.DocumentType Is Nothing Then
            _errs.Add("檔案並非標準的文書本文檔。" & vbCrLf & vbCrLf & "請注意：" & vbCrLf & "由於不含文件型別(Document Type)定義，檢測結果可能不正確")
        End If
        ret.OrigDocument = origXD

        Dim s As XmlReaderSettings = New XmlReaderSettings()
        ' With a handler attached, DTD validation errors are passed to
        ' diXrs_ValidationEventHandler instead of stopping the load.
        AddHandler s.ValidationEventHandler, AddressOf diXrs_ValidationEventHandler
        d = New XmlDocument
        d.PreserveWhitespace = True

        s.XmlResolver = XMLFile._xmlResolver
        s.IgnoreWhitespace = True
        s.ValidationType = ValidationType.DTD
        ' DTD processing must be allowed for DTD validation to run.
        s.ProhibitDtd = False

        Dim r As XmlReader = XmlReader.Create(fileName, s)

        Try
            d.Load(r)
        Catch ex As Exception
            _errs.Add("檢測過程發生錯誤：" & ex.Message)
            loadErr = True
        Finally
            ' Closing in Finally releases the file even when the load throws.
            r.Close()
        End Try

        ' On this failure OrigDocument is already set but Document stays Nothing.
        If (loadErr = True) Then Return ret
        ret.Document = d
        Return ret
    End Function

    Private Sub diXrs_ValidationEventHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)
        ' A message naming one of these five element names followed by any single character from
        ' the bracketed set is dropped; every other validation exception is kept.
        If (Not Regex.IsMatch(e.Message, "(決行|審核|承辦|會辦|收文日期)[' 項目未宣告]")) Then
            _schemaErrs.Add(e.Exception)
        End If
    End Sub
End Class
