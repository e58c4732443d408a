' Test helper: the SQL Server stand-in, started once on a free port, and fresh databases made from the schema.
Module Database
    Public Const Login As String = "sa"
    Public Const Password As String = "Test-Pw1"
    Private _server As TdsServer
    Private _bridge As SqlBridge

    ''' <summary>Makes a new database from the schema (and the given SQL) and returns its connection string.</summary>
    Public Function Fresh(Optional data As String = "") As String
        If _server Is Nothing Then
            _bridge = New SqlBridge(Path.Combine(Path.GetTempPath(), "backend-tests-data-" & Guid.NewGuid.ToString("N")))
            _server = New TdsServer(0, _bridge, Login, Password)
            _server.Start()
        End If
        Dim name As String = "DB" & Guid.NewGuid.ToString("N")
        Dim source As String = Path.GetDirectoryName(GetType(Database).Assembly.Location)
        _bridge.RunScript(name, Path.Combine(source, "..", "..", "..", "LanbeLio", "database", "schema.sql"))
        If data <> "" Then
            Dim script As String = Path.Combine(_bridge.DataFolder, name & ".sql")
            File.WriteAllText(script, data)
            _bridge.RunScript(name, script)
        End If
        clsLogger.LOGG_MSG = ""
        ' The program never opens a proxy connection; one left by an earlier test would take its queries.
        clsDatabase.DB_PROXY_INITIALIZED = False
        Return String.Format("Server=127.0.0.1,{0};Database={1};User Id={2};Password={3};", _server.Port, name, Login, Password)
    End Function
End Module
