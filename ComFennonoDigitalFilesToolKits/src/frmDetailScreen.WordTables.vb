Partial Public Class frmDetailScreen
    Inherits Form

#Region "產生 WORD 書籤與附件表格"
    ''' <summary>
    ''' Replaces the text of the named bookmark with value.
    ''' </summary>
    Private Sub InsertBookMarkValue(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal bookmark As String, ByVal value As String)
        doc.Bookmarks.Item(bookmark).Range.Text = value
    End Sub

    ''' <summary>
    ''' Appends value after the text of the named bookmark.
    ''' </summary>
    Private Sub InsertAfterBookMarkValue(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal bookmark As String, ByVal value As String)
        doc.Bookmarks.Item(bookmark).Range.InsertAfter(value)
    End Sub

    ''' <summary>
    ''' Adds the rows of dt as a table at the bookmark named like the table (Att1, Att3 …), with
    ''' the column names as its first row, in the report table style.
    ''' </summary>
    Private Sub CreateAttTable(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        Dim table As Microsoft.Office.Interop.Word.Table = doc.Tables.Add(doc.Bookmarks.Item(dt.TableName).Range, dt.Rows.Count + 1, dt.Columns.Count)
        For c As Integer = 0 To dt.Columns.Count - 1
            table.Cell(1, c + 1).Range.Text = dt.Columns(c).ColumnName
            For r As Integer = 0 To dt.Rows.Count - 1
                table.Cell(r + 2, c + 1).Range.Text = dt.Rows(r)(c).ToString
            Next
        Next
        SetTableFormat(table)
    End Sub

    Private Sub CreateAtt1Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt3Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt4Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt5Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt6Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt7Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub

    Private Sub CreateAtt8Table(ByVal doc As Microsoft.Office.Interop.Word._Document, ByVal dt As DataTable)
        CreateAttTable(doc, dt)
    End Sub
#End Region

End Class
