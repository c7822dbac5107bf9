' Exposes three checks that each return a RET_VERIFY: VerifyEnve for an envelope read through
' XMLFile, VerifyMedia through MediaClass and VerifyTransMedia through TransferClass. Each result
' carries RtnBool, which says whether the check finished without a caught exception, and
' bPassVerify, the pass or fail outcome. It also carries two arrays paired by index that give a
' failure category and its message. VerifyEnve flattens the many failure collections of XMLFile
' into those arrays in a fixed order. The other two methods copy the validator's lists and report
' a caught exception through ErrorClass.
Imports Com.Fennono.DigitalFilesToolKits.Entity

Public Class VerifyEnveLib
    Public Function VerifyEnve(ByVal argEnvePath As String, ByVal argStatus As EnumModule.EnumEnveStatus) As RET_VERIFY
        Dim objXML As New XMLFile(argEnvePath, False, True, "")
        frmDetailScreen.writeLog("", objXML)

        Dim RetValue As New RET_VERIFY
        ' No later step sets this back to False, so for this method only bPassVerify and the
        ' arrays carry the outcome.
        RetValue.RtnBool = True

        ' The initial outcome comes from the XMLFile result enum; the end of the method can still
        ' turn it to True.
        RetValue.bPassVerify = objXML.xMLFile驗證結果 = Entity.EnumModule.XMLFile驗證結果.通過

        Dim arrList As New ArrayList
        Dim arrMSGList As New ArrayList
        Dim i As Integer

        'XML Format Error
        If objXML.格式錯誤項目.Count > 0 Then
            ' Each block adds one category label and one message per entry to arrList and
            ' arrMSGList together, so both lists stay the same length and index i pairs them.
            For i = 0 To objXML.格式錯誤項目.Count - 1
                arrList.Add("格式錯誤")
                arrMSGList.Add(objXML.格式錯誤項目(i).Message)
            Next
        End If

        '必要欄位未輸入集合
        If objXML.必要欄位未輸入集合.Count > 0 Then
            For i = 0 To objXML.必要欄位未輸入集合.Count - 1
                arrList.Add("資料錯誤")
                ' These entries are field names, so the suffix 欄位未輸入 turns each one into a
                ' message.
                arrMSGList.Add(objXML.必要欄位未輸入集合(i) & "欄位未輸入")
            Next
        End If

        If objXML.必要欄位輸入錯誤集合.Count > 0 Then
            For i = 0 To objXML.必要欄位輸入錯誤集合.Count - 1
                arrList.Add("資料錯誤")
                arrMSGList.Add(objXML.必要欄位輸入錯誤集合(i))
            Next
        End If

        If objXML.違反原則集合.Count > 0 Then
            For i = 0 To objXML.違反原則集合.Count - 1
                arrList.Add("資料錯誤")
                arrMSGList.Add(objXML.違反原則集合(i))
            Next
        End If

        If objXML.遺失外部檔案集合.Count > 0 Then
            For i = 0 To objXML.遺失外部檔案集合.Count - 1
                arrList.Add("遺失外部檔案")
                arrMSGList.Add(objXML.遺失外部檔案集合(i))
            Next
        End If


        '簽章錯誤元素ID集合
        If objXML.簽章錯誤元素ID集合.Count > 0 Then
            For i = 0 To objXML.簽章錯誤元素ID集合.Count - 1
                arrList.Add("簽章錯誤")
                arrMSGList.Add(objXML.簽章錯誤元素ID集合(i))
            Next
        End If

        Dim x As Integer
        Dim z As Integer
        For x = 0 To objXML.xmlSignatureNodeCollection.Count - 1
            ' References are inspected only under a signature that failed; a valid signature's
            ' references add nothing.
            If objXML.xmlSignatureNodeCollection(x).isValid = False Then
                arrList.Add("驗簽錯誤")
                arrMSGList.Add(objXML.xmlSignatureNodeCollection(x).Message)

                '參考文件
                For z = 0 To objXML.xmlSignatureNodeCollection(x).xmlSignatureReferenceCollection.Count - 1
                    If objXML.xmlSignatureNodeCollection(x).xmlSignatureReferenceCollection(z).isValid = False Then
                        arrList.Add("驗簽錯誤")
                        arrMSGList.Add(objXML.xmlSignatureNodeCollection(x).xmlSignatureReferenceCollection(z).Message)
                    End If
                Next
            End If
        Next

        '雜湊錯誤外部檔案集合
        If objXML.雜湊錯誤外部檔案集合.Count > 0 Then
            For i = 0 To objXML.雜湊錯誤外部檔案集合.Count - 1
                arrList.Add("外部檔案雜湊值錯誤")
                arrMSGList.Add(objXML.雜湊錯誤外部檔案集合(i))
            Next
        End If

        '製作錯誤
        If objXML.DI錯誤集合.Count > 0 Then
            ' Each dictionary value contributes both its schema errors, read through Message, and
            ' its plain error strings, all under the 文書本文檔錯誤 label.
            For Each kvp As KeyValuePair(Of String, DIChecker.DICheckResult) In objXML.DI錯誤集合
                If kvp.Value.SchemaErrs.Count > 0 Then
                    For j As Integer = 0 To kvp.Value.SchemaErrs.Count - 1
                        arrList.Add("文書本文檔錯誤")
                        arrMSGList.Add(kvp.Value.SchemaErrs(j).Message)
                    Next
                End If

                If kvp.Value.Errs.Count > 0 Then
                    For j As Integer = 0 To kvp.Value.Errs.Count - 1
                        arrList.Add("文書本文檔錯誤")
                        arrMSGList.Add(kvp.Value.Errs(j))
                    Next
                End If
            Next
        End If

        If objXML.必要屬性未輸入集合.Count > 0 Then
            For i = 0 To objXML.必要屬性未輸入集合.Count - 1
                arrList.Add("資料錯誤")
                arrMSGList.Add(objXML.必要屬性未輸入集合(i))
            Next
        End If

        ' With no entries this is ReDim to upper bound -1, which gives zero-length arrays rather
        ' than Nothing.
        ReDim RetValue.arrNotPassList(arrList.Count - 1)
        ReDim RetValue.arrNotPassListMsg(arrMSGList.Count - 1)

        For i = 0 To arrList.Count - 1
            RetValue.arrNotPassList(i) = arrList(i).ToString
            RetValue.arrNotPassListMsg(i) = arrMSGList(i).ToString
        Next

        ' A failing enum result with no collected entries is reported as passing. For example, a
        ' result other than 通過 with every collection empty gives bPassVerify True and two empty
        ' arrays.
        If RetValue.bPassVerify = False Then
            If arrList.Count = 0 Then
                RetValue.bPassVerify = True
            End If
        End If
        Return RetValue
    End Function

    Public Function VerifyMedia(ByVal argMediaEnvePath As String) As RET_VERIFY
        ' The constructor throws for a blank or missing path, and that exception is not caught
        ' here.
        Dim objMediaClass As New MediaClass(argMediaEnvePath)
        Dim RetValue As New RET_VERIFY
        RetValue.RtnBool = True
        RetValue.bPassVerify = objMediaClass.IsValidMediaFile()

        ' Validation exceptions come back as text. A non-empty message sets RtnBool False and adds
        ' one Application level entry whose text is the 系統錯誤訊息 format filled with 發生例外: plus the
        ' message.
        If objMediaClass.m_strExceptionMsg.Trim() <> "" Then
            RetValue.RtnBool = False
            Dim objErrMsg As New ErrMsgClass
            objErrMsg.SetErrName(EnumModule.ErrName.系統錯誤訊息)
            RetValue.ErrorClass.AddErrorMessage(ErrorLevel.AP_ERR, EnumModule.ErrName.系統錯誤訊息, objErrMsg.ErrType, objErrMsg.ErrCode, String.Format(objErrMsg.ErrMsg, "發生例外:" & objMediaClass.m_strExceptionMsg), "")
            ' Returning here leaves both result arrays as Nothing.
            Return RetValue
        End If

        ' Zero failures give zero-length arrays. The loop then copies pairs by index, bounded by
        ' the item count.
        ReDim RetValue.arrNotPassList(objMediaClass.arrNotPassItems.Count - 1)
        ReDim RetValue.arrNotPassListMsg(objMediaClass.arrNotPassDescs.Count - 1)

        For i As Integer = 0 To objMediaClass.arrNotPassItems.Count - 1
            RetValue.arrNotPassList(i) = objMediaClass.arrNotPassItems(i).ToString
            RetValue.arrNotPassListMsg(i) = objMediaClass.arrNotPassDescs(i).ToString
        Next

        Return RetValue
    End Function

    Public Function VerifyTransMedia(ByVal argTransferMedia As String) As RET_VERIFY
        ' A blank or missing path throws from this constructor and reaches the caller.
        Dim objTransClass As New TransferClass(argTransferMedia)
        Dim RetValue As New RET_VERIFY
        RetValue.RtnBool = True
        RetValue.bPassVerify = objTransClass.IsValidMediaFile()

        ' A non-empty exception message marks the run as not completed and records one Application
        ' level error; the arrays stay Nothing.
        If objTransClass.m_strExceptionMsg.Trim() <> "" Then
            RetValue.RtnBool = False
            Dim objErrMsg As New ErrMsgClass
            objErrMsg.SetErrName(EnumModule.ErrName.系統錯誤訊息)
            RetValue.ErrorClass.AddErrorMessage(ErrorLevel.AP_ERR, EnumModule.ErrName.系統錯誤訊息, objErrMsg.ErrType, objErrMsg.ErrCode, String.Format(objErrMsg.ErrMsg, "發生例外:" & objTransClass.m_strExceptionMsg), "")
            Return RetValue
        End If

        ' The arrays are sized from the two lists, and each index i pairs an item with its
        ' description.
        ReDim RetValue.arrNotPassList(objTransClass.arrNotPassItems.Count - 1)
        ReDim RetValue.arrNotPassListMsg(objTransClass.arrNotPassDescs.Count - 1)

        For i As Integer = 0 To objTransClass.arrNotPassItems.Count - 1
            RetValue.arrNotPassList(i) = objTransClass.arrNotPassItems(i).ToString
            RetValue.arrNotPassListMsg(i) = objTransClass.arrNotPassDescs(i).ToString
        Next

        Return RetValue
    End Function
End Class

''' <summary>
''' RtnBool from the base class says the check finished; bPassVerify says whether the file passed.
''' Both arrays stay Nothing until a Verify method sizes them.
''' </summary>
Public Class RET_VERIFY
    Inherits UtyRtnBool

    Public bPassVerify As Boolean
    Public arrNotPassList() As String = Nothing
    Public arrNotPassListMsg() As String = Nothing

End Class

Public Class UtyRtnBool
    ''' <summary>
    ''' Starts False; every Verify method sets it True before running its check.
    ''' </summary>
    Public RtnBool As Boolean = False 'utility function return value
    ''' <summary>
    ''' Each result gets its own new ErrorClass, so it starts with no recorded errors.
    ''' </summary>
    Public ErrorClass As New ErrorClass
End Class
