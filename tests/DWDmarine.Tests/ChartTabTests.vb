''' <summary>
''' Checks the chart tabs of the main form against one running program that xUnit shares across all
''' tests of the class through AppFixture, so changes a test makes to the form, such as the selected
''' tab, remain for the next. Each check runs inside App.Do and drives the form by selecting tabs
''' and clicking buttons with PerformClick. Images are compared by reference against entries of
''' F.Images, or through ColourOf with a site file named by its path. The button for the chart on
''' show is recognised by a blue ForeColor, and the others by SystemColors.ControlText.
''' </summary>
Public Class ChartTabTests
    Implements IClassFixture(Of AppFixture)
    ''' <summary>
    ''' Set from the fixture in the constructor, so every test here works on the same program and
    ''' form.
    ''' </summary>
    Private ReadOnly App As RunningApp

    Public Sub New(Fixture As AppFixture)
        App = Fixture.App
    End Sub

    <Fact>
    Public Sub SatelliteTabShowsTheSatelliteImageAndHidesTheLoader()
        App.Do(Sub()
                   ' The loader picture must be hidden once the image is in place, and the tab
                   ' background is compared with the file by colour, not by reference.
                   Assert.False(App.Form.pbxLoaderSat.Visible)
                   Assert.Equal(ColourOf("www.dwd.de/DWD/wetter/sat/bilder/meteosat/satbild_hrvir_akt.png"), ColourOf(App.Form.tabSat.BackgroundImage))
               End Sub)
    End Sub

    <Fact>
    Public Sub SurfaceButtonsShowTheirChartsInBlueAndZoomOnlyTheAnalysis()
        App.Do(Sub()
                   Dim F As AppMainForm = App.Form
                   F.AppMainTabControl.SelectedTab = F.tabSurface
                   ' The 84 button should put Images(5) into the surface panel, turn itself blue,
                   ' leave the analysis button in the normal text colour and switch zoom and drag
                   ' off.
                   F.btn84.PerformClick()
                   Assert.Same(F.Images(5), F.pnlSurface.ClientBackgroundImage)
                   Assert.Equal(ColourOf("opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01,ico_tkb_na_N_000084_000000_LATEST_WV12.png"), ColourOf(F.pnlSurface.ClientBackgroundImage))
                   Assert.Equal(Color.Blue, F.btn84.ForeColor)
                   Assert.Equal(SystemColors.ControlText, F.btnAnalysis.ForeColor)
                   Assert.False(F.pnlSurface.IsZoomAndDragEnabled)
                   ' The analysis button reverses this: Images(1) is shown, 84 loses its blue, and
                   ' the panel can be zoomed and dragged again.
                   F.btnAnalysis.PerformClick()
                   Assert.Same(F.Images(1), F.pnlSurface.ClientBackgroundImage)
                   Assert.Equal(SystemColors.ControlText, F.btn84.ForeColor)
                   Assert.True(F.pnlSurface.IsZoomAndDragEnabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub The500hPaTabTakesTheNewestRunAndSwitchesItsCharts()
        App.Do(Sub()
                   Dim F As AppMainForm = App.Form
                   ' ICOOPEU12 is the stand-in's newest run, though 18 comes later in the list.
                   Assert.Equal(ColourOf("www.wetterzentrale.de/maps/ICOOPEU12_0_1.png"), ColourOf(F.Images(7)))
                   ' Images(12) is checked against a file of the same run as Images(7).
                   Assert.Equal(ColourOf("www.wetterzentrale.de/maps/ICOOPEU12_72_1.png"), ColourOf(F.Images(12)))
                   F.AppMainTabControl.SelectedTab = F.tab500hPa
                   ' Unlike the surface panel, the 500 hPa panel keeps zoom and drag on for a
                   ' forecast chart.
                   F.btn48_500.PerformClick()
                   Assert.Same(F.Images(10), F.pnl500hPa.ClientBackgroundImage)
                   Assert.Equal(Color.Blue, F.btn48_500.ForeColor)
                   Assert.Equal(SystemColors.ControlText, F.btnAnalysis_500.ForeColor)
                   Assert.True(F.pnl500hPa.IsZoomAndDragEnabled)
                   F.btnAnalysis_500.PerformClick()
                   Assert.Same(F.Images(7), F.pnl500hPa.ClientBackgroundImage)
               End Sub)
    End Sub

    <Fact>
    Public Sub WindAndSeaButtonsPickAreaAndTime()
        App.Do(Sub()
                   Dim F As AppMainForm = App.Form
                   F.AppMainTabControl.SelectedTab = F.tabWindAndSea
                   F.btn48WaS.PerformClick()
                   ' With 48 clicked before BS, choosing the area resets the time: afterwards only
                   ' BS and 00 are blue, ordered by TabIndex, and the tab shows Images(17).
                   F.btnBS.PerformClick()
                   Assert.Same(F.Images(17), F.tabWindAndSea.BackgroundImage)
                   Assert.Equal({F.btnBS, F.btn00WaS}, F.tabWindAndSea.Controls.OfType(Of Button).Where(Function(B) B.ForeColor = Color.Blue).OrderBy(Function(B) B.TabIndex))
                   ' A time chosen after the area keeps the area, so BS and 48 end up blue and the
                   ' background matches that area's 48 file.
                   F.btn48WaS.PerformClick()
                   Assert.Equal(ColourOf("www.dwd.de/DWD/wetter/wv_spez/seewetter/ostsa_48.png"), ColourOf(F.tabWindAndSea.BackgroundImage))
                   Assert.Equal({F.btnBS, F.btn48WaS}, F.tabWindAndSea.Controls.OfType(Of Button).Where(Function(B) B.ForeColor = Color.Blue).OrderBy(Function(B) B.TabIndex))
                   ' Changes the area once more, with nothing asserted afterwards.
                   F.btnNS.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub DisabledTabCannotBeSelected()
        App.Do(Sub()
                   Dim F As AppMainForm = App.Form
                   F.AppMainTabControl.SelectedTab = F.tabSat
                   ' Selecting a disabled page leaves tabSat selected, and the same selection
                   ' succeeds once the page is enabled again.
                   F.tabSynop.Enabled = False
                   F.AppMainTabControl.SelectedTab = F.tabSynop
                   Assert.Same(F.tabSat, F.AppMainTabControl.SelectedTab)
                   F.tabSynop.Enabled = True
                   F.AppMainTabControl.SelectedTab = F.tabSynop
                   Assert.Same(F.tabSynop, F.AppMainTabControl.SelectedTab)
               End Sub)
    End Sub
End Class
