' Buffers timestamped log lines in memory and appends them to one file chosen at construction.
' AddLog queues lines until 1000 are held, then hands messages to WriteLog, which appends every
' queued line in order, clears the buffer and writes its own message. Queued lines reach disk only
' when WriteLog runs.
Imports System
Imports System.IO

Public Class WriteLogFile

    Public LogFileName As String = ""
    Dim arrMsg As ArrayList = New ArrayList()
    Public Sub New()
        LogFileName = IO.Path.GetFullPath(".") + "\log\" + "Envelop_" & PublicFunctions.GetSysDateTime(0, 0) & ".LOG"
    End Sub
    Public Sub New(ByVal argLogFilePath As String)
        LogFileName = argLogFilePath + "\Envelop_" & PublicFunctions.GetSysDateTime(0, 0) & ".LOG"
    End Sub
    Public Sub AddLog(ByVal argMsg As String)
        Dim strTimeStamp As String
        ' At 1000 queued lines, the message goes straight to WriteLog, which flushes the queue
        ' first, so order is kept.
        If arrMsg.Count < 1000 Then
            strTimeStamp = PublicFunctions.GetSysDateTime(0, 1)
            ' Needs at least 13 characters: "1130405142530" becomes "113/04/05 14:25:30".
            strTimeStamp = strTimeStamp.Substring(0, 3) & "/" & strTimeStamp.Substring(3, 2) & "/" & strTimeStamp.Substring(5, 2) & " " & strTimeStamp.Substring(7, 2) & ":" & strTimeStamp.Substring(9, 2) & ":" & strTimeStamp.Substring(11, 2)
            arrMsg.Add("[ " & strTimeStamp & " ] " & argMsg)
        Else
            WriteLog(argMsg)
        End If
    End Sub

    Public Sub WriteLog(ByVal argMsg As String)
        ' Append creates a missing file, but the folder must already exist.
        Dim fs As New FileStream(LogFileName, FileMode.Append)
        Dim sw As New StreamWriter(fs)
        If arrMsg.Count > 0 Then
            Dim i As Integer
            For i = 0 To arrMsg.Count - 1
                sw.WriteLine(arrMsg(i).ToString())
            Next
            arrMsg.Clear()
        End If
        Dim strTimeStamp As String = PublicFunctions.GetSysDateTime(0, 1)
        strTimeStamp = strTimeStamp.Substring(0, 3) & "/" & strTimeStamp.Substring(3, 2) & "/" & strTimeStamp.Substring(5, 2) & " " & strTimeStamp.Substring(7, 2) & ":" & strTimeStamp.Substring(9, 2) & ":" & strTimeStamp.Substring(11, 2)
        sw.WriteLine("[ " & strTimeStamp & " ] " & argMsg)
        sw.Close()
    End Sub

End Class
