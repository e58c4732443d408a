' Opens a windream session in one of three ways and keeps it in shared fields, and merges new
' values into a document's vector index. Each login path creates a WMConnect object and logs in.
' On success it stores the session, connection and server name in MY_WDSESSION, MY_WDCONNECT and
' WD_SERVER, sets SESSION_CREATED, switches off WMObject events and loads the document object
' types into oObjecttypes. The shared fields stay unset until one login succeeds.
' Return_VektorArray reads the stored vector values, converts each through Convert_VectorType and
' appends new ones, skipping duplicates.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports WMOBRWSLib
Imports WMOSRCHLib

Public Class clsWindream

    '-------------------------------------------------------------------------------
    '--------- Diese Klasse dient als Wrapper-Klasse für alle Windream-Objekte ----
    '-------------------------------------------------------------------------------

    Const DEBUG As Integer = 0
    Const AUS As Integer = 0
    Const WINDREAM As Integer = 1
    Const VARIABLEN As Integer = 2

#Region "INSTANCE VARIABLES-----------------------------------------------------------------------------------"

    ''' <summary>
    ''' Holds the WMConnect object of the last successful login; it is late-bound, so its members
    ''' are resolved at run time.
    ''' </summary>
    Public Shared MY_WDCONNECT

    Public Shared MY_WDSESSION

    ''' <summary>
    ''' Becomes True only after a login reports aLoggedin; CreateSession_AsUser and Create_Session
    ''' reset it to False before they try.
    ''' </summary>
    Public Shared SESSION_CREATED As Boolean = False

#End Region


#Region "WMOBJECT-INSTANCE-VARIABLES--------------------------------------------------------------------------"
    'Variable für das Instanzieren der Windream WMObjects:
    '
    Const WMObjectStreamOpenModeReadWrite As Integer = 2

    'Windream - Variablen: --------------------------------------------------------
    '
    Const WMObjectVariableValueTypeUndefined = 0
    Const WMObjectVariableValueTypeString = 1
    Const WMObjectVariableValueTypeInteger = 2
    Const WMObjectVariableValueTypeFloat = 3
    Const WMObjectVariableValueTypeBoolean = 4
    Const WMObjectVariableValueTypeDate = 5
    Const WMObjectVariableValueTypeFixedPoint = 6
    Const WMObjectVariableValueTypeTimeStamp = 7
    Const WMObjectVariableValueTypeCurrency = 8
    Const WMObjectVariableValueTypeTime = 9
    Const WMObjectVariableValueTypeVariant = 10
    ''' <summary>
    ''' The low 12 bits of a variable type give the base type and the higher bits give the flags, so
    ''' 4098 And 4095 = 2 (Integer) and 4098 And -4096 = 4096 (Vector).
    ''' </summary>
    Const WMObjectVariableValueTypeMask = 4095
    Const WMObjectVariableValueFlagMask = -4096
    ''' <summary>
    ''' A vector type is this flag added to a base type, so 4097 is a string vector and 4099 a float
    ''' vector, matching the cases in Convert_VectorType.
    ''' </summary>
    Const WMObjectVariableValueTypeVector = 4096
    Const WMObjectVariableValueTypeFulltext = 8192
    Const WMObjectVariableValueTypeDefaultValue = 16384

    Public Shared oBrowser As New WMOBRWSLib.ServerBrowser

    Public Shared oObjecttypes As WINDREAMLib.WMObjects

    Public Shared MY_WDOBJECTTYPE As String

    Public Shared CURRENT_WMOBJECT As WINDREAMLib.WMObject

    Public Shared WD_SERVER

#End Region

#Region "WMOBJECT-ACCESSRIGHT-VARIABLES-----------------------------------------------------------------------"

    Private Const REL_Document_AccessRight As String = "AccessRight"
    Private Const COL_AccessRight_AccessRightID As String = "dwAccessRightID"
    Private Const COL_AccessRight_AccessRight As String = "dwAccessRight"
    Private Const REL_AccessRight_UserOrGroup As String = "AccessRightUserOrGroup"

    Private Const WMAccessRightUndefined = 0
    Private Const WMAccessRightRead = 1
    Private Const WMAccessRightWrite = 2
    Private Const WMAccessRightAdmin = 4
    ''' <summary>
    ''' 1 + 2 + 4 = 7, with every single right bit set.
    ''' </summary>
    Private Const WMAccessRightAllRights = (WMAccessRightRead + WMAccessRightWrite + WMAccessRightAdmin)


#End Region
#Region "WMOSearch - Variables"

    Private Shared oController As New WMOSRCHLib.WMOSearchController
    Private Shared dwAccessRight

#End Region

    ''' <summary>
    ''' Logs in with the service account stored in TBPMO_SERVICE_RIGHT_CONFIG and marks the session
    ''' as an admin session. Returns True on login, False on a failed login or exception, and
    ''' Nothing when an Err.Number check after CreateObject is nonzero.
    ''' </summary>
    Public Shared Function PMO_CREATE_PERSONIFIED_LOGIN()

        Try
            Dim oConnect
            Dim oUserIdentity
            Dim oSession

            oConnect = CreateObject("Windream.WMConnect")
            oConnect.ModuleId = 9

            ' Err.Number is checked after each step, and a nonzero value logs the error and ends
            ' the function.
            If Err.Number Then
                Dim msg As String = "Error in CreateObject (aConnect) - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return Nothing
            End If

            oUserIdentity = CreateObject("WMOTool.WMUserIdentity")

            If Err.Number Then
                Dim msg As String = "Error in CreateObject('WMOTool.WMUserIdentity') - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return Nothing
            End If
            Dim gSQL As String = "select * from TBPMO_SERVICE_RIGHT_CONFIG where GUID = 1"
            Dim dt_user As DataTable = clsDatabase.Return_Datatable(gSQL, False)
            ' If the query returns Nothing or not exactly one row, the identity gets no domain,
            ' user, password or server, and Login is still called with it.
            If Not dt_user Is Nothing Then
                If dt_user.Rows.Count = 1 Then
                    oUserIdentity.aDomain = dt_user.Rows(0)("AD_DOMAIN")
                    oUserIdentity.aUserName = dt_user.Rows(0)("AD_USER")
                    Dim mcr As New clsEncryption("<ENCRYPTION_KEY>")
                    ' A password that cannot be decrypted is replaced by an empty string, so the
                    ' login is still attempted.
                    Try
                        oUserIdentity.aPassword = mcr.DecryptData(dt_user.Rows(0)("AD_USER_PW"))
                    Catch ex As Exception
                        clsLogger.Add("- the Password could not be decrypted", False)
                        oUserIdentity.aPassword = ""
                    End Try
                    oUserIdentity.aServerName = dt_user.Rows(0)("AD_SERVER")
                End If
            End If

            oSession = oConnect.Login(oUserIdentity)

            Dim oSessionuserid

            If Err.Number Then
                Dim msg As String = "Error in Connect.Login(aUserId) - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return False
            End If

            oSessionuserid = oSession
            ' Only a session that reports aLoggedin is stored; a failed login leaves the shared
            ' fields from any earlier session as they were.
            If oSession.aLoggedin = True Then
                MY_WDSESSION = oSessionuserid
                SESSION_CREATED = True
                MY_WDCONNECT = oConnect
                WD_SERVER = oUserIdentity.aServerName
                ' ADMIN_SESSION lives in modCurrent and is set only by this login path.
                ADMIN_SESSION = True
                ' A failure to switch off events or to read object types is only logged. The login
                ' still counts as successful, and oObjecttypes keeps its previous value.
                Try
                    MY_WDSESSION.SwitchEvents(WINDREAMLib.WMCOMEvent.wmEventWMObject, False)
                    oObjecttypes = MY_WDSESSION.GetWMObjectTypes(WINDREAMLib.WMEntity.wmEntityDocument)
                Catch ex As Exception
                    clsLogger.Add("Could not get Objecttypes: " & ex.Message, True)
                End Try
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Dim msg As String = "Unexpected Error in GetWMSessionAsUser: " & ex.Message
            clsLogger.Add(msg, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as PMO_CREATE_PERSONIFIED_LOGIN but with caller-supplied credentials, and without
    ''' setting ADMIN_SESSION.
    ''' </summary>
    Public Shared Function CreateSession_AsUser(Domain, ServerName, UserName, Password)
        Try
            SESSION_CREATED = False
            Dim oConnect
            Dim oUserIdentity
            Dim oSession
            oConnect = CreateObject("Windream.WMConnect")
            oConnect.ModuleId = 9
            If Err.Number Then
                Dim msg As String = "Error in CreateObject (aConnect) - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return Nothing
            End If
            oUserIdentity = CreateObject("WMOTool.WMUserIdentity")
            If Err.Number Then
                Dim msg As String = "Error in CreateObject('WMOTool.WMUserIdentity') - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return Nothing
            End If
            oUserIdentity.aDomain = Domain
            oUserIdentity.aServerName = ServerName
            oUserIdentity.aUserName = UserName
            oUserIdentity.aPassword = Password
            oSession = oConnect.Login(oUserIdentity)
            Dim oSessionuserid
            If Err.Number Then
                Dim msg As String = "Error in Connect.Login(aUserId) - Err.Number: " & Err.Number & vbCrLf & Err.Description
                clsLogger.Add(msg, True)
                Return False
            End If
            oSessionuserid = oSession
            If oSession.aLoggedin = True Then
                MY_WDSESSION = oSessionuserid
                SESSION_CREATED = True
                MY_WDCONNECT = oConnect
                WD_SERVER = oUserIdentity.aServerName


                Try
                    MY_WDSESSION.SwitchEvents(WINDREAMLib.WMCOMEvent.wmEventWMObject, False)
                    oObjecttypes = MY_WDSESSION.GetWMObjectTypes(WINDREAMLib.WMEntity.wmEntityDocument)
                Catch ex As Exception
                    clsLogger.Add("Could not get Objecttypes: " & ex.Message, True)
                End Try
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Dim msg As String = "Unexpected Error in GetWMSessionAsUser: " & ex.Message
            clsLogger.Add(msg, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Logs in on the server that the windream server browser reports as current. It creates the
    ''' session object on that server and logs in through LoginSession instead of a WMUserIdentity.
    ''' </summary>
    Shared Function Create_Session()
        Try
            SESSION_CREATED = False
            Dim BrowserObj As Object = CreateObject("WMOBrws.ServerBrowser")
            'Get Server-Name
            Dim tServerName As String = BrowserObj.GetCurrentServer

            ' Try to instanciate a new WMConnecct object
            Dim windreamConnect
            Try
                ' Each CreateObject is wrapped separately so the log names the object that failed;
                ' either failure returns False.
                windreamConnect = CreateObject("Windream.WMConnect")
            Catch ex As Exception
                clsLogger.Add("Error in Create windreamConnect: " & ex.Message, True)
                Return False
            End Try

            ' Try to instanciate a new WMSession
            Dim windreamSession
            Try
                windreamSession = CreateObject("Windream.WMSession", tServerName)
            Catch ex As Exception
                clsLogger.Add("Error in Create windream Session: " & ex.Message, True)
                Return False
            End Try

            ' Any exception during login is logged as an existing login. The result is then True
            ' if a session from an earlier call is still held in MY_WDSESSION, and SESSION_CREATED
            ' stays False in that case.
            Try
                '  Try to login on windream-Server
                windreamConnect.LoginSession(windreamSession)
                Dim tLoggedIn = windreamSession.aLoggedin

                If tLoggedIn Then
                    MY_WDSESSION = windreamSession
                    SESSION_CREATED = True
                    MY_WDCONNECT = windreamConnect
                    WD_SERVER = tServerName

                    Try
                        MY_WDSESSION.SwitchEvents(WINDREAMLib.WMCOMEvent.wmEventWMObject, False)
                        oObjecttypes = MY_WDSESSION.GetWMObjectTypes(WINDREAMLib.WMEntity.wmEntityDocument)
                    Catch ex As Exception
                        clsLogger.Add("Could not get Objecttypes: " & ex.Message, True)
                    End Try
                    Return True
                Else
                    clsLogger.Add(">> Login on dms-Server failed", True)
                    Return False
                End If

            Catch ex As Exception
                clsLogger.Add("User is already logged in!'" & Err.Description & "'", True)
                If Not IsNothing(MY_WDSESSION) Then
                    Return True
                Else
                    Return False
                End If

            End Try
        Catch ex As Exception
            clsLogger.Add("Unexpected Error in Create Session: " & ex.Message, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a text value into the .NET type that matches a vector variable type (vector flag 4096
    ''' plus base type). Unlisted types and the string-like cases return the text unchanged.
    ''' </summary>
    Public Shared Function Convert_VectorType(vType As Object, value As String)
        Select Case vType
            Case 36865
                Return value
            Case 4097
                Return value
            Case 4098
                ' Spaces are removed first, so "1 200" becomes 1200.
                value = value.ToString.Replace(" ", "")
                Return CInt(value)
            Case 4099 ' Kommazahl
                ' Example: "1 234.5" loses its space and its point becomes a comma, giving
                ' "1234,5". CDbl parses it under the current culture, so the result is 1234.5 only
                ' where the decimal separator is a comma.
                value = value.Replace(" ", "")
                Return CDbl(value.Replace(".", ","))
            Case 4100
                Return CBool(value)
            Case 4101
                Return CDate(value)
            Case 4107
                Return Convert.ToInt64(value)
            Case 4103
                Return value
            Case Else
                Return value
        End Select


    End Function

    ''' <summary>
    ''' Builds the full value list for a vector index: the current values of vktIndexName on
    ''' oDocument, followed by the entries of arr_Indexwerte, each converted with vType. Nothing
    ''' entries are skipped, and a new value equal to one already in the list is logged and left
    ''' out, so stored {A, B} plus new {B, C} gives {A, B, C}. Returns Nothing on an exception or
    ''' when nothing is collected.
    ''' </summary>
    Shared Function Return_VektorArray(oDocument As WINDREAMLib.WMObject, vktIndexName As String, arr_Indexwerte As Object, vType As Object) As Object
        Try

            Dim icounter As Integer
            Dim arr_Vektorwerte()

            Dim isEmpty As Boolean = False

            icounter = 0
            Dim myListe As Object = oDocument.GetVariableValue(vktIndexName)
            If Not myListe Is Nothing Then
                ' Only an Object array of stored values is merged; any other non-Nothing result
                ' skips both loops, and the function returns Nothing.
                If myListe.GetType.ToString.Contains("System.Object") Then
                    For Each Var0 In myListe
                        If Not Var0 Is Nothing Then
                            ' The array grows by one slot for each kept value, and icounter always
                            ' holds the next free index.
                            ReDim Preserve arr_Vektorwerte(icounter)
                            arr_Vektorwerte(icounter) = Convert_VectorType(vType, CStr(Var0))
                            icounter += 1
                        End If
                    Next


                    For Each var In arr_Indexwerte
                        If Not var Is Nothing Then
                            ' A value already present is logged and not added again. A stored list
                            ' without values leaves the array Nothing until the first one is added.
                            If arr_Vektorwerte Is Nothing OrElse Not arr_Vektorwerte.Contains(Convert_VectorType(vType, CStr(var))) Then
                                ReDim Preserve arr_Vektorwerte(icounter)
                                arr_Vektorwerte(icounter) = Convert_VectorType(vType, CStr(var))
                                icounter += 1

                            Else
                                clsLogger.Add(" >> Value '" & var.ToString & "' already existing in vectorfield", False)
                            End If
                        End If
                    Next
                End If
            Else
                ' With no stored value, only the new entries are collected, and the same duplicate
                ' check applies among them.
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> vectorfield is empty....", False)
                For Each var In arr_Indexwerte
                    If Not var Is Nothing Then
                        If Not arr_Vektorwerte Is Nothing Then
                            If Not arr_Vektorwerte.Contains(Convert_VectorType(vType, CStr(var))) Then
                                ReDim Preserve arr_Vektorwerte(icounter)
                                arr_Vektorwerte(icounter) = Convert_VectorType(vType, CStr(var))
                                icounter += 1
                            Else
                                clsLogger.Add(" >> Value '" & var.ToString & "' already existing in Array", False)
                            End If
                        Else
                            ReDim Preserve arr_Vektorwerte(icounter)
                            arr_Vektorwerte(icounter) = Convert_VectorType(vType, CStr(var))
                            icounter += 1
                        End If
                    End If
                Next
            End If

            Return arr_Vektorwerte
        Catch ex As Exception
            clsLogger.Add("unexpected error in ClassWindream.Return_VektorArray: " & ex.Message, True)
            ' Exit Function leaves the Object result unset, so callers receive Nothing after an
            ' error.
            Exit Function
        End Try

    End Function

End Class
