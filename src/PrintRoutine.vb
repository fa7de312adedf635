' Prints the selected weather charts and report texts as one job from a background worker. DoPrint
' copies the choices from a WorkerArguments object into module fields and starts the document; its
' BeginPrint handler resets progress and its PrintPage handler lays out each page. Every page gets
' a header and footer, then the sections are tried in a fixed order, skipping any already marked
' printed. A section that does not fit sets HasMorePages and ends the page, so the next PrintPage
' call resumes with it. Chart sections share one cursor rectangle per page, while each report text
' starts on a fresh page and may span several.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices

Friend Module PrintRoutine
    ''' <summary>
    ''' Selection flags, copied from WorkerArguments in DoPrint and only read by the print handlers.
    ''' </summary>
    Private m_Satellite As Boolean
    Private m_Surface As Boolean
    Private m_Press500 As Boolean
    Private m_WindAndSeaNorth As Boolean
    Private m_WindAndSeaBaltic As Boolean
    Private m_WindAndSeaMedW As Boolean
    Private m_WindAndSeaMedE As Boolean
    Private m_WxNaB As Boolean
    Private m_WxMed As Boolean
    Private m_Synop As Boolean
    ''' <summary>
    ''' Counts the pages of the current job for the footer; BeginPrint sets it to 0, so a preview
    ''' and a later print both start at page 1.
    ''' </summary>
    Private m_PageNum As Integer
    ''' <summary>
    ''' Shared by the three report sections. -1 means charts or a finished report already use this
    ''' page, so the next report waits for a new page; any other value is the character index where
    ''' the current report resumes. BeginPrint sets 0, so with no charts selected the first report
    ''' starts on page 1.
    ''' </summary>
    Private m_FirstCharOnPage As Integer
    ''' <summary>
    ''' Progress for the current job, one flag per section; a set flag makes later PrintPage calls
    ''' skip that section.
    ''' </summary>
    Private m_IsSatPrinted As Boolean
    Private m_IsSurfacePrinted As Boolean
    Private m_Is500hPaPrinted As Boolean
    Private m_IsWindAndSeaNorthPrinted As Boolean
    Private m_IsWindAndSeaBalticPrinted As Boolean
    Private m_IsWindAndSeaMedWPrinted As Boolean
    Private m_IsWindAndSeaMedEPrinted As Boolean
    Private m_IsWxNaBPrinted As Boolean
    Private m_IsWxMedPrinted As Boolean
    Private m_IsSynopPrinted As Boolean
    ''' <summary>
    ''' Read by fixed index: 0 satellite, 1 to 6 surface, 7 to 12 at 500 hPa, then four each for the
    ''' North, Baltic, MedW and MedE wind and sea groups (13 to 28).
    ''' </summary>
    Private m_Images As List(Of Image)
    ''' <summary>
    ''' Report texts; they are only touched inside Invoke calls, because PrintPage runs on the
    ''' worker thread that called Print.
    ''' </summary>
    Private m_rtxtWxNaB As ccRichTextBox
    Private m_rtxtWxMed As ccRichTextBox
    Private m_rtxtSynop As ccRichTextBox
    ''' <summary>
    ''' Printed in the footer as is, with a UTC label; nothing here converts it.
    ''' </summary>
    Private m_DateAndTime As Date
    ''' <summary>
    ''' WithEvents links OnBeginPrint and OnPrintPage to whatever document DoPrint stores here;
    ''' assigning a new document moves the handlers to it.
    ''' </summary>
    Private WithEvents m_PrintDocument As PrintDocument
    ''' <summary>
    ''' Mono's printer graphics place text in points but all else in hundredths of an inch, so text
    ''' is drawn scaled by 0.72 while a job prints there; previews need no scale.
    ''' </summary>
    Friend TextScale As Single = 1

    ''' <summary>
    ''' Runs once per job before the first page, so a document that is printed or previewed again
    ''' starts with every section pending.
    ''' </summary>
    Private Sub OnBeginPrint(sender As Object, e As PrintEventArgs) Handles m_PrintDocument.BeginPrint
        m_IsSatPrinted = False
        m_IsSurfacePrinted = False
        m_Is500hPaPrinted = False
        m_IsWindAndSeaNorthPrinted = False
        m_IsWindAndSeaBalticPrinted = False
        m_IsWindAndSeaMedWPrinted = False
        m_IsWindAndSeaMedEPrinted = False
        m_IsWxNaBPrinted = False
        m_IsWxMedPrinted = False
        m_IsSynopPrinted = False
        m_PageNum = 0
        m_FirstCharOnPage = 0
        ' Mono is detected by the presence of its runtime type; preview controllers report
        ' IsPreview, so only real print jobs on Mono get the 0.72 scale.
        TextScale = If(Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not m_PrintDocument.PrintController.IsPreview, 0.72F, 1.0F)
    End Sub

    ''' <summary>
    ''' Lays out one page. Each section either finishes, moves the cursor below itself and marks
    ''' itself printed, or sets HasMorePages and leaves early so the next call retries it; Exit Sub
    ''' still disposes the Using resources.
    ''' </summary>
    Private Sub OnPrintPage(sender As Object, e As PrintPageEventArgs) Handles m_PrintDocument.PrintPage

        ' e.Graphics belongs to the print controller, which ends the page with it, so it is not
        ' disposed here.
        Dim g As Graphics = e.Graphics
            ' Outlines each chart cell.
            Using Pen As New Pen(Color.DarkSlateGray)

                ' The frame starts from the margin bounds and is narrowed by 2.1 hard margins per
                ' axis; with a hard margin of 25 hundredths the width loses 52.5.
                Dim OuterRect As New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)
                OuterRect.Width -= e.PageSettings.HardMarginX * 2.1F
                OuterRect.Height -= e.PageSettings.HardMarginY * 2.1F

                Dim InnerRect As RectangleF

                ' # Titelzeile außen und innen:
                Using TitleFont As New Font("Segoe UI", 11.0F, FontStyle.Bold)
                    Using AppInfoFont As New Font("Segoe UI", 8.0F, FontStyle.Regular)

                        ' One format object is reused: its alignments switch between the title
                        ' (top centre) and the three footer items (bottom left, centre and right).
                        Dim MyStringFormat As New StringFormat With
                                {
                                    .Alignment = StringAlignment.Center,
                                    .LineAlignment = StringAlignment.Near
                                }
                        ' Mono clips text on printer graphics in the wrong units, which loses the footer.
                        MyStringFormat.FormatFlags = StringFormatFlags.NoClip

                        ' Only the header and footer strings are drawn under this scale;
                        ' ResetTransform below restores unscaled units before any image is placed.
                        g.ScaleTransform(TextScale, TextScale)
                        e.Graphics.DrawString(My.Application.Info.ProductName, TitleFont, Brushes.Black, OuterRect, MyStringFormat)
                        MyStringFormat.LineAlignment = StringAlignment.Far
                        MyStringFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(My.Application.Info.Copyright, AppInfoFont, Brushes.Black, OuterRect, MyStringFormat)

                        ' Incremented before drawing, so the first page shows 1.
                        m_PageNum += 1
                        MyStringFormat.Alignment = StringAlignment.Center
                        e.Graphics.DrawString($"- {m_PageNum.ToString} -", AppInfoFont, Brushes.Black, OuterRect, MyStringFormat)
                        MyStringFormat.Alignment = StringAlignment.Far
                        e.Graphics.DrawString($"{m_DateAndTime.ToString("ddd, dd.MM.yyyy HH:mm")} UTC", AppInfoFont, Brushes.Black, OuterRect, MyStringFormat)
                        g.ResetTransform()

                        InnerRect = OuterRect
                        ' The body starts two title-line heights down and also gives up two
                        ' footer-line heights at the bottom, each measured in this page's units.
                        InnerRect.Y += 2 * TitleFont.GetHeight(e.Graphics)
                        InnerRect.Height -= 2 * TitleFont.GetHeight(e.Graphics) + 2 * AppInfoFont.GetHeight(e.Graphics)

                    End Using
                End Using

                ' # Kopie von diesem.InnerRect, um darauf frei arbeiten zu können:
                Dim CursorRect = New RectangleF With
                        {
                            .X = InnerRect.X,
                            .Y = InnerRect.Y,
                            .Width = InnerRect.Width,
                            .Height = InnerRect.Height
                        }

                ' # Satellitenbild
                If m_Satellite AndAlso Not m_IsSatPrinted Then
                    ' Centred at 45 % of the inner width in a 4:3 shape: for a width of 700 the
                    ' picture is 315 by 236.25 and starts 192.5 from the left.
                    CursorRect = New RectangleF With
                            {
                                .Y = InnerRect.Y,
                                .Width = InnerRect.Width * 0.45F,
                                .Height = InnerRect.Width * 0.45F * 0.75F
                            }
                    CursorRect.X = InnerRect.X + (InnerRect.Width - CursorRect.Width) / 2
                    ' The picture sits at the top of the inner area and is only drawn on the job's
                    ' first page, the first page where it is both selected and pending.
                    g.DrawImage(m_Images(0), CursorRect)
                    g.DrawRectangle(Pen, CursorRect)
                    CursorRect.X = InnerRect.X
                    ' After a block the cursor returns to full width at the left, 20 units below
                    ' the block, with the height left down to the inner bottom; the next section
                    ' sizes itself from this.
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsSatPrinted = True
                    ' -1 tells the report sections that this page already holds charts.
                    m_FirstCharOnPage = -1
                End If

                ' # Bodenkarten
                If m_Surface AndAlso Not m_IsSurfacePrinted Then
                    ' Three columns by two rows at the 1280 by 910 shape; a width of 700 gives
                    ' cells of about 233 by 166. Both rows must fit, as for the wind and sea maps.
                    CursorRect.Width /= 3
                    If CursorRect.Height < 2 * CursorRect.Width / 1280 * 910 Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    CursorRect.Height = CursorRect.Width / 1280 * 910
                    For i As Integer = 1 To 6
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)
                        ' After cell 3 the cursor drops one row and returns to the left; otherwise
                        ' it moves one cell to the right.
                        If i = 3 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If
                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsSurfacePrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' # 500hPa
                If m_Press500 AndAlso Not m_Is500hPaPrinted Then
                    ' Same three-by-two grid as the surface maps, with images 7 to 12 and the row
                    ' break after image 9.
                    CursorRect.Width /= 3
                    ' With the 959 by 770 shape, a width of 700 gives cells of about 233 by 187,
                    ' so about 375 units of height must remain.
                    If CursorRect.Height < 2 * CursorRect.Width / 959 * 770 Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    CursorRect.Height = CursorRect.Width / 959 * 770
                    For i = 7 To 12
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)
                        If i = 9 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If
                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_Is500hPaPrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' # Wind und See Nord
                If m_WindAndSeaNorth AndAlso Not m_IsWindAndSeaNorthPrinted Then

                    ' # Grafiken eine unter der anderen, daher Breite / 2:
                    CursorRect.Width /= 2
                    ' Two columns at 640 by 468: a width of 700 gives cells of 350 by about 256,
                    ' which need about 512 of height.
                    Dim ZielHoehe = CursorRect.Width / 640 * 468
                    ' A page with nothing on it yet has all the height there is, so there the grid
                    ' shrinks to that height rather than move on to the next page.
                    If CursorRect.Y = InnerRect.Y AndAlso CursorRect.Height < 2 * ZielHoehe Then
                        ' Example: with 480 left on an empty page, each cell becomes 240 high and
                        ' about 328 wide, so the grid then fits exactly, aligned left.
                        ZielHoehe = CursorRect.Height / 2
                        CursorRect.Width = ZielHoehe / 468 * 640
                    End If

                    'Hat eine Grafik unter den anderen noch Platz, wird sie auf der Seite ausgedruckt,
                    'sonst kommt sie auf die nächste Seite:
                    If CursorRect.Height < 2 * ZielHoehe Then
                        ' Leaving here keeps the flag clear, so the next page retries this group
                        ' from the top.
                        e.HasMorePages = True
                        Exit Sub
                    End If

                    CursorRect.Height = ZielHoehe
                    ' The row breaks after the second cell, at i = 14.
                    For i As Integer = 13 To 16
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)
                        If i = 14 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If
                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsWindAndSeaNorthPrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' # Wind und See Ostsee
                If m_WindAndSeaBaltic AndAlso Not m_IsWindAndSeaBalticPrinted Then
                    ' Same two-by-two layout and empty-page fallback as the North group, with
                    ' images 17 to 20.
                    CursorRect.Width /= 2
                    Dim ZielHoehe = CursorRect.Width / 640 * 468
                    If CursorRect.Y = InnerRect.Y AndAlso CursorRect.Height < 2 * ZielHoehe Then
                        ZielHoehe = CursorRect.Height / 2
                        CursorRect.Width = ZielHoehe / 468 * 640
                    End If
                    If CursorRect.Height < 2 * ZielHoehe Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    CursorRect.Height = ZielHoehe
                    For i As Integer = 17 To 20
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)
                        If i = 18 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If
                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsWindAndSeaBalticPrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' Wind und See Mittelmeer West
                If m_WindAndSeaMedW AndAlso Not m_IsWindAndSeaMedWPrinted Then
                    ' Same layout as the North group, with images 21 to 24.
                    CursorRect.Width /= 2
                    Dim ZielHoehe As Single = CursorRect.Width / 640 * 468
                    If CursorRect.Y = InnerRect.Y AndAlso CursorRect.Height < 2 * ZielHoehe Then
                        ZielHoehe = CursorRect.Height / 2
                        CursorRect.Width = ZielHoehe / 468 * 640
                    End If
                    If CursorRect.Height < 2 * ZielHoehe Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    CursorRect.Height = ZielHoehe
                    For i As Integer = 21 To 24
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)

                        If i = 22 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If
                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsWindAndSeaMedWPrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' Wind und See Mittelmeer Ost
                If m_WindAndSeaMedE AndAlso Not m_IsWindAndSeaMedEPrinted Then
                    ' Same layout as the North group, with images 25 to 28.
                    CursorRect.Width /= 2
                    Dim ZielHoehe As Single = CursorRect.Width / 640 * 468
                    If CursorRect.Y = InnerRect.Y AndAlso CursorRect.Height < 2 * ZielHoehe Then
                        ZielHoehe = CursorRect.Height / 2
                        CursorRect.Width = ZielHoehe / 468 * 640
                    End If
                    If CursorRect.Height < 2 * ZielHoehe Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    CursorRect.Height = ZielHoehe
                    For i As Integer = 25 To 28
                        g.DrawImage(m_Images(i), CursorRect)
                        g.DrawRectangle(Pen, CursorRect)
                        If i = 26 Then
                            CursorRect.X = InnerRect.X
                            CursorRect.Y += CursorRect.Height
                        Else
                            CursorRect.X += CursorRect.Width
                        End If

                    Next
                    CursorRect.X = InnerRect.X
                    CursorRect.Y += CursorRect.Height + 20
                    CursorRect.Height = InnerRect.Bottom - CursorRect.Y
                    CursorRect.Width = InnerRect.Width
                    m_IsWindAndSeaMedEPrinted = True
                    m_FirstCharOnPage = -1
                End If

                ' # Wetterbericht Nordatlantik
                If m_WxNaB AndAlso Not m_IsWxNaBPrinted Then

                    ' A page that already holds charts or a finished report is ended first; 0
                    ' makes the next page start this report at its first character.
                    If m_FirstCharOnPage = -1 Then
                        m_FirstCharOnPage = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    Dim TextLen As Integer
                    ' Invoke blocks until the lambda has run on the box's thread, so TextLen and
                    ' the new start index are set when it returns.
                    m_rtxtWxNaB.Invoke(New MethodInvoker(Sub()

                                                             TextLen = m_rtxtWxNaB.TextLength
                                                             ' The index FormatRange returns becomes the point
                                                             ' where the next page continues this text.
                                                             m_FirstCharOnPage = m_rtxtWxNaB.FormatRange(e, m_FirstCharOnPage, TextLen, False)
                                                         End Sub)
                    )

                    ' A returned index below the length means text is left over for the next page.
                    If m_FirstCharOnPage < TextLen Then
                        e.HasMorePages = True
                        Exit Sub
                    End If

                    m_IsWxNaBPrinted = True
                    ' -1 makes the following report start on a fresh page.
                    m_FirstCharOnPage = -1

                    ' Called once this text has been laid out to its end.
                    m_rtxtWxNaB.Invoke(New MethodInvoker(Sub() m_rtxtWxNaB.FormatRangeDone()))
                End If

                ' # Wetterbericht Mittelmeer
                If m_WxMed AndAlso Not m_IsWxMedPrinted Then

                    ' Same paging as the North Atlantic report, on its own text box.
                    If m_FirstCharOnPage = -1 Then
                        m_FirstCharOnPage = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    Dim TextLen As Integer
                    m_rtxtWxMed.Invoke(New MethodInvoker(Sub()

                                                             TextLen = m_rtxtWxMed.TextLength
                                                             m_FirstCharOnPage = m_rtxtWxMed.FormatRange(e, m_FirstCharOnPage, TextLen, False)
                                                         End Sub)
                    )

                    If m_FirstCharOnPage < TextLen Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    m_IsWxMedPrinted = True
                    m_FirstCharOnPage = -1
                    m_rtxtWxMed.Invoke(New MethodInvoker(Sub() m_rtxtWxMed.FormatRangeDone()))
                End If

                'Schiffmeldungen vorhanden?

                If m_Synop AndAlso Not m_IsSynopPrinted Then

                    ' Same paging again, for the last section.
                    If m_FirstCharOnPage = -1 Then
                        m_FirstCharOnPage = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    Dim TextLen As Integer
                    m_rtxtSynop.Invoke(New MethodInvoker(Sub()

                                                             TextLen = m_rtxtSynop.TextLength
                                                             m_FirstCharOnPage = m_rtxtSynop.FormatRange(e, m_FirstCharOnPage, TextLen, False)
                                                         End Sub)
                    )

                    If m_FirstCharOnPage < TextLen Then
                        e.HasMorePages = True
                        Exit Sub
                    End If
                    ' No -1 is set here, as no section follows.
                    m_IsSynopPrinted = True
                    m_rtxtSynop.Invoke(New MethodInvoker(Sub() m_rtxtSynop.FormatRangeDone()))

                End If

                'Gesamten Wetterbericht ausgedruckt:
                e.HasMorePages = False
            End Using
    End Sub

    ''' <summary>
    ''' DoWork handler for a BackgroundWorker. e.Argument must be a WorkerArguments; every field the
    ''' print handlers read is set before Print is called, and Print returns only after the last
    ''' page.
    ''' </summary>
    Friend Sub DoPrint(sender As Object, e As DoWorkEventArgs)

        'Die für die Druckroutine benötigten übergebenen Parameter:
        Dim Arguments As WorkerArguments = e.Argument

        'Welche Darstellungen sollen ausgedruckt werden?
        m_Satellite = Arguments.Satellite
        m_Surface = Arguments.Surface
        m_Press500 = Arguments.Press500
        m_WindAndSeaNorth = Arguments.WindAndSeaNorth
        m_WindAndSeaBaltic = Arguments.WindAndSeaBaltic
        m_WindAndSeaMedW = Arguments.WindAndSeaMedW
        m_WindAndSeaMedE = Arguments.WindAndSeaMedE
        m_WxNaB = Arguments.WxNaB
        m_WxMed = Arguments.WxMed
        m_Synop = Arguments.Synop

        'Liste mit Grafiken:
        m_Images = Arguments.Images

        'Richtextbox mit den Wettertexten:
        m_rtxtWxNaB = Arguments.RtxtNaB
        m_rtxtWxMed = Arguments.RtxtMed
        m_rtxtSynop = Arguments.RtxtSynop

        'Datum und Zeitpunkt:
        m_DateAndTime = Arguments.DateAndTime

        ' Storing the document in the WithEvents field attaches the page handlers before Print
        ' runs.
        m_PrintDocument = Arguments.PrintDocument

        ' An error goes on to the worker, which hands it to PrintCompleted, which tells the user.
        Try
            m_PrintDocument.Print()
        Finally
            ' The scale holds for this job only.
            TextScale = 1
        End Try
    End Sub

    ''' <summary>
    ''' Graphics.DrawRectangle for a RectangleF, which .NET Framework 4.8 lacks.
    ''' </summary>
    <Extension>
    Friend Sub DrawRectangle(G As Graphics, Pen As Pen, Rect As RectangleF)
        ' Passes the four Single values on to the Graphics overload that takes them.
        G.DrawRectangle(Pen, Rect.X, Rect.Y, Rect.Width, Rect.Height)
    End Sub
End Module
