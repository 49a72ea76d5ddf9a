''' <summary>
''' The data definitions the whole program shares: database types and connection strings, field
''' types, system fields, the current database, empty tables built from a design, and the query
''' text helpers. Imported by the project, so its members are also called unqualified.
''' </summary>
Friend NotInheritable Class mData

    Friend Const FileTypeSQLite As String = "SQLite"
    Friend Const FileTypeSQLEXP As String = "SQLExpress"
    Friend Const FileTypeSQL As String = "SQL"
    Friend Const FileTypeAccess As String = "Access"
    Friend Const FileTypeExcel As String = "Excel"
    Friend Const FileTypeCSV As String = "CSV"
    Friend Const FileTypeBDF As String = "System Resource File"
    Friend Const FileExtensionBDF As String = ".bdf"

    Friend Const FLD_KEYID As String = "KeyID"
    Friend Const FLDTYPE_VARCHAR As String = "VARCHAR"
    Friend Const FLDTYPE_MEMO As String = "TEXT"
    Friend Const FLDTYPE_DATE As String = "DATETIME"
    Friend Const FLDTYPE_INT As String = "INT"
    Friend Const FLDTYPE_BIGINT As String = "BIGINT"
    Friend Const FLDTYPE_NUMERIC As String = "NUMERIC"
    Friend Const FLDTYPE_DECIMAL As String = "DECIMAL"
    Friend Const FLDTYPE_IMAGE As String = "IMAGE"

    Friend Const SystemFields As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Created_By|Created_Date"
    Friend Const FILTER_ACTIVE As String = "IsActive = 'Yes' AND IsDeleted = 'No'"
    Friend Shared TableRemoveUnusedFields As Boolean = False

    Friend Shared CurrentConnectionString As String = ""

    Friend Shared Function CurrentDatabase() As String
        Return DatabaseNameFromConnStr(CurrentConnectionString)
    End Function

    Friend Shared Function CurrentDatabaseType() As String
        Return DatabaseTypeFromConnectionString(CurrentConnectionString, False)
    End Function

    Friend Shared Sub WriteToLog(ByVal ex As Exception, Optional ByVal showUser As Boolean = True, Optional ByVal extraText As String = "")
        gLogs.WriteToLog(ex, showUser, extraText)
    End Sub

#Region "Connection strings"
    ''' <summary>
    ''' The engine of a connection string: a file path by its extension (.db/.sqlite, .xls/.xlsx,
    ''' .csv, .bdf, .mdb/.accdb), an OLE DB string by its data source, a SQLite string by its
    ''' Version key, else SQL Server (SQL Express when its server is an SQLEXPRESS instance).
    ''' </summary>
    Friend Shared Function DatabaseTypeFromConnectionString(ByVal connStr As String, Optional ByVal showMessage As Boolean = False) As String
        Dim outVal As String = ""
        If connStr Is Nothing OrElse connStr.Trim.Length = 0 Then
            If showMessage Then MessageBox.Show("No database is open.", "No Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return outVal
        End If
        Dim upperConn As String = connStr.ToUpper
        Dim fileName As String = connStr
        If upperConn.Contains("=") Then fileName = DatabaseNameFromConnStr(connStr)
        Select Case IO.Path.GetExtension(fileName.Trim).ToLower
            Case ".db", ".sqlite", ".db3", ".sqlite3"
                outVal = FileTypeSQLite
            Case ".xls", ".xlsx", ".xlsm"
                outVal = FileTypeExcel
            Case ".csv", ".txt"
                outVal = FileTypeCSV
            Case FileExtensionBDF
                outVal = FileTypeBDF
            Case ".mdb", ".accdb"
                outVal = FileTypeAccess
            Case Else
                If upperConn.Contains("VERSION=3") Then
                    outVal = FileTypeSQLite
                ElseIf upperConn.Contains("=") Then
                    outVal = If(upperConn.Contains("SQLEXPRESS") OrElse upperConn.Contains("ATTACHDBFILENAME"), FileTypeSQLEXP, FileTypeSQL)
                End If
        End Select
        Return outVal
    End Function

    ''' <summary>
    ''' The database of a connection string: its Initial Catalog, else its Data Source (a file),
    ''' or the string itself when it is a plain path.
    ''' </summary>
    Friend Shared Function DatabaseNameFromConnStr(ByVal connStr As String) As String
        If connStr Is Nothing Then Return ""
        If Not connStr.Contains("=") Then Return connStr.Trim
        Dim dataSource As String = ""
        For Each part As String In connStr.Split(";"c)
            Dim pos As Integer = part.IndexOf("="c)
            If pos > 0 Then
                Select Case part.Substring(0, pos).Trim.ToUpper
                    Case "INITIAL CATALOG", "DATABASE"
                        Return part.Substring(pos + 1).Trim
                    Case "DATA SOURCE", "SERVER"
                        dataSource = part.Substring(pos + 1).Trim
                End Select
            End If
        Next
        Return dataSource
    End Function

    Friend Shared Function IsConnStrSQL(ByVal connStr As String) As Boolean
        Dim dbType As String = DatabaseTypeFromConnectionString(connStr, False)
        Return dbType = FileTypeSQL OrElse dbType = FileTypeSQLEXP
    End Function

    Friend Shared Function IsConnStrSQLite(ByVal connStr As String) As Boolean
        Return DatabaseTypeFromConnectionString(connStr, False) = FileTypeSQLite
    End Function

    Friend Shared Function CreateSQLiteConnectionString(ByVal databasePath As String) As String
        Return "Data Source=" & databasePath & ";Version=3;"
    End Function

    ''' <summary>
    ''' Lets the user pick one of the recently opened databases and opens it.
    ''' </summary>
    Friend Shared Function OpenDatabaseFromList() As Boolean
        Dim recent As New ArrayList(gBase.RecentConnections)
        If recent.Count = 0 Then
            MessageBox.Show("No database has been opened yet.", "Open Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Dim connStr As String = gDialogs.ShowListBox(recent, CurrentConnectionString, "Choose the Database to Open", False, False, False, False)
        If connStr.Length = 0 Then Return False
        Return gBase.OpenDatabase(connStr)
    End Function

    ''' <summary>
    ''' Asks for the SQL Server, database and login, builds the connection string, and opens that
    ''' database.
    ''' </summary>
    Friend Shared Function PromptUserToUpdateServerInfo(ByVal isExpress As Boolean) As Boolean
        Dim builder As New SqlClient.SqlConnectionStringBuilder
        If IsConnStrSQL(CurrentConnectionString) Then builder.ConnectionString = CurrentConnectionString
        If builder.DataSource.Length = 0 Then builder.DataSource = If(isExpress, ".\SQLEXPRESS", "")
        builder.DataSource = InputBox("SQL Server name (and instance):", "SQL Server", builder.DataSource)
        If builder.DataSource.Length = 0 Then Return False
        builder.InitialCatalog = InputBox("Database name:", "SQL Server", builder.InitialCatalog)
        If builder.InitialCatalog.Length = 0 Then Return False
        builder.UserID = InputBox("SQL login (leave empty to use your Windows login):", "SQL Server", builder.UserID)
        builder.IntegratedSecurity = builder.UserID.Length = 0
        If Not builder.IntegratedSecurity Then builder.Password = InputBox("Password for " & builder.UserID & ":", "SQL Server", "")
        Return gBase.OpenDatabase(builder.ConnectionString)
    End Function
#End Region

#Region "Tables from designs"
    Private Shared Function SplitList(ByVal values As Object) As String()
        If TypeOf values Is String Then Return CStr(values).Split("|"c)
        Return CType(values, String())
    End Function

    ''' <summary>
    ''' The entries of a "|" design string, at least count of them (missing ones empty).
    ''' </summary>
    Friend Shared Function DesignParts(ByVal designText As String, ByVal count As Integer) As String()
        Dim parts As New List(Of String)(designText.Split("|"c))
        Do While parts.Count < count
            parts.Add("")
        Loop
        Return parts.ToArray
    End Function

    ''' <summary>
    ''' True when one of the design's field names, in upper case, is upperName.
    ''' </summary>
    Friend Shared Function DesignHasFieldName(ByVal names() As String, ByVal upperName As String) As Boolean
        For Each n As String In names
            If n.ToUpper = upperName Then Return True
        Next
        Return False
    End Function

    Friend Shared Function SystemTypeForField(ByVal fieldType As String) As Type
        Select Case fieldType.ToUpper
            Case FLDTYPE_DATE, "DATE"
                Return GetType(Date)
            Case FLDTYPE_INT
                Return GetType(Integer)
            Case FLDTYPE_BIGINT
                Return GetType(Long)
            Case FLDTYPE_NUMERIC, FLDTYPE_DECIMAL
                Return GetType(Double)
            Case FLDTYPE_IMAGE
                Return GetType(Byte())
            Case Else
                Return GetType(String)
        End Select
    End Function

    ''' <summary>
    ''' An empty table with one typed column per field; names and types are "|" lists or arrays.
    ''' </summary>
    Friend Shared Function CreateEmptyTable(ByVal fieldNames As Object, ByVal fieldTypes As Object, ByVal tableName As String, Optional ByVal showMessage As Boolean = False) As DataTable
        Dim outTbl As New DataTable(tableName)
        Try
            Dim names() As String = SplitList(fieldNames)
            Dim types() As String = SplitList(fieldTypes)
            For i As Integer = 0 To names.GetUpperBound(0)
                If names(i).Length > 0 AndAlso Not outTbl.Columns.Contains(names(i)) Then outTbl.Columns.Add(names(i), SystemTypeForField(If(i <= types.GetUpperBound(0), types(i), "")))
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return outTbl
    End Function

    ''' <summary>
    ''' The "|" lists of names, types and lengths of a table's columns.
    ''' </summary>
    Friend Shared Function ReadSchemaFromTable(ByVal thisTbl As DataTable, ByRef fieldNames As String, ByRef fieldTypes As String, Optional ByRef fieldLengths As String = "",
                                               Optional ByVal tableName As String = "", Optional ByVal showMessage As Boolean = False) As Boolean
        If thisTbl Is Nothing OrElse thisTbl.Columns.Count = 0 Then Return False
        Dim names As New List(Of String), types As New List(Of String), lengths As New List(Of String)
        For Each col As DataColumn In thisTbl.Columns
            names.Add(col.ColumnName)
            types.Add(TranslateSystemTypeToCustom(col.DataType.ToString))
            lengths.Add(If(col.DataType Is GetType(String), "255", "0"))
        Next
        fieldNames = String.Join("|", names)
        fieldTypes = String.Join("|", types)
        fieldLengths = String.Join("|", lengths)
        Return True
    End Function

    ''' <summary>
    ''' The field type of a .NET type name, or with asFormat the display format for it.
    ''' </summary>
    Friend Shared Function TranslateSystemTypeToCustom(ByVal systemType As String, Optional ByVal asFormat As Boolean = False) As String
        Select Case systemType
            Case "System.DateTime"
                Return If(asFormat, "d", FLDTYPE_DATE)
            Case "System.Int16", "System.Int32", "System.Byte"
                Return If(asFormat, "n0", FLDTYPE_INT)
            Case "System.Int64"
                Return If(asFormat, "n0", FLDTYPE_BIGINT)
            Case "System.Double", "System.Single"
                Return If(asFormat, "n2", FLDTYPE_NUMERIC)
            Case "System.Decimal"
                Return If(asFormat, "n2", FLDTYPE_DECIMAL)
            Case "System.Byte[]"
                Return If(asFormat, "", FLDTYPE_IMAGE)
            Case Else
                Return If(asFormat, "", FLDTYPE_VARCHAR)
        End Select
    End Function

    Friend Shared Function AppendNewFieldToTable(ByRef thisTbl As DataTable, ByVal fieldName As String, ByVal fieldType As String, Optional ByVal showMessage As Boolean = False) As Boolean
        Try
            If Not thisTbl.Columns.Contains(fieldName) Then thisTbl.Columns.Add(fieldName, SystemTypeForField(fieldType))
            Return True
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return False
    End Function

    Friend Shared Function AppendFieldsToTable(ByRef thisTbl As DataTable, ByVal fieldNames() As String, ByVal fieldTypes() As String, ByVal tableName As String,
                                               ByVal defaultValue As String, Optional ByVal showMessage As Boolean = False) As Boolean
        Dim outVal As Boolean = thisTbl IsNot Nothing
        For i As Integer = 0 To fieldNames.GetUpperBound(0)
            If outVal Then outVal = AppendNewFieldToTable(thisTbl, fieldNames(i), fieldTypes(i), showMessage)
        Next
        Return outVal
    End Function

    ''' <summary>
    ''' A table from a 1-based (row, column) array whose first row holds the column names; a blank
    ''' or repeated name gets the column's letter position instead.
    ''' </summary>
    Friend Shared Function ConvertDataArrayToTable(ByVal dataAry(,) As Object, ByVal tableName As String, Optional ByVal showMessage As Boolean = False) As DataTable
        Dim outTbl As New DataTable(tableName)
        Try
            Dim firstRow As Integer = dataAry.GetLowerBound(0), firstCol As Integer = dataAry.GetLowerBound(1)
            For c As Integer = firstCol To dataAry.GetUpperBound(1)
                Dim colName As String = If(dataAry(firstRow, c) Is Nothing, "", dataAry(firstRow, c).ToString.Trim)
                If colName.Length = 0 OrElse outTbl.Columns.Contains(colName) Then colName = "F" & (c - firstCol + 1).ToString
                outTbl.Columns.Add(colName, GetType(String))
            Next
            For r As Integer = firstRow + 1 To dataAry.GetUpperBound(0)
                Dim newRow As DataRow = outTbl.NewRow
                For c As Integer = firstCol To dataAry.GetUpperBound(1)
                    If dataAry(r, c) IsNot Nothing Then newRow(c - firstCol) = dataAry(r, c).ToString
                Next
                outTbl.Rows.Add(newRow)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
            outTbl = Nothing
        End Try
        Return outTbl
    End Function

    Friend Shared Function CreateUniqueID() As String
        Return Guid.NewGuid.ToString("N").ToUpper
    End Function

    ''' <summary>
    ''' True when the row has the field and it holds a value that is not empty.
    ''' </summary>
    Friend Shared Function FieldHasValue(ByVal dRow As DataRow, ByVal fieldName As String) As Boolean
        If dRow Is Nothing OrElse Not dRow.Table.Columns.Contains(fieldName) Then Return False
        Return Not IsDBNull(dRow(fieldName)) AndAlso dRow(fieldName).ToString.Length > 0
    End Function

    Friend Shared Function ExecuteUpdateQuery(ByVal connStr As String, ByVal updateQry As String, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
        Return gData.ExecuteUpdateQuery(connStr, updateQry, testQueryOnly, showMessage)
    End Function

    ''' <summary>
    ''' A row value as a database parameter of the field's type: empty text in a date or number field
    ''' is stored as NULL.
    ''' </summary>
    Friend Shared Function FieldValueForSave(ByVal value As Object, ByVal fieldType As String) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
        Select Case fieldType.ToUpper
            Case FLDTYPE_DATE, "DATE"
                If TypeOf value Is Date Then Return value
                If IsDate(value.ToString) Then Return CDate(value.ToString)
                Return DBNull.Value
            Case FLDTYPE_INT, FLDTYPE_BIGINT
                If IsNumeric(value) Then Return CLng(value)
                Return DBNull.Value
            Case FLDTYPE_NUMERIC, FLDTYPE_DECIMAL
                If IsNumeric(value) Then Return CDec(value)
                Return DBNull.Value
            Case FLDTYPE_IMAGE
                Return value
            Case Else
                Return value.ToString
        End Select
    End Function
#End Region

#Region "Query text"
    Friend Shared Function AddTOPNumberToQuery(ByVal selectQry As String, ByVal numberOfRows As Integer) As String
        Dim trimmed As String = selectQry.Trim
        If numberOfRows > 0 AndAlso trimmed.ToUpper.StartsWith("SELECT ") AndAlso Not trimmed.ToUpper.StartsWith("SELECT TOP ") Then
            Dim afterSelect As String = trimmed.Substring(7).TrimStart
            If afterSelect.ToUpper.StartsWith("DISTINCT ") Then Return "SELECT DISTINCT TOP " & numberOfRows.ToString & " " & afterSelect.Substring(9)
            Return "SELECT TOP " & numberOfRows.ToString & " " & afterSelect
        End If
        Return selectQry
    End Function

    ''' <summary>
    ''' The table after FROM (brackets, quotes and a schema prefix removed); a query without FROM is
    ''' taken as a table name itself.
    ''' </summary>
    Friend Shared Function ReadTableNameFromQuery(ByVal selectQry As String, Optional ByVal showMessage As Boolean = False) As String
        If selectQry Is Nothing Then Return ""
        Dim qry As String = selectQry.Trim
        Dim pos As Integer = qry.ToUpper.IndexOf(" FROM ")
        If pos < 0 Then Return If(qry.Contains(" "), "", qry.Trim("["c, "]"c, "`"c, """"c))
        Dim rest As String = qry.Substring(pos + 6).Trim
        Dim tblName As String
        If rest.StartsWith("[") AndAlso rest.Contains("]") Then
            tblName = rest.Substring(1, rest.IndexOf("]") - 1)
        Else
            tblName = rest.Split(" "c, ","c, ";"c, vbCr, vbLf)(0)
        End If
        If tblName.Contains(".") Then tblName = tblName.Substring(tblName.LastIndexOf(".") + 1)
        Return tblName.Trim("["c, "]"c, "`"c, """"c)
    End Function

    ''' <summary>
    ''' Adds calculated columns (such as "Price * Qty AS Total") to the select list.
    ''' </summary>
    Friend Shared Function InsertCalculatedFields(ByVal selectQry As String, ByVal calcText As String) As String
        If calcText.Trim.Length = 0 Then Return selectQry
        Dim pos As Integer = selectQry.ToUpper.IndexOf(" FROM ")
        If pos < 0 Then Return selectQry
        Return selectQry.Substring(0, pos) & ", " & calcText.Trim & selectQry.Substring(pos)
    End Function

    ''' <summary>
    ''' Adds a GROUP BY clause before any ORDER BY.
    ''' </summary>
    Friend Shared Function InsertGroupByText(ByVal selectQry As String, ByVal groupText As String) As String
        If groupText.Trim.Length = 0 Then Return selectQry
        Dim grp As String = groupText.Trim
        If Not grp.ToUpper.StartsWith("GROUP BY ") Then grp = "GROUP BY " & grp
        Dim pos As Integer = selectQry.ToUpper.IndexOf(" ORDER BY ")
        If pos < 0 Then Return selectQry.TrimEnd & " " & grp
        Return selectQry.Substring(0, pos) & " " & grp & selectQry.Substring(pos)
    End Function

    ''' <summary>
    ''' Asks the user for the value of each "@Name" prompt in the query and puts the answers in its
    ''' place; False when a prompt is cancelled.
    ''' </summary>
    Friend Shared Function ShowQueryPrompt(ByRef selectQry As String, ByVal connStr As String, ByVal tableName As String, ByVal title As String, ByVal defaultValue As String) As Boolean
        Dim prompts As New List(Of String)
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(selectQry, "(?<![\w.])@[A-Za-z_][A-Za-z0-9_]*")
            If Not prompts.Contains(m.Value) Then prompts.Add(m.Value)
        Next
        For Each prompt As String In prompts
            Dim answer As String = InputBox("Enter the value for " & prompt.Substring(1).Replace("_", " ") & ":", title, defaultValue)
            If answer.Length = 0 Then Return False
            selectQry = Text.RegularExpressions.Regex.Replace(selectQry, "(?<![\w.])" & prompt & "\b", answer.Replace("'", "''"))
        Next
        Return True
    End Function

    ' The query builder's controls and connection, kept while its dialog is open so that its named
    ' handlers can read them.
    Private Shared _queryBuilderDialog As Form = Nothing
    Private Shared _queryBuilderTable As ComboBox = Nothing
    Private Shared _queryBuilderFields As CheckedListBox = Nothing
    Private Shared _queryBuilderWhere As TextBox = Nothing
    Private Shared _queryBuilderSort As ComboBox = Nothing
    Private Shared _queryBuilderQuery As TextBox = Nothing
    Private Shared _queryBuilderConnStr As String = ""

    ''' <summary>
    ''' Lets the user build a query: a table of the database, its fields, a filter and a sort (or the
    ''' query text edited directly), with calculated fields and grouping; False when cancelled.
    ''' </summary>
    Friend Shared Function ShowQueryBuilder(ByRef selectQry As String, ByRef calcText As String, ByRef groupText As String, databaseType As String, ByRef sqlText As String, connStr As String) As Boolean
        Try
            Using dlg As New Form With {.Text = "Query Builder", .Size = New Size(640, 560), .StartPosition = FormStartPosition.CenterScreen, .Font = New Font("Arial", 9.0!), .ShowInTaskbar = False}
                Dim cboTable As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 10), .Width = 300}
                Dim lstFields As New CheckedListBox With {.Location = New Point(110, 40), .Size = New Size(300, 150), .CheckOnClick = True}
                Dim txtWhere As New TextBox With {.Location = New Point(110, 200), .Width = 500}
                Dim cboSort As New ComboBox With {.Location = New Point(110, 230), .Width = 300}
                Dim txtCalc As New TextBox With {.Location = New Point(110, 260), .Width = 500, .Text = calcText}
                Dim txtGroup As New TextBox With {.Location = New Point(110, 290), .Width = 500, .Text = groupText}
                Dim txtQuery As New TextBox With {.Location = New Point(110, 320), .Size = New Size(500, 150), .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Text = selectQry}
                Dim btnOK As New Button With {.Text = "OK", .Location = New Point(440, 485), .DialogResult = DialogResult.OK}
                Dim btnCancel As New Button With {.Text = "Cancel", .Location = New Point(535, 485), .DialogResult = DialogResult.Cancel}
                Dim captions() As String = {"Table:", "Fields:", "Filter (WHERE):", "Sort by:", "Calculated:", "Group by:", "Query:"}
                Dim tops() As Integer = {13, 43, 203, 233, 263, 293, 323}
                For i As Integer = 0 To captions.GetUpperBound(0)
                    dlg.Controls.Add(New Label With {.Text = captions(i), .Location = New Point(10, tops(i)), .AutoSize = True})
                Next
                dlg.Controls.AddRange({cboTable, lstFields, txtWhere, cboSort, txtCalc, txtGroup, txtQuery, btnOK, btnCancel})
                _queryBuilderDialog = dlg
                _queryBuilderTable = cboTable
                _queryBuilderFields = lstFields
                _queryBuilderWhere = txtWhere
                _queryBuilderSort = cboSort
                _queryBuilderQuery = txtQuery
                _queryBuilderConnStr = connStr
                AddHandler cboTable.SelectedIndexChanged, AddressOf QueryBuilderTable_SelectedIndexChanged
                AddHandler lstFields.ItemCheck, AddressOf QueryBuilderFields_ItemCheck
                AddHandler txtWhere.Leave, AddressOf QueryBuilderFilterOrSort_Leave
                AddHandler cboSort.Leave, AddressOf QueryBuilderFilterOrSort_Leave
                Dim tableNames As ArrayList = gData.ReadTableNames(connStr)
                If tableNames IsNot Nothing Then cboTable.Items.AddRange(tableNames.ToArray)
                Dim currentTable As String = ReadTableNameFromQuery(selectQry, False)
                If selectQry.Length = 0 AndAlso cboTable.Items.Contains(currentTable) Then cboTable.SelectedItem = currentTable
                If dlg.ShowDialog() <> DialogResult.OK OrElse txtQuery.Text.Trim.Length = 0 Then Return False
                selectQry = txtQuery.Text.Trim
                sqlText = selectQry
                calcText = txtCalc.Text.Trim
                groupText = txtGroup.Text.Trim
                Return True
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Writes the query of the chosen table, its checked fields (all when none), the filter and the
    ''' sort into the query builder's query text.
    ''' </summary>
    Private Shared Sub QueryBuilderBuildQuery()
        If _queryBuilderTable.SelectedItem Is Nothing Then Exit Sub
        Dim fields As String = "*"
        If _queryBuilderFields.CheckedItems.Count > 0 Then
            Dim checkedNames As New List(Of String)
            For Each checkedField As Object In _queryBuilderFields.CheckedItems
                checkedNames.Add(checkedField.ToString)
            Next
            fields = String.Join(", ", checkedNames)
        End If
        _queryBuilderQuery.Text = "SELECT " & fields & " FROM " & _queryBuilderTable.SelectedItem.ToString & If(_queryBuilderWhere.Text.Trim.Length > 0, " WHERE " & _queryBuilderWhere.Text.Trim, "") & If(_queryBuilderSort.Text.Trim.Length > 0, " ORDER BY " & _queryBuilderSort.Text.Trim, "")
    End Sub

    ''' <summary>
    ''' A table chosen in the query builder lists its fields to check and to sort by.
    ''' </summary>
    Private Shared Sub QueryBuilderTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            _queryBuilderFields.Items.Clear()
            _queryBuilderSort.Items.Clear()
            Dim schema As Object(,) = CType(gData.ReadFieldNames(_queryBuilderConnStr, _queryBuilderTable.SelectedItem.ToString, False), Object(,))
            If schema IsNot Nothing Then
                For f As Integer = 0 To schema.GetUpperBound(0)
                    _queryBuilderFields.Items.Add(schema(f, 1).ToString)
                    _queryBuilderSort.Items.Add(schema(f, 1).ToString)
                Next
            End If
            QueryBuilderBuildQuery()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The check state changes only after ItemCheck, so the query is rebuilt once the event is over.
    ''' </summary>
    Private Shared Sub QueryBuilderFields_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
        _queryBuilderDialog.BeginInvoke(New MethodInvoker(AddressOf QueryBuilderBuildQuery))
    End Sub

    Private Shared Sub QueryBuilderFilterOrSort_Leave(ByVal sender As Object, ByVal e As EventArgs)
        QueryBuilderBuildQuery()
    End Sub
#End Region

End Class
