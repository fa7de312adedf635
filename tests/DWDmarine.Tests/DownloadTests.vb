Imports System.IO

''' <summary>
''' Each test starts and closes its own RunningApp, so it can choose a culture or change a site file
''' before the program begins downloading.
''' </summary>
Public Class DownloadTests
    ''' <summary>
    ''' Shared path prefix of the synop overview pages, and a suffix such as abd.html selects one
    ''' page.
    ''' </summary>
    Private Const Synop As String = "www.dwd.de/DE/fachnutzer/hobbymet/wetter_deutschland/_functions/PlainTeaser_synUebersichten/nas_bericht_syn_ueb_kurzfrist_"

    <Fact>
    Public Sub GermanCultureGetsTheGermanPagesAndWords()
        Dim App As New RunningApp("de-DE")
        ' Close sits in Finally so the program ends even when an assertion fails.
        Try
            App.WaitForDownloads()
            App.Do(Sub()
                       Dim NaB As ccRichTextBox = App.Form.rtxtWxNaB
                       AssertInOrder(NaB, "Seewetterbericht für Nord- und Ostsee", "Mittelfristiger Seewetterbericht", "Stationsmeldungen Nord- und Ostsee")
                       ' Formatting is checked on exact snippets: the forecast-period line in
                       ' bold, italic and underline, warning words in bold, and the text that
                       ' follows them regular.
                       Assert.True(IsStyled(NaB, "Vorhersagen bis 16.12.2026 00 UTC", FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline))
                       Assert.True(IsStyled(NaB, "Starkwind", FontStyle.Bold))
                       Assert.True(IsStyled(NaB, " zu erwarten", FontStyle.Regular))
                       Assert.True(IsStyled(NaB, "Sturm", FontStyle.Bold))
                       ' Station reports are laid out in columns separated by tabs.
                       Assert.Contains("Arkona" & vbTab & "uml." & vbTab & "11", NaB.Text)
                       Assert.Contains("List/Sylt" & vbTab & "Stille", NaB.Text)
                       Assert.Contains("Meldungen vom 15.12.2026 um 09 UTC", NaB.Text)
                       Dim Med As ccRichTextBox = App.Form.rtxtWxMed
                       Assert.Contains("Wetterlage Tief 1002 über dem Golf von Genua", Med.Text)
                       Assert.True(IsStyled(Med, "Sturm", FontStyle.Bold))
                       Assert.True(IsStyled(Med, "Ägäis", FontStyle.Bold))
                   End Sub)
        Finally
            App.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SynopShowsTheEveningOverviewWhenTheHoursMatch()
        ' Only the time group in the page header is changed, and with it the evening overview for
        ' 18 UTC is expected at the start of the synop text.
        Dim Evening As String = File.ReadAllText(SiteFile(Synop & "abd.html")).Replace("FXDL40 DWAV 180400", "FXDL40 DWAV 060400")
        Using New ChangedSiteFile(Synop & "abd.html", Evening)
            Dim App As New RunningApp
            Try
                App.WaitForDownloads()
                Assert.StartsWith("SYNOPTISCHE ÜBERSICHT KURZFRIST, Dienstag, 15.12.2026, 18 UTC", App.Do(Function() App.Form.rtxtSynop.Text))
            Finally
                App.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub MissingChartEndsInTheDownloadErrorBoxAndTheProgramsExit()
        ' With this chart file replaced by Nothing, the download fails, the error box appears, the
        ' surface tab stays disabled, and closing the box ends the program.
        Using New ChangedSiteFile("www.dwd.de/DWD/wetter/wv_spez/seewetter/omitme_72.png", Nothing)
            Dim App As New RunningApp
            Dim Message = WaitForMessageBox()
            Assert.StartsWith("Connecting to station failed", Message.Text)
            Assert.False(App.Do(Function() App.Form.tabSurface.Enabled))
            ' Close is marshalled to the box's own UI thread through Invoke.
            Message.Box.Invoke(New Action(AddressOf Message.Box.Close))
            Assert.True(App.HasEnded(), "the program did not end")
        End Using
    End Sub
End Class
