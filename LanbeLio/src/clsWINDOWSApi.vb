' Reads facts about the foreground window and searches top-level windows by title through user32
' calls. GetCaption and Get_ForegroundWindow_Info both start from GetForegroundWindow and use
' GetWindowThreadProcessId to find the owning process. Get_ForegroundWindow_Info stores the
' process id, name and window title in the shared PROC_PID, PROC_Name and PROC_WindowTitle.
' IsRelevantWindow instead walks the list returned by clsWindowApi.
Imports System.Runtime.InteropServices
Imports System.Text


Public Class clsWINDOWSApi
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    ''' <summary>
    ''' This overload takes a StringBuilder and serves GetCaption; the Ansi Declare overload below
    ''' takes a String and serves Get_ForegroundWindow_Info.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetWindowText(hWnd As IntPtr, lpString As StringBuilder, cch As Integer) As Integer
    End Function

    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (hwnd As IntPtr, ByRef lpdwProcessID As Integer) As Integer

    Private Declare Ansi Function GetWindowText Lib "user32.dll" Alias "GetWindowTextA" (ByVal hWnd As IntPtr, ByVal WinTitle As String, ByVal MaxLength As Integer) As Integer

    Private Declare Ansi Function GetWindowTextLength Lib "user32.dll" Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer

    Private Shared m_LastHwnd As Long
    Private Shared Function GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns Nothing when no process owns the foreground window; otherwise it returns the title
    ''' of that window.
    ''' </summary>
    Public Shared Function GetCaption() As String
        ' A capacity of 256 lets GetWindowText copy at most 255 characters plus the terminating
        ' null, so longer titles come back cut short.
        Dim WindowTitle As New StringBuilder(256)

        Dim h As IntPtr = GetForegroundWindow()

        Dim procId As Integer = 0
        ' A zero process id is treated as no owning window, for example when GetForegroundWindow
        ' returned a zero handle.
        GetWindowThreadProcessId(h, procId)
        If procId = 0 Then
            Return Nothing
        Else
            GetWindowText(h, WindowTitle, WindowTitle.Capacity)
            Return WindowTitle.ToString
        End If
    End Function
    ''' <summary>
    ''' Returns True when a top-level title contains windowname or equals it ignoring case. On error
    ''' it returns False; if no window matches, the function ends without a Return and yields Nothing.
    ''' </summary>
    Public Shared Function IsRelevantWindow(windowname As String)
        Try

            Dim apiWindow As New clsWindowApi
            For Each w In apiWindow.GetTopLevelWindows()
                If LogErrorsOnly = False Then ClassLogger.Add(" ... top-window Name: " & w.MainWindowTitle)
                ' Contains is case-sensitive, while the equality test ignores case. With
                ' windowname "Find", the title "Search Find" matches through Contains, the title
                ' "FIND" matches only through the equality, and "Search FIND" does not match at
                ' all.
                If w.MainWindowTitle.Contains(windowname) Or w.MainWindowTitle.ToLower = windowname.ToLower Then
                    Console.WriteLine(w.MainWindowTitle)
                    Return True
                End If
            Next

        Catch ex As Exception
            MsgBox("Error in IsRelevantWindowt:" & vbCrLf & ex.Message, vbCritical)
            ClassLogger.Add(">> Error in IsRelevantWindow:" & ex.Message)
            Return False
        End Try
    End Function

    Public Shared Sub Get_ForegroundWindow_Info()
        Dim handleForegroundWindow As IntPtr = GetForegroundWindow()
        If handleForegroundWindow = IntPtr.Zero Then
            Return
        Else
            Dim WindowsAPI_Infos As String

            ' eingabepuffer ist begrenzt (= länge des Fenstertitels
            Dim windowTextLength As Integer = GetWindowTextLength(CType(handleForegroundWindow, Integer))
            ' The buffer holds the title length plus one for the terminating null. A VB Declare
            ' passes a ByVal String as a writable buffer, so the text GetWindowText writes lands
            ' in windowText.
            Dim windowText As String = StrDup(windowTextLength + 1, "*"c)
            GetWindowText(handleForegroundWindow, windowText, windowTextLength + 1)


            ' id und namen des Prozesses holen
            Dim PID As Integer = 0
            GetWindowThreadProcessId(handleForegroundWindow, PID)
            ' Both early returns leave PROC_PID, PROC_Name and PROC_WindowTitle holding whatever
            ' an earlier call stored.
            If PID = 0 Then
                Return
            End If
            Dim procInfo As Process = Process.GetProcessById(PID)
            If procInfo Is Nothing Then
                Return
            End If

            ' daten ausgeben
            WindowsAPI_Infos = PID.ToString & vbCrLf

            ' The Sub returns nothing, so these globals are how its result reaches other code.
            PROC_PID = PID.ToString
            PROC_Name = procInfo.ProcessName

            WindowsAPI_Infos += vbCrLf & "Procname: " & procInfo.ProcessName
            WindowsAPI_Infos += vbCrLf & "MainWindowTitle: " & procInfo.MainWindowTitle
            WindowsAPI_Infos += vbCrLf & "WindowTitle: " & windowText

            PROC_WindowTitle = windowText
            WindowsAPI_Infos += vbCrLf & windowTextLength.ToString
        End If
    End Sub


End Class
