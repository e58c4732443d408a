' Maintains search profiles and what hangs off each profile: the users assigned to it and the
' process names linked to it. The profile table is filled when the form loads and saved through
' its binding source. GUIDTextBox.Text serves as the current profile ID, so every change to it
' reloads the assigned users, the free users and the process links. Users are added from the
' checkable TBWH_User table and removed from the grid, with direct SQL either way. A timer records
' the foreground process in the PID field so its name can be linked to the profile.
Imports BeldaNo

Public Class frmAdministration
    ''' <summary>
    ''' Last process ID seen by TimerTest_Tick. It starts at 0 and is never reset when polling is
    ''' restarted.
    ''' </summary>
    Dim PID As Integer 'PID von Prozess

    Private Sub TBCBS_PROFILESBindingNavigatorSaveItem_Click(sender As Object, e As EventArgs) Handles TBCBS_PROFILESBindingNavigatorSaveItem.Click
        Save_Profile()
        ' Save_Profile already writes the profile table; UpdateAll then sends any other pending
        ' dataset changes through the manager's adapters.
        Me.TableAdapterManager.UpdateAll(Me.MyDataset)
    End Sub
    Public Sub Load_Profiles()
        Try

            ' The connection string is set before every fill, so the adapter always uses
            ' MyConnectionString, whatever the designer stored.
            TBCBS_PROFILESTableAdapter.Connection.ConnectionString = MyConnectionString
            Me.TBCBS_PROFILESTableAdapter.Fill(Me.MyDataset.TBCBS_PROFILES)

        Catch ex As Exception
            MsgBox("Unexpected Error in Load Profiles: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Save_Profile()
        Try
            ' Commits the current row's pending edits so GetChanges below can see them. With no
            ' edits, GetChanges returns Nothing and only the "no change" status is shown.
            TBCBS_PROFILESBindingSource.EndEdit()

            'Prüft ob überhaupt eine Änderung vorliegt in der Datentabelle:
            'Über TABLE Get Changes
            If Not IsNothing(MyDataset.TBCBS_PROFILES.GetChanges()) Then


                ''Grund Standards Setzen
                CHANGED_WHOTextBox.Text = System.Environment.UserName
                ' A second EndEdit is needed because the user name was written into
                ' CHANGED_WHOTextBox after the first commit; without it the name would not reach
                ' the row before Update.
                TBCBS_PROFILESBindingSource.EndEdit()
                TBCBS_PROFILESTableAdapter.Update(MyDataset.TBCBS_PROFILES)
                ' The boxes show the saved row's values, a new profile's ID too: Mono does not
                ' pass a changed row on to bound controls once editing has ended.
                TBCBS_PROFILESBindingSource.ResetBindings(False)

                ' Yellow marks a real save; the transparent status below means nothing was
                ' written.
                Status_Changed("Profil gespeichert - " & Now.ToString, Color.Yellow)
            Else
                Status_Changed("Keine Änderung - " & Now.ToString, Color.Transparent)
            End If
        Catch ex As Exception
            MsgBox("Unexpected Error in Save Profile: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmAdministration_Load(sender As Object, e As EventArgs) Handles Me.Load

        Load_Profiles()
    End Sub
    Public Sub Status_Changed(ByVal text As String, ByVal col As Color)
        statuslabel.Text = text
        statuslabel.BackColor = col
    End Sub

    Private Sub TBCBS_PROFILESBindingSource_AddingNew(sender As Object, e As System.ComponentModel.AddingNewEventArgs) Handles TBCBS_PROFILESBindingSource.AddingNew
        ' Changing the column default here means the row the binding source is creating gets the
        ' current Windows user in ADDED_WHO.
        MyDataset.TBCBS_PROFILES.ADDED_WHOColumn.DefaultValue = System.Environment.UserName

    End Sub


    Private Sub btnaddSearch_Click(sender As Object, e As EventArgs) Handles btnaddSearch.Click

        ' Opens the dialog on the path already entered; the text box is only overwritten when the
        ' dialog returns OK.
        If Not WD_SEARCHTextBox.Text = "" Then
            OFDWindreamsuche.FileName = WD_SEARCHTextBox.Text
        End If

        If OFDWindreamsuche.ShowDialog = DialogResult.OK Then
            WD_SEARCHTextBox.Text = OFDWindreamsuche.FileName
        End If

    End Sub

    Private Sub GUIDTextBox_TextChanged(sender As Object, e As EventArgs) Handles GUIDTextBox.TextChanged
        ' Each of the three reloads checks for itself that the ID is numeric, so an empty ID, such
        ' as on a new unsaved profile, silently skips them all.
        Refresh_Profile_user()
        Refresh_Free_Users()
        Load_Profile_Process()
    End Sub
    Public Sub Refresh_Profile_user()
        Try

            Dim x As Integer
            Try
                ' Late-bound conversion of the text to Integer: "17" passes, while "" or "abc"
                ' throws and ends the method without filling.
                x = GUIDTextBox.Text
            Catch ex As Exception
                Exit Sub
            End Try

            VWUSER_PROFILETableAdapter.Connection.ConnectionString = MyConnectionString
            VWUSER_PROFILETableAdapter.Fill(Me.MyDataset.VWUSER_PROFILE, GUIDTextBox.Text)

        Catch ex As Exception
            MsgBox("Unexpected Error in Refresh Profile User: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnAddUser2Profile_Click(sender As Object, e As EventArgs) Handles btnAddUser2Profile.Click
        Try
            Dim x As Integer

            Try
                x = GUIDTextBox.Text

            Catch ex As Exception
                Exit Sub
            End Try


            ' Every row whose first column is checked becomes one TBCBS_USER_PROFILE row, with
            ' column 5 supplying USER_ID. A failed insert is reported, and the loop goes on with
            ' the remaining rows.
            For Each _row As DataRow In MyDataset.TBWH_User.Rows
                If _row(0) = True Then
                    Dim _sql As String = String.Format("INSERT INTO TBCBS_USER_PROFILE (PROFILE_ID,USER_ID) VALUES ({0},{1})", GUIDTextBox.Text, _row(5))
                    If clsDatabase.Execute_non_Query(_sql, False) = False Then
                        MsgBox("Could not insert the User-Definition....Check the logfile!", MsgBoxStyle.Exclamation)
                    End If
                End If
            Next
            ' Clears all check flags so the same users are not inserted again on a later click.
            For Each _row As DataRow In MyDataset.TBWH_User.Rows
                _row(0) = False
            Next
            ' Both lists are reloaded because inserted users move from the free list to the
            ' profile's user list.
            Refresh_Free_Users()
            Refresh_Profile_user()

        Catch ex As Exception
            MsgBox("Unexpected Error while adding user-rights: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Refresh_Free_Users()

        Dim sql As String
        Dim _x As Integer
        Try
            _x = GUIDTextBox.Text
        Catch ex As Exception
            Exit Sub
        End Try

        ' Free users are those with MODULE_DDCBSEARCHER = 1 not yet linked to this profile. For
        ' example, if users 5 and 7 are linked to profile 3, every other flagged user is listed,
        ' ordered by USERNAME.
        sql = String.Format("SELECT * FROM TBDD_USER WHERE MODULE_DDCBSEARCHER = 1 AND GUID NOT IN (SELECT USER_ID FROM TBCBS_USER_PROFILE WHERE PROFILE_ID = {0}) ORDER BY USERNAME", GUIDTextBox.Text)
        Dim _table = clsDatabase.Return_Datatable(sql, False)
        Dim _datarow As MyDataset.TBWH_UserRow


        Try
            ' The table is emptied before refilling, so repeated refreshes never duplicate rows.
            MyDataset.TBWH_User.Clear()
            For Each _row As DataRow In _table.Rows
                _datarow = MyDataset.TBWH_User.NewTBWH_UserRow
                _datarow.Username = _row("USERNAME")
                _datarow.Surname = _row("NAME")
                _datarow.Prename = _row("PRENAME")
                ' A NULL EMAIL cannot be assigned to the string column and is stored as "". A NULL
                ' in NAME or PRENAME instead jumps to the outer catch, keeping only the rows added
                ' so far.
                Try
                    _datarow.Email = _row("EMAIL")
                Catch ex As Exception
                    _datarow.Email = ""
                End Try

                _datarow.ID = _row("GUID")
                MyDataset.TBWH_User.Rows.Add(_datarow)
            Next

        Catch ex As Exception
            MsgBox("Unexpected Error in Refresh_Free_Users: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btndeleteUserConstructorRel_Click(sender As Object, e As EventArgs) Handles btndeleteUserConstructorRel.Click

        Try
            Dim _guid As Object
            Dim _sql As String


            ' Takes the GUID of the link row focused in the grid. A value that will not convert to
            ' Integer, such as DBNull, ends the handler without deleting.
            _guid = GridViewProfileUser.GetFocusedRowCellValue(GridViewProfileUser.Columns("GUID"))
            Try
                Dim _err As Integer = _guid
            Catch ex As Exception
                Exit Sub
            End Try
            _sql = String.Format("DELETE FROM TBCBS_USER_PROFILE WHERE GUID = {0}", _guid)
            ' Both lists are refreshed only after a successful delete, since the removed user
            ' becomes free again.
            If clsDatabase.Execute_non_Query(_sql, False) = True Then
                Refresh_Profile_user()
                Refresh_Free_Users()

            End If

        Catch ex As Exception
            MsgBox("Unexpected Error in deleting ProfileUserRelation: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub chkRunwindowCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkRunwindowCheck.CheckedChanged

        If chkRunwindowCheck.Checked Then
            Me.Cursor = Cursors.WaitCursor
            ' Clearing the boxes does not reset PID. If the process seen when polling last stopped
            ' is still in front, the boxes stay empty until another process comes to the
            ' foreground.
            txtPID.Text = ""
            txtProcessName.Text = ""
            TimerTest.Start()
            chkRunwindowCheck.Text = "Stoppe Auswertung"
            Status_Changed("Auswertung von aktivem Fenster läuft! Alle 5 Sekunden Prüfung! - Wechseln Sie durch die aktiven Anwendungen!", Color.Orange)
        Else
            Me.Cursor = Cursors.Default
            TimerTest.Stop()
            chkRunwindowCheck.Text = "Starte Aktive-Fenster Auswahl"
            Status_Changed("", Color.Transparent)
        End If

    End Sub

    Private Sub TimerTest_Tick(sender As Object, e As EventArgs) Handles TimerTest.Tick
        'Aktuelles Fenster prüfen

        clsWINDOWSApi.Get_ForegroundWindow_Info()


        ' The boxes are updated and PictureBox1 is shown only on a tick whose process ID differs
        ' from the last one. For example, ticks seeing 1200, 1200 and 3400 show, hide, then show
        ' the picture.
        If PID <> PROC_PID Then
            PictureBox1.Visible = True
            PID = PROC_PID
            txtPID.Text = PROC_PID
            txtProcessName.Text = PROC_Name
        Else
            PictureBox1.Visible = False
        End If
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub
    Private Sub Load_Profile_Process()


        Try
            Dim x As Integer
            Try
                ' Same guard as in Refresh_Profile_user: no profile, no reload.
                x = GUIDTextBox.Text
            Catch ex As Exception
                Exit Sub
            End Try
            TBCBS_PROFILE_PROCESSTableAdapter.Connection.ConnectionString = MyConnectionString
            TBCBS_PROFILE_PROCESSTableAdapter.Fill(Me.MyDataset.TBCBS_PROFILE_PROCESS, GUIDTextBox.Text)
        Catch ex As Exception
            ' Unlike the other loaders, errors here show only the bare exception message.
            MessageBox.Show(ex.Message)


        End Try
    End Sub

    Private Sub btnLinkProcessPRofile_Click(sender As Object, e As EventArgs) Handles btnLinkProcessPRofile.Click
        Try
            ' Nothing is inserted until a process name has been captured. Single quotes are
            ' doubled for the quoted SQL literals, while the profile ID goes in unquoted as a
            ' number.
            If Not txtProcessName.Text = "" Then


                Dim _sql As String = String.Format("INSERT INTO TBCBS_PROFILE_PROCESS (PROFILE_ID,PROC_NAME,ADDED_WHO) VALUES ({0},'{1}','{2}')", GUIDTextBox.Text, txtProcessName.Text.Replace("'", "''"), System.Environment.UserName.Replace("'", "''"))
                If clsDatabase.Execute_non_Query(_sql, False) = False Then
                    MsgBox("Could not insert the Process-Profile-Link....Check the logfile!", MsgBoxStyle.Exclamation)
                End If
            End If
            ' The process list is reloaded after every click, even when no insert took place.
            Load_Profile_Process()
        Catch ex As Exception
            MsgBox("Unexpected Error while adding Process-Profile-link: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btndeleteProcessProfileLink_Click(sender As Object, e As EventArgs) Handles btndeleteProcessProfileLink.Click
        Try
            Dim _guid As Object
            Dim _sql As String


            _guid = GridViewProcessProfile.GetFocusedRowCellValue(GridViewProcessProfile.Columns("GUID"))
            Try
                Dim _err As Integer = _guid
            Catch ex As Exception
                Exit Sub
            End Try
            ' Only the process list is reloaded after a successful delete; the user lists are
            ' unaffected.
            _sql = String.Format("DELETE FROM TBCBS_PROFILE_PROCESS WHERE GUID = {0}", _guid)
            If clsDatabase.Execute_non_Query(_sql, False) = True Then
                Load_Profile_Process()

            End If

        Catch ex As Exception
            MsgBox("Unexpected Error in deleting ProfileProcess-Relation: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
