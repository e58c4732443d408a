' Reads metadata from a document-management server through WINDREAMLib: index names and object
' types, attribute type codes, document and folder existence, a user's access letters on a
' document, and the results of a stored search profile. The document lookups first run
' CHECK_SESSION, which builds the shared MY_WDSESSION if it is missing. Paths not starting with a
' backslash lose their first two characters before lookup. GetSearchDocuments runs WDFile_exists
' first and then opens a separate session per search on the server copied into WD_SERVER. Failures
' never escape as exceptions; callers get Nothing, False or -10, reported by message box or by
' clsLogger.
Imports BeldaNo.clsWindream
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class clsWD_GET
#Region "CONSTANTS"


    'windream-constants that should have been in the wdwmtype.tlb
    'meanwhile they are
    Private Const WMObjectStreamOpenModeReadWrite As Integer = 2

    ' /*----------------------------------------------------------------------------*/
    ' /* variable value types                                                       */
    ' /* s.a. WMObjectVariableValueType enum in wdwmtype.tlb library                */
    ' /*----------------------------------------------------------------------------*/
    Private Const WMObjectVariableValueTypeUndefined As Integer = 0
    Private Const WMObjectVariableValueTypeString As Integer = 1
    Private Const WMObjectVariableValueTypeInteger As Integer = 2
    Private Const WMObjectVariableValueTypeFloat As Integer = 3
    Private Const WMObjectVariableValueTypeBoolean As Integer = 4
    Private Const WMObjectVariableValueTypeDate As Integer = 5
    Private Const WMObjectVariableValueTypeFixedPoint As Integer = 6
    Private Const WMObjectVariableValueTypeTimeStamp As Integer = 7
    Private Const WMObjectVariableValueTypeCurrency As Integer = 8
    Private Const WMObjectVariableValueTypeTime As Integer = 9
    Private Const WMObjectVariableValueTypeVariant As Integer = 10

    'masks
    Private Const WMObjectVariableValueTypeMask As Integer = &HFFF&
    ''' <summary>
    ''' This literal is a negative Integer (-4096) and is the exact bitwise complement of the type
    ''' mask, so the two masks together cover all 32 bits.
    ''' </summary>
    Private Const WMObjectVariableValueFlagMask As Integer = &HFFFFF000
    Private Const WMObjectVariableValueTypeVector As Integer = &H1000
    Private Const WMObjectVariableValueTypeFulltext As Integer = &H2000
    Private Const WMObjectVariableValueTypeDefaultValue As Integer = &H4000

    'Relations
    'Document->AccessRight
    Private Const REL_Document_AccessRight As String = "AccessRight"

    'AccessRight Collumns
    Private Const COL_AccessRight_AccessRightID As String = "dwAccessRightID"
    Private Const COL_AccessRight_AccessRight As String = "dwAccessRight"

    'Relation AccessRight->UserOrGroup
    Private Const REL_AccessRight_UserOrGroup As String = "AccessRightUserOrGroup"

    ''' <summary>
    ''' Rights are bit flags that combine with Or, so AllRights 7 equals Read 1 Or Write 2 Or Admin
    ''' 4.
    ''' </summary>
    Private Const WMAccessRightUndefined As Integer = 0 ''No rights are undefined
    Private Const WMAccessRightRead As Integer = 1 ''Right to read the object.
    Private Const WMAccessRightWrite As Integer = 2 ''Right to modify or create the object.
    Private Const WMAccessRightAdmin As Integer = 4 ''Right to create objects in and administer the object, for example to change access rights.
    Private Const WMAccessRightAllRights As Integer = 7 ''All rights User has all rights. Returned only by GetActualAccess.

    Private Const DEBUG As Integer = 0

    Private Const AUS As Integer = 0
    Private Const WINDREAM As Integer = 1
    Private Const VARIABLEN As Integer = 2

#End Region 'END CONSTANTS

    ''' <summary>
    ''' These two fields are untyped and so late-bound; oConnect is filled from MY_WDCONNECT each
    ''' time GetSearchDocuments runs.
    ''' </summary>
    Public Shared oConnect
    Public Shared oSession
    Public _inited
    ''' <summary>
    ''' These COM objects are created once when the type is first used; GetSearchDocuments replaces
    ''' oController with a new instance on every call.
    ''' </summary>
    Public Shared oBrowser As WMOBRWSLib.ServerBrowser = New WMOBRWSLib.ServerBrowser
    Private Shared oController As WMOSRCHLib.WMOSearchController = New WMOSRCHLib.WMOSearchController
    Public Shared _WDObjekttyp As String
    Private Shared aktWMObject As WINDREAMLib.WMObject
    Public Shared STREAM_OBJECT As WINDREAMLib.WMObject
    ''' <summary>
    ''' Copied from clsWindream.WD_SERVER before each search, so it reflects the server of the last
    ''' GetSearchDocuments call.
    ''' </summary>
    Public Shared WD_SERVER
    Public Shared CURRENT_WMObject As WINDREAMLib.WMObject
    ''' <summary>
    ''' Shared across all calls; it holds the rights value of the access entry most recently read by
    ''' Get_File_Rights.
    ''' </summary>
    Private Shared dwAccessRight


    'Gets the Indices of an object type by its name
    'IN:    name of objecttype
    'OUT:   Array of all Indices
    Public Shared Function GetIndicesByObjecttype(Objecttype_name As String) As String()

        Try

            ' The object type is found by name in the shared session; its TypeAttributes relation
            ' has one entry per index attached to the type.
            Dim oObject As WINDREAMLib.WMObject = MY_WDSESSION.GetWMObjectByName(WINDREAMLib.WMEntity.WMEntityObjectType, Objecttype_name)
            Dim oRelation As WINDREAMLib.WMObjectRelation = oObject.GetWMObjectRelationByName("TypeAttributes")

            ' With a count of zero the upper bound is -1, which declares an empty array, so a type
            ' without indices returns an empty array, not Nothing.
            Dim anArray(oRelation.Count - 1) As String
            Dim oRelpage As WINDREAMLib.WMObject
            Dim oAtt As WINDREAMLib.WMObjectRelationClass
            Dim i As Integer

            For i = 0 To oRelation.Count - 1

                oRelpage = oRelation.Item(i)
                oAtt = oRelpage.GetWMObjectRelationByName("Attribute")
                Dim wmObject As WINDREAMLib.WMObject
                wmObject = oAtt.Item(0)    ' Rel "dokGroupAttributevalue" kann nur einen Wert enthalten!

                ' Each slot keeps the relation's order, so index i of the result matches entry i
                ' of TypeAttributes.
                anArray(i) = wmObject.aName
            Next

            Return anArray

        Catch ex As Exception
            ' Any lookup failure, such as an unknown type name, ends in a blocking message box and
            ' a Nothing result, so callers must check for Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error Reading windream-indices")
            Return Nothing


        End Try

    End Function

    'Gets us the Objecttypes
    Public Shared Function GetObjecttypesAsObjects() As WINDREAMLib.WMObjects
        Try
            ' Returns the collection already held by clsWindream; it does not query the server, so
            ' its contents depend on when clsWindream filled it.
            Return clsWindream.oObjecttypes
        Catch ex As Exception
            MsgBox("Errormessage:" + vbNewLine + ex.Message, MsgBoxStyle.Critical, "Fehler beim Auslesen der Objekttypen")
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns Nothing when no session exists and none could be built, 1 when it built a new one,
    ''' and 2 when one already existed; callers here only test for Nothing.
    ''' </summary>
    Private Shared Function CHECK_SESSION()
        If IsNothing(MY_WDSESSION) Then
            If Create_Session() = False Then
                If clsCURRENT.LOG_ERRORS_ONLY = False Then
                    clsLogger.Add(" >> Tried to create session but was not able to!", True)
                End If

                Return Nothing
            Else
                If clsCURRENT.LOG_ERRORS_ONLY = False Then
                    clsLogger.Add(" >> Session was created new.", True)
                End If

                Return 1
            End If
        Else
            If clsCURRENT.LOG_ERRORS_ONLY = False Then
                clsLogger.Add(" >> Session was already built!", True)
            End If

            Return 2
        End If
    End Function


    'Tests if object exists, and returns object if the object is found.
    'IN: the full fileaddress as string (like \\server\share> Path\Folder\File ext)
    'OUT: the object (if found) if not it returns nothing (Null)
    Public Shared Function WDFile_exists(WD_File As String, Optional masteruser As Boolean = False)
        Try
            If masteruser Then
                ' Only a single configuration row with GUID 1 is used; with no table or any other
                ' row count, the method goes on with whatever session already exists.
                Dim sql_str As String = "select * from TBPMO_SERVICE_RIGHT_CONFIG where GUID = 1"
                Dim dt As DataTable = clsDatabase.Return_Datatable(sql_str, False)

                If Not dt Is Nothing Then
                    If dt.Rows.Count = 1 Then

                        Dim password As String

                        Dim wd_domain = dt.Rows(0)("AD_DOMAIN")
                        Dim wd_user = dt.Rows(0)("AD_USER")
                        Dim pwdec As New clsEncryption("<ENCRYPTION_KEY>")
                        Try
                            ' A failed decryption is logged and the login below is still attempted
                            ' with the fallback password.
                            password = pwdec.DecryptData(dt.Rows(0)("AD_USER_PW"))
                        Catch ex As Exception

                            clsLogger.Add("- the Password could not be decrypted", False)
                            password = ""
                        End Try


                        Dim wd_server = dt.Rows(0)("AD_SERVER")

                        ' A failed login for the configured account ends the check with False
                        ' before any path is looked up.
                        If clsWindream.CreateSession_AsUser(wd_domain, wd_server, wd_user, password) = False Then
                            Return False
                        End If

                    End If
                End If
            End If

            If IsNothing(CHECK_SESSION()) Then
                clsLogger.Add("NO SESSION CREATED - WDFileExists", True)
                Return False
            End If

            If Not WD_File.StartsWith("\") Then
                ' Strips a leading drive prefix, so "W:\Folder\File.pdf" becomes
                ' "\Folder\File.pdf". WD_File is passed ByVal, so the caller's string keeps its
                ' prefix.
                WD_File = WD_File.Substring(2)
            End If

            ' The result is never tested; existence is decided only by whether this call throws,
            ' since an exception lands in the Catch and returns False.
            Dim OBJ As WINDREAMLib.WMObject = MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, WD_File)

            If clsCURRENT.LOG_ERRORS_ONLY = False Then
                clsLogger.Add(" >> WDFile_exists - Could create an object", False)
            End If

            Return True

        Catch ex As Exception
            clsLogger.Add(" >> WDFile_exists- Could not create object for file '" & WD_File & "'", False)
            Return False
        End Try
    End Function

    Public Shared Function WD_PATH_EXISTS(substring_path As String)
        Try

            ' Returns whatever WMObjectExists gives for a folder at this path; on an exception the
            ' result is -10, so callers must tell that apart from a plain false.
            Return MY_WDSESSION.WMObjectExists(WINDREAMLib.WMEntity.WMEntityFolder, substring_path, 0, 0)

        Catch ex As Exception
            clsLogger.Add(String.Format("Unexpected error in WD_PATH_EXISTS ({0}): {1} ", substring_path, ex.Message), True)
            Return -10
        End Try
    End Function

    Public Shared Function GetTypeOfIndexAsIntByName(indexname As String) As Integer
        Try
            ' The attribute is looked up by its index name, and its dwAttrType variable holds the
            ' value type code matching the constants above.
            Dim oAtt = MY_WDSESSION.GetWMObjectByName(WINDREAMLib.WMEntity.WMEntityAttribute, indexname)
            Return CInt(oAtt.getVariableValue("dwAttrType"))
        Catch ex As Exception
            ' Nothing in an Integer function yields 0, the same value as
            ' WMObjectVariableValueTypeUndefined, so a failed lookup is told apart only by the log.
            clsLogger.Add(String.Format("Unexpected error in GetTypeOfIndexAsIntByName ({0}): {1}", indexname, ex.Message), True)
            Return Nothing
        End Try
    End Function

    ' Gets File Rights for a user
    Public Shared Function Get_File_Rights(filepath As String, username As String)

        Try
            If IsNothing(CHECK_SESSION()) Then
                Return Nothing

            End If

            ' The same two-character strip as in WDFile_exists turns a drive-letter path into a
            ' server-relative one.
            If Not filepath.StartsWith("\") Then

                filepath = filepath.Substring(2)

            End If

            Dim oWMObject As WINDREAMLib.WMObject
            Try
                ' A failed lookup is logged and returns Nothing right away, so the empty-string
                ' result below only means the document was found but no entry matched.
                oWMObject = MY_WDSESSION.GetWMObjectByPath(WINDREAMLib.WMEntity.WMEntityDocument, filepath)

                If clsCURRENT.LOG_ERRORS_ONLY = False Then
                    clsLogger.Add(" >> object created", False)
                End If
            Catch ex As Exception
                clsLogger.Add("Could not create a windream-object for file '" & filepath & "' (Get filerights)!", True)
                Return Nothing
            End Try

            If Not IsNothing(oWMObject) Then

                Dim relAccRightUserGroup = oWMObject.GetWMObjectRelationByName(clsWD_GET.REL_Document_AccessRight)
                Dim retstring = ""
                Dim rights As Integer = WMAccessRightUndefined
                ' Each access entry of the document is visited; only the first user or group
                ' linked to an entry is compared, through item(0).
                For Each oAccessRight In relAccRightUserGroup
                    dwAccessRight = oAccessRight.GetVariableValue(COL_AccessRight_AccessRight)
                    Dim rel_AccessRight_UserOrGroup = oAccessRight.getwmobjectrelationbyname(clsWD_GET.REL_AccessRight_UserOrGroup)
                    Dim accesright_user_or_group =
                    rel_AccessRight_UserOrGroup.item(0).aName
                    ' The name must equal the given one, ignoring case, and every such entry adds
                    ' its rights.
                    If accesright_user_or_group.ToString.ToLower = username.ToLower Then

                        If clsCURRENT.LOG_ERRORS_ONLY = False Then
                            clsLogger.Add(" >> right for user was found", False)
                        End If

                        ' The rights of all matching entries are joined, whatever their order.
                        rights = rights Or dwAccessRight
                    End If
                Next

                ' Read, Write and Admin give their letters in this order, so flags 7 give "RWA"
                ' and 3 give "RW".
                If rights And WMAccessRightRead Then retstring = "R"
                ' If Read is missing, the string begins with the next letter present, so flags 6
                ' give "WA"; flags 0 give "".
                If rights And WMAccessRightWrite Then retstring += "W"
                If rights And WMAccessRightAdmin Then retstring += "A"

                Return retstring

            Else
                clsLogger.Add("Could not create a windream-object!", True)
                Return Nothing
            End If
        Catch ex As Exception
            clsLogger.Add("Unexpected Error in Get_File_Rights: " & ex.Message, True)
            Return Nothing
        End Try


    End Function


    ' Gets Alisas from a WDFILE manually to avoid the accesright check engine by windream
    Public Shared Function GetSearchDocuments(wdfLocation As String)


        ' WDFile_exists is called without the service account, so the search profile file is found
        ' with the current session, or one it builds.
        If WDFile_exists(wdfLocation, False) = True Then

            Try
                Dim aliasname As String
                Dim aliaspath As String
                Dim oSearch As Object
                Dim oSearchResult As WMOSRCHLib.WMQuickSearch
                Dim oIndexSearch As WMOSRCHLib.WMIndexSearch
                Dim oObjecttypeSearch As WMOSRCHLib.WMObjectTypeSearch

                Dim searchtype As Object

                Dim strProgID As String
                Dim strProgID_normalized As String

                ' Splits the profile path at its last backslash, so "\\Srv\Profiles\Open.wdf"
                ' gives aliasname "Open.wdf" and aliaspath "\\Srv\Profiles\".
                aliasname = wdfLocation.Substring(wdfLocation.LastIndexOf("\") + 1)
                aliaspath = wdfLocation.Substring(0, wdfLocation.Length - aliasname.Length)

                ' The searches log in through the connection and on the server of the session's login.
                oConnect = MY_WDCONNECT
                WD_SERVER = clsWindream.WD_SERVER
                'Get search strings from search object
                oController = New WMOSRCHLib.WMOSearchController
                ' The controller inspects the lower-cased profile path and exposes the ProgID of
                ' the search class that profile belongs to.
                oController.CheckSearchProfile(wdfLocation.ToLower)
                strProgID = oController.SearchProfileTargetProgID
                searchtype = oController.SearchProfileExSettings
                If searchtype = 0 Then
                    searchtype = 7
                End If

                ' All three search objects are created on every call, though only the one matching
                ' the ProgID is used below.
                oSearchResult = CreateObject("WMOSrch.WMQuickSearch")

                oIndexSearch = CreateObject("WMOSrch.WMIndexSearch")

                oObjecttypeSearch = CreateObject("WMOSrch.WMObjectTypeSearch")

                ' Upper-casing makes the ProgID comparisons below independent of case.
                strProgID_normalized = strProgID.ToString.ToUpper
                If strProgID_normalized = "WMOSRCH.WMQUICKSEARCH" Then
                    ' Each branch follows the same order: new session object on WD_SERVER, login
                    ' through oConnect, clear, set the profile folder, then load the profile by
                    ' file name; GetSearch needs the profile loaded first.
                    oSearchResult.WMSession = CreateObject("Windream.WMSession", WD_SERVER)
                    oConnect.LoginSession(oSearchResult.WMSession)
                    oSearchResult.ClearSearch()
                    oSearchResult.SearchProfilePath = aliaspath
                    oSearchResult.LoadSearchProfile(aliasname)
                    oSearch = oSearchResult.GetSearch
                Else

                    If strProgID_normalized = "WMOSRCH.WMINDEXSEARCH" Then
                        oIndexSearch.WMSession = CreateObject("Windream.WMSession", WD_SERVER)
                        oConnect.LoginSession(oIndexSearch.WMSession)
                        oIndexSearch.ClearSearch()
                        oIndexSearch.SearchProfilePath = aliaspath
                        oIndexSearch.LoadSearchProfile(aliasname)

                        oSearch = oIndexSearch.GetSearch
                    Else
                        If strProgID_normalized = "WMOSRCH.WMOBJECTTYPESEARCH" Then
                            oObjecttypeSearch.WMSession = CreateObject("Windream.WMSession", WD_SERVER)
                            oConnect.LoginSession(oObjecttypeSearch.WMSession)
                            oObjecttypeSearch.ClearSearch()
                            oObjecttypeSearch.SearchProfilePath = aliaspath
                            oObjecttypeSearch.LoadSearchProfile(aliasname)

                            oSearch = oObjecttypeSearch.GetSearch
                        Else
                            ' A ProgID that matches none of the three search classes shows this
                            ' blocking message and returns Nothing without running a search.
                            MsgBox("KEIN GÜLTIGER WINDREAM-SUCHTYP")
                            Return Nothing
                        End If
                    End If

                End If

                ' Runs the built search and returns its result as-is; exceptions from loading or
                ' executing are shown in a message box and give Nothing.
                Return oSearch.execute
            Catch ex As Exception
                MsgBox("Error in GetSearchDocuments: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                Return Nothing
            End Try


        Else
            ' A profile file that cannot be found gives Nothing without any message box, unlike
            ' the failures above.
            Return Nothing

        End If

    End Function


End Class
