' Merges PDF files into one output file and builds a PDF from in-memory bitmaps. Both report
' success as a Boolean and log any exception instead of throwing. They share a log-name prefix,
' and the merge passes a class-level key string to the merge component.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region ' Option Statements

#Region "Imports Statements"
Imports System.IO
#End Region ' Imports Statements

Friend NotInheritable Class gPDFUtils
#Region "Constants"
	'Constants
	Private Shared _myName As String = "AppPDFUtils"
#End Region 'Constants

#Region "Private Properties"
	'Private Properties
	Private Shared _licenseKey As String = "YOUR_LICENSE_KEY"
#End Region 'Private Properties

#Region "Public Methods"
	
#Region "Combine Files"
	Friend Shared Function CombineFiles(fileList As ArrayList, outputFile As String) As Boolean
		Dim flgSuccess As Boolean = False
		Dim pdfUtils As New PDFUtilities.MergeUtilsEx
		Try
			' Any existing output is removed first so the merge writes a new file. If the delete
			' fails, for example because the file is locked, the Catch logs the error and the
			' function returns False.
			If File.Exists(outputFile) = True Then
				File.Delete(outputFile)
			End If
			flgSuccess = pdfUtils.MergeFiles(outputFile, fileList, _licenseKey)
		Catch ex As Exception
			flgSuccess = False
			gLogs.WriteErrorLog(_myName & "CombineFiles: " & ControlChars.NewLine & ex.Message, ex.ToString, True)
		Finally
			pdfUtils = Nothing
		End Try
		Return flgSuccess
	End Function
#End Region

#Region "Images As PDF"
	''' <summary>
	''' Saves the images as a PDF file, one letter-size page each (landscape for a wide image),
	''' each image scaled to fit its page.
	''' </summary>
	Friend Shared Function SaveImagesAsPDF(images As List(Of Bitmap), outputFile As String) As Boolean
		Try
			Using pdfDoc As New PdfSharp.Pdf.PdfDocument
				For Each img As Bitmap In images
					Dim page As PdfSharp.Pdf.PdfPage = pdfDoc.AddPage()
					' A square image is not wide, so it gets a portrait page.
					Dim isWide As Boolean = img.Width > img.Height
					page.Width = PdfSharp.Drawing.XUnit.FromInch(If(isWide, 11, 8.5))
					page.Height = PdfSharp.Drawing.XUnit.FromInch(If(isWide, 8.5, 11))
					Using pngStream As New MemoryStream, gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
						' Re-encoding as PNG into memory gives PdfSharp a stream it can read. The
						' position must go back to 0 because Save leaves the stream at its end.
						img.Save(pngStream, Imaging.ImageFormat.Png)
						pngStream.Position = 0
						Dim xImg As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(pngStream)
						' Scaling uses the tighter of the two ratios, so the image fits and keeps
						' its aspect. For example, a 3000x1000 pixel image on a 792x612 point
						' landscape page gives min(0.264, 0.612) = 0.264 and is drawn 792x264 at
						' the top-left. Small images are enlarged the same way.
						Dim scale As Double = Math.Min(page.Width.Point / xImg.PixelWidth, page.Height.Point / xImg.PixelHeight)
						gfx.DrawImage(xImg, 0, 0, xImg.PixelWidth * scale, xImg.PixelHeight * scale)
					End Using
				Next
				pdfDoc.Save(outputFile)
			End Using
			' Success is judged by whether the file exists after saving.
			Return File.Exists(outputFile)
		Catch ex As Exception
			gLogs.WriteErrorLog(_myName & "SaveImagesAsPDF: " & ControlChars.NewLine & ex.Message, ex.ToString, True)
		End Try
		Return False
	End Function
#End Region
#End Region ' Public Methods
End Class 'PDFUtils
