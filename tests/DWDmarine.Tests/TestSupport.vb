Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports HtmlAgilityPack

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One running program for the tests of a class; each test sets up the state it reads.
''' </summary>
Public NotInheritable Class AppFixture
    Implements IDisposable
    Friend ReadOnly App As New RunningApp

    Public Sub New()
        App.WaitForDownloads()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Close()
    End Sub
End Class

Friend Module TestSupport
    ''' <summary>
    ''' A file of the web stand-in, by host and path.
    ''' </summary>
    Friend Function SiteFile(HostAndPath As String) As String
        Return RepoFile("stubs/web/site/" & HostAndPath)
    End Function

    ''' <summary>
    ''' A file of this checkout, by its path from the top.
    ''' </summary>
    Friend Function RepoFile(PathFromTop As String, <CallerFilePath> Optional Here As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Here), "..", "..", PathFromTop))
    End Function

    ''' <summary>
    ''' The colour of an image, which tells the stand-in's charts apart.
    ''' </summary>
    Friend Function ColourOf(Image As Image) As Color
        Return CType(Image, Bitmap).GetPixel(0, 0)
    End Function

    Friend Function ColourOf(HostAndPath As String) As Color
        Using Stream As FileStream = File.OpenRead(SiteFile(HostAndPath)), Chart As New Bitmap(Stream)
            Return Chart.GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>
    ''' Calls a private method of the form.
    ''' </summary>
    Friend Sub CallPrivate(Target As Object, Name As String, ParamArray Arguments() As Object)
        Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Arguments)
    End Sub

    Friend Function Page(Html As String) As HtmlDocument
        Page = New HtmlDocument
        Page.LoadHtml(Html)
    End Function

    ''' <summary>
    ''' Whether the first occurrence of the phrase in the box is in the style.
    ''' </summary>
    Friend Function IsStyled(Box As RichTextBox, Phrase As String, Style As FontStyle) As Boolean
        Box.Select(Box.Text.IndexOf(Phrase), Phrase.Length)
        Return Box.SelectionFont.Style = Style
    End Function

    ''' <summary>
    ''' The box's text with LF line ends (Mono's boxes end lines with CRLF).
    ''' </summary>
    Friend Function PlainText(Box As RichTextBox) As String
        Return Box.Text.Replace(vbCr, "")
    End Function

    Friend Sub AssertInOrder(Box As RichTextBox, ParamArray Parts() As String)
        Dim Position As Integer = 0
        For Each Part As String In Parts
            Position = Box.Text.IndexOf(Part, Position)
            Assert.True(Position >= 0, Part & " is missing or out of order")
            Position += Part.Length
        Next
    End Sub

    ''' <summary>
    ''' The first open form that fits, once it is visible.
    ''' </summary>
    Friend Function WaitForForm(Fits As Func(Of Form, Boolean), Optional Seconds As Integer = 60) As Form
        Dim Until As Date = Date.Now.AddSeconds(Seconds)
        While Date.Now < Until
            Dim Found As Form = Application.OpenForms.Cast(Of Form).ToList().FirstOrDefault(Function(F) F.Visible AndAlso Fits(F))
            If Found IsNot Nothing Then Return Found
            Thread.Sleep(50)
        End While
        Throw New TimeoutException("no such form")
    End Function

    ''' <summary>
    ''' The message box that the program shows, with its text, once it is up.
    ''' </summary>
    Friend Function WaitForMessageBox() As (Box As Form, Text As String)
        Dim Box As Form = WaitForForm(Function(F) F.GetType().Name = "MessageBoxForm")
        Return (Box, CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
    End Function

    ''' <summary>
    ''' Presses a key on the main form as the user does; from the form's thread at once, else
    ''' without waiting for what it opens.
    ''' </summary>
    Friend Sub PressKey(App As RunningApp, Key As Keys)
        Dim ProcessCmdKey As MethodInfo = GetType(AppMainForm).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim Press As Action = Sub() ProcessCmdKey.Invoke(App.Form, New Object() {New Message, Key})
        If App.Form.InvokeRequired Then App.Form.BeginInvoke(Press) Else Press()
    End Sub
End Module

''' <summary>
''' Changes a file of the web stand-in until disposed: Content Nothing removes it.
''' </summary>
Friend NotInheritable Class ChangedSiteFile
    Implements IDisposable
    Private ReadOnly m_Path As String
    Private ReadOnly m_Saved As String

    Friend Sub New(HostAndPath As String, Content As String)
        m_Path = SiteFile(HostAndPath)
        m_Saved = m_Path & ".saved"
        File.Copy(m_Path, m_Saved, True)
        If Content Is Nothing Then File.Delete(m_Path) Else File.WriteAllText(m_Path, Content)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Copy(m_Saved, m_Path, True)
        File.Delete(m_Saved)
    End Sub
End Class
