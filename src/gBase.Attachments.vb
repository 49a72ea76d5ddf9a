''' <summary>
''' Attachments: files stored zipped in the system attachments table, linked to the record (table
''' and key) they belong to, and given back as the same file.
''' </summary>
Partial Module gBase

    ''' <summary>
    ''' Stores a file, zipped, as an attachment of a record; returns the attachment's key, or "".
    ''' </summary>
    Friend Function AddAttachmentFromSourceTable(filePath As String, fileName As String, sourceKeyID As String, sourceTable As String, category As String,
                                                 notes As String, documentType As String, password As String) As String
        Try
            If Not IO.File.Exists(filePath) Then Return ""
            Dim zipFile As String = gFiles.CreateTempDirTempFile(".zip")
            If Not gFileZip.CompressFile(filePath, zipFile, password) Then Return ""
            Dim wasInit As Boolean = False
            Dim sysObj As objTbl = ReferenceToTableObject(wasInit, _tblSysAttach)
            Dim dRow As DataRow = sysObj.CreateNewRecord(True, False)
            dRow("Source_Table") = sourceTable
            dRow("SourceKeyID") = sourceKeyID
            dRow("File_Category") = category
            dRow("File_Name") = If(fileName.Length > 0, fileName, IO.Path.GetFileName(filePath))
            dRow("Document_Type") = If(documentType.Length > 0, documentType, gFiles.FileTypeByFileExtension(filePath))
            dRow("File_Size") = New IO.FileInfo(filePath).Length
            dRow("File_Data") = IO.File.ReadAllBytes(zipFile)
            dRow("Attachment_Notes") = notes
            IO.File.Delete(zipFile)
            If sysObj.SaveDataRow(dRow, True, True, True) > 0 Then Return dRow(mData.FLD_KEYID).ToString
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, filePath)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Writes an attachment row's file, unzipped, into the folder (a new temporary folder when
    ''' none is given) under its file name, and opens it when asked; returns its path, or "".
    ''' </summary>
    Friend Function DetachAttachmentFromDataRow(dRow As DataRow, launchFile As Boolean, overwriteFile As Boolean, useTempFolder As Boolean,
                                                targetFolder As String, showMessage As Boolean) As String
        Try
            If dRow Is Nothing OrElse IsDBNull(dRow("File_Data")) Then Return ""
            Dim folder As String = If(targetFolder.Length > 0, targetFolder, gFiles.CreateTempDirectoryFolder())
            Dim fileName As String = dRow("File_Name").ToString
            For Each badChar As Char In IO.Path.GetInvalidFileNameChars
                fileName = fileName.Replace(badChar, "_"c)
            Next
            Dim targetFile As String = IO.Path.Combine(folder, fileName)
            Dim data() As Byte = CType(dRow("File_Data"), Byte())
            If fileName.ToLower.EndsWith(".zip") Then
                IO.File.WriteAllBytes(targetFile, data)
            Else
                Dim zipFile As String = gFiles.CreateTempDirTempFile(".zip")
                IO.File.WriteAllBytes(zipFile, data)
                Dim unzipped As Boolean = gFileZip.UncompressFile(zipFile, targetFile)
                IO.File.Delete(zipFile)
                If Not unzipped Then Return ""
            End If
            If launchFile Then gFiles.LaunchFile(targetFile, 0, False)
            Return targetFile
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return ""
    End Function

End Module
