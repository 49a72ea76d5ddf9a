Friend Class gExport
Friend Shared Function DataExportFromTable(ByRef t As DataTable, a As String, b As String, c As String, d As String, e As String, f As String, g As String, h As Boolean, i As Boolean, j As Boolean, k As Boolean, l As Boolean, m As String) As Integer
End Function
End Class
Friend Class gImport
Friend Shared Function ImportRecords(ByRef s As String, ByRef t As DataTable, ByRef f As String, ByRef r As Boolean, a As String, b As String, c As String, d As String, e As String, g As String, h As Boolean) As Integer
End Function
End Class
