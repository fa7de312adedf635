Imports System.ComponentModel
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
Partial Friend Class MyApplication
    ''' <summary>
    ''' Joined with FileName to form the update address; the text after its last slash later becomes
    ''' the name of the downloaded temp file.
    ''' </summary>
    Private Const Path As String = "https://updates.example/onewebmedia/"
    Private Const FileName As String = "DWDmarine_Setup.exe"

    ''' <summary>
    ''' Startup runs before the main form is shown, so setting e.Cancel stops the application
    ''' entirely.
    ''' </summary>
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        Dim debuggerpresent As Boolean

        ' The call fills debuggerpresent by reference; when a debugger is attached, startup is
        ' cancelled before any form is prepared.
        NativeMethods.CheckRemoteDebuggerPresent(Process.GetCurrentProcess().Handle, debuggerpresent)
        If (debuggerpresent = True) Then
            e.Cancel = True
            Exit Sub
        End If

        MainForm = My.Forms.AppMainForm
        ' The client size is set first so that the screen check below compares the form's full
        ' outer size against the working area.
        MainForm.ClientSize = New System.Drawing.Size(894, 702)

        Dim ScreenWithApp As Screen = Screen.FromControl(My.Forms.AppMainForm)
        ' A screen that is too small in either dimension shows the warning and cancels, but the
        ' update check below still runs.
        If ScreenWithApp.WorkingArea.Width < MainForm.Width OrElse ScreenWithApp.WorkingArea.Height < MainForm.Height Then
            MessageBox.Show(My.Resources.ScreenWarning, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

        If My.Settings.IsAutomaticUpdate Then
            Dim updateUri As Uri = New Uri(Path + FileName)

            Dim BackgroundWorker As System.ComponentModel.BackgroundWorker
            BackgroundWorker = New System.ComponentModel.BackgroundWorker
            ' The worker only launches DownloadUpdateAsync, which continues on its own after its
            ' first await, so nothing here waits for a result.
            AddHandler BackgroundWorker.DoWork, Sub() DownloadUpdateAsync(updateUri)
            BackgroundWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        ' Keeping the framework from exiting lets the message box appear first, and
        ' Application.Exit then closes the forms.
        e.ExitApplication = False
        Global.DWDmarine.MsgBox.Show("Sorry! " + My.Resources.SeriousError + vbCrLf + "(" + e.Exception.Message + ")" + vbCrLf + vbCrLf + My.Application.Info.Title + My.Resources.terminate, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Shared Async Sub DownloadUpdateAsync(UpdateUri As Uri)
        Dim UpdateFile As String = String.Empty
        ' Without a network, UpdatePath is left as it was rather than set to empty.
        If Not NetworkInterface.GetIsNetworkAvailable() Then Exit Sub

        Try
            Using response As HttpResponseMessage = GlobalVariables.HttpClient.GetAsync(UpdateUri, HttpCompletionOption.ResponseHeadersRead).Result
                If response.IsSuccessStatusCode Then

                    ' A response without a Last-Modified header makes Value throw, and the catch
                    ' then leaves UpdateFile empty.
                    Dim UpdateDate As Date = response.Content.Headers.LastModified.Value.UtcDateTime
                    Dim GeneratingDate As Date = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).LastWriteTime.ToUniversalTime
                    Dim UpdateSpan As TimeSpan = UpdateDate.Subtract(GeneratingDate)
                    ' The server file must be more than one hour newer than the running
                    ' executable's last write time: three hours newer downloads, thirty minutes
                    ' newer does not.
                    If UpdateSpan.TotalHours > 1 Then
                        GlobalVariables.UpdateDate = UpdateDate

                        Using Stream As System.IO.Stream = Await response.Content.ReadAsStreamAsync
                            Dim TempFile As String = My.Computer.FileSystem.SpecialDirectories.Temp + "\" + UpdateUri.OriginalString.Substring(UpdateUri.OriginalString.LastIndexOf("/"c) + 1)
                            Using FileStream As IO.FileStream = New IO.FileStream(TempFile, IO.FileMode.Create, IO.FileAccess.Write)
                                Await Stream.CopyToAsync(FileStream)
                            End Using
                            UpdateFile = TempFile
                        End Using
                    End If
                End If
            End Using
        Catch ex As Exception
        End Try

        ' An empty string means nothing was downloaded, whether the file was not newer, the
        ' request failed or an exception occurred; otherwise it holds the full temp path.
        GlobalVariables.UpdatePath = UpdateFile
    End Sub

End Class

Public NotInheritable Class GlobalVariables
    ''' <summary>
    ''' One shared client serves every request.
    ''' </summary>
    Public Shared ReadOnly Property HttpClient As New HttpClient
    Public Shared Property UpdatePath As String
    Public Shared Property UpdateDate As Date
End Class
End Namespace
