' Runs a saved search file with the current match filled in, then brings the program that opens it
' to the front. RUN_WD_SEARCH reads the file in a code page chosen by WD_UNICODE and replaces
' placeholders with CURR_MATCH_RESULT. It writes the result under a fresh temp name, reparses it
' as XML and opens it through StartInfoToOpen. It then scans running processes to activate the
' search window and, where needed, maximise it. The RECT structure and the two user32 declarations
' serve only these window steps, and the shared fileContents holds the text between reading and
' writing.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class clsSearch
    ''' <summary>
    ''' The fields follow the Win32 RECT layout of Left, Top, Right, Bottom, because GetWindowRect
    ''' fills them in that order.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Shared across calls; RUN_WD_SEARCH resets it to empty before each read.
    ''' </summary>
    Private Shared fileContents As String

    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer

    Private Declare Function ShowWindow Lib "user32" (ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Integer

    ''' <summary>
    ''' Opens a file, folder or link as the system opens things of its kind. Mono can't on Linux,
    ''' where xdg-open does.
    ''' </summary>
    Public Shared Function StartInfoToOpen(target As String) As ProcessStartInfo
        ' On Unix the target is wrapped in double quotes so that a path with spaces reaches
        ' xdg-open as one argument; elsewhere the shell opens the target directly.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return New ProcessStartInfo("xdg-open", Chr(34) & target & Chr(34))
        Return New ProcessStartInfo(target)
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object: Nothing when the search file is
    ''' missing, an empty string on success, and an error text when a step throws.
    ''' </summary>
    Public Shared Function RUN_WD_SEARCH(BaseSearch As String)
        Try
            Dim m_extension = Path.GetExtension(BaseSearch)
            Dim final_search = ""


            If Not File.Exists(BaseSearch) Then
                ClassLogger.Add("Die Windream-Suche existiert nicht oder ist nicht zugreifbar!", True)
                MsgBox("Die Windream-Suche existiert nicht oder ist nicht zugreifbar!", vbCritical)
                Return Nothing
            End If


            fileContents = ""

            ' GetTempFileName creates an empty file to reserve a unique name. Only the name is
            ' kept: the file is deleted, and the name is reused in the temp folder with the search
            ' file's own extension, so the opener still recognises the file type.
            Dim TempSearch As String = My.Computer.FileSystem.GetTempFileName
            Dim tempfilename = Path.GetFileNameWithoutExtension(TempSearch)
            If My.Computer.FileSystem.FileExists(TempSearch) Then My.Computer.FileSystem.DeleteFile(TempSearch)

            Dim destination As String = Path.GetTempPath
            Dim tempSearchFullName As String

            ' The same encoding serves this read and the later write and reread, so the text
            ' round-trips in one code page.
            Dim encoding_mine As System.Text.Encoding
            If WD_UNICODE = True Then
                encoding_mine = System.Text.Encoding.GetEncoding(1252)
                If LogErrorsOnly = False Then ClassLogger.Add(" ...Unicode is used (Encoding.GetEncoding(1252))")
            Else
                If LogErrorsOnly = False Then ClassLogger.Add(" ...UTF8 (Encoding.GetEncoding(65001))")
                encoding_mine = System.Text.Encoding.GetEncoding(65001)
            End If

            If LogErrorsOnly = False Then ClassLogger.Add(" ...ReadAlltext: " & BaseSearch)
            fileContents = My.Computer.FileSystem.ReadAllText(BaseSearch, encoding_mine)
            If LogErrorsOnly = False Then ClassLogger.Add(" ...fileContents geladen")
            ' This runs before the match is inserted, so the match text itself is never changed by
            ' this replacement.
            fileContents = fileContents.Replace("Í", "Ö")
            ' String.Replace is case-sensitive, so only these three spellings are filled in; other
            ' casings stay in the file. The match goes in as XML text, so "&" or "<" in it stay text.
            Dim match_xml As String = Security.SecurityElement.Escape(CURR_MATCH_RESULT)
            fileContents = fileContents.Replace("@Clipboard", match_xml)
            fileContents = fileContents.Replace("@CLIPBOARD", match_xml)
            fileContents = fileContents.Replace("@Zwischenablage", match_xml)


            Try
                ' GetTempPath ends with a directory separator, so plain concatenation gives a full
                ' path; for example, the name tmpA1 and the extension .xml give the temp folder
                ' path followed by tmpA1.xml.
                tempSearchFullName = destination & tempfilename & m_extension
                Try
                    My.Computer.FileSystem.WriteAllText(tempSearchFullName, fileContents, False, encoding_mine)
                    If LogErrorsOnly = False Then ClassLogger.Add(" ...wrote Text to windream_temp_search: " & tempSearchFullName)

                    ' The written file is read back as XML with XmlResolver set to Nothing, so no
                    ' external DTDs or entities are fetched, and Save then rewrites the file from
                    ' the parsed document. If the text is not well-formed XML, Load throws; the
                    ' catch below only logs and shows a message, and the run still goes on to open
                    ' the file.
                    Dim xml_Temp_Search As New Xml.XmlDocument()
                    Using sr As New IO.StreamReader(tempSearchFullName, encoding_mine)
                        Dim xtr As New Xml.XmlTextReader(sr)
                        xtr.XmlResolver = Nothing
                        xml_Temp_Search.Load(xtr)
                        xtr.Close()
                    End Using
                    xml_Temp_Search.Save(tempSearchFullName)
                    If LogErrorsOnly = False Then ClassLogger.Add(" ...Xml Generiert: " & tempSearchFullName)
                Catch ex As Exception
                    ClassLogger.Add("TempFile could not be created: " & ex.Message, True)
                    MsgBox(ex.Message, vbCritical, "Unerwarteter Fehler in Write XmlSearch:")
                End Try

                ' The path is recorded whether or not the write succeeded, and TEMP_FILES gathers
                ' the path from each run.
                CURRENT_WD_TEMPSEARCH = tempSearchFullName
                TEMP_FILES.Add(CURRENT_WD_TEMPSEARCH)

                Try
                    Dim X As New Process
                    X.StartInfo = StartInfoToOpen(tempSearchFullName)

                    If My.Settings.WDSearch_maximized = True Then
                        X.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
                    Else
                        X.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    End If

                    ' Start gives False when a running program takes the file over; then there is
                    ' no process here to read a window handle of.
                    Dim started As Boolean = X.Start()
                    ' The one-second pause gives the opened program time to create its main window
                    ' before its handle is read.
                    System.Threading.Thread.Sleep(1000) 'warten, um zu sehen, ob sie fallengelassen wird.

                    Dim mybounds As RECT
                    ' When Start returns False, mybounds keeps its default of all zeros, so each
                    ' logged position reads 0.
                    If started Then GetWindowRect(X.MainWindowHandle, mybounds)

                    If LogErrorsOnly = False Then
                        ClassLogger.Add(" ...Top-Position: " & mybounds.Top.ToString)
                        ClassLogger.Add(" ...Left-Position: " & mybounds.Left.ToString)
                        ClassLogger.Add(" ...Right-Position: " & mybounds.Right.ToString)
                        ClassLogger.Add(" ...Bottom-Position: " & mybounds.Bottom.ToString)
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message, vbCritical, "Unexpected error in Ausführen der windream-Suche:")
                    ClassLogger.Add("Unexpected error while executing search: " & ex.Message, True)
                    Return "Unexpected error while executing search"
                End Try


                ' Failures here are only logged and do not change the return value, because the
                ' search has already been opened.
                Try
                    Dim p() As Process
                    p = Process.GetProcesses()
                    Dim pr As Process
                    For Each pr In p
                        Dim id As Integer = pr.Id
                        Console.WriteLine(id.ToString & " " & pr.ProcessName)

                        ' Every running process is checked, so each matching instance is activated
                        ' in turn and the last one ends up in front.
                        If pr.ProcessName.Contains("indream.Find") Then
                            AppActivate(pr.Id)

                            If My.Settings.WDSearch_maximized = False Then
                                Dim RAW_Rect As RECT

                                GetWindowRect(pr.MainWindowHandle, RAW_Rect)
                                ' When either edge is zero, ShowWindow with 3, the Win32 maximise
                                ' command, maximises the window even though the setting asks for a
                                ' normal one; for example, a rect with Left 0 and Right 800
                                ' qualifies.
                                If RAW_Rect.Left = 0 Or RAW_Rect.Right = 0 Then
                                    ShowWindow(pr.MainWindowHandle, 3)
                                End If
                            End If

                        End If
                    Next
                Catch ex As Exception
                    ClassLogger.Add("Unexpected error while Setting foreground: " & ex.Message, True)
                End Try

                ' An empty string tells the caller that the search was opened.
                Return ""

            Catch ex As Exception
                ClassLogger.Add("Unexpected error in Create Search: " & ex.Message, True)
                MsgBox("Error in Create Search:" & vbCrLf & ex.Message, vbCritical)
                Return "Unexpected error in Create Search"
            End Try

        Catch ex As Exception
            ClassLogger.Add("Unexpected error in RUN_WD_SEARCH: " & ex.Message, True)
            MsgBox("Error in RUN_WD_SEARCH:" & vbCrLf & ex.Message, vbCritical)
            Return "Unerwarteter Unexpected error in RUN_WD_SEARCH"
        End Try
    End Function

End Class
