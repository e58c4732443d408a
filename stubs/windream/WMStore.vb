' Stand-in for the windream server and its COM client libraries (not to be had here).
' Documents are real files under a root folder; the root is the setting WINDREAM_ROOT (an
' environment variable), or else the folder "W:" in the working folder, so that a path such as
' "W:/Folder/a.pdf" is both the windream drive's file path and, less its first two characters,
' the windream path "\Folder\a.pdf". Users, attributes, object types, default rights and each
' document's object type, index values, rights and versions are kept in <root>/.windream.xml:
'   <windream server="wdserver">
'     <user name="svc" domain="CORP" password="secret"/>
'     <attribute name="Kunde" type="1"/>             type: the windream value type code
'     <objecttype name="Rechnung"><attribute name="Kunde"/></objecttype>
'     <right user="Everyone" rights="1"/>           given to every new document
'     <document path="\a.pdf" objecttype="Rechnung">...</document>
'   </windream>
Imports System.Globalization
Imports System.IO

Friend Class WMStore
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ''' <summary>Locks of documents (by windream path, lower case) and the session that holds each.</summary>
    Friend Shared ReadOnly Locks As New Dictionary(Of String, Object)

    Friend Shared ReadOnly Property Root As String
        Get
            Dim r As String = Environment.GetEnvironmentVariable("WINDREAM_ROOT")
            If String.IsNullOrEmpty(r) Then r = "W:"
            r = Path.GetFullPath(r)
            Directory.CreateDirectory(r)
            Return r
        End Get
    End Property

    Friend Shared ReadOnly Property StoreFile As String
        Get
            Return Path.Combine(Root, ".windream.xml")
        End Get
    End Property

    Friend Shared Function Load() As XElement
        If File.Exists(StoreFile) Then Return XElement.Load(StoreFile)
        Return <windream server="wdserver"/>
    End Function

    Friend Shared Sub Save(data As XElement)
        data.Save(StoreFile)
    End Sub

    ''' <summary>Turns "W:\A\b.pdf", "/A/b.pdf" or "\a\B.PDF" into "\A\b.pdf" as it is on disk (names match without case).</summary>
    Friend Shared Function Normalize(wdPath As String) As String
        Dim p As String = wdPath.Replace("/"c, "\"c)
        If p.Length >= 2 AndAlso p(1) = ":"c Then p = p.Substring(2)
        Dim current As String = Root
        Dim result As String = ""
        For Each part In p.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim found As String = Nothing
            If Directory.Exists(current) Then
                found = Directory.GetFileSystemEntries(current).Select(Function(e) Path.GetFileName(e)).
                    FirstOrDefault(Function(n) String.Equals(n, part, StringComparison.OrdinalIgnoreCase))
            End If
            If found Is Nothing Then found = part
            current = Path.Combine(current, found)
            result &= "\" & found
        Next
        If result = "" Then result = "\"
        Return result
    End Function

    Friend Shared Function FilePath(wdPath As String) As String
        Return Path.Combine(Root, Normalize(wdPath).TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    Friend Shared Function WindreamPath(fsPath As String) As String
        Return "\" & fsPath.Substring(Root.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "\"c)
    End Function

    Friend Shared Function Document(data As XElement, wdPath As String) As XElement
        Dim key As String = Normalize(wdPath)
        Return data.Elements("document").FirstOrDefault(Function(d) String.Equals(d.@path, key, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Shared Function Attribute(data As XElement, name As String) As XElement
        Return data.Elements("attribute").FirstOrDefault(Function(a) String.Equals(a.@name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Shared Function ObjectType(data As XElement, name As String) As XElement
        If String.Equals(name, "Standard", StringComparison.OrdinalIgnoreCase) Then Return <objecttype name="Standard"/>
        Return data.Elements("objecttype").FirstOrDefault(Function(a) String.Equals(a.@name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Converts a value to the base type of a windream value type code (the low twelve bits).</summary>
    Friend Shared Function ConvertValue(typeCode As Integer, value As Object) As Object
        If TypeOf value Is Runtime.InteropServices.CurrencyWrapper Then value = CType(value, Runtime.InteropServices.CurrencyWrapper).WrappedObject
        Select Case typeCode And &HFFF
            Case 2 : Return CInt(value)
            Case 3, 6, 7 : Return CDbl(value)
            Case 4 : Return CBool(value)
            Case 5 : Return CDate(value).Date
            Case 8 : Return CDec(value)
            Case 9 : Return CDate(value)
            Case 11 : Return CLng(value)
            Case Else : Return CStr(value)
        End Select
    End Function

    Friend Shared Function ToText(value As Object) As String
        If TypeOf value Is Date Then Return CDate(value).ToString("o", Inv)
        Return Convert.ToString(value, Inv)
    End Function

    Friend Shared Function FromText(typeCode As Integer, text As String) As Object
        Select Case typeCode And &HFFF
            Case 2 : Return Integer.Parse(text, Inv)
            Case 3, 6, 7 : Return Double.Parse(text, Inv)
            Case 4 : Return Boolean.Parse(text)
            Case 5, 9 : Return Date.Parse(text, Inv, DateTimeStyles.RoundtripKind)
            Case 8 : Return Decimal.Parse(text, Inv)
            Case 11 : Return Long.Parse(text, Inv)
            Case Else : Return text
        End Select
    End Function
End Class
