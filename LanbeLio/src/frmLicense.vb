' Gates license editing behind a password. The load handler shows only the password prompt, and
' OpenLicenseManager, reached by the button or the Enter key, reveals the license group on a
' match. It picks the client whose license is edited and stores it in CLIENT_ID, using a combo box
' when the shared client table has several rows or taking it directly when there is one.
' Refresh_Licence loads that client's count and expiry into the controls. The new-licenses button
' encodes them, writes them back to the client row, then refreshes with a confirmation.
Imports BeldaNo
Public Class frmLicense

    Private Sub btnPW_check_Click(sender As Object, e As EventArgs) Handles btnPW_check.Click
        OpenLicenseManager()
    End Sub

    Public Sub OpenLicenseManager()
        ' An empty entry is ignored silently, without the wrong-password message.
        If txtPW.Text = "" Then
            Exit Sub
        End If
        If txtPW.Text = "<MASTER_PASSWORD>" Then
            grbBoxlicense.Visible = True
            ' Passes Neu False, so the license values load without a confirmation box.
            Refresh_Licence(False)
            lblPW.Visible = False
            txtPW.Visible = False
            btnPW_check.Visible = False

            ' With zero rows neither branch runs, and CLIENT_ID keeps its current value.
            If DT_CLIENT_USER.Rows.Count > 1 Then
                ' #Clients in CB anzeigen
                lblClient.Visible = True
                cmbClients.Visible = True
                Try
                    ' Setting DataSource can raise SelectedIndexChanged, which sets CLIENT_ID and
                    ' refreshes the license fields.
                    cmbClients.DataSource = DT_CLIENT_USER
                    cmbClients.DisplayMember = DT_CLIENT_USER.Columns("CLIENT_NAME").ColumnName
                    cmbClients.ValueMember = DT_CLIENT_USER.Columns("CLIENT_ID").ColumnName     ' GUID
                Catch ex As Exception
                    MsgBox("Unexpected Error in Loading Clients: " & ex.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle))
                End Try
            ElseIf DT_CLIENT_USER.Rows.Count = 1 Then
                lblClient.Visible = False
                cmbClients.Visible = False
                ' The sole row's id is taken without showing the chooser.
                CLIENT_ID = DT_CLIENT_USER.Rows(0).Item("CLIENT_ID")
            End If
        Else
            grbBoxlicense.Visible = False
            MsgBox("Das eingegebene Passwort stimmt nicht überein!", CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), "Falsche Eingabe:")
            txtPW.Text = ""
            txtPW.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Client row id used both by the UPDATE's WHERE clause and by Refresh_Licence; it is 0 until a
    ''' client is set.
    ''' </summary>
    Dim CLIENT_ID As Integer

    Private Sub btnnewLicenses_Click(sender As Object, e As EventArgs) Handles btnnewLicenses.Click
        Try
            _lizenzManager = New clsLicenseManager("<LICENSE_KEY>", "")
            If txtNewlicences.Text = "" Then Exit Sub
            ' The count and the date picker's text are joined with '#' before encoding, so a count
            ' of 25 gives "25#" followed by the date text.
            Dim verschlüsselterCode As String = _lizenzManager.EncodeLicenseKey(txtNewlicences.Text + "#" + dtpGueltig_GI.Text, "<LICENSE_KEY>")  ' Keyword
            ' Single quotes in the encoded text are doubled so the SQL string literal stays
            ' intact.
            Dim SQL As String = String.Format("UPDATE TBDD_CLIENT SET LICENSE_DDCBSEARCHER = '" + verschlüsselterCode.Replace("'", "''") + "' WHERE GUID = {0}", CLIENT_ID)
            ' Only a successful update triggers the refresh with Neu True, which can show the
            ' renewed message.
            If clsDatabase.Execute_non_Query(SQL, False) = True Then Refresh_Licence(True)
        Catch ex As Exception
            MsgBox(ex.Message, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), "Fehler bei New Licenses:")
        End Try
    End Sub
    Public _lizenzManager As clsLicenseManager

    Public Sub Refresh_Licence(Neu As Boolean)
        Dim msg As String
        Try
            Call clsLicense.Refresh_Licence(CLIENT_ID)
            ' LICENSE_COUNT and LICENSE_DATE are read right after the refresh call for the current
            ' CLIENT_ID.
            txtNewlicences.Text = LICENSE_COUNT
            dtpGueltig_GI.Value = LICENSE_DATE
            If Neu = True Then
                ' A refreshed count of 0 shows no message.
                If LICENSE_COUNT > 0 Then
                    msg = "Die Lizenz wurde aktualisiert!" & vbNewLine & Now()
                    ' Any language other than de-DE gets the English text.
                    If Not USER_LANGUAGE = "de-DE" Then msg = "The license was renewed!" & vbNewLine & Now()
                    MsgBox(msg, vbInformation + vbOKOnly, "License renewed:")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "Error in licensemanager:")
        End Try
    End Sub

    Private Sub frmLicense_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            grbBoxlicense.Visible = False

            lblPW.Visible = True
            txtPW.Visible = True
            btnPW_check.Visible = True
            txtPW.Text = ""

        Catch ex As Exception
            MsgBox(ex.Message, CType(MsgBoxStyle.Exclamation + +MsgBoxStyle.OkOnly, MsgBoxStyle), "Fehler bei Formular Load:")
        End Try

    End Sub

    Private Sub frmLicense_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Enter Then
            If txtPW.Focus = True Then
                Call OpenLicenseManager()
            End If
        End If
    End Sub

    Private Sub cmbClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbClients.SelectedIndexChanged
        ' Index -1 occurs when the list is empty or being rebound, so there is no value to read.
        If cmbClients.SelectedIndex = -1 Then Exit Sub
        Try
            CLIENT_ID = cmbClients.SelectedValue
            Refresh_Licence(False)
        Catch ex As Exception
            ' If the selected value cannot be converted, the id becomes 99 and no refresh is done.
            CLIENT_ID = 99
        End Try
    End Sub
End Class
