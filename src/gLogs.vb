''' <summary>
''' The program's log: every entry is appended to ErrorLog.txt in the per-user program folder, and
''' shown to the user when asked.
''' </summary>
Module gLogs

    Friend ReadOnly Property LogFilePath() As String
        Get
            Return IO.Path.Combine(gPrefs.PrefsFolder, "ErrorLog.txt")
        End Get
    End Property

    ''' <summary>
    ''' Builds the message from the failing method's name (empty when TargetSite is unknown), the
    ''' exception message and, if given, extraText on its own line, and passes the full ex.ToString
    ''' as details. Unlike WriteErrorLog it shows the user by default. A Nothing exception writes
    ''' nothing.
    ''' </summary>
    Friend Sub WriteToLog(ByVal ex As Exception, Optional ByVal showUser As Boolean = True, Optional ByVal extraText As String = "")
        If ex Is Nothing Then Exit Sub
        Dim source As String = ""
        If ex.TargetSite IsNot Nothing Then source = ex.TargetSite.Name
        WriteErrorLog(source & " Failed:" & vbCrLf & ex.Message & If(extraText.Length > 0, vbCrLf & extraText, ""), ex.ToString, showUser)
    End Sub

    Friend Sub WriteErrorLog(ByVal errorMessage As String, Optional ByVal errorDetails As String = "", Optional ByVal showUser As Boolean = False)
        Try
            ' Any failure to append, such as a locked file, is swallowed so that logging never
            ' raises into its caller; the message box below still appears when asked for.
            IO.File.AppendAllText(LogFilePath, Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & errorMessage & vbCrLf & errorDetails & vbCrLf & vbCrLf)
        Catch
        End Try
        If showUser Then MessageBox.Show(errorMessage, My.Application.Info.AssemblyName & " Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Module
