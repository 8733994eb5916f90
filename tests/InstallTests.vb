' Runs the built installer as start.sh does, in a fresh working folder and HOME, and reads what it left.
Public Class InstallTests
    Implements IDisposable

    ''' <summary>
    ''' Four levels above the test binary's folder is the folder that holds start.sh and the stubs.
    ''' </summary>
    Shared ReadOnly Top As String = Path.GetFullPath(AppContext.BaseDirectory & "../../../..")
    ReadOnly Work As String = Directory.CreateTempSubdirectory().FullName
    ''' <summary>
    ''' On Linux the backslashes are not separators, so this is one file named
    ''' C:\GestorLEX\GestorLEX.exe directly inside Work.
    ''' </summary>
    ReadOnly Exe As String = Work & "/C:\GestorLEX\GestorLEX.exe"
    ''' <summary>
    ''' Lands in Work because Install sets HOME to Work, and the desktop folder is found from HOME.
    ''' </summary>
    ReadOnly Shortcut As String = Work & "/Desktop/GestorLEX.lnk"
    ''' <summary>
    ''' Every process collected here is killed in Dispose, so none outlives its test.
    ''' </summary>
    ReadOnly Started As New List(Of Process)

    Function Install(Optional url As String = "") As Process
        ' Output is redirected so that a test can search it for exception text.
        Dim info As New ProcessStartInfo("bash", Top & "/start.sh") With {.WorkingDirectory = Work, .RedirectStandardOutput = True}
        info.Environment("HOME") = Work
        info.Environment("URL") = url
        Started.Add(Process.Start(info))
        Return Started.Last()
    End Function

    ' The served GestorLEX.exe was downloaded, and Mono started it in the working folder.
    Sub AssertGestorLEXStarted()
        ' The downloaded file must match the built GestorLEX byte for byte.
        Assert.Equal(File.ReadAllBytes(Top & "/stubs/GestorLEX/bin/Programs/GestorLEX.exe"), File.ReadAllBytes(Exe))
        Dim gestorLEX As Process = Nothing
        Assert.True(SpinWait.SpinUntil(Function()
                                           ' The /proc cwd link picks the mono-sgen started in
                                           ' this test's own Work, not one from another test.
                                           gestorLEX = Process.GetProcessesByName("mono-sgen").FirstOrDefault(
                                               Function(p) New DirectoryInfo($"/proc/{p.Id}/cwd").LinkTarget = Work)
                                           Return gestorLEX IsNot Nothing
                                       End Function, 30000))
        Started.Add(gestorLEX)
    End Sub

    <Fact>
    Sub FirstInstallMakesTheShortcutDownloadsAndStartsGestorLEX()
        Assert.True(Install().WaitForExit(60000))
        Dim lines = File.ReadAllLines(Shortcut)
        Assert.Contains("TargetPath=C:\GestorLEX\GestorLEX.exe", lines)
        Assert.Contains("Description=GestorLEX", lines)
        AssertGestorLEXStarted()
    End Sub

    <Fact>
    Sub UpdateReplacesGestorLEXAndMakesNoShortcut()
        ' A GestorLEX.exe that is already there marks this run as an update.
        File.WriteAllText(Exe, "old")
        Assert.True(Install().WaitForExit(60000))
        Assert.False(File.Exists(Shortcut))
        AssertGestorLEXStarted()
    End Sub

    <Fact>
    Sub WaitsWhileGestorLEXRuns()
        ' A copy of sleep named GestorLEX, run for 60 seconds, keeps a process of that name alive.
        File.Copy("/bin/sleep", Work & "/GestorLEX")
        Dim running = Process.Start(Work & "/GestorLEX", "60")
        Started.Add(running)
        Dim installer = Install()
        Assert.False(installer.WaitForExit(8000))
        Assert.False(File.Exists(Exe))
        running.Kill()
        Assert.True(installer.WaitForExit(60000))
        AssertGestorLEXStarted()
    End Sub

    <Fact>
    Sub DownloadErrorShowsTheMessageAndWritesNothing()
        ' Starting and stopping on port 0 yields a free port with nothing listening, so the
        ' download is refused.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        listener.Stop()
        Dim installer = Install($"http://127.0.0.1:{CType(listener.LocalEndpoint, Net.IPEndPoint).Port}/")
        ' Waits for the window titled exactly GestorLEXInstall and presses Return to close it;
        ' timeout ends the search after 30 seconds with a nonzero exit.
        Dim box = Process.Start("timeout", "30 xdotool search --sync --name ^GestorLEXInstall$ key --window %1 Return")
        box.WaitForExit()
        Assert.Equal(0, box.ExitCode)
        Assert.True(installer.WaitForExit(30000))
        Assert.DoesNotContain("Exception", installer.StandardOutput.ReadToEnd())
        Assert.False(File.Exists(Exe))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' Kill(True) also ends each process's children.
        Started.ForEach(Sub(p) p.Kill(True))
        Directory.Delete(Work, True)
    End Sub
End Class
