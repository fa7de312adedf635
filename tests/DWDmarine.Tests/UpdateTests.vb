Imports System.IO

Public Class UpdateTests
    Private Const Installer As String = "updates.example/onewebmedia/DWDmarine_Setup.exe"
    ''' <summary>
    ''' The program is expected to save the downloaded installer here; a .log file next to it
    ''' appears once the installer has run.
    ''' </summary>
    Private Shared ReadOnly Downloaded As String = Path.Combine(Path.GetTempPath(), "DWDmarine_Setup.exe")

    ''' <summary>
    ''' Runs the program with the update box on while the installer is the minutes given newer than
    ''' the program, and waits until the update check is done.
    ''' </summary>
    Private Shared Function StartWithInstallerNewerBy(Minutes As Integer) As RunningApp
        ' Leftovers of an earlier test are removed so the File.Exists checks reflect this run
        ' only.
        File.Delete(Downloaded)
        File.Delete(Downloaded & ".log")
        Dim Program As Date = New FileInfo(GetType(AppMainForm).Assembly.Location).LastWriteTimeUtc
        ' The installer's time is set relative to the program assembly's write time: 120 minutes
        ' newer gets it downloaded, 50 does not.
        File.SetLastWriteTimeUtc(SiteFile(Installer), Program.AddMinutes(Minutes))
        Dim App As New RunningApp(Update:=True)
        App.WaitForDownloads()
        ' RunningApp resets UpdatePath to Nothing, so any value marks the check as done; an empty
        ' string means no update.
        App.WaitFor(Function() Global.DWDmarine.My.GlobalVariables.UpdatePath IsNot Nothing, "the update check")
        Return App
    End Function

    <Theory>
    <InlineData("Yes", True)>
    <InlineData("No", False)>
    Public Sub ClosingAsksAndYesStartsTheDownloadedUpdate(Answer As String, Starts As Boolean)
        Dim App As RunningApp = StartWithInstallerNewerBy(120)
        Assert.True(File.Exists(Downloaded))
        ' BeginInvoke is used because closing brings up the question box, and Invoke would wait
        ' for that box while the test still has to click it.
        App.Form.BeginInvoke(New Action(AddressOf App.Form.Close))
        Dim Question = WaitForMessageBox()
        Assert.StartsWith("New update available", Question.Text)
        ' Button texts carry & for their access keys, so it is removed before comparing with Yes
        ' or No.
        Question.Box.Invoke(New Action(Sub() Question.Box.Controls.OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Answer).PerformClick()))
        Assert.True(App.HasEnded(), "the program did not end")
        ' The wait is 30 seconds when the installer should run, and 3 when the test only checks
        ' that no log appears.
        SpinWait.SpinUntil(Function() File.Exists(Downloaded & ".log"), If(Starts, 30000, 3000))
        Assert.Equal(Starts, File.Exists(Downloaded & ".log"))
    End Sub

    <Fact>
    Public Sub UpdateLessThanAnHourNewerIsNotDownloaded()
        Dim App As RunningApp = StartWithInstallerNewerBy(50)
        Try
            Assert.Equal("", Global.DWDmarine.My.GlobalVariables.UpdatePath)
            Assert.False(File.Exists(Downloaded))
        Finally
            App.Close()
            ' Puts the installer back two hours ahead of now, so later runs see a newer one again.
            File.SetLastWriteTimeUtc(SiteFile(Installer), Date.UtcNow.AddHours(2))
        End Try
    End Sub

    <Fact>
    Public Sub WithTheBoxOffNothingIsDownloadedAndTheBoxIsSaved()
        File.Delete(Downloaded)
        Dim App As New RunningApp(Update:=False)
        Try
            App.WaitForDownloads()
            ' Two seconds give an update check, had one started, time to show up.
            Thread.Sleep(2000)
            Assert.Null(Global.DWDmarine.My.GlobalVariables.UpdatePath)
            Assert.False(File.Exists(Downloaded))
            App.Do(Sub() App.Form.chkAutoUpdate.Checked = True)
            ' Reload reads the stored settings, so this checks that the box was saved and not just
            ' set in memory.
            Global.DWDmarine.My.MySettings.Default.Reload()
            Assert.True(Global.DWDmarine.My.MySettings.Default.IsAutomaticUpdate)
            ' Turns the box off again so the saved setting is as it was before.
            App.Do(Sub() App.Form.chkAutoUpdate.Checked = False)
        Finally
            ' Closing asks nothing: Close waits for the end.
            App.Close()
        End Try
    End Sub
End Class
