''' <summary>
''' Checks the text, order and font styles that the main form's weather report boxes show once the
''' shared program from AppFixture has finished its downloads. It also checks how a warning phrase
''' is styled when the private FormatWxNaB formats a small page. Every check runs inside App.Do, on
''' the form's thread. Boxes are read through TestSupport's helpers: AssertInOrder for order,
''' IsStyled for the style of a phrase's first occurrence, and PlainText for text with LF line ends.
''' The facts only read the shared form, while the theory formats into a form of its own.
''' </summary>
Public Class ReportTests
    Implements IClassFixture(Of AppFixture)
    Private Const Bold As FontStyle = FontStyle.Bold
    ''' <summary>
    ''' IsStyled compares the whole style with =, so a phrase checked against Heading must be bold,
    ''' italic and underlined together. A bold-only phrase fails this check, and a heading likewise
    ''' fails a Bold check.
    ''' </summary>
    Private Const Heading As FontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
    Private ReadOnly App As RunningApp

    Public Sub New(Fixture As AppFixture)
        App = Fixture.App
    End Sub

    <Fact>
    Public Sub WeatherReportsTabShowsBothBoxesFormatted()
        App.Do(Sub()
                   Dim NaB As ccRichTextBox = App.Form.rtxtWxNaB
                   ' Each part is searched from the end of the previous one, so the two "_____"
                   ' parts require a separator between each pair of the three sections, and
                   ' Helgoland must come after the station heading.
                   AssertInOrder(NaB, "Sea weather report for North Sea and Baltic", "_____", "Medium-range sea weather report", "_____", "Station reports North Sea and Baltic", "Helgoland")
                   Assert.True(IsStyled(NaB, "Weather situation", Bold))
                   Assert.True(IsStyled(NaB, "Forecast until 16.12.2026 00 UTC", Heading))
                   Assert.True(IsStyled(NaB, "Medium-range forecast for 17.12.2026", Bold))
                   Assert.True(IsStyled(NaB, "Trend for 18.12.2026", Heading))
                   Assert.True(IsStyled(NaB, "strong winds", Bold))
                   Assert.True(IsStyled(NaB, "gales", Bold))
                   ' Regular has no style bit set, so this proves the text is neither bold, italic
                   ' nor underlined.
                   Assert.True(IsStyled(NaB, "Low 985", FontStyle.Regular))
                   ' Only the first four characters are selected, so SelectionColor is the colour
                   ' at the start of the phrase.
                   NaB.Select(NaB.Text.IndexOf("High pressure"), 4)
                   Assert.Equal(Color.DarkBlue, NaB.SelectionColor)
                   Dim Med As ccRichTextBox = App.Form.rtxtWxMed
                   AssertInOrder(Med, "Sea weather bulletin for the Mediterranean", "Gulf of Lions", "_____", "Station reports Mediterranean", "Marseille")
                   Assert.True(IsStyled(Med, "Forecasts until 16.12.2026 12 UTC", Heading))
                   Assert.True(IsStyled(Med, "gales", Bold))
                   Assert.True(IsStyled(Med, "strong winds", Bold))
               End Sub)
    End Sub

    <Fact>
    Public Sub StationReportsSkipTheHeaderRowsAndRowsWithoutSixCells()
        App.Do(Sub()
                   Dim Text As String = PlainText(App.Form.rtxtWxNaB)
                   ' PlainText drops CR, so the vbLf joins hold under Mono too; the date and the
                   ' hour of the station reports are on two lines.
                   Assert.Contains("Reports of 15.12.2026" & vbLf & "at 09 UTC", Text)
                   Assert.Contains("List/Sylt" & vbTab & "calm" & vbTab & "--" & vbTab & "--" & vbTab & " --" & vbTab & "°C" & vbTab & "----" & vbTab & "hPa", Text)
                   Assert.Contains("Arkona" & vbTab & "W" & vbTab & "11", Text)
                   ' Neither a table row starting with Station and a tab, nor a line that goes
                   ' straight from Baltic Sea to Arkona, may remain.
                   Assert.DoesNotContain("Station" & vbTab, Text)
                   Assert.DoesNotContain("Baltic Sea" & vbLf & "Arkona", Text)
                   Assert.EndsWith(vbLf & " bft.", PlainText(App.Form.rtxtWxMed))
               End Sub)
    End Sub

    <Fact>
    Public Sub SynopTabShowsTheMorningOverviewWhenTheHoursDiffer()
        App.Do(Sub()
                   Dim Synop As ccRichTextBox = App.Form.rtxtSynop
                   Assert.StartsWith("SYNOPTISCHE ÜBERSICHT KURZFRIST, Dienstag, 15.12.2026, 06 UTC" & vbLf, PlainText(Synop))
                   Assert.True(IsStyled(Synop, "Synoptische Entwicklung bis Donnerstag 00 UTC", Bold))
                   Assert.Contains(vbLf & "GWL: Westlage zyklonal" & vbLf, PlainText(Synop))
                   ' Synop.Text is enough here because the suffix has no line end; the year comes
                   ' from the clock, so the form must write the current UTC year.
                   Assert.EndsWith("© " & Date.UtcNow.Year & " Deutscher Wetter Dienst", Synop.Text)
               End Sub)
    End Sub

    <Theory>
    <InlineData("en", "Forecast: strong winds 7.", True)>
    <InlineData("en", "Forecast: no warnings of strong winds, gale or storm; strong winds later.", False)>
    <InlineData("de", "Vorhersage: Starkwind zu erwarten.", True)>
    <InlineData("de", "Keine Warnungen vor Starkwind, Sturm oder Orkan. Starkwind zu erwarten.", False)>
    Public Sub WarningPhraseIsBoldUnlessThePageSaysThereIsNone(Culture As String, Report As String, IsBold As Boolean)
        App.Do(Sub()
                   ' A form of its own, disposed by Using, leaves the shared form's boxes as the
                   ' other tests read them.
                   Using F As New AppMainForm
                       CallPrivate(F, "FormatWxNaB", Page("<div class=""content-container static""><pre>" & Report & "</pre></div>"), Culture, Color.Black, True)
                       Dim Phrase As String = If(Culture = "de", "Starkwind", "strong winds")
                       Dim Box As ccRichTextBox = F.rtxtWxNaB
                       ' LastIndexOf picks the later occurrence. In the False rows the first
                       ' occurrence lies inside the no-warnings sentence, so the checked one is
                       ' the phrase after it, e.g. "strong winds later".
                       Box.Select(Box.Text.LastIndexOf(Phrase), Phrase.Length)
                       Assert.Equal(IsBold, Box.SelectionFont.Bold)
                   End Using
               End Sub)
    End Sub
End Class
