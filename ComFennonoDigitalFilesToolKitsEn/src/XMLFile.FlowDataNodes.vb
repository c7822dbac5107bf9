' Builds the display tree for one signing step. proccessTo walks the signing-point definitions in
' _簽核點定義清單 from the first up to the step held by the given node, turns each step's matching XML
' elements into DataNode children of that node, and ends with a signing-opinion table node. Two
' Hashtables tie the work together: one maps document sequence numbers or folder ids to image
' nodes so later references can nest under them; the other maps XML elements to the DataNode built
' from them, so child pages and attachments attach through ParentNode. Several kinds of node are
' built only for the target step, while opinions are collected from every step walked. 組合檔案路徑
' joins a file name to filePath and throws for names that resolve outside that folder; most
' callers catch this and skip the entry.
Imports System.Xml

Partial Public Class XMLFile

    ''' <summary>
    ''' Rebuilds fdn.DataNodes. Errors in single elements are mostly swallowed by local Try blocks,
    ''' so the bad element is simply left out. Lookups outside those blocks, such as in the 頁面 and
    ''' 子文簽核文件夾 cases, can still end the call with an exception.
    ''' </summary>
    Public Sub proccessTo(ByVal fdn As FlowNodeDataNode)

        ' Maps a string key to an ImageDataNode: 文稿序號 for 簽核文稿 and 來文內容, and 文件夾識別碼 for 文稿. It
        ' lives for the whole call, so entries made while walking earlier steps still count for
        ' later ones.
        Dim 文稿清單 As New Hashtable
        ' Maps an XmlNode, by reference, to the DataNode built from it, so that a later 頁面 or 附件
        ' can find its container through ParentNode or ParentNode.ParentNode. Add throws on a
        ' repeated key and every Add here is wrapped, so only the first node registered for an
        ' element is kept.
        Dim dataNodeRelations As New Hashtable
        ' This is the target step. File lookups in most cases search its XML subtree even while an
        ' earlier step is being walked.
        Dim sign_Pointer As SignNode = fdn.signNode

        ' Cleared first so that repeated calls do not stack children. The 子文簽核文件夾 case clears the
        ' list again.
        fdn.DataNodes.Clear()
        ' Collects opinion rows from every step walked: one row per 簽核意見, or one bare row when a
        ' change record has none. All columns are strings, and a field whose element is missing
        ' stays DBNull.
        Dim comments As New DataTable
        Dim Column As DataColumn
        Dim Row As DataRow
        Dim fid As String = ""
        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "機關"
        comments.Columns.Add(Column)


        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "單位"
        comments.Columns.Add(Column)

        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "職稱"
        comments.Columns.Add(Column)

        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "姓名"
        comments.Columns.Add(Column)

        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "簽章時間"
        comments.Columns.Add(Column)

        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "簽核意見"
        comments.Columns.Add(Column)

        Column = New DataColumn
        Column.DataType = Type.GetType("System.String")
        Column.ColumnName = "對應文稿檔案名稱"
        comments.Columns.Add(Column)
        Dim comment_data_source_file_name As String = ""
        Dim comment_URIs As New ArrayList
        Dim sign_file_oriings_seq_nos As New ArrayList
        ' Holds a tab-separated text copy of a row. It is reset at the start of each row, so the
        ' text that reaches CommentDataNode is that of the last row built.
        Dim comment As String = ""
        Dim comments_count As Integer = 0



        ' Walks the steps in list order. The index i is also used in the 子文簽核文件夾 case to pick the
        ' i-th 簽核資訊 element of the whole document, so the list order must match document order.
        For i As Integer = 0 To _簽核點定義清單.Count - 1 Step 1

            Dim signNodeItem As SignNode = _簽核點定義清單(i)
            ' The union returns matches in document order, so a container such as 文稿, 電子來文 or 紙本來文
            ' is handled and registered before its own 頁面 or 附件 descendants look it up. Only 頁面
            ' elements directly under 紙本來文 are selected; a 文稿's pages are read inside the 文稿 case.
            Dim Nodes As XmlNodeList = signNodeItem.xmlNode.SelectNodes(".//文稿 | .//簽核文稿 | .//附件參照 | .//來文內容 | .//附件 | .//異動資訊 | .//電子來文 | .//紙本來文 | .//紙本來文/頁面  | .//子文簽核文件夾")
            Dim comment_Singature As XmlNodeList = signNodeItem.xmlNode.SelectSingleNode(".//異動資訊").SelectNodes("簽核意見")
            ' Holds every 文稿 of this step. A comment's URI is matched against their 原始檔序號 values.
            Dim comment_Pages As XmlNodeList = signNodeItem.xmlNode.SelectNodes(".//文稿")

            For j As Integer = 0 To Nodes.Count - 1 Step 1
                Dim fdn_item As DataNode
                Select Case Nodes.Item(j).Name
                    Case "異動資訊"

                        ' Cleared for each change record, so index k in comment_URIs lines up with
                        ' comment_Singature.Item(k).
                        comment_URIs.Clear()
                        comment_Singature = Nodes.Item(j).SelectNodes("簽核意見")
                        comments_count = comment_Singature.Count
                        If comments_count > 0 Then
                            For k As Integer = 0 To comments_count - 1 Step 1

                                ' A 簽核意見 without a URI is recorded as "null" and gets no matching
                                ' document file name.
                                If comment_Singature.Item(k).Attributes("URI") Is Nothing Then
                                    comment_URIs.Add("null")
                                    comment_data_source_file_name = ""

                                Else
                                    comment_URIs.Add(comment_Singature.Item(k).Attributes("URI").Value)
                                    Dim comment_Pages_Count As Integer = comment_Pages.Count
                                    ' Rebuilt for each opinion that has a URI, from the 原始檔序號 of
                                    ' every 文稿 in this step.
                                    sign_file_oriings_seq_nos.Clear()
                                    For l As Integer = 0 To comment_Pages_Count - 1 Step 1
                                        sign_file_oriings_seq_nos.Add(comment_Pages.Item(l).Attributes("原始檔序號").Value)
                                    Next
                                    If sign_file_oriings_seq_nos.IndexOf(comment_URIs.Item(k)) > -1 Then
                                        ' Example: URI="3" together with a 文稿 whose 原始檔序號="3"
                                        ' looks up 電子檔案資訊[@原始檔序號='3'] in this step. Its 檔案名稱 then
                                        ' fills the 對應文稿檔案名稱 column.
                                        comment_data_source_file_name = signNodeItem.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號='" + comment_URIs.Item(k) + "']").SelectSingleNode("檔案名稱").InnerText


                                    Else
                                        comment_data_source_file_name = ""

                                    End If

                                End If

                                Row = comments.NewRow()
                                comment = ""
                                ' Each field has its own Try. When an element is missing,
                                ' SelectSingleNode yields Nothing and InnerText throws, so only
                                ' that column and its part of the text are skipped.
                                Try
                                    Row("機關") = Nodes.Item(j).SelectSingleNode("簽核人員/機關/全銜").InnerText
                                    comment = comment + "機關：" + Row("機關") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    Row("單位") = Nodes.Item(j).SelectSingleNode("簽核人員/單位").InnerText
                                    comment = comment + "單位：" + Row("單位") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    Row("職稱") = Nodes.Item(j).SelectSingleNode("簽核人員/職稱").InnerText
                                    comment = comment + "職稱：" + Row("職稱") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    Row("姓名") = Nodes.Item(j).SelectSingleNode("簽核人員/姓名").InnerText
                                    comment = comment + "姓名：" + Row("姓名") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    Row("簽章時間") = Nodes.Item(j).SelectSingleNode("簽章時間").InnerText
                                    comment = comment + "簽章時間：" + Row("簽章時間") + vbTab
                                Catch ex As Exception

                                End Try
                                Try
                                    Row("簽核意見") = comment_Singature.Item(k).InnerText
                                    comment = comment + "簽核意見：" + Row("簽核意見") + vbTab

                                Catch ex As Exception

                                End Try
                                Try
                                    Row("對應文稿檔案名稱") = comment_data_source_file_name
                                    comment = comment + "對應文稿檔案名稱：" + Row("對應文稿檔案名稱") + vbTab
                                Catch ex As Exception

                                End Try
                                comments.Rows.Add(Row)
                                comment = comment + vbNewLine

                            Next
                        Else
                            ' A change record with no 簽核意見 still gives one row with the signer's
                            ' details, an unset 簽核意見 column and an empty 對應文稿檔案名稱.
                            Row = comments.NewRow()
                            comment_data_source_file_name = ""
                            comment = ""
                            Try
                                Row("機關") = Nodes.Item(j).SelectSingleNode("簽核人員/機關/全銜").InnerText
                                comment = comment + "機關：" + Row("機關") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                Row("單位") = Nodes.Item(j).SelectSingleNode("簽核人員/單位").InnerText
                                comment = comment + "單位：" + Row("單位") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                Row("職稱") = Nodes.Item(j).SelectSingleNode("簽核人員/職稱").InnerText
                                comment = comment + "職稱：" + Row("職稱") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                Row("姓名") = Nodes.Item(j).SelectSingleNode("簽核人員/姓名").InnerText
                                comment = comment + "姓名：" + Row("姓名") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                Row("簽章時間") = Nodes.Item(j).SelectSingleNode("簽章時間").InnerText
                                comment = comment + "簽章時間：" + Row("簽章時間") + vbTab
                            Catch ex As Exception

                            End Try
                            Try
                                comment = comment + "簽核意見：" + Row("簽核意見") + vbTab

                            Catch ex As Exception

                            End Try
                            Try
                                Row("對應文稿檔案名稱") = comment_data_source_file_name
                                comment = comment + "對應文稿檔案名稱：" + Row("對應文稿檔案名稱") + vbTab
                            Catch ex As Exception

                            End Try
                            comments.Rows.Add(Row)
                            comment = comment + vbNewLine
                        End If


                    ' A signed document becomes a top-level ImageDataNode for its folder id. The
                    ' id is empty when the attribute is missing.
                    Case "簽核文稿"
                        If Nodes.Item(j).Attributes("文件夾識別碼") Is Nothing Then

                            fid = ""


                        Else
                            fid = Nodes.Item(j).Attributes("文件夾識別碼").Value


                        End If

                        ' Because this tests the element's own name, the last argument is False
                        ' here and for 來文內容, and True for 附件參照.
                        fdn_item = New ImageDataNode("", Me, fid, sign_Pointer, Nodes.Item(j).Name.Equals("附件參照") Or Nodes.Item(j).Name.Equals("附件"))


                        fdn_item.Text = "簽核文稿"
                        ' Searches the whole document for any element with this folder id that has
                        ' 頁面清單/頁面. Without one, the label is marked as a data error, but the node
                        ' is still added.
                        If _xmlDocument.SelectSingleNode("//*[@文件夾識別碼=""" + TryCast(fdn_item, ImageDataNode).fid + """]/頁面清單/頁面") Is Nothing Then
                            fdn_item.Text = fdn_item.Text + "(資料錯誤，無法呈現)"
                        End If
                        ' The following registration under 文稿序號 is not inside a Try. A missing
                        ' attribute, or a 文稿序號 already in 文稿清單, therefore throws out of the
                        ' method.
                        fdn.DataNodes.Add(fdn_item)
                        文稿清單.Add(Nodes.Item(j).Attributes("文稿序號").Value, fdn_item)
                    Case "附件參照"


                        If Nodes.Item(j).Attributes("文件夾識別碼") Is Nothing Then

                            fid = ""


                        Else
                            fid = Nodes.Item(j).Attributes("文件夾識別碼").Value


                        End If
                        fdn_item = New ImageDataNode("", Me, fid, sign_Pointer, Nodes.Item(j).Name.Equals("附件參照") Or Nodes.Item(j).Name.Equals("附件"))

                        fdn_item.Text = "附件參照"
                        ' Nests the reference under the node registered for its 文稿序號, and never
                        ' lists it at top level. If no such node exists yet, TryCast yields
                        ' Nothing, the call throws and the reference is dropped.
                        Try
                            TryCast(文稿清單(Nodes.Item(j).Attributes("文稿序號").Value), ImageDataNode).DataNodes.Add(fdn_item)
                        Catch ex As Exception

                        End Try

                    Case "來文內容"
                        If Nodes.Item(j).Attributes("文件夾識別碼") Is Nothing Then

                            fid = ""


                        Else
                            fid = Nodes.Item(j).Attributes("文件夾識別碼").Value


                        End If

                        fdn_item = New ImageDataNode("", Me, fid, sign_Pointer, Nodes.Item(j).Name.Equals("附件參照") Or Nodes.Item(j).Name.Equals("附件"))

                        fdn_item.Text = "來文內容"
                        fdn.DataNodes.Add(fdn_item)
                        ' Incoming content is keyed by the text of a 文稿序號 child element. A missing
                        ' child or a repeated key leaves the node unregistered, but it stays
                        ' listed.
                        Try
                            文稿清單.Add(Nodes.Item(j).SelectSingleNode("文稿序號").InnerText, fdn_item)
                        Catch ex As Exception

                        End Try

                    Case "電子來文"

                        Try
                            ' Built only for the target step. The file is found by 原始檔序號 in that
                            ' step's 電子檔案資訊, and any lookup or path failure skips the element.
                            If fdn.signNode.Equals(signNodeItem) Then

                                fdn_item = New DiDataNode("", 組合檔案路徑(sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText), Me)

                                fdn_item.Text = "文書本文檔-電子來文"
                                fdn.DataNodes.Add(fdn_item)
                                Try

                                    dataNodeRelations.Add(Nodes.Item(j), fdn_item)

                                Catch ex As Exception

                                End Try

                            End If

                        Catch ex As Exception

                        End Try
                    Case "紙本來文"
                        If fdn.signNode.Equals(signNodeItem) Then

                            ' The node has no file of its own; it only groups the 頁面 elements
                            ' found under this element.
                            fdn_item = New DataNode(Nothing, Nothing)

                            fdn_item.Text = "紙本來文"
                            fdn.DataNodes.Add(fdn_item)

                            Try

                                dataNodeRelations.Add(Nodes.Item(j), fdn_item)

                            Catch ex As Exception

                            End Try

                        End If
                    Case "子文簽核文件夾"
                        ' A child-document folder discards everything gathered so far and refills
                        ' the list from the folder's file list. Lookups here are not inside a Try,
                        ' so a missing 子文簽核文件夾, 檔案清單 or file entry ends the method with an
                        ' exception.
                        fdn.DataNodes.Clear()
                        ' The leading // searches from the document root, so this takes the i-th
                        ' 簽核資訊 of the whole document.
                        Dim sign_info_Parent As XmlNode = sign_Pointer.xmlNode.SelectNodes("//簽核資訊").Item(i)
                        Dim fileName As String = ""
                        Dim 檔案數 As Integer = 0
                        Dim 子文簽核文件夾 As XmlNode = sign_info_Parent.SelectSingleNode("子文簽核文件夾")
                        Dim 母文 As XmlNode = 子文簽核文件夾.SelectSingleNode("母文")
                        Dim 檔案清單 As XmlNode = 子文簽核文件夾.SelectSingleNode("檔案清單")
                        If 母文 Is Nothing Then
                            檔案數 = CType(檔案清單.Attributes("檔案數").Value, Integer)
                        Else
                            檔案數 = CType(檔案清單.Attributes("檔案數").Value, Integer)
                        End If
                        ' Files are numbered from 0 by their 序號 attribute. For example, 檔案數="3"
                        ' looks up 序號 "0", "1" and "2".
                        For k As Integer = 0 To 檔案數 - 1 Step 1
                            If 母文 Is Nothing Then
                                fileName = 檔案清單.SelectSingleNode(".//電子檔案資訊[@序號=""" + CType(k, String) + """]").SelectSingleNode("檔案名稱").InnerText
                            Else
                                fileName = 檔案清單.SelectSingleNode(".//電子檔案資訊[@序號=""" + CType(k, String) + """]").SelectSingleNode("檔案名稱").InnerText
                            End If
                            ' A case-sensitive test for either spelling anywhere in the name.
                            ' "a.di" and "a.DI.pdf" become DI nodes, but "a.Di" does not.
                            If fileName.Contains(".di") Or fileName.Contains(".DI") Then
                                fdn_item = New DiDataNode("", 組合檔案路徑(fileName), Me)
                                fdn_item.Text = fileName
                                fdn.DataNodes.Add(fdn_item)
                                Try

                                    ' Keyed by the folder element, so only the first DI file is
                                    ' registered. Later ones hit the duplicate key and are only
                                    ' listed.
                                    dataNodeRelations.Add(Nodes.Item(j), fdn_item)

                                Catch ex As Exception

                                End Try
                            ElseIf sign_info_Parent.SelectSingleNode("子文簽核文件夾") IsNot Nothing Then
                                ' Other files are listed at top level. They are also added under
                                ' the node registered for the folder's parent element, when one
                                ' exists.
                                fdn_item = New FileDataNode("", 組合檔案路徑(fileName), Me)
                                fdn_item.Text = fileName
                                fdn.DataNodes.Add(fdn_item)
                                Try
                                    TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode), DataNode).DataNodes.Add(fdn_item)
                                Catch ex As Exception

                                End Try
                            Else
                                fdn_item = New PageDataNode("", 組合檔案路徑(fileName), Me)
                                fdn_item.Text = fileName
                                fdn.DataNodes.Add(fdn_item)
                                Try
                                    TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode), DataNode).DataNodes.Add(fdn_item)
                                Catch ex As Exception

                                End Try
                            End If

                        Next
                    Case "頁面"
                        Dim fileName As String = ""
                        ' The leading // searches the whole document and takes the first 電子檔案資訊
                        ' with this page's 原始檔序號. This lookup is not inside a Try.
                        fileName = sign_Pointer.xmlNode.SelectSingleNode("//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                        fdn_item = New PageDataNode("", 組合檔案路徑(fileName), Me)
                        fdn_item.Text = "頁面"
                        Try
                            ' The page is added only under its 紙本來文 node, which exists only for
                            ' the target step. For other steps the lookup gives Nothing and the
                            ' page is dropped.
                            TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode), DataNode).DataNodes.Add(fdn_item)
                        Catch ex As Exception

                        End Try

                    Case "文稿"
                        ' A 文稿 with both a folder id and at least one 頁面 descendant gets an image
                        ' node plus its DI file. Otherwise only its DI file and the pages in its
                        ' 文稿頁面清單 are listed.
                        If Not (Nodes.Item(j).Attributes("文件夾識別碼") Is Nothing) And Not (Nodes.Item(j).SelectSingleNode(".//頁面") Is Nothing) Then


                            Try
                                ' CInt throws on a non-numeric folder id, and the outer Catch then
                                ' skips this whole branch.
                                Dim folder_id As Integer = CInt(Nodes.Item(j).Attributes("文件夾識別碼").Value)
                                ' Only the first 文稿 seen with a given folder id, in this step or
                                ' an earlier one, produces an image node.
                                If 文稿清單(Nodes.Item(j).Attributes("文件夾識別碼").Value) Is Nothing Then


                                    ' If the target step has any 電子檔案資訊 with 原始檔序號, the node is
                                    ' made only when this same element is one of the target step's
                                    ' 文稿 descendants, compared by reference. Otherwise a 文稿 from
                                    ' any step walked gets one.
                                    If sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then
                                        Dim ImgList As XmlNodeList = sign_Pointer.xmlNode.SelectNodes("descendant::文稿")

                                        For k As Integer = 0 To ImgList.Count - 1

                                            If ImgList.Item(k).Equals(Nodes.Item(j)) Then
                                                fdn_item = New ImageDataNode("", Me, Nodes.Item(j).Attributes("文件夾識別碼").Value, sign_Pointer, False)

                                                fdn_item.Text = "文稿"
                                                fdn.DataNodes.Add(fdn_item)
                                                Try
                                                    文稿清單.Add(Nodes.Item(j).Attributes("文件夾識別碼").Value, fdn_item)
                                                Catch ex As Exception

                                                End Try

                                            End If
                                        Next
                                    Else
                                        fdn_item = New ImageDataNode("", Me, Nodes.Item(j).Attributes("文件夾識別碼").Value, sign_Pointer, False)

                                        fdn_item.Text = "文稿"
                                        fdn.DataNodes.Add(fdn_item)
                                        Try
                                            文稿清單.Add(Nodes.Item(j).Attributes("文件夾識別碼").Value, fdn_item)
                                        Catch ex As Exception

                                        End Try

                                    End If

                                End If

                                ' The draft's DI file is listed only for the target step.
                                If fdn.signNode.Equals(signNodeItem) Then


                                    Dim src_file_name As String = ""
                                    Dim src_type As String = ""
                                    Try

                                        ' Chooses how the 文稿's 原始檔序號 is matched. If the target
                                        ' step has 電子檔案資訊 with 原始檔序號, it matches that attribute
                                        ' and the node is labelled 文書本文檔(DI); otherwise it matches
                                        ' 序號 and is labelled 來文(DI).
                                        If sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then


                                            Dim 文稿序號 As String = Nodes.Item(j).Attributes("原始檔序號").Value.ToString
                                            Dim xmlnodeitem As XmlNode = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]")
                                            src_file_name = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            src_type = "文書本文檔(DI)"

                                        Else
                                            src_file_name = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            src_type = "來文(DI)"
                                        End If


                                        fdn_item = New DiDataNode("", 組合檔案路徑(src_file_name), Me)
                                        fdn_item.Text = src_type
                                        fdn.DataNodes.Add(fdn_item)

                                        Try

                                            ' Registered so that 附件 elements whose grandparent is
                                            ' this 文稿 attach to this DI node.
                                            dataNodeRelations.Add(Nodes.Item(j), fdn_item)

                                        Catch ex As Exception

                                        End Try
                                    Catch ex As Exception

                                    End Try
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                ' Uses the same DI lookup as above. A failure there is caught on
                                ' its own, so the page list below is still read.
                                If fdn.signNode.Equals(signNodeItem) Then

                                    Dim 文稿檔名 As String = ""
                                    Dim 文稿頁面檔名 As String = ""

                                    Try
                                        If sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號]") IsNot Nothing Then


                                            文稿檔名 = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            文稿頁面檔名 = "文書本文檔(DI)"

                                        Else
                                            文稿檔名 = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@序號=""" + Nodes.Item(j).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            文稿頁面檔名 = "來文(DI)"

                                        End If
                                        fdn_item = New DiDataNode("", 組合檔案路徑(文稿檔名), Me)
                                        fdn_item.Text = 文稿頁面檔名
                                        fdn.DataNodes.Add(fdn_item)
                                        Try

                                            dataNodeRelations.Add(Nodes.Item(j), fdn_item)

                                        Catch ex As Exception

                                        End Try


                                    Catch ex As Exception

                                    End Try

                                    ' Page files are listed at top level after the DI node, not
                                    ' nested under it. Each page is looked up by 原始檔序號, and a
                                    ' failing page is skipped alone.
                                    Dim 文稿頁面清單 As XmlNodeList = Nodes.Item(j).SelectNodes("文稿頁面檔/文稿頁面清單/頁面")

                                    For k As Integer = 0 To 文稿頁面清單.Count - 1 Step 1

                                        Try
                                            文稿檔名 = sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + 文稿頁面清單.Item(k).Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText
                                            文稿頁面檔名 = "文稿頁面檔"

                                            Dim page_item As DataNode = New PageDataNode("", 組合檔案路徑(文稿檔名), Me)
                                            page_item.Text = 文稿頁面檔名
                                            fdn.DataNodes.Add(page_item)


                                        Catch ex As Exception

                                        End Try

                                    Next

                                End If
                            Catch ex As Exception

                            End Try

                        End If


                    ' An attachment tries three forms in turn, each only if the previous one
                    ' threw: an electronic-format file, a page-file format, then an image node
                    ' from the folder id. Each form is nested under a registered ancestor and is
                    ' never listed at top level.
                    Case "附件"
                        Dim create_fdn_Item As Boolean = False
                        Dim attribute_from_refer_file As String = ""
                        Dim attribute_from_coorporation_file As String = ""


                        Dim sourceFileName As String = ""


                        ' The 參考附件 and 會辦附件 flags come only from 電子檔格式附件. They stay empty when
                        ' that element or the attribute is absent.
                        If Nodes.Item(j).SelectSingleNode("電子檔格式附件") Is Nothing Then
                            attribute_from_refer_file = ""
                            attribute_from_coorporation_file = ""
                        Else
                            If Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("參考附件") Is Nothing Then
                                attribute_from_refer_file = ""
                            Else
                                attribute_from_refer_file = Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("參考附件").Value

                            End If
                            If Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("會辦附件") Is Nothing Then
                                attribute_from_coorporation_file = ""
                            Else
                                attribute_from_coorporation_file = Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("會辦附件").Value

                            End If
                        End If


                        Try
                            fdn_item = New FileDataNode("", 組合檔案路徑(sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText), Me)
                            sourceFileName = "附件(" + sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).SelectSingleNode("電子檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                            ' Only an exact "Y" counts. 參考附件 wins when both flags are Y.
                            If attribute_from_refer_file = "Y" Then
                                fdn_item.Text = sourceFileName + "【參考附件】"
                            ElseIf attribute_from_coorporation_file = "Y" Then
                                fdn_item.Text = sourceFileName + "【會辦附件】"
                            Else
                                fdn_item.Text = sourceFileName
                            End If

                            ' The container is the registered grandparent element. If none exists,
                            ' TryCast yields Nothing, the call throws, and the next form is tried.
                            TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode.ParentNode), DataNode).DataNodes.Add(fdn_item)
                        Catch ex As Exception
                            '電子檔格式附件
                            create_fdn_Item = True

                        End Try

                        If create_fdn_Item Then
                            '文稿頁面檔格式附件
                            Dim create_fdn_Item_base_type2 As Boolean = False
                            ' The page-file form uses the same lookup through 文稿頁面檔格式附件, and its
                            ' label carries no flags.
                            Try
                                fdn_item = New FileDataNode("", 組合檔案路徑(sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).SelectSingleNode("文稿頁面檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText), Me)

                                fdn_item.Text = "附件(" + sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).SelectSingleNode("文稿頁面檔格式附件").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                                TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode.ParentNode), DataNode).DataNodes.Add(fdn_item)
                            Catch ex As Exception
                                create_fdn_Item_base_type2 = True
                            End Try
                            If create_fdn_Item_base_type2 Then

                                If Nodes.Item(j).Attributes("文件夾識別碼") Is Nothing Then

                                    fid = ""


                                Else
                                    fid = Nodes.Item(j).Attributes("文件夾識別碼").Value


                                End If
                                ' The last form is an image node with True as its last argument.
                                ' The folder id is empty when the attribute is missing.
                                fdn_item = New ImageDataNode("", Me, fid, sign_Pointer, True)

                                Try
                                    ' The label uses the file of the first 頁面 below the
                                    ' attachment. A missing page or file entry falls back to the
                                    ' bare label.
                                    fdn_item.Text = "附件(" + sign_Pointer.xmlNode.SelectSingleNode(".//電子檔案資訊[@原始檔序號=""" + Nodes.Item(j).SelectSingleNode(".//頁面").Attributes("原始檔序號").Value + """]").SelectSingleNode("檔案名稱").InnerText + ")"
                                Catch ex As Exception
                                    fdn_item.Text = "附件"
                                End Try


                                Try
                                    ' First looks for a container keyed by the 物件識別碼 value. A
                                    ' missing attribute throws and the grandparent is used
                                    ' instead; if that also fails, the attachment is dropped.
                                    If dataNodeRelations.Item(Nodes.Item(j).Attributes("物件識別碼").Value) IsNot Nothing Then
                                        TryCast(dataNodeRelations.Item(Nodes.Item(j).Attributes("物件識別碼").Value), DataNode).DataNodes.Add(fdn_item)
                                    Else
                                        TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode.ParentNode), DataNode).DataNodes.Add(fdn_item)
                                    End If

                                Catch ex As Exception
                                    Try

                                        TryCast(dataNodeRelations.Item(Nodes.Item(j).ParentNode.ParentNode), DataNode).DataNodes.Add(fdn_item)
                                    Catch ex2 As Exception

                                    End Try
                                End Try
                            End If
                        End If

                End Select


            Next
            ' After the target step's elements, the collected opinions are added as the last child
            ' and the loop ends, so later steps are never walked. If sign_Pointer is not in the
            ' list, every step is walked and no opinion node is added.
            If signNodeItem.Equals(sign_Pointer) Then
                Dim fdn_item As DataNode = New CommentDataNode("簽核意見", comments, Me, comment)

                fdn.DataNodes.Add(fdn_item)


                Exit For


            End If

        Next
    End Sub

    ''' <summary>
    ''' Joins a file name to filePath and returns the joined string as written, after checking that
    ''' its resolved absolute path stays inside filePath's folder.
    ''' </summary>
    Private Function 組合檔案路徑(ByVal fileName As String) As String
        Dim combined As String = filePath + "\" + fileName
        ' The trailing separator makes the prefix test match whole folder names. A sibling folder
        ' whose name merely begins with the same text therefore does not pass.
        Dim baseFull As String = System.IO.Path.GetFullPath(filePath + "\")
        Dim full As String = System.IO.Path.GetFullPath(combined)
        ' Example: "sub\a.pdf" resolves inside the folder and passes, while "..\a.pdf" resolves to
        ' the parent folder and throws ArgumentException. The comparison ignores case.
        If Not full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("檔案名稱不在檔案資料夾內：" + fileName)
        End If
        ' The unresolved string is returned. A name such as "sub\..\a.pdf" that stays inside is
        ' returned with its .. segment intact.
        Return combined
    End Function

End Class
