''' <summary>
''' The "System Resource File" engine: the program's own file store, a DataSet kept as XML in one
''' file (the connection string is its path), with each table filtered and sorted in memory.
''' </summary>
Friend NotInheritable Class gDataBDF

    ''' <summary>
    ''' Loads the whole file into a new DataSet on every call. A file that does not exist yet gives
    ''' a store with no tables, not an error. ReadSchema reads the inline schema that WriteStore
    ''' writes, so column types come back as they were saved instead of being inferred from the XML
    ''' text.
    ''' </summary>
    Private Shared Function ReadStore(ByVal filePath As String) As DataSet
        Dim store As New DataSet("SystemResourceFile")
        If IO.File.Exists(filePath) Then store.ReadXml(filePath, XmlReadMode.ReadSchema)
        Return store
    End Function

    ''' <summary>
    ''' Rewrites the entire file from the in-memory store with the schema inline. Every write method
    ''' reads the store, changes it in memory and then calls this, so nothing persists until this
    ''' runs.
    ''' </summary>
    Private Shared Sub WriteStore(ByVal store As DataSet, ByVal filePath As String)
        store.WriteXml(filePath, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Returns a detached copy of the table that holds only the rows the filter selects, in the
    ''' sort order. Edits to the copy touch the file only when it is passed back to a save method.
    ''' </summary>
    Friend Shared Function BDFReadData(ByVal filePath As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal showMessage As Boolean,
                                       ByVal filterText As String, ByVal sortText As String) As DataTable
        Try
            Dim store As DataSet = ReadStore(filePath)
            If Not store.Tables.Contains(tableName) Then
                ' A missing table with a design gives an empty table built from the field lists,
                ' so the caller still gets the designed columns. With no field names the result is
                ' Nothing.
                If fieldNames.Length > 0 Then Return mData.CreateEmptyTable(fieldNames, fieldTypes, tableName, showMessage)
                Return Nothing
            End If
            Dim source As DataTable = store.Tables(tableName)
            ' Clone copies the columns and constraints but no rows, so the result is independent
            ' of the store loaded for this call.
            Dim outTbl As DataTable = source.Clone
            ' Select takes DataColumn expression syntax, not SQL. An empty filter selects every
            ' row: filter "" with sort "Name DESC" returns all rows ordered by Name, descending.
            For Each dRow As DataRow In source.Select(filterText, sortText)
                outTbl.ImportRow(dRow)
            Next
            Return outTbl
        Catch ex As Exception
            ' A bad filter or sort expression lands here and is logged with the filter text. The
            ' caller gets Nothing, the same result as a missing table with no design.
            gLogs.WriteToLog(ex, showMessage, filterText)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the row, or replaces the stored row with the same key; returns 1, or -1 on failure.
    ''' </summary>
    Friend Shared Function BDFSaveDataRow(ByRef dRow As DataRow, ByVal filePath As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String) As Integer
        ' Wraps the single row in a one-row table with the same columns so it shares the table
        ' save path. Only the values are copied, so the copy is a new Added row whatever state the
        ' original has. One row yields 1, or -1 on failure.
        Dim tbl As DataTable = dRow.Table.Clone
        tbl.Rows.Add(dRow.ItemArray)
        Return BDFSaveDataTable(tbl, filePath, tableName, fldNames, fldTypes)
    End Function

    ''' <summary>
    ''' Inserts or updates each row by key, then writes the file once. Returns the number of rows
    ''' saved, or -1 if anything throws; in that case nothing is written.
    ''' </summary>
    Friend Shared Function BDFSaveDataTable(ByRef thisTbl As DataTable, ByVal filePath As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String) As Integer
        Try
            Dim store As DataSet = ReadStore(filePath)
            ' The table is built from the design only when it is absent. An existing table keeps
            ' its columns as they are; BDFValidateTable is the method that adds missing design
            ' fields.
            If Not store.Tables.Contains(tableName) Then store.Tables.Add(mData.CreateEmptyTable(fldNames, fldTypes, tableName, False))
            Dim target As DataTable = store.Tables(tableName)
            Dim saved As Integer = 0
            For Each dRow As DataRow In thisTbl.Rows
                ' Rows marked deleted are skipped, not removed from the store. Removing stored
                ' rows is done by BDFDeleteByQueryOrKey.
                If dRow.RowState = DataRowState.Deleted Then Continue For
                ' Single quotes are doubled so the key stays inside the filter literal: O'Brien
                ' becomes 'O''Brien'. Every row must have the key column, or the lookup throws and
                ' the whole save returns -1.
                Dim keyValue As String = dRow(FLD_KEYID).ToString.Replace("'", "''")
                Dim existing() As DataRow = target.Select(FLD_KEYID & " = '" & keyValue & "'")
                ' A match reuses the stored row, so its values are overwritten in place; otherwise
                ' a new row is built from the stored schema. If the key occurs more than once,
                ' only the first match is updated.
                Dim newRow As DataRow = If(existing.Length > 0, existing(0), target.NewRow)
                For Each col As DataColumn In target.Columns
                    ' Copies only the columns present in both tables; the others keep their stored
                    ' or default values. AndAlso binds tighter than OrElse, so the test reads
                    ' "null, or (empty and not a String column)". An empty string in an Int32
                    ' column therefore stores DBNull instead of failing conversion.
                    If thisTbl.Columns.Contains(col.ColumnName) Then newRow(col.ColumnName) = If(IsDBNull(dRow(col.ColumnName)) OrElse dRow(col.ColumnName).ToString.Length = 0 AndAlso col.DataType IsNot GetType(String), DBNull.Value, dRow(col.ColumnName))
                Next
                ' A reused row already belongs to the table, and adding it again would throw.
                If existing.Length = 0 Then target.Rows.Add(newRow)
                ' Counts each non-deleted row, whether it was inserted or updated.
                saved += 1
            Next
            ' One write for the whole batch, so a failure anywhere above leaves the file
            ' unchanged.
            WriteStore(store, filePath)
            Return saved
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Deletes the row with the key, or else the rows the filter selects; returns the rows deleted.
    ''' </summary>
    Friend Shared Function BDFDeleteByQueryOrKey(ByVal filePath As String, ByVal tableName As String, ByVal whereClause As String, ByVal keyValue As String, ByVal showMessage As Boolean) As Integer
        Try
            Dim store As DataSet = ReadStore(filePath)
            If Not store.Tables.Contains(tableName) Then Return 0
            ' Strips a leading "WHERE " so SQL-style clauses work with DataTable.Select; "where
            ' Age > 5" becomes "Age > 5".
            If whereClause.Trim.ToUpper.StartsWith("WHERE ") Then whereClause = whereClause.Trim.Substring(6)
            ' A non-empty key replaces the clause entirely. With no key and an empty clause,
            ' Select matches every row in the table.
            If keyValue.Length > 0 Then whereClause = FLD_KEYID & " = '" & keyValue.Replace("'", "''") & "'"
            ' Select returns an array, so deleting the matched rows in the loop does not disturb
            ' the enumeration.
            Dim found() As DataRow = store.Tables(tableName).Select(whereClause)
            For Each dRow As DataRow In found
                ' Delete only marks the row. WriteXml without a DiffGram leaves deleted rows out,
                ' so they disappear from the file on the write below.
                dRow.Delete()
            Next
            WriteStore(store, filePath)
            ' Zero is returned both when nothing matched and on the early and error paths, so a
            ' zero result does not tell these cases apart.
            Return found.Length
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, whereClause)
        End Try
        Return 0
    End Function

    Friend Shared Function BDFDeleteTable(ByVal filePath As String, ByVal tableName As String) As Boolean
        Try
            Dim store As DataSet = ReadStore(filePath)
            If store.Tables.Contains(tableName) Then store.Tables.Remove(tableName)
            ' The file is written even when the table was absent, so a missing file is created
            ' holding an empty store and the call returns True.
            WriteStore(store, filePath)
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Adds the table, or the design's missing columns, to the file.
    ''' </summary>
    Friend Shared Function BDFValidateTable(ByVal filePath As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal shouldAddTable As Boolean) As Boolean
        Try
            Dim store As DataSet = ReadStore(filePath)
            If store.Tables.Contains(tableName) Then
                Dim target As DataTable = store.Tables(tableName)
                ' Names and types are paired by position. If types has fewer entries than names,
                ' the indexing throws and the method logs the error and returns False.
                Dim types() As String = fieldTypes.Split("|"c)
                Dim names() As String = fieldNames.Split("|"c)
                For i As Integer = 0 To names.GetUpperBound(0)
                    ' Each design field is offered to the existing table. No columns are removed
                    ' here.
                    mData.AppendNewFieldToTable(target, names(i), types(i), False)
                Next
            ElseIf shouldAddTable Then
                store.Tables.Add(mData.CreateEmptyTable(fieldNames, fieldTypes, tableName, False))
            Else
                ' Returns without writing anything when the table is absent and adding it is not
                ' allowed.
                Return False
            End If
            ' The file is rewritten even when no column changed.
            WriteStore(store, filePath)
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    Friend Shared Function BDFTableExists(ByVal filePath As String, ByVal tableName As String) As Boolean
        Try
            ' Reads the whole file just to check for the name. A missing file gives False without
            ' an error.
            Return ReadStore(filePath).Tables.Contains(tableName)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return False
    End Function

    Friend Shared Function BDFReadTableNames(ByVal filePath As String) As ArrayList
        Dim names As New ArrayList
        Try
            For Each tbl As DataTable In ReadStore(filePath).Tables
                names.Add(tbl.TableName)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            ' Nothing signals an error, while a missing or empty file gives an empty list.
            Return Nothing
        End Try
        Return names
    End Function

    ''' <summary>
    ''' The columns of a table as (table, field, type, length, format, delimiter) rows.
    ''' </summary>
    Friend Shared Function BDFReadFieldNames(ByVal filePath As String, ByVal tableName As String) As Object
        Try
            Dim store As DataSet = ReadStore(filePath)
            If Not store.Tables.Contains(tableName) Then Return Nothing
            Dim cols As DataColumnCollection = store.Tables(tableName).Columns
            ' Sized as one row per column with six fields each. A table with no columns gives an
            ' upper bound of -1, which is an array with no rows.
            Dim fieldNames(cols.Count - 1, 5) As Object
            For i As Integer = 0 To cols.Count - 1
                fieldNames(i, 0) = tableName
                fieldNames(i, 1) = cols(i).ColumnName
                fieldNames(i, 2) = mData.TranslateSystemTypeToCustom(cols(i).DataType.ToString)
                ' The length comes from the type, not the column: "255" for String columns and "0"
                ' for all others. Format and delimiter stay empty.
                fieldNames(i, 3) = If(cols(i).DataType Is GetType(String), "255", "0")
                fieldNames(i, 4) = ""
                fieldNames(i, 5) = ""
            Next
            Return fieldNames
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return Nothing
    End Function

End Class
