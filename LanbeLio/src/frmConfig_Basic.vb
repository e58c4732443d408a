' Lets the user build a SQL Server connection string from the server, database and login fields,
' test it, then apply and save it. Load_Databases fills the database combo box by querying the
' server alone, so server and login must be filled before the list is opened. BtnConnect_Click
' opens a trial connection with the full string. Only after the user confirms does it set the
' shared MyConnectionString, raise CONNECTION_CHANGED and save a copy whose password went through
' clsEncryption. Form load reads MyConnectionString back into the fields and shows it with the
' password masked.
Imports System.Data.SqlClient
Imports BeldaNo

Public Class frmConfig_Basic
    ''' <summary>
    ''' Set to True only in the Shown handler; none of the code below reads it.
    ''' </summary>
    Private formloaded As Boolean = False
    Private Sub BtnConnect_Click(sender As Object, e As EventArgs) Handles BtnConnect.Click
        Dim newConnectionString As String
        Try
            ' Windows authentication leaves user and password out; otherwise the typed password
            ' goes into the string as entered.
            If chkbxUserAut.Checked Then
                newConnectionString = "Server=" & txtServer.Text & ";Database=" & cmbDatenbank.Text & ";Trusted_Connection=True;"
            Else
                newConnectionString = "Server=" & txtServer.Text & ";Database=" & cmbDatenbank.Text & ";User Id=" & txtUser.Text & ";Password=" & txtPasswort.Text & ";"
            End If
            Dim conn As New SqlConnection(newConnectionString)
            Me.Cursor = Cursors.WaitCursor
            ' Opening and closing at once only proves the server accepts the string; any failure
            ' jumps to Catch, which also restores the cursor.
            conn.Open()
            conn.Close()
            Me.Cursor = Cursors.Default
            Dim Frage As String = "Die Verbindung wurde erfolgreich aufgebaut!" _
                           & vbNewLine & "Möchten Sie diese Verbindung nun in der Anwendung speichern?"
            ' Any language other than exactly "de-DE" gets the English text.
            If USER_LANGUAGE <> "de-DE" Then Frage = "Connection was successfully opened!" & vbNewLine & "Would You like to save it?"
            Dim result As MsgBoxResult = MessageBox.Show(Frage, "Database-Connection", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' MessageBox.Show returns a DialogResult; comparing it with MsgBoxResult.Yes works
            ' because both enums give Yes the value 6.
            If result = MsgBoxResult.Yes Then
                CONNECTION_CHANGED = True
                ' The in-memory string keeps the password as typed; only the copy written by
                ' SaveConfigValue below carries the encrypted password.
                MyConnectionString = newConnectionString
                clsDatabase.Init(MyConnectionString, False)
                My.Settings.Save()
                If Not chkbxUserAut.Checked Then
                    Dim oEnc As New clsEncryption("<ENCRYPTION_KEY>")
                    Dim sEncryptString As String = oEnc.EncryptData(txtPasswort.Text)
                    ' Rebuilt so that the saved value differs from MyConnectionString only in its
                    ' password part.
                    newConnectionString = "Server=" & txtServer.Text & ";Database=" & cmbDatenbank.Text & ";User Id=" & txtUser.Text & ";Password=" & sEncryptString & ";"
                End If
                SaveConfigValue("MyConnectionString", newConnectionString)
                Dim builder As New SqlConnectionStringBuilder
                builder.ConnectionString = MyConnectionString
                Dim enteredConnection = conn.ConnectionString
                ' Masks by replacing the builder's password text, e.g. "Password=abc;" is shown as
                ' "Password=XXXXX;".
                If Not chkbxUserAut.Checked Then enteredConnection = enteredConnection.Replace(builder.Password, "XXXXX")
                txtActualConnection.Text = enteredConnection
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error in Connectionbuild: " & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Each click reconnects with whatever server and login fields hold at that moment. Mono raises
    ''' only Click for a combo box, Windows MouseClick.
    ''' </summary>
    Private Sub cmbDatenbank_MouseClick(sender As Object, e As EventArgs) Handles cmbDatenbank.MouseClick, cmbDatenbank.Click
        Load_Databases()
    End Sub
    ''' <summary>
    ''' The string has no database part, so the login only needs to reach the server. sp_databases
    ''' returns one row per database in its Database_Name column.
    ''' </summary>
    Public Sub Load_Databases()
        Dim conn As New SqlConnection()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim newConnectionString As String
            If chkbxUserAut.Checked Then
                newConnectionString = "Data Source=" & txtServer.Text & ";Trusted_Connection=True;"
            Else
                newConnectionString = "Server=" & txtServer.Text & ";User Id=" & txtUser.Text & ";Password=" & txtPasswort.Text & ";"
            End If
            conn.ConnectionString = newConnectionString
            conn.Open()
            Dim cmd As New SqlCommand("sp_databases", conn)
            cmd.CommandType = CommandType.StoredProcedure
            Dim rd As SqlDataReader = cmd.ExecuteReader()
            ' The list is cleared only when rows come back; with no rows the old items stay and a
            ' fixed default name is put in the text.
            If rd.HasRows Then
                cmbDatenbank.Items.Clear()
                While rd.Read()
                    cmbDatenbank.Items.Add(rd("Database_Name"))
                End While
                ' Opens the list at once, since this usually runs from a click on the combo box.
                cmbDatenbank.DroppedDown = True
            Else
                MsgBox("The standard-databases could not be retrieved. The default database will be set!" & vbNewLine & "Check rights in sql-server for user: " & txtUser.Text, MsgBoxStyle.Exclamation)
                cmbDatenbank.Text = "DD_ECM"
            End If
            conn.Close()
        Catch ex As Exception
            conn.Close()
            ' Matches the English and German wording of the message in lower case and then falls
            ' back to the same default name.
            If ex.Message.ToLower.Contains("he standard-databases") Or ex.Message.ToLower.Contains("ie standard-datenbanken") Then cmbDatenbank.Text = "DD_ECM"
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error in Load Databases:")
        End Try
        ' Runs after both the success path and the Catch path.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmConfig_Basic_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub frmConfig_Basic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With an empty stored string the fields keep their designer values and CONNECTION_CHANGED
        ' is left as it is.
        If MyConnectionString <> String.Empty Then
            CONNECTION_CHANGED = False
            Try
                Dim builder As New SqlConnectionStringBuilder
                builder.ConnectionString = MyConnectionString
                Dim actualConnection = MyConnectionString
                ' The substring "Trusted" alone decides the login mode shown; for SQL logins the
                ' password found by the builder is masked.
                If Not MyConnectionString.Contains("Trusted") Then
                    actualConnection = actualConnection.Replace(builder.Password, "XXXXX")
                    txtUser.Text = builder.UserID
                    chkbxUserAut.Checked = False
                Else
                    chkbxUserAut.Checked = True
                End If
                ' A failure here skips only the server and database fields; the shown connection
                ' and the log setting are still filled.
                Try
                    txtServer.Text = builder.DataSource
                    cmbDatenbank.Text = builder.InitialCatalog
                Catch ex As Exception
                End Try

                txtActualConnection.Text = actualConnection
                ' If this changes the box, its CheckedChanged handler runs and writes
                ' LogErrorsOnly back to the configuration.
                chkLogErrorsOnly.Checked = LogErrorsOnly
            Catch ex As Exception
                MsgBox("Fehler in FormLoad: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub
    Private Sub chkbxloadWDDocs_CheckedChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.LinkVisited = True
        ' Marks the link as visited and opens the support page through the start info that
        ' clsSearch builds.
        System.Diagnostics.Process.Start(clsSearch.StartInfoToOpen("http://www.vendor-support.example/Support"))
    End Sub

    Private Sub btnApplicationFolder_Click(sender As Object, e As EventArgs) Handles btnApplicationFolder.Click
        ' Opens the application's per-user data folder.
        Process.Start(clsSearch.StartInfoToOpen(System.Windows.Forms.Application.UserAppDataPath))
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Opens the location that ClassLogger reports for its log file.
        Process.Start(clsSearch.StartInfoToOpen(ClassLogger.DateiSpeicherort))
    End Sub

    Private Sub chkLogErrorsOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkLogErrorsOnly.CheckedChanged
        LogErrorsOnly = chkLogErrorsOnly.Checked
        ' CStr stores the flag as "True" or "False".
        SaveConfigValue("LogErrorsOnly", CStr(LogErrorsOnly))
    End Sub
    Private Sub frmConfig_Basic_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        formloaded = True
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 1
        End Select

    End Sub
    Private Sub chkbxUserAut_CheckedChanged(sender As Object, e As EventArgs) Handles chkbxUserAut.CheckedChanged
        ' Disabled fields keep their text; BtnConnect_Click and Load_Databases ignore them while
        ' Windows authentication is checked.
        If chkbxUserAut.Checked Then
            txtPasswort.Enabled = False
            txtUser.Enabled = False
        Else
            txtPasswort.Enabled = True
            txtUser.Enabled = True
        End If
    End Sub

    Private Sub txtActualConnection_TextChanged(sender As Object, e As EventArgs) Handles txtActualConnection.TextChanged

    End Sub

    Private Sub cmbDatenbank_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDatenbank.SelectedIndexChanged
    End Sub

    Private Sub txtPasswort_Leave(sender As Object, e As EventArgs) Handles txtPasswort.Leave
    End Sub

    Private Sub txtPasswort_TextChanged(sender As Object, e As EventArgs) Handles txtPasswort.TextChanged
    End Sub
End Class
