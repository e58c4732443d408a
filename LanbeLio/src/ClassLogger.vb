Imports BeldaNo
Imports System.IO

''' <summary>
''' Writes to a daily text file and opens and closes the stream for each entry, so the file is never
''' held between writes.
''' </summary>
Public Class ClassLogger


    Public Shared DateiSpeicherort As String = Nothing
    Public Shared DateiPrefix As String = ""
    Public Shared Datei As String = Nothing
    Public Shared logDateiname As String = "" 'Voller Dateiname

    Private Shared StreamWriter As StreamWriter = Nothing
    Private Shared HasInformedAboutError As Boolean = False

    ''' <summary>
    ''' Wird einmalig zur Initialisierung aufgerufen.
    ''' </summary>
    ''' <param name="speicherort">Verzeichnispfad in dem die Logdatei abgelegt wird.</param>
    ''' <param name="prefix">Prefix des Logdateinamens.</param>
    ''' <param name="appendFile">False, wenn Log-Einträge aus vorherigen Benutzungen der Applikation überschrieben werden sollen.</param>
    Public Shared Sub Init(ByVal speicherort As String, Optional ByVal prefix As String = "", Optional ByVal appendFile As Boolean = True)

        SetSpeicherort(speicherort)

        If prefix <> "" Then
            SetPrefix(prefix)
        End If

        'Logdateinamen festlegen
        Dim dateiname As String = Path.Combine(DateiSpeicherort, DateiPrefix & Date.Now.ToString("yyyy_MM_dd") & ".txt")
        Dim dateiInfo As FileInfo
        Dim index As Integer = 1

        While (File.Exists(dateiname))
            dateiInfo = New FileInfo(dateiname)

            If (dateiInfo.Length > 5000000) Then
                ' Rebuilding from the directory makes each new index replace the old suffix
                ' instead of adding to it.
                dateiname = Path.GetDirectoryName(dateiname)
                dateiname = Path.Combine(dateiname, DateiPrefix & Date.Now.ToString("yyyy_MM_dd") & "(" & index.ToString & ").txt")
                index = index + 1
            Else
                Exit While
            End If
        End While

        ' The file name is fixed here, so a file that grows past the limit later is only rotated
        ' at the next Init.
        logDateiname = dateiname

        ' With appendFile False, earlier content of the chosen file is erased.
        If appendFile = False Then
            My.Computer.FileSystem.WriteAllText(logDateiname, String.Empty, False)
        End If
    End Sub

    Public Shared Sub SetSpeicherort(ByVal speicherort As String)
        Dim folder As String = Path.Combine(Application.UserAppDataPath, "Log")
        ' An empty location means the Log subfolder of user app data, created if missing. A given
        ' path is used as it is and is not created.
        If speicherort = "" Then
            If Not (Directory.Exists(folder)) Then
                Directory.CreateDirectory(folder)
            End If

            DateiSpeicherort = folder
        Else
            DateiSpeicherort = speicherort
        End If
    End Sub

    Public Shared Sub SetPrefix(ByVal prefix As String)
        DateiPrefix = prefix
    End Sub

    ''' <summary>
    ''' With ACHTUNG True, the default, the line gets an #ATTENTION# marker and a timestamp.
    ''' Failures show the one-time message instead of throwing.
    ''' </summary>
    Public Shared Sub Add(ByVal information As String, Optional ByVal ACHTUNG As Boolean = True)
        If (OpenFile()) Then
            Try
                If ACHTUNG Then
                    StreamWriter.WriteLine("#ATTENTION# (" & DateTime.Now & "): " & information)
                Else
                    StreamWriter.WriteLine(information)
                End If
                CloseFile()
            Catch ex As Exception
                ShowErrorMessage()
                ' The stream is released even when its last write fails once more on closing.
                Try
                    CloseFile()
                Catch
                End Try
            End Try
        Else
            ShowErrorMessage()
        End If
    End Sub

    ''' <summary>
    ''' Öffnet die Logdatei aus dem Logdatei-Speicherort in der konfigurierten Logdatei-Datei.
    ''' </summary>
    ''' <returns>True, wenn die Logdatei geöffnet wurde.</returns>
    Private Shared Function OpenFile()
        Try
            ' Before Init the location is Nothing, so nothing is opened and an Add shows the error
            ' message.
            If DateiSpeicherort <> Nothing Then
                Dim dateiname As String = logDateiname
                ' Appending empty text creates the file if it does not exist before the writer
                ' opens it.
                My.Computer.FileSystem.WriteAllText(dateiname, String.Empty, True)
                StreamWriter = New StreamWriter(dateiname, True, System.Text.Encoding.UTF8)
            End If

            If StreamWriter IsNot Nothing Then
                Return True
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Überprüft, ob in einer Datei in den übergebenen Pfad geschrieben werden kann.
    ''' </summary>
    ''' <param name="DateiSpeicherort">Speicherort der zu prüfenden Datei.</param>
    ''' <param name="DateiPrefix">Prefix der zu prüfenden Datei.</param>
    ''' <returns>True, wenn in die Datei geschrieben werden kann.</returns>
    Private Shared Function OpenFile(ByVal DateiSpeicherort As String, ByVal DateiPrefix As String)
        Try
            If DateiSpeicherort <> Nothing Then
                Dim dateiname As String = Path.Combine(DateiSpeicherort, DateiPrefix & Date.Now.ToString("yyyy_MM_dd") & ".txt")
                My.Computer.FileSystem.WriteAllText(dateiname, String.Empty, True)
                StreamWriter = New StreamWriter(dateiname, True, System.Text.Encoding.UTF8)
            End If

            If StreamWriter IsNot Nothing Then
                Return True
            End If

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clearing the field makes the Nothing test in OpenFile reflect only the current call.
    ''' </summary>
    Private Shared Sub CloseFile()
        If StreamWriter IsNot Nothing Then
            StreamWriter.Close()
            StreamWriter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Überprüft die Logfähigkeit der aktuell in Nutzung befindlichen Logdatei.
    ''' </summary>
    ''' <returns>True, wenn die Logdatei akutell loggbar ist.</returns>
    Public Shared Function CheckIsLogWritable()
        ' Opens and closes once; True means the current log file can be written.
        If OpenFile() Then
            Try
                CloseFile()
            Catch ex As Exception
                ShowErrorMessage()
                Return False
            End Try
        Else
            ShowErrorMessage()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Überprüft, ob in einer Datei in den übergebenen Pfad geschrieben werden kann.
    ''' </summary>
    ''' <param name="vDateiSpeicherort">Speicherort der zu prüfenden Datei.</param>
    ''' <param name="vDateiPrefix">Prefix der zu prüfenden Datei.</param>
    Public Shared Function CheckIsLogWritable(vDateiSpeicherort As String, vDateiPrefix As String)
        If OpenFile(vDateiSpeicherort, vDateiPrefix) Then
            Try
                CloseFile()
            Catch ex As Exception
                ShowErrorMessage()
                Return False
            End Try
        Else
            ShowErrorMessage()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Zeigt eine Fehlermeldung beim Öffnen eine Logdatei an.
    ''' </summary>
    Private Shared Sub ShowErrorMessage()
        Dim header As String = "Error opening Logfile"
        Dim message As String = "Please make sure You can access the logpath and are able to write to the file. This may be due to security privileges or storage place in the drive." & vbNewLine & vbNewLine & _
                     "A logfile won't be written from now on." & vbNewLine & vbNewLine & _
                     "You won't be informed about further logdetails from now on."

        ' The message is shown once per process; later failures stay silent.
        If Not HasInformedAboutError Then
            MsgBox(message, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, header)
            HasInformedAboutError = True
        End If
    End Sub

End Class
