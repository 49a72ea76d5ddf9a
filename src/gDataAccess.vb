''' <summary>
''' The Access engine (.mdb / .accdb through the Jet or ACE OLE DB provider): connection strings,
''' new databases, reads and the table columns kept in line with their design.
''' </summary>
Friend NotInheritable Class gDataAccess

    Friend Shared Function CreateConnectionString(ByVal databasePath As String, ByVal password As String, ByVal isNewDatabase As Boolean,
                                                  ByVal readOnlyMode As Boolean, ByVal persistSecurity As Boolean, ByVal exclusiveMode As Boolean) As String
        ' The extension test ignores case, so ".MDB" also gets the Jet provider, while every other
        ' path, ".accdb" included, gets the ACE provider.
        Dim provider As String = If(databasePath.ToLower.EndsWith(".mdb"), "Microsoft.Jet.OLEDB.4.0", "Microsoft.ACE.OLEDB.12.0")
        Dim connStr As String = "Provider=" & provider & ";Data Source=" & databasePath & ";"
        If readOnlyMode Then connStr &= "Mode=Read;"
        If exclusiveMode Then connStr &= "Mode=Share Exclusive;"
        If persistSecurity Then connStr &= "Persist Security Info=True;"
        If password.Length > 0 Then connStr &= "Jet OLEDB:Database Password=" & password & ";"
        Return connStr
    End Function

    ''' <summary>
    ''' Creates an empty Access database file through the ADOX catalog of the OLE DB provider.
    ''' </summary>
    Friend Shared Function CreateDatabase(ByVal databasePath As String, ByVal password As String, ByVal engineType As String, ByVal showMessage As Boolean) As Boolean
        Try
            Dim catalog As Object = CreateObject("ADOX.Catalog")
            ' The catalog is given a string built with no read-only, persist-security or exclusive
            ' options, so only the provider, the path and any password reach it.
            catalog.Create(CreateConnectionString(databasePath, password, True, False, False, False))
            catalog = Nothing
            ' Success is judged only by the file existing afterwards, so a Create call that
            ' returns without error but writes nothing still yields False.
            Return IO.File.Exists(databasePath)
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, databasePath)
        End Try
        Return False
    End Function

    Friend Shared Function ReadDataTable(ByVal connStr As String, ByVal tableName As String, ByVal selectQry As String, Optional ByVal showMessage As Boolean = True) As DataTable
        ' An empty query falls back to selecting the whole table, with its name in brackets so
        ' names with spaces still parse.
        If selectQry.Length = 0 Then selectQry = "SELECT * FROM [" & tableName & "]"
        Dim thisTbl As DataTable = gDataOLEDB.ExecuteReadDataQuery(connStr, selectQry, showMessage)
        ' The table name is set only when a result came back and a name was given, so a caller
        ' passing only a query keeps the reader's default name.
        If thisTbl IsNot Nothing AndAlso tableName.Length > 0 Then thisTbl.TableName = tableName
        Return thisTbl
    End Function

    Private Shared Function ColumnDefinition(ByVal fieldType As String, ByVal fieldLength As String) As String
        Select Case fieldType.ToUpper
            ' An empty type is treated as text. A length of "50" gives TEXT(50), while "300", "0"
            ' or "abc" all give TEXT(255), the widest text column this builds.
            Case FLDTYPE_VARCHAR, ""
                Dim len As Integer = 255
                If IsNumeric(fieldLength) AndAlso CInt(fieldLength) > 0 AndAlso CInt(fieldLength) < 255 Then len = CInt(fieldLength)
                Return "TEXT(" & len.ToString & ")"
            Case FLDTYPE_MEMO
                Return "MEMO"
            Case FLDTYPE_DATE
                Return "DATETIME"
            ' Both integer design types become INTEGER, so a big-integer design column is created
            ' with the same Access type as a plain integer.
            Case FLDTYPE_INT, FLDTYPE_BIGINT
                Return "INTEGER"
            Case FLDTYPE_IMAGE
                Return "LONGBINARY"
            ' Every type not matched above, such as the numeric design type, becomes DOUBLE.
            Case Else
                Return "DOUBLE"
        End Select
    End Function

    ''' <summary>
    ''' The columns of a table as (table, field, type, length, format, delimiter) rows.
    ''' </summary>
    Friend Shared Function ReadFieldNames(ByRef fieldNames As Object(,), ByVal tableName As String, ByVal connStr As String, ByVal showMessage As Boolean, Optional ByVal includeFieldLengths As Boolean = True) As Boolean
        Try
            Using conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(connStr)
                conn.Open()
                ' The third restriction slot limits the schema rows to this table, so a table that
                ' does not exist returns zero rows and the method reports False without raising an
                ' error.
                Dim cols As DataTable = conn.GetSchema("Columns", {Nothing, Nothing, tableName, Nothing})
                If cols.Rows.Count = 0 Then Return False
                ' There is one row per column, with six slots in the order table, field, type,
                ' length, format and delimiter.
                ReDim fieldNames(cols.Rows.Count - 1, 5)
                For i As Integer = 0 To cols.Rows.Count - 1
                    Dim oleType As Integer = CInt(cols.Rows(i)("DATA_TYPE"))
                    fieldNames(i, 0) = tableName
                    fieldNames(i, 1) = cols.Rows(i)("COLUMN_NAME").ToString
                    Select Case oleType
                        Case 7, 133, 135
                            fieldNames(i, 2) = FLDTYPE_DATE
                        Case 2, 3, 16, 17, 18, 19
                            fieldNames(i, 2) = FLDTYPE_INT
                        Case 20, 21
                            fieldNames(i, 2) = FLDTYPE_BIGINT
                        Case 4, 5, 6, 14, 131
                            fieldNames(i, 2) = FLDTYPE_NUMERIC
                        Case 128, 204, 205
                            fieldNames(i, 2) = FLDTYPE_IMAGE
                        Case Else
                            ' Any other code is text. If no maximum length is reported, or it is
                            ' over 255, the column is memo, so 255 maps to varchar and 256 maps to
                            ' memo.
                            fieldNames(i, 2) = If(IsDBNull(cols.Rows(i)("CHARACTER_MAXIMUM_LENGTH")) OrElse CLng(cols.Rows(i)("CHARACTER_MAXIMUM_LENGTH")) > 255, FLDTYPE_MEMO, FLDTYPE_VARCHAR)
                    End Select
                    ' When lengths are not wanted, or none is reported, the length slot holds "0"
                    ' rather than being left empty.
                    fieldNames(i, 3) = If(includeFieldLengths AndAlso Not IsDBNull(cols.Rows(i)("CHARACTER_MAXIMUM_LENGTH")), cols.Rows(i)("CHARACTER_MAXIMUM_LENGTH").ToString, "0")
                    fieldNames(i, 4) = ""
                    fieldNames(i, 5) = ""
                Next
                Return True
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return False
    End Function

    Friend Shared Function ValidateTable(ByVal connStr As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String,
                                         ByVal shouldAddTable As Boolean, ByVal removeUnusedFields As Boolean) As Boolean
        ' The three lists are split on "|" and matched by position, so the name at index i takes
        ' the type and the length at that same index.
        Dim names() As String = fieldNames.Split("|"c), types() As String = fieldTypes.Split("|"c), lengths() As String = fieldLengths.Split("|"c)
        Try
            Dim existing As Object(,) = Nothing
            ' Only the column names are needed here, so lengths are not requested. A False result
            ' covers both a missing table and a read error, and both go on to the create path
            ' below.
            If ReadFieldNames(existing, tableName, connStr, False, False) Then
                Dim have As New List(Of String)
                For i As Integer = 0 To existing.GetUpperBound(0)
                    have.Add(existing(i, 1).ToString.ToUpper)
                Next
                For i As Integer = 0 To names.GetUpperBound(0)
                    ' The name comparison ignores case, so "Name" in the design matches an
                    ' existing column "NAME" and no column is added for it.
                    If names(i).Length > 0 AndAlso Not have.Contains(names(i).ToUpper) Then
                        ' A failed add ends the method at once, and any columns already added stay
                        ' in place. A missing length entry becomes "", which gives TEXT(255) for
                        ' text columns.
                        If gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "ALTER TABLE [" & tableName & "] ADD COLUMN [" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")), True) < 0 Then Return False
                    End If
                Next
                If removeUnusedFields Then
                    For Each colName As String In have
                        ' The result of each drop is not checked, so a failed drop still leaves
                        ' the method returning True.
                        If Not mData.DesignHasFieldName(names, colName) Then gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "ALTER TABLE [" & tableName & "] DROP COLUMN [" & colName & "]", True)
                    Next
                End If
                Return True
            End If
            If Not shouldAddTable Then Return False
            Dim cols As New List(Of String)
            For i As Integer = 0 To names.GetUpperBound(0)
                ' Only a name exactly equal to FLD_KEYID, compared with case, becomes the primary
                ' key.
                If names(i).Length > 0 Then cols.Add("[" & names(i) & "] " & ColumnDefinition(types(i), If(i <= lengths.GetUpperBound(0), lengths(i), "")) & If(names(i) = FLD_KEYID, " PRIMARY KEY", ""))
            Next
            ' A result of zero or more from the schema update counts as success.
            Return gDataOLEDB.ExecuteSchemaUpdateQuery(connStr, "CREATE TABLE [" & tableName & "] (" & String.Join(", ", cols) & ")", True) >= 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

End Class
