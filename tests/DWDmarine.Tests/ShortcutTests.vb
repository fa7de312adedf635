Imports System.Diagnostics
Imports System.IO
Imports System.Reflection

Public Class ShortcutTests
    Implements IClassFixture(Of AppFixture)
    ''' <summary>
    ''' Pressing Ctrl+F is expected to create this file with the opened folder's path on its first
    ''' line; its absence means nothing was opened.
    ''' </summary>
    Private Const ExplorerLog As String = "/tmp/dwdmarine-explorer.log"
    Private ReadOnly App As RunningApp

    Public Sub New(Fixture As AppFixture)
        App = Fixture.App
    End Sub

    <Fact>
    Public Sub CtrlFOpensThePdfFolderOnlyWhenItExists()
        ' m_FolderName is private, so it is read by reflection from the running form. Backslashes
        ' become slashes so the path works with the Unix file calls and matches the log.
        Dim Folder As String = CStr(GetType(AppMainForm).GetField("m_FolderName", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(App.Form)).Replace("\", "/")
        File.Delete(ExplorerLog)
        Directory.CreateDirectory(Folder)
        Try
            PressKey(App, Keys.Control Or Keys.F)
            ' PressKey from the test thread only posts the key, so the log is polled for up to 20
            ' seconds.
            SpinWait.SpinUntil(Function() File.Exists(ExplorerLog), 20000)
            Assert.StartsWith(Folder & vbLf, File.ReadAllText(ExplorerLog))
        Finally
            ' The folder is removed even when a check fails, so it does not outlive the test.
            Directory.Delete(Folder)
        End Try
        File.Delete(ExplorerLog)
        PressKey(App, Keys.Control Or Keys.F)
        ' With no folder, nothing should appear; three seconds give the posted key time to act.
        Thread.Sleep(3000)
        Assert.False(File.Exists(ExplorerLog))
    End Sub

    <Theory>
    <InlineData("en-GB", "StationModelEN")>
    <InlineData("de-DE", "StationModelDE")>
    Public Sub F1OnTheAnalysisShowsTheStationModel(Culture As String, Picture As String)
        App.Do(Sub()
                   Dim F As AppMainForm = App.Form
                   ' The culture holds for this call only.
                   Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(Culture)
                   F.AppMainTabControl.SelectedTab = F.tabSurface
                   F.btn36.PerformClick()
                   ' Inside App.Do, PressKey runs ProcessCmdKey at once, so any form it opens
                   ' exists by the next line. With the 36 view chosen, F1 opens none.
                   PressKey(App, Keys.F1)
                   Assert.Empty(Application.OpenForms.OfType(Of StationModelForm))
                   F.btnAnalysis.PerformClick()
                   PressKey(App, Keys.F1)
                   Dim Station As StationModelForm = Application.OpenForms.OfType(Of StationModelForm).Single()
                   Dim Expected = CType(Global.DWDmarine.My.Resources.ResourceManager.GetObject(Picture), Bitmap)
                   Assert.Equal(Expected.GetPixel(0, 0), CType(Station.BackgroundImage, Bitmap).GetPixel(0, 0))
                   ' The picture is shown at half size, centred on the main form with integer
                   ' division.
                   Assert.Equal(New Size(Expected.Width \ 2, Expected.Height \ 2), Station.ClientSize)
                   Assert.Equal(New Point(F.Left + (F.Width - Station.Width) \ 2, F.Top + (F.Height - Station.Height) \ 2), Station.Location)
                   ' Switching views only hides and reshows the same form; leaving the tab
                   ' disposes it.
                   F.btn36.PerformClick()
                   Assert.False(Station.Visible)
                   F.btnAnalysis.PerformClick()
                   Assert.True(Station.Visible)
                   F.AppMainTabControl.SelectedTab = F.tabSat
                   Assert.True(Station.IsDisposed)
               End Sub)
    End Sub
End Class
