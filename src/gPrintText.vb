' Prints a DataTable or a block of text through a rich-text print control. PrintSimpleTextReport
' turns table rows into text set in 9-point Courier New and passes it to PrintText. For plain
' text, PrintText first replaces date tokens through UpdateRTFDocumentDatesOnly. It then converts
' the text to RTF in a temporary RichTextBox. Finally it hands orientation, the settings string
' and the printer to ctrlRichText. Each font or control created here is disposed before the method
' returns.
#Region "Option Statements"
Option Explicit On
Option Strict On
#End Region ' Option Statements

#Region "Imports Statements"
Imports System.Drawing
Imports System.Drawing.Printing
#End Region 'Imports

Friend NotInheritable Class gPrintText

#Region "Private Properties"
	'Private Properties
	Private Shared _delimPipe As String = "|"
	Private Shared _myName As String = "gPrintText."
#End Region 'Private Properties

#Region "Public Methods"
#Region "Print Simple Text Report"
	Friend Shared Sub PrintSimpleTextReport(ByRef dtTbl As DataTable, ByVal tableName As String, _
											ByVal labelTemplate As String, _
											ByVal fieldNamesPrint As String, _
											ByVal fieldTypesPrint As String, _
											ByVal fieldFrmtsPrint As String, _
											ByVal formTitle As String, _
											Optional ByVal prtSettings As String = "", _
											Optional ByVal pgOrientation As Integer = 0, _
											Optional ByVal printerChoice As PrinterSettings = Nothing)
		' The monospaced font keeps every character the same width, and the same size 9 is passed
		' to the text conversion. The font is disposed in Finally.
		Dim fontPrint As New Font("Courier New", 9, FontStyle.Regular)
		Try
			If dtTbl IsNot Nothing Then
				Dim textData As String = gText.ConvertDataToText(dtTbl, fieldNamesPrint, fieldTypesPrint, fieldFrmtsPrint, 9, pgOrientation, formTitle, True, 0)
				' An empty conversion result prints nothing.
				If textData.Length > 0 Then
					gPrintText.PrintText(textData, fontPrint, False, prtSettings, formTitle, pgOrientation, printerChoice)
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			fontPrint.Dispose()
		End Try
	End Sub
#End Region 'Print Simple Text Report

#Region "Print Text"
	Friend Shared Sub PrintText(ByVal textData As String, _
									Optional ByVal textFont As Font = Nothing, _
									Optional ByVal textIsRTF As Boolean = False, _
									Optional ByVal printSettings As String = "", _
									Optional ByVal documentName As String = "", _
									Optional ByVal pgOrientation As Integer = 0, _
									Optional ByVal printerChoice As PrinterSettings = Nothing)
		Dim printPanel As New ctrlRichText
		Dim newRTF As String = ""
		Try
			' RTF input is passed through unchanged, so date tokens are only replaced in plain
			' text.
			If textIsRTF = False Then
				'there may be some replacement variables for a letter template that would be substituted into the text
				'before printing.
				Dim defaultFont As Font = Nothing
				Dim rtfBox As New RichTextBox
				With rtfBox
					If textFont IsNot Nothing Then
						.Font = textFont
					Else
						defaultFont = New Font("Arial", 9, FontStyle.Regular)
						.Font = defaultFont
					End If
					Dim cText As String = textData
					' On False the original text is used. The token replacement only writes back
					' to cText after both replacements succeed.
					Select Case UpdateRTFDocumentDatesOnly(cText)
						Case True
							.Text = cText
							' Reading Rtf after setting Text yields RTF markup carrying the box's
							' font.
							newRTF = .Rtf
						Case False
							.Text = textData
							newRTF = .Rtf
					End Select
				End With
				rtfBox.Dispose()
				' Only a font created here is disposed. A font passed in by the caller stays the
				' caller's to release.
				If defaultFont IsNot Nothing Then defaultFont.Dispose()
				rtfBox = Nothing
			Else
				newRTF = textData
			End If
			' Printing is skipped when no RTF was produced.
			If newRTF.Length > 0 Then
				printPanel.OrientationSetting = pgOrientation
				printPanel.PrintSettings = printSettings
				printPanel.PrinterChoice = printerChoice
				printPanel.PrintRTFText(newRTF)
			End If
		Catch ex As Exception
			gLogs.WriteErrorLog(_myName & "PrintText:" & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.ToString, CStr(True), False)
		Finally
			printPanel.Dispose()
		End Try
	End Sub
#End Region 'Print Text

#Region "Update rtf Document Dates Only"
	Friend Shared Function UpdateRTFDocumentDatesOnly(ByRef rtfText As String) As Boolean
		Dim flgSuccess As Boolean = True
		' The named formats follow the current culture's short and long date patterns.
		Dim shortDate As String = Format(Date.Today, "Short Date")
		Dim longDate As String = Format(Date.Today, "Long Date")
		Dim shortDateTkn As String = "[[Short Date]]"
		Dim longDateTkn As String = "[[Long Date]]"
		Try
			' Working on a copy means the ByRef argument changes only after both replacements
			' succeed. Replace swaps every occurrence of each token.
			Dim rtfText_ As String = rtfText
			If rtfText_.Contains(shortDateTkn) Then
				rtfText_ = rtfText_.Replace(shortDateTkn, shortDate)
			End If
			If rtfText_.Contains(longDateTkn) Then
				rtfText_ = rtfText_.Replace(longDateTkn, longDate)
			End If
			rtfText = rtfText_
		Catch ex As Exception
			flgSuccess = False
			gLogs.WriteErrorLog(_myName & "UpdateRTFDocumentWithData:" & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ex.ToString, CStr(True), False)
		End Try
		Return flgSuccess
	End Function
#End Region 'Update RTF Document Dates Only
#End Region 'Public Methods


End Class 'PrintText
