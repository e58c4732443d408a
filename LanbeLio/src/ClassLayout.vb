Imports System.IO
Imports System.Xml

''' <summary>
''' Stores a flat list as indented UTF-8 XML: a Settings root holding Setting elements with name and
''' value attributes.
''' </summary>
Public Class ClassLayout
    Private _filename As String
    Private _reader As XmlReader
    Private _settings As XmlWriterSettings

    Public Sub New(ByVal filename As String)
        _filename = filename
        _settings = New XmlWriterSettings()
        _settings.Encoding = System.Text.Encoding.UTF8
        _settings.Indent = True
    End Sub

    Public Sub Save(ByVal settings As List(Of ClassSetting))
        ' XmlWriter.Create overwrites an existing file, so every Save replaces the whole list.
        ' The writer is closed on an error as well, so the file is not left open.
        Using writer As XmlWriter = XmlWriter.Create(_filename, _settings)
            writer.WriteStartDocument()
            writer.WriteStartElement("Settings")

            For Each setting As ClassSetting In settings
                writer.WriteStartElement("Setting")
                writer.WriteAttributeString("name", setting._name)
                ' A Nothing value throws here because ToString is called on it.
                writer.WriteAttributeString("value", setting._value.ToString())
                writer.WriteEndElement()
            Next

            writer.WriteEndElement()
            writer.WriteEndDocument()
        End Using
    End Sub

    Public Function Load() As List(Of ClassSetting)
        Dim result As New List(Of ClassSetting)
        Dim name As String
        Dim setting As ClassSetting

        ' A missing file returns an empty list instead of raising an error; callers treat that as
        ' a first run.
        If Not File.Exists(_filename) Then
            Return result
        Else
            _reader = XmlReader.Create(_filename)
            ' The reader is closed on an error as well, so the file is not left open.
            Using _reader
                While _reader.Read()
                    If _reader.IsStartElement() Then
                        ' Setting elements are picked up at any depth. A missing attribute yields
                        ' Nothing for that field.
                        If _reader.Name = "Setting" Then
                            name = _reader("name")
                            setting = New ClassSetting(name, _reader("value"))
                            result.Add(setting)
                        End If
                    End If
                End While
            End Using
            Return result
        End If
    End Function
End Class
