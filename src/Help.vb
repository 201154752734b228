Module Help

    ''' <summary>
    ''' Shows the help page in the help window, which is made anew if it was closed.
    ''' </summary>
    Public Sub LaunchHelp(strURL As String, strAnchor As String)

        If strAnchor <> "" Then strURL = strURL & "#" & strAnchor

        If HelpForm Is Nothing OrElse HelpForm.IsDisposed Then HelpForm = New frmHelp
        HelpForm.Text = "Help - " & strURL
        HelpForm.WebBrowser1.Navigate(strURL)
        HelpForm.Show()
        HelpForm.BringToFront()

    End Sub

End Module
