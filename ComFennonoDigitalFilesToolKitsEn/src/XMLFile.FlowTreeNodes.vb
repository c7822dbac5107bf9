' Rebuilds the children of a flow tree node from the XML of the sign steps in _簽核點定義清單, walking
' the steps from the first one up to the step that owns the node. For each step it selects the
' elements named in one XPath union and turns each into a tree node: ImageTreeNode, DiTreeNode,
' FileTreeNode, PageTreeNode or a plain TreeNode. File-backed nodes get filePath joined with a
' 檔案名稱 looked up in 電子檔案資訊. Two hashtables last for the whole call, so elements met later can
' attach under nodes made for earlier ones. Signer and comment data from each 異動資訊 seen goes into
' a DataTable, added as a final CommentTreeNode once the owning step is reached.
Imports System.Xml
Imports DrawingPoint = System.Drawing.Point
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Com.Fennono.DigitalFilesToolKits.Utility
Partial Public Class XMLFile

    ''' <summary>
    ''' ftn is cleared first, so calling this again rebuilds its children instead of appending to
    ''' them. Because the walk starts at step 0, comment rows and the 簽核文稿, 來文內容 and folder-bearing
    ''' 文稿 nodes of earlier steps also appear. The 電子來文, 紙本來文 and DI nodes are added only for the
    ''' step equal to ftn.signNode. An uncaught failure in the lookups noted below aborts the
    ''' rebuild and leaves ftn partly filled.
    ''' </summary>
    Public Sub proccessTo(ftn As FlowNodeTreeNode)
        ' nchTable maps a string key (a 文稿序號 or a 文件夾識別碼 value) to the ImageTreeNode made for it,
        ' while hashTable maps the XmlNode element itself to its TreeNode. Both span every step of
        ' the call, so a key repeated anywhere can be added only once.
        Dim nchTable As New Hashtable()
        Dim hashTable As New Hashtable()
        ' signNode is the step that owns ftn; most file-name lookups below search signNode.xmlNode
        ' even while an earlier step tsn is being walked.
        Dim signNode As SignNode = ftn.signNode
        ftn.Nodes.Clear()

        ' One row is added per sign comment; all seven columns hold strings, and the table is
        ' handed to CommentTreeNode at the end.
        Dim dt As New DataTable()
        Dim dtcIndex As DataColumn
        Dim dtrCity As DataRow
        ' Holds the current element's 文件夾識別碼, or an empty string when that attribute is absent; it
        ' is reassigned before each use.
        Dim c日誌編號 As String = ""
        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "機關"

        dt.Columns.Add(dtcIndex)

        ' Create second column.
        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "單位"
        dt.Columns.Add(dtcIndex)

        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "職稱"
        dt.Columns.Add(dtcIndex)


        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "姓名"
        dt.Columns.Add(dtcIndex)

        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "簽章時間"
        dt.Columns.Add(dtcIndex)

        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "簽核意見"
        dt.Columns.Add(dtcIndex)

        dtcIndex = New DataColumn()
        dtcIndex.DataType = System.Type.GetType("System.String")
        dtcIndex.ColumnName = "對應文稿檔案名稱"
        dt.Columns.Add(dtcIndex)

        ' Reset to an empty string on every path without a match, so a file name found for one
        ' comment never carries into the next row.
        Dim pdfFileNmae As String = ""
        ' nodeUriList gets exactly one entry per 簽核意見 of the current 異動資訊, either its URI or the
        ' text "null", so entry j always lines up with comment j.
        Dim nodeUriList As New ArrayList()
        Dim nodeAttrOrigIdList As New ArrayList()
        Dim row As String = ""
        Dim nodeCountLength As Integer = 0
        ' The loop ends after the step equal to signNode; if no step matches, every step is walked
        ' and no comment node is added.
        For sni As Integer = 0 To _簽核點定義清單.Count - 1
            Dim tsn As SignNode = _簽核點定義清單(sni)
            ' An XPath union returns its matches once each and in document order. So a 紙本來文, 文稿 or
            ' 電子來文 is handled before the 頁面 and 附件 nested in it, which is what lets those children
            ' find their parent's node in the tables.
            Dim xmlnList As XmlNodeList = tsn.xmlNode.SelectNodes(".//文稿 | .//簽核文稿 | .//附件參照 | .//來文內容 | .//附件 | .//異動資訊 | .//電子來文 | .//紙本來文 | .//紙本來文/頁面  | .//子文簽核文件夾")
            ' Each step must contain a 異動資訊 element, or this line throws and the whole build
            ' ends. Each 異動資訊 below reloads this list with its own 簽核意見.
            Dim xmlnListComment As XmlNodeList = tsn.xmlNode.SelectSingleNode(".//異動資訊").SelectNodes("簽核意見")
            ' These are the step's own 文稿 elements; a 簽核意見 URI gets a file name only if it equals
            ' the 原始檔序號 of one of them.
            Dim xmlDocumetList As XmlNodeList = tsn.xmlNode.SelectNodes(".//文稿")
            For i As Integer = 0 To xmlnList.Count - 1
                Dim tmpNode As System.Windows.Forms.TreeNode
                Select Case xmlnList.Item(i).Name
                    Case "異動資訊"
                        ' For each 異動資訊 the URI list restarts, and the comment list is switched to
                        ' this element's own 簽核意見 children.
                        nodeUriList.Clear()
                        xmlnListComment = xmlnList.Item(i).SelectNodes("簽核意見")
                        nodeCountLength = xmlnListComment.Count
                        If nodeCountLength > 0 Then

                            For j As Integer = 0 To nodeCountLength - 1

                                ' Example: a first 簽核意見 without URI and a second with URI="2" give
                                ' nodeUriList ["null","2"]. For j = 1, "2" is searched among the
                                ' step's 文稿 原始檔序號 values; on a match, the 檔案名稱 of
                                ' 電子檔案資訊[@原始檔序號='2'] fills 對應文稿檔案名稱.
                                If (xmlnListComment.Item(j).Attributes("URI") IsNot Nothing) Then

                                    nodeUriList.Add(xmlnListComment.Item(j).Attributes("URI").Value)

                                    Dim count As Integer = xmlDocumetList.Count - 1

                                    nodeAttrOrigIdList.Clear()
                                    For k1 As Integer = 0 To count
                                        ' Every 文稿 in the step needs a 原始檔序號 attribute here; a
                                        ' missing one throws outside any Try and stops the
                                        ' rebuild.
                                        nodeAttrOrigIdList.Add(xmlDocumetList.Item(k1).Attributes("原始檔序號").Value)
                                    Next
                                    If nodeAttrOrigIdList.IndexOf(nodeUriList(j)) > -1 Then
                                        ' This lookup runs only on a match and searches the
                                        ' current step. If the matching 電子檔案資訊 or its 檔案名稱 child
                                        ' is missing, the call throws.
                                        pdfFileNmae = tsn.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號='" + nodeUriList(j) + "']").SelectSingleNode("檔案名稱").InnerText
                                    Else
                                        pdfFileNmae = ""
                                    End If
                                Else
                                    nodeUriList.Add("null")
                                    pdfFileNmae = ""
                                End If
                                ' Each field is read in its own Try, so a missing signer element
                                ' leaves just that cell empty and the row is still added.
                                Dim dtrCity1 As DataRow = dt.NewRow()
                                row = ""
                                Try
                                    ' Signer and time are read relative to the 異動資訊 element
                                    ' itself, so every comment row from one 異動資訊 repeats the same
                                    ' signer and 簽章時間.
                                    dtrCity1("機關") = xmlnList.Item(i).SelectSingleNode("簽核人員/機關/全銜").InnerText
                                    row += "機關：" + dtrCity1("機關") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    dtrCity1("單位") = xmlnList.Item(i).SelectSingleNode("簽核人員/單位").InnerText
                                    row += "單位：" + dtrCity1("單位") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    dtrCity1("職稱") = xmlnList.Item(i).SelectSingleNode("簽核人員/職稱").InnerText
                                    row += "職稱：" + dtrCity1("職稱") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    dtrCity1("姓名") = xmlnList.Item(i).SelectSingleNode("簽核人員/姓名").InnerText
                                    row += "姓名：" + dtrCity1("姓名") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    dtrCity1("簽章時間") = xmlnList.Item(i).SelectSingleNode("簽章時間").InnerText
                                    row += "簽章時間：" + dtrCity1("簽章時間") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    ' The comment text comes from comment j; a 異動資訊 with three
                                    ' 簽核意見 therefore yields three rows.
                                    dtrCity1("簽核意見") = xmlnListComment.Item(j).InnerText
                                    row += "簽核意見：" + dtrCity1("簽核意見") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    dtrCity1("對應文稿檔案名稱") = pdfFileNmae
                                    row += "對應文稿檔案名稱：" + dtrCity1("對應文稿檔案名稱") + vbTab
                                Catch ex As Exception

                                End Try

                                dt.Rows.Add(dtrCity1)
                                row += vbCrLf

                            Next
                        Else
                            ' With no 簽核意見 children, one row still records the signer and 簽章時間.
                            ' Its 簽核意見 lookup finds nothing and its Try swallows the error, and
                            ' its file-name cell is empty.
                            dtrCity = dt.NewRow()
                            pdfFileNmae = ""
                            row = ""
                            Try
                                dtrCity("機關") = xmlnList.Item(i).SelectSingleNode("簽核人員/機關/全銜").InnerText
                                row += "機關：" + dtrCity("機關") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("單位") = xmlnList.Item(i).SelectSingleNode("簽核人員/單位").InnerText
                                row += "單位：" + dtrCity("單位") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("職稱") = xmlnList.Item(i).SelectSingleNode("簽核人員/職稱").InnerText
                                row += "職稱：" + dtrCity("職稱") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("姓名") = xmlnList.Item(i).SelectSingleNode("簽核人員/姓名").InnerText
                                row += "姓名：" + dtrCity("姓名") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("簽章時間") = xmlnList.Item(i).SelectSingleNode("簽章時間").InnerText
                                row += "簽章時間：" + dtrCity("簽章時間") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("簽核意見") = xmlnList.Item(i).SelectSingleNode("簽核意見").InnerText
                                row += "簽核意見：" + dtrCity("簽核意見") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                dtrCity("對應文稿檔案名稱") = pdfFileNmae
                                row += "對應文稿檔案名稱：" + dtrCity("對應文稿檔案名稱") + vbTab
                            Catch ex As Exception

                            End Try

                            dt.Rows.Add(dtrCity)
                            row += vbCrLf
                        End If
                    Case "簽核文稿"
                        ' A missing 文件夾識別碼 passes an empty string to ImageTreeNode instead of
                        ' failing.
                        If xmlnList.Item(i).Attributes("文件夾識別碼") Is Nothing Then
                            c日誌編號 = ""
                        Else
                            c日誌編號 = xmlnList.Item(i).Attributes("文件夾識別碼").Value
                        End If
                        ' The last argument is True only when the element is named 附件參照 or 附件, so
                        ' here it is False.
                        tmpNode = New ImageTreeNode("", Me, c日誌編號, signNode, xmlnList.Item(i).Name.Equals("附件參照") Or xmlnList.Item(i).Name.Equals("附件"))
                        tmpNode.Text = "簽核文稿"
                        ' Searches the whole XML document for an element whose 文件夾識別碼 equals this
                        ' node's fid and that has 頁面清單/頁面. Without one the label gets the error
                        ' suffix, but the node is still added.
                        If _xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" + TryCast(tmpNode, ImageTreeNode).fid + """]/頁面清單/頁面") Is Nothing Then
                            tmpNode.Text += "(資料錯誤，無法呈現)"
                        End If
                        ftn.Nodes.Add(tmpNode)
                        ' Keyed by the 文稿序號 attribute so 附件參照 elements with the same value can
                        ' nest under it. A missing attribute, or a key already used earlier in the
                        ' call, throws here outside any Try.
                        nchTable.Add(xmlnList.Item(i).Attributes("文稿序號").Value, tmpNode)
                    Case "附件參照"
                        If xmlnList.Item(i).Attributes("文件夾識別碼") Is Nothing Then
                            c日誌編號 = ""
                        Else
                            c日誌編號 = xmlnList.Item(i).Attributes("文件夾識別碼").Value
                        End If
                        tmpNode = New ImageTreeNode("", Me, c日誌編號, signNode, xmlnList.Item(i).Name.Equals("附件參照") Or xmlnList.Item(i).Name.Equals("附件"))
                        tmpNode.Text = "附件參照"
                        Try
                            ' Nests under the 簽核文稿 registered with the same 文稿序號. If none is
                            ' registered yet, the lookup yields Nothing, the Add throws, and the
                            ' node is silently dropped.
                            TryCast(nchTable(xmlnList.Item(i).Attributes("文稿序號").Value), ImageTreeNode).Nodes.Add(tmpNode)
                        Catch

                        End Try
                    Case "來文內容"
                        If xmlnList.Item(i).Attributes("文件夾識別碼") Is Nothing Then
                            c日誌編號 = ""
                        Else
                            c日誌編號 = xmlnList.Item(i).Attributes("文件夾識別碼").Value
                        End If
                        tmpNode = New ImageTreeNode("", Me, c日誌編號, signNode, xmlnList.Item(i).Name.Equals("附件參照") Or xmlnList.Item(i).Name.Equals("附件"))
                        tmpNode.Text = "來文內容"
                        ftn.Nodes.Add(tmpNode)
                        Try
                            ' Unlike 簽核文稿, the key comes from a child element 文稿序號, not an
                            ' attribute. A missing child or a duplicate key only skips the
                            ' registration; the node stays at the top level.
                            nchTable.Add(xmlnList.Item(i).SelectSingleNode("文稿序號").InnerText, tmpNode)
                        Catch

                        End Try
                    Case "電子來文"
                        Try
                            ' Only the step that owns ftn gets its 電子來文 node; any missing piece in
                            ' the lookup is swallowed by the outer Try, and no node is added.
                            If ftn.signNode.Equals(tsn) Then
                                ' The path joins filePath, a backslash and 檔案名稱; for example,
                                ' filePath "C:\d" and 檔案名稱 "a.di" give "C:\d\a.di".
                                tmpNode = New DiTreeNode("", filePath + "\" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText)
                                tmpNode.Text = "文書本文檔-電子來文"
                                ftn.Nodes.Add(tmpNode)
                                Try
                                    ' Registered by the XmlNode itself, so elements below it can
                                    ' find this node through ParentNode.
                                    hashTable.Add(xmlnList.Item(i), tmpNode)
                                Catch ex As Exception

                                End Try
                            End If
                        Catch ex As Exception

                        End Try
                    Case "紙本來文"
                        ' Only the owning step shows its paper document. The node uses image index
                        ' 5 in both states and is registered so the 紙本來文/頁面 elements that follow
                        ' nest under it.
                        If ftn.signNode.Equals(tsn) Then
                            tmpNode = New System.Windows.Forms.TreeNode()
                            tmpNode.Text = "紙本來文"
                            tmpNode.SelectedImageIndex = 5
                            tmpNode.ImageIndex = 5
                            ftn.Nodes.Add(tmpNode)
                            Try
                                hashTable.Add(xmlnList.Item(i), tmpNode)
                            Catch ex As Exception

                            End Try
                        End If
                    Case "子文簽核文件夾"
                        ' Discards every node added so far in this call, including those from
                        ' earlier steps, and lists the child folder's files instead; the comment
                        ' node is still added afterwards.
                        ftn.Nodes.Clear()
                        ' Picks the sni-th 簽核資訊 in the whole document, so the document's 簽核資訊
                        ' order must match _簽核點定義清單. An index past the end gives Nothing, and the
                        ' following lookup throws uncaught.
                        Dim signInfoNode As XmlNode = signNode.xmlNode.SelectNodes("//簽核資訊").Item(sni)
                        Dim childFileName As String = ""
                        Dim fileCount As Integer = 0
                        Dim childFolderNode As XmlNode = signInfoNode.SelectSingleNode("子文簽核文件夾")
                        Dim motherDocNode As XmlNode = childFolderNode.SelectSingleNode("母文")
                        Dim fileListNode As XmlNode = childFolderNode.SelectSingleNode("檔案清單")
                        If motherDocNode Is Nothing Then
                            ' 檔案數 is parsed with CInt, and files are looked up by 序號 0 through 檔案數
                            ' − 1; for example, 檔案數="3" reads 序號 0, 1 and 2. A non-numeric count
                            ' or a missing 序號 throws, uncaught.
                            fileCount = CInt(fileListNode.Attributes("檔案數").Value)
                        Else
                            fileCount = CInt(fileListNode.Attributes("檔案數").Value)
                        End If
                        For k As Integer = 0 To fileCount - 1
                            If motherDocNode Is Nothing Then
                                childFileName = fileListNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + CStr(k) + """]").SelectSingleNode("檔案名稱").InnerText
                            Else
                                childFileName = fileListNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + CStr(k) + """]").SelectSingleNode("檔案名稱").InnerText
                            End If
                            ' A name containing ".di" or ".DI" anywhere, such as "a.di", becomes a
                            ' DiTreeNode, while "a.pdf" does not; mixed case such as ".Di" fails
                            ' both tests.
                            If childFileName.Contains(".di") Or childFileName.Contains(".DI") Then
                                tmpNode = New DiTreeNode("", filePath + "\" + childFileName)
                                tmpNode.Text = childFileName
                                ftn.Nodes.Add(tmpNode)
                                Try
                                    ' Keyed by the folder element, so only the first DI file is
                                    ' registered; later ones hit a duplicate key that is ignored,
                                    ' though they are still listed.
                                    hashTable.Add(xmlnList.Item(i), tmpNode)
                                Catch ex As Exception

                                End Try
                            ElseIf signInfoNode.SelectSingleNode("子文簽核文件夾") IsNot Nothing Then
                                ' Other files become top-level FileTreeNode entries; the extra add
                                ' under the node registered for the parent element is attempted,
                                ' and any failure is ignored.
                                tmpNode = New FileTreeNode("", filePath + "\" + childFileName)
                                tmpNode.Text = childFileName
                                ftn.Nodes.Add(tmpNode)
                                Try
                                    TryCast(hashTable(xmlnList.Item(i).ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                                Catch ex As Exception

                                End Try
                            Else
                                tmpNode = New PageTreeNode("", filePath + "\" + childFileName)
                                tmpNode.Text = childFileName
                                ftn.Nodes.Add(tmpNode)
                                Try
                                    TryCast(hashTable(xmlnList.Item(i).ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    ' Reached only through .//紙本來文/頁面, so the parent is a 紙本來文. When that parent
                    ' was not registered, as for another step's paper document, the page node is
                    ' dropped.
                    Case "頁面"
                        Dim pageFileName As String = ""
                        ' The leading // searches the whole XML document, not just this step. A 頁面
                        ' without a matching 電子檔案資訊 throws here, outside any Try.
                        pageFileName = signNode.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                        tmpNode = New PageTreeNode("", filePath + "\" + pageFileName)
                        tmpNode.Text = "頁面"
                        Try
                            TryCast(hashTable(xmlnList.Item(i).ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                        Catch ex As Exception

                        End Try
                    Case "文稿"
                        ' And evaluates both tests. This branch needs a 文件夾識別碼 and at least one 頁面
                        ' below the 文稿; otherwise the Else branch lists the DI file and the page
                        ' files.
                        If xmlnList.Item(i).Attributes("文件夾識別碼") IsNot Nothing And xmlnList.Item(i).SelectSingleNode(".//頁面") IsNot Nothing Then
                            Try
                                ' nchTable, keyed here by 文件夾識別碼, keeps one image node per folder
                                ' across all steps, so a folder already shown is not added again.
                                If nchTable(xmlnList.Item(i).Attributes("文件夾識別碼").Value) Is Nothing Then
                                    ' When signNode has file info keyed by 原始檔序號, the image node
                                    ' is made only if this 文稿 is one of signNode's own
                                    ' descendants. XmlNode comparison is by identity, so a 文稿 from
                                    ' an earlier step is skipped.
                                    If signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                                        For k As Integer = 0 To signNode.xmlNode.SelectNodes("descendant::文稿").Count - 1
                                            If signNode.xmlNode.SelectNodes("descendant::文稿").Item(k).Equals(xmlnList.Item(i)) Then
                                                tmpNode = New ImageTreeNode("", Me, xmlnList.Item(i).Attributes("文件夾識別碼").Value, signNode, False)
                                                tmpNode.Text = "文稿"
                                                ftn.Nodes.Add(tmpNode)
                                                Try
                                                    nchTable.Add(xmlnList.Item(i).Attributes("文件夾識別碼").Value, tmpNode)
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Next
                                    Else
                                        tmpNode = New ImageTreeNode("", Me, xmlnList.Item(i).Attributes("文件夾識別碼").Value, signNode, False)
                                        tmpNode.Text = "文稿"
                                        ftn.Nodes.Add(tmpNode)
                                        Try
                                            nchTable.Add(xmlnList.Item(i).Attributes("文件夾識別碼").Value, tmpNode)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                                ' The DI file node is added only for the owning step; any failure
                                ' is swallowed, and the image node above is kept.
                                If ftn.signNode.Equals(tsn) Then
                                    Dim diFileName As String = ""
                                    Dim diText As String = ""
                                    Try
                                        ' Two naming schemes apply. If signNode has any
                                        ' 電子檔案資訊[@原始檔序號], the match is on 原始檔序號 and the label is
                                        ' 文書本文檔(DI). Otherwise the 文稿's 原始檔序號 value is matched
                                        ' against 序號 and the label is 來文(DI).
                                        If signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                                            diFileName = signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            diText = "文書本文檔(DI)"
                                        Else
                                            diFileName = signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            diText = "來文(DI)"
                                        End If
                                        tmpNode = New DiTreeNode("", filePath + "\" + diFileName)
                                        tmpNode.Text = diText
                                        ftn.Nodes.Add(tmpNode)
                                        Try
                                            ' Registered so 附件 elements two levels below this 文稿
                                            ' can nest under the DI node.
                                            hashTable.Add(xmlnList.Item(i), tmpNode)
                                        Catch ex As Exception

                                        End Try
                                    Catch ex As Exception

                                    End Try
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                If ftn.signNode.Equals(tsn) Then
                                    Dim docFileName As String = ""
                                    Dim docText As String = ""
                                    Try
                                        If signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                                            docFileName = signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            docText = "文書本文檔(DI)"
                                        Else
                                            docFileName = signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + xmlnList.Item(i).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            docText = "來文(DI)"
                                        End If
                                        tmpNode = New DiTreeNode("", filePath + "\" + docFileName)
                                        tmpNode.Text = docText
                                        ftn.Nodes.Add(tmpNode)
                                        Try
                                            hashTable.Add(xmlnList.Item(i), tmpNode)
                                        Catch ex As Exception

                                        End Try
                                    Catch ex As Exception

                                    End Try
                                    ' Each 文稿頁面檔/文稿頁面清單/頁面 becomes a top-level PageTreeNode
                                    ' labelled 文稿頁面檔; one bad page is skipped without stopping the
                                    ' rest.
                                    Dim pageList As XmlNodeList = xmlnList.Item(i).SelectNodes("文稿頁面檔/文稿頁面清單/頁面")
                                    For k As Integer = 0 To pageList.Count - 1
                                        Try
                                            docFileName = signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + pageList.Item(k).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            docText = "文稿頁面檔"
                                            Dim pageNode As System.Windows.Forms.TreeNode = New PageTreeNode("", filePath + "\" + docFileName)
                                            pageNode.Text = docText
                                            ftn.Nodes.Add(pageNode)
                                        Catch ex As Exception

                                        End Try
                                    Next
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Case "附件"
                        Dim hasFileError As Boolean = False
                        Dim refAttach As String = ""
                        Dim coAttach As String = ""
                        Dim attachText As String = ""
                        ' A missing 電子檔格式附件 or missing flag attributes leave both flags empty, so
                        ' no suffix is added.
                        If xmlnList.Item(i).SelectSingleNode("電子檔格式附件") Is Nothing Then
                            refAttach = ""
                            coAttach = ""
                        Else
                            If xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("參考附件") Is Nothing Then
                                refAttach = ""
                            Else
                                refAttach = xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("參考附件").Value
                            End If
                            If xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("會辦附件") Is Nothing Then
                                coAttach = ""
                            Else
                                coAttach = xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("會辦附件").Value
                            End If
                        End If
                        Try
                            ' The file node and its label both come from the 電子檔案資訊 matching
                            ' 電子檔格式附件's 原始檔序號. A missing element or attribute throws into the
                            ' Catch, which starts the fallbacks.
                            tmpNode = New FileTreeNode("", filePath + "\" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText)
                            attachText = "附件(" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).SelectSingleNode("電子檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                            ' 參考附件 is checked first, so with both flags "Y" the label ends in
                            ' 【參考附件】 only.
                            If refAttach = "Y" Then
                                tmpNode.Text = attachText + "【參考附件】"
                            ElseIf coAttach = "Y" Then
                                tmpNode.Text = attachText + "【會辦附件】"
                            Else
                                tmpNode.Text = attachText
                            End If
                            ' The attachment nests under the node registered for its grandparent
                            ' element, such as a 文稿 whose DI node sits in hashTable. An
                            ' unregistered grandparent also raises the error flag, and the node
                            ' made above is discarded.
                            TryCast(hashTable(xmlnList.Item(i).ParentNode.ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                        Catch ex As Exception
                            hasFileError = True
                        End Try
                        If hasFileError Then
                            Dim hasPageFileError As Boolean = False
                            Try
                                ' The first fallback repeats the lookup through 文稿頁面檔格式附件 and
                                ' never adds the 參考附件 or 會辦附件 suffix.
                                tmpNode = New FileTreeNode("", filePath + "\" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).SelectSingleNode("文稿頁面檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText)
                                tmpNode.Text = "附件(" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).SelectSingleNode("文稿頁面檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                                TryCast(hashTable(xmlnList.Item(i).ParentNode.ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                            Catch ex As Exception
                                hasPageFileError = True
                            End Try
                            If hasPageFileError Then
                                If xmlnList.Item(i).Attributes("文件夾識別碼") Is Nothing Then
                                    c日誌編號 = ""
                                Else
                                    c日誌編號 = xmlnList.Item(i).Attributes("文件夾識別碼").Value
                                End If
                                ' The last fallback builds an image node from the 附件's 文件夾識別碼
                                ' (empty when absent). It is labelled with the file of its first
                                ' descendant 頁面, or plain 附件 when that lookup fails.
                                tmpNode = New ImageTreeNode("", Me, c日誌編號, signNode, True)
                                Try
                                    tmpNode.Text = "附件(" + signNode.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + xmlnList.Item(i).SelectSingleNode(".//頁面").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                                Catch ex As Exception
                                    tmpNode.Text = "附件"
                                End Try
                                Try
                                    ' Prefers a node stored under the 物件識別碼 string, else the
                                    ' grandparent's node. A missing 物件識別碼 throws into the Catch,
                                    ' which also tries the grandparent; if that fails too, the
                                    ' node is dropped.
                                    If hashTable(xmlnList.Item(i).Attributes("物件識別碼").Value) IsNot Nothing Then
                                        TryCast(hashTable(xmlnList.Item(i).Attributes("物件識別碼").Value), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                                    Else
                                        TryCast(hashTable(xmlnList.Item(i).ParentNode.ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                                    End If
                                Catch
                                    Try
                                        TryCast(hashTable(xmlnList.Item(i).ParentNode.ParentNode), System.Windows.Forms.TreeNode).Nodes.Add(tmpNode)
                                    Catch ex As Exception

                                    End Try
                                End Try
                            End If
                        End If
                End Select

            Next
            ' Reaching the owning step ends the walk: the comment table, holding rows from this
            ' step and every earlier one, becomes ftn's last child.
            If tsn.Equals(signNode) Then
                Dim CommentNodeTreeNode As New CommentTreeNode("簽核意見", dt)
                ftn.Nodes.Add(CommentNodeTreeNode)

                Exit For
            Else
                Continue For
            End If
        Next
    End Sub
End Class
