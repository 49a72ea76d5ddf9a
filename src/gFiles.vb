''' <summary>
''' Temporary files and folders, file types, and opening a file or address with the desktop's
''' handler.
''' </summary>
Module gFiles

    Friend Function GetTempDirectory() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), My.Application.Info.AssemblyName)
        If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
        Return folder & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' A new empty folder under the program's temporary folder; the path ends with a separator.
    ''' </summary>
    Friend Function CreateTempDirectoryFolder() As String
        Dim folder As String = GetTempDirectory() & Guid.NewGuid.ToString("N")
        IO.Directory.CreateDirectory(folder)
        Return folder & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' A file path in the program's temporary folder, named after fileName (or uniqueName) when
    ''' given, else a new unique name; an existing file of that name is removed.
    ''' </summary>
    Friend Function CreateTempDirTempFile(ByVal extension As String, Optional ByVal fileName As String = "", Optional ByVal uniqueName As String = "") As String
        If Not extension.StartsWith(".") Then extension = "." & extension
        Dim baseName As String = If(fileName.Length > 0, fileName, uniqueName)
        If baseName.Length = 0 Then baseName = Guid.NewGuid.ToString("N")
        For Each badChar As Char In IO.Path.GetInvalidFileNameChars
            baseName = baseName.Replace(badChar, "_"c)
        Next
        Dim filePath As String = GetTempDirectory() & IO.Path.GetFileNameWithoutExtension(baseName) & extension
        Try
            If IO.File.Exists(filePath) Then IO.File.Delete(filePath)
        Catch ex As Exception
            filePath = GetTempDirectory() & Guid.NewGuid.ToString("N") & extension
        End Try
        Return filePath
    End Function

    ''' <summary>
    ''' Opens a file, folder or address with the program the desktop associates with it.
    ''' </summary>
    Friend Sub LaunchFile(ByVal filePath As String, Optional ByVal windowStyle As Integer = 0, Optional ByVal waitForExit As Boolean = False)
        Try
            Dim proc As Process
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                proc = Process.Start(New ProcessStartInfo("xdg-open", """" & filePath & """") With {.UseShellExecute = False})
            Else
                proc = Process.Start(filePath)
            End If
            If waitForExit AndAlso proc IsNot Nothing Then proc.WaitForExit()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, filePath)
        End Try
    End Sub

    ''' <summary>
    ''' The document type shown for a file, from its extension.
    ''' </summary>
    Friend Function FileTypeByFileExtension(ByVal filePath As String) As String
        Select Case IO.Path.GetExtension(filePath).ToLower
            Case ".doc", ".docx", ".rtf", ".odt"
                Return "Document"
            Case ".xls", ".xlsx", ".csv", ".ods"
                Return "Spreadsheet"
            Case ".pdf"
                Return "PDF"
            Case ".ppt", ".pptx", ".odp"
                Return "Presentation"
            Case ".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif", ".tiff"
                Return "Image"
            Case ".txt", ".log"
                Return "Text"
            Case ".htm", ".html"
                Return "Web Page"
            Case ".zip"
                Return "Archive"
            Case ".msg", ".eml"
                Return "E-mail"
            Case Else
                Return "File"
        End Select
    End Function

End Module
