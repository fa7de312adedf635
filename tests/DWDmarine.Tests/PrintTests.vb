Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection

''' <summary>
''' All tests here share one running program through AppFixture, and those that open the print form
''' with Ctrl+P wait until it has closed or hidden, so the next test can open it again.
''' </summary>
Public Class PrintTests
    Implements IClassFixture(Of AppFixture)
    ''' <summary>
    ''' New PDF files are looked for in this folder under the user's profile.
    ''' </summary>
    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
    Private ReadOnly App As RunningApp

    Public Sub New(Fixture As AppFixture)
        App = Fixture.App
    End Sub

    ''' <summary>
    ''' Ctrl+P, then the sections whose boxes fit are checked and the others not.
    ''' </summary>
    Private Function OpenPrintControl(Chosen As Func(Of PrintControlForm, CheckBox, Boolean)) As PrintControlForm
        ' After Ctrl+P the form is found by its type, and its boxes are set on its own thread
        ' through Invoke. Chosen receives the form so it can compare each box with the form's
        ' named boxes.
        PressKey(App, Keys.Control Or Keys.P)
        Dim Control As PrintControlForm = CType(WaitForForm(Function(F) TypeOf F Is PrintControlForm), PrintControlForm)
        Control.Invoke(New Action(Sub()
                                      For Each Box As CheckBox In Control.Controls.OfType(Of CheckBox)()
                                          Box.Checked = Chosen(Control, Box)
                                      Next
                                  End Sub))
        Return Control
    End Function

    ''' <summary>
    ''' Clicks Print and answers the printer dialog with the button named.
    ''' </summary>
    Private Sub Print(Control As PrintControlForm, Answer As String)
        ' BeginInvoke rather than Invoke, because the click opens a modal printer dialog and a
        ' blocking call would not return until that dialog closed.
        Control.BeginInvoke(New Action(AddressOf Control.btnPrint.PerformClick))
        ' The dialog is recognised as any form other than the print form that has a Cancel button
        ' somewhere among its nested controls.
        Dim Dialog As Form = WaitForForm(Function(F) TypeOf F IsNot PrintControlForm AndAlso
                                             AllControls(F).OfType(Of Button).Any(Function(B) B.Text = "Cancel"))
        ' The answer button is searched for through every nesting level, since the dialog's
        ' buttons need not be its direct children.
        Dialog.Invoke(New Action(Sub() AllControls(Dialog).OfType(Of Button).First(Function(B) B.Text = Answer).PerformClick()))
        ' Until the dialog is gone the click handler has not gone on past it.
        SpinWait.SpinUntil(Function() Not Dialog.Visible, 30000)
    End Sub

    ''' <summary>
    ''' Depth first: each control, followed by all of its descendants, recursively.
    ''' </summary>
    Private Shared Function AllControls(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

    <Fact>
    Public Sub PrintWritesAPdfWhileClosingIsRefused()
        ' Files already in the folder are recorded first, so only a PDF written by this print is
        ' picked up.
        Dim Before As String() = If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder), {})
        Dim Control As PrintControlForm = OpenPrintControl(Function(C, Box) Box Is C.chkSatellite OrElse Box Is C.chkWxNaB)
        Print(Control, "OK")
        App.Do(Sub()
                   ' While the job runs the main form refuses to close, so Close leaves it
                   ' undisposed.
                   Assert.True(App.Form.IsPrintJobRunning)
                   App.Form.Close()
                   Assert.False(App.Form.IsDisposed)
               End Sub)
        App.WaitFor(Function() Not App.Form.IsPrintJobRunning AndAlso Control.IsDisposed, "the print job to end")
        Dim Pdf As String = Nothing
        ' Polls up to 300 times, 100 ms apart, about 30 seconds in all, until a new file with
        ' content appears.
        For I As Integer = 1 To 300
            Pdf = If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder), {}).Except(Before).FirstOrDefault()
            If Pdf IsNot Nothing AndAlso New FileInfo(Pdf).Length > 0 Then Exit For
            Thread.Sleep(100)
        Next
        Assert.NotNull(Pdf)
        ' A further pause lets the writer finish the file before it is read. In the regex, [^s]
        ' keeps the /Pages tree nodes out of the page count.
        Thread.Sleep(500)
        ' The satellite image on page 1, the North Sea and Baltic reports from page 2.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(File.ReadAllText(Pdf), "/Type\s*/Page[^s]").Count)
    End Sub

    <Fact>
    Public Sub CancelInTheDialogPrintsNothingAndHidesTheForm()
        Dim Control As PrintControlForm = OpenPrintControl(Function(C, Box) Box Is C.chkSynop)
        ' Cancel hides the form rather than disposing it, and no print job is started.
        Print(Control, "Cancel")
        App.WaitFor(Function() Not Control.Visible, "the form to hide")
        Assert.False(App.Do(Function() App.Form.IsPrintJobRunning))
    End Sub

    ''' <summary>
    ''' Chooses the sections named and clicks Print, with the document printing through the
    ''' controller given, on paper turned as Landscape says.
    ''' </summary>
    Private Function PrintThrough(Controller As PrintController, Landscape As Boolean, ParamArray Sections() As String) As PrintControlForm
        ' Boxes are chosen by their Name, which is what the section strings hold.
        Dim Control As PrintControlForm = OpenPrintControl(Function(C, Box) Sections.Contains(Box.Name))
        Control.Invoke(New Action(Sub()
                                      ' The print form's document is reached by reflection through
                                      ' its non-public m_PrintDocument property, so the test can
                                      ' set its own controller and orientation before Print is
                                      ' clicked.
                                      Dim Document = CType(GetType(PrintControlForm).GetProperty("m_PrintDocument", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Control), PrintDocument)
                                      Document.PrintController = Controller
                                      Document.DefaultPageSettings.Landscape = Landscape
                                  End Sub))
        Print(Control, "OK")
        Return Control
    End Function

    ''' <summary>
    ''' The pages that printing the sections named makes, printed as the Print button does, but
    ''' into a preview.
    ''' </summary>
    Private Function PreviewPages(Landscape As Boolean, ParamArray Sections() As String) As PreviewPageInfo()
        ' PreviewPrintController renders the pages in memory, so GetPreviewPageInfo returns one
        ' entry for each page printed.
        Dim Preview As New PreviewPrintController
        Dim Control As PrintControlForm = PrintThrough(Preview, Landscape, Sections)
        ' The pages are read only after the job has ended and the form is disposed, so the list is
        ' complete.
        App.WaitFor(Function() Not App.Form.IsPrintJobRunning AndAlso Control.IsDisposed, "the print job to end")
        Return Preview.GetPreviewPageInfo()
    End Function

    ''' <summary>
    ''' The first argument is the expected page count for the sections after it. For example,
    ''' chkWxNaB, chkWxMed and chkSynop together give 3 pages.
    ''' </summary>
    <Theory>
    <InlineData(2, "chkSatellite", "chkSurface", "chkPress500", "chkWindAndSeaNorth")>
    <InlineData(3, "chkWxNaB", "chkWxMed", "chkSynop")>
    <InlineData(8, "chkSatellite", "chkSurface", "chkPress500", "chkWindAndSeaNorth", "chkWindAndSeaBaltic", "chkWindAndSeaMedW", "chkWindAndSeaMedE", "chkWxNaB", "chkWxMed", "chkSynop")>
    Public Sub SectionsMakeTheirPages(Pages As Integer, ParamArray Sections() As String)
        Assert.Equal(Pages, PreviewPages(False, Sections).Length)
    End Sub

    <Fact>
    Public Sub WindAndSeaMapsTallerThanALandscapePageShrinkOntoOne()
        ' Two wind and sea maps on landscape paper must give two pages, one map on each, so a map
        ' taller than the page is scaled down and does not run onto a further page.
        Assert.Equal(2, PreviewPages(True, "chkWindAndSeaNorth", "chkWindAndSeaBaltic").Length)
    End Sub

    ''' <summary>
    ''' A printer that is no longer there when the job starts.
    ''' </summary>
    Private NotInheritable Class GonePrinter
        Inherits StandardPrintController
        ''' <summary>
        ''' Kept so the test can compare the message that is shown with this exception's own
        ''' message.
        ''' </summary>
        Friend Thrown As Exception
        Public Overrides Sub OnStartPrint(Document As PrintDocument, e As PrintEventArgs)
            ' Thrown as the job starts, in the way a printer that has gone away would fail.
            Thrown = New InvalidPrinterException(Document.PrinterSettings)
            Throw Thrown
        End Sub
    End Class

    <Fact>
    Public Sub APrinterThatFailsIsReportedAndTheJobEnds()
        Dim Printer As New GonePrinter
        Dim Control As PrintControlForm = PrintThrough(Printer, False, "chkSynop")
        Dim Message = WaitForMessageBox()
        Message.Box.Invoke(New Action(AddressOf Message.Box.Close))
        ' The box shows exactly the message of the exception that was thrown.
        Assert.Equal(Printer.Thrown.Message, Message.Text)
        ' A job that fails at once may end while the form is still modal, and then the form is
        ' hidden but not disposed.
        App.WaitFor(Function() Not App.Form.IsPrintJobRunning AndAlso Not Control.Visible, "the print job to end")
    End Sub

    <Fact>
    Public Sub PrintControlFormKeepsTheChoiceAndEnablesPrintForOneSection()
        ' All boxes start unchecked, so Print stays disabled until one section is checked.
        Dim Control As PrintControlForm = OpenPrintControl(Function(C, Box) False)
        Control.Invoke(New Action(Sub()
                                      Assert.False(Control.btnPrint.Enabled)
                                      Control.chkWxMed.Checked = True
                                      Assert.True(Control.btnPrint.Enabled)
                                      Control.chkSurface.Checked = True
                                      ' Closing the form is expected to save the choice to the
                                      ' settings.
                                      Control.Close()
                                  End Sub))
        App.WaitFor(Function() Control.IsDisposed OrElse Not Control.Visible, "the form to close")
        Dim Settings As Global.DWDmarine.My.MySettings = Global.DWDmarine.My.MySettings.Default
        ' Reload reads the stored values again, so the assertion checks what was saved and not
        ' values cached in memory.
        Settings.Reload()
        Assert.Equal({False, True, True}, {Settings.IsSatellite, Settings.IsSurface, Settings.IsWxMed})
        PressKey(App, Keys.Control Or Keys.P)
        ' The second form must be a new instance, and it must start from the saved choice.
        Dim Again As PrintControlForm = CType(WaitForForm(Function(F) TypeOf F Is PrintControlForm AndAlso F IsNot Control), PrintControlForm)
        Again.Invoke(New Action(Sub()
                                    Assert.Equal({False, True, True}, {Again.chkSatellite.Checked, Again.chkSurface.Checked, Again.chkWxMed.Checked})
                                    Again.Close()
                                End Sub))
        App.WaitFor(Function() Again.IsDisposed OrElse Not Again.Visible, "the form to close")
    End Sub

    <Fact>
    Public Sub FormatRangeCarriesTheTextOverPagesBetweenHeaderAndFooter()
        App.Do(Sub()
                   ' A standalone box, on no form, filled with 120 lines that each wrap, so the
                   ' text needs several pages.
                   Using Box As New ccRichTextBox, Document As New PrintDocument
                       For I As Integer = 1 To 120
                           Box.AppendText("Line " & I & ", long enough to be wrapped at the printable width of an A4 page with its margins, which is why it goes on a little longer." & vbCrLf)
                       Next
                       Dim Starts As New List(Of Integer) From {0}
                       ' Each pass prints one page from the last start, until the whole text is
                       ' used up.
                       While Starts.Last < Box.TextLength
                           ' 827 × 1169 pixels is A4 at 100 dpi, 8.27 × 11.69 inches.
                           Using Page As New Bitmap(827, 1169), G As Graphics = Graphics.FromImage(Page),
                                 TitleFont As New Font("Segoe UI", 11.0F, FontStyle.Bold), AppInfoFont As New Font("Segoe UI", 8.0F)
                               G.Clear(Color.White)
                               ' Margins of 100 on every side: 100 + 627 + 100 = 827 and 100 + 969
                               ' + 100 = 1169, so the bottom of the margin bounds is at 1069.
                               Dim E As New PrintPageEventArgs(G, New Rectangle(100, 100, 627, 969), New Rectangle(0, 0, 827, 1169), Document.DefaultPageSettings)
                               ' A measuring pass must leave the page blank and return the same
                               ' end index as the drawing pass that follows.
                               Dim Measured As Integer = Box.FormatRange(E, Starts.Last, Box.TextLength, True)
                               Assert.Equal((-1, -1), InkRows(Page))
                               Dim Printed As Integer = Box.FormatRange(E, Starts.Last, Box.TextLength, False)
                               Assert.Equal(Measured, Printed)
                               ' Every page must move the start forward, otherwise the loop would
                               ' never end.
                               Assert.True(Printed > Starts.Last)
                               ' A page ends after a whole line: at a line end or after the space where it wrapped.
                               Assert.True({" "c, ControlChars.Lf}.Contains(Box.Text(Printed - 1)), "a page ends within a line")
                               Dim Ink = InkRows(Page)
                               ' Ink must lie below the top margin plus two title-font lines and
                               ' above the bottom margin less two footer-font lines, which is the
                               ' band PrintArea leaves free.
                               Assert.True(Ink.First >= 100 + 2 * TitleFont.GetHeight(G) AndAlso Ink.Last <= 1069 - 2 * AppInfoFont.GetHeight(G), $"ink from {Ink.First} to {Ink.Last}")
                               Starts.Add(Printed)
                           End Using
                       End While
                       ' Releases the paragraphs that FormatRange read on its first call, now that
                       ' the whole text is printed.
                       Box.FormatRangeDone()
                       ' The last start equals TextLength, so the pages together cover the whole
                       ' text.
                       Assert.Equal(Box.TextLength, Starts.Last)
                       ' Starts holds 0 and then one entry for each page, so more than three
                       ' entries means at least three pages.
                       Assert.True(Starts.Count > 3, "the text fits on fewer pages than it needs")
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The first and last rows of the page with anything but white on them, -1 when none.
    ''' </summary>
    Private Shared Function InkRows(Page As Bitmap) As (First As Integer, Last As Integer)
        ' Locked as 32bpp ARGB, each pixel takes four bytes, and rows lie Stride bytes apart,
        ' which can be more than Width × 4.
        Dim Data = Page.LockBits(New Rectangle(0, 0, Page.Width, Page.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim Pixels(Data.Stride * Page.Height - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(Data.Scan0, Pixels, 0, Pixels.Length)
        Page.UnlockBits(Data)
        ' A row is inked when any of its first Width × 4 bytes is not 255. Opaque white is 255 in
        ' all four bytes, and padding at the end of a row is skipped.
        Dim Rows = Enumerable.Range(0, Page.Height).Where(Function(Y) Enumerable.Range(Y * Data.Stride, Page.Width * 4).Any(Function(I) Pixels(I) <> 255)).ToList()
        ' An all-white page gives (-1, -1), the value the measure-only pass is checked against.
        Return If(Rows.Count = 0, (-1, -1), (Rows.First, Rows.Last))
    End Function
End Class
