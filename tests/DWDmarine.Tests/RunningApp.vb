Imports System.Collections.Concurrent
Imports System.Globalization

''' <summary>
''' Runs DWDmarine as its Main does, through MyApplication. Under Mono the Windows Forms
''' synchronization context posts to the first thread that used it, so every run goes on one
''' thread, one after the other.
''' </summary>
Friend NotInheritable Class RunningApp
    Private Shared ReadOnly Runs As New BlockingCollection(Of Action)
    Private Shared ReadOnly UiThread As Thread = StartUiThread()

    Friend Form As AppMainForm
    ' Each change of tabSurface.Enabled, in order.
    Friend ReadOnly SurfaceEnabled As New List(Of Boolean)
    Private ReadOnly m_Started As New ManualResetEventSlim
    Private ReadOnly m_Ended As New ManualResetEventSlim

    Private Shared Function StartUiThread() As Thread
        Dim T As New Thread(Sub()
                                For Each Run As Action In Runs.GetConsumingEnumerable()
                                    Run()
                                Next
                            End Sub) With {.IsBackground = True}
        T.SetApartmentState(ApartmentState.STA)
        T.Start()
        Return T
    End Function

    ''' <summary>
    ''' Starts the program in the culture, with the Info tab's update box as given, and waits for
    ''' MyApplication's Startup unless told not to.
    ''' </summary>
    Friend Sub New(Optional Culture As String = "en-GB", Optional Update As Boolean = False, Optional WaitForStart As Boolean = True)
        Runs.Add(Sub()
                     Global.DWDmarine.My.MySettings.Default.IsAutomaticUpdate = Update
                     Global.DWDmarine.My.GlobalVariables.UpdatePath = Nothing
                     Thread.CurrentThread.CurrentCulture = New CultureInfo(Culture)
                     Thread.CurrentThread.CurrentUICulture = New CultureInfo(Culture)
                     Dim App As New Global.DWDmarine.My.MyApplication
                     AddHandler App.Startup, Sub(sender, e)
                                                 If Not e.Cancel Then
                                                     Form = Global.DWDmarine.My.MyProject.Forms.AppMainForm
                                                     AddHandler Form.tabSurface.EnabledChanged, Sub() SurfaceEnabled.Add(Form.tabSurface.Enabled)
                                                 End If
                                                 m_Started.Set()
                                             End Sub
                     Try
                         App.Run(New String() {})
                     Finally
                         m_Started.Set()
                         m_Ended.Set()
                     End Try
                 End Sub)
        If WaitForStart Then Assert.True(m_Started.Wait(30000), "MyApplication did not start")
    End Sub

    ''' <summary>
    ''' Runs the action on the form's thread.
    ''' </summary>
    Friend Function [Do](Of T)(Action As Func(Of T)) As T
        Return CType(Form.Invoke(Action), T)
    End Function

    Friend Sub [Do](Action As Action)
        Form.Invoke(Action)
    End Sub

    ''' <summary>
    ''' Waits until the condition, read on the form's thread, holds.
    ''' </summary>
    Friend Sub WaitFor(Condition As Func(Of Boolean), What As String, Optional Seconds As Integer = 60)
        Dim Until As Date = Date.Now.AddSeconds(Seconds)
        While Date.Now < Until
            If Form.IsHandleCreated AndAlso [Do](Condition) Then Return
            Thread.Sleep(50)
        End While
        Assert.Fail("Timed out waiting for " & What)
    End Sub

    Friend Sub WaitForDownloads()
        ' OnShown disables the tabs, the downloads enable them again.
        WaitFor(Function() SurfaceEnabled.Count = 2 AndAlso Form.tabSynop.Enabled, "the downloads")
    End Sub

    ''' <summary>
    ''' Whether the program has ended, waiting for it up to the seconds given.
    ''' </summary>
    Friend Function HasEnded(Optional Seconds As Integer = 30) As Boolean
        Return m_Ended.Wait(Seconds * 1000)
    End Function

    ''' <summary>
    ''' Closes the main form and waits for the program to end.
    ''' </summary>
    Friend Sub Close()
        If Not m_Ended.IsSet AndAlso Form IsNot Nothing AndAlso Form.IsHandleCreated Then
            Form.BeginInvoke(New Action(AddressOf Form.Close))
        End If
        Assert.True(HasEnded(), "the program did not end")
    End Sub
End Class
