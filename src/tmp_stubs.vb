Friend Class dlgPrintPreview : Inherits Form
Friend Document As Printing.PrintDocument
Friend Sub OpenPage()
End Sub
End Class
Partial Module gPrefs
Friend Sub ShowPreferences(b As Boolean)
End Sub
End Module
Module tmpStubMod
Friend Sub OpenReplicationDialog()
End Sub
End Module
Friend Class dlgSetup : Inherits Form
Friend Function ShowSetupWizard() As Boolean
Return False
End Function
End Class
Friend Class gExport
Friend Shared Function DataExportFromTable(ByRef t As DataTable, a As String, b As String, c As String, d As String, e As String, f As String, g As String, h As Boolean, i As Boolean, j As Boolean, k As Boolean, l As Boolean, m As String) As Integer
End Function
End Class
Friend Class gImport
Friend Shared Function ImportRecords(ByRef s As String, ByRef t As DataTable, ByRef f As String, ByRef r As Boolean, a As String, b As String, c As String, d As String, e As String, g As String, h As Boolean) As Integer
End Function
End Class
Friend Class gPlanner
Friend Shared _projectNameField, _descriptionField, _startDateField, _endDateField, _colorField, _levelField, _assignedFlds, _parentKeyField, _itemTblName, _parentFilter, _childFilter, _parentStartDateField, _parentEndDateField, _parentTableName, _sortText, PLANNER_STATUS_LIST, PLANNER_STATUS_COLOR, PLANNER_STATUS_FIELD As String
Friend Shared _begRecordCount As Integer
Friend Shared Sub ShowSchedule()
End Sub
End Class
