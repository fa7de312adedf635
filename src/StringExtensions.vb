Imports System.Runtime.CompilerServices

''' <summary>
''' String helpers for the downloaded report pages.
''' </summary>
Friend Module StringExtensions
    ''' <summary>
    ''' Turns the HTML entities of the German umlauts and ß into their letters.
    ''' </summary>
    Friend Function ReplaceUmlaute(Text As String) As String
        Return Text.Replace("&auml;", "ä").Replace("&ouml;", "ö").Replace("&uuml;", "ü").
            Replace("&Auml;", "Ä").Replace("&Ouml;", "Ö").Replace("&Uuml;", "Ü").Replace("&szlig;", "ß")
    End Function

    ''' <summary>
    ''' Returns the text between the first &lt;b&gt; and the following &lt;/b&gt;, e.g.
    ''' "&lt;b&gt;Situation:&lt;/b&gt; Low" gives "Situation:".
    ''' </summary>
    Friend Function ExtractBold(Text As String) As String
        Dim Start As Integer = Text.IndexOf("<b>", StringComparison.Ordinal) + 3
        Dim Finish As Integer = Text.IndexOf("</b>", Start, StringComparison.Ordinal)
        Return Text.Substring(Start, If(Finish < 0, Text.Length, Finish) - Start)
    End Function

    ''' <summary>
    ''' Drops the blank elements at the end of the array.
    ''' </summary>
    Friend Function RemoveLastEmptyElements(Lines() As String) As String()
        Dim Count As Integer = Lines.Length
        While Count > 0 AndAlso String.IsNullOrWhiteSpace(Lines(Count - 1))
            Count -= 1
        End While
        Return Lines.Take(Count).ToArray()
    End Function

    ''' <summary>
    ''' String.Contains with a comparison type, which .NET Framework 4.8 lacks.
    ''' </summary>
    <Extension>
    Friend Function Contains(Text As String, Value As String, ComparisonType As StringComparison) As Boolean
        Return Text.IndexOf(Value, ComparisonType) >= 0
    End Function
End Module
