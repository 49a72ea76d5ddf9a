Imports System.Data.Common

''' <summary>
''' Saves, queries and table lists for the server and Access engines, and the saves and queries
''' of SQLite: SQL Server connection strings run through SqlClient, SQLite ones through
''' System.Data.SQLite, every other connection string through OLE DB.
''' </summary>
Friend NotInheritable Class gDataOLEDB

    ''' <summary>
    ''' Picks the provider from the connection string alone. The order matters: SQL Server is tested
    ''' first, then SQLite, and anything else falls to OLE DB. The connection is returned closed.
    ''' </summary>
    Friend Shared Function NewConnection(ByVal connStr As String) As DbConnection
        If mData.IsConnStrSQL(connStr) Then Return New SqlClient.SqlConnection(connStr)
        If mData.IsConnStrSQLite(connStr) Then Return New SQLite.SQLiteConnection(connStr)
        Return New OleDb.OleDbConnection(connStr)
    End Function

    ''' <summary>
    ''' Matches the command's concrete type so the adapter and the command come from the same
    ''' provider. Commands made by NewConnection's connections are always one of these three types;
    ''' any other type fails the final cast.
    ''' </summary>
    Private Shared Function NewAdapter(ByVal cmd As DbCommand) As DbDataAdapter
        If TypeOf cmd Is SqlClient.SqlCommand Then Return New SqlClient.SqlDataAdapter(CType(cmd, SqlClient.SqlCommand))
        If TypeOf cmd Is SQLite.SQLiteCommand Then Return New SQLite.SQLiteDataAdapter(CType(cmd, SQLite.SQLiteCommand))
        Return New OleDb.OleDbDataAdapter(CType(cmd, OleDb.OleDbCommand))
    End Function

    ''' <summary>
    ''' An INSERT, or an UPDATE with the given WHERE clause, whose values are the parameters @p0,
    ''' @p1... in field order (OLE DB binds them by position).
    ''' </summary>
    Friend Shared Function CreateUpdateQuery(ByVal whereClause As String, ByVal tableName As String, ByVal fldNames As String, ByVal isNewRecord As Boolean) As String
        ' Fields are pipe-separated. "Name|Age" for table People as a new record gives INSERT INTO
        ' [People] ([Name], [Age]) VALUES (@p0, @p1).
        Dim names() As String = fldNames.Split("|"c)
        If isNewRecord Then
            Dim paramNames As New List(Of String)
            For i As Integer = 0 To names.GetUpperBound(0)
                paramNames.Add("@p" & i.ToString)
            Next
            Return "INSERT INTO [" & tableName & "] ([" & String.Join("], [", names) & "]) VALUES (" &
                String.Join(", ", paramNames) & ")"
        End If
        ' The same fields give UPDATE [People] SET [Name] = @p0, [Age] = @p1, with " WHERE " and
        ' the clause appended only when the clause is non-empty.
        Dim setPairs As New List(Of String)
        For i As Integer = 0 To names.GetUpperBound(0)
            setPairs.Add("[" & names(i) & "] = @p" & i.ToString)
        Next
        Dim qry As String = "UPDATE [" & tableName & "] SET " & String.Join(", ", setPairs)
        If whereClause.Length > 0 Then qry &= " WHERE " & whereClause
        Return qry
    End Function

    Private Shared Sub BindRow(ByVal cmd As DbCommand, ByVal dRow As DataRow, ByVal names() As String, ByVal types() As String)
        cmd.Parameters.Clear()
        For i As Integer = 0 To names.GetUpperBound(0)
            Dim param As DbParameter = cmd.CreateParameter()
            param.ParameterName = "@p" & i.ToString
            param.Value = DBNull.Value
            ' A field missing from the row is sent as DBNull. A types list shorter than the names
            ' list gives "" as the type for the extra fields.
            If dRow.Table.Columns.Contains(names(i)) Then param.Value = mData.FieldValueForSave(dRow(names(i)), If(i <= types.GetUpperBound(0), types(i), ""))
            cmd.Parameters.Add(param)
        Next
    End Sub

    ''' <summary>
    ''' Runs the prepared query once for one row on its own connection. Returns the rows affected,
    ''' or -1 on failure. The query's placeholders must follow the order of fldNames.
    ''' </summary>
    Friend Shared Function SaveDataRow(ByRef dRow As DataRow, ByVal connStr As String, ByVal updateQry As String, ByVal fldNames As String, ByVal fldTypes As String,
                                       ByVal sendTypes As Boolean, ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True) As Integer
        Try
            ' Using disposes the command and the connection even on the Return inside the block.
            Using conn As DbConnection = NewConnection(connStr), cmd As DbCommand = conn.CreateCommand()
                conn.Open()
                cmd.CommandText = updateQry
                BindRow(cmd, dRow, fldNames.Split("|"c), fldTypes.Split("|"c))
                Return cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, updateQry)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Runs the query once per row inside a single transaction. Returns the total rows affected, or
    ''' -1 if any row fails.
    ''' </summary>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, ByVal connStr As String, ByVal updateQry As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String,
                                         ByVal sendTypes As Boolean, ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True, Optional ByVal keyFldName As String = "", Optional ByVal navFldName As String = "") As Integer
        Dim rowAdds As Integer = 0
        Try
            If keyFldName.Length = 0 Then keyFldName = FLD_KEYID
            Dim names() As String = fldNames.Split("|"c), types() As String = fldTypes.Split("|"c)
            ' The check is case-insensitive and needs " WHERE " with a space on each side. For an
            ' update without a WHERE, a key condition is appended and bound per row, e.g. "UPDATE
            ' [People] SET [Name] = @p0 WHERE [key field] = @key".
            If Not isNewRecord AndAlso Not updateQry.ToUpper.Contains(" WHERE ") Then updateQry &= " WHERE [" & keyFldName & "] = @key"
            Using conn As DbConnection = NewConnection(connStr)
                conn.Open()
                ' The transaction and the command are shared across all rows. The command must
                ' carry the transaction, or the provider rejects it on a connection that has a
                ' pending transaction.
                Using trans As DbTransaction = conn.BeginTransaction(), cmd As DbCommand = conn.CreateCommand()
                    cmd.Transaction = trans
                    cmd.CommandText = updateQry
                    For Each dRow As DataRow In thisTbl.Rows
                        If dRow.RowState = DataRowState.Deleted Then Continue For
                        ' BindRow clears the parameters, so @key is added after it for each row.
                        ' That puts @key last, matching its place at the end of the query for
                        ' providers that bind by position.
                        BindRow(cmd, dRow, names, types)
                        If Not isNewRecord Then
                            Dim keyParam As DbParameter = cmd.CreateParameter()
                            keyParam.ParameterName = "@key"
                            keyParam.Value = dRow(keyFldName).ToString
                            cmd.Parameters.Add(keyParam)
                        End If
                        ' A row whose key matches nothing adds 0 without raising an error.
                        rowAdds += cmd.ExecuteNonQuery()
                    Next
                    ' Commits only after every row has run. If an exception skips the commit,
                    ' disposing the uncommitted transaction rolls it back.
                    trans.Commit()
                End Using
            End Using
        Catch ex As Exception
            ' The partial count is discarded, so a failure always reports -1.
            rowAdds = -1
            gLogs.WriteToLog(ex, showMessage, updateQry)
        End Try
        Return rowAdds
    End Function

    ''' <summary>
    ''' Runs the queries in one transaction and returns the rows they changed; a test only rolls the
    ''' changes back. A failing query returns 0 and changes nothing.
    ''' </summary>
    Friend Shared Function ExecuteUpdateQueryArray(ByVal connStr As String, ByRef queryAry() As String, ByVal isSQLServer As Boolean, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
        Dim rowAdds As Integer = 0
        Dim lastQry As String = ""
        Try
            Using conn As DbConnection = NewConnection(connStr)
                conn.Open()
                Using trans As DbTransaction = conn.BeginTransaction()
                    ' Queries run in array order on one connection and one transaction.
                    For Each qry As String In queryAry
                        ' Set before the blank check so the log shows the query that was running
                        ' when a failure happened.
                        lastQry = qry
                        If qry Is Nothing OrElse qry.Trim.Length = 0 Then Continue For
                        Using cmd As DbCommand = conn.CreateCommand()
                            cmd.Transaction = trans
                            cmd.CommandText = qry
                            ' Statements that report no row count return -1, and Math.Max turns
                            ' that into 0 so it cannot reduce the total.
                            rowAdds += Math.Max(cmd.ExecuteNonQuery(), 0)
                        End Using
                    Next
                    ' A test run executes every query, so errors still surface, but rolls back so
                    ' no change is kept.
                    If testQueryOnly Then trans.Rollback() Else trans.Commit()
                End Using
            End Using
        Catch ex As Exception
            ' Failure reports 0, the same result as queries that changed no rows.
            rowAdds = 0
            gLogs.WriteToLog(ex, showMessage, lastQry)
        End Try
        Return rowAdds
    End Function

    Friend Shared Function ExecuteUpdateQuery(ByVal connStr As String, ByVal updateQry As String, ByVal isSQLServer As Boolean, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
        ' Wraps the single query in a one-element array, so it gets the same transaction,
        ' test-only rollback and 0-on-failure rules.
        Return ExecuteUpdateQueryArray(connStr, {updateQry}, isSQLServer, testQueryOnly, showMessage)
    End Function

    ''' <summary>
    ''' Runs a schema change (CREATE, ALTER, DROP) outside a transaction; -1 when it fails.
    ''' </summary>
    Friend Shared Function ExecuteSchemaUpdateQuery(ByVal connStr As String, ByVal schemaQry As String, Optional ByVal showMessage As Boolean = True) As Integer
        Try
            Using conn As DbConnection = NewConnection(connStr), cmd As DbCommand = conn.CreateCommand()
                conn.Open()
                cmd.CommandText = schemaQry
                ' DDL statements usually report -1 rows. Clamping that to 0 keeps success (0 or
                ' more) distinct from failure (-1).
                Return Math.Max(cmd.ExecuteNonQuery(), 0)
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, schemaQry)
        End Try
        Return -1
    End Function

    Friend Shared Function ExecuteReadDataQuery(ByVal connStr As String, ByVal selectQry As String, Optional ByVal showMessage As Boolean = True) As DataTable
        Try
            ' The connection is not opened here; Fill opens a closed connection itself and closes
            ' it again afterward.
            Using conn As DbConnection = NewConnection(connStr), cmd As DbCommand = conn.CreateCommand()
                cmd.CommandText = selectQry
                Using adapter As DbDataAdapter = NewAdapter(cmd)
                    ' The result table is named from the query text by
                    ' mData.ReadTableNameFromQuery.
                    Dim thisTbl As New DataTable(mData.ReadTableNameFromQuery(selectQry, False))
                    adapter.Fill(thisTbl)
                    Return thisTbl
                End Using
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, selectQry)
        End Try
        Return Nothing
    End Function

    Friend Shared Function TablesReadNames(ByVal connStr As String, Optional ByVal showMessage As Boolean = False) As ArrayList
        Try
            Using conn As DbConnection = NewConnection(connStr)
                conn.Open()
                Dim names As New ArrayList
                For Each dRow As DataRow In conn.GetSchema("Tables").Rows
                    ' Keeps schema rows whose TABLE_TYPE contains "TABLE" but not "SYSTEM":
                    ' "TABLE" and "BASE TABLE" are kept, while "SYSTEM TABLE" and "VIEW" are
                    ' dropped.
                    If dRow("TABLE_TYPE").ToString.ToUpper.Contains("TABLE") AndAlso Not dRow("TABLE_TYPE").ToString.ToUpper.Contains("SYSTEM") Then names.Add(dRow("TABLE_NAME").ToString)
                Next
                names.Sort()
                Return names
            End Using
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The name comparison ignores case. A failed table listing gives Nothing, which counts as not
    ''' found.
    ''' </summary>
    Friend Shared Function TableExists(ByVal connStr As String, ByVal tableName As String) As Boolean
        Dim names As ArrayList = TablesReadNames(connStr, False)
        If names Is Nothing Then Return False
        For Each n As String In names
            If String.Compare(n, tableName, True) = 0 Then Return True
        Next
        Return False
    End Function

End Class
