' Stand-in for Microsoft.Office.Interop.Word (Word automation, Windows only).
' Plain: a document keeps its bookmark texts and tables in memory; the template is not read,
' and SaveAs writes the bookmarks and tables as a plain text dump.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdParagraphAlignment
        wdAlignParagraphCenter
    End Enum

    Public Enum WdCellVerticalAlignment
        wdCellAlignVerticalCenter
    End Enum

    Public Enum WdBorderType
        wdBorderTop
        wdBorderLeft
        wdBorderBottom
        wdBorderRight
        wdBorderHorizontal
        wdBorderVertical
    End Enum

    Public Enum WdLineStyle
        wdLineStyleSingle
    End Enum

    Public Enum WdLineWidth
        wdLineWidth050pt
    End Enum

    Public Enum WdColor
        wdColorAutomatic
    End Enum

    Public Class Font
        Public Property Size As Single
        Public Property Name As String
    End Class

    Public Class ParagraphFormat
        Public Property Alignment As WdParagraphAlignment
    End Class

    Public Class Cells
        Public Property VerticalAlignment As WdCellVerticalAlignment
    End Class

    Public Class Range
        Public Property Text As String = ""
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property ParagraphFormat As New ParagraphFormat
        Public ReadOnly Property Cells As New Cells

        Public Sub InsertAfter(text As String)
            Me.Text &= text
        End Sub
    End Class

    Public Class Border
        Public Property LineStyle As WdLineStyle
        Public Property LineWidth As WdLineWidth
        Public Property Color As WdColor
    End Class

    Public Class Borders
        Private ReadOnly _items As New Dictionary(Of WdBorderType, Border)

        Default Public ReadOnly Property Item(index As WdBorderType) As Border
            Get
                If Not _items.ContainsKey(index) Then _items(index) = New Border
                Return _items(index)
            End Get
        End Property
    End Class

    Public Class Bookmark
        Public ReadOnly Property Range As New Range
    End Class

    ''' <summary>Bookmarks by name; a name not yet used gets a new, empty bookmark.</summary>
    Public Class Bookmarks
        Friend ReadOnly Items As New Dictionary(Of String, Bookmark)

        Default Public ReadOnly Property Item(index As Object) As Bookmark
            Get
                Dim name As String = CStr(index)
                ' A name not yet used creates an empty bookmark here, whereas Word raises an error
                ' when asked for a bookmark the document does not have.
                If Not Items.ContainsKey(name) Then Items(name) = New Bookmark
                Return Items(name)
            End Get
        End Property
    End Class

    Public Class Cell
        Public ReadOnly Property Range As New Range
    End Class

    Public Class Table
        Private ReadOnly _cells As Cell(,)

        Friend Sub New(at As Range, numRows As Integer, numColumns As Integer)
            Me.At = at
            ReDim _cells(numRows - 1, numColumns - 1)
            For r As Integer = 0 To numRows - 1
                For c As Integer = 0 To numColumns - 1
                    _cells(r, c) = New Cell
                Next
            Next
        End Sub

        ''' <summary>The range the table was added at.</summary>
        Friend ReadOnly Property At As Range
        ''' <summary>
        ''' This range is separate from the cells here: text set on it is not in any cell, and Dump
        ''' ignores it, while Word's table range covers the cell contents.
        ''' </summary>
        Public ReadOnly Property Range As New Range
        Public ReadOnly Property Borders As New Borders

        ''' <summary>1-based row and column.</summary>
        Public Function Cell(row As Integer, column As Integer) As Cell
            Return _cells(row - 1, column - 1)
        End Function

        Friend Function Dump() As String
            Dim sb As New Text.StringBuilder
            For r As Integer = 0 To _cells.GetLength(0) - 1
                Dim texts As New List(Of String)
                For c As Integer = 0 To _cells.GetLength(1) - 1
                    texts.Add(_cells(r, c).Range.Text)
                Next
                sb.AppendLine(String.Join(vbTab, texts))
            Next
            Return sb.ToString
        End Function
    End Class

    Public Class Tables
        Friend ReadOnly Items As New List(Of Table)

        Public Function Add(range As Range, numRows As Integer, numColumns As Integer) As Table
            Dim t As New Table(range, numRows, numColumns)
            Items.Add(t)
            Return t
        End Function
    End Class

    Public Class _Document
        Public ReadOnly Property Bookmarks As New Bookmarks
        Public ReadOnly Property Tables As New Tables

        Public Sub Activate()
        End Sub

        ''' <summary>Writes each bookmark's text, then each table (cells tab-separated), as UTF-8 text.</summary>
        Public Sub SaveAs(ByRef FileName As Object)
            Dim sb As New Text.StringBuilder
            For Each b As KeyValuePair(Of String, Bookmark) In Bookmarks.Items
                sb.AppendLine("[" & b.Key & "]").AppendLine(b.Value.Range.Text)
            Next
            For i As Integer = 0 To Tables.Items.Count - 1
                Dim at As String = ""
                For Each b As KeyValuePair(Of String, Bookmark) In Bookmarks.Items
                    If b.Value.Range Is Tables.Items(i).At Then at = " @" & b.Key
                Next
                sb.AppendLine("[Table " & (i + 1) & at & "]").Append(Tables.Items(i).Dump)
            Next
            IO.File.WriteAllText(CStr(FileName), sb.ToString)
        End Sub

        ''' <summary>
        ''' Empty here, like Activate; in Word, Close closes the document.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Document
        Inherits _Document
    End Class

    Public Class Documents
        ''' <summary>A new empty document; the template is not read.</summary>
        Public Function Add(ByRef Template As Object, ByRef NewTemplate As Object, ByRef DocumentType As Object, ByRef Visible As Object) As Document
            Return New Document
        End Function
    End Class

    Public Class _Application
        ''' <summary>
        ''' Only stored here; in Word, setting it shows or hides the application window.
        ''' </summary>
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As New Documents
    End Class

    Public Class Application
        Inherits _Application
    End Class

End Namespace
