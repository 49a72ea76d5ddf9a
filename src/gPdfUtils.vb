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
	''' <summary>
	''' Merges every file in fileList into outputFile. Returns the merge result, or False after
	''' logging when anything throws.
	''' </summary>
	Friend Shared Function CombineFiles(fileList As ArrayList, outputFile As String) As Boolean
		Dim flgSuccess As Boolean = False
		Dim pdfUtils As New PDFUtilities.MergeUtilsEx
		Try
			' Any existing file at outputFile is deleted before merging, so the merge always
			' writes a new file.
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
#End Region ' Public Methods
End Class 'PDFUtils
