Imports System.Data.SQLite

''' <summary>
''' The SQLite engine: reads, saves, runs queries and keeps each table's columns in line with its
''' design, through System.Data.SQLite.
''' </summary>
Friend NotInheritable Class gDataSQLite

    ''' <summary>
    ''' The SQLite column type for a design field type and length.
    ''' </summary>
    Friend Shared Function ColumnDefinition(ByVal fieldType As String, ByVal fieldLength As String) As String
        ' The field type is upper-cased before it is compared, so the design may give it in any
        ' case. Any type other than VARCHAR, image or empty passes through upper-cased, e.g.
        ' "integer" becomes "INTEGER".
        Select Case fieldType.ToUpper
            Case FLDTYPE_VARCHAR
                Dim len As Integer = 255
                ' A length that is not numeric, or is zero or negative, keeps the 255 default. A
                ' fractional length is rounded by CInt, e.g. "12.6" gives VARCHAR(13).
                If IsNumeric(fieldLength) AndAlso CInt(fieldLength) > 0 Then len = CInt(fieldLength)
                Return "VARCHAR(" & len.ToString & ")"
            Case FLDTYPE_IMAGE
                Return "BLOB"
            ' A field with no type always gets VARCHAR(255), whatever length is given.
            Case ""
                Return "VARCHAR(255)"
            Case Else
                Return fieldType.ToUpper
        End Select
    End Function

    Friend Shared Function ReadDataTable(ByVal connStr As String, ByVal tableName As String, ByVal selectQry As String, Optional ByVal showMessage As Boolean = True) As DataTable
        ' An empty query reads the whole table, with its name bracketed so names holding spaces
        ' still work.
        If selectQry.Length = 0 Then selectQry = "SELECT * FROM [" & tableName & "]"
        Dim thisTbl As DataTable = gDataOLEDB.ExecuteReadDataQuery(connStr, selectQry, showMessage)
        ' The result is named after the requested table, not whatever the reader set. A failed
        ' read passes Nothing on to the caller.
        If thisTbl IsNot Nothing Then thisTbl.TableName = tableName
        Return thisTbl
    End Function

    ''' <summary>
    ''' An INSERT, or an UPDATE with the given WHERE clause, whose values are the parameters @p0,
    ''' @p1... in field order (the same text as the other engines').
    ''' </summary>
    Friend Shared Function CreateUpdateQuery(ByVal whereClause As String, ByVal tableName As String, ByVal fldNames As String, ByVal isNewRecord As Boolean) As String
        Return gDataOLEDB.CreateUpdateQuery(whereClause, tableName, fldNames, isNewRecord)
    End Function

    Friend Shared Function SaveDataRow(ByRef dRow As DataRow, ByVal connStr As String, ByVal updateQry As String, ByVal fldNames As String, ByVal fldTypes As String,
                                       ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True) As Integer
        ' Row saving shares the OLE DB engine's code. The fixed False argument is the only
        ' difference for SQLite.
        Return gDataOLEDB.SaveDataRow(dRow, connStr, updateQry, fldNames, fldTypes, False, isNewRecord, showMessage)
    End Function

    ''' <summary>
    ''' Saves every row of the table in one transaction; an update matches each row by its key
    ''' field. Returns the rows saved, or -1 when the transaction failed.
    ''' </summary>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, ByVal connStr As String, ByVal updateQry As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String,
                                         ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True, Optional ByVal keyFldName As String = "", Optional ByVal navFldName As String = "") As Integer
        ' The whole-table save is also handed to the shared OLE DB code, with the same fixed False
        ' argument as SaveDataRow.
        Return gDataOLEDB.SaveDataTable(thisTbl, connStr, updateQry, tableName, fldNames, fldTypes, False, isNewRecord, showMessage, keyFldName, navFldName)
    End Function

    ''' <summary>
    ''' Runs the queries in one transaction and returns the rows they changed; a test only rolls the
    ''' changes back. A failing query returns 0 and changes nothing.
    ''' </summary>
    Friend Shared Function ExecuteUpdateQueryArray(ByVal connStr As String, ByRef queryAry() As String, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
        ' Batches run through the shared OLE DB path with the same fixed False argument as the
        ' save methods.
        Return gDataOLEDB.ExecuteUpdateQueryArray(connStr, queryAry, False, testQueryOnly, showMessage)
    End Function

    Friend Shared Function ExecuteUpdateQuery(ByVal connStr As String, ByVal updateQry As String, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
        ' A single query is wrapped in a one-element array, so it gets the same transaction, test
        ' and failure handling as a batch.
        Return ExecuteUpdateQueryArray(connStr, {updateQry}, testQueryOnly, showMessage)
    End Function

    Friend Shared Function TableExists(ByVal connStr As String, ByVal tableName As String) As Boolean
        Try
            ' COLLATE NOCASE lets "orders" find a table created as "Orders". The name is bound as
            ' a parameter rather than pasted into the text.
            Using conn As New SQLiteConnection(connStr), cmd As New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @name COLLATE NOCASE", conn)
                conn.Open()
                cmd.Parameters.AddWithValue("@name", tableName)
                ' COUNT(*) comes back as a 64-bit integer, hence CLng before the comparison.
                Return CLng(cmd.ExecuteScalar()) > 0
            End Using
        Catch ex As Exception
            ' Any failure, such as a missing file or a bad connection string, is logged without a
            ' message. The table is then reported as absent.
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return False
    End Function

    Friend Shared Function TablesReadNames(ByVal connStr As String, Optional ByVal showMessage As Boolean = False) As ArrayList
        Dim names As New ArrayList
        ' Internal tables whose names start with "sqlite_" are left out, and names come back in
        ' alphabetical order.
        Dim tbl As DataTable = ReadDataTable(connStr, "sqlite_master", "SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite_%' ORDER BY name", showMessage)
        ' Nothing signals a failed read, which callers can tell apart from an empty list of
        ' tables.
        If tbl Is Nothing Then Return Nothing
        For Each dRow As DataRow In tbl.Rows
            names.Add(dRow(0).ToString)
        Next
        Return names
    End Function

    ''' <summary>
    ''' The columns of a table as (table, field, type, length, format, delimiter) rows.
    ''' </summary>
    Friend Shared Function ReadSchema(ByRef fieldNames As Object(,), ByVal connStr As String, ByVal tableName As String, Optional ByVal showMessage As Boolean = False, Optional ByVal includeSystemFields As Boolean = False) As Boolean
        Dim info As DataTable = ReadDataTable(connStr, tableName, "PRAGMA table_info([" & tableName & "])", showMessage)
        If info Is Nothing OrElse info.Rows.Count = 0 Then Return False
        ReDim fieldNames(info.Rows.Count - 1, 5)
        For i As Integer = 0 To info.Rows.Count - 1
            Dim sqlType As String = info.Rows(i)("type").ToString.ToUpper
            Dim fldLength As String = "0"
            ' A declared type carries its length in parentheses: "VARCHAR(40)" splits into type
            ' "VARCHAR" and length "40", and "DECIMAL(10,2)" gives length "10,2". Types without
            ' parentheses keep length "0".
            If sqlType.Contains("(") Then
                fldLength = sqlType.Substring(sqlType.IndexOf("(") + 1).TrimEnd(")"c)
                sqlType = sqlType.Substring(0, sqlType.IndexOf("("))
            End If
            ' Stored SQLite types are mapped back to the design's names, so BLOB columns written
            ' by ColumnDefinition read back as the image type.
            If sqlType = "BLOB" Then sqlType = FLDTYPE_IMAGE
            If sqlType = "INTEGER" Then sqlType = FLDTYPE_INT
            fieldNames(i, 0) = tableName
            fieldNames(i, 1) = info.Rows(i)("name").ToString
            fieldNames(i, 2) = sqlType
            fieldNames(i, 3) = fldLength
            ' SQLite keeps no format or delimiter, so both are always empty.
            fieldNames(i, 4) = ""
            fieldNames(i, 5) = ""
        Next
        Return True
    End Function

    ''' <summary>
    ''' Creates the table from its design when it is missing, or adds the design's missing columns;
    ''' fldsUpdated tells whether anything changed.
    ''' </summary>
    Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal connStr As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String,
                                         Optional ByVal shouldAddTable As Boolean = True, Optional ByVal removeUnusedFields As Boolean = False) As Boolean
        ' The three lists are parallel by position. types needs an entry for every name, while
        ' lengths may be shorter, and missing lengths count as empty.
        Dim names() As String = fieldNames.Split("|"c), types() As String = fieldTypes.Split("|"c), lengths() As String = fieldLengths.Split("|"c)
        Dim queries As New List(Of String)
        Try
            Dim existing As Object(,) = Nothing
            ' For an existing table, names are compared upper-cased on both sides, so a design
            ' field differing only in case is not added again.
            If ReadSchema(existing, connStr, tableName, False, True) Then
                Dim have As New List(Of String)
                For i As Integer = 0 To existing.GetUpperBound(0)
                    have.Add(existing(i, 1).ToString.ToUpper)
                Next
                For i As Integer = 0 To names.GetUpperBound(0)
                    If names(i).Length > 0 AndAlso Not have.Contains(names(i).ToUpper) Then
                        ' Only missing columns are added. Existing columns keep their types and
                        ' are never dropped here.
                        queries.Add("ALTER TABLE [" & tableName & "] ADD COLUMN [" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")))
                    End If
                Next
            ElseIf shouldAddTable Then
                Dim cols As New List(Of String)
                For i As Integer = 0 To names.GetUpperBound(0)
                    If names(i).Length = 0 Then Continue For
                    ' Empty names are skipped. The design's key field becomes the primary key, and
                    ' a field with an empty type and length becomes "VARCHAR(255)".
                    cols.Add("[" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")) & If(names(i) = FLD_KEYID, " PRIMARY KEY", ""))
                Next
                queries.Add("CREATE TABLE [" & tableName & "] (" & String.Join(", ", cols) & ")")
            Else
                ' A missing table is left missing when adding is not allowed, and the method
                ' reports False.
                Return False
            End If
            ' When nothing needs adding, the result is True and fldsUpdated keeps the caller's
            ' value.
            If queries.Count = 0 Then Return True
            Dim qryAry() As String = queries.ToArray
            ' The change count is not used. Success is judged afterwards by whether the table
            ' exists, and that same result goes to fldsUpdated and the return value.
            ExecuteUpdateQueryArray(connStr, qryAry, False, True)
            fldsUpdated = TableExists(connStr, tableName)
            Return fldsUpdated
        Catch ex As Exception
            ' Unexpected errors are logged with a message shown, and the method reports False.
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    Friend Shared Function CreateTableIndex(ByVal connStr As String, ByVal tableName As String, ByVal fieldName As String) As Boolean
        ' The index name is built from table and field, e.g. table Orders and field CustID give
        ' idx_Orders_CustID. IF NOT EXISTS makes a repeated call change nothing.
        Dim qry As String = "CREATE INDEX IF NOT EXISTS [idx_" & tableName & "_" & fieldName & "] ON [" & tableName & "] ([" & fieldName & "])"
        ' The query runs with messages turned off.
        Return ExecuteUpdateQuery(connStr, qry, False, False) >= 0
    End Function

    ''' <summary>
    ''' Creates an empty SQLite database file.
    ''' </summary>
    Friend Shared Function CreateDatabase(ByVal databasePath As String) As Boolean
        Try
            ' System.Data.SQLite writes a zero-length file, which SQLite opens as an empty
            ' database.
            SQLiteConnection.CreateFile(databasePath)
            ' Success is confirmed by checking that the file is now on disk.
            Return IO.File.Exists(databasePath)
        Catch ex As Exception
            ' The path is logged with the error, and a message is shown.
            gLogs.WriteToLog(ex, True, databasePath)
        End Try
        Return False
    End Function

End Class
