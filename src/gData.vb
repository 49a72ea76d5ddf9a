Imports System.Data.Common
Imports baseCode8.mData
Imports baseCode8.mNumbers
Imports baseCode8.gFiles
Imports baseCode8.gLogs
Imports baseCode8.gText

''' <summary>
''' Shared entry points that pick the engine from the connection string and route each read, save,
''' delete, schema or export call to the matching module.
''' </summary>
Friend NotInheritable Class gData

    'Database tables and fields used by standard read procs
    Private Shared _sectionKey As String = "DataSettings"
    ''' <summary>
    ''' The key field named in the WHERE clause when SaveDataRow updates an existing row.
    ''' </summary>
    Private Shared _keyFld As String = FLD_KEYID    'Ensure default keyfield is used on startup
    ''' <summary>
    ''' The names of tables already indexed in this process, so CreateTableIndex runs at most once
    ''' per name.
    ''' </summary>
    Private Shared _indexedTables As New List(Of String)

    Friend Shared ACCESS_DBPWD As String = ""

    'Query strings and stored proc names
    Friend Shared SP_READBYTBL_Ex As String = "usp_ReadAllByTable"

    'Shared variant stored proc names
    Friend Shared SP_SUMFIELDVALUE_Ex As String = gDataSQL.SP_SUMFIELDVALUE
    Friend Shared SP_AVGFIELDVALUE_Ex As String = gDataSQL.SP_AVGFIELDVALUE
    Friend Shared SP_CNTFIELDVALUE_Ex As String = gDataSQL.SP_CNTFIELDVALUE
    Friend Shared SP_MINFIELDVALUE_Ex As String = gDataSQL.SP_MINFIELDVALUE
    Friend Shared SP_MAXFIELDVALUE_Ex As String = gDataSQL.SP_MAXFIELDVALUE
    Friend Shared SP_DISTINCTFIELD_Ex As String = gDataSQL.SP_DISTINCTFIELD

    Friend Shared SP_READNAVIGATOR_Ex As String = gDataSQL.SP_READNAVIGATOR
    Friend Shared SP_READNAVIGATOR_NAME As String = "tbl_ReadNavigator"
#Region "Public Interface for general database functions"

    ''' <summary>
    ''' Returns Nothing for an unsupported engine, a failed query prompt or any exception, which is
    ''' logged. The table name is applied to the result only when it is not empty.
    ''' </summary>
    Friend Shared Function ReadDataTable(databaseConn As String, selectQry As String, procedureName As String, Optional tableName As String = "", Optional sqlField As String = "", Optional fieldNames As String = "", Optional fieldTypes As String = "", Optional BDFFilter As String = "", Optional BDFSortText As String = "", Optional numberOfRowsToReturn As Integer = 0, Optional showMessage As Boolean = True) As DataTable

        'PURPOSE: Read data into a temp DataTable from the database table specified
        'Assumptions:   Relies on the provider being read to sort out the appropriate records or SQL query in the appropriate format
        'RETURNS: datatable of records or nothing

        Dim thisTbl As DataTable = Nothing
        Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)
        Dim readQry As String = selectQry
        Dim numberToRead As Integer = numberOfRowsToReturn

        Try
            Select Case databaseType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    ' A TOP clause is added only for a non-empty query that does not already start
                    ' with SELECT TOP and only when a positive row count is given. For example, 50
                    ' passes the query and 50 to AddTOPNumberToQuery, while 0 leaves the query
                    ' unchanged. And evaluates both sides, so readQry must not be Nothing or the
                    ' Catch returns Nothing.
                    If readQry.Length > 0 And Not readQry.ToUpper.StartsWith("SELECT TOP") Then
                        If numberOfRowsToReturn > 0 Then
                            readQry = AddTOPNumberToQuery(readQry, numberOfRowsToReturn)
                        Else
                            If selectQry.ToUpper.StartsWith("SELECT TOP ") Then
                                Dim newSelect As String
                                selectQry = selectQry.Trim()
                                newSelect = selectQry.Substring(11).Trim()
                                newSelect = newSelect.Substring(0, newSelect.IndexOf(" ")).Trim()
                                selectQry = "SELECT " & selectQry.Substring(newSelect.Length + 12).Trim()
                                If IsNumeric(newSelect) Then numberToRead = CInt(newSelect)
                            End If
                        End If
                    End If
                Case FileTypeSQLite
                    'Query needs to be adjusted by calling function

                Case FileTypeExcel
                    'Handle in appropriate step below

                Case FileTypeCSV
                    'Handle in appropriate step below


                Case FileTypeBDF
                    'Query needs to be simple format and handled in BDF Read Data routine
                    '/ Note: must be structured SELECT * FROM {tableName} WHERE {filterText} for spreadsheets and csv files

            End Select
            ' Only ad hoc queries containing "@" are confirmed, and only when messages are on and
            ' no stored procedure is named. If the prompt fails, the method returns Nothing.
            If showMessage And readQry.Contains("@") And procedureName.Length = 0 Then
                'Verify a selection statement for nonprocedures
                If Not ShowQueryPrompt(readQry, databaseConn, "", "Verify Query", "") Then
                    MessageBox.Show("Unable to verify (run) this query; please check for correct script formation.", "Error In Query", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Function
                End If
            End If


            Select Case databaseType
                Case FileTypeSQL, FileTypeSQLEXP
                    '1036 add field as parameter to pass in
                    thisTbl = gDataSQL.ReadDataTable(databaseConn, procedureName, tableName, readQry, sqlField, showMessage)

                Case FileTypeAccess
                    thisTbl = gDataAccess.ReadDataTable(databaseConn, tableName, readQry, showMessage)

                Case FileTypeSQLite
                    thisTbl = gDataSQLite.ReadDataTable(databaseConn, tableName, readQry, showMessage)

                Case FileTypeExcel
                    'Created 9/17/2014 to enable reading dataset containing customized output
                    Dim needToReadFirstRow As Boolean = False
                    ' A query is tried through OLE DB only when the connection string is a
                    ' provider string and a query is given; a plain file path always reads the
                    ' sheet directly.
                    If (databaseConn.ToUpper.StartsWith("PROVIDER=") And readQry.Length > 0) Then
                        'If database connection string is configured for spreadsheet and a filtered query is specified, use it
                        thisTbl = gDataOLEDB.ExecuteReadDataQuery(databaseConn, readQry, showMessage)
                        ' The OLE DB result is thrown away and the sheet read directly when the
                        ' query returns Nothing, returns no columns, or returns a second column
                        ' named F2.
                        If thisTbl Is Nothing Then
                            needToReadFirstRow = True
                        ElseIf thisTbl.Columns.Count = 0 Then
                            needToReadFirstRow = True
                            thisTbl = Nothing
                        Else
                            If thisTbl.Columns.Count > 1 Then
                                'Frequently there's not a defined col name and the a datatable reads an extra column called F2
                                If thisTbl.Columns(1).ColumnName.ToUpper = "F2" Then
                                    needToReadFirstRow = True
                                    thisTbl = Nothing
                                End If
                            End If
                        End If
                    Else
                        needToReadFirstRow = True
                    End If

                    If needToReadFirstRow Then
                        ' The direct spreadsheet reader takes a file path, so a provider
                        ' connection string is reduced to its database name.
                        If databaseConn.ToUpper.StartsWith("PROVIDER=") Then databaseConn = DatabaseNameFromConnStr(databaseConn)
                        ' The sheet name comes from selectQry, and the OLE DB trailing "$" is
                        ' dropped, so "Sheet1$" reads as "Sheet1". The row limit is numberToRead.
                        tableName = ReadTableNameFromQuery(selectQry, False)
                        tableName = tableName.TrimEnd("$"c)
                        thisTbl = gMSExcel.ReadSpreadsheetData(databaseConn, tableName, showMessage, numberToRead)
                        'At this point check for any AS queries and for any such field name, if the prerequisite data doesn't exist in dataset
                        'Then: create the field and add the 'AS' value constants into the field, based on the table's Field Names
                        If thisTbl IsNot Nothing Then
                            If thisTbl.Columns.Count > 0 Then
                                If selectQry.ToUpper.Contains(" AS ") Then
                                    ' The query is split on single spaces, so AS must stand as its
                                    ' own word with one token before and after it. For example
                                    ' "SELECT 'Open' AS Status, * FROM Sheet1" adds a VARCHAR
                                    ' column Status filled with "Open" on every row. If AS is the
                                    ' first or last token the index goes out of range and the
                                    ' Catch returns Nothing.
                                    Dim parts() As String = selectQry.Split(CChar(" "))
                                    Dim i As Integer = 0
                                    For i = 0 To parts.GetUpperBound(0)
                                        If parts(i).ToUpper = "AS" Then
                                            Dim newFldName As String = parts(i + 1)
                                            If newFldName.EndsWith(",") Then newFldName = newFldName.TrimEnd(","c).Trim
                                            'Determine what kind of data is in the field in the previous column or constant
                                            Dim newFldType As String = FLDTYPE_VARCHAR
                                            Dim newFldConstValue As String = parts(i - 1)
                                            If newFldConstValue.StartsWith("'") And newFldConstValue.EndsWith("'") Then
                                                newFldConstValue = newFldConstValue.Trim("'"c)
                                            End If
                                            ' The date test runs before the numeric test, so a
                                            ' constant that passes both becomes a date column.
                                            If IsDate(newFldConstValue) Then
                                                newFldType = FLDTYPE_DATE
                                            ElseIf IsNumeric(newFldConstValue) Then
                                                newFldType = FLDTYPE_NUMERIC
                                            End If
                                            'Add new field to dataset
                                            If AppendNewFieldToTable(thisTbl, newFldName, newFldType, False) Then
                                                'Fill in new field in all rows with constant value
                                                For Each thisRow As DataRow In thisTbl.Rows
                                                    thisRow.BeginEdit()
                                                    thisRow(newFldName) = newFldConstValue
                                                    thisRow.EndEdit()
                                                Next
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If

                Case FileTypeCSV
                    'Read from a specified csv file by converting it to a temp workbook
                    thisTbl = Nothing

                    ' The CSV file is copied into a temporary workbook. The recursive call passes
                    ' only that path and an empty query, so it resolves as Excel and takes the
                    ' direct sheet read.
                    Dim excelExt As String = gMSExcel.GetExcelExtensionByVersion()
                    Dim excelFilePath As String = gFiles.CreateTempDirTempFile(excelExt, "", "")

                    If gMSExcel.ConvertExcelCompatFileToWorkbook(databaseConn, excelFilePath, "") Then
                        thisTbl = ReadDataTable(excelFilePath, "", "", "", "", "", "", "", "", numberToRead, showMessage)
                    End If


                Case FileTypeBDF
                    'if query is simple, we only have to add SELECT * so let's check for it
                    If tableName.Length = 0 Then
                        tableName = ReadTableNameFromQuery(readQry, False)
                    End If
                    'BDF only accesses one table at a time so it doesn't need to specify the table
                    '2.0306 removed overwrite of BDFFilter if value is provided as an argument
                    If BDFFilter.Length = 0 Then
                        If readQry.ToUpper.Contains(" WHERE ") Then
                            ' IndexOf finds the space before WHERE; adding 6 lands on the space
                            ' after it. For example "SELECT * FROM t WHERE a = 1" gives the filter
                            ' "a = 1". The upper-cased copy has the same length, so the index is
                            ' valid in readQry.
                            Dim i As Integer = readQry.ToUpper.IndexOf(" WHERE ") + 6
                            BDFFilter = readQry.Substring(i).Trim
                        End If
                    End If
                    'Assume that if Select * is specified, user just wants all the records, so an empty string is passed; otherwise assume that everything after where is the filter
                    'Assume that sort code is already set up because it's independent of any one query
                    thisTbl = gDataBDF.BDFReadData(databaseConn, tableName, fieldNames, fieldTypes, showMessage, BDFFilter, BDFSortText)

                Case Else
                    Exit Function
            End Select

            ' A blank tableName keeps whatever table name the engine reader set.
            If (Not thisTbl Is Nothing) And (tableName.Length > 0) Then thisTbl.TableName = tableName


        Catch ex As Exception
            thisTbl = Nothing
            'Handle SP and read errors
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return thisTbl
    End Function

    ''' <summary>
    ''' Returns True when the query runs and gives back a table, even an empty one. An empty query
    ''' or a declined prompt returns False with no message.
    ''' </summary>
    Friend Shared Function VerifyQuery(dataQry As String, connStr As String,
        rowsToRead As Integer, Optional showMessages As Boolean = True, Optional showData As Boolean = True) As Boolean

        Dim successful As Boolean = False

        Dim myTbl As DataTable = Nothing
        Dim databaseType As String = DatabaseTypeFromConnectionString(connStr, showMessages)
        Dim msgStr As String = ""
        Dim titleStr As String = ""

        Try
            If dataQry.Length > 0 Then
                If ShowQueryPrompt(dataQry, connStr, "", "Verify Query", "") Then
                    If connStr.Length > 0 Then
                        myTbl = ReadDataTable(connStr, dataQry, "", "", "", "", "", "", "", rowsToRead, showMessages)

                    End If

                    If myTbl IsNot Nothing Then
                        ' When rows are found they are shown in a worksheet instead of a message
                        ' box; an empty result only gets a message.
                        If showData Then
                            If myTbl.Rows.Count > 0 Then
                                ShowWorksheet(myTbl, myTbl.TableName, True, "", "")
                            Else
                                msgStr = "The query ran without errors, but found no data."
                            End If
                            successful = True
                        Else
                            msgStr = "This query has been successfully verified."
                            titleStr = "Query Is Valid"
                            successful = True
                        End If
                    End If
                End If
            End If
            If showMessages And msgStr.Length > 0 Then MessageBox.Show(msgStr, titleStr)

        Catch ex As Exception
            successful = False
            'Handle SP and read errors
            gLogs.WriteToLog(ex, True, "")

        Finally
            myTbl = Nothing
        End Try
        Return successful

    End Function

    ''' <summary>
    ''' Returns the engine's row count, -1 after a logged exception, or -2 for an engine with no
    ''' save path, such as Excel or CSV.
    ''' </summary>
    Friend Shared Function SaveDataRow(ByRef dRow As DataRow,
                                     databaseConn As String, tableName As String, fldNames As String, fldTypes As String, isNewRecord As Boolean, Optional showMessage As Boolean = True) As Integer
        'Data Tools, will probably want to replace this with the newer SaveDataTable in regular application use

        Dim rowAdds As Integer = 0
        Dim dbType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)

        'See if we're in Real Access, fmpo or newer dbms mode because field types are needed in Update query
        Dim sendTypes As Boolean = False 'don't send field types

        Try
            Select Case dbType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    '1113 added access file type to fix problem with reading dates from access tables

                    sendTypes = (dbType <> FileTypeAccess)
                    Dim whereClause As String = ""
                    'If this is not a new record, format conditions to update existing record in KeyFld
                    If Not isNewRecord Then whereClause = _keyFld & " = '" & dRow.Item(_keyFld).ToString.Replace("'", "''") & "'"
                    Dim qryStr As String = gDataOLEDB.CreateUpdateQuery(whereClause, tableName, fldNames, isNewRecord)
                    If qryStr.Length > 0 Then rowAdds = gDataOLEDB.SaveDataRow(dRow, databaseConn, qryStr, fldNames, fldTypes, sendTypes, isNewRecord, showMessage)

                Case FileTypeSQLite
                    Dim whereClause As String = ""
                    If Not isNewRecord Then whereClause = _keyFld & " = '" & dRow.Item(_keyFld).ToString.Replace("'", "''") & "'"
                    Dim qryStr As String = gDataSQLite.CreateUpdateQuery(whereClause, tableName, fldNames, isNewRecord)
                    If qryStr.Length > 0 Then rowAdds = gDataSQLite.SaveDataRow(dRow, databaseConn, qryStr, fldNames, fldTypes, isNewRecord, showMessage)

                Case FileTypeBDF
                    rowAdds = gDataBDF.BDFSaveDataRow(dRow, databaseConn, tableName, fldNames, fldTypes)

                Case Else
                    'failure is fine
                    rowAdds = -2
            End Select

        Catch ex As Exception
            rowAdds = -1
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return rowAdds
    End Function

    ''' <summary>
    ''' The update query gets no where clause; matching existing rows is left to the engine routines
    ''' through keyFldName and navFldName. Returns -1 on exception and -2 for an unsupported engine.
    ''' </summary>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable,
            databaseConn As String, tableName As String, fldNames As String, fldTypes As String, isNewRecord As Boolean, Optional showMessage As Boolean = True, Optional keyFldName As String = "", Optional navFldName As String = "") As Integer
        'V7 calls this routine to update a grid of data
        Dim rowAdds As Integer = 0
        Dim dbType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)
        Dim sendTypes As Boolean = False 'don't send field types

        Try
            Select Case dbType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    sendTypes = (dbType <> FileTypeAccess)
                    'Provide the where clause but let the CreateUpdate flag do the rest
                    'If new record is being saved, don't send keyID to save query because that query will create duplicate keys
                    Dim qryStr As String = gDataOLEDB.CreateUpdateQuery("", tableName, fldNames, isNewRecord)
                    If qryStr.Length > 0 Then rowAdds = gDataOLEDB.SaveDataTable(thisTbl, databaseConn, qryStr, tableName, fldNames, fldTypes, sendTypes, isNewRecord, showMessage, keyFldName, navFldName)

                Case FileTypeSQLite
                    Dim qryStr As String = gDataSQLite.CreateUpdateQuery("", tableName, fldNames, isNewRecord)
                    If qryStr.Length > 0 Then rowAdds = gDataSQLite.SaveDataTable(thisTbl, databaseConn, qryStr, tableName, fldNames, fldTypes, isNewRecord, showMessage, keyFldName, navFldName)

                Case FileTypeBDF
                    rowAdds = CInt(gDataBDF.BDFSaveDataTable(thisTbl, databaseConn, tableName, fldNames, fldTypes))

                Case Else
                    'failure is fine
                    rowAdds = -2
            End Select


        Catch ex As Exception
            rowAdds = -1
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return rowAdds
    End Function

    ''' <summary>
    ''' An empty whereClause deletes every row in the table. The clause may be passed with or
    ''' without a leading "WHERE ", so "WHERE x = 1" and "x = 1" both give "DELETE FROM t WHERE x =
    ''' 1". keyValue is used only by the BDF store. Returns -1 on exception and -2 for an
    ''' unsupported engine.
    ''' </summary>
    Friend Shared Function DeleteByQueryOrKey(databaseConn As String, tableName As String, whereClause As String, Optional keyValue As String = "", Optional testQueryOnly As Boolean = True, Optional showMessage As Boolean = True) As Integer
        Dim rowsDeleted As Integer = 0
        Dim dbType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)

        Try
            Select Case dbType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    Dim isAccess As Boolean = (dbType <> FileTypeAccess)
                    Dim dQuery As String = "DELETE FROM " & tableName
                    If whereClause.Length > 0 Then
                        whereClause = whereClause.Trim
                        If whereClause.ToUpper.StartsWith("WHERE ") Then
                            dQuery &= " " & whereClause
                        Else
                            dQuery &= " WHERE " & whereClause
                        End If
                    End If
                    rowsDeleted = gDataOLEDB.ExecuteUpdateQuery(databaseConn, dQuery, isAccess, testQueryOnly, showMessage)

                Case FileTypeSQLite
                    Dim dQuery As String = "DELETE FROM " & tableName
                    If whereClause.Length > 0 Then
                        whereClause = whereClause.Trim
                        If whereClause.ToUpper.StartsWith("WHERE ") Then
                            dQuery &= " " & whereClause
                        Else
                            dQuery &= " WHERE " & whereClause
                        End If
                    End If
                    rowsDeleted = gDataSQLite.ExecuteUpdateQuery(databaseConn, dQuery, testQueryOnly, showMessage)

                Case FileTypeBDF
                    rowsDeleted = gDataBDF.BDFDeleteByQueryOrKey(databaseConn, tableName, whereClause, keyValue, True)

                Case Else
                    'failure is fine
                    rowsDeleted = -2
            End Select

        Catch ex As Exception
            rowsDeleted = -1
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return rowsDeleted
    End Function

    Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, databaseConnStr As String, tableName As String, fieldNames As String, fieldTypes As String, fieldLengths As String, Optional shouldAddTable As Boolean = True, Optional removeUnusedFields As Boolean = False) As Boolean
        'Poses a DDL type query; will be converted into pure Access when needed
        'Parameters: lengths for text fields are allowed in the fieldTypes
        'Returns: success/failure

        'RESURRECTED FROM AIMS 2000 to handle organization function and now other functions

        'Assumes that if not already, the file has been selected
        Dim success As Boolean = False
        ' The caller's removeUnusedFields value is always replaced by TableRemoveUnusedFields
        ' before the engine is called.
        removeUnusedFields = TableRemoveUnusedFields

        Try
            ' An empty connection string returns False before fldsUpdated is reset, so the
            ' caller's value is left as it was.
            If databaseConnStr.Length = 0 Then
                Exit Function
            End If

            Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

            'Start off assuming that there are no new fields
            fldsUpdated = False

            'If it passes all these tests, it succeeds

            Select Case databaseType
                ' Only the SQL Server and SQLite validators receive fldsUpdated. For Access and
                ' the resource file it stays False even when fields were added.
                Case FileTypeAccess
                    success = gDataAccess.ValidateTable(databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)

                Case FileTypeSQL, FileTypeSQLEXP
                    success = gDataSQL.ValidateTable(fldsUpdated, databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)

                Case FileTypeSQLite
                    success = gDataSQLite.ValidateTable(fldsUpdated, databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)

                Case FileTypeBDF
                    '0512.2005 Added resource file processing
                    'This code exists here in case you want to use a BDF to store
                    'all the schemas in one db and will have the db adjust the schema
                    'matching the files and fields matching existing field types
                    success = gDataBDF.BDFValidateTable(databaseConnStr, tableName, fieldNames, fieldTypes, shouldAddTable)


                Case Else
                    success = False

            End Select


        Catch ex As Exception
            success = False
            WriteErrorLog("ValidateTable Failed: " & vbCrLf & ex.Message, ex.ToString(), True)
        End Try

        Return success

    End Function

    Friend Shared Function CreateTableIndex(databaseConnStr As String, tableName As String, fieldName As String) As Boolean
        '1.0411 added to reduce read time for needed data
        Dim success As Boolean = False
        Try
            ' The cache is keyed by table name alone, not by connection or field. Once a name has
            ' been indexed in this process, every later call with that name returns True without
            ' touching the database. Names are compared case-sensitively.
            If _indexedTables.Contains(tableName) Then
                CreateTableIndex = True
                Exit Function
            ElseIf databaseConnStr.Length = 0 Then
                Exit Function
            Else
                Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)
                Select Case databaseType
                    'Handle indexes based upon database type
                    Case FileTypeSQL, FileTypeSQLEXP
                        success = gDataSQL.CreateTableIndex(databaseConnStr, tableName, fieldName)
                    Case FileTypeSQLite
                        success = gDataSQLite.CreateTableIndex(databaseConnStr, tableName, fieldName)
                    Case Else
                        success = False
                End Select
            End If

            ' Only a successful index adds the name, so a failed attempt is retried on the next
            ' call.
            If success Then
                If Not _indexedTables.Contains(tableName) Then
                    _indexedTables.Add(tableName)
                End If
            End If
        Catch ex As Exception
            success = False
            'Dont do anything here
        End Try

        Return success
    End Function
    ''' <summary>
    ''' An empty connection string, an unsupported engine and an exception all return False, the
    ''' same as a table that does not exist.
    ''' </summary>
    Friend Shared Function TableExists(databaseConnStr As String, tableName As String) As Boolean
        Dim exists As Boolean = False

        Try
            If databaseConnStr.Length = 0 Then
                Exit Function
            End If

            Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

            Select Case databaseType
                Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
                    exists = gDataOLEDB.TableExists(databaseConnStr, tableName)

                Case FileTypeSQLite
                    exists = gDataSQLite.TableExists(databaseConnStr, tableName)

                Case FileTypeBDF
                    exists = gDataBDF.BDFTableExists(databaseConnStr, tableName)


                Case Else
                    exists = False

            End Select

        Catch ex As Exception
            exists = False

        End Try

        Return exists
    End Function
    '1027 Added for Navigator
    Friend Shared Function ReadTableNames(databaseConnStr As String) As ArrayList
        'This function returns a table of table names from the connected db
        'If our base connect string is set up and this db is open, this function returns any tables
        'in the associated database

        Dim getTablesFrom As New ArrayList

        Try
            If databaseConnStr.Length = 0 Then
                Exit Function
            End If

            Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

            Select Case databaseType
                Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
                    getTablesFrom = gDataOLEDB.TablesReadNames(databaseConnStr, False)

                Case FileTypeSQLite
                    getTablesFrom = gDataSQLite.TablesReadNames(databaseConnStr, False)

                Case FileTypeExcel
                    'Assume that if the connString starts with the provider, it just needs the filename and path
                    If databaseConnStr.ToUpper.StartsWith("PROVIDER=") Then databaseConnStr = DatabaseNameFromConnStr(databaseConnStr)
                    getTablesFrom = gMSExcel.ReadWorksheetNames(databaseConnStr)

                Case FileTypeCSV
                    'A csv file holds a single table named after the file
                    getTablesFrom = New ArrayList
                    Dim tablename As String

                    If System.IO.File.Exists(databaseConnStr) Then
                        tablename = IO.Path.GetFileNameWithoutExtension(databaseConnStr)
                        If tablename.Length > 0 Then
                            'Convert the file name into a table name (no spaces + no invalid chars + camel case)
                            tablename = gText.CleanupTableName(tablename, False)
                            getTablesFrom.Add(tablename)
                        End If
                    End If

                Case FileTypeBDF
                    getTablesFrom = gDataBDF.BDFReadTableNames(databaseConnStr)

                Case Else
                    getTablesFrom = Nothing

            End Select

        Catch ex As Exception
            getTablesFrom = Nothing

        End Try

        Return getTablesFrom
    End Function

    ''' <summary>
    ''' Returns an Object(,) with one row per field and six columns, or Nothing on an empty
    ''' connection, an unsupported engine, a failed schema read or an exception.
    ''' </summary>
    Friend Shared Function ReadFieldNames(databaseConnStr As String, tableName As String, Optional includeFieldLengths As Boolean = True) As Object
        Dim fieldNames As Object(,) = Nothing
        Dim fldCnt As Integer = 0

        Try
            If databaseConnStr.Length = 0 Then Exit Function
            Dim databaseType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

            Select Case databaseType
                Case FileTypeAccess
                    If Not gDataAccess.ReadFieldNames(fieldNames, tableName, databaseConnStr, False, includeFieldLengths) Then fieldNames = Nothing
                Case FileTypeSQLite
                    If Not gDataSQLite.ReadSchema(fieldNames, databaseConnStr, tableName, False, False) Then fieldNames = Nothing

                Case FileTypeBDF
                    fieldNames = CType(gDataBDF.BDFReadFieldNames(databaseConnStr, tableName), Object(,))

                Case FileTypeExcel
                    'Assume that if the connString starts with the provider, it just needs the filename and path
                    If databaseConnStr.ToUpper.StartsWith("PROVIDER=") Then databaseConnStr = DatabaseNameFromConnStr(databaseConnStr)
                    fieldNames = gMSExcel.ReadFieldNames(databaseConnStr, tableName)

                Case FileTypeCSV
                    'Read the first non-empty line of the csv file for the field names
                    If System.IO.File.Exists(databaseConnStr) Then
                        Dim csvTbl As String = IO.Path.GetFileNameWithoutExtension(databaseConnStr)
                        csvTbl = gText.CleanupTableName(csvTbl, False)
                        ' Only the first non-empty line is used and it is split on plain commas
                        ' with no quote handling. For example "Id,Name" gives two fields, both
                        ' VARCHAR 255, with the cleaned file name as the table name.
                        Dim fileRows() As String = System.IO.File.ReadAllLines(databaseConnStr)
                        If fileRows IsNot Nothing Then
                            For Each line As String In fileRows
                                If line.Length > 0 Then
                                    'Add this row to the schema's field list
                                    Dim fldData() As String = line.Split(CChar(","))
                                    ReDim fieldNames(fldData.GetUpperBound(0), 5)
                                    For fldCnt = 0 To fldData.GetUpperBound(0)
                                        fieldNames(fldCnt, 0) = csvTbl
                                        fieldNames(fldCnt, 1) = fldData(fldCnt)
                                        fieldNames(fldCnt, 2) = FLDTYPE_VARCHAR
                                        fieldNames(fldCnt, 3) = "255"
                                        fieldNames(fldCnt, 4) = ""
                                        fieldNames(fldCnt, 5) = ""
                                    Next
                                    fldData = Nothing
                                    'Do not read any more lines
                                    Exit For
                                End If
                            Next
                            fileRows = Nothing
                        End If
                    End If

                Case FileTypeSQL, FileTypeSQLEXP
                    If Not gDataSQL.ReadSchema(fieldNames, databaseConnStr, tableName, False) Then fieldNames = Nothing


                Case Else
                    fieldNames = Nothing


            End Select


        Catch ex As Exception
            fieldNames = Nothing

        End Try

        Return fieldNames
    End Function

    ''' <summary>
    ''' Returns 0 for an unsupported engine and also when an exception is caught. Unlike the save
    ''' and delete methods it never returns -1 or -2.
    ''' </summary>
    Friend Shared Function ExecuteUpdateQuery(connString As String, updateQry As String, Optional testQueryOnly As Boolean = False, Optional showMessage As Boolean = True) As Integer
        'PURPOSE: Passes update queries back to existing OLEDB routines
        'ASSUMES: both calling commands are functional
        'Updated 7/8/2008 to accomodate non-recordset open required update queries in reg access and sql
        Dim rowadds As Integer = 0
        Dim dbType As String = DatabaseTypeFromConnectionString(connString, showMessage)

        Try
            Select Case dbType
                Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
                    Dim isAccess As Boolean = (dbType <> FileTypeAccess)
                    rowadds = gDataOLEDB.ExecuteUpdateQuery(connString, updateQry, isAccess, testQueryOnly, showMessage)

                Case FileTypeSQLite
                    rowadds = gDataSQLite.ExecuteUpdateQuery(connString, updateQry, testQueryOnly, showMessage)

                Case FileTypeBDF
                    'Conventions: process only a single table and limited field set or query will fail (whole table will fail since all are joined
                    If updateQry.StartsWith("DELETE FROM ") Then
                        ' The table name is the first word after DELETE FROM, e.g. "DELETE FROM
                        ' Items WHERE x = 1" gives "Items".
                        Dim tableName As String = updateQry.Substring("DELETE FROM ".Length).Trim
                        If tableName.Contains(" ") Then tableName = tableName.Substring(0, tableName.IndexOf(" ")).Trim

                        ' A delete with no WHERE removes the whole BDF table rather than its rows.
                        ' A success is reported as 1, not as a row count.
                        If Not updateQry.ToUpper.Contains(" WHERE ") Then
                            If gDataBDF.BDFDeleteTable(connString, tableName) Then rowadds = 1
                        Else
                            Dim i As Integer = updateQry.ToUpper.IndexOf(" WHERE ")
                            Dim whereClause As String = updateQry.Substring(i)
                            whereClause = whereClause.Replace("WHERE", "").Trim
                            Dim keyValue As String = ""
                            ' A clause of the exact form KeyID = '<value>' whose unquoted value is
                            ' 32 characters long becomes a key delete with an empty where clause.
                            ' Any other value length falls back to a filter delete with an empty
                            ' key.
                            If whereClause.StartsWith("KeyID = '") Then
                                keyValue = whereClause.Replace("KeyID = '", "")
                                keyValue = keyValue.Replace("'", "").Trim
                                If keyValue.Length = 32 Then
                                    whereClause = ""
                                Else
                                    keyValue = ""
                                End If
                            End If

                            If gDataBDF.BDFDeleteByQueryOrKey(connString, tableName, whereClause, keyValue, False) <> 0 Then rowadds = 1
                        End If
                    Else
                        'Not all bdf queries will be deletes; may need to add code that distinguished which query is passed
                        rowadds = -5
                    End If
                Case Else
                    'failure is fine
            End Select


        Catch ex As Exception
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return rowadds
    End Function
    Friend Shared Function ExecuteUpdateQueryArray(connString As String, ByRef queryAry() As String, Optional testQueryOnly As Boolean = False, Optional showMessage As Boolean = True) As Integer
        'Modified 0624 to pass updates in an array instead of one at a time
        Dim rowAdds As Integer = 0
        Dim dbType As String = DatabaseTypeFromConnectionString(connString, showMessage)

        Try
            Select Case dbType
                Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
                    Dim isAccess As Boolean = (dbType <> FileTypeAccess)
                    rowAdds = gDataOLEDB.ExecuteUpdateQueryArray(connString, queryAry, isAccess, testQueryOnly, showMessage)

                Case FileTypeSQLite
                    rowAdds = gDataSQLite.ExecuteUpdateQueryArray(connString, queryAry, testQueryOnly, showMessage)

                Case FileTypeBDF
                    'Execute query array for BDF is available in simple form only
                    Dim rowCount As Integer = 0
                    ' Each query goes through the single-statement path above, so only BDF deletes
                    ' do anything. Negative results such as -5 are skipped, and since each delete
                    ' reports at most 1 the total is the number of deletes that succeeded.
                    For Each qry As String In queryAry
                        If qry.Length > 0 Then
                            Dim rows As Integer = ExecuteUpdateQuery(connString, qry, False, showMessage)
                            If rows > 0 Then rowCount += rows
                        End If
                    Next
                    ' Returning inside the Try means this branch never reaches the final rowAdds
                    ' return.
                    Return rowCount
                Case Else
                    'failure is fine
            End Select


        Catch ex As Exception
            mData.WriteToLog(ex, showMessage, "")
        End Try

        Return rowAdds
    End Function


    ''' <summary>
    ''' Any exception is logged and returns -1; otherwise the count comes from gExport.
    ''' </summary>
    Friend Shared Function DataExportFromTable(ByRef thisTbl As DataTable, filterText As String, tableName As String, fieldNames As String, fieldTypes As String, fieldLens As String, Optional exportType As String = "", Optional exportPath As String = "", Optional excludeSysFields As Boolean = False, Optional hideExportOptions As Boolean = False, Optional showMessages As Boolean = True, Optional formatColumns As Boolean = False, Optional replaceSpreadsheetData As Boolean = False, Optional overrideReplaceOption As String = "") As Integer
        'Assume that the execution was read or searched and the appropriate records are displayed in the play table
        'MOVED and MODIFIED 1025 Moved export functionality to a separate procedure
        Dim readRows As Integer = 0

        Try
            readRows = gExport.DataExportFromTable(thisTbl, filterText, tableName,
                    fieldNames, fieldTypes, fieldLens, exportType, exportPath,
                    excludeSysFields, hideExportOptions, showMessages, formatColumns, replaceSpreadsheetData, overrideReplaceOption)
        Catch ex As Exception
            mData.WriteToLog(ex, showMessages, "")
            readRows = -1
        End Try

        Return readRows

    End Function

    ''' <summary>
    ''' Any exception is logged without a message and returns -1.
    ''' </summary>
    Friend Shared Function ImportRecords(ByRef sourceConn As String, ByRef targTbl As DataTable, ByRef fieldMatchText As String, ByRef recalculateTbl As Boolean,
                                         tableName As String, targFldNames As String, keyIDFld As String, accessPassword As String,
                                         Optional parentKeyField As String = "", Optional parentKeyID As String = "", Optional includeFieldLengths As Boolean = False) As Integer
        'Purpose: Calls the latest implementation of import records, as moved to a separate procedure
        Dim successful As Integer = 0
        Try
            successful = gImport.ImportRecords(sourceConn, targTbl, fieldMatchText, recalculateTbl,
                    tableName, targFldNames, keyIDFld, accessPassword, parentKeyField, parentKeyID, includeFieldLengths)

        Catch ex As Exception
            mData.WriteToLog(ex, False, "")
            successful = -1
        End Try

        Return successful
    End Function


    ''' <summary>
    ''' The connection string is built only when the file exists or the new database is created;
    ''' otherwise nothing is exported and 0 is returned.
    ''' </summary>
    Friend Shared Function ExportDataToAccess(ByRef thisTbl As DataTable, accessDBPath As String, tableName As String, fieldNames As String, fieldTypes As String, fieldLengths As String, Optional showPrompts As Boolean = True, Optional overrideReplaceOption As String = "") As Integer
        'Purpose: Copies data from a table of records either as a replace, update, or blind add 
        'Returns: -5 if prerequisites failed or the user cancelled; -1 on error; otherwise the number of records saved

        'Create new variables that are set by user in this process
        Dim sourceConn As String = ""
        Dim recordsLoaded As Integer = 0
        Dim replaceData As String = ""
        Dim replaceTable As Boolean = True
        Dim addRecords As Boolean = False
        Dim i As Integer = 0

        Try
            Dim recordAdds As Integer = 0
            If System.IO.File.Exists(accessDBPath) Then
                sourceConn = gDataAccess.CreateConnectionString(accessDBPath, "", False, False, True, False)

                If gDataOLEDB.TableExists(sourceConn, tableName) Then
                    ' An override value skips the prompt. replaceTable is True only for "update"
                    ' and addRecords only for "add"; any other value leaves both False.
                    If overrideReplaceOption.Length > 0 Then
                        replaceData = overrideReplaceOption
                        replaceTable = (replaceData = "update")
                        addRecords = (replaceData = "add")
                    Else
                        If showPrompts Then
                            MessageBox.Show("The table '" & tableName & "' is already in the database called '" & accessDBPath & "'; please select one of the options in the next message box that describes how to add data to this table.",
                                        "Table Exists", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Dim optionChoice As New ArrayList
                            optionChoice.Add("Replace all records with the current data")
                            optionChoice.Add("Add all records even if they create duplicates (with new Key)")
                            optionChoice.Add("Update matching records based on the unique key")

                            Dim userChoice As String = gDialogs.ShowListBox(optionChoice, "", "Choose How To Add These Records To The Database", False, False, False, False)
                            If userChoice.Length = 0 Then
                                recordsLoaded = -5
                                GoTo ExitHere
                            End If
                            'pull the first word out (replace, update, add)
                            replaceData = userChoice.Substring(0, userChoice.IndexOf(" ")).Trim.ToLower
                            replaceTable = (replaceData = "update")
                            addRecords = (replaceData = "add")
                        Else
                            replaceData = "replace"
                        End If
                    End If
                End If
            Else
                ' For a new file there is nothing to compare against, so the database is created
                ' and every row is inserted.
                replaceTable = False
                If gDataAccess.CreateDatabase(accessDBPath, "", "", False) Then sourceConn = gDataAccess.CreateConnectionString(accessDBPath, "", True, False, False, False)
            End If

            If sourceConn.Length > 0 Then
                ShowProgressBar("Exporting data...")

                ' A "replace" drops the whole table first. If the drop does not fail, replaceTable
                ' is cleared so every row is inserted as new into the table that ValidateTable
                ' then recreates.
                If replaceData = "replace" Then
                    'Replace the data in the table by dropping and re-creating the table
                    recordAdds = gDataOLEDB.ExecuteSchemaUpdateQuery(sourceConn, "DROP TABLE " & tableName, False)
                    If Not recordAdds < 0 Then replaceTable = False
                End If

                'If the schema was not supplied, read it from the given table
                If fieldNames.Length = 0 Then
                    If Not mData.ReadSchemaFromTable(thisTbl, fieldNames, fieldTypes, fieldLengths, "", False) Then
                        recordsLoaded = -5
                        GoTo ExitHere
                    End If
                End If

                If gDataAccess.ValidateTable(sourceConn, tableName, fieldNames, fieldTypes, fieldLengths, True, False) Then

                    Dim chkTbl As DataTable = Nothing

                    ' In update mode the existing KeyIDs are read once. Rows whose KeyID is
                    ' already there are saved as updates (addRec False) and the rest are inserted.
                    ' Without a KeyID column chkTbl stays Nothing and every row is inserted.
                    If replaceTable Then
                        'Read the existing keys in the table; if not successful, can't compare
                        If thisTbl.Columns.Contains("KeyID") Then chkTbl = gDataAccess.ReadDataTable(sourceConn, tableName, "SELECT KeyID FROM " & tableName, False)
                    ElseIf addRecords Then
                        ' Add mode needs a KeyID column. Each row is then given a new
                        ' CreateUniqueID before saving, which changes the caller's table, because
                        ' thisTbl is passed ByRef and its rows are edited in place.
                        addRecords = thisTbl.Columns.Contains("KeyID")
                    End If

                    Dim addRec As Boolean = True
                    Dim maxValue As String = thisTbl.Rows.Count.ToString   'gets total
                    For i = 0 To thisTbl.Rows.Count - 1
                        ShowProgressBar("Exporting " & (i + 1).ToString & "... of " & maxValue & "...")
                        addRec = True
                        If replaceTable Then
                            'Check to see if the record exists in the table
                            If chkTbl IsNot Nothing Then
                                Dim foundRows() As DataRow = chkTbl.Select("KeyID = '" & thisTbl.Rows(i).Item("KeyID").ToString & "'")
                                If foundRows IsNot Nothing Then
                                    If foundRows.Length > 0 Then
                                        addRec = False
                                    End If
                                End If
                                foundRows = Nothing
                            End If

                        ElseIf addRecords Then
                            'Give each added record a new unique ID
                            thisTbl.Rows(i).Item("KeyID") = CreateUniqueID()
                        End If

                        recordAdds = SaveDataRow(thisTbl.Rows(i), sourceConn, tableName, fieldNames, fieldTypes, addRec, False)
                        ' recordsLoaded counts only rows whose save returned a positive count.
                        ' Rows that fail are skipped silently because SaveDataRow is called with
                        ' showMessage False.
                        If recordAdds > 0 Then recordsLoaded += 1

                    Next
                    chkTbl = Nothing
                End If


            End If


        Catch ex As Exception
            recordsLoaded = -1
            mData.WriteToLog(ex, showPrompts, "")
        Finally
            ShowProgressBar("")
        End Try

' GoTo ExitHere leaves the Try block from inside it, so the Finally still runs and clears the
' progress bar before the count or -5 is returned.
ExitHere:
        Return recordsLoaded


    End Function

    Friend Shared Function DeleteTable(connStr As String, databaseType As String, tableName As String) As Boolean

        Dim success As Boolean = False
        Try
            ' The database type is worked out from the connection string only when the caller
            ' passes none. Only SQL Server, Access and the BDF store are handled; any other type
            ' returns False.
            If databaseType.Length = 0 Then databaseType = DatabaseTypeFromConnectionString(connStr, False)

            Select Case databaseType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    Dim recordAdds As Integer = ExecuteUpdateQuery(connStr, "DROP TABLE " & tableName, False, False)
                    success = (recordAdds > -1)

                Case FileTypeBDF
                    success = gDataBDF.BDFDeleteTable(connStr, tableName)

                Case Else
                    success = False


            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            success = False
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Only SQL connections are checked; any other connection returns True unchanged. An exception
    ''' returns False.
    ''' </summary>
    Friend Shared Function ValidateGlobalStoredProcs(connStr As String, Optional recreateIfExists As Boolean = True) As Boolean
        Dim isValid As Boolean = True
        'a.	If this database is SQL based, add the global stored procs for all database pages
        'b.	For each table, delete and recreate table stored procs whether or not they exist, or at least examine contents to be sure they are complete
        'c.	Recompile prepared statements to ensure that every page will work with current table content
        Try
            If mData.IsConnStrSQL(connStr) Then
                isValid = gDataSQL.ValidateGlobalStoredProcs(connStr, recreateIfExists)
            End If

        Catch
            isValid = False
        End Try

        Return isValid
    End Function
    ''' <summary>
    ''' Only SQL connections are checked; any other connection returns True. An exception returns
    ''' False.
    ''' </summary>
    Friend Shared Function ValidateTableStoredProcs(connStr As String, navigatorFields As String, tableName As String, recreateIfExists As Boolean) As Boolean
        'a.	If this database is SQL based, add the global stored procs for all database pages
        'b.	For each table, delete and recreate table stored procs whether or not they exist, or at least examine contents to be sure they are complete
        'c.	Recompile prepared statements to ensure that every page will work with current table content
        Dim isValid As Boolean = True
        Try
            If mData.IsConnStrSQL(connStr) Then
                isValid = gDataSQL.ValidateTableStoredProcs(connStr, navigatorFields, tableName, recreateIfExists)
            End If

        Catch
            isValid = False
        End Try

        Return isValid

    End Function

#End Region
End Class
