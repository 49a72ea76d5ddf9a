' Wraps DotNetZip (Ionic.Zip) to zip a single file or a folder, and to unpack an archive either to
' one named file or into a folder, each with an optional password. Every public method shows the
' wait cursor, works inside Try, logs any exception through gLogs.WriteToLog and resets the cursor
' in Finally, returning False on failure. Both unpack methods pass each entry name through
' IsEntryInsideFolder first, so only entries that resolve inside the destination are extracted.
' UncompressFile extracts into a temporary folder from gFiles and then moves the chosen file to
' the requested name.
Imports System.IO
Imports Ionic.Zip

Friend NotInheritable Class gFileZip

    Friend Shared Function CompressFile(
    ByVal filePath As String,
    ByVal targetFilePath As String,
    Optional myPassword As String = "") As Boolean

        Dim ok As Boolean = True
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        Try
            ' The comparison ignores case, so "A.TXT" and "a.txt" count as the same path; nothing
            ' is written and the method falls through to return True.
            If filePath.ToLower = targetFilePath.ToLower Then Exit Try

            ' *** Create the Zip file
            If File.Exists(targetFilePath) Then File.Delete(targetFilePath)

            ' A source that already ends in .zip is copied as is rather than wrapped in a second
            ' archive, so the password is not applied to it.
            If Not filePath.ToLower.EndsWith(".zip") Then
                Using _zip As ZipFile = New ZipFile
                    _zip.Password = myPassword
                    ' The empty archive path puts the file at the root of the archive with no
                    ' folder prefix.
                    _zip.AddFile(filePath, "")
                    _zip.Save(targetFilePath)
                End Using
            Else
                File.Copy(filePath, targetFilePath)
            End If

            Return File.Exists(targetFilePath)

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, True, "CompressFile:" & vbCrLf & "FILE: " & filePath & vbCrLf & "TARGET: " & targetFilePath & vbCrLf & ex.Message & vbCrLf & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Return ok

    End Function

    Friend Shared Function UncompressFile(
    ByVal sourceZipFile As String,
    ByVal targetFilePath As String,
    Optional myPassword As String = "") As Boolean

        Dim ok As Boolean = True
        Dim tempPath As String = gFiles.CreateTempDirectoryFolder()

        Dim targetDir As String = Path.GetDirectoryName(targetFilePath) & "\"
        Dim i As Integer = 0

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        Try
            ' A target ending in a backslash names a folder rather than a file, so the method
            ' stops and returns True without extracting anything.
            If targetFilePath.EndsWith("\") Then Exit Try

            ' The old target is deleted first so that the File.Exists check at the end only sees a
            ' file produced by this call.
            If File.Exists(targetFilePath) Then File.Delete(targetFilePath)

            Using zip As ZipFile = ZipFile.Read(sourceZipFile)
                zip.Password = myPassword

                For Each entry As ZipEntry In zip
                    ' Entries whose resolved path leaves the temp folder, for example through ".."
                    ' segments, are skipped without error.
                    If Not IsEntryInsideFolder(tempPath, entry.FileName) Then Continue For
                    If File.Exists(tempPath & entry.FileName) Then File.Delete(tempPath & entry.FileName)
                    entry.Extract(tempPath, ExtractExistingFileAction.OverwriteSilently)
                Next

                ' *** Handle possible file rename issues
                Dim fList() As String = Directory.GetFiles(tempPath)
                ' Chooses which extracted file becomes the target: one whose name matches the
                ' target's name ignoring case, or the only file when exactly one was extracted.
                ' Example: target C:\out\report.txt with only data.txt extracted copies data.txt
                ' to report.txt; with data.txt and REPORT.TXT present, REPORT.TXT wins. Only
                ' top-level files of the temp folder are considered.
                Dim tName As String = Path.GetFileName(targetFilePath).ToUpper
                If fList IsNot Nothing Then
                    For i = 0 To fList.GetUpperBound(0)
                        Dim sName As String = Path.GetFileName(fList(i)).ToUpper
                        If sName = tName Or fList.Length = 1 Then
                            If fList(i).ToLower <> targetFilePath.ToLower Then
                                File.Copy(fList(i), targetFilePath)
                                File.Delete(fList(i))
                            End If
                            Exit For
                        End If
                    Next
                End If
                fList = Nothing

                ' If no file qualified, the target was deleted earlier and this returns False;
                ' Finally still runs after this Return.
                Return File.Exists(targetFilePath)
            End Using

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, True, "UncompressFile:" & vbCrLf & "ZIPFILE: " & sourceZipFile & vbCrLf & "TARGET: " & targetFilePath & vbCrLf & ex.Message & vbCrLf & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
            ' The temporary folder and any entries left in it are removed once the call ends.
            Try
                If Not String.IsNullOrEmpty(tempPath) AndAlso Directory.Exists(tempPath) Then Directory.Delete(tempPath, True)
            Catch exDel As Exception
                gLogs.WriteToLog(exDel, True, "UncompressFile:" & vbCrLf & "TEMP: " & tempPath & vbCrLf & exDel.Message & vbCrLf & exDel.ToString)
            End Try
        End Try

        Return ok

    End Function

    Friend Shared Function CompressFolder(
    ByVal sourceFolder As String,
    ByVal zipFileName As String,
    Optional myPassword As String = "") As Boolean

        Dim ok As Boolean = True
        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        Try
            If Directory.Exists(sourceFolder) Then
                Using zip As ZipFile = New ZipFile
                    ' A trailing backslash is trimmed before the folder is added under an empty
                    ' archive path.
                    sourceFolder = sourceFolder.TrimEnd("\"c)
                    zip.Password = myPassword
                    zip.AddItem(sourceFolder, "")
                    zip.Save(zipFileName)
                End Using
            End If
            ' When the source folder is missing nothing is saved, so the result only reflects
            ' whether a file already existed at zipFileName.
            Return File.Exists(zipFileName)

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, True, "CompressFolder:" & vbCrLf & "FOLDER: " & sourceFolder & vbCrLf & "TARGET: " & zipFileName & vbCrLf & ex.Message & vbCrLf & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Return ok

    End Function

    Friend Shared Function UncompressFolder(
    ByVal sourceZipFile As String,
    ByVal targetFolder As String,
    Optional myPassword As String = "") As Boolean

        ' Unlike the other methods, the result starts False and becomes True only after the loop
        ' over all entries completes, even if every entry was skipped.
        Dim ok As Boolean = False

        Cursor.Current = Cursors.WaitCursor
        Cursor.Show()

        Try
            Using zip As ZipFile = ZipFile.Read(sourceZipFile)

                If Not Directory.Exists(targetFolder) Then Directory.CreateDirectory(targetFolder)
                For Each entry As ZipEntry In zip
                    If Not IsEntryInsideFolder(targetFolder, entry.FileName) Then Continue For
                    ' The password is set on each entry rather than on the archive.
                    entry.Password = myPassword
                    ' *** Overwrite without prompts
                    entry.Extract(targetFolder, ExtractExistingFileAction.OverwriteSilently)
                Next

                ok = True
            End Using

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, True, "UncompressFolder:" & vbCrLf & "FILE: " & sourceZipFile & vbCrLf & "TARGET: " & targetFolder & vbCrLf & ex.Message & vbCrLf & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Return ok

    End Function

    ''' <summary>
    ''' Resolves both sides to full paths and gives the base a trailing separator, so a sibling such
    ''' as C:\temp2 does not pass as inside C:\temp. Example: base C:\temp with entry ..\x.txt gives
    ''' C:\temp\ and C:\x.txt, which fails the prefix test, so the entry is rejected. An empty base
    ''' falls back to the current directory, and the prefix test ignores case.
    ''' </summary>
    Private Shared Function IsEntryInsideFolder(ByVal baseFolder As String, ByVal entryName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then basePath &= Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
