' Writes to a windream archive through the shared session in clsWindream: it creates versions,
' deletes documents, imports local files as new documents, sets index values and removes single
' values from vector indexes. Most public methods strip a two-character drive prefix from the
' path, look the document up by path, then lock, change, save and unlock it. IndexFile and
' File_SetBooleanIndex both end in RunIndexing, which reads each attribute's type from the session
' and converts the value to match before writing. Stream_File calls Delete_WDFile to remove a
' half-created document when a step fails. Most failures are logged through clsLogger and reported
' as False, and verbose logging is skipped when clsCURRENT.LOG_ERRORS_ONLY is set.
Imports WINDREAMLib
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.IO
Public Class clsWD_SET

#Region "Konstanten"

  Private Const DEBUG As Integer = 0
  Private Const AUS As Integer = 0
  Private Const WINDREAM As Integer = 1
  Private Const VARIABLEN As Integer = 2

  'für CTL_Viewer
  '----------------
  Const WMObjectStreamOpenModeReadWrite As Integer = &H2
  'Wertetypen für Attribute
  '--------------------------
  Const WMObjectVariableValueTypeUndefined As Integer = 0
  Const WMObjectVariableValueTypeString As Integer = 1
  Const WMObjectVariableValueTypeInteger As Integer = 2
  Const WMObjectVariableValueTypeFloat As Integer = 3
  Const WMObjectVariableValueTypeBoolean As Integer = 4
  Const WMObjectVariableValueTypeDate As Integer = 5
  Const WMObjectVariableValueTypeFixedPoint As Integer = 6
  Const WMObjectVariableValueTypeTimeStamp As Integer = 7
  Const WMObjectVariableValueTypeCurrency As Integer = 8
  Const WMObjectVariableValueTypeTime As Integer = 9
  Const WMObjectVariableValueTypeVariant As Integer = 10
  ''' <summary>
  ''' The masks split a type code into its base type and its flag bits, e.g. &amp;H1001 And
  ''' &amp;HFFF = 1 (string) and &amp;H1001 And &amp;H1000 = &amp;H1000 (vector). &amp;HFFFFF000 as
  ''' an Integer literal is the negative value -4096.
  ''' </summary>
  Const WMObjectVariableValueTypeMask As Integer = &HFFF
  Const WMObjectVariableValueFlagMask As Integer = &HFFFFF000
  Const WMObjectVariableValueTypeVector As Integer = &H1000
  Const WMObjectVariableValueTypeFulltext As Integer = &H2000
  Const WMObjectVariableValueTypeDefaultValue As Integer = &H4000


  'Namen der Objekte
  Const REL_Document_AccessRight As String = "AccessRight"
  Const COL_AccessRight_AccessRightID As String = "dwAccessRightID"
  Const COL_AccessRight_AccessRight As String = "dwAccessRight"
  Const REL_AccessRight_UserOrGroup As String = "AccessRightUserOrGroup"

  'Für AccessRight
  '----------------
  Const WMAccessRightUndefined As Integer = 0
  ''' <summary>
  ''' The rights are single bits, so they combine with Or: Read Or Write Or Admin = 1 + 2 + 4 = 7,
  ''' the AllRights value.
  ''' </summary>
  Const WMAccessRightRead As Integer = 1 'Rechte für das Lesen
  Const WMAccessRightWrite As Integer = 2 'Rechte für Schreibzugriff
  Const WMAccessRightAdmin As Integer = 4 'Rechte Objekte anzulegen oder zu löschen
  Const WMAccessRightAllRights As Integer = 7 ' Alle Rechte.

#End Region


#Region "Versionierung"
  '''<summary>
  '''Erstellt eine neue Version 
  '''</summary>
  '''<param name="WD_File">kompletter Pfad in der Archiv-Syntax der Datei</param>
  '''<param name="Comment">Kommentar in der Versionsänderung</param>
  Public Shared Function Create_Version(ByVal WD_File As String, ByVal Comment As String)

    Try
      ' Drops the first two characters, e.g. "W:\Akten\a.pdf" becomes "\Akten\a.pdf". A path
      ' shorter than two characters throws, and the outer Catch returns False.
      WD_File = WD_File.Substring(2)

      Dim oWM As WMObject

      ' A failed lookup is logged and reported as False, so no version is attempted on a path the
      ' session cannot resolve.
      Try
        oWM = clsWindream.MY_WDSESSION.GetWMObjectByPath(WMEntity.WMEntityDocument, WD_File)
      Catch ex As Exception
        clsLogger.Add(">> Could not create WMObject in Create_Version for file '" & WD_File & "'", True)
        Return False
      End Try

      ' Creates the version on the document found by path, with the caller's comment passed as the
      ' third argument.
      oWM.CreateVersion2(False, "HISTORY_New_From_Version", Comment)

      Return True

    Catch ex As Exception
      ' Any error from CreateVersion2 ends here and returns False without a log entry.
      Return False
    End Try

  End Function

#End Region


#Region "Löschen"

  '''<summary>
  '''Löscht Objekt im Archiv
  '''</summary>
  '''<param name="WD_File">kompletter Pfad zur Datei, beginnt mit "P:" oder "W:"</param>
  ''' '
  '''<remarks>
  ''' BSP:  delete_WDFile( "P:\PI-ARCHIV\Testdatei.txt" )
  '''</remarks>
  Public Shared Function Delete_WDFile(ByVal WD_File As String)

    Try
      ' Accepts both a drive path such as "P:\PI-ARCHIV\x.txt", which becomes "\PI-ARCHIV\x.txt",
      ' and an archive path that already starts with "\". Stream_File relies on the second form,
      ' because it passes a path that is already stripped.
      If Not WD_File.StartsWith("\") Then
        WD_File = WD_File.Substring(2)
      End If

      Dim oWM As WMObject

      Try
        ' If the lookup throws, the document is treated as not existing and False is returned.
        oWM = clsWindream.MY_WDSESSION.GetWMObjectByPath(WMEntity.WMEntityDocument, WD_File)

      Catch ex As Exception
        clsLogger.Add(">> Could not create WMObject for file '" & WD_File & "' - so it is not existing", True)
        Return False
      End Try

      ' Deletes without taking a lock first; an error here reaches the outer Catch and returns
      ' False.
      oWM.Delete()

      Return True

    Catch ex As Exception
      clsLogger.Add("Unexpected Error in Delete_WDFile: '" & WD_File & "' " & ex.Message, True)
      Return False
    End Try

  End Function

#End Region


#Region "Indexe setzen"

  '''<summary>
  '''Setzt Indexe in der Attributgruppe "Standard"
  '''</summary>
  '''<param name="WD_File">kompletter Pfad in der Archiv-Syntax der Datei</param>
  '''<param name="_Indexname">Name des Indexes, der gesetzt werden soll</param>
  '''<param name="_Value">Werte, die gesetzt werden sollen</param>
  '''<param name="_objecttype">Name des Objekttyps, dem das Objekt zugeordnet werden soll</param>
  Public Shared Function IndexFile(ByVal WD_File As String, ByVal _Indexname As String, ByVal _Value As String, ByVal _objecttype As String)

    Try
      ' Without a session this shows a blocking message box and returns False, so the method needs
      ' an interactive user in that case.
      If IsNothing(clsWindream.MY_WDSESSION) Then
        MsgBox("There is no windream session active!", MsgBoxStyle.Critical)
        Return False
      End If
      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> IndexFile ('" & WD_File & "','" & _Indexname & "','" & _Value & "') was called!")

      ' The prefix is always stripped here, so WD_File must begin with a two-character drive such
      ' as "W:".
      WD_File = WD_File.Substring(2)

      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Indexing will be started")

      Dim oWM As WMObject

      Try
        oWM = clsWindream.MY_WDSESSION.GetWMObjectByPath(WMEntity.WMEntityDocument, WD_File)

      Catch ex As Exception
        clsLogger.Add(">> Could not create WMObject-Indexing file '" & WD_File & ": " & ex.Message, True)
        Return False
      End Try

      ' A failing lock is ignored and the work goes on with the unlocked object.
      Try
        oWM.lock()
      Catch ex As Exception

      End Try

      ' An object type named "Standard" is replaced by the one named in _objecttype. A different
      ' existing type is an error, and the same type passes through unchanged.
      If oWM.aObjectType.aName = "Standard" Then
        Try
          oWM.aObjectType = clsWindream.MY_WDSESSION.GetWMObjectByName(WMEntity.WMEntityObjectType, _objecttype)
        Catch ex As Exception
          clsLogger.Add("Unexpected Error Setting the objecttype' " & _objecttype & "'!", True)
          clsLogger.Add("Error-Description: " & ex.Message, True)
          ' Saves and unlocks before returning, so the document is not left locked after the
          ' error.
          oWM.Save()
          oWM.unlock()
          Return False
        End Try
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Objecttype '" & _objecttype & "' was set!")
      ElseIf Not oWM.aObjectType.aName = _objecttype Then
        Dim NewError As String = String.Format("The file's Objecttype is already set ({0}) and is not matching the passed objecttype ({1}) ", oWM.aObjectType.aName, _objecttype)
        MsgBox(NewError, MsgBoxStyle.Critical)
        clsLogger.Add(NewError, True)
        oWM.Save()
        oWM.unlock()
        Return False
      End If

      Try
        ' The object type is saved before indexing, so the type change stays even if indexing
        ' fails later.
        oWM.Save()
      Catch ex As Exception
        clsLogger.Add("Unexpected Error saving the objecttype '" & _objecttype & "': " & ex.Message, True)
        oWM.unlock()
        Return False
      End Try

      Try
        ' Unlocking here is needed: RunIndexing refuses a document that is already locked and
        ' returns False.
        oWM.unlock()
      Catch ex As Exception

      End Try

      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> File saved / Unlock done")

      Dim strValue As String = ""
      Dim indexvalues As New ArrayList

      ' Both branches reject a Nothing value with False. The vector check compares the index type
      ' with the plain vector flag &H1000 and with &H1001, a vector of strings.
      If clsWD_GET.GetTypeOfIndexAsIntByName(_Indexname) = WMObjectVariableValueTypeVector Or clsWD_GET.GetTypeOfIndexAsIntByName(_Indexname) = (WMObjectVariableValueTypeVector + WMObjectVariableValueTypeString) Then

        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type vectorfield")
        ' This returns after the object type was already saved, so a Nothing value still leaves
        ' the new type on the document.
        If _Value Is Nothing Then Return False
        indexvalues.Add(_Value)
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> value for indexing: " & _Value)

      Else

        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> value before checking: " & _Value)
        If _Value Is Nothing Then Return False

        indexvalues.Add(_Value)
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> value for indexing: " & _Value)
      End If

      ' RunIndexing takes parallel arrays, so one index name and one value each go into
      ' one-element arrays at position 0. The String() is passed as an Object() through array
      ' covariance.
      Dim wIndex As String() = Nothing
      Dim wValue As String() = Nothing

      ReDim Preserve wIndex(0)
      ReDim Preserve wValue(0)

      wIndex(0) = _Indexname
      wValue(0) = _Value

      ' The result of RunIndexing is passed on unchanged as the result of IndexFile.
      Return RunIndexing(oWM, wIndex, wValue)

    Catch ex As Exception
      clsLogger.Add("Unexpected Error in IndexFile: the file' " & WD_File & "' could not be indexed!", True)
      clsLogger.Add("Error-Description: " & ex.Message, True)
      Return False
    End Try

  End Function

#End Region


#Region "private Funktionen allgemein"

  '''<summary>
  '''führt Indexing aus
  '''</summary>
  '''<param name="oDocument">Das Dokument, das indexiert werden soll</param>
  '''<param name="Indizes">Ein Array der zu setzenden Indizes des Dokumentes</param>
  '''<param name="aValues">Ein Array der Indexwerte, die gesetzt werden sollen</param>
  '''<remarks>
  '''bitte darauf achten, dass die Arrays immer gleich lang sind und die Reihenfolge von Indizes(0) und aValues(0) abgestimmt ist
  '''</remarks>
  Private Shared Function RunIndexing(ByVal oDocument As WMObject, ByVal Indizes() As String, ByVal aValues() As Object)

    Dim d As Integer = 1 ' zählvariable der Arrays

    ' For each index name the attribute type is read from the session, the matching value is
    ' converted, written and saved. One lock covers the whole loop and is released after the last
    ' index.
    Try
      Dim vType As Object
      Dim Curr_Index As String
      Dim counter As Integer
      Dim sFehler As String

      ' Both arrays must be set. Otherwise no document is touched and no Return runs, so the
      ' function yields Nothing.
      If Not Indizes Is Nothing And Not aValues Is Nothing Then

        ' An already locked document is not waited for; the call fails with False, which is why
        ' callers unlock before calling.
        If Not oDocument.aLocked Then
          oDocument.lock()
        Else
          clsLogger.Add(" >> document is locked!")
          Return False
        End If
        counter = 0

        ' An empty single value is only logged; the loop still runs and writes it.
        If aValues.Length = 1 And aValues(0) = "" Then
          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Indexvalue is empty - No indexing")
        End If

        ' counter keeps Indizes(counter) and aValues(counter) paired; the value is taken by
        ' position, so the arrays must have the same order.
        For Each index As String In Indizes

          Curr_Index = index
          sFehler = Curr_Index

          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" ")
          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Indexing of index '" & sFehler & "'")

          Dim x As Object

          Dim valueWD As Object
          Dim _typeOfIndex As Object
          Dim valueIsInteger As Boolean = False
          Dim valueIsCurrency As Boolean = False
          Dim valueIsDatetime As Boolean = False
          Dim valueIsBoolean As Boolean = False

          ' The attribute's type code is read from its "dwAttrType" variable and compared as an
          ' Object in the Select Case below.
          x = clsWindream.MY_WDSESSION.GetWMObjectByName(WMEntity.WMEntityAttribute, Indizes(counter))
          _typeOfIndex = x.getVariableValue("dwAttrType")

          valueWD = aValues(counter)

          Dim indexIsVektor As Boolean = False

          ' The &H1xxx cases are the vector bit &H1000 plus a base type, e.g. &H1001 = 4096 + 1 for
          ' a string vector.
          Select Case _typeOfIndex
            Case WMObjectVariableValueTypeString
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeString")
              vType = CStr(valueWD)
            Case WMObjectVariableValueTypeInteger
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeInteger")

              ' Spaces are removed before conversion, e.g. "1 234" becomes "1234" and then 1234. A
              ' non-numeric value is only logged, and CInt then throws into the outer Catch, which
              ' saves, unlocks and returns False.
              valueWD = valueWD.ToString.Replace(" ", "")

              If Not IsNumeric(valueWD) Then
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Attention: Value '" & valueWD & "' can not be converted to integer!")
              End If

              valueWD = valueWD.ToString.Replace(" ", "")

              vType = CInt(valueWD)
              valueIsInteger = True

            Case WMObjectVariableValueTypeFloat
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeFloat")
              ' CDbl parses with the current culture, so the decimal separator in the value must
              ' match it.
              valueWD = valueWD.ToString.Replace(" ", "")
              vType = CDbl(valueWD)
            Case WMObjectVariableValueTypeFixedPoint
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeFixedPoint")
              valueWD = valueWD.ToString.Replace(" ", "")
              vType = CDbl(valueWD)
              ' Fixed-point values are marked so that the write below converts them with CDbl
              ' again.
              valueIsCurrency = True
            Case WMObjectVariableValueTypeBoolean
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeBoolean")

              ' CBool accepts "True" and "False", which is what File_SetBooleanIndex passes from
              ' Boolean.ToString.
              vType = CBool(valueWD)
              valueIsBoolean = True
            Case WMObjectVariableValueTypeDate
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeDate")

              ' The date is kept as given here and only converted with CDate when it is written.
              valueIsDatetime = True
              vType = valueWD

            Case WMObjectVariableValueTypeTimeStamp
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeTimeStamp")
              vType = CDbl(valueWD)

            Case WMObjectVariableValueTypeCurrency
              clsLogger.Add(" - type of windreamIndex WMObjectVariableValueTypeCurrency")
              ' Wrapping the Decimal in CurrencyWrapper makes COM interop pass it as a currency
              ' value instead of a decimal.
              Dim cwert As New CurrencyWrapper(CDec(valueWD))
              vType = cwert

            Case WMObjectVariableValueTypeTime
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeTime")
              vType = CDate(valueWD)

            Case WMObjectVariableValueTypeFloat
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeFloat")
              vType = CStr(valueWD)
            Case WMObjectVariableValueTypeVariant
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeVariant")
              vType = CStr(valueWD)
            Case WMObjectVariableValueTypeFulltext
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex WMObjectVariableValueTypeFulltext")
              vType = CStr(valueWD)

            ' Vector types only set the flag here; their value is converted later in the vector
            ' branch.
            Case &H1001
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4097 Vektor alphanumerisch")
              indexIsVektor = True

            Case &H1002
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4098 Vektor Numerisch")
              indexIsVektor = True

            Case &H1003
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4099 Vektor Kommazahl")
              indexIsVektor = True

            Case &H1004
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4100 Vektor Boolean")
              indexIsVektor = True

            Case &H1005
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4101 Vektor Date")
              indexIsVektor = True

            Case &H1007
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4103 Vektor DateTime")
              indexIsVektor = True

            Case &H100B
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 4107 Integer 64bit")
              indexIsVektor = True

            Case &H9001
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> type of windreamIndex 36865 Vektor alphanumerisch")
              indexIsVektor = True

            ' For an unknown type code vType becomes an empty string, which the scalar branch
            ' below then writes.
            Case Else
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Typ des windream-Indexes konnte nicht bestimmt werden!")
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Versuch des Auslesens (vType): " & _typeOfIndex, True)
              vType = ""
          End Select

          If Not indexIsVektor Then

            If Not vType.ToString Is Nothing Then
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Converted valuet: '" & vType.ToString & "'")
            End If

          End If

          If Not indexIsVektor Then
            ' The typed flags pick the conversion for SetVariableValue. Save runs after each
            ' index, so earlier indexes stay saved even if a later one fails.
            Try

              If Not vType.ToString Is Nothing Then

                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Now: oDocument.SetVariableValue(" & Curr_Index & ", " & vType & ")")

                If valueIsInteger Then
                  vType = vType.ToString.Replace(" ", "")
                  oDocument.SetVariableValue(Curr_Index, CInt(vType))
                ElseIf valueIsDatetime Then
                  oDocument.SetVariableValue(Curr_Index, CDate(vType))
                ElseIf valueIsBoolean Then
                  oDocument.SetVariableValue(Curr_Index, CBool(vType))
                ElseIf valueIsCurrency Then
                  vType = vType.ToString.Replace(" ", "")
                  oDocument.SetVariableValue(Curr_Index, CDbl(vType))
                Else
                  oDocument.SetVariableValue(Curr_Index, vType)
                End If

                oDocument.Save()

                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> index '" & Curr_Index & "' was written")
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add("")

              Else
                clsLogger.Add(" >> No indexvalue exists")
              End If
            Catch ex As Exception
              ' A failed write saves and unlocks before returning False, so indexes saved earlier
              ' in the loop remain.
              clsLogger.Add("Unexpected Error in SetVariableValue für Index '" & Curr_Index & "': " & ex.Message, True)
              oDocument.Save()
              oDocument.unlock()
              Return False
            End Try

          Else

            If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Vectorfield: Preparing of Array")
            ' anzahl counts all values passed to the call, not the values per index. Only when the
            ' call carries exactly one value is a vector index written.
            Dim anzahl As Integer = aValues.Length

            Dim values() As Object

            If anzahl = 1 Then 'at this feld should be added a list of values (indizes)
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Vectorfield will be filled with ONE VALUE")
              ReDim values(0)
              ' The single value is converted to the element type by the shared Convert_VectorType
              ' in clsWindream, not by the private one in this class.
              values(0) = clsWindream.Convert_VectorType(_typeOfIndex, valueWD)
              If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Converted Value: " & values(0).ToString)

              ' The array returned by Return_VektorArray for the new value becomes the index's
              ' value; if it is Nothing, nothing is written for this index.
              Dim VektorItems As Object() = clsWindream.Return_VektorArray(oDocument, Curr_Index, values, _typeOfIndex)

              If Not VektorItems Is Nothing Then
                ' Copies the returned items into an Object() sized to exactly their count before
                ' it is written.
                ReDim values(VektorItems.Length - 1)
                System.Array.Copy(VektorItems, values, VektorItems.Length)
                oDocument.SetVariableValue(Curr_Index, values)
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Vectorindex '" & Curr_Index & "' was written")
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add("")
                oDocument.Save()
              End If
            End If

          End If

          counter = counter + 1

        Next

        ' The lock taken before the loop is released only after every index was processed.
        oDocument.unlock()
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> ...and unlock.")
        Return True
      End If

    Catch ex As Exception
      clsLogger.Add("Unexpected Error in ClassNiWindream.RunIndexing: " & ex.Message, True)
      ' Errors outside the inner Try, such as a failed CInt or CDbl conversion, also save and
      ' unlock before returning False.
      oDocument.Save()
      oDocument.unlock()
      Return False
    End Try

  End Function

#End Region


#Region "Kopierfunktion"

  ''' <summary>
  ''' Imports the local file filenameQuelle into the archive as a new document at the drive path
  ''' filenameZiel. The objects are late bound, and Err is checked after each step. On a failed step
  ''' the document is unlocked and deleted again through Delete_WDFile. ImportAll decides whether a
  ''' zero-length result is kept.
  ''' </summary>
  Public Shared Function Stream_File(ByVal filenameQuelle As String, ByVal filenameZiel As String, Optional ImportAll As Boolean = False)
    Dim aWMStream
    Dim oWM
    Dim filePath As String = ""

    Try
      Dim ext As String = Path.GetExtension(filenameQuelle)

      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Stream_File was started...")

      If IsNothing(clsWindream.MY_WDSESSION) Then
        MsgBox("There is no windream session active!", MsgBoxStyle.Critical)
        Return False
      End If

      Dim oFile

      Dim directory As String = Path.GetDirectoryName(filenameZiel)
      ' The archive path without drive, e.g. "W:\Import\a.pdf" becomes "\Import\a.pdf", which
      ' Delete_WDFile accepts unchanged.
      filePath = filenameZiel.Substring(2)

      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Datei kopieren von " & filenameQuelle & " nach " & filePath & ".")
      ' The object is created from its ProgID. If that fails, the outer Catch returns False.
      oFile = CreateObject("WMOTool.WMFileIO")
      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> filenamewindream => " & filePath)
      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Try to access file and lock it...")

      ' Err is reset so the checks below only see errors from the steps that follow.
      Err.Clear()

      ' WMObject events are switched off on the session before the new document is created.
      clsWindream.MY_WDSESSION.switchEvents(WMCOMEvent.wmEventWMObject, False)
      oWM = clsWindream.MY_WDSESSION.GetNewWMObjectFS(WMEntity.WMEntityDocument, filePath, WMObjectEditMode.WMEditModeOverwriteFS - WMObjectEditMode.WMEditModeRead)

      If Err.Number > 0 Then
        clsLogger.Add(" FEHLER: WMObject konnte nicht erzeugt werden - Error: '" & Err.Description & "'", True)
      End If

      ' If no document object was created, the method returns False at the Else below without
      ' deleting anything.
      If Not oWM Is Nothing Then
        oWM.lock()
        ' The file IO object is told which local file to read before the stream is attached.
        oFile.bstrOriginalFileName = filenameQuelle

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER: fileIO konnte nicht gesetzt werden - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          clsLogger.Add(" HINWEIS: Überprüfen Sie den Verweis auf die Bibliotheken 'WMOTool.WMFileIO' UND 'WMOTOOLLib.WMFileIO' und ändern diese in den Anwendungseinstellungen (DLL_WMOTOOL)'")
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If

        ' Opens the document's "BinaryObject" stream in read-write mode (&H2) to receive the file
        ' content.
        aWMStream = oWM.OpenStream("BinaryObject", WMObjectStreamOpenModeReadWrite)

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei OpenStream - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If

        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> oWMStream erzeugt")

        oFile.aWMStream = aWMStream 'Assign opened stream

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei Zuweisen aWMStream zu aFileIO - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If

        ' Copies the original file's content into the attached stream.
        oFile.ImportOriginal(True)

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei FileIO.ImportOriginal(True) - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If

        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Inhalt der Datei konnte übertragen werden")

        ' The stream is closed before the document is saved.
        aWMStream.Close()

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei aWMStream.Close() - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If

        oWM.save()

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei WMObject.save - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return Err.Number
        End If
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Datei konnte gespeichert werden")

        oWM.unlock()

        If Err.Number > 0 Then
          clsLogger.Add(" FEHLER bei WMObject.unlock - Datei wird wieder gelöscht - Error: '" & Err.Description & "'", True)
          oWM.Unlock()
          Delete_WDFile(filePath)
          Return False
        End If
        ' The document is saved and unlocked now, so a later failure keeps it.
        oWM = Nothing

        ' The size is read through the file system at the drive path filenameZiel, so the archive
        ' drive must be reachable as a normal path.
        Dim currentFile As New FileInfo(filenameZiel)
        Dim FileSize As Long
        Dim FileLength As Long

        FileSize = currentFile.Length

        ' A non-empty file with no pending Err counts as a successful import.
        If FileSize > 0 And Err.Number = 0 Then
          ' Normalizes the path to one leading backslash, e.g. "\\A\b" becomes "\A\b" and "A\b"
          ' becomes "\A\b"; Replace changes every "\\" in the path.
          If filePath.StartsWith("\") Then
            If filePath.StartsWith("\\") Then
              filePath = filePath.Replace("\\", "\")
            Else
              filePath = filePath
            End If
          Else
            filePath = "\" & filePath
          End If
          clsLogger.Add(">> File '" & filenameZiel & "' was imported.")
          Return True
        ElseIf FileLength = 0 Then
          ' Without ImportAll an empty import is deleted again and reported as False; with
          ' ImportAll it is kept and reported as True.
          If Not ImportAll Then
            Delete_WDFile(filePath)
            clsLogger.Add(" Error in Stream File - FileLength = 0, File " & filenameZiel & " was deleted", True)
            Return False
          Else
            If filePath.StartsWith("\") Then
              If filePath.StartsWith("\\") Then
                filePath = filePath.Replace("\\", "\")
              Else
                filePath = filePath
              End If
            Else
              filePath = "\" & filePath
            End If
            clsLogger.Add(">> ATTENTION in Stream File - FileLength = 0, File " & filenameZiel & " will be imported", True)
            clsLogger.Add(">> File '" & filenameZiel & "' was imported.")
            Return True
          End If
        Else
          clsLogger.Add("Error in Stream File - Error <> 0", True)
          Return False
        End If


      Else
        Return False
      End If

    Catch ex As Exception
      clsLogger.Add("Unexpected Error in Stream File: " & ex.Message, True)
      ' As in the checks above, a document made before the failure is closed, unlocked and
      ' deleted again.
      If Not oWM Is Nothing Then
        Try
          If Not aWMStream Is Nothing Then aWMStream.Close()
          oWM.Unlock()
        Catch
        End Try
        Delete_WDFile(filePath)
      End If
      Return False
    End Try

  End Function

#End Region


#Region "Delete Vector-Link"

  ''' <summary>
  ''' Removes every occurrence of deleteValue from a vector index. The remaining items are converted
  ''' back to the element type and written only when the value was found.
  ''' </summary>
  Public Shared Function REMOVE_VEKTOR_LINK(ByVal WD_File As String, ByVal vktIndexName As String, ByVal deleteValue As String)

    Try

      If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Removing Value '" & deleteValue & "' of Index '" & vktIndexName & "' " & WD_File)

      ' Only paths starting with "W" lose their two-character prefix; "W:\A\b.pdf" becomes
      ' "\A\b.pdf", while a "P:" path is looked up as given.
      If WD_File.ToString.StartsWith("W") Then WD_File = WD_File.Substring(2)

      Dim containsvalue As Boolean = False
      Dim coPI() As Object

      Dim woMain As WMObject
      Try
        woMain = clsWindream.MY_WDSESSION.GetWMObjectByPath(WMEntity.WMEntityDocument, WD_File)
        If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> windreamObject created")
      Catch ex As Exception
        clsLogger.Add("Unexpected Error in Initializing windream file: " & ex.Message)
        Return False
      End Try

      ' The current value is read without a lock; the lock is taken only when a change must be
      ' written.
      Dim wertWD As Object = woMain.GetVariableValue(vktIndexName)

      If Not wertWD Is Nothing Then
        ' A vector arrives as an Object array, whose type name "System.Object[]" contains
        ' "System.Object"; any other value type is rejected with False.
        If wertWD.GetType().ToString().Contains("System.Object") Then

          Dim x As Object = clsWindream.MY_WDSESSION.GetWMObjectByName(WMEntity.WMEntityAttribute, vktIndexName)
          Dim _typeOfIndex As Object = x.getVariableValue("dwAttrType")
          Dim d As Integer = 0

          ' Nothing elements are dropped, and every element equal to deleteValue is removed, not
          ' just the first.
          For Each einwert As Object In wertWD
            If Not einwert Is Nothing Then
              If einwert = deleteValue Then
                containsvalue = True
                If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> The Index contains the value to be deleted!")
              End If
              If einwert <> deleteValue Then
                ' The array grows by one slot per kept element. If every element matches, coPI
                ' stays Nothing and Nothing is written.
                ReDim Preserve coPI(d)

                ' Each kept item is converted back to the vector's element type, e.g. for &H1002
                ' the string "1 234" becomes 1234.
                coPI(d) = Convert_VectorType(_typeOfIndex, CStr(einwert))

                d = d + 1
              End If
            End If
          Next

        Else
          clsLogger.Add(" >> Index is not a vector")
          Return False
        End If
      Else
        clsLogger.Add(" >> wertWD is nothing")
        ' An empty index counts as success, since there is nothing to remove.
        Return True
      End If

      ' The document is changed only if the value was present; otherwise the call reports False.
      If containsvalue Then
        Try
          woMain.lock()
        Catch ex As Exception
          clsLogger.Add("Unexpected Error in locking windream file: " & ex.Message)
          Return False
        End Try

        Try
          woMain.SetVariableValue(vktIndexName, coPI)
          woMain.Save()
        Catch ex As Exception
          clsLogger.Add("Unexpected Error in saving windream file: " & ex.Message)
          ' Unlocks after a failed write so the document is not left locked.
          woMain.Unlock()
          Return False
        End Try
        clsLogger.Add(" >> The new vectorvalues were saved!")

        Try
          ' A failing unlock is ignored, because the new values were already saved.
          woMain.Unlock()
          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> die Sperrung des Dokuments aufheben")
        Catch ex As Exception

        End Try

        Return True
      Else
        clsLogger.Add(" >> containsvalue is not true!")
        Return False
      End If

    Catch ex As Exception
      clsLogger.Add("unexpected error in ClassWindream.REMOVE_VEKTOR_LINK: " & ex.Message, True)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Converts a string to the element type of a vector index by its type code. Codes not listed,
  ''' like the string vectors, return the string unchanged.
  ''' </summary>
  Private Shared Function Convert_VectorType(ByVal vType As Object, ByVal value As String)
    Select Case vType

      Case &H9001 '36865
        Return value
      Case &H1001 '4097
        Return value
      Case &H1002 '4098
        value = value.ToString.Replace(" ", "")
        Return CInt(value)
      Case &H1003
        value = value.Replace(" ", "")
        ' Spaces are removed and "." becomes ",", e.g. "1 234.5" becomes "1234,5". CDbl then
        ' parses with the current culture, giving 1234.5 where "," is the decimal separator.
        Return CDbl(value.Replace(".", ","))
      Case &H1004
        Return CBool(value)
      Case &H1005
        Return CDate(value)
      Case &H100B
        ' 64-bit integer vectors use Convert.ToInt64, so values beyond the Integer range still
        ' convert.
        Return Convert.ToInt64(value)
      Case &H1007
        Return value
    End Select
    Return value
  End Function

#End Region


#Region "Boolean Werte setzen"

  ''' <summary>
  ''' Writes a Boolean index only when its current value differs from _value, going through
  ''' RunIndexing. The document must be unlocked on entry, because RunIndexing refuses locked
  ''' documents. An empty index name does nothing.
  ''' </summary>
  Public Shared Function File_SetBooleanIndex(ByVal _value As Boolean, ByVal _dok As WMObject, ByVal _Indexname As String, Optional ByVal SetOType As Boolean = True)

    Try
      If _Indexname <> "" Then
        ' CBool turns an unset (Nothing) value into False, so setting False on an unset index
        ' writes nothing.
        Dim setAttribut As Boolean = CBool(_dok.GetVariableValue(_Indexname))

        If setAttribut <> _value Then

          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Index not set to '" & _value.ToString & "'")

          Dim wIndex As String() = Nothing
          Dim wValue As String() = Nothing

          ReDim Preserve wIndex(0)
          ReDim Preserve wValue(0)

          wIndex(0) = _Indexname
          ' The Boolean is passed as "True" or "False", which RunIndexing turns back into a
          ' Boolean with CBool.
          wValue(0) = _value.ToString

          ' The result of RunIndexing is not checked; a failure there only shows in the log.
          RunIndexing(_dok, wIndex, wValue)
        Else
          If Not clsCURRENT.LOG_ERRORS_ONLY Then clsLogger.Add(" >> Index already set to '" & _value.ToString & "'")
        End If
      End If

    Catch ex As Exception
      clsLogger.Add("Unexpected Error in File_SetBooleanIndex!", True)
      clsLogger.Add("Error-Description: " & ex.Message, True)
    End Try

  End Function

#End Region


End Class
