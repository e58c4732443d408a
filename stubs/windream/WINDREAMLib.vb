' Stand-in for the windream client library WINDREAMLib (see WMStore.vb): sessions, logins and
' the objects of the archive, doing the work on real files under the stand-in's root.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace WINDREAMLib

    Public Enum WMEntity
        WMEntityDocument = 1
        WMEntityFolder = 2
        WMEntityAttribute = 6
        WMEntityObjectType = 10
    End Enum

    Public Enum WMCOMEvent
        wmEventWMObject = 1
    End Enum

    Public Enum WMObjectEditMode
        WMEditModeRead = 1
        WMEditModeOverwriteFS = 17
    End Enum

    Public Class WMObjects
        Implements IEnumerable
        Protected ReadOnly Items As New List(Of WMObject)

        Friend Sub New(objects As IEnumerable(Of WMObject))
            Items.AddRange(objects)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As WMObject
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class WMObjectRelation
        Inherits WMObjects
        Friend Sub New(objects As IEnumerable(Of WMObject))
            MyBase.New(objects)
        End Sub
    End Class

    Public Class WMObjectRelationClass
        Inherits WMObjectRelation
        Friend Sub New(objects As IEnumerable(Of WMObject))
            MyBase.New(objects)
        End Sub
    End Class

    ''' <summary>An object of the archive: a document, folder, object type, attribute, or an access right and its user.</summary>
    Public Class WMObject
        Friend ReadOnly Session As WMSession
        Friend ReadOnly Kind As String
        Friend ReadOnly Key As String
        Friend Record As XElement

        Friend Sub New(session As WMSession, kind As String, key As String, record As XElement)
            Me.Session = session
            Me.Kind = kind
            Me.Key = key
            Me.Record = record
        End Sub

        Public ReadOnly Property aName As String
            Get
                If Kind = "document" OrElse Kind = "folder" Then Return Path.GetFileName(Key.TrimEnd("\"c).Replace("\"c, "/"c))
                Return Key
            End Get
        End Property

        Public Property aObjectType As WMObject
            Get
                Dim typeName As String = If(Record.@objecttype, "Standard")
                Return New WMObject(Session, "objecttype", typeName, WMStore.ObjectType(WMStore.Load(), typeName))
            End Get
            Set(value As WMObject)
                If value Is Nothing OrElse value.Kind <> "objecttype" Then Throw New COMException("Not an object type")
                Record.@objecttype = value.Key
                Record.Elements("value").Remove()
            End Set
        End Property

        ''' <summary>The session that holds the document's lock, or Nothing.</summary>
        Private Function LockHolder() As Object
            Dim holder As Object = Nothing
            SyncLock WMStore.Locks
                WMStore.Locks.TryGetValue(Key.ToLowerInvariant(), holder)
            End SyncLock
            Return holder
        End Function

        Public ReadOnly Property aLocked As Boolean
            Get
                Return LockHolder() IsNot Nothing
            End Get
        End Property

        Public Sub lock()
            SyncLock WMStore.Locks
                Dim holder As Object = LockHolder()
                If holder IsNot Nothing AndAlso holder IsNot Session Then
                    Throw New COMException("The document '" & Key & "' is locked by another session")
                End If
                WMStore.Locks(Key.ToLowerInvariant()) = Session
            End SyncLock
        End Sub

        Public Sub unlock()
            SyncLock WMStore.Locks
                WMStore.Locks.Remove(Key.ToLowerInvariant())
            End SyncLock
        End Sub

        ''' <summary>The folder that keeps the document's earlier versions.</summary>
        Private ReadOnly Property VersionsFolder As String
            Get
                Return Path.Combine(WMStore.Root, ".versions", Key.TrimStart("\"c).Replace("\"c, "_"c))
            End Get
        End Property

        ''' <summary>Replaces the document's record in the store; Nothing removes it.</summary>
        Private Sub StoreRecord(record As XElement)
            Dim data As XElement = WMStore.Load()
            Dim old As XElement = WMStore.Document(data, Key)
            If old IsNot Nothing Then old.Remove()
            If record IsNot Nothing Then data.Add(record)
            WMStore.Save(data)
        End Sub

        ''' <summary>Writes the object type and index values; the document must be locked by this session.</summary>
        Public Sub Save()
            If LockHolder() IsNot Session Then Throw New COMException("The document '" & Key & "' is not locked")
            StoreRecord(New XElement(Record))
        End Sub

        Public Sub Delete()
            Dim holder As Object = LockHolder()
            If holder IsNot Nothing AndAlso holder IsNot Session Then Throw New COMException("The document '" & Key & "' is locked")
            File.Delete(WMStore.FilePath(Key))
            If Directory.Exists(VersionsFolder) Then Directory.Delete(VersionsFolder, True)
            StoreRecord(Nothing)
            unlock()
        End Sub

        ''' <summary>Index values of a document (Nothing while unset; an Object array for a vector), or
        ''' dwAttrType of an attribute and dwAccessRight of an access right.</summary>
        Public Function GetVariableValue(name As String) As Object
            Select Case Kind
                Case "attribute"
                    If String.Equals(name, "dwAttrType", StringComparison.OrdinalIgnoreCase) Then Return CInt(Record.@type)
                Case "accessright"
                    If String.Equals(name, "dwAccessRight", StringComparison.OrdinalIgnoreCase) Then Return CInt(Record.@rights)
                Case "document"
                    Dim att As XElement = WMStore.Attribute(WMStore.Load(), name)
                    If att Is Nothing Then Exit Select
                    Dim typeCode As Integer = CInt(att.@type)
                    Dim stored As XElement = Record.Elements("value").FirstOrDefault(Function(v) String.Equals(v.@name, att.@name, StringComparison.OrdinalIgnoreCase))
                    If stored Is Nothing Then Return Nothing
                    If (typeCode And &H1000) <> 0 Then
                        Return stored.Elements("item").Select(Function(i) WMStore.FromText(typeCode, i.Value)).ToArray()
                    End If
                    Return WMStore.FromText(typeCode, stored.Value)
            End Select
            Throw New COMException("Unknown variable '" & name & "'")
        End Function

        ''' <summary>Sets an index of the document's object type, converted to the index's type.</summary>
        Public Sub SetVariableValue(name As String, value As Object)
            Dim data As XElement = WMStore.Load()
            Dim att As XElement = WMStore.Attribute(data, name)
            Dim objType As XElement = WMStore.ObjectType(data, If(Record.@objecttype, "Standard"))
            If Kind <> "document" OrElse att Is Nothing OrElse objType Is Nothing OrElse
                Not objType.Elements("attribute").Any(Function(a) String.Equals(a.@name, att.@name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New COMException("The index '" & name & "' is not part of the object type")
            End If
            Dim typeCode As Integer = CInt(att.@type)
            Dim stored As New XElement("value", New XAttribute("name", att.@name))
            If (typeCode And &H1000) <> 0 Then
                If value IsNot Nothing Then
                    If Not TypeOf value Is Array Then Throw New COMException("The index '" & name & "' takes an array")
                    For Each v In CType(value, Array)
                        If v IsNot Nothing Then stored.Add(New XElement("item", WMStore.ToText(WMStore.ConvertValue(typeCode, v))))
                    Next
                End If
            Else
                stored.Value = WMStore.ToText(WMStore.ConvertValue(typeCode, value))
            End If
            Record.Elements("value").Where(Function(v) String.Equals(v.@name, att.@name, StringComparison.OrdinalIgnoreCase)).Remove()
            If value IsNot Nothing Then Record.Add(stored)
        End Sub

        Public Function GetWMObjectRelationByName(name As String) As WMObjectRelation
            Select Case Kind & "/" & name.ToLowerInvariant()
                Case "objecttype/typeattributes"
                    Return New WMObjectRelationClass(Record.Elements("attribute").Select(Function(a) New WMObject(Session, "typeattribute", a.@name, a)))
                Case "typeattribute/attribute"
                    Return New WMObjectRelationClass({New WMObject(Session, "attribute", Key, WMStore.Attribute(WMStore.Load(), Key))})
                Case "document/accessright"
                    Return New WMObjectRelationClass(Record.Elements("right").Select(Function(r) New WMObject(Session, "accessright", r.@user, r)))
                Case "accessright/accessrightuserorgroup"
                    Return New WMObjectRelationClass({New WMObject(Session, "user", Key, Record)})
            End Select
            Throw New COMException("Unknown relation '" & name & "'")
        End Function

        ''' <summary>Keeps a copy of the current content as a new version.</summary>
        Public Sub CreateVersion2(keepLocked As Boolean, historyText As String, comment As String)
            Dim folder As String = VersionsFolder
            Directory.CreateDirectory(folder)
            Dim number As Integer = Directory.GetFiles(folder).Length + 1
            File.Copy(WMStore.FilePath(Key), Path.Combine(folder, number.ToString()), True)
            Dim data As XElement = WMStore.Load()
            Dim doc As XElement = WMStore.Document(data, Key)
            If doc Is Nothing Then
                doc = New XElement(Record)
                data.Add(doc)
            End If
            doc.Add(<version number=<%= number %> history=<%= historyText %> comment=<%= comment %>/>)
            Record = New XElement(doc)
            WMStore.Save(data)
        End Sub

        Public Function OpenStream(name As String, mode As Integer) As WMStream
            Return New WMStream(WMStore.FilePath(Key))
        End Function
    End Class

    ''' <summary>The content stream of a document; Close writes what was put into it.</summary>
    Public Class WMStream
        Friend ReadOnly Target As String
        Friend Content As Byte()

        Friend Sub New(target As String)
            Me.Target = target
        End Sub

        Public Sub Close()
            If Content IsNot Nothing Then File.WriteAllBytes(Target, Content)
        End Sub
    End Class

    <ProgId("Windream.WMSession")>
    Public Class WMSession
        Private _loggedIn As Boolean
        Friend UserName As String

        Public ReadOnly Property aLoggedin As Boolean
            Get
                Return _loggedIn
            End Get
        End Property

        Friend Sub LogIn(user As String)
            UserName = user
            _loggedIn = True
        End Sub

        Private Sub CheckLogin()
            If Not _loggedIn Then Throw New COMException("The session is not logged in")
        End Sub

        ''' <summary>The stand-in raises no events, so there is nothing to switch.</summary>
        Public Sub SwitchEvents(comEvent As Integer, switchOn As Boolean)
            CheckLogin()
        End Sub

        Public Function GetWMObjectTypes(entity As WMEntity) As WMObjects
            CheckLogin()
            Dim data As XElement = WMStore.Load()
            Dim types = {<objecttype name="Standard"/>}.Concat(data.Elements("objecttype"))
            If entity <> WMEntity.WMEntityDocument Then types = {}
            Return New WMObjects(types.Select(Function(t) New WMObject(Me, "objecttype", t.@name, t)))
        End Function

        Public Function GetWMObjectByName(entity As WMEntity, name As String) As WMObject
            CheckLogin()
            Dim data As XElement = WMStore.Load()
            Dim found As XElement = Nothing
            If entity = WMEntity.WMEntityObjectType Then found = WMStore.ObjectType(data, name)
            If entity = WMEntity.WMEntityAttribute Then found = WMStore.Attribute(data, name)
            If found Is Nothing Then Throw New COMException("Object '" & name & "' not found")
            Return New WMObject(Me, If(entity = WMEntity.WMEntityObjectType, "objecttype", "attribute"), found.@name, found)
        End Function

        Public Function WMObjectExists(entity As WMEntity, wdPath As String, reserved1 As Object, reserved2 As Object) As Boolean
            CheckLogin()
            Dim fsPath As String = WMStore.FilePath(wdPath)
            If entity = WMEntity.WMEntityFolder Then Return Directory.Exists(fsPath)
            Return File.Exists(fsPath) AndAlso Not Path.GetFileName(fsPath).StartsWith(".")
        End Function

        Public Function GetWMObjectByPath(entity As WMEntity, wdPath As String) As WMObject
            If Not WMObjectExists(entity, wdPath, 0, 0) Then Throw New COMException("The object '" & wdPath & "' does not exist")
            Dim key As String = WMStore.Normalize(wdPath)
            If entity = WMEntity.WMEntityFolder Then Return New WMObject(Me, "folder", key, <folder path=<%= key %>/>)
            Return New WMObject(Me, "document", key, If(WMStore.Document(WMStore.Load(), key), NewRecord(key)))
        End Function

        ''' <summary>Creates a document (an empty file) whose creator gets all rights; an existing one
        ''' is only replaced when the edit mode allows overwriting.</summary>
        Public Function GetNewWMObjectFS(entity As WMEntity, wdPath As String, editMode As Integer) As WMObject
            CheckLogin()
            Dim fsPath As String = WMStore.FilePath(wdPath)
            If File.Exists(fsPath) AndAlso (editMode And 16) = 0 Then Throw New COMException("The object '" & wdPath & "' exists already")
            Directory.CreateDirectory(Path.GetDirectoryName(fsPath))
            File.WriteAllBytes(fsPath, New Byte() {})
            Dim key As String = WMStore.Normalize(wdPath)
            Return New WMObject(Me, "document", key, NewRecord(key))
        End Function

        Private Function NewRecord(key As String) As XElement
            Dim record As XElement = <document path=<%= key %>><right user=<%= UserName %> rights="7"/></document>
            record.Add(WMStore.Load().Elements("right"))
            Return record
        End Function
    End Class

    <ProgId("Windream.WMConnect")>
    Public Class WMConnect
        Public Property ModuleId As Integer
        Private _user As String

        ''' <summary>Logs in with the identity's user and password; a wrong one is refused.</summary>
        Public Function Login(identity As Object) As WMSession
            Dim data As XElement = WMStore.Load()
            If Not String.IsNullOrEmpty(identity.aServerName) AndAlso Not String.Equals(identity.aServerName, data.@server, StringComparison.OrdinalIgnoreCase) Then
                Throw New COMException("The windream server '" & identity.aServerName & "' cannot be reached")
            End If
            Dim user As XElement = data.Elements("user").FirstOrDefault(Function(u) String.Equals(u.@name, identity.aUserName, StringComparison.OrdinalIgnoreCase))
            If user Is Nothing OrElse user.@password <> identity.aPassword OrElse
                (Not String.IsNullOrEmpty(user.@domain) AndAlso Not String.Equals(user.@domain, identity.aDomain, StringComparison.OrdinalIgnoreCase)) Then
                Throw New COMException("Login failed for user '" & identity.aUserName & "'")
            End If
            Dim session As New WMSession
            session.LogIn(user.@name)
            _user = user.@name
            Return session
        End Function

        ''' <summary>Logs a session in as the user of this connection's login, or else as the current
        ''' user of the machine, who must be known to the server.</summary>
        Public Sub LoginSession(session As WMSession)
            Dim name As String = If(_user, Environment.UserName)
            Dim user As XElement = WMStore.Load().Elements("user").FirstOrDefault(Function(u) String.Equals(u.@name, name, StringComparison.OrdinalIgnoreCase))
            If user Is Nothing Then Throw New COMException("Login failed for user '" & name & "'")
            session.LogIn(user.@name)
        End Sub
    End Class

End Namespace
