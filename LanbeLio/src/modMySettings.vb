' Keeps per-user settings in a UserConfig.xml file in the application's user data folder, stored
' as rows of ConfigName and Value. LoadMyConfig writes a default file on first run, reads the rows
' back and copies them into the shared MyConnectionString and LogErrorsOnly values, decrypting a
' stored password on the way. SaveConfigValue rereads the whole file, changes matching rows and
' writes everything back, so both depend on GetTablefromXML and on the layout that
' CreateConfigTable produces.
Imports BeldaNo


Module modMySettings
    ''' <summary>
    ''' Application.UserAppDataPath depends on company, product and version, so each combination of
    ''' these gets its own settings file.
    ''' </summary>
    Private ConfigPath As String = System.IO.Path.Combine(Application.UserAppDataPath, "UserConfig.xml")
    ''' <summary>
    ''' Loads the data from config-file into datatable
    ''' </summary>
    ''' <returns></returns>
    Public Function LoadMyConfig()
        Dim résult As String = ""
        Try
            If Not IO.File.Exists(ConfigPath) Then
                Dim dt_config = CreateConfigTable()
                dt_config.WriteXml(ConfigPath)
            End If
            Dim loadTable As DataTable = GetTablefromXML()
            For Each row As DataRow In loadTable.Rows
                'copy result for logger
                résult &= row.Item("ConfigName")
                Select Case row.Item("ConfigName")
                    Case "MyConnectionString"
                        Dim sqlB As New System.Data.SqlClient.SqlConnectionStringBuilder
                        Dim decrypted As String
                        sqlB.ConnectionString = row.Item("Value")
                        ' Only strings with a password go through decryption; the default empty
                        ' connection string takes the Else branch and stays empty.
                        If sqlB.ConnectionString.Contains("Password=") = True Then
                            Dim clsEncryption As New clsEncryption("<ENCRYPTION_KEY>")
                            Try
                                ' sqlB.Password is the stored, encrypted value parsed out of the
                                ' connection string.
                                decrypted = clsEncryption.DecryptData(sqlB.Password)
                            Catch ex As Exception
                                clsLogger.Add("- the Password could not be decrypted", False)
                                ' If decryption fails the stored text is used as it is, so the
                                ' Replace below changes nothing.
                                decrypted = sqlB.Password
                            End Try
                            ' Substitutes the decrypted text into the original string, e.g.
                            ' "Server=s;Password=abc" with "abc" decrypting to "xyz" becomes
                            ' "Server=s;Password=xyz".
                            MyConnectionString = row.Item("Value").ToString.Replace(sqlB.Password, decrypted)
                        Else
                            MyConnectionString = row.Item("Value").ToString

                        End If
                    Case "LogErrorsOnly"
                        ' Values are read back as strings, so "True" or "False" is converted to
                        ' Boolean here; other text throws and LoadMyConfig returns False.
                        LogErrorsOnly = row.Item("Value")

                End Select
            Next
            Return True
        Catch ex As Exception
            MsgBox("Error in MySettings-LoadMyConfig" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' creates Datatable and fills it with info from xml-file
    ''' </summary>
    ''' <returns></returns>
    Private Function GetTablefromXML()
        Try
            Dim dataset As New DataSet
            Dim settings As New System.Xml.XmlReaderSettings
            ' A DOCTYPE in the file makes reading throw, which shows the message box and returns
            ' Nothing.
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(ConfigPath, settings)
                dataset.ReadXml(reader)
            End Using
            ' ReadXml infers the schema from the file, so the first table holds the MyConfig rows
            ' with every column read as text.
            Return dataset.Tables(0)
        Catch ex As Exception
            MsgBox("Error in GetTablefromXML" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' creates a config-datatable and fills it with default-values
    ''' </summary>
    ''' <returns></returns>
    Private Function CreateConfigTable() As DataTable
        Try
            Dim dt As New DataTable
            ' WriteXml on a DataTable needs a table name; it also becomes the element name of each
            ' row in the file.
            dt.TableName = "MyConfig"
            Dim dcID As DataColumn = dt.Columns.Add("ID", GetType(Integer))
            dcID.AutoIncrement = True
            ' IDs start at 0, so the two default rows get 0 and 1.
            dcID.AutoIncrementSeed = 0
            dcID.AutoIncrementStep = 1
            dt.Columns.Add("ConfigName", GetType(String))
            dt.Columns.Add("Value", GetType(String))
            dt.PrimaryKey = New DataColumn() {dcID}
            Dim row1 As DataRow = dt.NewRow
            row1.Item("ConfigName") = "MyConnectionString"
            row1.Item("Value") = ""
            dt.Rows.Add(row1)
            Dim row3 As DataRow = dt.NewRow
            row3.Item("ConfigName") = "LogErrorsOnly"
            row3.Item("Value") = "True"
            dt.Rows.Add(row3)
            dt.AcceptChanges()
            Return dt
        Catch e As Exception
            MsgBox("Error in CreateConfigTable" & vbCrLf & e.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Saves a config-value in the xml-file
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Function SaveConfigValue(ByVal name As String, ByVal value As String)
        Try
            Dim loadTable As DataTable = GetTablefromXML()
            For Each row As DataRow In loadTable.Rows
                ' Every row with this name is updated; an unknown name changes nothing and the
                ' file is rewritten unchanged, still returning True.
                If row.Item("ConfigName") = name Then
                    row.Item("Value") = value
                End If
            Next
            loadTable.AcceptChanges()
            loadTable.WriteXml(ConfigPath)
        Catch e As Exception
            MsgBox("Error in SaveConfigValue" & vbCrLf & e.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

End Module
