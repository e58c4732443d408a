' Stand-in for the windream client libraries WMOBRWSLib, WMOTOOLLib and WMOSRCHLib (see WMStore.vb).
' A search profile is an XML file of the stand-in's own:
'   <WMSearchProfile TargetProgID="WMOSrch.WMIndexSearch" ExSettings="0">
'     <Folder>\Invoices</Folder>            optional: only documents below this folder
'     <ObjectType>Rechnung</ObjectType>     optional
'     <Name>*.pdf</Name>                     optional: file name pattern
'     <Index name="Kunde">ACME</Index>      any number: the index holds this value (a vector: one of its values)
'   </WMSearchProfile>
Imports System.IO
Imports System.Runtime.InteropServices
Imports WINDREAMLib

Namespace WMOBRWSLib
    <ProgId("WMOBrws.ServerBrowser")>
    Public Class ServerBrowser
        Public Function GetCurrentServer() As String
            Return WMStore.Load().@server
        End Function
    End Class
End Namespace

Namespace WMOTOOLLib
    <ProgId("WMOTool.WMUserIdentity")>
    Public Class WMUserIdentity
        Public Property aDomain As String
        Public Property aUserName As String
        Public Property aPassword As String
        Public Property aServerName As String
    End Class

    ''' <summary>Copies an original file into a document's stream.</summary>
    <ProgId("WMOTool.WMFileIO")>
    Public Class WMFileIO
        Public Property bstrOriginalFileName As String
        Public Property aWMStream As WMStream

        Public Sub ImportOriginal(overwrite As Boolean)
            aWMStream.Content = File.ReadAllBytes(bstrOriginalFileName)
        End Sub
    End Class
End Namespace

Namespace WMOSRCHLib
    Public Class WMOSearchController
        Public Property SearchProfileTargetProgID As String
        Public Property SearchProfileExSettings As Integer

        Public Sub CheckSearchProfile(profilePath As String)
            Dim profile As XElement = XElement.Load(WMStore.FilePath(profilePath))
            SearchProfileTargetProgID = profile.@TargetProgID
            SearchProfileExSettings = CInt(If(profile.@ExSettings, "0"))
        End Sub
    End Class

    ''' <summary>Loads a search profile and finds the documents that meet all its criteria.</summary>
    Public MustInherit Class WMSearch
        Public Property WMSession As Object
        Public Property SearchProfilePath As String
        Private _profile As XElement

        Public Sub ClearSearch()
            _profile = Nothing
        End Sub

        Public Sub LoadSearchProfile(name As String)
            _profile = XElement.Load(WMStore.FilePath(Path.Combine(SearchProfilePath, name).Replace("/"c, "\"c)))
        End Sub

        Public Function GetSearch() As WMSearch
            If _profile Is Nothing Then Throw New COMException("No search profile is loaded")
            Return Me
        End Function

        Public Function Execute() As WMObjects
            Dim session As WMSession = WMSession
            If session Is Nothing OrElse Not session.aLoggedin Then Throw New COMException("The search has no logged-in session")
            Dim folder As String = If(_profile.Element("Folder")?.Value, "\")
            Dim hits As New List(Of WMObject)
            Dim start As String = WMStore.FilePath(folder)
            If Not Directory.Exists(start) Then Return New WMObjects(hits)
            For Each fsPath In Directory.GetFiles(start, "*", SearchOption.AllDirectories).OrderBy(Function(p) p, StringComparer.Ordinal)
                Dim wdPath As String = WMStore.WindreamPath(fsPath)
                If wdPath.Split("\"c).Any(Function(part) part.StartsWith(".")) Then Continue For
                Dim doc As WMObject = session.GetWMObjectByPath(WMEntity.WMEntityDocument, wdPath)
                If Matches(doc) Then hits.Add(doc)
            Next
            Return New WMObjects(hits)
        End Function

        Private Function Matches(doc As WMObject) As Boolean
            Dim name As XElement = _profile.Element("Name")
            If name IsNot Nothing AndAlso Not doc.aName.ToLowerInvariant() Like name.Value.ToLowerInvariant() Then Return False
            Dim objType As XElement = _profile.Element("ObjectType")
            If objType IsNot Nothing AndAlso Not String.Equals(doc.aObjectType.aName, objType.Value, StringComparison.OrdinalIgnoreCase) Then Return False
            For Each criterion In _profile.Elements("Index")
                Dim value As Object
                Try
                    value = doc.GetVariableValue(criterion.@name)
                Catch ex As COMException
                    Return False
                End Try
                Dim values As IEnumerable(Of Object) = If(TypeOf value Is Object(), CType(value, Object()), {value})
                If Not values.Any(Function(v) v IsNot Nothing AndAlso String.Equals(WMStore.ToText(v), criterion.Value, StringComparison.OrdinalIgnoreCase)) Then Return False
            Next
            Return True
        End Function
    End Class

    <ProgId("WMOSrch.WMQuickSearch")>
    Public Class WMQuickSearch
        Inherits WMSearch
    End Class

    <ProgId("WMOSrch.WMIndexSearch")>
    Public Class WMIndexSearch
        Inherits WMSearch
    End Class

    <ProgId("WMOSrch.WMObjectTypeSearch")>
    Public Class WMObjectTypeSearch
        Inherits WMSearch
    End Class
End Namespace
