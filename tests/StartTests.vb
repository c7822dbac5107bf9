''' <summary>The program starts from its shipped files with its main window and no error dialog.</summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithoutErrorDialog()
        Dim install As String = ProgramRunner.NewInstall()
        Dim p As Process = ProgramRunner.Start(install)
        Try
            Dim names As List(Of String) = ProgramRunner.WaitForWindow(p, "電子封裝檔工具箱", 90)
            Threading.Thread.Sleep(3000)
            names = ProgramRunner.WindowNames(p)
            Assert.Equal({"電子封裝檔工具箱"}, names.ToArray)
        Finally
            ProgramRunner.Stop(p)
        End Try
    End Sub
End Class
