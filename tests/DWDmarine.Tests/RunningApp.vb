Imports System.Globalization

''' <summary>
''' Runs DWDmarine as its Main does, through MyApplication, on a thread of its own.
''' </summary>
Friend NotInheritable Class RunningApp
    Friend Form As AppMainForm
    ' Each change of tabSurface.Enabled, in order.
    Friend ReadOnly SurfaceEnabled As New List(Of Boolean)
    Private ReadOnly m_Thread As Thread
    Private ReadOnly m_Started As New ManualResetEventSlim

    Friend Sub New(Optional Culture As String = "en-GB")
        m_Thread = New Thread(Sub()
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
                                  App.Run(New String() {})
                              End Sub)
        m_Thread.SetApartmentState(ApartmentState.STA)
        m_Thread.Start()
        Assert.True(m_Started.Wait(30000), "MyApplication did not start")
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
        WaitFor(Function() Form.tabSurface.Enabled AndAlso Form.tabSynop.Enabled, "the downloads")
    End Sub

    ''' <summary>
    ''' Closes the main form and waits for the program to end.
    ''' </summary>
    Friend Sub Close()
        If m_Thread.IsAlive AndAlso Form IsNot Nothing AndAlso Form.IsHandleCreated Then
            Form.BeginInvoke(New Action(AddressOf Form.Close))
        End If
        Assert.True(m_Thread.Join(30000), "the program did not end")
    End Sub
End Class
