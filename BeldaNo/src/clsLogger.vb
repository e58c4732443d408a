''' <summary>
''' Collects the library's log messages in LOGG_MSG; the program that uses the library writes them
''' to its own log file.
''' </summary>
Public Class clsLogger
    Public Shared LOGG_MSG As String = String.Empty

    ''' <summary>
    ''' With ACHTUNG True, the default, the line gets an #ATTENTION# marker and a timestamp.
    ''' </summary>
    Public Shared Sub Add(ByVal information As String, Optional ByVal ACHTUNG As Boolean = True)
        SyncLock GetType(clsLogger)
            If ACHTUNG Then
                LOGG_MSG &= "#ATTENTION# (" & DateTime.Now & "): " & information & vbNewLine
            Else
                LOGG_MSG &= information & vbNewLine
            End If
        End SyncLock
    End Sub
End Class
