' Restores and stores a form's position and size in a per-form XML file under the user's
' application data, named from the prefix and the form name. Loading reads the settings through
' ClassLayout and writes the form's current bounds when the file yields none. Saving always
' replaces the file with four entries. A maximized window is saved as 5000 in every field, which
' loading turns back into a maximized state.
Imports BeldaNo
Imports System.IO

Public Class ClassWindowLocation
    Public Shared Sub LoadFormLocationSize(ByRef form As Form,
              Optional ByVal Prefix As String = "")

        Try

            Dim filePath As String = Path.Combine(Application.UserAppDataPath, _
                                                  Prefix & form.Name & "-" & _
                                                  "PositionSize.xml")
            Dim layout As New ClassLayout(filePath)
            Dim l As List(Of ClassSetting) = layout.Load
            ' An empty list, including the case of a missing file, seeds the file with the form's
            ' current bounds so the next load finds them.
            If l.Count = 0 Then
                l.Add(New ClassSetting("PositionX", form.Location.X))
                l.Add(New ClassSetting("PositionY", form.Location.Y))
                l.Add(New ClassSetting("Width", form.Size.Width))
                l.Add(New ClassSetting("Height", form.Size.Height))
                layout.Save(l)
            End If

            Dim X, Y, Width, Height As Integer
            For Each e In l
                Select Case e._name
                    Case "PositionX"
                        X = Integer.Parse(e._value)
                    Case "PositionY"
                        Y = Integer.Parse(e._value)
                    Case "Width"
                        Width = Integer.Parse(e._value)
                    Case "Height"
                        Height = Integer.Parse(e._value)
                End Select
                ' These checks run after each entry, so order matters. If PositionX comes first,
                ' 5000 maximizes at once, while a positive X applies a size of 0 by 0 until later
                ' iterations apply the Width and Height entries again.
                If X = 5000 Then
                    form.WindowState = FormWindowState.Maximized
                    Exit Sub
                End If
                ' An X of 0 or less leaves the form where the designer placed it.
                If X > 0 Then
                    ' Mono centres a CenterScreen form after Load; .NET placed it before Load.
                    form.StartPosition = FormStartPosition.Manual
                    form.Location = New Point(X, Y)
                    form.Size = New Size(Width, Height)
                End If
            Next

        Catch ex As FileNotFoundException
            ClassLogger.Add("Window Position & Size added for Form " & form.Name)

        Catch ex As Exception
            MsgBox("Error while loading Window Position!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Shared Sub SaveFormLocationSize(ByRef form As Form,
                 Optional ByVal Prefix As String = "")

        Try
            Dim filePath As String = Path.Combine(Application.UserAppDataPath, Prefix & form.Name & "-" & "PositionSize.xml")
            Dim layout As New ClassLayout(filePath)

            Dim Width, Height, X, Y As Integer

            Dim l As New List(Of ClassSetting)
            ' A maximized form stores the marker 5000 in place of its bounds.
            If form.WindowState = FormWindowState.Maximized Then
                Width = 5000
                Height = 5000
                X = 5000
                Y = 5000
            Else
                Width = form.Size.Width
                Height = form.Size.Height
                X = form.Location.X
                Y = form.Location.Y
            End If
            l.Add(New ClassSetting("PositionX", X))
            l.Add(New ClassSetting("PositionY", Y))
            l.Add(New ClassSetting("Width", Width))
            l.Add(New ClassSetting("Height", Height))
            layout.Save(l)


        Catch ex As FileNotFoundException
            ClassLogger.Add("Window Position & Size added for Form " & form.Name)
        Catch ex As Exception
            MsgBox("Error while saving Window Position!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
