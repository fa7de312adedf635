Imports System.Drawing.Printing

''' <summary>
''' A RichTextBox that prints its text page by page. FormatRange lays the text out itself: line by
''' line, wrapped at the printable width, each paragraph in the font, colour and tab stops the box
''' shows at its start.
''' </summary>
Public Class ccRichTextBox
    Inherits RichTextBox

    Private Class Paragraph
        Friend Start As Integer
        Friend Text As String
        Friend Font As Font
        Friend Color As Color
        Friend Tabs As Integer()
    End Class

    ' Read at the first FormatRange call and kept until FormatRangeDone.
    Private m_Paragraphs As List(Of Paragraph)
    ' Mono does not format text appended at the insertion point, so the font and colour set there
    ' are kept here for the next AppendText.
    Private m_InsertionFont As Font
    Private m_InsertionColor As Color

    ''' <summary>
    ''' Set with no text selected, the font applies to the text that the next AppendText adds.
    ''' </summary>
    Public Shadows Property SelectionFont As Font
        Get
            Return MyBase.SelectionFont
        End Get
        Set(value As Font)
            If SelectionLength = 0 Then m_InsertionFont = value Else MyBase.SelectionFont = value
        End Set
    End Property

    ''' <summary>
    ''' Set with no text selected, the colour applies to the text that the next AppendText adds.
    ''' </summary>
    Public Shadows Property SelectionColor As Color
        Get
            Return MyBase.SelectionColor
        End Get
        Set(value As Color)
            If SelectionLength = 0 Then m_InsertionColor = value Else MyBase.SelectionColor = value
        End Set
    End Property

    ''' <summary>
    ''' Appends the text in the font and colour set at the insertion point, or else in the box's own.
    ''' </summary>
    Public Shadows Sub AppendText(Text As String)
        ' Mono drops the formatting done before the handle exists.
        If Not IsHandleCreated Then CreateHandle()
        Dim Start As Integer = TextLength
        MyBase.AppendText(Text)
        [Select](Start, TextLength - Start)
        MyBase.SelectionFont = If(m_InsertionFont, Font)
        MyBase.SelectionColor = If(m_InsertionColor.IsEmpty, ForeColor, m_InsertionColor)
        [Select](TextLength, 0)
        m_InsertionFont = Nothing
        m_InsertionColor = Color.Empty
    End Sub

    ''' <summary>
    ''' Prints the characters from charFrom up to charTo onto e.Graphics, between PrintRoutine's
    ''' title line and footer, and returns the index of the first character not printed (charTo
    ''' when all fit). With measureOnly nothing is drawn.
    ''' </summary>
    Public Function FormatRange(e As PrintPageEventArgs, charFrom As Integer, charTo As Integer, measureOnly As Boolean) As Integer
        If m_Paragraphs Is Nothing Then m_Paragraphs = ReadParagraphs()
        Dim Area As RectangleF = PrintArea(e)
        Dim Y As Single = Area.Top
        For Each P As Paragraph In m_Paragraphs
            If P.Start >= charTo Then Exit For
            If P.Start + P.Text.Length + 1 <= charFrom Then Continue For
            Dim Pos As Integer = Math.Max(P.Start, charFrom)
            Dim Finish As Integer = Math.Min(P.Start + P.Text.Length, charTo)
            Using Format As New StringFormat(StringFormat.GenericTypographic), Brush As New SolidBrush(P.Color)
                Format.FormatFlags = Format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                If P.Tabs.Length > 0 Then
                    Format.SetTabStops(0, P.Tabs.Select(Function(Tab, I) CSng(Tab - If(I = 0, 0, P.Tabs(I - 1)))).ToArray())
                End If
                Dim Height As Single = P.Font.GetHeight(e.Graphics)
                Do
                    If Y + Height > Area.Bottom Then Return Pos
                    Dim Line As String = P.Text.Substring(Pos - P.Start, Finish - Pos)
                    Dim Count As Integer = FitCount(e.Graphics, Line, P.Font, Area.Width, Format)
                    If Not measureOnly Then
                        e.Graphics.ScaleTransform(PrintRoutine.TextScale, PrintRoutine.TextScale)
                        e.Graphics.DrawString(Line.Substring(0, Count), P.Font, Brush, Area.Left, Y, Format)
                        e.Graphics.ResetTransform()
                    End If
                    Y += Height
                    Pos += Count
                Loop While Pos < Finish
            End Using
        Next
        Return charTo
    End Function

    ''' <summary>
    ''' Releases what FormatRange kept, once the whole text is printed.
    ''' </summary>
    Public Sub FormatRangeDone()
        m_Paragraphs = Nothing
    End Sub

    Private Function ReadParagraphs() As List(Of Paragraph)
        Dim Result As New List(Of Paragraph)
        Dim SelStart As Integer = SelectionStart
        Dim SelLength As Integer = SelectionLength
        Dim Start As Integer = 0
        For Each Line As String In Text.Split(ControlChars.Lf)
            [Select](Start, Math.Min(Line.Length, 1))
            Result.Add(New Paragraph With {.Start = Start, .Text = Line.TrimEnd(ControlChars.Cr),
                       .Font = If(SelectionFont, Font), .Color = SelectionColor, .Tabs = If(SelectionTabs, {})})
            Start += Line.Length + 1
        Next
        [Select](SelStart, SelLength)
        Return Result
    End Function

    ''' <summary>
    ''' The margin bounds less the title line at the top and the footer at the bottom, as
    ''' PrintRoutine draws them.
    ''' </summary>
    Private Shared Function PrintArea(e As PrintPageEventArgs) As RectangleF
        Using TitleFont As New Font("Segoe UI", 11.0F, FontStyle.Bold), AppInfoFont As New Font("Segoe UI", 8.0F, FontStyle.Regular)
            Dim Top As Single = 2 * TitleFont.GetHeight(e.Graphics)
            Return New RectangleF(e.MarginBounds.X, e.MarginBounds.Y + Top,
                                  e.MarginBounds.Width - e.PageSettings.HardMarginX * 2.1F,
                                  e.MarginBounds.Height - e.PageSettings.HardMarginY * 2.1F - Top - 2 * AppInfoFont.GetHeight(e.Graphics))
        End Using
    End Function

    ''' <summary>
    ''' The number of characters of Line that fit the width, broken after a space where one fits,
    ''' at least one.
    ''' </summary>
    Private Shared Function FitCount(G As Graphics, Line As String, Font As Font, Width As Single, Format As StringFormat) As Integer
        If G.MeasureString(Line, Font, PointF.Empty, Format).Width <= Width Then Return Line.Length
        Dim Count As Integer = 0
        Dim Space As Integer = Line.IndexOf(" "c)
        While Space >= 0 AndAlso G.MeasureString(Line.Substring(0, Space), Font, PointF.Empty, Format).Width <= Width
            Count = Space + 1
            Space = Line.IndexOf(" "c, Count)
        End While
        If Count = 0 Then
            Count = 1
            While Count < Line.Length AndAlso G.MeasureString(Line.Substring(0, Count + 1), Font, PointF.Empty, Format).Width <= Width
                Count += 1
            End While
        End If
        Return Count
    End Function
End Class
