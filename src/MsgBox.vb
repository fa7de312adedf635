''' <summary>
''' Shows the program's message boxes.
''' </summary>
Friend NotInheritable Class MsgBox
    Friend Shared Function Show(Text As String, Caption As String, Buttons As MessageBoxButtons, Icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(Text, Caption, Buttons, Icon)
    End Function
End Class
