' Edits ddlSet.xml in the application folder. On load, the combo box is filled with one
' "<element>-<Name attribute>" entry for each 作業系統, IIS版本, NET版本 and 資料庫 element, followed by a
' final 新增... entry. Selecting an entry shows that element's text. Leaving the text box writes the
' text back into the in-memory document, and only btSave writes the file. Choosing the last entry
' opens AddList on the same document and rebuilds the list afterwards.
Imports System.Xml

Public Class SetForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created even when the file is missing, so its DocumentElement is then Nothing, which
    ''' btSave_Click tests.
    ''' </summary>
    Dim doc As XmlDocument = Nothing
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        '這個呼叫為 Windows Form 設計工具的必要項。
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定
    End Sub

#End Region

    Private Sub SetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        doc = New XmlDocument
        If IO.File.Exists(Application.StartupPath & "\ddlSet.xml") = False Then
            ShowWarnMsg("無法取得下拉選單資料-請確認設定檔是否存在" & vbCrLf & Application.StartupPath & "\ddlSet.xml")
            ' Returning before InitDdl leaves the combo box empty.
            Exit Sub
        End If
        doc.Load(Application.StartupPath & "\ddlSet.xml")
        InitDdl()
    End Sub
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        If doc.DocumentElement Is Nothing Then
            ShowWarnMsg("無法儲存-請確認設定檔是否存在" & vbCrLf & Application.StartupPath & "\ddlSet.xml")
            Me.Close()
            Exit Sub
        End If
        doc.Save(Application.StartupPath & "\ddlSet.xml")
        Me.Close()
    End Sub

    Private Sub ddlSystemList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlSystemList.SelectedIndexChanged
        Dim cbx As ComboBox = CType(sender, ComboBox)
        ' Index -1 occurs while Items.Clear runs below.
        If cbx.SelectedIndex = -1 Then Exit Sub
        ' The last item is always the 新增... entry added by InitDdl.
        If cbx.SelectedIndex = cbx.Items.Count - 1 Then
            '新增項目
            Dim frmAdd As New AddList(doc)
            frmAdd.ShowDialog()
            If frmAdd.isSaved() = True Then
                ' InitDdl only appends, so the old items must be cleared first to avoid
                ' duplicates.
                cbx.Items.Clear()
                InitDdl()
                ' Setting SelectedIndex raises this handler again, which then loads the chosen
                ' entry's text.
                SetDdl(cbx, frmAdd.GetAddItem())
            End If
        Else
            '切換內容
            Dim strArr() As String
            ' "資料庫-Main" gives ("資料庫", "Main"); for a Name containing "-", such as "A-B", only "A"
            ' is looked up.
            strArr = cbx.Items(cbx.SelectedIndex).ToString.Split("-"c)
            If strArr.Length > 1 Then
                txContent.Text = GetElementValueByAttribute(strArr(0), strArr(1))
            End If
        End If
    End Sub
    Private Sub txContent_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txContent.Leave
        ' Skips saving when nothing or the 新增... entry is selected.
        If ddlSystemList.SelectedIndex <> -1 AndAlso ddlSystemList.SelectedIndex <> ddlSystemList.Items.Count - 1 Then
            Dim strArr() As String
            strArr = ddlSystemList.Items(ddlSystemList.SelectedIndex).ToString.Split("-"c)
            If strArr.Length > 1 Then
                SaveElementValueByAttribute(strArr(0), strArr(1))
            End If
        End If
    End Sub
#Region "My functions"
    Private Sub InitDdl()
        Dim selectnode As XmlNodeList
        ' Group order here fixes the order of entries in the list; elements without a Name
        ' attribute are left out.
        selectnode = doc.GetElementsByTagName("作業系統")
        If selectnode.Count > 0 Then
            For Each node As XmlNode In selectnode
                If Not IsNothing(node.Attributes.ItemOf("Name")) Then
                    ddlSystemList.Items.Add("作業系統-" & node.Attributes.ItemOf("Name").InnerText)
                End If
            Next
        End If
        selectnode = doc.GetElementsByTagName("IIS版本")
        If selectnode.Count > 0 Then
            For Each node As XmlNode In selectnode
                If Not IsNothing(node.Attributes.ItemOf("Name")) Then
                    ddlSystemList.Items.Add("IIS版本-" & node.Attributes.ItemOf("Name").InnerText)
                End If
            Next
        End If
        selectnode = doc.GetElementsByTagName("NET版本")
        If selectnode.Count > 0 Then
            For Each node As XmlNode In selectnode
                If Not IsNothing(node.Attributes.ItemOf("Name")) Then
                    ddlSystemList.Items.Add("NET版本-" & node.Attributes.ItemOf("Name").InnerText)
                End If
            Next
        End If
        selectnode = doc.GetElementsByTagName("資料庫")
        If selectnode.Count > 0 Then
            For Each node As XmlNode In selectnode
                If Not IsNothing(node.Attributes.ItemOf("Name")) Then
                    ddlSystemList.Items.Add("資料庫-" & node.Attributes.ItemOf("Name").InnerText)
                End If
            Next
        End If
        ddlSystemList.Items.Add("新增...")
    End Sub
    ''' <summary>
    ''' Selects the first item whose text equals argValue exactly; if none matches, the selection is
    ''' unchanged.
    ''' </summary>
    Private Sub SetDdl(ByVal cbx As ComboBox, ByVal argValue As String)
        If cbx.Items.Count > 0 Then
            Dim i As Integer
            For i = 0 To cbx.Items.Count - 1
                If cbx.Items(i).ToString = argValue Then
                    cbx.SelectedIndex = i
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Function GetElementValueByAttribute(ByVal EleName As String, ByVal AttValue As String) As String
        Dim strXPath As String
        ' A descendant axis from the document node finds matching elements at any depth.
        strXPath = "descendant::" & EleName
        Dim nodeList As XmlNodeList = doc.SelectNodes(strXPath)
        For Each nd As XmlNode In nodeList
            If Not IsNothing(nd.Attributes.ItemOf("Name")) AndAlso nd.Attributes.ItemOf("Name").InnerText = AttValue Then
                ' Only the first matching element's text is returned; "" when none matches.
                Return nd.InnerText
            End If
        Next
        Return ""
    End Function
    Private Function SaveElementValueByAttribute(ByVal EleName As String, ByVal AttValue As String) As Boolean
        Dim intReturn As Boolean = False
        Dim strXPath As String
        strXPath = "descendant::" & EleName
        Dim nodeList As XmlNodeList = doc.SelectNodes(strXPath)
        For Each nd As XmlNode In nodeList
            If Not IsNothing(nd.Attributes.ItemOf("Name")) AndAlso nd.Attributes.ItemOf("Name").InnerText = AttValue Then
                ' Every element with this tag and Name is given the same text.
                nd.InnerText = txContent.Text
                intReturn = True
            End If
        Next
        Return intReturn
    End Function
    ''' <summary>
    ''' Warning, error and info boxes differ only in caption and icon.
    ''' </summary>
    Private Sub ShowWarnMsg(ByVal Msg As String)
        MessageBox.Show(Msg, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
    Private Sub ShowErrMsg(ByVal Msg As String)
        MessageBox.Show(Msg, "錯誤", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Private Sub ShowInfoMsg(ByVal Msg As String)
        MessageBox.Show(Msg, "訊息", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region
End Class
