''' <summary>The library's database jobs and the service-account login, on the SQL Server stand-in.</summary>
Public Class DatabaseTests
    ''' <summary>
    ''' The field initializer runs before the constructor, so each test instance gets its own
    ''' database with a single user at GUID 1.
    ''' </summary>
    Private ReadOnly _connection As String = Database.Fresh(
        "INSERT INTO TBDD_USER (USERNAME, NAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('alice', 'Smith', 1, 0)")

    Public Sub New()
        Assert.True(clsDatabase.Init(_connection))
    End Sub

    <Fact>
    Public Sub Init_FailsAndLogsWithAWrongPassword()
        ' Swapping the password text makes the login fail. Init then returns False, clears the
        ' initialized flag and logs the server message, and later statements fail as well.
        Assert.False(clsDatabase.Init(_connection.Replace(Database.Password, "wrong")))
        Assert.False(clsDatabase.DB_DEFAULT_INITIALIZED)
        Assert.Contains("Error in DatabaseInit: Login failed for user 'sa'.", clsLogger.LOGG_MSG)
        Assert.False(clsDatabase.Execute_non_Query("DELETE FROM TBDD_USER"))
    End Sub

    <Fact>
    Public Sub ReturnDatatable_GivesTheColumnTypesAndNulls()
        ' The row shows an int GUID, DBNull for the missing PRENAME and Booleans for bit columns;
        ' LOGGED_IN reads False although the insert never set it.
        Dim table As DataTable = clsDatabase.Return_Datatable("SELECT GUID, USERNAME, PRENAME, MODULE_DDCBSEARCHER, LOGGED_IN FROM TBDD_USER")
        Dim row As DataRow = table.Rows.Cast(Of DataRow).Single()
        Assert.Equal(1, row("GUID"))
        Assert.Equal("alice", row("USERNAME"))
        Assert.Equal(DBNull.Value, row("PRENAME"))
        Assert.Equal(True, row("MODULE_DDCBSEARCHER"))
        Assert.Equal(False, row("LOGGED_IN"))
        clsDatabase.Execute_non_Query("INSERT INTO TBCBS_PROFILES (NAME) VALUES ('p')")
        Assert.IsType(Of Date)(clsDatabase.Execute_Scalar("SELECT ADDED_WHEN FROM TBCBS_PROFILES"))
    End Sub

    <Fact>
    Public Sub Statements_ChangeRowsAndCount()
        Assert.True(clsDatabase.Execute_non_Query("UPDATE TBDD_USER SET LOGGED_IN = 1, LOGGED_WHERE = 'pc' WHERE GUID = 1"))
        Assert.Equal(1, clsDatabase.Execute_Scalar("SELECT COUNT(*) FROM TBDD_USER WHERE LOGGED_IN = 1"))
        ' A scalar query that finds no row returns Nothing.
        Assert.Null(clsDatabase.Execute_Scalar("SELECT WD_UNICODE FROM TBCS_CONFIGURATION WHERE GUID = 2"))
        ' The async call returns at once, so the test polls the log for its finish message before
        ' counting.
        clsDatabase.Execute_non_Query_Async("INSERT INTO TBDD_USER (USERNAME) VALUES ('bob')")
        WaitForLog("Finished executing Async database operation: INSERT INTO TBDD_USER (USERNAME) VALUES ('bob')")
        Assert.Equal(1, clsDatabase.Execute_Scalar("SELECT COUNT(*) FROM TBDD_USER WHERE USERNAME = 'bob'"))
    End Sub

    <Fact>
    Public Sub ProxyConnection_IsUsedWhenAsked()
        ' A second database serves as the proxy; the Boolean argument chooses between the proxy
        ' and the default connection on each call.
        Dim other As String = Database.Fresh("INSERT INTO TBDD_USER (USERNAME) VALUES ('proxy-user')")
        Assert.True(clsDatabase.Init(other, True))
        Assert.Equal("proxy-user", clsDatabase.Execute_Scalar("SELECT USERNAME FROM TBDD_USER", True))
        Assert.Equal("alice", clsDatabase.Execute_Scalar("SELECT USERNAME FROM TBDD_USER", False))
        Assert.Equal("proxy-user", clsDatabase.Return_Datatable("SELECT USERNAME FROM TBDD_USER", True).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub BadStatements_LogTheErrorAndTheSql()
        ' Each failing call returns Nothing or False and logs both the error and the SQL text.
        Assert.Null(clsDatabase.Return_Datatable("SELECT * FROM MISSING_TABLE"))
        Assert.Contains("Error in Return_Datatable: ", clsLogger.LOGG_MSG)
        Assert.Contains(">> SQL: SELECT * FROM MISSING_TABLE", clsLogger.LOGG_MSG)
        Assert.False(clsDatabase.Execute_non_Query("UPDATE MISSING_TABLE SET X = 1"))
        Assert.Contains("Error in Execute_non_Query: ", clsLogger.LOGG_MSG)
        Assert.Null(clsDatabase.Execute_Scalar("SELECT X FROM MISSING_TABLE"))
        Assert.Contains("SQL: SELECT X FROM MISSING_TABLE", clsLogger.LOGG_MSG)
        clsDatabase.Execute_non_Query_Async("DELETE FROM MISSING_TABLE")
        WaitForLog("Error in Execute_non_Query_Async: ")
    End Sub

    <Fact>
    Public Sub ServiceAccount_LogsInOnWindreamFromTheConfigRow()
        Archive.Fresh()
        clsWindream.MY_WDSESSION = Nothing
        Dim pw As String = New clsEncryption("<ENCRYPTION_KEY>").EncryptData("pw")
        ' The configuration row holds the service password in encrypted form, and the login
        ' succeeds with it and sets the library's admin-session flag.
        clsDatabase.Execute_non_Query("INSERT INTO TBPMO_SERVICE_RIGHT_CONFIG (GUID, AD_DOMAIN, AD_USER, AD_USER_PW, AD_SERVER) VALUES (1, 'CORP', 'svc', '" & pw & "', 'wdserver')")
        Assert.True(clsWindream.PMO_CREATE_PERSONIFIED_LOGIN())
        Assert.True(modCurrentAdmin())
        Dim doc = Archive.Import("a.txt")
        ' With the session cleared, the existence check succeeds only through a new login from the
        ' configuration row; once the stored password is wrong, both the login and the check fail.
        clsWindream.MY_WDSESSION = Nothing
        Assert.True(clsWD_GET.WDFile_exists(doc, True))
        clsDatabase.Execute_non_Query("UPDATE TBPMO_SERVICE_RIGHT_CONFIG SET AD_USER_PW = '" & New clsEncryption("<ENCRYPTION_KEY>").EncryptData("wrong") & "'")
        Assert.False(clsWindream.PMO_CREATE_PERSONIFIED_LOGIN())
        Assert.False(clsWD_GET.WDFile_exists(doc, True))
    End Sub

    Private Shared Sub WaitForLog(text As String)
        ' Polls 50 times at 100 ms, about 5 s in all; the final assertion then fails and shows the
        ' log if the text never came.
        For i = 1 To 50
            If clsLogger.LOGG_MSG.Contains(text) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains(text, clsLogger.LOGG_MSG)
    End Sub

    Private Function modCurrentAdmin() As Boolean
        ' Reads a static field of a library type found by name; the lookup throws if the type or
        ' field is absent.
        Return CBool(GetType(clsWindream).Assembly.GetType("BeldaNo.modCurrent").GetField("ADMIN_SESSION").GetValue(Nothing))
    End Function
End Class
