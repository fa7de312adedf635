' Lets the user tick which charts and texts to print, keeps those ticks in the application
' settings between sessions, and runs the print on a background worker. A click on the print
' button either points the shared PrintDocument at the installed PDF printer, writing to a
' time-stamped file in the folder set through FolderName, or falls back to the standard print
' dialog. The worker gets a snapshot of the ticks and of the main form's data. PrintCompleted runs
' when the worker ends: it reports any error, waits for a written PDF to be released, clears the
' main form's busy flag and closes this form.
Imports System.IO

Public Class PrintControlForm
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem InitializeComponent()-Aufruf hinzufügen.

    End Sub
    ''' <summary>
    ''' The PDF path, the print dialog and the worker all share this document, so the page settings
    ''' made in btnPrint_Click travel with it into the worker arguments.
    ''' </summary>
    Private WithEvents m_PrintDocument As New Printing.PrintDocument

    ''' <summary>
    ''' Set only on the PDF path and never on the dialog path, so PrintCompleted then finds no file
    ''' and skips the wait.
    ''' </summary>
    Private m_FileName As String = String.Empty
    Private m_FolderName As String = String.Empty

    Friend ReadOnly Property FileName As String
        Get
            Return m_FileName
        End Get
    End Property

    ''' <summary>
    ''' Must hold a usable folder path before the print button is clicked, because the folder is
    ''' created if missing and prefixes the output file name.
    ''' </summary>
    Friend WriteOnly Property FolderName As String
        Set(value As String)
            m_FolderName = value
        End Set
    End Property

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        chkSatellite.Checked = My.Settings.IsSatellite
        chkSurface.Checked = My.Settings.IsSurface
        chkPress500.Checked = My.Settings.IsPress500
        chkWindAndSeaNorth.Checked = My.Settings.IsWindAndSeaNorth
        chkWindAndSeaBaltic.Checked = My.Settings.IsWindAndSeaBaltic
        chkWindAndSeaMedW.Checked = My.Settings.IsWindAndSeaMedW
        chkWindAndSeaMedE.Checked = My.Settings.IsWindAndSeaMedE
        chkWxNaB.Checked = My.Settings.IsWxNaB
        chkWxMed.Checked = My.Settings.IsWxMed
        chkSynop.Checked = My.Settings.IsSynop

        ' Called explicitly because assigning False to an unticked box raises no CheckedChanged,
        ' so with all settings False the button state would otherwise never be evaluated.
        TogglePrintButton()

    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        ' Runs on every close, whether a job was started or the dialog was cancelled, so the ticks
        ' are always remembered.
        My.Settings.IsSatellite = chkSatellite.Checked
        My.Settings.IsSurface = chkSurface.Checked
        My.Settings.IsPress500 = chkPress500.Checked
        My.Settings.IsWindAndSeaNorth = chkWindAndSeaNorth.Checked
        My.Settings.IsWindAndSeaBaltic = chkWindAndSeaBaltic.Checked
        My.Settings.IsWindAndSeaMedW = chkWindAndSeaMedW.Checked
        My.Settings.IsWindAndSeaMedE = chkWindAndSeaMedE.Checked
        My.Settings.IsWxNaB = chkWxNaB.Checked
        My.Settings.IsWxMed = chkWxMed.Checked
        My.Settings.IsSynop = chkSynop.Checked

        My.Settings.Save()
    End Sub

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkSurface.CheckedChanged, chkPress500.CheckedChanged, chkSatellite.CheckedChanged, chkWindAndSeaNorth.CheckedChanged, chkWindAndSeaBaltic.CheckedChanged, chkWindAndSeaMedW.CheckedChanged, chkWindAndSeaMedE.CheckedChanged, chkWxNaB.CheckedChanged, chkWxMed.CheckedChanged, chkSynop.CheckedChanged
        TogglePrintButton()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        Dim PrinterName As String = "Microsoft Print to PDF"

        Dim PdfPrinterExists As Boolean = False

        Dim Result As DialogResult = DialogResult.Cancel

        ' The printer is matched by exact name, and the first match ends the search.
        For Each Printer As Object In Printing.PrinterSettings.InstalledPrinters
            If Printer.ToString = PrinterName Then
                PdfPrinterExists = True
                Exit For
            End If
        Next

        If PdfPrinterExists = True Then

            With m_PrintDocument
                If Not Directory.Exists(m_FolderName) Then
                    Directory.CreateDirectory(m_FolderName)
                End If

                ' The stamp comes from the main form's DateAndTime and not from the clock, so
                ' printing the same data again yields the same name, which is why an existing file
                ' is deleted first; the pattern uses hyphens because colons are not allowed in
                ' Windows file names.
                m_FileName = m_FolderName _
                    & "\" & Application.ProductName _
                    & "_" & AppMainForm.DateAndTime.ToString("yyyy-MM-dd_HH-mm-ss") & "_UTC.pdf"

                If File.Exists(m_FileName) Then

                    Try
                        File.Delete(m_FileName)
                    Catch ex As Exception
                        ' No job starts toward a file that cannot be replaced.
                        MsgBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Close()
                        Exit Sub
                    End Try

                End If

                .PrinterSettings.PrintFileName = m_FileName
                .PrinterSettings.PrintToFile = True
                .PrinterSettings.PrinterName = PrinterName

                ' Margins are in hundredths of an inch: 0.3 inch left and right, 0.2 inch top and
                ' 0.1 inch bottom, on a portrait page.
                .DefaultPageSettings.Margins = New Printing.Margins(30, 30, 20, 10)
                .DefaultPageSettings.Landscape = False
            End With

            ' No dialog is shown on this path, so the outcome is treated as an OK.
            Result = DialogResult.OK

        Else

            ' Fallback when the PDF printer is absent: the user picks the printer, print-to-file
            ' and page ranges are not offered, and one copy is preset.
            Dim Dialog As New PrintDialog With {
                .Document = m_PrintDocument,
                .AllowPrintToFile = False,
                .AllowSomePages = False
            }
            Dialog.PrinterSettings.Copies = 1

            Result = Dialog.ShowDialog()

        End If

        ' A Cancel from the dialog skips the job entirely.
        If Result = Windows.Forms.DialogResult.OK Then

            ' Arguments for worker. They are accessible by the DoWork.
            Dim Arguments As New WorkerArguments With {
            .Satellite = chkSatellite.Checked,
            .Surface = chkSurface.Checked,
            .Press500 = chkPress500.Checked,
            .WindAndSeaNorth = chkWindAndSeaNorth.Checked,
            .WindAndSeaBaltic = chkWindAndSeaBaltic.Checked,
            .WindAndSeaMedW = chkWindAndSeaMedW.Checked,
            .WindAndSeaMedE = chkWindAndSeaMedE.Checked,
            .WxNaB = chkWxNaB.Checked,
            .WxMed = chkWxMed.Checked,
            .Synop = chkSynop.Checked,
            .Images = AppMainForm.Images,
            .RtxtNaB = AppMainForm.rtxtWxNaB,
            .RtxtMed = AppMainForm.rtxtWxMed,
            .RtxtSynop = AppMainForm.rtxtSynop,
            .DateAndTime = AppMainForm.DateAndTime,
            .PrintDocument = m_PrintDocument
        }

            Dim PrintWorker As New System.ComponentModel.BackgroundWorker
            ' DoPrint receives Arguments through e.Argument.
            AddHandler PrintWorker.DoWork, AddressOf PrintRoutine.DoPrint
            AddHandler PrintWorker.RunWorkerCompleted, AddressOf PrintCompleted

            ' Raised before the worker starts and lowered only in PrintCompleted, so the main form
            ' sees a running job for the whole span.
            AppMainForm.IsPrintJobRunning = True

            PrintWorker.RunWorkerAsync(Arguments)

        End If

        ' Ends the dialog with the printer dialog's answer, which hides the form and saves the
        ' selection in OnFormClosing; PrintCompleted closes it later. (Hiding it instead leaves the
        ' main form disabled under Mono.)
        Me.DialogResult = Result

    End Sub

    Private Sub TogglePrintButton()

        btnPrint.Enabled = chkSatellite.Checked _
            Or chkSurface.Checked _
            Or chkPress500.Checked _
            Or chkWindAndSeaNorth.Checked _
            Or chkWindAndSeaBaltic.Checked _
            Or chkWindAndSeaMedW.Checked _
            Or chkWindAndSeaMedE.Checked _
            Or chkWxNaB.Checked _
            Or chkWxMed.Checked _
            Or chkSynop.Checked

        ' Focus moves to the button only when it can be clicked.
        If btnPrint.Enabled Then
            btnPrint.Select()
        End If

    End Sub

    ''' <summary>
    ''' Tries an exclusive open up to 101 times, pumping messages and waiting a tenth of a second
    ''' between tries. It returns True if the file is still in use. The work runs synchronously, and
    ''' the returned task is already complete.
    ''' </summary>
    Private Function IsFileLocked(File As FileInfo) As Task(Of Boolean)
        Dim IsLocked As Boolean = True
        Dim Counter As Integer = 0

        ' Opening with FileShare.None throws an IOException while another process still holds the
        ' file; each failure waits about 100 ms, so the worst case is roughly ten seconds.
        While IsLocked
            Try
                Using fs As FileStream = File.Open(FileMode.Open, FileAccess.Read, FileShare.None)
                    fs.Close()
                    IsLocked = False
                End Using
            Catch ex As IOException
                My.Application.DoEvents()
                Threading.Thread.Sleep(100)

                Counter = Counter + 1
                If Counter > 100 Then
                    Return Task.FromResult(True)
                End If
            End Try
        End While

        Return Task.FromResult(False)
    End Function

    Private Async Sub PrintCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' An exception thrown in DoPrint arrives here as e.Error; it is shown, but the cleanup
        ' below still runs.
        If e.Error IsNot Nothing Then
            MsgBox.Show(e.Error.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' The awaited task is already finished when it is returned, so the wait happens
        ' synchronously on the UI thread until the file is free or the tries run out.
        If File.Exists(m_FileName) Then
            ' Do not use My.Application.DoEvents() in Async procedures

            Await IsFileLocked(New FileInfo(m_FileName))
            AppMainForm.IsPrintJobRunning = False
        Else
            AppMainForm.IsPrintJobRunning = False
        End If

        ' Closes the form that btnPrint_Click already ended as a dialog, once the job is over.
        Close()
    End Sub

End Class
