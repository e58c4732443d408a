' Stand-in for SQL Server (not to be had here): a TDS 7.4 listener on this machine, speaking as
' much of the protocol as the .NET SqlClient needs (pre-login without encryption, login with one
' SQL login, SQL batches, RPC calls of sp_executesql with typed parameters and of sp_databases,
' result sets, row counts and errors), and handing the SQL to SqlBridge.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Answers the TDS requests of the .NET SqlClient on a local port and runs their SQL through
''' SqlBridge on SQLite, with one SQLite connection per client opened at login. Each client gets its
''' own background thread; each request message is read whole, answered with one reply built in
''' memory, and written back in packets of PacketSize bytes. Unlike SQL Server, this stub accepts
''' only the one login given to its constructor and offers no encryption.
''' </summary>
Public Class TdsServer
    Private ReadOnly _listener As TcpListener
    Private ReadOnly _bridge As SqlBridge
    Private ReadOnly _login As String
    Private ReadOnly _password As String
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Const PacketSize As Integer = 4096

    Public Sub New(port As Integer, bridge As SqlBridge, login As String, password As String)
        ' Only connections from this machine are accepted, unlike SQL Server, which can listen on
        ' any configured address.
        _listener = New TcpListener(IPAddress.Loopback, port)
        _bridge = bridge
        _login = login
        _password = password
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(_listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        _listener.Start()
        Dim acceptor As New Thread(Sub()
                                       Try
                                           While True
                                               Dim client As TcpClient = _listener.AcceptTcpClient()
                                               Dim worker As New Thread(Sub() Serve(client))
                                               worker.IsBackground = True
                                               worker.Start()
                                           End While
                                       Catch ex As SocketException
                                       Catch ex As ObjectDisposedException
                                       End Try
                                   End Sub)
        acceptor.IsBackground = True
        acceptor.Start()
    End Sub

    Public Sub [Stop]()
        _listener.Stop()
    End Sub

#Region "Connection"
    Private Sub Serve(client As TcpClient)
        Dim connection As Mono.Data.Sqlite.SqliteConnection = Nothing
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Integer
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Dim reply As New MemoryStream
                    Dim w As New BinaryWriter(reply, Encoding.Unicode)
                    Select Case type
                        Case &H12 : PreLogin(w)
                        Case &H10 : connection = Login(message, w)
                        Case &H1 : Batch(connection, Encoding.Unicode.GetString(message, AllHeadersLength(message), message.Length - AllHeadersLength(message)), {}, w, False)
                        Case &H3 : Rpc(connection, message, w)
                        ' An attention is only acknowledged with DONE_ATTN and nothing is
                        ' cancelled, because each batch has already finished before the next
                        ' message is read; SQL Server stops the running request.
                        Case &H6 : Done(w, &HFD, &H20, 0)
                        Case Else : Failure(w, 0, "Unsupported TDS message " & type, &HFD)
                    End Select
                    WriteMessage(stream, reply.ToArray())
                    If type = &H10 AndAlso connection Is Nothing Then Exit Do
                Loop
            End Using
        Catch ex As IOException
        Finally
            If connection IsNot Nothing Then connection.Dispose()
        End Try
    End Sub

    Private Shared Function ReadMessage(stream As Stream, ByRef type As Integer) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header, 8) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(stream, body, body.Length) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Shared Function ReadFully(stream As Stream, buffer As Byte(), count As Integer) As Boolean
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    Private Shared Sub WriteMessage(stream As Stream, payload As Byte())
        Dim offset As Integer = 0
        Dim packet As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size >= payload.Length
            Dim total As Integer = size + 8
            stream.Write({&H4, CByte(If(last, 1, 0)), CByte(total >> 8), CByte(total And &HFF), 0, 0, packet, 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size
            packet = CByte((packet + 1) Mod 256)
        Loop While offset < payload.Length
        stream.Flush()
    End Sub

    Private Shared Function AllHeadersLength(message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function
#End Region

#Region "Pre-login and login"
    Private Shared Sub PreLogin(w As BinaryWriter)
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator; then their data.
        Dim options As Byte()() = {New Byte() {14, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim offset As Integer = options.Length * 5 + 1
        For i = 0 To options.Length - 1
            w.Write({CByte(i), CByte(offset >> 8), CByte(offset And &HFF), CByte(options(i).Length >> 8), CByte(options(i).Length And &HFF)})
            offset += options(i).Length
        Next
        w.Write(CByte(&HFF))
        For Each o In options
            w.Write(o)
        Next
    End Sub

    Private Shared Function LoginText(message As Byte(), at As Integer) As String
        Return Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), BitConverter.ToUInt16(message, at + 2) * 2)
    End Function

    Private Function Login(message As Byte(), w As BinaryWriter) As Mono.Data.Sqlite.SqliteConnection
        Dim user As String = LoginText(message, 40)
        Dim scrambled As Byte() = Encoding.Unicode.GetBytes(LoginText(message, 44))
        Dim password As Byte() = scrambled.Select(Function(b) CByte((((b Xor &HA5) << 4) And &HF0) Or ((b Xor &HA5) >> 4))).ToArray()
        Dim database As String = LoginText(message, 68)
        If user = "" OrElse user <> _login OrElse Encoding.Unicode.GetString(password) <> _password Then
            Failure(w, 18456, "Login failed for user '" & user & "'.", &HFD, 14)
            Return Nothing
        End If
        If database <> "" AndAlso _bridge.DatabaseFile(database) Is Nothing Then
            Failure(w, 4060, "Cannot open database """ & database & """ requested by the login. The login failed.", &HFD, 11)
            Return Nothing
        End If
        ' A login that names no database gets master here, rather than the login's default
        ' database as in SQL Server.
        If database = "" Then database = "master"
        EnvChange(w, 1, database)
        EnvChange(w, 2, "us_english")
        Dim collationChange As New MemoryStream
        collationChange.WriteByte(7) : collationChange.WriteByte(5) : collationChange.Write(Collation, 0, 5) : collationChange.WriteByte(0)
        w.Write(CByte(&HE3)) : w.Write(CUShort(collationChange.Length)) : w.Write(collationChange.ToArray())
        ' The packet size is fixed at 4096 and the size the client asked for in its login is
        ' ignored, unlike SQL Server, which confirms the negotiated size.
        EnvChange(w, 4, PacketSize.ToString())
        Dim progName As Byte() = Encoding.Unicode.GetBytes("SQL Server stand-in")
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + progName.Length + 4))
        w.Write({CByte(1), CByte(&H74), CByte(0), CByte(0), CByte(4), CByte(progName.Length \ 2)})
        w.Write(progName)
        w.Write({CByte(14), CByte(0), CByte(0), CByte(0)})
        Done(w, &HFD, 0, 0)
        Return _bridge.Open(database)
    End Function

    Private Shared Sub EnvChange(w As BinaryWriter, type As Byte, value As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + value.Length * 2 + value.Length * 2))
        w.Write(type)
        w.Write(CByte(value.Length)) : w.Write(Encoding.Unicode.GetBytes(value))
        w.Write(CByte(value.Length)) : w.Write(Encoding.Unicode.GetBytes(value))
    End Sub
#End Region

#Region "Batches and RPC"
    Private Sub Batch(connection As Mono.Data.Sqlite.SqliteConnection, sql As String, parameters As IEnumerable(Of KeyValuePair(Of String, Object)), w As BinaryWriter, inProc As Boolean)
        Dim results As List(Of QueryResult)
        Dim affected As Integer = 0
        Try
            results = _bridge.Execute(connection, sql, parameters, affected)
        Catch ex As Exception
            ' Every failing batch is reported as error 50000 with SQLite's message, not with the
            ' number SQL Server would give for that error.
            Failure(w, 50000, ex.Message.Replace(vbCr, "").Replace(vbLf, " ").Trim(), If(inProc, &HFE, &HFD))
            Return
        End Try
        WriteResults(w, results, affected, inProc)
    End Sub

    ''' <summary>The result sets with the counts of changed rows between them, and the end of the
    ''' batch (or, in a procedure, its return status and end).</summary>
    Private Shared Sub WriteResults(w As BinaryWriter, results As List(Of QueryResult), affected As Integer, inProc As Boolean)
        For Each result In results
            If result.AffectedBefore > 0 Then Done(w, If(inProc, &HFF, &HFD), &H11, result.AffectedBefore, &HC3)
            WriteResult(w, result)
            Done(w, If(inProc, &HFF, &HFD), &H11, result.Rows.Count)
        Next
        If inProc Then
            Done(w, &HFF, &H10, affected, &HC3)
            w.Write(CByte(&H79)) : w.Write(0)
            Done(w, &HFE, 0, 0)
        Else
            Done(w, &HFD, &H10, affected, &HC3)
        End If
    End Sub

    Private Sub Rpc(connection As Mono.Data.Sqlite.SqliteConnection, message As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        r.BaseStream.Position = AllHeadersLength(message)
        Dim nameLength As Integer = r.ReadUInt16()
        Dim procedure As String
        If nameLength = &HFFFF Then
            procedure = If(r.ReadUInt16() = 10, "sp_executesql", "?")
        Else
            procedure = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
        End If
        r.ReadUInt16()
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            parameters.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
        End While
        Select Case procedure.ToLowerInvariant().Replace("[", "").Replace("]", "").Replace("dbo.", "")
            Case "sp_executesql"
                ' The second sp_executesql argument, the parameter declaration, is skipped, so
                ' parameter types come only from each TYPE_INFO; SQL Server checks the values
                ' against that declaration.
                Batch(connection, CStr(parameters(0).Value), parameters.Skip(2), w, True)
            Case "sp_databases"
                Dim result As New QueryResult
                result.Columns.AddRange({"DATABASE_NAME", "DATABASE_SIZE", "REMARKS"})
                For Each name In _bridge.DatabaseNames()
                    result.Rows.Add(New Object() {name, CInt(New FileInfo(_bridge.DatabaseFile(name)).Length \ 1024), DBNull.Value})
                Next
                WriteResults(w, New List(Of QueryResult) From {result}, 0, True)
            ' Any other procedure, including one sent by a ProcID other than 10, fails with 2812,
            ' whereas SQL Server runs any stored procedure that exists.
            Case Else
                Failure(w, 2812, "Could not find stored procedure '" & procedure & "'.", &HFE)
        End Select
    End Sub

    ''' <summary>Reads the TYPE_INFO and value of one RPC parameter.</summary>
    Private Shared Function ReadValue(r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24 ' INTN, BITN, FLTN, DATETIMN, MONEYN, GUID
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return Nothing
                Dim data As Byte() = r.ReadBytes(length)
                Select Case type
                    Case &H26 : Return If(length = 1, CLng(data(0)), If(length = 2, CLng(BitConverter.ToInt16(data, 0)), If(length = 4, CLng(BitConverter.ToInt32(data, 0)), BitConverter.ToInt64(data, 0))))
                    Case &H68 : Return data(0) <> 0
                    Case &H6D : Return If(length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
                    Case &H6F
                        If length = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                        Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(data, 4) * 10 / 3.0))
                    Case &H6E : Return If(length = 4, BitConverter.ToInt32(data, 0), (CLng(BitConverter.ToInt32(data, 0)) << 32) Or BitConverter.ToUInt32(data, 4)) / 10000D
                    Case Else : Return New Guid(data).ToString()
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                r.ReadByte() : r.ReadByte()
                Dim scale As Byte = r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return Nothing
                Dim positive As Boolean = r.ReadByte() = 1
                Dim bits As Byte() = r.ReadBytes(length - 1).Concat(New Byte(15) {}).Take(12).ToArray()
                ' DECIMAL and NUMERIC values become Double in this stub, so digits beyond Double's
                ' precision are lost; SQL Server keeps them exact.
                Return CDbl(New Decimal(BitConverter.ToInt32(bits, 0), BitConverter.ToInt32(bits, 4), BitConverter.ToInt32(bits, 8), Not positive, scale))
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR, VARCHAR, NCHAR, CHAR, VARBINARY, BINARY
                Dim maxLength As Integer = r.ReadUInt16()
                If type <> &HA5 AndAlso type <> &HAD Then r.ReadBytes(5)
                Dim data As Byte()
                If maxLength = &HFFFF Then
                    data = ReadPlp(r)
                Else
                    Dim length As Integer = r.ReadUInt16()
                    If length = &HFFFF Then Return Nothing
                    data = r.ReadBytes(length)
                End If
                If data Is Nothing Then Return Nothing
                If type = &HE7 OrElse type = &HEF Then Return Encoding.Unicode.GetString(data)
                If type = &HA7 OrElse type = &HAF Then Return Encoding.GetEncoding(1252).GetString(data)
                Return data
            Case &H63 ' NTEXT
                r.ReadInt32() : r.ReadBytes(5)
                Dim textPointer As Integer = r.ReadByte()
                If textPointer = 0 Then Return Nothing
                r.ReadBytes(textPointer + 8)
                Return Encoding.Unicode.GetString(r.ReadBytes(r.ReadInt32()))
        End Select
        Throw New NotSupportedException("Parameter type " & type & " is not supported")
    End Function

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim data As New MemoryStream
        Do
            Dim chunk As Integer = r.ReadInt32()
            If chunk = 0 Then Exit Do
            data.Write(r.ReadBytes(chunk), 0, chunk)
        Loop
        Return data.ToArray()
    End Function
#End Region

#Region "Tokens"
    ''' <summary>COLMETADATA and ROWs; a column's TDS type follows its values (.NET types of SQLite).</summary>
    Private Shared Sub WriteResult(w As BinaryWriter, result As QueryResult)
        Dim types(result.Columns.Count - 1) As Byte
        w.Write(CByte(&H81)) : w.Write(CUShort(result.Columns.Count))
        For i = 0 To result.Columns.Count - 1
            ' Column types are inferred from the values rather than from a declared schema: a
            ' column that is null in every row goes out as NVARCHAR(MAX), and Decimal values go
            ' out as FLOAT, whereas SQL Server sends the declared column type.
            Dim values = result.Rows.Select(Function(row) row(i)).Where(Function(v) v IsNot Nothing AndAlso Not IsDBNull(v)).ToList()
            Dim sample As Object = values.FirstOrDefault()
            w.Write(0) : w.Write(CUShort(1))
            If TypeOf sample Is Boolean Then
                types(i) = 1 : w.Write({CByte(&H68), CByte(1)})
            ElseIf TypeOf sample Is Long OrElse TypeOf sample Is Integer OrElse TypeOf sample Is Short OrElse TypeOf sample Is Byte Then
                Dim wide As Boolean = values.Any(Function(v) CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue)
                types(i) = If(wide, 8, 4) : w.Write({CByte(&H26), types(i)})
            ElseIf TypeOf sample Is Double OrElse TypeOf sample Is Single OrElse TypeOf sample Is Decimal Then
                types(i) = 2 : w.Write({CByte(&H6D), CByte(8)})
            ElseIf TypeOf sample Is Date Then
                types(i) = 3 : w.Write({CByte(&H6F), CByte(8)})
            ElseIf TypeOf sample Is Byte() Then
                types(i) = 5 : w.Write(CByte(&HA5)) : w.Write(CUShort(&HFFFF))
            Else
                types(i) = 6 : w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(Collation)
            End If
            w.Write(CByte(result.Columns(i).Length)) : w.Write(Encoding.Unicode.GetBytes(result.Columns(i)))
        Next
        For Each row In result.Rows
            w.Write(CByte(&HD1))
            For i = 0 To row.Length - 1
                Dim v As Object = row(i)
                Dim isNull As Boolean = v Is Nothing OrElse IsDBNull(v)
                Select Case types(i)
                    Case 1 : w.Write(CByte(If(isNull, 0, 1))) : If Not isNull Then w.Write(CByte(If(CBool(v), 1, 0)))
                    Case 4 : w.Write(CByte(If(isNull, 0, 4))) : If Not isNull Then w.Write(CInt(v))
                    Case 8 : w.Write(CByte(If(isNull, 0, 8))) : If Not isNull Then w.Write(CLng(v))
                    Case 2 : w.Write(CByte(If(isNull, 0, 8))) : If Not isNull Then w.Write(CDbl(v))
                    Case 3
                        w.Write(CByte(If(isNull, 0, 8)))
                        If Not isNull Then
                            Dim d As Date = CDate(v)
                            w.Write(CInt((d.Date - New Date(1900, 1, 1)).TotalDays))
                            w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
                        End If
                    Case Else
                        If isNull Then
                            w.Write(&HFFFFFFFFFFFFFFFFUL)
                        Else
                            Dim data As Byte() = If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
                            w.Write(CULng(data.Length))
                            If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
                            w.Write(0)
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>A DONE token; the client counts changed rows only when the command is not a SELECT (&amp;HC1).</summary>
    Private Shared Sub Done(w As BinaryWriter, token As Integer, status As Integer, count As Long, Optional command As Integer = &HC1)
        w.Write(CByte(token)) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
    End Sub

    ''' <summary>An ERROR token (class 16 unless given) and the DONE that ends the request with an error.</summary>
    Private Shared Sub Failure(w As BinaryWriter, number As Integer, text As String, doneToken As Integer, Optional errorClass As Byte = 16)
        Dim server As String = "localhost"
        w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        w.Write(number) : w.Write(CByte(1)) : w.Write(errorClass)
        w.Write(CUShort(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
        w.Write(CByte(server.Length)) : w.Write(Encoding.Unicode.GetBytes(server))
        w.Write(CByte(0)) : w.Write(1)
        If doneToken = &HFE Then w.Write(CByte(&H79)) : w.Write(1)
        Done(w, doneToken, 2, 0)
    End Sub
#End Region
End Class
