' Stores a small name/value settings table as XML and loads it into the modCurrent fields.
' LoadMyConfig writes a default file on first run, reads it back through GetTablefromXML and
' copies the known settings into globals. For the connection string it also decrypts the password.
' SaveConfigValue reads the whole file, changes the matching rows and writes it all back. Errors
' are shown in message boxes and reported as False or Nothing rather than thrown.
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Imports BeldaNo

Module modMySettings
    ''' <summary>
    ''' Application.UserAppDataPath depends on the user and the product version, so each user and
    ''' version has a separate UserConfig.xml.
    ''' </summary>
    Dim ConfigPath As String = System.IO.Path.Combine(Application.UserAppDataPath, "UserConfig.xml")

    ' Load Settings into Variables
    Function LoadMyConfig()
        Try
            Dim combinedConfigs As String = ""


            ' On first run the default table is written out, so the read below finds a file.
            If File.Exists(ConfigPath) = False Then

                Dim mydt As DataTable
                mydt = CreateConfigTable()
                mydt.WriteXml(ConfigPath)

            End If

            ' Read the settings table from the XML file
            Dim dt As New DataTable
            dt = GetTablefromXML()

            ' Loop through each row in my XML file
            For Each row As DataRow In dt.Rows
                combinedConfigs = combinedConfigs & row("ConfigName")
                ' Names this loop doesn't know are ignored, and if a name appears twice the later
                ' row wins.
                Select Case row("ConfigName")
                    Case "MyConnectionString"
                        Dim mySetting As New SqlConnectionStringBuilder
                        mySetting.ConnectionString = row("Value")
                        Dim DecryptedPassword As String
                        ' The password is decrypted only when the string has "Password=". For
                        ' example, "Server=x;Password=abc" has abc decrypted.
                        If mySetting.ConnectionString.Contains("Password=") Then
                            Dim myEncryption As New clsEncryption("YOUR_ENCRYPTION_KEY")
                            Try
                                DecryptedPassword = myEncryption.DecryptData(mySetting.Password)
                            Catch ex As Exception
                                ' If decryption fails, the stored password is used as it is.
                                clsLogger.Add("- the Password could not be decrypted", False)
                                DecryptedPassword = mySetting.Password
                            End Try

                            ' The password is swapped inside the raw stored string, so the rest of
                            ' the string keeps its stored form.
                            MyConnectionString = row("Value").ToString.Replace(mySetting.Password, DecryptedPassword)
                        Else
                            MyConnectionString = row("Value").ToString
                        End If
                    Case "LogErrorsOnly"
                        ' The value is stored as text such as "True" and converted to Boolean when
                        ' assigned. Text that can't convert throws, and the Catch then returns
                        ' False.
                        LogErrorsOnly = row("Value")

                End Select
            Next
            Return True
        Catch ex As Exception
            MsgBox("Error in MySettings-LoadMyConfig" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    Private Function GetTablefromXML()
        ' Read the settings table from the XML file
        Try
            Dim xmlDataSet As New DataSet
            xmlDataSet.ReadXml(ConfigPath)
            ' Only the first table is used. The file holds the single MyConfig table written by
            ' WriteXml.
            Return xmlDataSet.Tables(0)
        Catch ex As Exception
            MsgBox("Error in GetTablefromXML" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    Private Function CreateConfigTable() As DataTable
        Try


            Dim tempTable As New DataTable
            tempTable.TableName = "MyConfig"
            ' Create Primary Key.
            Dim typeCol As DataColumn = tempTable.Columns.Add("ID", GetType(Integer))
            ' ID counts up from 0 and is the primary key, so the two default rows get IDs 0 and 1.
            typeCol.AutoIncrement = True
            typeCol.AutoIncrementSeed = 0
            typeCol.AutoIncrementStep = 1
            tempTable.Columns.Add("ConfigName", GetType(String))
            tempTable.Columns.Add("Value", GetType(String))
            tempTable.PrimaryKey = New DataColumn() {typeCol}
            ' Create Rows
            Dim typeRow As DataRow = tempTable.NewRow()
            typeRow("ConfigName") = "MyConnectionString"
            typeRow("Value") = ""
            tempTable.Rows.Add(typeRow)
            Dim typeRow2 As DataRow = tempTable.NewRow()
            typeRow2("ConfigName") = "LogErrorsOnly"
            typeRow2("Value") = "True"
            tempTable.Rows.Add(typeRow2)

            ' Marks the new rows as unchanged before the table is written out.
            tempTable.AcceptChanges()

            Return tempTable
        Catch ex As Exception
            MsgBox("Error in CreateConfigTable" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    Function SaveConfigValue(name As String, value As String)
        Try
            Dim myDt As DataTable = GetTablefromXML()
            ' Only existing rows are changed. A name not found in the file is not added, and the
            ' call still returns True.
            For Each RowItem As DataRow In myDt.Rows
                If RowItem("ConfigName") = name Then
                    RowItem("Value") = value
                End If
            Next
            myDt.AcceptChanges()
            ' Writes over the whole file with the updated table.
            myDt.WriteXml(ConfigPath)

        Catch ex As Exception
            MsgBox("Error in SaveConfigValue" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function


End Module
