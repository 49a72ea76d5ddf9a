Imports System.Data.SqlClient

''' <summary>
''' The SQL Server and SQL Express engine through SqlClient: reads by query or stored procedure,
''' table columns kept in line with their design, indexes, and the program's stored procedures.
''' </summary>
Friend NotInheritable Class gDataSQL

    ''' <summary>
    ''' These names are used both to create the procedures and as procedureName for ReadDataTable.
    ''' They are writable Shared fields, so changing one changes which procedure is both created and
    ''' called.
    ''' </summary>
    Friend Shared SP_SUMFIELDVALUE As String = "usp_SumFieldValue"
    Friend Shared SP_AVGFIELDVALUE As String = "usp_AvgFieldValue"
    Friend Shared SP_CNTFIELDVALUE As String = "usp_CntFieldValue"
    Friend Shared SP_MINFIELDVALUE As String = "usp_MinFieldValue"
    Friend Shared SP_MAXFIELDVALUE As String = "usp_MaxFieldValue"
    Friend Shared SP_DISTINCTFIELD As String = "usp_DistinctFieldValues"
    ''' <summary>
    ''' Per-table navigator procedures get this name plus "_" and the table name:
    ''' usp_ReadNavigator_Orders for Orders.
    ''' </summary>
    Friend Shared SP_READNAVIGATOR As String = "usp_ReadNavigator"

    ''' <summary>
    ''' Maps a design type to a SQL Server column type. VARCHAR with "40" gives NVARCHAR(40); with
    ''' "", "0" or non-numeric text it gives NVARCHAR(255). An empty type counts as text. Unknown
    ''' types pass through upper-cased, so they must be valid SQL Server type names.
    ''' </summary>
    Private Shared Function ColumnDefinition(ByVal fieldType As String, ByVal fieldLength As String) As String
        Select Case fieldType.ToUpper
            Case FLDTYPE_VARCHAR, ""
                Dim len As Integer = 255
                If IsNumeric(fieldLength) AndAlso CInt(fieldLength) > 0 Then len = CInt(fieldLength)
                Return "NVARCHAR(" & len.ToString & ")"
            Case FLDTYPE_MEMO
                Return "NVARCHAR(MAX)"
            Case FLDTYPE_NUMERIC, FLDTYPE_DECIMAL
                ' 28 digits in total, 8 of them after the decimal point.
                Return "DECIMAL(28, 8)"
            Case FLDTYPE_IMAGE
                Return "VARBINARY(MAX)"
            Case Else
                Return fieldType.ToUpper
        End Select
    End Function

    ''' <summary>
    ''' Runs the named stored procedure for the table (and field, when one is given), or else the
    ''' query; with neither, reads the whole table.
    ''' </summary>
    Friend Shared Function ReadDataTable(ByVal connStr As String, ByVal procedureName As String, ByVal tableName As String, ByVal selectQry As String,
                                         ByVal sqlField As String, Optional ByVal showMessage As Boolean = True) As DataTable
        Try
            Using conn As New SqlConnection(connStr), cmd As New SqlCommand("", conn), adapter As New SqlDataAdapter(cmd)
                If procedureName.Length > 0 Then
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = procedureName
                    cmd.Parameters.AddWithValue("@TableName", tableName)
                    ' The global procedures give @Filter a default of '', so it can be left out
                    ' here.
                    If sqlField.Length > 0 Then cmd.Parameters.AddWithValue("@FieldName", sqlField)
                Else
                    cmd.CommandText = If(selectQry.Length > 0, selectQry, "SELECT * FROM [" & tableName & "]")
                End If
                ' The result takes the table's name even when a custom query or procedure supplied
                ' the rows.
                Dim thisTbl As New DataTable(tableName)
                adapter.Fill(thisTbl)
                Return thisTbl
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, selectQry)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The columns of a table as (table, field, type, length, format, delimiter) rows.
    ''' </summary>
    Friend Shared Function ReadSchema(ByRef fieldNames As Object(,), ByVal connStr As String, ByVal tableName As String, Optional ByVal showMessage As Boolean = False) As Boolean
        Dim cols As DataTable = Nothing
        Try
            ' Matches columns by table name only, ordered by ORDINAL_POSITION so the rows follow
            ' the table's column order.
            Using conn As New SqlConnection(connStr), cmd As New SqlCommand("SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @table ORDER BY ORDINAL_POSITION", conn), adapter As New SqlDataAdapter(cmd)
                cmd.Parameters.AddWithValue("@table", tableName)
                cols = New DataTable
                adapter.Fill(cols)
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
            Return False
        End Try
        ' No rows means the table was not found. ValidateTable reads False from this method as
        ' "table missing".
        If cols.Rows.Count = 0 Then Return False
        ReDim fieldNames(cols.Rows.Count - 1, 5)
        For i As Integer = 0 To cols.Rows.Count - 1
            Dim maxLen As String = cols.Rows(i)("CHARACTER_MAXIMUM_LENGTH").ToString
            Dim fldType As String = cols.Rows(i)("DATA_TYPE").ToString.ToUpper
            Select Case fldType
                Case "NVARCHAR", "VARCHAR", "NCHAR", "CHAR"
                    ' A CHARACTER_MAXIMUM_LENGTH of -1 marks (MAX). NVARCHAR(MAX) therefore maps
                    ' back to memo, matching what ColumnDefinition creates for memo.
                    fldType = If(maxLen = "-1", FLDTYPE_MEMO, FLDTYPE_VARCHAR)
                Case "NTEXT", "TEXT"
                    fldType = FLDTYPE_MEMO
                Case "DATETIME", "DATETIME2", "DATE", "SMALLDATETIME"
                    fldType = FLDTYPE_DATE
                Case "VARBINARY", "IMAGE"
                    fldType = FLDTYPE_IMAGE
                ' Types not listed keep their upper-cased SQL Server name, e.g. "INT", which
                ' ColumnDefinition passes through unchanged.
                Case "FLOAT", "REAL", "MONEY"
                    fldType = FLDTYPE_NUMERIC
            End Select
            fieldNames(i, 0) = tableName
            fieldNames(i, 1) = cols.Rows(i)("COLUMN_NAME").ToString
            fieldNames(i, 2) = fldType
            ' NVARCHAR(40) gives "40"; NVARCHAR(MAX) and non-text columns give "0".
            fieldNames(i, 3) = If(maxLen.Length > 0 AndAlso maxLen <> "-1", maxLen, "0")
            fieldNames(i, 4) = ""
            fieldNames(i, 5) = ""
        Next
        Return True
    End Function

    ''' <summary>
    ''' Compares the design with the existing columns, then issues ALTER or CREATE statements.
    ''' fldsUpdated is set True only after every statement succeeds and is never set False, so the
    ''' caller must initialise it.
    ''' </summary>
    Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal connStr As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String,
                                         Optional ByVal shouldAddTable As Boolean = True, Optional ByVal removeUnusedFields As Boolean = False) As Boolean
        ' The three lists are paired by position. Lengths may be shorter than names, but types
        ' must cover every name.
        Dim names() As String = fieldNames.Split("|"c), types() As String = fieldTypes.Split("|"c), lengths() As String = fieldLengths.Split("|"c)
        Dim queries As New List(Of String)
        Try
            Dim existing As Object(,) = Nothing
            If ReadSchema(existing, connStr, tableName, False) Then
                Dim have As New List(Of String)
                For i As Integer = 0 To existing.GetUpperBound(0)
                    ' Names are upper-cased so the column match ignores case.
                    have.Add(existing(i, 1).ToString.ToUpper)
                Next
                For i As Integer = 0 To names.GetUpperBound(0)
                    ' With design "KeyID|Name|Notes" and a table holding KEYID and NAME, only
                    ' Notes is added. Empty design names are skipped.
                    If names(i).Length > 0 AndAlso Not have.Contains(names(i).ToUpper) Then queries.Add("ALTER TABLE [" & tableName & "] ADD [" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")))
                Next
                If removeUnusedFields Then
                    For Each colName As String In have
                        ' Columns that DesignHasFieldName does not find in the design are dropped,
                        ' and only when removeUnusedFields is set.
                        If Not mData.DesignHasFieldName(names, colName) Then queries.Add("ALTER TABLE [" & tableName & "] DROP COLUMN [" & colName & "]")
                    Next
                End If
            ElseIf shouldAddTable Then
                Dim cols As New List(Of String)
                For i As Integer = 0 To names.GetUpperBound(0)
                    If names(i).Length > 0 Then cols.Add("[" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")) & If(names(i) = FLD_KEYID, " NOT NULL PRIMARY KEY", ""))
                Next
                queries.Add("CREATE TABLE [" & tableName & "] (" & String.Join(", ", cols) & ")")
            Else
                Return False
            End If
            ' Nothing to change returns True and leaves fldsUpdated as it was.
            If queries.Count = 0 Then Return True
            For Each qry As String In queries
                ' Each statement runs on its own, outside any transaction. A failure stops the
                ' remaining statements, but earlier ones stay applied.
                If gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, qry, True) < 0 Then Return False
            Next
            fldsUpdated = True
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    Friend Shared Function CreateTableIndex(ByVal connStr As String, ByVal tableName As String, ByVal fieldName As String) As Boolean
        Try
            ' The index is named idx_Table_Field, e.g. idx_Orders_CustomerID. The IF NOT EXISTS
            ' guard makes a repeat call do nothing.
            Dim indexName As String = "idx_" & tableName & "_" & fieldName
            Return gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "IF NOT EXISTS (SELECT * FROM sys.indexes WHERE name = '" & indexName.Replace("'", "''") & "') CREATE INDEX [" & indexName & "] ON [" & tableName & "] ([" & fieldName & "])", False) >= 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return False
    End Function

    Private Shared Function ProcedureExists(ByVal connStr As String, ByVal procName As String) As Boolean
        Try
            ' A lookup error is logged and counts as "does not exist", so CreateProcedure then
            ' tries to create the procedure.
            Using conn As New SqlConnection(connStr), cmd As New SqlCommand("SELECT COUNT(*) FROM sys.procedures WHERE name = @name", conn)
                conn.Open()
                cmd.Parameters.AddWithValue("@name", procName)
                Return CInt(cmd.ExecuteScalar()) > 0
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' An existing procedure is kept unless recreateIfExists is set; otherwise it is dropped and
    ''' then created in two separate statements. The body follows the procedure name, so it starts
    ''' with parameters or AS.
    ''' </summary>
    Private Shared Function CreateProcedure(ByVal connStr As String, ByVal procName As String, ByVal procBody As String, ByVal recreateIfExists As Boolean) As Boolean
        If ProcedureExists(connStr, procName) Then
            If Not recreateIfExists Then Return True
            If gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "DROP PROCEDURE [" & procName & "]", False) < 0 Then Return False
        End If
        Return gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "CREATE PROCEDURE [" & procName & "] " & procBody, True) >= 0
    End Function

    ''' <summary>
    ''' The procedures for a field's sum, average, count, minimum, maximum and distinct values over
    ''' any table, with an optional filter.
    ''' </summary>
    Friend Shared Function ValidateGlobalStoredProcs(ByVal connStr As String, Optional ByVal recreateIfExists As Boolean = True) As Boolean
        Dim isValid As Boolean = True
        ' Maps each procedure name to the aggregate function its body applies.
        Dim aggregates As New Dictionary(Of String, String) From {{SP_SUMFIELDVALUE, "SUM"}, {SP_AVGFIELDVALUE, "AVG"}, {SP_CNTFIELDVALUE, "COUNT"}, {SP_MINFIELDVALUE, "MIN"}, {SP_MAXFIELDVALUE, "MAX"}}
        For Each agg As KeyValuePair(Of String, String) In aggregates
            ' Table and field names cannot be parameters, so the body builds dynamic SQL with
            ' QUOTENAME. EXEC usp_SumFieldValue 'Orders', 'Total', 'Qty > 1' runs SELECT
            ' SUM([Total]) AS FieldValue FROM [Orders] WHERE Qty > 1. The non-short-circuit And
            ' still attempts every procedure after a failure.
            isValid = isValid And CreateProcedure(connStr, agg.Key, "@TableName SYSNAME, @FieldName SYSNAME, @Filter NVARCHAR(MAX) = '' AS " &
                "EXEC('SELECT " & agg.Value & "(' + QUOTENAME(@FieldName) + ') AS FieldValue FROM ' + QUOTENAME(@TableName) + CASE WHEN @Filter <> '' THEN ' WHERE ' + @Filter ELSE '' END)", recreateIfExists)
        Next
        ' Returns one row per distinct value, sorted by that field.
        isValid = isValid And CreateProcedure(connStr, SP_DISTINCTFIELD, "@TableName SYSNAME, @FieldName SYSNAME, @Filter NVARCHAR(MAX) = '' AS " &
            "EXEC('SELECT DISTINCT ' + QUOTENAME(@FieldName) + ' FROM ' + QUOTENAME(@TableName) + CASE WHEN @Filter <> '' THEN ' WHERE ' + @Filter ELSE '' END + ' ORDER BY ' + QUOTENAME(@FieldName))", recreateIfExists)
        Return isValid
    End Function

    ''' <summary>
    ''' The table's navigator procedure: the key and navigator fields of its records not marked for
    ''' deletion.
    ''' </summary>
    Friend Shared Function ValidateTableStoredProcs(ByVal connStr As String, ByVal navigatorFields As String, ByVal tableName As String, ByVal recreateIfExists As Boolean) As Boolean
        Dim fieldList As New List(Of String)
        For Each f As String In navigatorFields.Split("|"c)
            ' Empty entries are skipped, so "Name||Date" gives [Name], [Date].
            If f.Length > 0 Then fieldList.Add("[" & f & "]")
        Next
        Dim fields As String = String.Join(", ", fieldList)
        ' With no navigator fields, no procedure is created and the result is True.
        If fields.Length = 0 Then Return True
        ' The procedure returns the key and the navigator fields of rows whose IsDeleted column
        ' holds the text 'No'.
        Return CreateProcedure(connStr, SP_READNAVIGATOR & "_" & tableName, "AS SELECT [" & FLD_KEYID & "], " & fields & " FROM [" & tableName & "] WHERE IsDeleted = 'No'", recreateIfExists)
    End Function

End Class
