' Keeps a fixed table of message entries, each row holding a type letter, a three-digit code and a
' format text, and serves it both to server code and to page script. The three Get* lookups index
' the table by the integer value of an ErrName member, so row order has to match the enum's
' numbering. GetNameValue emits script variables that carry those integers, and GetMsgsValue lists
' the texts in row order. As long as each member's value equals its row, a variable's value is
' also the position of its text in that list, and GetArrayName supplies the array name for script.
Imports Com.Fennono.DigitalFilesToolKits.Entity
Imports Com.Fennono.DigitalFilesToolKits.Entity.EnumModule

Class ErrMsgGenClass
    ''' <summary>
    ''' Only returned by GetArrayName; nothing else in this class reads it.
    ''' </summary>
    Private Const ScriptArrayName As String = "msgArray"

    ''' <summary>
    ''' Rows are addressed by position, not by the code column: codes repeat across types (E 999 and
    ''' M 999), so only the row index identifies an entry. Placeholders such as {0} and {1} are left
    ''' for callers to fill with String.Format.
    ''' </summary>
    Private Shared ErrMsgArr(,) As String = {{"E", "000", "{0}不可為空白"},
    {"E", "102", "{0}{1}資料格式不正確。"},
    {"E", "103", "{0}資料格式不正確。"},
    {"E", "106", "{0}{1}格式不正確。" & vbLf & "{2}"},
    {"E", "104", "登入逾時。請重新登錄"},
    {"E", "105", "登入逾時。取得使用者登錄資料錯誤"},
    {"E", "110", "{0}{1}資料不存在。" & vbLf & "{2}"},
    {"E", "999", "{0}"},
    {"M", "001", "無符合條件資料。"},
    {"M", "002", "您無權限執行本程式。"},
    {"M", "003", "取得{0}作業失敗。" & vbLf & "請稍後再試。"},
    {"M", "999", "{0}"},
    {"M", "101", "存檔完成"},
    {"M", "102", "確定要放棄嗎? " & vbLf & "選擇’確定’本次異動資料將會遺失。"},
    {"M", "103", "確定刪除{0}此筆資料?" & vbLf & "刪除徵資料將會遺失。"},
    {"M", "104", "您輸入的資料已存在。" & vbLf & "確定要存檔嗎?"},
    {"M", "105", "您要刪除的資料不存在。刪除失敗。"},
    {"M", "106", "刪除完成。"},
    {"M", "107", "資料已輸出至印表機。"},
    {"M", "300", "資料統計完成!!"},
    {"W", "100", "{0}代碼:{0}有其他資料使用中，不允許刪除"}}


    Public Shared Function GetErrType(ByVal argCode As EnumModule.ErrName) As String
        ' Column 0 is the type letter. For a member whose value is 1 this returns "E" from the row
        ' with code 102, and a value past the last row raises IndexOutOfRangeException.
        Return ErrMsgArr(argCode, 0)
    End Function

    Public Shared Function GetErrCode(ByVal argCode As EnumModule.ErrName) As String
        ' Column 1 is the code string. Counting rows from 0, a value of 8 lands on the ninth row
        ' and returns "001".
        Return ErrMsgArr(argCode, 1)
    End Function

    Public Shared Function GetErrMsg(ByVal argCode As EnumModule.ErrName) As String
        ' Returns the raw text with its {n} placeholders still unfilled.
        Return ErrMsgArr(argCode, 2)
    End Function

    ''' <summary>
    ''' Each listed ErrName member becomes one script variable, named by the member's ToString and
    ''' set to the member's integer value. Members not listed here are not declared.
    ''' </summary>
    Public Shared Function GetNameValue() As String
        ' The result is one script element holding statements such as " var name=3;", with each
        ' member's enum name used verbatim as the script identifier.
        GetNameValue = "<SCRIPT>"
        GetNameValue += " var " + EnumModule.ErrName.系統管理者權限不符.ToString + "=" + CInt(EnumModule.ErrName.系統管理者權限不符).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.您無權限執行本程式.ToString + "=" + CInt(EnumModule.ErrName.您無權限執行本程式).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.選擇欲作業的資料.ToString + "=" + CInt(EnumModule.ErrName.選擇欲作業的資料).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入預約日期.ToString + "=" + CInt(EnumModule.ErrName.請輸入預約日期).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入辦理狀態.ToString + "=" + CInt(EnumModule.ErrName.請輸入辦理狀態).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入受文機關.ToString + "=" + CInt(EnumModule.ErrName.請輸入受文機關).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入部別.ToString + "=" + CInt(EnumModule.ErrName.請輸入部別).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入發文類型.ToString + "=" + CInt(EnumModule.ErrName.請輸入發文類型).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入業務類別.ToString + "=" + CInt(EnumModule.ErrName.請輸入業務類別).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入限辦日期.ToString + "=" + CInt(EnumModule.ErrName.請輸入限辦日期).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入發文時間.ToString + "=" + CInt(EnumModule.ErrName.請輸入發文時間).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入來文機關.ToString + "=" + CInt(EnumModule.ErrName.請輸入來文機關).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入來文字號.ToString + "=" + CInt(EnumModule.ErrName.請輸入來文字號).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入至少擇一資料.ToString + "=" + CInt(EnumModule.ErrName.請輸入至少擇一資料).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.資料格式不正確.ToString + "=" + CInt(EnumModule.ErrName.資料格式不正確).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入公文狀態.ToString + "=" + CInt(EnumModule.ErrName.請輸入公文狀態).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入公文種類.ToString + "=" + CInt(EnumModule.ErrName.請輸入公文種類).ToString + ";"
        GetNameValue += " var " + EnumModule.ErrName.請輸入敏感性.ToString + "=" + CInt(EnumModule.ErrName.請輸入敏感性).ToString + ";"

        GetNameValue += "</Script>"
    End Function

    Public Shared Function GetMsgsValue() As String
        GetMsgsValue = ""
        If ErrMsgArr.GetLength(0) > 0 Then
            ' The first text is written without a leading comma so the result is a plain
            ' comma-separated list. An empty table gives "", and with a single row the loop below
            ' does not run.
            GetMsgsValue = """" + ErrMsgArr(0, 2) + """"
        End If
        For i As Integer = 1 To ErrMsgArr.GetLength(0) - 1
            GetMsgsValue += ",""" + ErrMsgArr(i, 2) + """"
        Next
    End Function


    Public Shared Function GetArrayName() As String
        Return ScriptArrayName
    End Function

End Class
