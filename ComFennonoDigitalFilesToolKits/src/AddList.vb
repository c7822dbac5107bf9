' A dialog where the user picks one of four fixed categories and types a name; saving appends an
' element named after the category, with a Name attribute, to the last child of the caller's
' XmlDocument. After the form closes, the caller checks isSaved and GetAddItem to learn what was
' added.
Imports System.Xml
Public Class AddList

    Dim doc As XmlDocument = Nothing
    Dim bSave As Boolean = False

    Public Sub New(ByVal argDoc As XmlDocument)

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        doc = argDoc

    End Sub
    Private Sub AddList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitDdl()
    End Sub
    Private Sub InitDdl()
        ddlSystemList.Items.Add("作業系統")
        ddlSystemList.Items.Add("IIS版本")
        ddlSystemList.Items.Add("NET版本")
        ddlSystemList.Items.Add("資料庫")
    End Sub

    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        ' A category and a non-blank name are both needed; otherwise the form still closes with
        ' bSave False.
        If ddlSystemList.SelectedIndex <> -1 AndAlso txName.Text.Trim <> "" Then
            Dim eleNew As XmlElement = _
                doc.CreateElement(ddlSystemList.Items(ddlSystemList.SelectedIndex).ToString)

            Dim attribute As XmlAttribute = doc.CreateAttribute("Name")
            ' The untrimmed text is stored, so " db1 " keeps its spaces.
            attribute.Value = txName.Text

            eleNew.Attributes.Append(attribute)

            doc.LastChild.AppendChild(eleNew)

            bSave = True
        End If
        Me.Close()
    End Sub

    Public Function GetAddItem() As String
        If bSave = True Then

            ' Category "資料庫" with name "db1" gives "資料庫-db1".
            Return ddlSystemList.Items(ddlSystemList.SelectedIndex).ToString & "-" & txName.Text
        End If
        Return ""
    End Function


    Public Function isSaved() As Boolean
        Return bSave
    End Function
End Class
