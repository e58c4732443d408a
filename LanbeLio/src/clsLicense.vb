' Reads the client's encoded license string from TBDD_CLIENT and decodes it with the BeldaNo
' license manager. The license count, date and expiry are then published in the shared modCurrent
' properties. Refresh_Licence fills lic_string through Get_License before decoding.
' license_is_Valid later reports only the LICENSE_EXPIRED flag that the refresh set.
Imports BeldaNo

Public Class clsLicense


    Private Shared lic_string As String

    Private Shared Sub Get_License(ByVal CLIENT_ID As Integer)
        Dim sSQL As String

        sSQL = String.Format("SELECT LICENSE_DDCBSEARCHER FROM TBDD_CLIENT WHERE GUID = {0}", CLIENT_ID)
        lic_string = clsDatabase.Execute_Scalar(sSQL, False)


    End Sub

    Public Shared Sub Refresh_Licence(ByVal CLIENT_ID As Integer)
        Try
            Dim o As Object
            Dim blicens As BeldaNo.clsLicenseManager
            Dim lic_info() As String

            blicens = New BeldaNo.clsLicenseManager("<LICENSE_KEY_PASSPHRASE>", "")
            Get_License(CLIENT_ID)

            ' An empty license zeroes the count and stops before decoding.
            If lic_string = "" Then
                LICENSE_COUNT = 0
                LICENSE_DATE = "1900-01-01"
                ERROR_INIT = "NO LICENSE"

                Exit Sub
            End If

            o = blicens.DecodeLicenseKey(lic_string)
            ' The decoded text is split on #: the first field is the license count and the second
            ' is the last valid date.
            lic_info = o.ToString.Split("#")

            If lic_string <> "" Then
                LICENSE_COUNT = lic_info(0)
                LICENSE_DATE = CDate(lic_info(1))
            End If

            ' Only the date part of today is compared, so the license stays valid through its last
            ' date.
            If CDate(lic_info(1)) < CDate(Now.ToShortDateString) Then
                MsgBox("Your license evaluated!" & vbNewLine & "Last valid date: " & lic_info(1) & vbNewLine & "Please contact SelviRex.", MsgBoxStyle.Exclamation)

                LICENSE_EXPIRED = True
                LICENSE_COUNT = 0
                ERROR_INIT = "NO LICENSE"
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in licensemanager:")
        End Try
    End Sub

    Public Shared Function license_is_Valid()

        If LICENSE_EXPIRED Then
            MsgBox("Your license has expired!" & vbNewLine & "Last valid date: " & LICENSE_DATE & vbNewLine & "Please contact SelviRex!", MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function

End Class
