''' <summary>
''' Small desktop helpers: the login name, the web site and e-mail through the desktop's handler.
''' </summary>
Module gUtils

    Friend Function CurrentUserDomainLoginName() As String
        Return Environment.UserDomainName & "\" & Environment.UserName
    End Function

    Friend Sub OpenWebSite(ByVal webAddress As String)
        gFiles.LaunchFile(webAddress, 0, False)
    End Sub

    Friend Sub RequestSendEmail(ByVal toAddress As String, ByVal subject As String, ByVal body As String, ByVal showMessage As Boolean)
        gFiles.LaunchFile("mailto:" & toAddress & "?subject=" & Uri.EscapeDataString(subject) & "&body=" & Uri.EscapeDataString(body), 0, False)
    End Sub

End Module
