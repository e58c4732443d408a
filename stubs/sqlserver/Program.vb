' Stand-in for SQL Server (not to be had here): the console program.
'   SqlServerStandIn.exe --data DIR --login NAME --password PW [--port N]   listens on 127.0.0.1 (port 1433 by default)
'   SqlServerStandIn.exe --data DIR --database DB --input FILE.sql          runs a script on a database (made if new), like sqlcmd -i
Module Program
    Function Main(args As String()) As Integer
        Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To args.Length - 2 Step 2
            options(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        If Not options.ContainsKey("data") Then
            Console.Error.WriteLine("usage: --data DIR --login NAME --password PW [--port N] | --data DIR --database DB --input FILE")
            Return 2
        End If
        Dim bridge As New SqlBridge(options("data"))
        If options.ContainsKey("input") Then
            Try
                bridge.RunScript(options("database"), options("input"))
                Console.WriteLine("ran " & options("input") & " on " & options("database"))
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                Return 1
            End Try
        End If
        Dim server As New TdsServer(If(options.ContainsKey("port"), CInt(options("port")), 1433), bridge, options("login"), options("password"))
        server.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & server.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function
End Module
