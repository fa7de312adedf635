Public Class StartTests
    <Fact>
    Public Sub MainFormLoadsFromTheWebAndEnablesItsTabs()
        Dim App As New RunningApp
        Try
            App.WaitForDownloads()
            Assert.Equal({False, True}, App.SurfaceEnabled)
            App.Do(Sub()
                       Assert.True(App.Form.tab500hPa.Enabled AndAlso App.Form.tabWindAndSea.Enabled AndAlso App.Form.tabWx.Enabled)
                       Assert.Equal("DWDmarine", App.Form.lblTitle.Text)
                       Assert.Equal("Version 1.0", App.Form.lblVersion.Text)
                       Assert.StartsWith("Copyright ©", App.Form.lblCopyright.Text)
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub
End Class
