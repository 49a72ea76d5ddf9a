''' <summary>
''' gData's routing to the SQLite and System Resource File engines: tables from designs, saves,
''' filtered reads, deletes, and the error paths.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' The three designs are pipe-separated and match by position, giving five fields: KeyID is a
    ''' VARCHAR of length 100, IsDeleted a VARCHAR of 4, and the date and count fields have length
    ''' 0.
    ''' </summary>
    Private Const Names As String = "KeyID|IsDeleted|Item_Name|Item_Date|Item_Count"
    Private Const Types As String = "VARCHAR|VARCHAR|VARCHAR|DATETIME|INT"
    Private Const Lengths As String = "100|4|50|0|0"

    ''' <summary>
    ''' The row comes from an empty table built from the same Names and Types, so each column
    ''' already has its designed type; the date is fixed so the read-back check can compare it.
    ''' </summary>
    Private Shared Function NewRow(keyID As String, itemName As String, itemCount As Integer) As DataRow
        Dim dRow As DataRow = mData.CreateEmptyTable(Names, Types, "Items", False).NewRow
        dRow("KeyID") = keyID
        dRow("IsDeleted") = "No"
        dRow("Item_Name") = itemName
        dRow("Item_Date") = New Date(2027, 3, 1)
        dRow("Item_Count") = itemCount
        Return dRow
    End Function

    <Fact>
    Public Sub SQLiteTableIsCreatedSavedReadUpdatedAndDeleted()
        NewDatabase()
        Dim conn As String = mData.CurrentConnectionString
        Dim fldsUpdated As Boolean = False
        Assert.True(gData.ValidateTable(fldsUpdated, conn, "Items", Names, Types, Lengths))
        Assert.True(fldsUpdated)
        Dim first As DataRow = NewRow(mData.CreateUniqueID, "O'Brien chair", 2)
        Assert.Equal(1, gData.SaveDataRow(first, conn, "Items", Names, Types, True, False))
        Assert.Equal(1, gData.SaveDataRow(NewRow(mData.CreateUniqueID, "Desk", 5), conn, "Items", Names, Types, True, False))
        first("Item_Count") = 7
        ' The first row is saved again with the flag set to False, and the count of 1 after the
        ' later delete shows this updated it rather than adding a third row.
        Assert.Equal(1, gData.SaveDataRow(first, conn, "Items", Names, Types, False, False))

        ' The doubled apostrophe is SQL's escape for a quote inside a string literal.
        Dim found As DataTable = gData.ReadDataTable(conn, "SELECT * FROM Items WHERE Item_Name = 'O''Brien chair'", "", "Items", "", "", "", "", "", 0, False)
        Assert.Equal(1, found.Rows.Count)
        ' Item_Count comes back as a 64-bit integer holding the updated value 7.
        Assert.Equal(7L, CLng(found.Rows(0)("Item_Count")))
        Assert.Equal(New Date(2027, 3, 1), CDate(found.Rows(0)("Item_Date")))

        Assert.Equal(1, gData.DeleteByQueryOrKey(conn, "Items", "KeyID = '" & first("KeyID").ToString & "'", "", False, False))
        Assert.Equal(1, gData.ReadDataTable(conn, "SELECT * FROM Items", "", "Items", "", "", "", "", "", 0, False).Rows.Count)

        fldsUpdated = False
        ' Appending Item_Note as TEXT to all three designs makes ValidateTable add the column to
        ' the existing table and report the change again.
        Assert.True(gData.ValidateTable(fldsUpdated, conn, "Items", Names & "|Item_Note", Types & "|TEXT", Lengths & "|0"))
        Assert.True(fldsUpdated)
        Assert.Contains("Item_Note", gData.ReadDataTable(conn, "SELECT * FROM Items", "", "Items", "", "", "", "", "", 0, False).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Sub

    <Fact>
    Public Sub BadQueriesReturnNothingOrZeroAndAreLogged()
        NewDatabase()
        Dim conn As String = mData.CurrentConnectionString
        ' A log file that does not exist yet counts as size 0.
        Dim logBefore As Long = If(IO.File.Exists(gLogs.LogFilePath), New IO.FileInfo(gLogs.LogFilePath).Length, 0)
        Assert.Null(gData.ReadDataTable(conn, "SELECT * FROM No_Such_Table", "", "", "", "", "", "", "", 0, False))
        Assert.Equal(0, gData.ExecuteUpdateQuery(conn, "UPDATE No_Such_Table SET x = 1", False, False))
        Assert.True(New IO.FileInfo(gLogs.LogFilePath).Length > logBefore)
        Assert.Equal(-2, gData.SaveDataRow(NewRow("K", "x", 1), "", "Items", Names, Types, True, False))
    End Sub

    <Fact>
    Public Sub SystemResourceFileKeepsTablesAndDeletesByALowerCaseWhere()
        ' The file extension alone makes the path be treated as a System Resource File database.
        Dim conn As String = IO.Path.Combine(ConfigHome, Guid.NewGuid.ToString("N") & mData.FileExtensionBDF)
        Assert.Equal(mData.FileTypeBDF, mData.DatabaseTypeFromConnectionString(conn))
        Assert.True(gData.ValidateTable(False, conn, "Items", Names, Types, Lengths))
        Assert.True(gData.TableExists(conn, "Items"))
        Assert.Equal(1, gData.SaveDataRow(NewRow(mData.CreateUniqueID, "Chair", 2), conn, "Items", Names, Types, True, False))
        Assert.Equal(1, gData.SaveDataRow(NewRow(mData.CreateUniqueID, "Desk", 5), conn, "Items", Names, Types, True, False))
        ' This overload passes the Names and Types designs; only Desk, with a count of 5, passes
        ' the filter "Item_Count > 3".
        Assert.Equal(1, gData.ReadDataTable(conn, "SELECT * FROM Items WHERE Item_Count > 3", "", "Items", "", Names, Types).Rows.Count)
        ' The where keyword is lower case here, and the delete must still match only Chair,
        ' leaving Desk as the single row.
        Assert.Equal(1, gData.ExecuteUpdateQuery(conn, "DELETE FROM Items where Item_Name = 'Chair'", False, False))
        Assert.Equal("Desk", gData.ReadDataTable(conn, "SELECT * FROM Items", "", "Items", "", Names, Types).Rows(0)("Item_Name"))
    End Sub

End Class
