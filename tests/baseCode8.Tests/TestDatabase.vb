''' <summary>
''' Every test runs against its own per-user folder (preferences, log) and a new SQLite database
''' opened through the program's own gBase.OpenDatabase, which creates every table from its design.
''' Tests run one at a time: the program's state is shared.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestDatabase

    Private ReadOnly _configHome As String = MakeConfigHome()

    Private Function MakeConfigHome() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "baseCode8Tests-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", folder)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", folder)
        Return folder
    End Function

    ''' <summary>
    ''' Opens a new empty database as the program's current one; returns its file path.
    ''' </summary>
    Friend Function NewDatabase() As String
        Dim dbPath As String = IO.Path.Combine(_configHome, Guid.NewGuid.ToString("N") & ".db")
        Assert.True(gDataSQLite.CreateDatabase(dbPath))
        Assert.True(gBase.OpenDatabase(mData.CreateSQLiteConnectionString(dbPath)))
        Return dbPath
    End Function

    Friend ReadOnly Property ConfigHome As String
        Get
            Return _configHome
        End Get
    End Property

End Module
