' Stand-in for SQL Server (not to be had here): runs the T-SQL that reaches the TDS listener on
' SQLite (Debian's libsqlite3 through Mono.Data.Sqlite). Each database is one SQLite file
' <name>.db in the data folder. T-SQL that SQLite does not take is bridged only as far as the
' project's SQL and schema need.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class QueryResult
    ''' <summary>Rows changed by the statements of the batch before this result set.</summary>
    Public AffectedBefore As Integer
    Public Columns As New List(Of String)
    Public Rows As New List(Of Object())
End Class

Public Class SqlBridge
    Public ReadOnly DataFolder As String

    Public Sub New(dataFolder As String)
        Me.DataFolder = Path.GetFullPath(dataFolder)
        Directory.CreateDirectory(Me.DataFolder)
    End Sub

    ''' <summary>The file of a database, found without regard to case; Nothing when it does not exist.</summary>
    Public Function DatabaseFile(name As String) As String
        Return Directory.GetFiles(DataFolder, "*.db").FirstOrDefault(Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function DatabaseNames() As List(Of String)
        Return Directory.GetFiles(DataFolder, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n).ToList()
    End Function

    Public Function Open(database As String, Optional create As Boolean = False) As SqliteConnection
        Dim file As String = If(String.IsNullOrEmpty(database), Nothing, DatabaseFile(database))
        If file Is Nothing AndAlso create Then file = Path.Combine(DataFolder, database & ".db")
        Dim connection As New SqliteConnection("Data Source=" & If(file, ":memory:"))
        connection.Open()
        Return connection
    End Function

    Public Shared Function Translate(sql As String) As String
        sql = Regex.Replace(sql, "\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "INTEGER", RegexOptions.IgnoreCase)
        sql = Regex.Replace(sql, "\bGETDATE\s*\(\s*\)", "(datetime('now','localtime'))", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "last_insert_rowid()", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>Runs a batch; returns its result sets and the number of rows changed after the last one.</summary>
    Public Function Execute(connection As SqliteConnection, sql As String, parameters As IEnumerable(Of KeyValuePair(Of String, Object)), ByRef rowsAffected As Integer) As List(Of QueryResult)
        Dim results As New List(Of QueryResult)
        Using command As SqliteCommand = connection.CreateCommand()
            command.CommandText = Translate(sql)
            For Each p In parameters
                command.Parameters.Add(New SqliteParameter(p.Key, If(p.Value, DBNull.Value)))
            Next
            Using reader As SqliteDataReader = command.ExecuteReader()
                Dim reported As Integer = 0
                Do
                    If reader.FieldCount > 0 Then
                        Dim result As New QueryResult With {.AffectedBefore = Math.Max(reader.RecordsAffected, 0) - reported}
                        reported += result.AffectedBefore
                        For i = 0 To reader.FieldCount - 1
                            result.Columns.Add(reader.GetName(i))
                        Next
                        While reader.Read()
                            Dim values(reader.FieldCount - 1) As Object
                            reader.GetValues(values)
                            result.Rows.Add(values)
                        End While
                        results.Add(result)
                    End If
                Loop While reader.NextResult()
                rowsAffected = Math.Max(reader.RecordsAffected, 0) - reported
            End Using
        End Using
        Return results
    End Function

    ''' <summary>Runs a script file in batches separated by lines holding only GO, like sqlcmd -i.</summary>
    Public Sub RunScript(database As String, scriptFile As String)
        Using connection = Open(database, True)
            For Each batch In Regex.Split(File.ReadAllText(scriptFile), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim() <> "" Then Execute(connection, batch, {}, 0)
            Next
        End Using
    End Sub
End Class
