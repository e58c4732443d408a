Imports System.Data.SqlClient

''' <summary>
''' Shared-only database helper: every method opens its own short-lived SqlConnection from a stored
''' connection string and closes it before returning, so no connection is held between calls.
''' </summary>
Public Class clsDatabase

    ''' <summary>
    ''' When True, failures in Return_Datatable, Execute_non_Query and Execute_Scalar also show a
    ''' critical message box in addition to the log entry; Execute_non_Query_Async only logs.
    ''' </summary>
    Public Shared GUI As Boolean = False

    ''' <summary>
    ''' Set by Init; only Execute_non_Query refuses to run when the default flag is False, while
    ''' Return_Datatable and Execute_Scalar use the default string regardless.
    ''' </summary>
    Public Shared DB_DEFAULT_INITIALIZED As Boolean = False
    Public Shared DB_PROXY_INITIALIZED As Boolean = False

    ''' <summary>
    ''' Stored only after Init has opened and closed a connection with them successfully.
    ''' </summary>
    Shared _connectionString As String
    Shared _ProxyconnectionString As String


    ''' <summary>
    ''' Verifies the string by opening and closing a connection, and only then stores it and raises
    ''' the matching flag; on failure it clears that flag but leaves any earlier stored string in
    ''' place. With no declared return type, True or False comes back boxed as Object.
    ''' </summary>
    Public Shared Function Init(conString As String, Optional isProxy As Boolean = False)
        Try
            Dim SQLConnection = New SqlConnection

            SQLConnection.ConnectionString = conString
            SQLConnection.Open()
            SQLConnection.Close()

            If isProxy Then
                _ProxyconnectionString = conString
                DB_PROXY_INITIALIZED = True
            Else
                DB_DEFAULT_INITIALIZED = True
                _connectionString = conString
            End If

            Return True
        Catch ex As Exception
            clsLogger.Add("Error in DatabaseInit: " & ex.Message, True)
            If isProxy Then
                DB_PROXY_INITIALIZED = False
            Else
                DB_DEFAULT_INITIALIZED = False
            End If

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills and returns a DataTable with the whole result, or Nothing after any failure, so
    ''' callers must check for Nothing before using rows.
    ''' </summary>
    Public Shared Function Return_Datatable(selectStatement As String, Optional use_proxy As Boolean = False)
        Dim selectConnection As New SqlConnection()
        Try

            ' The proxy is used only when it is both requested and initialized, so use_proxy =
            ' True with no proxy Init silently runs the statement on the default connection.
            If use_proxy And DB_PROXY_INITIALIZED Then
                selectConnection.ConnectionString = _ProxyconnectionString
            Else
                selectConnection.ConnectionString = _connectionString
            End If

            selectConnection.Open()

            Dim selectCommand As SqlCommand = selectConnection.CreateCommand()
            selectCommand.CommandText = selectStatement

            Dim selectAdapter As New SqlDataAdapter(selectCommand)
            Dim selectTable As New DataTable()
            selectAdapter.Fill(selectTable)
            selectConnection.Close()
            Return selectTable
        Catch ex As Exception
            clsLogger.Add("Error in Return_Datatable: " & ex.Message, True)
            clsLogger.Add(">> SQL: " & selectStatement, False)
            ' Closing here covers failures after Open succeeded, such as a bad statement during
            ' Fill.
            selectConnection.Close()

            If GUI Then MsgBox("Unexpected Error in Return_Datatable: " & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when the statement ran without an exception; the affected-row count is
    ''' discarded.
    ''' </summary>
    Public Shared Function Execute_non_Query(executeStatement As String, Optional use_proxy As Boolean = False)
        Dim msSQLConnection As New SqlConnection()
        Try


            ' Unlike the other methods, if neither the requested proxy nor the default is
            ' initialized it returns False at once, with no log entry or message box.
            If use_proxy And DB_PROXY_INITIALIZED Then
                msSQLConnection.ConnectionString = _ProxyconnectionString
            ElseIf DB_DEFAULT_INITIALIZED Then
                msSQLConnection.ConnectionString = _connectionString
            Else
                Return False
            End If

            msSQLConnection.Open()

            Dim scomand As SqlCommand = msSQLConnection.CreateCommand()
            scomand.CommandText = executeStatement
            scomand.ExecuteNonQuery()
            scomand.Dispose()
            msSQLConnection.Close()

            Return True

        Catch ex As Exception
            clsLogger.Add("Error in Execute_non_Query: " & ex.Message, True)
            clsLogger.Add(">> SQL: " & executeStatement, False)
            msSQLConnection.Close()

            If GUI Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Unexpected Error in Execute_non_Query:")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts the statement on the default connection without waiting; the command itself is passed
    ''' as the async state so the callback can end it and release the connection.
    ''' </summary>
    Public Shared Sub Execute_non_Query_Async(ExecuteCMD As String)

        Dim msSQLConnection As New SqlConnection()
        Dim scommand As SqlCommand
        Dim AsyncCB As New AsyncCallback(AddressOf Execute_non_Query_Async_Callback)
        Dim started As Boolean = False

        Try
            msSQLConnection.ConnectionString = _connectionString
            msSQLConnection.Open()
            scommand = msSQLConnection.CreateCommand()
            scommand.CommandText = ExecuteCMD
            scommand.BeginExecuteNonQuery(AsyncCB, scommand)
            ' Once the statement runs, the callback closes the command and its connection.
            started = True
            Exit Sub
        Catch ex As Exception
            clsLogger.Add("Error in Execute_non_Query_Async: " & ex.Message, True)
            clsLogger.Add("SQL: " & ExecuteCMD, False)

        Finally
            ' Finally also runs after Exit Sub, so started keeps it from closing a connection the
            ' pending asynchronous call still uses; cleanup here happens only when the start
            ' failed.
            If Not started Then
                If scommand IsNot Nothing Then scommand.Dispose()
                msSQLConnection.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the asynchronous statement completes.
    ''' </summary>
    Private Shared Sub Execute_non_Query_Async_Callback(ByVal result As IAsyncResult)
        Dim command As SqlCommand = DirectCast(result.AsyncState, SqlCommand)
        Try
            ' Errors raised by the statement surface here rather than in Execute_non_Query_Async.
            Dim RowsAffected As Int32 = command.EndExecuteNonQuery(result)
            clsLogger.Add(String.Format("Finished executing Async database operation: {0}", command.CommandText), False)
        Catch ex As Exception
            clsLogger.Add("Error in Execute_non_Query_Async: " & ex.Message, True)
            clsLogger.Add("SQL: " & command.CommandText, False)
        Finally
            ' The connection is reached through the command because the callback only receives the
            ' command as state.
            command.Connection.Close()
            command.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Returns the first column of the first row as Object; ExecuteScalar gives Nothing for an
    ''' empty result, which looks the same as the Nothing returned after an error.
    ''' </summary>
    Public Shared Function Execute_Scalar(scalarCommand As String, Optional use_proxy As Boolean = False)
        Dim sSQLDB As New SqlConnection()
        Try
            Dim scomand As SqlCommand
            Dim scaOutput As Object

            If use_proxy And DB_PROXY_INITIALIZED Then
                sSQLDB.ConnectionString = _ProxyconnectionString
            Else
                sSQLDB.ConnectionString = _connectionString
            End If

            sSQLDB.Open()

            scomand = sSQLDB.CreateCommand()

            scomand.CommandText = scalarCommand
            scaOutput = scomand.ExecuteScalar
            scomand.Dispose()
            sSQLDB.Close()
            Return scaOutput

        Catch ex As Exception
            clsLogger.Add("Error in Execute_Scalar: " & ex.Message, True)
            clsLogger.Add("SQL: " & scalarCommand, False)
            sSQLDB.Close()

            If GUI Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Unexpected Error in Execute_non_Query:")
            Return Nothing
        End Try
    End Function

End Class
