''' <summary>
''' Shows the station model picture, in German when the UI culture name starts with "de" and in
''' English otherwise, at half its size and centred over the main form.
''' </summary>
Public Class StationModelForm
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        'DE oder EN?
        If Threading.Thread.CurrentThread.CurrentUICulture.Name.StartsWith("de") Then
            Me.BackgroundImage = My.Resources.StationModelDE
        Else
            Me.BackgroundImage = My.Resources.StationModelEN
        End If

        ' Backslash is integer division, so a 1001-pixel width gives 500.
        Me.ClientSize = New Size(Me.BackgroundImage.Width \ 2, Me.BackgroundImage.Height \ 2)

        'Mittig positionieren:
        Me.Location = New Point(
            My.Forms.AppMainForm.Left + (My.Forms.AppMainForm.Width - Me.Width) \ 2,
            My.Forms.AppMainForm.Top + (My.Forms.AppMainForm.Height - Me.Height) \ 2
        )

    End Sub
End Class
