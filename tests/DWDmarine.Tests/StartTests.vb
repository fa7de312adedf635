''' <summary>
''' Starts DWDmarine in two ways and checks how it begins. The first test runs it inside the test
''' process through RunningApp and, after the downloads, checks the main form's tab states and
''' labels. The other two start the built program as a separate mono process through Run. On a
''' virtual 800x600 X display only a narrower warning window may appear, and the program must keep
''' running. Under a small tracer the program must exit with code 0 and print no "Sorry".
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainFormLoadsFromTheWebAndEnablesItsTabs()
        Dim App As New RunningApp
        Try
            App.WaitForDownloads()
            ' SurfaceEnabled records each change of tabSurface.Enabled, so exactly one disable
            ' followed by one enable is allowed.
            Assert.Equal({False, True}, App.SurfaceEnabled)
            App.Do(Sub()
                       Assert.True(App.Form.tab500hPa.Enabled AndAlso App.Form.tabWindAndSea.Enabled AndAlso App.Form.tabWx.Enabled)
                       Assert.Equal("DWDmarine", App.Form.lblTitle.Text)
                       Assert.Equal("Version 1.0", App.Form.lblVersion.Text)
                       Assert.StartsWith("Copyright ©", App.Form.lblCopyright.Text)
                       Assert.Equal(App.Form.lblLogo.ClientSize.Height, App.Form.lblLogo.BackgroundImage.Height)
                   End Sub)
        Finally
            ' RunningApp queues each run on one shared thread, and App.Run blocks until the
            ' program ends, so a run left open would hold up every later RunningApp.
            App.Close()
        End Try
    End Sub

    ''' <summary>
    ''' RepoFile resolves from this source file's folder, two levels up, so the built Debug program
    ''' is found wherever the checkout lies.
    ''' </summary>
    Private Shared ReadOnly Program As String = RepoFile("src/bin/Debug/net48/DWDmarine.exe")

    ''' <summary>
    ''' Starts a program with its output read, in the built program's folder.
    ''' </summary>
    Private Shared Function Run(File As String, Arguments As String, Optional Display As String = Nothing) As Process
        ' UseShellExecute must be False for the output to be redirected and for
        ' EnvironmentVariables to reach the child.
        Dim Start As New ProcessStartInfo(File, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = IO.Path.GetDirectoryName(Program)}
        ' Points the child at the given X display instead of the inherited one.
        If Display IsNot Nothing Then Start.EnvironmentVariables("DISPLAY") = Display
        Return Process.Start(Start)
    End Function

    <Fact>
    Public Sub ScreenSmallerThanTheFormGivesTheWarningAndNoStart()
        Using Screen As Process = Run("Xvfb", ":98 -screen 0 800x600x24 -nolisten tcp")
            Try
                ' Gives Xvfb a second to start before the program connects to it.
                Thread.Sleep(1000)
                Using App As Process = Run("mono", Program, ":98")
                    Try
                        ' --sync makes xdotool wait for a visible window whose name starts with
                        ' DWDmarine; WaitForExit caps that wait at 30 seconds.
                        Run("xdotool", "search --sync --onlyvisible --name ^DWDmarine", ":98").WaitForExit(30000)
                        Thread.Sleep(3000)
                        ' The only window shown is the warning, narrower than the main form.
                        Dim Windows As String = Run("xdotool", "search --onlyvisible --name ^DWDmarine", ":98").StandardOutput.ReadToEnd().Trim()
                        ' xdotool prints one window id per line, so no line feed means exactly one
                        ' match, and that id is passed to getwindowgeometry.
                        Assert.DoesNotContain(vbLf, Windows)
                        Dim Geometry As String = Run("xdotool", "getwindowgeometry " & Windows, ":98").StandardOutput.ReadToEnd()
                        ' The number before x in "Geometry: WxH" is the window's width.
                        Assert.InRange(CInt(Text.RegularExpressions.Regex.Match(Geometry, "Geometry: (\d+)x").Groups(1).Value), 1, 893)
                        Assert.False(App.HasExited)
                    Finally
                        App.Kill()
                    End Try
                End Using
            Finally
                Screen.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TracedProgramDoesNotStart()
        ' Runs the program under a minimal tracer that only passes signals on.
        Const Tracer As String = "import ctypes, os, sys" & vbLf &
            "libc = ctypes.CDLL(None)" & vbLf &
            "pid = os.fork()" & vbLf &
            "if pid == 0:" & vbLf & "    libc.ptrace(0, 0, None, None)" & vbLf & "    os.execvp(sys.argv[1], sys.argv[1:])" & vbLf &
            "while True:" & vbLf &
            "    _, status = os.waitpid(pid, 0)" & vbLf &
            "    if os.WIFEXITED(status): sys.exit(os.WEXITSTATUS(status))" & vbLf &
            "    if os.WIFSIGNALED(status): sys.exit(1)" & vbLf &
            "    libc.ptrace(7, pid, None, 0 if os.WSTOPSIG(status) == 5 else os.WSTOPSIG(status))"
        ' The tracer forks, and the child calls ptrace and then execs mono with the program. The
        ' parent waits on the child and exits with its exit code, or 1 if a signal ended it.
        ' Otherwise it resumes the child, passing the stop signal on except signal 5.
        Using Traced As Process = Run("python3", "-c """ & Tracer & """ mono " & Program)
            Dim Ended As Boolean = Traced.WaitForExit(60000)
            If Not Ended Then Traced.Kill()
            ' Not ending within a minute counts as having started; the process is killed first so
            ' it does not outlive the test.
            Assert.True(Ended, "the traced program started")
            Assert.Equal(0, Traced.ExitCode)
            Assert.DoesNotContain("Sorry", Traced.StandardOutput.ReadToEnd())
        End Using
    End Sub
End Class
