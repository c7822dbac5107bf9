' Stand-in for DataGridViewPrinter (a print helper that draws a DataGridView on printed pages).
' Call DrawDataGridView from PrintPage; it draws one page and returns True while rows remain.
Public Class DataGridViewPrinter
    Private ReadOnly _dgv As DataGridView
    Private ReadOnly _doc As Printing.PrintDocument
    Private ReadOnly _centerOnPage, _withTitle, _withPaging As Boolean
    Private ReadOnly _title As String
    Private ReadOnly _titleFont As Font
    Private ReadOnly _titleColor As Color
    Private _row As Integer  ' next row to draw
    Private _page As Integer

    Public Sub New(dgv As DataGridView, printDoc As Printing.PrintDocument, centerOnPage As Boolean, withTitle As Boolean,
                   title As String, titleFont As Font, titleColor As Color, withPaging As Boolean)
        _dgv = dgv
        _doc = printDoc
        _centerOnPage = centerOnPage
        _withTitle = withTitle
        _title = title
        _titleFont = titleFont
        _titleColor = titleColor
        _withPaging = withPaging
    End Sub

    ''' <summary>Draws the next page on g: title, column headers, then as many rows as fit, and
    ''' the page number. Returns True while more pages remain; after the last page it starts over.</summary>
    Public Function DrawDataGridView(g As Graphics) As Boolean
        Dim ps As Printing.PageSettings = _doc.DefaultPageSettings
        Dim left As Single = ps.Bounds.Left + ps.Margins.Left
        Dim top As Single = ps.Bounds.Top + ps.Margins.Top
        Dim width As Single = ps.Bounds.Width - ps.Margins.Left - ps.Margins.Right
        Dim bottom As Single = ps.Bounds.Bottom - ps.Margins.Bottom
        _page += 1

        ' visible columns in display order, shrunk to the page width if wider
        Dim cols As List(Of DataGridViewColumn) = _dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim total As Single = cols.Sum(Function(c) c.Width)
        Dim scale As Single = If(total > width, width / total, 1.0F)
        If _centerOnPage Then left += (width - total * scale) / 2

        Dim y As Single = top
        If _withTitle Then
            Dim sz As SizeF = g.MeasureString(_title, _titleFont, CInt(width))
            Dim x As Single = If(_centerOnPage, ps.Bounds.Left + ps.Margins.Left + (width - sz.Width) / 2, left)
            Using b As New SolidBrush(_titleColor)
                g.DrawString(_title, _titleFont, b, x, y)
            End Using
            y += sz.Height + 10
        End If
        If _withPaging Then
            Dim pageText As String = "第 " & _page & " 頁"
            Dim sz As SizeF = g.MeasureString(pageText, _dgv.Font)
            bottom -= sz.Height + 4
            g.DrawString(pageText, _dgv.Font, Brushes.Black, ps.Bounds.Left + ps.Margins.Left + (width - sz.Width) / 2, bottom + 4)
        End If

        Dim headerFont As Font = If(_dgv.ColumnHeadersDefaultCellStyle.Font, _dgv.Font)
        y += DrawRow(g, cols, scale, left, y, headerFont, Function(i) cols(i).HeaderText, Function(i) Color.LightGray)

        Dim drawn As Integer = 0
        Do While _row < _dgv.Rows.Count
            Dim row As DataGridViewRow = _dgv.Rows(_row)
            If row.IsNewRow OrElse Not row.Visible Then
                _row += 1
                Continue Do
            End If
            Dim text As Func(Of Integer, String) = Function(i) Convert.ToString(row.Cells(cols(i).Index).FormattedValue)
            Dim h As Single = RowHeight(g, cols, scale, _dgv.Font, text)
            If drawn > 0 AndAlso y + h > bottom Then Return True
            y += DrawRow(g, cols, scale, left, y, _dgv.Font, text, Function(i) row.Cells(cols(i).Index).InheritedStyle.BackColor)
            drawn += 1
            _row += 1
        Loop
        _row = 0
        _page = 0
        Return False
    End Function

    Private Shared Function RowHeight(g As Graphics, cols As List(Of DataGridViewColumn), scale As Single, font As Font, text As Func(Of Integer, String)) As Single
        Dim h As Single = font.GetHeight(g)
        For i As Integer = 0 To cols.Count - 1
            h = Math.Max(h, g.MeasureString(text(i), font, CInt(cols(i).Width * scale)).Height)
        Next
        Return h + 6
    End Function

    Private Shared Function DrawRow(g As Graphics, cols As List(Of DataGridViewColumn), scale As Single, left As Single, y As Single,
                                    font As Font, text As Func(Of Integer, String), back As Func(Of Integer, Color)) As Single
        Dim h As Single = RowHeight(g, cols, scale, font, text)
        Dim x As Single = left
        For i As Integer = 0 To cols.Count - 1
            Dim rect As New RectangleF(x, y, cols(i).Width * scale, h)
            Using b As New SolidBrush(back(i))
                g.FillRectangle(b, rect)
            End Using
            g.DrawRectangle(Pens.Black, rect.X, rect.Y, rect.Width, rect.Height)
            g.DrawString(text(i), font, Brushes.Black, New RectangleF(rect.X + 2, rect.Y + 3, rect.Width - 4, rect.Height - 6))
            x += rect.Width
        Next
        Return h
    End Function
End Class
