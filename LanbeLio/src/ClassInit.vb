' Runs the application's startup chain: logger setup, database connection, and user login with
' module and license checks. InitDatabase opens the connection. When no connection string exists,
' it shows the basic configuration dialog, retries, then calls InitBasics. InitUserLogin looks the
' user up, checks the module flag and refreshes license data through clsLicense. It then records
' the login in the database and compares the number of logged-in users with the license count.
' Results pass through the shared properties of modCurrent, such as USER_GUID, LICENSE_COUNT and
' ERROR_INIT, which later steps read.
Imports BeldaNo
Public Class ClassInit
    Public _lizenzManager As clsLicenseManager

    Public Sub InitLogger()
        ' An empty location selects the default Log folder under the user's application data, and
        ' True keeps earlier entries in the same day's file.
        ClassLogger.Init("", "", True)
    End Sub

    Public Function InitDatabase()

        clsDatabase.GUI = True
        Dim ok As Boolean

        If MyConnectionString <> String.Empty Then
            ok = clsDatabase.Init(MyConnectionString, False)
        Else
            ' With no connection string the basic configuration dialog is shown modally, and the
            ' connection is retried with whatever MyConnectionString holds once the dialog closes.
            MsgBox("No Databaseconnection configured. (First Start or Appdata not accessible)" & vbNewLine & "Basic-Config will be loaded.", MsgBoxStyle.Information)
            ERROR_INIT = "NO DB-CONNECTION"


            frmConfig_Basic.ShowDialog()

            ok = clsDatabase.Init(MyConnectionString, False)

            ' An exception thrown by InitBasics is not caught here and propagates to the caller of
            ' InitDatabase.
            Call InitBasics()
        End If

        If ok = False Then
            ' Replaces the NO DB-CONNECTION marker set above when the retried connection also
            ' fails.
            ERROR_INIT = "FAILED DBCONNECTION"

            MsgBox("Error in init database. (Connection failed) More information in the logfile.", MsgBoxStyle.Critical)
            Return False
        End If


        Return True
    End Function

    Public Function InitBasics()
        Dim ok As Boolean

        ok = LoadMyConfig()

        If Not ok Then
            'fehler
            Throw New Exception("Unexpected error inm Initialisieren der Basis-Einstellungen. Weitere Informationen finden Sie in der Logdatei.")
        End If

        ' Reached only after LoadMyConfig succeeds, so the result is False there; a failed load
        ' raises an exception instead.
        Return False
    End Function

    Public Shared Function InitUserLogin(Optional ByVal _User As String = "")

        Try
            Dim sSql, msg As String

            Dim dt As DataTable
            Dim ok As Boolean
            Dim o As Object

            ' Without an argument, or with an empty string, the Windows login name is used.
            If _User = "" Then
                USER_USERNAME = Environment.UserName
            Else
                USER_USERNAME = _User
            End If

            ' Single quotes are doubled so a name containing a quote stays inside the SQL literal,
            ' and LOWER on both sides makes the match case-insensitive.
            sSql = String.Format("SELECT * FROM TBDD_USER WHERE (LOWER(USERNAME) = LOWER('{0}'))", USER_USERNAME.Replace("'", "''"))

            ClassLogger.Add(">> Login time: " & Now.ToString, False)
            ClassLogger.Add(">> Username: " & USER_USERNAME, False)

            dt = clsDatabase.Return_Datatable(sSql, True)


            ' An unknown user ends the login with False before any login row is written.
            If dt.Rows.Count = 0 Then
                ClassLogger.Add(" - User '" & USER_USERNAME & "' not listed in Useradminsitration!", False)
                msg = String.Format("You are not listed in the Useradministration." & vbNewLine & "Please contact the admin.")
                MsgBox(msg, MsgBoxStyle.Exclamation)
                Return False
            End If

            USER_GUID = dt.Rows(0).Item("GUID")
            USER_LANGUAGE = dt.Rows(0).Item("LANGUAGE")

            'modules
            DT_CLIENT_USER = clsDatabase.Return_Datatable("SELECT T.*, T1.CLIENT_NAME FROM TBDD_CLIENT_USER T,TBDD_CLIENT T1 WHERE T.CLIENT_ID = T1.GUID AND T.USER_ID = " & USER_GUID, True)


            ' The per-user module flag decides access; the refusal text is German for de-DE and
            ' English for any other language.
            ok = dt.Rows(0).Item("MODULE_DDCBSEARCHER")

            If Not ok Then
                ClassLogger.Add(" - User: " & USER_USERNAME & " nicht für Modul freigegben!", False)
                msg = String.Format("Sie sind nicht für die Nutzung dieses Moduls freigeschaltet." & vbNewLine & "Bitte setzen Sie sich mit dem Systembetreuer in Verbindung!")
                If USER_LANGUAGE <> "de-DE" Then
                    msg = String.Format("You are not authorized for using this module." & vbNewLine & "Please contact the admin.")
                End If
                MsgBox(msg, MsgBoxStyle.Exclamation, "Attention:")
                Return False
            End If
            'modules

            Call clsLicense.Refresh_Licence(0)

            sSql = String.Format("UPDATE TBDD_USER SET LOGGED_IN = 1, LOGGED_WHERE = '{0}' WHERE GUID = {1}", Environment.MachineName.Replace("'", "''"), USER_GUID)

            clsDatabase.Execute_non_Query(sSql, False)

            ' Deleting this user's old row before the insert leaves one login row per user for
            ' this module, so earlier sessions do not inflate the count below.
            sSQL = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE= 'Clipboard-Searcher'"
            If clsDatabase.Execute_non_Query(sSQL, True) = True Then
            End If

            sSql = "INSERT INTO TBDD_USER_MODULE_LOG_IN (USER_ID,CLIENT_ID,MODULE,VERSION_CLIENT,MACHINE_NAME) VALUES ({0},{1},'Clipboard-Searcher','{2}','{3}')"
            sSql = String.Format(sSql, USER_GUID, 0, My.Application.Info.Version.ToString, Environment.MachineName.Replace("'", "''"))
            clsDatabase.Execute_non_Query(sSql, False)

            USER_IS_ADMIN = dt.Rows(0).Item("RECORD_ADMIN")
            If USER_IS_ADMIN = True Then
                ' An admin with ESC_Hidden set runs the whole login once more. Clearing the flag
                ' first stops the recursion after one level, and the inner call's result is
                ' discarded.
                If ESC_Hidden = True Then

                    ESC_Hidden = False
                    If USER_USERNAME <> "" Then
                        InitUserLogin(USER_USERNAME)
                    End If

                End If
            End If


            WD_UNICODE = clsDatabase.Execute_Scalar("SELECT WD_UNICODE FROM TBCS_CONFIGURATION WHERE GUID = 1", False)

            'users
            sSql = String.Format("SELECT COUNT(*) AS Expr1 " & _
                                    "FROM TBDD_USER_MODULE_LOG_IN " & _
                                    "WHERE UPPER(MODULE) = UPPER('Clipboard-Searcher') AND CLIENT_ID = {0}", 0)

            ' The count includes the row just inserted for the current user.
            o = clsDatabase.Execute_Scalar(sSql, False)
            USERS_LOGGED_IN = CInt(o)

            If LogErrorsOnly = False Then
                ClassLogger.Add(" >> User# logged in: " & o.ToString, False)
            End If

            ' Example: 5 licenses and 6 login rows trigger the warning. The LICENSE_EXPIRED test
            ' skips this check for an expired license, whose count Refresh_Licence has set to 0.
            If LICENSE_COUNT < USERS_LOGGED_IN And LICENSE_EXPIRED = False Then
                msg = String.Format("Die Anzahl der aktuell angemeldeten User (" & USERS_LOGGED_IN.ToString & ") überschreitet die Anzahl der aktuellen Lizenzen!" & vbNewLine & "Anzahl der Lizenzen: " & LICENSE_COUNT.ToString & vbNewLine & "Bitte setzen Sie sich mit dem Systembetreuer in Verbindung!")
                If USER_LANGUAGE <> "de-DE" Then
                    msg = String.Format("The number of logged Users (" & USERS_LOGGED_IN.ToString & ") exceeds the number of licenses." & vbNewLine & "Number of licenses: " & LICENSE_COUNT.ToString & vbNewLine & "Please contact Your admin!")
                End If
                MsgBox(msg, MsgBoxStyle.Exclamation)

                ClassLogger.Add(" >> The number of logged Users (" & USERS_LOGGED_IN.ToString & ") exceeds the number of licenses (" & LICENSE_COUNT & ") ", False)

                ' Admins only get the warning and go on to return True; other users have their
                ' login row deleted and are refused.
                If USER_IS_ADMIN = False Then

                    sSQL = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE= 'Clipboard-Searcher'"
                    clsDatabase.Execute_non_Query(sSQL, True)

                    ClassLogger.Add(" - logged out the user", False)
                    Return False

                End If


            End If

            Return True

        Catch ex As Exception
            ' Any failure, such as a missing column or a row value that cannot be converted, is
            ' logged and ends in False.
            ClassLogger.Add("Unexpected Error in InitUserLogin: " & ex.Message, True)
            MsgBox("Unexpected Error in InitUserLogin: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
End Class
