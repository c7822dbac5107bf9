' Runs the validation steps on a loaded XML document and builds the tree of its signing flow. Each
' failed check ORs a flag into _xMLFile驗證結果, so one document can carry several error flags.
' checkOCSP and checkSignature each set a done flag and run only once per instance. checkLastDI
' finds the DI files referenced by the last signature block and runs DIChecker on each one that is
' not the incoming document or a listed DI attachment. makeFlowSteps fills _簽核點定義清單 on demand, and
' the TreeView overload renders the resulting nodes.
Imports Com.Fennono.DigitalFilesToolKits.Entity.XMLFile

Partial Public Class XMLFile

    ''' <summary>
    ''' Certificates are matched to earlier ones by hash string, so the OCSP responder is queried
    ''' once per distinct certificate and each duplicate gets the stored status copied onto it.
    ''' </summary>
    Private Function certStatus(t As Cert) As CertUtil.OCSP查詢結果
        For i = 0 To certThatChecked.Count - 1
            If CType(certThatChecked.Item(i), Cert).X509Certificate.GetCertHashString().Equals(t.X509Certificate.GetCertHashString()) Then
                t._憑證狀態 = CType(certThatChecked.Item(i), Cert).憑證狀態
                Return t.憑證狀態
            End If
        Next
        ' t is cached before its own check, so later duplicates read their status from this same
        ' object.
        certThatChecked.Add(t)
        Return t.checkOCSP()
    End Function

    Private Sub checkLastDI()
        ' DI checking only happens once the archive unit's receipt signature exists.
        If (Me._xmlDocument.SelectSingleNode("//檔案管理單位點收簽章") IsNot Nothing) Then
            ' XPath 1.0 has no ends-with, so the last three characters of URI are lowercased with
            ' translate and compared, e.g. "A.DI" gives ".DI" and then ".di".
            Dim nl = Me._xmlDocument.SelectNodes("//Reference[translate(substring(@URI, string-length(@URI) - string-length('.di') + 1), 'DI', 'di') = '.di']")

            If nl.Count > 0 Then
                ' Re-selects only the siblings of the last matching Reference, so only DI
                ' references from the final signature block are checked.
                nl = nl.Item(nl.Count - 1).ParentNode.SelectNodes("Reference[translate(substring(@URI, string-length(@URI) - string-length('.di') + 1), 'DI', 'di') = '.di']")
                Dim l As New List(Of String)

                ' l collects file names to exclude: the incoming document's own file and its
                ' DI-type attachments.
                If Me._xmlDocument.SelectNodes("//電子來文").Count <> 0 Then
                    Dim epID = Me._xmlDocument.SelectNodes("//電子來文").Item(0).Attributes("原始檔序號").Value
                    l.Add(Me._xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號='" & epID & "']/檔案名稱").InnerText)

                    If Me._xmlDocument.SelectNodes("//電子來文/附件清單/附件").Count <> 0 Then
                        Dim nls = Me._xmlDocument.SelectNodes("//電子來文/附件清單/附件/附件類型")
                        For Each xn As System.Xml.XmlNode In nls
                            If xn.InnerText.ToUpper = "DI" Then
                                Dim id = xn.ParentNode.SelectSingleNode(".//電子檔格式附件").Attributes("原始檔序號").Value
                                l.Add(Me._xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號='" & id & "']/檔案名稱").InnerText)
                            End If
                        Next
                    End If

                End If

                If Me._xmlDocument.SelectNodes("//簽核文稿清單/文稿/附件清單/附件").Count <> 0 Then
                    Dim nls = Me._xmlDocument.SelectNodes("//簽核文稿清單/文稿/附件清單/附件/附件類型")
                    For Each xn As System.Xml.XmlNode In nls
                        If xn.InnerText.ToUpper = "DI" Then
                            Dim id = xn.ParentNode.SelectSingleNode(".//電子檔格式附件").Attributes("原始檔序號").Value
                            l.Add(Me._xmlDocument.SelectSingleNode("//電子檔案資訊[@原始檔序號='" & id & "']/檔案名稱").InnerText)
                        End If
                    Next
                End If


                ' Each remaining URI is recorded in _lastDiFileName before its path is validated.
                For i = 0 To nl.Count - 1
                    Dim s As String = nl.Item(i).Attributes("URI").Value
                    If Not l.Contains(s) Then
                        Me._lastDiFileName.Add(s)
                        ' The directory is normalized to end in exactly one backslash, so the
                        ' prefix test below rejects sibling folders, e.g. base "C:\a\" does not
                        ' match "C:\ab\x.di".
                        Dim baseDir = IO.Path.GetFullPath(IO.Path.GetDirectoryName(New Uri(xmlDocument.BaseURI).LocalPath)).TrimEnd("\"c) & "\"
                        ' Rooted URIs are flagged and never opened.
                        If IO.Path.IsPathRooted(s) Then
                            Me._xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.文書本文檔錯誤
                            Continue For
                        End If
                        Dim dn = IO.Path.GetFullPath(baseDir & s)
                        ' A relative URI such as "..\x.di" resolves outside baseDir and is flagged
                        ' instead of checked.
                        If Not dn.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
                            Me._xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.文書本文檔錯誤
                            Continue For
                        End If
                        Dim di As New DIChecker
                        Dim dicr = di.checkDI(dn)
                        ' Any error or schema error sets the flag and keeps the report under the
                        ' URI.
                        If (dicr.Errs.Count + dicr.SchemaErrs.Count) > 0 Then
                            Me._xMLFile驗證結果 = _xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.文書本文檔錯誤
                            Me.DI錯誤集合.Add(s, dicr)
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    '''  產生簽核節點資訊，依據ParseXML的結果，產生適合　datatree物件的樹狀態圖
    ''' </summary>
    Public Function makeFlowSteps() As List(Of DataNode)
        Dim l As New List(Of DataNode)
        Dim s As String
        Dim count = Me._簽核點定義清單.Count


        ' Sign nodes are parsed only on the first call; with no matches, the loop 0 To -1 runs
        ' zero times.
        If count.Equals(0) Then
            Dim nls = Me._xmlDocument.SelectNodes("//簽核點定義")
            count = nls.Count - 1
            For i = 0 To count
                Dim sn As New SignNode(Me, nls.Item(i))
                Me._簽核點定義清單.Add(sn)
            Next
        End If

        s = ""
        For i = 0 To Me._簽核點定義清單.Count - 1
            Dim newStep As FlowNodeDataNode

            ' The union accepts both "Object" and "object" element casing; a missing name yields
            ' the placeholder label.
            If Me._簽核點定義清單(i).xmlNode.SelectSingleNode("Object/異動資訊/簽核人員/姓名 | object/異動資訊/簽核人員/姓名") Is Nothing Then
                s = "資料不正確"
            Else
                s = Me._簽核點定義清單(i).xmlNode.SelectSingleNode("Object/異動資訊/簽核人員/姓名 | object/異動資訊/簽核人員/姓名").InnerText
            End If

            newStep = New FlowNodeDataNode(s, Me, Me._簽核點定義清單(i))

            l.Add(newStep)
        Next
        ' Scan and media groups are added only when the document has no sign nodes at all.
        Dim imgcount = Me._簽核點定義清單.Count
        If imgcount.Equals(0) Then
            Dim nls = Me._xmlDocument.SelectNodes("//歸檔掃描影像/頁面群組")
            imgcount = nls.Count - 1
            For i = 0 To imgcount

                Dim gt As String = ""
                ' A missing attribute makes Attributes return Nothing, and the resulting exception
                ' leaves the label empty.
                Try
                    gt = nls.Item(i).Attributes("群組型別").Value
                Catch

                End Try

                Dim sp As New ScanPageGroupDataNode(gt, Me, New ScanPageGroupNode(Me, nls(i)))
                l.Add(sp)
            Next

            '加入影音檔群組
            nls = Me._xmlDocument.SelectNodes("//其它電子影音檔/影音檔群組")
            For i = 0 To nls.Count - 1
                Dim gn As String = ""
                Try
                    gn = nls.Item(i).Attributes("群組名稱").Value
                Catch

                End Try
                ' A plain DataNode groups the media files, both direct and attachment ones, as
                ' children.
                Dim dn As Entity.DataNode = New DataNode(gn, Nothing)

                Dim images = nls(i).SelectNodes("電子影音檔案資訊/檔案名稱")

                For J = 0 To images.Count - 1
                    Dim sftp As New AttachmentDataNode(images.Item(J).InnerText, Me)

                    dn.DataNodes.Add(sftp)
                Next

                Dim image As System.Xml.XmlNodeList = nls(i).SelectNodes("附件電子檔清單/附件電子檔/電子影音檔案資訊/檔案名稱")

                For j As Integer = 0 To image.Count - 1
                    Dim af As New AttachmentDataNode(image.Item(j).InnerText, Me)
                    dn.DataNodes.Add(af)
                Next

                l.Add(dn)

            Next

        End If
        Return l
    End Function

    ''' <summary>
    '''  產生簽核節點資訊，依據ParseXML的結果，產生適合　treeview物件的樹狀態圖
    ''' </summary>
    ''' <param name="tv"></param>
    Public Sub makeFlowSteps(tv As TreeView)
        ' Each top-level node adds itself and its children to the TreeView's root collection.
        Me.makeFlowSteps().ForEach(Sub(dn) dn.makeTreeView(tv.Nodes))
    End Sub

    Public Sub checkOCSP()
        ' Runs once per instance. It flags entries whose certificate is missing and asks the
        ' OCSP responder for the status of the others (certStatus).
        If Not Me._ocspChecked Then
            If Me._crs IsNot Nothing Then
                For i = 0 To Me._crs.Length - 1
                    ' An entry without a certificate is flagged and given a message, without an
                    ' OCSP query.
                    If Me._crs(i).X509Certificate Is Nothing Then
                        Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.憑證錯誤
                        Me._crs(i).Message = "憑證不存在"
                    Else
                        certStatus(Me._crs(i))
                    End If
                Next
            End If
            ' The done flag is set even when _crs is Nothing, so a later call does nothing.
            Me._ocspChecked = True
        End If

    End Sub

    Public Sub checkSignature()
        If Not Me._signChecked Then
            ' Every element named Signature anywhere in the document is checked, not only
            ' top-level ones.
            Dim sns As System.Xml.XmlNodeList = Me._xmlDocument.GetElementsByTagName("Signature")
            For i = 0 To sns.Count - 1
                Dim xsn As New XmlSignatureNode(sns(i), Me._sp)
                If Not xsn.isValid Then
                    Me._xMLFile驗證結果 = Me._xMLFile驗證結果 Or EnumModule.XMLFile驗證結果.簽章錯誤
                End If
                ' Each signature node is kept whether valid or not, so callers can inspect every
                ' result.
                Me._XmlSignatureNodeCollection.Add(xsn)
            Next
            Me._signChecked = True
        End If
    End Sub

End Class
