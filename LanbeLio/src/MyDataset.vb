Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' The admin dialog's dataset: the profiles, the users of a profile (view VWUSER_PROFILE), the
''' free users to pick from (TBWH_User, filled by the dialog) and the processes of a profile.
''' </summary>
Public Class MyDataset
    Inherits DataSet

    ''' <summary>
    ''' Only TBCBS_PROFILES and TBWH_User have their own table classes. VWUSER_PROFILE and
    ''' TBCBS_PROFILE_PROCESS are plain tables whose columns are added in New.
    ''' </summary>
    Public ReadOnly Property TBCBS_PROFILES As New TBCBS_PROFILESDataTable
    Public ReadOnly Property VWUSER_PROFILE As New DataTable("VWUSER_PROFILE")
    Public ReadOnly Property TBWH_User As New TBWH_UserDataTable
    Public ReadOnly Property TBCBS_PROFILE_PROCESS As New DataTable("TBCBS_PROFILE_PROCESS")

    Public Sub New()
        ' These column names and types match the SELECT lists of the view and process adapters, so
        ' Fill maps every returned column by name.
        AddColumns(VWUSER_PROFILE, "GUID", GetType(Integer), "USERNAME", GetType(String), "NAME", GetType(String), "PRENAME", GetType(String), "PROFILE_ID", GetType(Integer))
        AddColumns(TBCBS_PROFILE_PROCESS, "GUID", GetType(Integer), "PROFILE_ID", GetType(Integer), "PROC_NAME", GetType(String), "ADDED_WHO", GetType(String), "ADDED_WHEN", GetType(Date))
        Tables.AddRange({TBCBS_PROFILES, VWUSER_PROFILE, TBWH_User, TBCBS_PROFILE_PROCESS})
    End Sub

    ''' <summary>Adds columns given as name, type, name, type, ...</summary>
    Friend Shared Sub AddColumns(table As DataTable, ParamArray nameAndType As Object())
        ' The arguments must come in name and type pairs. For example, AddColumns(t, "A",
        ' GetType(Integer), "B", GetType(String)) runs with i = 0 and i = 2. With an odd count,
        ' the last name has no type and reading i + 1 throws.
        For i = 0 To nameAndType.Length - 1 Step 2
            table.Columns.Add(CStr(nameAndType(i)), CType(nameAndType(i + 1), Type))
        Next
    End Sub

    Public Class TBCBS_PROFILESDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("TBCBS_PROFILES")
            AddColumns(Me, "GUID", GetType(Integer), "NAME", GetType(String), "COMMENT", GetType(String), "WD_SEARCH", GetType(String), "REGEX_EXPRESSION", GetType(String),
                       "ADDED_WHO", GetType(String), "ADDED_WHEN", GetType(Date), "CHANGED_WHO", GetType(String), "CHANGED_WHEN", GetType(Date))
            ' New rows get temporary negative keys until the database gives them theirs.
            Columns("GUID").AutoIncrement = True
            ' With both the seed and the step at -1, successive new rows get -1, -2, -3 and so on.
            Columns("GUID").AutoIncrementSeed = -1
            Columns("GUID").AutoIncrementStep = -1
            ' The key keeps GUIDs unique within the table. Because of it, a Fill without clearing
            ' overwrites rows whose key is already present instead of adding duplicates.
            PrimaryKey = {Columns("GUID")}
        End Sub

        Public ReadOnly Property ADDED_WHOColumn As DataColumn
            Get
                Return Columns("ADDED_WHO")
            End Get
        End Property

        ''' <summary>A row edited without any of its values changing stays unchanged, as on .NET
        ''' (Mono marks every edited row as modified).</summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' Example: setting NAME from "A" to "A" leaves the row Modified on Mono. Every
            ' column's Original then equals its current value, so AcceptChanges makes the row
            ' Unchanged and Update sends no UPDATE for it. The Modified check also guarantees an
            ' Original version exists, since Added rows have none.
            If e.Action = DataRowAction.Change AndAlso e.Row.RowState = DataRowState.Modified AndAlso
                Columns.Cast(Of DataColumn).All(Function(c) Equals(e.Row(c, DataRowVersion.Original), e.Row(c))) Then e.Row.AcceptChanges()
        End Sub
    End Class

    Public Class TBWH_UserDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("TBWH_User")
            AddColumns(Me, "Select", GetType(Boolean), "Username", GetType(String), "Surname", GetType(String), "Prename", GetType(String), "Email", GetType(String), "ID", GetType(Integer))
            ' Rows created with NewRow start unticked instead of DBNull.
            Columns("Select").DefaultValue = False
        End Sub

        Public Function NewTBWH_UserRow() As TBWH_UserRow
            Return CType(NewRow(), TBWH_UserRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            ' This makes every NewRow return a TBWH_UserRow, which is why the cast in
            ' NewTBWH_UserRow succeeds.
            Return New TBWH_UserRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(TBWH_UserRow)
        End Function
    End Class

    Public Class TBWH_UserRow
        Inherits DataRow

        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Username As String
            Get
                ' If the column holds DBNull, CStr throws, so these getters expect filled values.
                Return CStr(Me("Username"))
            End Get
            Set(value As String)
                Me("Username") = value
            End Set
        End Property

        Public Property Surname As String
            Get
                Return CStr(Me("Surname"))
            End Get
            Set(value As String)
                Me("Surname") = value
            End Set
        End Property

        Public Property Prename As String
            Get
                Return CStr(Me("Prename"))
            End Get
            Set(value As String)
                Me("Prename") = value
            End Set
        End Property

        Public Property Email As String
            Get
                Return CStr(Me("Email"))
            End Get
            Set(value As String)
                Me("Email") = value
            End Set
        End Property

        Public Property ID As Integer
            Get
                ' CInt throws on DBNull just as CStr does above.
                Return CInt(Me("ID"))
            End Get
            Set(value As Integer)
                Me("ID") = value
            End Set
        End Property
    End Class
End Class

Namespace MyDatasetTableAdapters

    ''' <summary>Fills a table of MyDataset through its own connection.</summary>
    Public MustInherit Class TableAdapterBase
        Inherits Component

        ''' <summary>
        ''' Each adapter owns its own connection, created here without a connection string. A string
        ''' must be set on it before Fill or Update can open it.
        ''' </summary>
        Public ReadOnly Property Connection As New SqlConnection
        Public Property ClearBeforeFill As Boolean = True

        Protected Function Fill(table As DataTable, sql As String, ParamArray parameters As SqlParameter()) As Integer
            ' When this is False, fetched rows are added to what the table already holds.
            If ClearBeforeFill Then table.Clear()
            Using command As New SqlCommand(sql, Connection)
                command.Parameters.AddRange(parameters)
                ' The data adapter opens the connection if it is closed and closes it again
                ' afterwards. The result is the number of rows added or refreshed.
                Return New SqlDataAdapter(command).Fill(table)
            End Using
        End Function
    End Class

    Public Class TBCBS_PROFILESTableAdapter
        Inherits TableAdapterBase

        Public Overloads Function Fill(table As MyDataset.TBCBS_PROFILESDataTable) As Integer
            Return Fill(table, "SELECT * FROM TBCBS_PROFILES ORDER BY NAME")
        End Function

        ''' <summary>Writes added, changed and deleted profiles; new rows get their keys and defaults back.</summary>
        Public Function Update(table As MyDataset.TBCBS_PROFILESDataTable) As Integer
            Dim adapter As New SqlDataAdapter
            ' These columns are written by both INSERT and UPDATE. Each one becomes a parameter
            ' @column bound to the column of the same name.
            Dim values As String() = {"NAME", "COMMENT", "WD_SEARCH", "REGEX_EXPRESSION"}
            ' GUID and the timestamps are left to the database. The trailing SELECT fetches the
            ' new row by SCOPE_IDENTITY, so its real key and defaults replace the temporary
            ' negative GUID.
            adapter.InsertCommand = Command("INSERT INTO TBCBS_PROFILES (NAME, COMMENT, WD_SEARCH, REGEX_EXPRESSION, ADDED_WHO, CHANGED_WHO) VALUES (@NAME, @COMMENT, @WD_SEARCH, @REGEX_EXPRESSION, @ADDED_WHO, @CHANGED_WHO); " &
                                            "SELECT * FROM TBCBS_PROFILES WHERE GUID = SCOPE_IDENTITY()", values.Concat({"ADDED_WHO", "CHANGED_WHO"}))
            ' CHANGED_WHEN is set by the server, and the trailing SELECT brings it back into the
            ' row.
            adapter.UpdateCommand = Command("UPDATE TBCBS_PROFILES SET NAME = @NAME, COMMENT = @COMMENT, WD_SEARCH = @WD_SEARCH, REGEX_EXPRESSION = @REGEX_EXPRESSION, " &
                                            "CHANGED_WHO = @CHANGED_WHO, CHANGED_WHEN = GETDATE() WHERE GUID = @GUID; SELECT * FROM TBCBS_PROFILES WHERE GUID = @GUID", values.Concat({"CHANGED_WHO", "GUID"}))
            adapter.DeleteCommand = Command("DELETE FROM TBCBS_PROFILES WHERE GUID = @GUID", {"GUID"})
            ' Deleted rows have no Current version, so the key must come from Original. For
            ' updates, Original still finds the row even if its GUID was edited in memory.
            adapter.UpdateCommand.Parameters("@GUID").SourceVersion = DataRowVersion.Original
            adapter.DeleteCommand.Parameters("@GUID").SourceVersion = DataRowVersion.Original
            ' Each Added, Modified and Deleted row runs its command, and rows that succeed are
            ' accepted. The result is the number of rows affected. A command that affects no row
            ' raises a concurrency exception.
            Return adapter.Update(table)
        End Function

        Private Function Command(sql As String, columns As IEnumerable(Of String)) As SqlCommand
            Dim result As New SqlCommand(sql, Connection)
            For Each column In columns
                ' GUID is bound as Int and every other column as NVarChar. For example, "NAME"
                ' gives @NAME NVarChar with SourceColumn NAME.
                result.Parameters.Add(New SqlParameter("@" & column, If(column = "GUID", SqlDbType.Int, SqlDbType.NVarChar)) With {.SourceColumn = column})
            Next
            ' The first record returned after the write is copied back into the DataRow. The
            ' DELETE returns no record, so nothing is copied.
            result.UpdatedRowSource = UpdateRowSource.FirstReturnedRecord
            Return result
        End Function
    End Class

    Public Class VWUSER_PROFILETableAdapter
        Inherits TableAdapterBase

        Public Overloads Function Fill(table As DataTable, PROFILE_ID As Integer) As Integer
            ' The parameter's SQL type is inferred from the Integer value.
            Return Fill(table, "SELECT GUID, USERNAME, NAME, PRENAME, PROFILE_ID FROM VWUSER_PROFILE WHERE PROFILE_ID = @PROFILE_ID ORDER BY USERNAME", New SqlParameter("@PROFILE_ID", PROFILE_ID))
        End Function
    End Class

    Public Class TBCBS_PROFILE_PROCESSTableAdapter
        Inherits TableAdapterBase

        Public Overloads Function Fill(table As DataTable, PROFILE_ID As Integer) As Integer
            Return Fill(table, "SELECT GUID, PROFILE_ID, PROC_NAME, ADDED_WHO, ADDED_WHEN FROM TBCBS_PROFILE_PROCESS WHERE PROFILE_ID = @PROFILE_ID ORDER BY PROC_NAME", New SqlParameter("@PROFILE_ID", PROFILE_ID))
        End Function
    End Class

    ''' <summary>Writes the dataset's changes through the table adapters it holds.</summary>
    Public Class TableAdapterManager
        Inherits Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property UpdateOrder As UpdateOrderOption
        Public Property TBCBS_PROFILESTableAdapter As TBCBS_PROFILESTableAdapter
        Public Property TBCBS_PROFILE_PROCESSTableAdapter As TBCBS_PROFILE_PROCESSTableAdapter
        Public Property TBCBS_USER_PROFILETableAdapter As Component

        Public Function UpdateAll(dataSet As MyDataset) As Integer
            ' Without a profiles adapter, nothing is written and 0 is returned.
            If TBCBS_PROFILESTableAdapter Is Nothing Then Return 0
            ' Only the profiles table is written, and the result is that adapter's count of
            ' affected rows.
            Return TBCBS_PROFILESTableAdapter.Update(dataSet.TBCBS_PROFILES)
        End Function
    End Class
End Namespace
