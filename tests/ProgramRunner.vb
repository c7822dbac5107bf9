Imports System.IO

''' <summary>Starts the built program from a fresh copy of its install folder, as the README's start command does.</summary>
Public Module ProgramRunner
    ''' <summary>The folder the 004 build writes: the exe with its run-time files.</summary>
    Public ReadOnly Property BuildFolder As String
        Get
            Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
            Return Path.Combine(root, "004_ComFennonoDigitalFilesToolKits", "src", "bin", "Debug", "net48")
        End Get
    End Property

    ''' <summary>Copies the install folder to a new temporary folder and returns its path.</summary>
    Public Function NewInstall() As String
        Dim target As String = Path.Combine(Path.GetTempPath(), "dftk_" & Guid.NewGuid.ToString("N"))
        Dim src As String = BuildFolder
        For Each d As String In Directory.GetDirectories(src, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.Combine(target, d.Substring(src.Length + 1)))
        Next
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            File.Copy(f, Path.Combine(target, f.Substring(src.Length + 1)))
        Next
        Return target
    End Function

    ''' <summary>Starts the program under Mono in the zh-TW culture with the given arguments.</summary>
    Public Function Start(install As String, ParamArray args As String()) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe") & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.WorkingDirectory = install
        psi.EnvironmentVariables("LANG") = "zh_TW.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    ''' <summary>Names of the visible top-level windows of a process (xdotool), empty names left out.</summary>
    Public Function WindowNames(p As Process) As List(Of String)
        Dim names As New List(Of String)
        Dim psi As New ProcessStartInfo("xdotool", "search --pid " & p.Id & " --maxdepth 1 --onlyvisible --name """"")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using x As Process = Process.Start(psi)
            For Each id As String In x.StandardOutput.ReadToEnd.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim g As New ProcessStartInfo("xdotool", "getwindowname " & id)
                g.UseShellExecute = False
                g.RedirectStandardOutput = True
                Using n As Process = Process.Start(g)
                    Dim name As String = n.StandardOutput.ReadToEnd.Trim
                    If name <> "" Then names.Add(name)
                End Using
            Next
            x.WaitForExit()
        End Using
        Return names
    End Function

    ''' <summary>Waits until the process shows a window of that name; returns the window names then.</summary>
    Public Function WaitForWindow(p As Process, title As String, seconds As Integer) As List(Of String)
        Dim names As New List(Of String)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do While Date.Now < until AndAlso Not p.HasExited
            names = WindowNames(p)
            If names.Contains(title) Then Return names
            Threading.Thread.Sleep(500)
        Loop
        Return names
    End Function

    Public Sub [Stop](p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
    End Sub
End Module
