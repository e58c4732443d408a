Imports System.Data.SqlClient

Public Class clsDatabase

    Public Shared GUI As Boolean = False

    Public Shared DB_DEFAULT_INITIALIZED As Boolean = False
    Public Shared DB_PROXY_INITIALIZED As Boolean = False

    Shared _connectionString As String
    Shared _ProxyconnectionString As String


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
    Public Shared Function Return_Datatable(selectStatement As String, Optional use_proxy As Boolean = False)
        Try
            Dim selectConnection As New SqlConnection()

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

            If GUI Then MsgBox("Unexpected Error in Return_Datatable: " & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function
    Public Shared Function Execute_non_Query(executeStatement As String, Optional use_proxy As Boolean = False)
        Try
            Dim msSQLConnection As New SqlConnection()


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

            If GUI Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Unexpected Error in Execute_non_Query:")
            Return False
        End Try
    End Function

    Public Shared Sub Execute_non_Query_Async(ExecuteCMD As String)

        Dim msSQLConnection As New SqlConnection()
        Dim scommand As SqlCommand
        Dim AsyncCB As New AsyncCallback(AddressOf Execute_non_Query_Async_Callback)

        Try
            msSQLConnection.ConnectionString = _connectionString
            msSQLConnection.Open()
            scommand = msSQLConnection.CreateCommand()
            scommand.CommandText = ExecuteCMD
            scommand.BeginExecuteNonQuery(AsyncCB, scommand)
            Exit Sub
        Catch ex As Exception
            clsLogger.Add("Error in Execute_non_Query_Async: " & ex.Message, True)
            clsLogger.Add("SQL: " & ExecuteCMD, False)

        Finally
            If scommand IsNot Nothing Then scommand.Dispose()
            msSQLConnection.Close()
        End Try
    End Sub

    Private Shared Sub Execute_non_Query_Async_Callback(ByVal result As IAsyncResult)
        Dim command As SqlCommand = DirectCast(result.AsyncState, SqlCommand)
        Dim RowsAffected As Int32 = command.EndExecuteNonQuery(result)
        clsLogger.Add(String.Format("Finished executing Async database operation: {0}", command.CommandText), False)
    End Sub


    Public Shared Function Execute_Scalar(scalarCommand As String, Optional use_proxy As Boolean = False)
        Try
            Dim sSQLDB As New SqlConnection()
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

            If GUI Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Unexpected Error in Execute_non_Query:")
            Return Nothing
        End Try
    End Function

End Class
