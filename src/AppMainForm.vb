' Downloads weather chart images and forecast web pages at startup, then shows them on the tabs of
' the main window and handles printing, file and folder shortcuts and a companion station-model
' window. OnShown disables the data tabs and starts two download routines that run side by side on
' the UI thread. One fills m_Images and the other fills m_Forecasts, each in a fixed order that
' the display code indexes by position. When a download set is complete, its tabs are enabled. If
' a set is incomplete, an error is reported and the application exits. Forecast pages are parsed
' with HtmlAgilityPack and rendered into rich text boxes with fonts, colours and tab stops, and
' the IsPrintJobRunning flag gates the print, show-file and close paths.
Option Strict On

Imports System.IO
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports System.Text
Imports System.Text.RegularExpressions

Imports HtmlAgilityPack

''' <summary>
''' The main window, which holds all downloaded content and the state of which chart or area is
''' selected.
''' </summary>
Public Class AppMainForm
    ''' <summary>
    ''' UTC moment taken in OnLoad and shown in the title bar; exposed through DateAndTime.
    ''' </summary>
    Private m_DateTime As Date
    Private m_PrintControl As PrintControlForm
    Private m_IsPrintJobRunning As Boolean

    ''' <summary>
    ''' One parsed page per forecast URL, kept in request order. The capacity of 7 matches the Urls
    ''' array in DownloadForecastsAsync.
    ''' </summary>
    Private ReadOnly m_Forecasts As New List(Of HtmlDocument)(7)
    ''' <summary>
    ''' Holds all chart images in request order, with capacity 29 to match URLsImages. Index 0 is
    ''' the satellite image, 1 to 6 are the surface charts, 7 to 12 are the upper-air charts of the
    ''' chosen model run, and 13 to 28 are four blocks of four wind-and-sea images.
    ''' </summary>
    Private ReadOnly m_Images As New List(Of Image)(29)
    ''' <summary>
    ''' Index of the first upper-air chart in m_Images, shown when the images arrive.
    ''' </summary>
    Private ReadOnly m_500hPa As Integer = 7
    ''' <summary>
    ''' Offset within a wind-and-sea block, added to m_Area to pick the image. It is reset to 0 when
    ''' the area changes.
    ''' </summary>
    Private m_Time As Integer = 0
    ''' <summary>
    ''' Start index of the selected wind-and-sea block in m_Images. The default of 13 is the first
    ''' image of the first block.
    ''' </summary>
    Private m_Area As Integer = 13
    ''' <summary>
    ''' Wind-and-sea buttons in tab order. The click handlers address them by position, so the
    ''' TabIndex order of the designer controls matters.
    ''' </summary>
    Private m_ListOfButtonWindAndSea As IEnumerable(Of Button)
    ''' <summary>
    ''' Shortcut keys are parsed from resource strings into Keys values. ProcessCmdKey compares them
    ''' combined with Control, so Ctrl plus the key triggers the action.
    ''' </summary>
    Private m_KeyPrint As Keys = CType([Enum].Parse(GetType(Keys), My.Resources.PrintCmd), Keys)
    Private m_KeyShowFile As Keys = CType([Enum].Parse(GetType(Keys), My.Resources.ShowCmd), Keys)
    Private m_KeyShowFolder As Keys = CType([Enum].Parse(GetType(Keys), My.Resources.ShowFolderCmd), Keys)
    ''' <summary>
    ''' Output folder under My Documents named after the product. It is handed to the print dialog
    ''' and opened by the show-folder shortcut.
    ''' </summary>
    Private m_FolderName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) &
        "\" & Application.ProductName
    Friend ReadOnly Property DateAndTime As Date
        Get
            Return m_DateTime
        End Get
    End Property
    Friend ReadOnly Property Images As List(Of Image)
        Get
            Return m_Images
        End Get
    End Property
    Private m_StationModelForm As StationModelForm
    ''' <summary>
    ''' Set by the print workflow to mark a running job; while it is true, closing, printing and
    ''' file display are refused.
    ''' </summary>
    Friend Property IsPrintJobRunning As Boolean
        Get
            Return m_IsPrintJobRunning
        End Get
        Set
            ' On the transition from running to finished only, it plays a sound and opens the
            ' produced file in the background so the UI thread is not held up.
            If value = False AndAlso m_IsPrintJobRunning = True Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                ' Cleared first, as DisplayPDF does nothing while a job runs.
                m_IsPrintJobRunning = value
                Dim BW As New System.ComponentModel.BackgroundWorker
                AddHandler BW.DoWork, Sub() DisplayPDF()
                BW.RunWorkerAsync()
            End If
            ' Covers every other assignment; after the transition branch it just repeats the value
            ' already stored.
            m_IsPrintJobRunning = value
        End Set
    End Property
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        m_DateTime = Date.UtcNow
        ' Title suffix such as the long date followed by the short time and "UTC", built from
        ' m_DateTime.
        Dim DT As String = m_DateTime.ToLongDateString & " - " & m_DateTime.ToShortTimeString & " UTC"
        ' Add FileDate to form title
        Dim G As Graphics = MyBase.CreateGraphics
        ' Pixel gap that places the date in the middle of the caption, measured after the existing
        ' title. For example, a form 1000 px wide, a date 300 px wide and a title 100 px wide give
        ' (1000 - 300) / 2 - 100 = 250 px. With 4 px blanks that is 250 / 4 * 1.2 = 75 spaces.
        Dim PixelOffset As Double = (MyBase.Width -
                                    G.MeasureString(DT, SystemFonts.CaptionFont).Width) / 2 -
                                    G.MeasureString(Text, SystemFonts.CaptionFont).Width
        Dim BlankWidth As Double = G.MeasureString(" ", SystemFonts.CaptionFont).Width
        Dim Blanks As New String(" "c, CInt(PixelOffset / BlankWidth * 1.2))
        Text = Text & Blanks & DT
        'Center the loading gif.
        pbxLoaderSat.Location = New Point((tabSat.ClientSize.Width - pbxLoaderSat.Width) \ 2,
                                          (tabSat.ClientSize.Height - pbxLoaderSat.Height) \ 2)
        'Add data to info tab.
        FillInfoTab()

        ' The tab Tags seed the "previously highlighted button" that the chart click handlers read
        ' from the button's parent Tag and reset to the normal colour.
        tabSurface.Tag = btnAnalysis
        tab500hPa.Tag = btnAnalysis_500
        ' Processes pending window messages so the form finishes its layout work before OnShown
        ' starts the downloads.
        Application.DoEvents()
    End Sub
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' Captured here rather than in OnLoad, once the form is shown; ordered by TabIndex so
        ' positions are stable for the click handlers.
        m_ListOfButtonWindAndSea = tabWindAndSea.Controls.OfType(Of Button)().OrderBy(Function(item) item.TabIndex)
        ' Data tabs stay disabled until their downloads complete; the Selecting handler refuses
        ' disabled tabs.
        tabSurface.Enabled = False
        tab500hPa.Enabled = False
        tabWindAndSea.Enabled = False
        tabWx.Enabled = False
        tabSynop.Enabled = False
        ' Neither call is awaited, so both downloads proceed concurrently, and each enables its
        ' own tabs or ends the application on failure.
        DownloadImagesAsync()
        DownloadForecastsAsync()
    End Sub
    ''' <summary>
    ''' Keeps the station-model window in step with the main window: it minimises along with it and
    ''' is restored and brought forward otherwise.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If m_StationModelForm IsNot Nothing Then
            If WindowState = Windows.Forms.FormWindowState.Minimized Then
                m_StationModelForm.WindowState = FormWindowState.Minimized
            Else
                m_StationModelForm.WindowState = FormWindowState.Normal
                m_StationModelForm.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returning True swallows the key even when the action's condition is not met, so the key is
    ''' not passed on to the focused control.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = (m_KeyPrint Or Keys.Control) AndAlso Not m_IsPrintJobRunning Then
            ' tabSurface becomes enabled only after all images have loaded, so printing is offered
            ' only once charts exist.
            If tabSurface.Enabled Then
                m_PrintControl = New PrintControlForm With {.FolderName = m_FolderName}
                m_PrintControl.Location = New Point((ClientSize.Width - PrintControlForm.Width) \ 2,
                    (ClientSize.Height - PrintControlForm.Height) \ 2)
                m_PrintControl.ShowDialog()
            End If
            Return True
        ElseIf keyData = (m_KeyShowFile Or Keys.Control) AndAlso Not m_IsPrintJobRunning Then
            ' Before the first print dialog m_PrintControl is Nothing, the null-conditional yields
            ' Nothing, and the check skips the display.
            If Not String.IsNullOrEmpty(m_PrintControl?.FileName) Then
                Dim BW As New System.ComponentModel.BackgroundWorker
                AddHandler BW.DoWork, Sub() DisplayPDF()
                BW.RunWorkerAsync()
            End If
            Return True
        ElseIf keyData = (m_KeyShowFolder Or Keys.Control) Then
            If IO.Directory.Exists(m_FolderName) Then
                Try
                    ' Quoted, so that Mono passes the backslash in the path on.
                    Process.Start("explorer.exe", """" & m_FolderName & """")
                Catch
                End Try
            End If
            Return True
        ElseIf keyData = Keys.F1 AndAlso AppMainTabControl.SelectedTab Is tabSurface AndAlso btnAnalysis.ForeColor = Color.Blue Then
            ' The window is recreated if it was never made or was closed by the user; a closed
            ' form is disposed and cannot be shown again.
            If m_StationModelForm Is Nothing OrElse m_StationModelForm.IsDisposed Then
                m_StationModelForm = New StationModelForm
            End If
            If Not m_StationModelForm.Visible Then
                ' Shown with this form as owner so it stays above the main window.
                m_StationModelForm.Show(Me)
            End If
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The companion window is closed even when closing is then cancelled.
        CloseStationModel()
        If m_IsPrintJobRunning Then
            ' Closing is refused while a print job runs, so the job can finish writing its file.
            e.Cancel = True
        Else
            MyBase.OnFormClosing(e)
            ' A non-empty UpdatePath means an update is available; the main window is hidden
            ' before asking and, on Yes, the update path is started.
            If Not String.IsNullOrEmpty(My.GlobalVariables.UpdatePath) Then
                MyBase.Visible = False
                If MessageBox.Show(Me, My.Resources.InfoUpdate & vbCrLf & vbCrLf & My.Resources.UpdateQuestion1 & " " &
                                   My.GlobalVariables.UpdateDate.ToShortDateString & " " & My.Resources.UpdateQuestion2,
                                   My.Application.Info.AssemblyName, MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                   MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Process.Start(My.GlobalVariables.UpdatePath)
                End If
            End If
        End If
    End Sub
#Region "Private Methods"
    ''' <summary>
    ''' Returns the Last-Modified header of a URL in UTC, or Nothing when no network is available,
    ''' the status is not a success, the header is missing (Value throws and the exception is
    ''' caught) or the request fails. Only headers are awaited, and the call blocks until they
    ''' arrive.
    ''' </summary>
    Private Shared Function GetTimeStamp(Url As String) As Date?
        GetTimeStamp = Nothing
        If NetworkInterface.GetIsNetworkAvailable Then
            Try
                Using Response As HttpResponseMessage = My.GlobalVariables.HttpClient.GetAsync(Url, HttpCompletionOption.ResponseHeadersRead).Result
                    If Response.IsSuccessStatusCode Then
                        GetTimeStamp = Response.Content.Headers.LastModified.Value.UtcDateTime
                    End If
                End Using
            Catch ex As Exception
            End Try
        End If
    End Function
    ''' <summary>
    ''' Renders one preformatted forecast page into rtxtWxNaB, bolding headings and compressing
    ''' blank lines. With Highlight set, it also bolds the first mention of each wind-warning
    ''' phrase. Culture selects the German or English keywords that classify the headings.
    ''' </summary>
    Private Sub FormatWxNaB(Document As HtmlDocument, Culture As String, TextColor As Color, Optional Highlight As Boolean = False)
        Dim Situation As String
        Dim Medium As String
        Dim Forecast As String
        Dim Outlook As String
        Dim Trend As String
        Dim Strong As String
        Dim Gales As String
        Dim Storm As String
        Dim None As String
        Select Case Culture
            Case "de"
                Situation = "wetterlage"
                Medium = "mittel"
                Forecast = "vorhersage"
                Outlook = "aussichten"
                Trend = "trend"
                Strong = "Starkwind zu"
                Gales = "Sturm zu"
                Storm = "Orkan zu"
                ' Keyword phrase in the form it takes after punctuation is blanked and all spaces
                ' removed. It signals that none of the warnings apply.
                None = "StarkwindSturmoderOrkan"
            Case Else
                Situation = "situation"
                Medium = "medium"
                Forecast = "forecast"
                Outlook = "outlook"
                Trend = "trend"
                Strong = "strong winds"
                Gales = "gales"
                Storm = "storm of hurricane force"
                None = "strongwindsgaleorstorm"
        End Select
        ' Splits on CRLF, LF and "<br>" alike, so both line-break styles and HTML breaks yield one
        ' array entry per displayed line.
        Dim Lines() As String = StringExtensions.ReplaceUmlaute(Document.DocumentNode.SelectSingleNode("//*[@class='content-container static']//pre").InnerHtml).
            Split({vbCrLf, vbLf, "<br>"}, StringSplitOptions.None)
        Lines = StringExtensions.RemoveLastEmptyElements(Lines)
        ' Empty is True when the output already ends in a paragraph break. It stops a second blank
        ' line and suppresses extra breaks before headings.
        Dim Empty As Boolean = True
        For I As Integer = 0 To Lines.Length - 1
            Lines(I) = Lines(I).TrimEnd
            ' A blank line produces one paragraph break, unless the last output was already a
            ' break or the blank is the final line.
            If String.IsNullOrEmpty(Lines(I)) AndAlso Not Empty AndAlso
                I < Lines.Length - 1 Then
                rtxtWxNaB.AppendText(vbCrLf)
                Empty = True
            ElseIf Lines(I) = "<b>" AndAlso I < Lines.Length - 2 Then
                Lines(I + 1) = Lines(I) & Lines(I + 1) & Lines(I + 2)
                Lines(I + 2) = ""
            ElseIf Lines(I).Contains("<b>", StringComparison.Ordinal) Then
                Dim FS As FontStyle
                ' Headings naming the forecast (except the medium-range one), the outlook or the
                ' trend get bold italic underline; all other headings are plain bold.
                If (Lines(I).Contains(Forecast, StringComparison.OrdinalIgnoreCase) AndAlso
                    Not Lines(I).Contains(Medium, StringComparison.OrdinalIgnoreCase)) OrElse
                    Lines(I).Contains(Outlook, StringComparison.OrdinalIgnoreCase) OrElse
                    Lines(I).Contains(Trend, StringComparison.OrdinalIgnoreCase) Then
                    FS = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
                Else
                    FS = FontStyle.Bold
                End If
                If Lines(I).Contains(Situation, StringComparison.OrdinalIgnoreCase) AndAlso
                    Not Empty Then
                    rtxtWxNaB.AppendText(vbCrLf)
                End If
                ' In German every heading after body text is preceded by a blank line; in English
                ' only the situation heading is.
                If Culture = "de" AndAlso
                    Not Empty Then
                    rtxtWxNaB.AppendText(vbCrLf)
                End If
                rtxtWxNaB.SelectionColor = TextColor
                rtxtWxNaB.SelectionFont = New Font(rtxtWxNaB.Font, FS)
                rtxtWxNaB.AppendText(StringExtensions.ExtractBold(Lines(I)).Replace(":", "").TrimEnd() & vbCrLf)
                ' After a heading containing "temperatur", Empty is set so that a following blank
                ' line adds no break.
                If Lines(I).Contains("temperatur") Then
                    Empty = True
                Else
                    Empty = False
                End If
            ElseIf Not String.IsNullOrWhiteSpace(Lines(I)) Then
                rtxtWxNaB.SelectionColor = TextColor
                ' A line containing "Hamburg" ends with a space instead of a newline, so the next
                ' line continues on the same line.
                If Lines(I).Contains("Hamburg", StringComparison.Ordinal) Then
                    rtxtWxNaB.AppendText(Lines(I).TrimEnd() & " ")
                    Empty = True
                Else
                    rtxtWxNaB.AppendText(Lines(I) & vbCrLf)
                    Empty = False
                End If
            End If
        Next
        If Highlight Then
            ' Each single non-letter, non-digit character becomes one space. The text keeps the
            ' length of the box text, so indices found in it can be passed straight to Select.
            Dim Text As String = Regex.Replace(rtxtWxNaB.Text, "[^\p{L}\p{N}]", " ")
            ' For example, ", " between the phrases becomes two spaces and then disappears when
            ' spaces are removed, so a sentence listing all three warnings as "none" matches None
            ' and no highlighting happens.
            If Text.Replace(" ", "").IndexOf(None) < 0 Then
                Dim StrongIndex As Integer = Text.IndexOf(Strong)
                Dim GaleIndex As Integer = Text.IndexOf(Gales)
                Dim StormIndex As Integer = Text.IndexOf(Storm)
                If StormIndex >= 0 Then
                    ' In German the three characters of " zu" are left out of the bold run:
                    ' "Starkwind zu" has 12 characters, so only the 9 of "Starkwind" are bolded.
                    rtxtWxNaB.Select(StormIndex, Storm.Length - (If(Culture = "de", 3, 0)))
                    rtxtWxNaB.SelectionFont = New Font(rtxtWxNaB.Font, FontStyle.Bold)
                End If
                If GaleIndex >= 0 Then
                    rtxtWxNaB.Select(GaleIndex, Gales.Length - (If(Culture = "de", 3, 0)))
                    rtxtWxNaB.SelectionFont = New Font(rtxtWxNaB.Font, FontStyle.Bold)
                End If
                If StrongIndex >= 0 Then
                    rtxtWxNaB.Select(StrongIndex, Strong.Length - (If(Culture = "de", 3, 0)))
                    rtxtWxNaB.SelectionFont = New Font(rtxtWxNaB.Font, FontStyle.Bold)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Renders the Mediterranean-style page into rtxtWxMed from its paragraph nodes: bold headings,
    ''' heading-plus-body paragraphs, and bolding of the first wind-warning phrases as in
    ''' FormatWxNaB, but always applied.
    ''' </summary>
    Private Sub FormatWxMed(Document As HtmlDocument, Culture As String)
        Dim NF As New Font(rtxtWxMed.Font, FontStyle.Regular)
        Dim BF As New Font(rtxtWxMed.Font, FontStyle.Bold)
        Dim Bulletin As String
        Dim Situation As String
        Dim Forecast As String
        Dim Strong As String
        Dim Gales As String
        Dim Storm As String
        Dim None As String
        Select Case Culture
            Case "de"
                Bulletin = "bericht"
                Situation = "wetterlage"
                Forecast = "vorhersage"
                Strong = "Starkwind zu"
                Gales = "Sturm zu"
                Storm = "Orkan zu"
                None = "OrkanSturmoderStarkwind"
            Case Else
                Bulletin = "bulletin"
                Situation = "situation"
                Forecast = "forecast"
                Strong = "strong winds"
                Gales = "gales"
                Storm = "storm of hurricane force"
                None = "strongwindsgaleorstorm"
        End Select

        Dim Lines As HtmlNodeCollection = Document.DocumentNode.SelectNodes("//*[@class='content-container static']//p")
        Dim Empty As Boolean = True
        For I As Integer = 0 To Lines.Count - 1
            ' "<br>" is removed so that each paragraph node becomes one string, with its own line
            ' breaks kept.
            Dim Line As String = StringExtensions.ReplaceUmlaute(Lines(I).InnerHtml.Replace("<br>", ""))
            If String.IsNullOrWhiteSpace(Line) AndAlso Not Empty Then
                rtxtWxMed.AppendText(vbCrLf)
                Empty = True
            ElseIf Line.Contains("<b>", StringComparison.Ordinal) Then
                'This case applies to the bulletin summary.
                rtxtWxMed.SelectionFont = BF
                If Line.Contains(Bulletin, StringComparison.OrdinalIgnoreCase) Then
                    rtxtWxMed.AppendText(StringExtensions.ExtractBold(Line).Replace(":", "").TrimEnd() & vbCrLf)
                    'This case applies to the bulletin situation.
                ElseIf Line.Contains(Situation, StringComparison.OrdinalIgnoreCase) Then
                    rtxtWxMed.AppendText(StringExtensions.ExtractBold(Line).Replace(":", "").TrimEnd())
                    'This case applies to the general situation pressure trend.
                    If Culture <> "de" Then
                        rtxtWxMed.AppendText(vbCrLf)
                        ' In English the pressure-trend sentence is moved onto its own lines by
                        ' putting line breaks before "until".
                        Line = Line.Replace(" until", vbCrLf & vbCrLf & vbCrLf & "until")
                    End If
                    ' The body starts six characters after the first colon, which skips the colon
                    ' and the five characters after it. A colon at index 20 gives a body starting
                    ' at index 26.
                    Dim Start As Integer = Line.IndexOf(":"c) + 6
                    rtxtWxMed.SelectionFont = NF
                    ' Collapses a blank line made of a single space, and doubled CRLFs, into
                    ' single breaks before the text is appended.
                    rtxtWxMed.AppendText(Line.Substring(Start, Line.Length - Start).Replace(vbLf & " " & vbLf, vbLf).Replace(vbCrLf & vbCrLf, vbCrLf).TrimEnd() & vbCrLf)
                    If Culture <> "de" Then
                        rtxtWxMed.AppendText(vbCrLf)
                    End If
                ElseIf Line.Contains(Forecast, StringComparison.OrdinalIgnoreCase) Then
                    rtxtWxMed.SelectionFont = New Font(rtxtWxMed.Font, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
                    rtxtWxMed.AppendText(StringExtensions.ExtractBold(Line).Replace(":", "").TrimEnd() & vbCrLf & vbCrLf)
                Else
                    ' Any other bold paragraph shows its heading inline, followed by the body in
                    ' the regular font. A line break follows unless this is the last paragraph.
                    rtxtWxMed.AppendText(StringExtensions.ExtractBold(Line).Replace(":", "").TrimEnd())
                    Dim Start As Integer = Line.IndexOf(":"c) + 6
                    rtxtWxMed.SelectionFont = NF
                    rtxtWxMed.AppendText(Line.Substring(Start, Line.Length - Start))
                    If I < Lines.Count - 1 Then
                        rtxtWxMed.AppendText(vbCrLf)
                    End If
                End If
                Empty = False
            ElseIf Not String.IsNullOrWhiteSpace(Line) Then
                If Line.Contains("Hamburg", StringComparison.Ordinal) Then
                    ' Cleans the "Hamburg" line of ampersands, bare line feeds and doubled spaces,
                    ' then ends it with a blank line.
                    rtxtWxMed.AppendText(Line.Replace("&", "").Replace(vbLf, "").Replace("  ", " ").TrimEnd() & vbCrLf & vbCrLf)
                    Empty = True
                Else
                    rtxtWxMed.AppendText(Line & vbCrLf)
                    Empty = False
                End If
            End If
        Next
        Dim Text As String = Regex.Replace(rtxtWxMed.Text, "[^\p{L}\p{N}]", " ")
        ' Same warning-phrase search as in FormatWxNaB: the indices come from the box text with
        ' punctuation blanked, so they line up with Select.
        If Text.Replace(" ", "").IndexOf(None) < 0 Then
            Dim StrongIndex As Integer = Text.IndexOf(Strong)
            Dim GaleIndex As Integer = Text.IndexOf(Gales)
            Dim StormIndex As Integer = Text.IndexOf(Storm)
            If StormIndex >= 0 Then
                rtxtWxMed.Select(StormIndex, Storm.Length - (If(Culture = "de", 3, 0)))
                rtxtWxMed.SelectionFont = BF
            End If
            If GaleIndex >= 0 Then
                rtxtWxMed.Select(GaleIndex, Gales.Length - (If(Culture = "de", 3, 0)))
                rtxtWxMed.SelectionFont = BF
            End If
            If StrongIndex >= 0 Then
                rtxtWxMed.Select(StrongIndex, Strong.Length - (If(Culture = "de", 3, 0)))
                rtxtWxMed.SelectionFont = BF
            End If
        End If
        ' NF and BF stay undisposed: under Mono the box keeps the fonts it is given.
    End Sub
    ''' <summary>
    ''' Appends a station observation page to Box: a bold title from the first paragraph, a subtitle
    ''' from the third, then one tab-aligned line per table row and a closing note.
    ''' </summary>
    Private Sub FormatObs(Document As HtmlDocument, TextColor As Color, Box As ccRichTextBox, Culture As String)
        'Extract titles and paragraph contents and assign them to the textbox.
        Dim P As HtmlNodeCollection = Document.DocumentNode.SelectNodes("//*[@class='content-container static']//p")
        If P IsNot Nothing Then
            ' P(0) and P(2) are used directly, so the page is expected to have at least three
            ' paragraphs inside the container.
            Dim Line As String = StringExtensions.ReplaceUmlaute(P(0).InnerText).Replace(vbCrLf, "").Replace("&", "").Trim()
            Box.SelectionColor = TextColor
            Box.SelectionFont = New Font(rtxtWxNaB.Font, FontStyle.Bold)
            Box.AppendText(Line & vbCrLf)
            Line = StringExtensions.ReplaceUmlaute(P(2).InnerText).Replace(vbCrLf, "").Replace("&", "").Trim()
            If Culture <> "de" Then
                ' In English the time part of the subtitle goes on its own line by putting a line
                ' break before " at".
                Line = Line.Replace(" at", vbCrLf & "at")
            End If
            Box.SelectionColor = TextColor
            Box.AppendText(Line & vbCrLf & vbCrLf)
        End If

        'Look for the table in the document.
        Dim T As HtmlNode = Document.DocumentNode.SelectSingleNode("//table")
        If T IsNot Nothing Then
            'Extract the rows from the table.
            Dim Rows As HtmlNodeCollection = T.SelectNodes("tr")
            Dim Line As String
            Dim SelectionTabs() As Integer
            If Box Is rtxtWxMed Then
                ' Pixel tab stops for the seven tab positions in each line. The two boxes use
                ' slightly different base positions.
                SelectionTabs = {85, 125, 155, 255, 275, 305, 338}
            Else
                SelectionTabs = {90, 130, 160, 260, 280, 310, 343}
            End If
            ' Rows 0 and 1 are skipped as table headers. Only rows with exactly six cells are
            ' written, and other rows are ignored.
            For R As Integer = 2 To Rows.Count - 1
                'Extract the columns from the row.
                Dim Cols As HtmlNodeCollection = Rows(R).SelectNodes("th|td")
                'Extract the text and assign it to the textbox.
                If Cols.Count = 6 Then
                    Dim Station As String = Cols(0).InnerText.Trim()
                    Dim WindDirection As String = Cols(1).InnerText.Trim()
                    ' Padding gives fixed minimum widths: two characters for speed, three for
                    ' temperature and four for pressure.
                    Dim WindVelocity As String = Cols(2).InnerText.Trim().PadLeft(2)
                    Dim Weather As String = Cols(3).InnerText.Trim().Replace("no entry", "--")
                    Dim Temperature As String = Cols(4).InnerText.Trim().PadLeft(3)
                    Dim Pressure As String = Cols(5).InnerText.Trim().PadLeft(4)
                    If Culture = "de" Then
                        ' The German display replaces the variable-wind code and the code "C" with
                        ' words; Replace acts on every "C" in the string.
                        WindDirection = WindDirection.Replace("var", "uml.").Replace("C", "Stille")
                        Weather = Weather.Replace("oe", "ö")
                    Else
                        WindDirection = WindDirection.Replace("C", "calm")
                    End If
                    Line = Station & vbTab & WindDirection & vbTab & WindVelocity & vbTab & Weather & vbTab & Temperature & vbTab & "°C" & vbTab & Pressure & vbTab & "hPa"
                    Dim Num As Integer
                    ' A fresh copy per row, so the adjustments below never change the base tab
                    ' stops of later rows.
                    Dim Offsets = CType(SelectionTabs.Clone, Integer())

                    ' Each adjustment shifts a tab stop right when a value is shorter or a
                    ' placeholder, to keep the columns visually aligned. For example, in rtxtWxMed
                    ' a pressure of "987" pads to " 987", parses below 1000, and moves tab 5 from
                    ' 305 to 308.
                    If WindDirection = "---" Then
                        Offsets(0) += 2
                    End If

                    If WindVelocity = "--" Then
                        Offsets(1) += 4
                    End If
                    If Integer.TryParse(WindVelocity, Num) Then
                        If Num < 10 Then
                            Offsets(1) += 3
                        End If
                    End If

                    If Weather = "--" Then
                        Offsets(2) += 2
                    End If

                    ' Integer.TryParse accepts the leading padding spaces, so " -5" parses to -5;
                    ' its absolute value 5 is at most 9, so tab 3 moves right by 3.
                    If Integer.TryParse(Temperature, Num) Then
                        If Math.Abs(Num) >= 0 AndAlso Math.Abs(Num) <= 9 Then
                            Offsets(3) += 3
                        End If
                    Else
                        If Temperature = " --" Then
                            Offsets(3) += 2
                        End If
                    End If

                    If Integer.TryParse(Pressure, Num) Then
                        If Num < 1000 Then
                            Offsets(5) += 3
                        End If
                    Else
                        If Pressure = "----" Then
                            Offsets(5) += 6
                        End If
                    End If

                    ' SelectionTabs applies to the text appended next, so the stops are set before
                    ' each row is appended.
                    Box.SelectionTabs = Offsets
                    Box.SelectionColor = TextColor
                    Box.AppendText(Line & vbCrLf)
                End If
            Next
            Box.SelectionColor = TextColor
            Box.AppendText(vbCrLf & My.Resources.WindForce & ".")
        End If
    End Sub
    ''' <summary>
    ''' Bold line of 75 underscores plus a blank line, separating sections in a box.
    ''' </summary>
    Private Shared Sub AppendRuler(Box As ccRichTextBox)
        Box.SelectionFont = New Font(Box.Font, FontStyle.Bold)
        Box.AppendText(New String("_"c, 75) & vbCrLf & vbCrLf)
    End Sub
    Private Sub FormatSynop(Content As String)
        Dim Lines As String() = Content.Split({vbCrLf}, StringSplitOptions.None)
        Dim BF As New Font(rtxtSynop.Font, FontStyle.Bold)
        Dim Empty As Boolean = False
        Dim Border As Boolean
        Dim LastBorder As Boolean = False
        Dim Blank As Boolean
        Dim LastBlank As Boolean = False
        rtxtSynop.SelectionFont = New Font(rtxtSynop.Font.FontFamily, rtxtSynop.Font.Size + 1, FontStyle.Bold)
        ' The title is appended before the loop, so rtxtSynop.Text is never empty when the loop
        ' reads its last character.
        rtxtSynop.AppendText(Lines(2) & vbCrLf)
        For I As Integer = 3 To Lines.Length - 1
            ' A border line starts with a dash and ends with one after trailing spaces are
            ' removed; it is never written.
            Border = Lines(I).StartsWith("-"c) AndAlso Lines(I).TrimEnd(" "c).EndsWith("-"c)
            Blank = String.IsNullOrWhiteSpace(Lines(I))
            ' A paragraph break is written only for the first blank line after text, not after a
            ' border, another blank line or an earlier break.
            If Not Border AndAlso
                Not Empty AndAlso Blank AndAlso Not LastBlank AndAlso Not LastBorder Then
                rtxtSynop.AppendText(vbCrLf & vbCrLf)
                Empty = True
            ElseIf Lines(I).StartsWith("gwl und", StringComparison.OrdinalIgnoreCase) OrElse
                Lines(I).StartsWith("Synoptische Entwicklung", StringComparison.Ordinal) OrElse
                (Lines(I).StartsWith("markante wettererscheinung", StringComparison.OrdinalIgnoreCase) AndAlso
                Not Lines(I).Contains("wettererscheinungen", StringComparison.OrdinalIgnoreCase)) OrElse
                Lines(I).StartsWith("SCHLAGZEILE", StringComparison.Ordinal) OrElse
                Lines(I).StartsWith("modellvergleich und", StringComparison.OrdinalIgnoreCase) Then
                rtxtSynop.SelectionFont = BF
                ' If the text already ends with a line feed, the heading needs no extra break;
                ' otherwise it is separated from the running text by a blank line.
                If rtxtSynop.Text.Last = vbLf Then
                    rtxtSynop.AppendText(Lines(I).Replace(":"c, " "c) & vbCrLf)
                Else
                    rtxtSynop.AppendText(vbCrLf & vbCrLf & Lines(I).Replace(":"c, " "c) & vbCrLf)
                End If
                Empty = True
            ElseIf Lines(I).StartsWith("gwl", StringComparison.OrdinalIgnoreCase) Then
                ' Lines beginning "gwl" are always given a colon after "GWL", adding one if
                ' missing, and kept on their own line.
                If Lines(I).StartsWith("gwl:", StringComparison.OrdinalIgnoreCase) Then
                    rtxtSynop.AppendText(Lines(I) & vbCrLf)
                Else
                    rtxtSynop.AppendText(Lines(I).Replace("GWL", "GWL:") & vbCrLf)
                End If
            ElseIf Lines(I).TrimEnd(" "c).EndsWith("offenbach", StringComparison.OrdinalIgnoreCase) Then
                rtxtSynop.AppendText(Lines(I) & vbCrLf)
                Empty = False
            ElseIf Not Border Then
                If Not Blank Then
                    ' Wrapped lines are joined with a single space, so a line without a trailing
                    ' space gets one and consecutive lines flow into one paragraph.
                    If Not Lines(I).EndsWith(" "c) Then
                        rtxtSynop.AppendText(Lines(I) & " "c)
                    ElseIf Lines(I).EndsWith(":"c) Then
                        rtxtSynop.AppendText(Lines(I) & " "c)
                    Else
                        rtxtSynop.AppendText(Lines(I))
                    End If
                End If
                Empty = False
            End If
            LastBorder = Border
            LastBlank = Blank
        Next
        ' Footer with the current UTC year and a resource text.
        rtxtSynop.AppendText(vbCrLf & vbCrLf & "© " & Date.UtcNow.Year.ToString & " " & My.Resources.DWD)
        ' BF stays undisposed: under Mono the box keeps the fonts it is given.
    End Sub
    ''' <summary>
    ''' Opens the produced file with its associated application through the shell, but only when a
    ''' file name exists and no print job runs. A failure to start is ignored.
    ''' </summary>
    Friend Sub DisplayPDF()
        If Not String.IsNullOrEmpty(m_PrintControl.FileName) AndAlso Not IsPrintJobRunning Then
            Try
                Dim P As New Process With {.StartInfo = New ProcessStartInfo(m_PrintControl.FileName) With {.UseShellExecute = True}}
                P.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Closes and forgets the station-model window so a later F1 creates a new one.
    ''' </summary>
    Private Sub CloseStationModel()
        If m_StationModelForm IsNot Nothing Then
            m_StationModelForm.Close()
            m_StationModelForm = Nothing
        End If
    End Sub
#End Region
#Region "Event Handlers"
    Private Sub AppMainTabControl_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles AppMainTabControl.Selecting
        ' The second "=" is a comparison, so selection is cancelled exactly when the target tab is
        ' disabled. The station model is closed on every selection attempt.
        e.Cancel = e.TabPage.Enabled = False
        CloseStationModel()
    End Sub
    ''' <summary>
    ''' Each chart button's Tag holds its image index in m_Images. The parent's Tag holds the
    ''' previously selected button, whose colour is reset before the new one turns blue.
    ''' </summary>
    Private Sub BtnSurface_Click(sender As Object, e As EventArgs) Handles btnAnalysis.Click, btn36.Click, btn48.Click, btn60.Click, btn84.Click, btn108.Click
        Dim SelectedButton As Button = CType(sender, Button)
        pnlSurface.ClientBackgroundImage = m_Images(CInt(SelectedButton.Tag))
        CType(SelectedButton.Parent.Tag, Button).ForeColor = SystemColors.ControlText
        SelectedButton.Parent.Tag = SelectedButton
        SelectedButton.ForeColor = Color.Blue
        ' Zoom and drag, like the station-model window, apply only to the analysis chart.
        pnlSurface.IsZoomAndDragEnabled = SelectedButton Is btnAnalysis
        If m_StationModelForm IsNot Nothing Then
            m_StationModelForm.Visible = SelectedButton Is btnAnalysis
        End If
    End Sub
    Private Sub Btn500_Click(sender As Object, e As EventArgs) Handles btnAnalysis_500.Click, btn36_500.Click, btn48_500.Click, btn60_500.Click, btn24_500.Click, btn72_500.Click
        Dim SelectedButton As Button = CType(sender, Button)
        pnl500hPa.ClientBackgroundImage = m_Images(CInt(SelectedButton.Tag))
        CType(SelectedButton.Parent.Tag, Button).ForeColor = SystemColors.ControlText
        SelectedButton.Parent.Tag = SelectedButton
        SelectedButton.ForeColor = Color.Blue
    End Sub
    ''' <summary>
    ''' Area buttons select a block of four images through their Tag and reset the time to the
    ''' block's first image. For example, an area Tag of 17 shows image 17, and a later time Tag of
    ''' 2 shows image 19.
    ''' </summary>
    Private Sub BtnWaSArea_Click(sender As Object, e As EventArgs) Handles btnNS.Click, btndMedW.Click, btnMedE.Click, btnBS.Click
        Dim B As Button = CType(sender, Button)
        m_Area = CInt(B.Tag)
        m_Time = 0
        tabWindAndSea.BackgroundImage = m_Images(m_Area + m_Time)
        For I As Integer = 0 To m_ListOfButtonWindAndSea.Count - 1
            m_ListOfButtonWindAndSea(I).ForeColor = SystemColors.ControlText
        Next
        B.ForeColor = Color.Blue
        ' Position 4 in tab order is highlighted along with the area, because the time has just
        ' been reset to 0.
        m_ListOfButtonWindAndSea(4).ForeColor = Color.Blue
    End Sub
    Private Sub BtnWaSTime_Click(sender As Object, e As EventArgs) Handles btn00WaS.Click, btn24WaS.Click, btn48WaS.Click, btn72WaS.Click
        Dim B As Button = CType(sender, Button)
        m_Time = CInt(B.Tag)
        tabWindAndSea.BackgroundImage = m_Images(m_Area + m_Time)
        ' Starts at position 4, so positions 0 to 3 keep their colour on a time change.
        For I As Integer = 4 To m_ListOfButtonWindAndSea.Count - 1
            m_ListOfButtonWindAndSea(I).ForeColor = SystemColors.ControlText
        Next
        B.ForeColor = Color.Blue
    End Sub
    Private Sub chkAutoUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoUpdate.CheckedChanged
        My.Settings.IsAutomaticUpdate = chkAutoUpdate.Checked
        My.Settings.Save()
    End Sub
#End Region
#Region "Initialization Procedures"
    ''' <summary>
    ''' Fills the info tab: it scales the 256-pixel icon to the logo label's height, fills the
    ''' version placeholders with major and minor, and centres the auto-update check box. A
    ''' 128-pixel label gives factor 0.5 and a 128 by 128 image.
    ''' </summary>
    Private Sub FillInfoTab()
        Dim IconBitmap As Bitmap = New Icon(My.Resources.Cloud, 256, 256).ToBitmap
        Dim ScaleFactor As Double = lblLogo.ClientSize.Height / IconBitmap.Height
        Dim BitmapResized As New Bitmap(CInt(IconBitmap.Width * ScaleFactor), CInt(IconBitmap.Height * ScaleFactor))

        Using G As Graphics = Graphics.FromImage(BitmapResized)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            G.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            G.DrawImage(IconBitmap, 0, 0, BitmapResized.Width, BitmapResized.Height)
        End Using
        IconBitmap.Dispose()
        lblLogo.BackgroundImageLayout = ImageLayout.Zoom
        lblLogo.BackgroundImage = BitmapResized
        lblTitle.Text = My.Application.Info.ProductName
        lblVersion.Text = String.Format(lblVersion.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        lblCopyright.Text = My.Application.Info.Copyright
        With chkAutoUpdate
            ' Left and top padding of half the free space in the layout's last column and row
            ' centres the check box in that cell.
            .Padding = New Padding((lpnInfo.GetColumnWidths().Last - .Width) \ 2, (lpnInfo.GetRowHeights().Last - .Height) \ 2, .Padding.Right, .Padding.Bottom)
            .Checked = My.Settings.IsAutomaticUpdate
        End With
    End Sub
    ''' <summary>
    ''' Picks the newest of four model runs by their Last-Modified headers, then downloads 29 images
    ''' in the order the display code indexes them. All must arrive for the tabs to be enabled;
    ''' otherwise the application exits.
    ''' </summary>
    Private Async Sub DownloadImagesAsync()
        Dim URLs() As String = {
            "https://www.wetterzentrale.de/maps/ICOOPEU00_0_1.png",
            "https://www.wetterzentrale.de/maps/ICOOPEU06_0_1.png",
            "https://www.wetterzentrale.de/maps/ICOOPEU12_0_1.png",
            "https://www.wetterzentrale.de/maps/ICOOPEU18_0_1.png"
            }
        ' Index stays 0 when no timestamp can be read, so the first run is used.
        Dim Index As Integer = 0
        Dim LatestModelRun As Date = Date.MinValue
        For I As Integer = 0 To URLs.Length - 1
            Dim Timestamp As Date? = GetTimeStamp(URLs(I))
            If Timestamp.HasValue Then
                If Timestamp > LatestModelRun Then
                    LatestModelRun = Timestamp.Value
                    Index = I
                End If
            End If
        Next
        Dim URLsImages() As String = {
          "https://www.dwd.de/DWD/wetter/sat/bilder/meteosat/satbild_hrvir_akt.png",
          "https://opendata.dwd.de/weather/charts/analysis/Z__C_EDZW_LATEST_tka01%2Cana_bwkman_dwdna_O_000000_000000_LATEST_WV12.png",
          "https://opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01%2Cico_tkb_na_N_000036_000000_LATEST_WV12.png",
          "https://opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01%2Cico_tkb_na_N_000048_000000_LATEST_WV12.png",
          "https://opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01%2Cico_tkb_na_N_000060_000000_LATEST_WV12.png",
          "https://opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01%2Cico_tkb_na_N_000084_000000_LATEST_WV12.png",
          "https://opendata.dwd.de/weather/charts/forecasts/icon/global/na/Z__C_EDZW_LATEST_nwv01%2Cico_tkb_na_N_000108_000000_LATEST_WV12.png",
          URLs(Index),
          URLs(Index).Replace("_0", "_24"),
          URLs(Index).Replace("_0", "_36"),
          URLs(Index).Replace("_0", "_48"),
          URLs(Index).Replace("_0", "_60"),
          URLs(Index).Replace("_0", "_72"),
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/nordsa_00.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/nordsa_24.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/nordsa_48.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/nordsa_72.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/ostsa_00.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/ostsa_24.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/ostsa_48.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/ostsa_72.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/wmitme_00.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/wmitme_24.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/wmitme_48.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/wmitme_72.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/omitme_00.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/omitme_24.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/omitme_48.png",
          "https://www.dwd.de/DWD/wetter/wv_spez/seewetter/omitme_72.png"
           }
        If NetworkInterface.GetIsNetworkAvailable Then
            Try
                ' Downloads run one after another. The first exception ends the loop, and a
                ' non-success status skips that image; either way the count check below catches
                ' the shortfall.
                For I As Integer = 0 To URLsImages.Length - 1
                    Using Response As HttpResponseMessage = My.GlobalVariables.HttpClient.GetAsync(URLsImages(I), HttpCompletionOption.ResponseHeadersRead).Result
                        If Response.IsSuccessStatusCode Then
                            ' The image is fetched again in full after the header check. The await
                            ' resumes on the UI thread, so adding to m_Images and updating
                            ' controls happen there.
                            Dim ImageBytes As Byte() = Await My.GlobalVariables.HttpClient.GetByteArrayAsync(URLsImages(I))
                            m_Images.Add(Image.FromStream(New MemoryStream(ImageBytes)))
                        End If
                    End Using
                Next
            Catch ex As Exception
            End Try
            ' The count must match exactly, because all later indexing into m_Images assumes a
            ' complete list in request order.
            If m_Images.Count <> URLsImages.Length Then
                MsgBox.Show(My.Resources.DownloadError & vbCrLf & vbCrLf & My.Application.Info.Title & My.Resources.terminate, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            Else
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
                pbxLoaderSat.Visible = False
                ' The loader is removed from the form's own Controls collection.
                Controls.Remove(pbxLoaderSat)
                tabSat.BackgroundImage = m_Images(0)
                pnlSurface.ClientBackgroundImage = m_Images(1)
                pnlSurface.IsZoomAndDragEnabled = True
                pnl500hPa.ClientBackgroundImage = m_Images(m_500hPa)
                pnl500hPa.IsZoomAndDragEnabled = True
                tabWindAndSea.BackgroundImage = m_Images(m_Area)
                tabSurface.Enabled = True
                tab500hPa.Enabled = True
                tabWindAndSea.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Downloads seven pages in the UI language (German or English), parses them, and renders them
    ''' into the weather and synoptic boxes in a fixed order. It enables tabWx and tabSynop on
    ''' success and exits the application if any page is missing.
    ''' </summary>
    Private Async Sub DownloadForecastsAsync()
        Dim Lang As String
        Dim EN As String
        If Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "de" Then
            Lang = "DE/leistungen"
            ' German URLs carry no suffix, while English ones append "en" to the path segment.
            EN = String.Empty
        Else
            Lang = "EN/ourservices"
            EN = "en"
        End If
        Dim Urls() As String = {
            "https://www.dwd.de/" & Lang & "/seewetternordostsee" & EN & "/seewetternordostsee.html",
            "https://www.dwd.de/" & Lang & "/mittelfristseewetterbericht" & EN & "/mittelfristseewetterbericht.html",
            "https://www.dwd.de/" & Lang & "/stationsmeldungennord" & EN & "/stationsmeldungennord.html",
            "https://www.dwd.de/" & Lang & "/seewettermittelmeer" & EN & "/seewettermittelmeer.html",
            "https://www.dwd.de/" & Lang & "/stationsmeldungensued" & EN & "/stationsmeldungensued.html",
            "https://www.dwd.de/DE/fachnutzer/hobbymet/wetter_deutschland/_functions/PlainTeaser_synUebersichten/nas_bericht_syn_ueb_kurzfrist_frueh.html",
            "https://www.dwd.de/DE/fachnutzer/hobbymet/wetter_deutschland/_functions/PlainTeaser_synUebersichten/nas_bericht_syn_ueb_kurzfrist_abd.html"
            }
        If NetworkInterface.GetIsNetworkAvailable Then
            Try
                For I As Integer = 0 To Urls.Length - 1
                    Using Response As HttpResponseMessage = My.GlobalVariables.HttpClient.GetAsync(Urls(I), HttpCompletionOption.ResponseHeadersRead).Result
                        If Response.IsSuccessStatusCode Then
                            Dim ByteData As Byte() = Await My.GlobalVariables.HttpClient.GetByteArrayAsync(Urls(I))
                            ' Bytes are decoded as UTF-8 before parsing, whatever charset the
                            ' response declares.
                            Dim Output As String = Encoding.UTF8.GetString(ByteData)
                            Dim Document As New HtmlDocument
                            Document.LoadHtml(Output)
                            m_Forecasts.Add(Document)
                        End If
                    End Using
                Next
            Catch ex As Exception
            End Try
            ' All seven pages are needed, because m_Forecasts is indexed by position below.
            If m_Forecasts.Count <> Urls.Length Then
                MsgBox.Show(My.Resources.DownloadError & vbCrLf & vbCrLf & My.Application.Info.Title & " " & My.Resources.terminate, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            Else
                ' Order matters, because each call appends to the end of its box: two forecasts
                ' separated by rulers, the second in dark blue, then observations into rtxtWxNaB,
                ' and the Mediterranean page and its observations into rtxtWxMed.
                FormatWxNaB(m_Forecasts(0), Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName, rtxtWxNaB.ForeColor, True)
                AppendRuler(rtxtWxNaB)
                FormatWxNaB(m_Forecasts(1), Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName, Color.DarkBlue, False)
                AppendRuler(rtxtWxNaB)
                FormatObs(m_Forecasts(2), rtxtWxNaB.ForeColor, rtxtWxNaB, Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
                FormatWxMed(m_Forecasts(3), Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
                AppendRuler(rtxtWxMed)
                FormatObs(m_Forecasts(4), rtxtWxNaB.ForeColor, rtxtWxMed, Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
                tabWx.Enabled = True
                Dim NodeName As String = "//*[@class='body-text']//pre"
                Dim Synop1 As String = m_Forecasts(5).DocumentNode.SelectNodes(NodeName).First.InnerHtml
                Dim Synop2 As String = m_Forecasts(6).DocumentNode.SelectNodes(NodeName).First.InnerHtml
                Dim Hour1, Hour2 As Integer
                ' The two characters at positions 12 and 13 of each report are read as an hour.
                ' When both hours are equal, the second report is shown; otherwise the first. If
                ' either fails to parse, nothing is formatted, yet the tab is still enabled.
                If Integer.TryParse(Synop1.Substring(12, 2), Hour1) AndAlso Integer.TryParse(Synop2.Substring(12, 2), Hour2) Then
                    If Hour2 = Hour1 Then
                        FormatSynop(Synop2)
                    Else
                        FormatSynop(Synop1)
                    End If
                End If
                tabSynop.Enabled = True
            End If
        End If
    End Sub
#End Region
End Class
