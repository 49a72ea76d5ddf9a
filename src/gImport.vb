''' <summary>
''' Imports records from a workbook, a delimited text file or another database into a table of the
''' current database.
''' </summary>
Friend NotInheritable Class gImport

    ''' <summary>
    ''' Asks for the source file when sourceConn is empty, and for the sheet or table when it holds
    ''' several. Each source row becomes a new record of tableName: a new key, the parent key when
    ''' given, the values of the source columns whose names match a target field (ignoring case),
    ''' and the rest from the table's calculations. fieldMatchText gives, or when empty returns, the
    ''' "source=target" pairs used. targTbl, when given, receives the saved rows, and recalculateTbl
    ''' is set when any were saved. Returns the rows imported (0 when cancelled or no column matches),
    ''' -1 on failure.
    ''' </summary>
    Friend Shared Function ImportRecords(ByRef sourceConn As String, ByRef targTbl As DataTable, ByRef fieldMatchText As String, ByRef recalculateTbl As Boolean, tableName As String, targFldNames As String, keyIDFld As String, accessPassword As String, Optional parentKeyField As String = "", Optional parentKeyID As String = "", Optional includeFieldLengths As Boolean = False) As Integer
        Dim rowsImported As Integer = -1
        Dim wasInit As Boolean = False
        Dim objTbl As objTbl = Nothing

        Try
            If sourceConn.Length = 0 Then sourceConn = gDialogs.ShowOpenDialog("Choose the File to Import Records From", "Workbooks, text files and databases|*.xlsx;*.csv;*.txt;*.db;*.sqlite;*.mdb;*.accdb", "", False)
            If sourceConn.Length = 0 Then Return 0
            If Not sourceConn.Contains("=") Then
                Select Case mData.DatabaseTypeFromConnectionString(sourceConn, False)
                    Case mData.FileTypeAccess
                        sourceConn = gDataAccess.CreateConnectionString(sourceConn, accessPassword, False, True, False, False)
                    Case mData.FileTypeSQLite
                        sourceConn = mData.CreateSQLiteConnectionString(sourceConn)
                End Select
            End If

            Dim sourceTables As ArrayList = gData.ReadTableNames(sourceConn)
            If sourceTables Is Nothing OrElse sourceTables.Count = 0 Then Return -1
            Dim sourceTable As String = sourceTables(0).ToString
            If sourceTables.Count > 1 Then sourceTable = gDialogs.ShowListBox(sourceTables, "", "Choose the Sheet or Table to Import", True, False, False, False)
            If sourceTable.Length = 0 Then Return 0
            Dim sourceTbl As DataTable = gData.ReadDataTable(sourceConn, "SELECT * FROM [" & sourceTable & "]", "", sourceTable, "", "", "", "", "", 0, False)

            objTbl = gBase.ReferenceToTableObject(wasInit, tableName)
            If sourceTbl Is Nothing OrElse objTbl Is Nothing Then Return -1
            If targFldNames.Length = 0 Then targFldNames = objTbl._fldNames
            If keyIDFld.Length = 0 Then keyIDFld = objTbl._keyFld

            If fieldMatchText.Length = 0 Then
                Dim targNames() As String = targFldNames.Split("|"c)
                Dim pairs As New List(Of String)
                For Each col As DataColumn In sourceTbl.Columns
                    Dim targName As String = Nothing
                    For Each name As String In targNames
                        If String.Equals(name, col.ColumnName, StringComparison.OrdinalIgnoreCase) Then
                            targName = name
                            Exit For
                        End If
                    Next
                    If targName IsNot Nothing AndAlso targName <> keyIDFld AndAlso targName <> parentKeyField Then pairs.Add(col.ColumnName & "=" & targName)
                Next
                fieldMatchText = String.Join("|", pairs)
            End If
            If fieldMatchText.Length = 0 Then Return 0

            objTbl._isBatchEditing = True
            rowsImported = 0
            For Each sourceRow As DataRow In sourceTbl.Rows
                gWait.ShowProgressBar("Importing record " & (rowsImported + 1).ToString & " of " & sourceTbl.Rows.Count.ToString & "...")
                Dim newRow As DataRow = objTbl.CreateNewRecord(False, False)
                newRow(keyIDFld) = mData.CreateUniqueID()
                For Each pair As String In fieldMatchText.Split("|"c)
                    Dim names() As String = pair.Split("="c)
                    If Not IsDBNull(sourceRow(names(0))) Then gBase.SetRowValue(newRow, names(1), sourceRow(names(0)).ToString)
                Next
                If parentKeyField.Length > 0 Then newRow(parentKeyField) = parentKeyID
                gBase.ApplyFieldCalcs(newRow, objTbl._fldNames, objTbl._fldCalcs, True, True)
                If objTbl.SaveDataRow(newRow, True, False, False) > 0 Then
                    rowsImported += 1
                    If targTbl IsNot Nothing Then
                        Dim savedValues(targTbl.Columns.Count - 1) As Object
                        For c As Integer = 0 To targTbl.Columns.Count - 1
                            Dim colName As String = targTbl.Columns(c).ColumnName
                            savedValues(c) = If(newRow.Table.Columns.Contains(colName), newRow(colName), DBNull.Value)
                        Next
                        targTbl.Rows.Add(savedValues)
                    End If
                End If
            Next
            recalculateTbl = rowsImported > 0

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            rowsImported = -1
        Finally
            gWait.ShowProgressBar("")
            If objTbl IsNot Nothing Then objTbl._isBatchEditing = False
        End Try

        Return rowsImported
    End Function

End Class
