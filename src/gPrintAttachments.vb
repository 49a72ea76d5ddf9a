' Builds one PDF for a parent record. The user picks a single-record report, which is rendered
' into a fresh temp folder. Active attachment rows for the item keys are then converted to PDF and
' merged after the report. The report title the user picks is saved to user preferences and
' preselected next time. The function returns an empty string on every path that stops early.
#Region "Option Statements"
Option Explicit On
Option Strict On
#End Region ' Option Statements

#Region "Imports Statements"
Imports System.IO

#End Region 'Imports

Friend NotInheritable Class gPrintAttachments
#Region "Public Methods"
	''' <summary>
	''' Returns the merged PDF path, or the report alone when there are no items and the user continues. Returns "" when there is no record key or no report is chosen,
	''' the report fails, the user stops, there are no active attachments, or the merge fails.
	''' </summary>
	Friend Shared Function PrintReportWithAttachments(parentTable As String, itemsTable As String, readKeysFilter As String, readKeysSort As String, currentRecordKeyID As String, prefSectionKey As String, Optional parentHasAttachments As Boolean = False) As String
		Dim attachmentsPDF As String = ""
		Dim dtAttachments As DataTable = Nothing
		Dim alTitles As ArrayList = Nothing
		Dim alRptsAll As New ArrayList
		Dim alReports As New ArrayList
		Dim alTables As New ArrayList
		Dim filter As String = ""
		' This is the previously chosen report title, used as the list box's preselected entry.
		Dim attachsRptFile As String = gPrefs.UserPrefRead(prefSectionKey, "AttachmentsReport", False)
		Dim rptTempDir As String = ""
		Dim iLoop As Integer = 0
		Dim jLoop As Integer = 0
		Try
			If currentRecordKeyID.Length > 0 Then
				' Single quotes are doubled so table names and keys stay valid string literals
				' inside the filter.
				filter = "Menu_Table = '" & Replace(parentTable, "'", "''") & "' AND " & _
				"Is_SingleReport = 'Yes' AND " & _
				mData.FILTER_ACTIVE
				alTitles = gBase.ReadFieldList(gBase._tblSysReports, "Report_Title", filter, "", False, False)
				If alTitles IsNot Nothing Then
					If alTitles.Count > 0 Then
						attachsRptFile = gDialogs.ShowListBox(alTitles, attachsRptFile, "Choose Base Report", True, False, False, False)
						' An empty result is treated as no report chosen.
						If attachsRptFile.Length > 0 Then
							gPrefs.UserPrefSave(prefSectionKey, "AttachmentsReport", attachsRptFile, False)
							'make an array list with all report keys:
							alReports.Add(attachsRptFile)
							rptTempDir = gFiles.CreateTempDirectoryFolder
							' An empty path means no temp folder was made. The code then falls
							' through and returns an empty string.
							If rptTempDir.Length > 0 Then
								'create the report file for the current action if necessary
								gBase.RunReports(alReports, alTables, currentRecordKeyID, parentTable, False, True, rptTempDir, False, False)
								Dim arrayFns() As String
								arrayFns = Directory.GetFiles(rptTempDir)
								If arrayFns IsNot Nothing Then
									If arrayFns.Length > 0 Then
										' Only the first file in the new temp folder is taken as
										' the base report. It is always placed first in the merge
										' list.
										alRptsAll.Add(arrayFns(0))
									End If
									arrayFns = Nothing
								End If

								If alRptsAll.Count > 0 Then
									'get list of string PHDatabase key IDs
									Dim itemKeys As ArrayList = gBase.ReadFieldList(itemsTable, "KeyID", readKeysFilter, readKeysSort, False, False)
									If itemKeys IsNot Nothing Then
										'build the filter for the parent table and table Attachments table
										filter = ""
										If itemKeys.Count > 0 Then
											' For keys A1 and B'2 the loop gives "SourceKeyID IN
											' ('A1', 'B''2', ". Trim then drops the space, TrimEnd
											' drops the comma, and ")" closes it.
											filter = "SourceKeyID IN ("
											For iLoop = 0 To itemKeys.Count - 1
												filter = filter & "'" & Replace(itemKeys.Item(iLoop).ToString, "'", "''") & "', "
											Next
											filter = filter.Trim
											filter = filter.TrimEnd(","c)
											filter = filter & ")"
										Else
											' With no item keys the filter stays empty, so the
											' attachment block is skipped. Answering Yes returns
											' the base report path alone.
											Select Case MessageBox.Show("There are no Attachments for this project; do you want to continue printing '" & attachsRptFile & "'?", "Continue?", _
																		MessageBoxButtons.YesNo, MessageBoxIcon.Question)
												Case DialogResult.No
													Return attachmentsPDF
												Case DialogResult.Yes
													attachmentsPDF = alRptsAll.Item(0).ToString
											End Select
										End If
										If filter.Length > 0 Then
											' The attachment category is the chosen table name
											' followed by " Documents".
											If parentHasAttachments = True Then
												filter = filter & " AND File_Category = '" & Replace(parentTable, "'", "''") & " Documents'"
											Else
												filter = filter & " AND File_Category = '" & Replace(itemsTable, "'", "''") & " Documents'"
											End If

											filter = filter & " AND " & mData.FILTER_ACTIVE
											dtAttachments = gBase.ReadTableData(gBase._tblSysAttach, False, 0, filter, "", False, False)
											If dtAttachments IsNot Nothing Then
												' When no attachment rows match, attachmentsPDF
												' stays empty, so the base report is not returned
												' either.
												If dtAttachments.Rows.Count > 0 Then
													Dim alConvertedFiles As List(Of String) = gBase.DetachAttachmentsConvertToPDF(dtAttachments, rptTempDir)
													If alConvertedFiles IsNot Nothing Then
														If alConvertedFiles.Count > 0 Then
															For jLoop = 0 To alConvertedFiles.Count - 1
																alRptsAll.Add(alConvertedFiles.Item(jLoop))
															Next
														End If
														alConvertedFiles = Nothing
													End If
													'Create temp file
													attachsRptFile = gFiles.CreateTempDirTempFile(".pdf", attachsRptFile, "")

													'Delete temp file
													If File.Exists(attachsRptFile) = True Then File.Delete(attachsRptFile)

													If gPDFUtils.CombineFiles(alRptsAll, attachsRptFile) = True Then
														attachmentsPDF = attachsRptFile
													End If
												End If
												dtAttachments = Nothing
											End If
										End If
									End If
								Else
									MessageBox.Show("An error occurred creating the report called '" & attachsRptFile & "'.", "No Report Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
									Return attachmentsPDF
								End If
							End If
						Else
							Return attachmentsPDF
						End If
					End If
				End If
			End If
		Catch ex As Exception
			' After logging, the function returns whatever attachmentsPDF held when the exception
			' occurred.
			gLogs.WriteToLog(ex, True, "")
		Finally
			alTitles = Nothing
			alReports = Nothing
			alTables = Nothing
			dtAttachments = Nothing
		End Try
		Return attachmentsPDF
	End Function
#End Region '
	
End Class
