''' <summary>
''' Stand-in for the PDF merging library the program calls (PDFUtilities.MergeUtilsEx): merges real
''' PDF files into one with PDFsharp. The licence key is passed through unread.
''' </summary>
Namespace PDFUtilities

    Friend Class MergeUtilsEx

        ''' <summary>
        ''' Writes every page of the files, in list order, into outputFile; True when it was written.
        ''' </summary>
        Friend Function MergeFiles(outputFile As String, fileList As ArrayList, licenseKey As String) As Boolean
            Using merged As New PdfSharp.Pdf.PdfDocument
                For Each pdfFile As Object In fileList
                    Using source As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(pdfFile.ToString, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                        For Each page As PdfSharp.Pdf.PdfPage In source.Pages
                            merged.AddPage(page)
                        Next
                    End Using
                Next
                If merged.PageCount = 0 Then Return False
                merged.Save(outputFile)
            End Using
            Return IO.File.Exists(outputFile)
        End Function

    End Class

End Namespace
