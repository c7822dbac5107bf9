Imports System.IO

''' <summary>Starts the built program from a fresh copy of its install folder, as the README's start command does.</summary>
Public Module ProgramRunner
    ''' <summary>The folder the program's build writes: the exe with its run-time files.</summary>
    Public ReadOnly Property BuildFolder As String
        Get
            Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
            Return Path.Combine(root, "ComFennonoDigitalFilesToolKits", "src", "bin", "Debug", "net48")
        End Get
    End Property

    ''' <summary>Copies the fixed test key data/keys/(key).key to target (Mono loses the private key of some new keys, README).</summary>
    Public Sub CopyKey(key As String, target As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "keys", key & ".key"), target)
    End Sub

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

    ''' <summary>Keeps agency 1 (an Orgs row and OrgID in the exe.config) in an install, so that checks are recorded without ChooseOrg.</summary>
    Public Sub KeepAgency(install As String)
        Dim psi As New ProcessStartInfo("sqlite3", """" & Path.Combine(install, "Datas", "log2.mdb") & """ ""INSERT INTO Orgs (OrgID, OrgCode, OrgFullName) VALUES (1, 'A123456789', 'Test Agency');""")
        psi.UseShellExecute = False
        Process.Start(psi).WaitForExit()
        Dim config As String = Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("key=""OrgID"" value=""""", "key=""OrgID"" value=""1"""))
    End Sub

    ''' <summary>The X server and display each started program runs on: Mono sets no _NET_WM_PID, so each gets a display of its own.</summary>
    Private ReadOnly displays As New Dictionary(Of Integer, KeyValuePair(Of Process, String))

    ''' <summary>Starts the program under Mono in the zh-TW culture with the given arguments, on an X display of its own.</summary>
    Public Function Start(install As String, ParamArray args As String()) As Process
        Dim x As New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 1280x1024x24")
        x.UseShellExecute = False
        x.RedirectStandardOutput = True
        Dim xvfb As Process = Process.Start(x)
        Dim display As String = ":" & xvfb.StandardOutput.ReadLine.Trim
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(install, "ComFennonoDigitalFilesToolKits.exe") & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.WorkingDirectory = install
        psi.EnvironmentVariables("LANG") = "zh_TW.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("DISPLAY") = display
        Dim p As Process = Process.Start(psi)
        SyncLock displays
            displays(p.Id) = New KeyValuePair(Of Process, String)(xvfb, display)
        End SyncLock
        Return p
    End Function

    ''' <summary>Runs xdotool on the program's display and returns what it prints.</summary>
    Public Function Xdotool(p As Process, args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        SyncLock displays
            psi.EnvironmentVariables("DISPLAY") = displays(p.Id).Value
        End SyncLock
        Using x As Process = Process.Start(psi)
            Dim output As String = x.StandardOutput.ReadToEnd
            x.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>Names of the visible top-level windows on the program's display, empty names left out.</summary>
    Public Function WindowNames(p As Process) As List(Of String)
        Dim names As New List(Of String)
        For Each id As String In Xdotool(p, "search --maxdepth 1 --onlyvisible --name """"").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim name As String = Xdotool(p, "getwindowname " & id).Trim
            If name <> "" Then names.Add(name)
        Next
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

    ''' <summary>Ends the program (if still running) and its X server.</summary>
    Public Sub [Stop](p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
        SyncLock displays
            If displays.ContainsKey(p.Id) Then
                Dim xvfb As Process = displays(p.Id).Key
                ' SIGTERM, so that the X server removes its lock and socket.
                If Not xvfb.HasExited Then Process.Start(New ProcessStartInfo("kill", xvfb.Id.ToString) With {.UseShellExecute = False}).WaitForExit()
                xvfb.WaitForExit()
                displays.Remove(p.Id)
            End If
        End SyncLock
    End Sub
End Module
