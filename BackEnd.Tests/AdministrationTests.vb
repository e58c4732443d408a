Imports System.Windows.Forms
Imports LanbeLio

''' <summary>The admin dialog: profiles, the users of a profile and its programs, on the SQL Server stand-in.</summary>
Public Class AdministrationTests
    Implements IDisposable
    ''' <summary>
    ''' The dialog under test; it is created and shown in the constructor and disposed in Dispose,
    ''' so each test starts from a newly loaded form over a newly seeded database.
    ''' </summary>
    Private ReadOnly _dialog As frmAdministration

    ''' <summary>
    ''' Seeds four users, three of them with the module flag, and two profiles; only the first user
    ''' is linked to the first profile. The tests take the profile GUIDs as 1 for Invoices and 2 for
    ''' Orders, following the insert order.
    ''' </summary>
    Public Sub New()
        ' Clears the recorded message-box texts and makes sure the answering thread runs, so any
        ' message box the dialog raises is closed instead of blocking the test.
        Dialogs.Watch()
        MyConnectionString = Database.Fresh(
            "INSERT INTO TBDD_USER (USERNAME, NAME, PRENAME, MODULE_DDCBSEARCHER, RECORD_ADMIN) VALUES ('admin', 'Admin', 'Ada', 1, 1);" &
            "INSERT INTO TBDD_USER (USERNAME, NAME, PRENAME, EMAIL, MODULE_DDCBSEARCHER) VALUES ('bob', 'Brown', 'Bob', 'bob@example.com', 1);" &
            "INSERT INTO TBDD_USER (USERNAME, NAME, PRENAME, MODULE_DDCBSEARCHER) VALUES ('carl', 'Clark', 'Carl', 1);" &
            "INSERT INTO TBDD_USER (USERNAME, NAME, PRENAME, MODULE_DDCBSEARCHER) VALUES ('dave', 'Doe', 'Dave', 0);" &
            "INSERT INTO TBCBS_PROFILES (NAME, WD_SEARCH, REGEX_EXPRESSION) VALUES ('Invoices', 'a.wdf', 'R-\d+');" &
            "INSERT INTO TBCBS_PROFILES (NAME, WD_SEARCH, REGEX_EXPRESSION) VALUES ('Orders', 'b.wdf', 'O-\d+');" &
            "INSERT INTO TBCBS_USER_PROFILE (PROFILE_ID, USER_ID) VALUES (1, 1);")
        ' The library's default connection must point at the new database before the form is
        ' created; Show followed by DoEvents lets the form's load-time work finish before any
        ' assertion reads its grids.
        clsDatabase.Init(MyConnectionString)
        _dialog = New frmAdministration
        _dialog.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _dialog.Dispose()
    End Sub

    ''' <summary>
    ''' Reads straight from the database through the library, so assertions check what was stored
    ''' rather than what the form displays.
    ''' </summary>
    Private Function Scalar(sql As String) As Object
        Return clsDatabase.Execute_Scalar(sql)
    End Function

    Private Sub Focus(grid As DevExpress.XtraGrid.GridControl, column As String, value As Object)
        ' Single throws unless exactly one row matches, so the value must be unique in that
        ' column. Setting CurrentCell moves the grid position, and the detail boxes follow it, as
        ' the check on NAMETextBox after focusing Orders shows.
        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) Equals(r.Cells(column).Value, value)).Cells(column)
    End Sub

    ''' <summary>Types into a box as a user does: the box has the focus while its text changes.</summary>
    Private Sub Type(box As TextBox, text As String)
        box.Focus()
        ' DoEvents between taking the focus and changing the text lets the focus change be handled
        ' first, so the text changes while this box holds the focus.
        Application.DoEvents()
        box.Text = text
    End Sub

    <Fact>
    Public Sub Profiles_AreListedAddedChangedAndDeleted()
        Assert.Equal({"Invoices", "Orders"}, _dialog.GridControl1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("NAME").Value))
        ' Saving before any edit must only report that nothing changed.
        _dialog.TBCBS_PROFILESBindingNavigatorSaveItem.PerformClick()
        Assert.StartsWith("Keine Änderung", _dialog.statuslabel.Text)
        _dialog.BindingNavigatorAddNewItem.PerformClick()
        Type(_dialog.NAMETextBox, "Deliveries")
        Type(_dialog.REGEX_EXPRESSIONTextBox, "D-\d+")
        Type(_dialog.WD_SEARCHTextBox, "c.wdf")
        _dialog.TBCBS_PROFILESBindingNavigatorSaveItem.PerformClick()
        Assert.StartsWith("Profil gespeichert", _dialog.statuslabel.Text)
        ' A newly saved profile gets the current user name as both its adder and its changer.
        Assert.Equal(Environment.UserName, Scalar("SELECT ADDED_WHO FROM TBCBS_PROFILES WHERE NAME = 'Deliveries'"))
        Assert.Equal(Environment.UserName, Scalar("SELECT CHANGED_WHO FROM TBCBS_PROFILES WHERE NAME = 'Deliveries'"))
        Assert.Equal("c.wdf", Scalar("SELECT WD_SEARCH FROM TBCBS_PROFILES WHERE NAME = 'Deliveries'"))
        _dialog.txtProcessName.Text = "xmessage"
        ' The process name is linked to the profile that is current in the grid, which is the one
        ' just saved. TBCBS_PROFILE_PROCESS starts empty, so the query without WHERE reads the
        ' only row.
        _dialog.btnLinkProcessPRofile.PerformClick()
        Assert.Equal(Scalar("SELECT GUID FROM TBCBS_PROFILES WHERE NAME = 'Deliveries'"), Scalar("SELECT PROFILE_ID FROM TBCBS_PROFILE_PROCESS"))
        Focus(_dialog.GridControl1, "NAME", "Orders")
        ' The detail boxes follow the grid, so after focusing Orders the name box shows Orders.
        Assert.Equal("Orders", _dialog.NAMETextBox.Text)
        Type(_dialog.COMMENTTextBox, "changed")
        _dialog.TBCBS_PROFILESBindingNavigatorSaveItem.PerformClick()
        Assert.Equal("changed", Scalar("SELECT COMMENT FROM TBCBS_PROFILES WHERE NAME = 'Orders'"))
        Assert.Equal(Environment.UserName, Scalar("SELECT CHANGED_WHO FROM TBCBS_PROFILES WHERE NAME = 'Orders'"))
        Assert.IsType(Of Date)(Scalar("SELECT CHANGED_WHEN FROM TBCBS_PROFILES WHERE NAME = 'Orders'"))
        ' The delete marks the current row, Orders, and only the save that follows removes it from
        ' the database. The final count is 2 seeded + 1 added − 1 deleted = 2.
        _dialog.BindingNavigatorDeleteItem.PerformClick()
        _dialog.TBCBS_PROFILESBindingNavigatorSaveItem.PerformClick()
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM TBCBS_PROFILES WHERE NAME = 'Orders'"))
        Assert.Equal(2, Scalar("SELECT COUNT(*) FROM TBCBS_PROFILES"))
    End Sub

    <Fact>
    Public Sub Users_OfAProfileAreAddedFromTheFreeUsersAndRemoved()
        ' Invoices has only the admin linked. The free list leaves out that linked user and the
        ' user without the module flag, so the two other flagged users remain, and their Email
        ' column is loaded too.
        Focus(_dialog.GridControl1, "NAME", "Invoices")
        Assert.Equal({"admin"}, _dialog.MyDataset.VWUSER_PROFILE.Rows.Cast(Of DataRow).Select(Function(r) r("USERNAME")))
        Assert.Equal({"bob", "carl"}, _dialog.MyDataset.TBWH_User.Rows.Cast(Of DataRow).Select(Function(r) r("Username")))
        Assert.Equal("bob@example.com", _dialog.MyDataset.TBWH_User.Rows(0)("Email"))
        ' Ticking the Select column of every free row and adding them links both, giving 1 + 2 = 3
        ' rows for profile 1 and an empty free list.
        For Each row As DataRow In _dialog.MyDataset.TBWH_User.Rows
            row("Select") = True
        Next
        _dialog.btnAddUser2Profile.PerformClick()
        Assert.Equal(3, Scalar("SELECT COUNT(*) FROM TBCBS_USER_PROFILE WHERE PROFILE_ID = 1"))
        Assert.Empty(_dialog.MyDataset.TBWH_User.Rows)
        ' DoEvents lets the users grid pick up the refreshed rows before Focus searches it.
        Application.DoEvents()
        Focus(_dialog.GridControl2, "USERNAME", "bob")
        _dialog.btndeleteUserConstructorRel.PerformClick()
        ' Removing a link deletes it from the view and puts that user back into the free list.
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM VWUSER_PROFILE WHERE USERNAME = 'bob'"))
        Assert.Equal({"bob"}, _dialog.MyDataset.TBWH_User.Rows.Cast(Of DataRow).Select(Function(r) r("Username")))
        Focus(_dialog.GridControl1, "NAME", "Orders")
        ' Orders has no links, so its free list holds all three flagged users, the admin included,
        ' while the user without the flag is still left out.
        Assert.Empty(_dialog.MyDataset.VWUSER_PROFILE.Rows)
        Assert.Equal(3, _dialog.MyDataset.TBWH_User.Rows.Count)
    End Sub

    <Fact>
    Public Sub ActiveWindow_IsLinkedToTheProfileAndUnlinked()
        Focus(_dialog.GridControl1, "NAME", "Orders")
        ' Ticking the box starts TimerTest at 5000 ms; each tick reads the foreground window's
        ' process into txtPID and txtProcessName.
        _dialog.chkRunwindowCheck.Checked = True
        Assert.True(_dialog.TimerTest.Enabled)
        Assert.Equal(5000, _dialog.TimerTest.Interval)
        ' xdotool gives the dialog's own window the focus, so the foreground process is the test
        ' process itself.
        Process.Start("xdotool", "windowfocus --sync " & _dialog.Handle.ToString).WaitForExit()
        ' The 7-second deadline is longer than one 5000 ms interval, and the DoEvents loop pumps
        ' messages so the timer tick can run on this thread.
        Dim until As Date = Date.Now.AddSeconds(7)
        While _dialog.txtPID.Text = "" AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(Process.GetCurrentProcess.Id.ToString, _dialog.txtPID.Text)
        Assert.Equal(Process.GetCurrentProcess.ProcessName, _dialog.txtProcessName.Text)
        ' Unticking stops the polling, so the captured name stays in the box while it is linked.
        _dialog.chkRunwindowCheck.Checked = False
        _dialog.btnLinkProcessPRofile.PerformClick()
        ' Profile 2 is Orders, the profile focused at the start of this test.
        Assert.Equal(Process.GetCurrentProcess.ProcessName, Scalar("SELECT PROC_NAME FROM TBCBS_PROFILE_PROCESS WHERE PROFILE_ID = 2"))
        Assert.Equal(Environment.UserName, Scalar("SELECT ADDED_WHO FROM TBCBS_PROFILE_PROCESS WHERE PROFILE_ID = 2"))
        ' DoEvents lets the process list refresh, so the dataset holds exactly the new link before
        ' it is selected and removed.
        Application.DoEvents()
        Assert.Single(_dialog.MyDataset.TBCBS_PROFILE_PROCESS.Rows)
        Focus(_dialog.GridControl3, "PROC_NAME", Process.GetCurrentProcess.ProcessName)
        _dialog.btndeleteProcessProfileLink.PerformClick()
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM TBCBS_PROFILE_PROCESS"))
    End Sub
End Class
