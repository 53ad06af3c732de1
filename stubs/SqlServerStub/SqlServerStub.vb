' Stand-in for SQL Server, so that the connection test (Button3) can run where no SQL Server can be
' had. It speaks just enough TDS for a login: it answers PRELOGIN, reads LOGIN7 and accepts the login
' only when the user, password and database are the ones it was started with. It listens on
' 127.0.0.1 only. Usage: mono SqlServerStub.exe PORT DATABASE USER PASSWORD
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module SqlServerStub

    Sub Main(ByVal args As String())
        Dim listener As TcpListener = Start(CInt(args(0)), args(1), args(2), args(3))
        Console.WriteLine("Listening on 127.0.0.1," & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Listens on the port (0 takes a free one) and serves each connection on its own thread.
    ''' </summary>
    Public Function Start(ByVal port As Integer, ByVal database As String, ByVal user As String, ByVal password As String) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim acceptor As New Thread(Sub()
                                       Try
                                           Do
                                               Dim client As TcpClient = listener.AcceptTcpClient()
                                               Dim worker As New Thread(Sub() Serve(client, database, user, password)) With {.IsBackground = True}
                                               worker.Start()
                                           Loop
                                       Catch ex As SocketException
                                           ' The listener was stopped.
                                       End Try
                                   End Sub) With {.IsBackground = True}
        acceptor.Start()
        Return listener
    End Function

    ' Keeps the connection until the client closes it, since SqlClient pools its connections.
    Private Sub Serve(ByVal client As TcpClient, ByVal database As String, ByVal user As String, ByVal password As String)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                Dim type As Byte
                Dim message As Byte() = ReadMessage(stream, type)
                While message IsNot Nothing
                    If type = &H12 Then
                        ' PRELOGIN: VERSION, ENCRYPTION (not supported), INSTOPT and MARS, then their data.
                        Send(stream, New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 3, 0, 29, 0, 1, &HFF,
                                                 15, 0, 0, 0, 0, 0, 2, 0, 0})
                    ElseIf type = &H10 Then
                        Send(stream, LoginAnswer(message, database, user, password))
                    End If
                    message = ReadMessage(stream, type)
                End While
            Catch ex As IOException
                ' The client went away.
            End Try
        End Using
    End Sub

    ' Reads the packets of one message and returns their data, or Nothing once the client has closed.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        End While
        Return True
    End Function

    ' Sends data as one reply packet (type 0x04, last packet of its message).
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim length As Integer = data.Length + 8
        stream.Write(New Byte() {4, 1, CByte(length >> 8), CByte(length And &HFF), 0, 0, 1, 0}, 0, 8)
        stream.Write(data, 0, data.Length)
    End Sub

    Private Function LoginAnswer(ByVal login As Byte(), ByVal database As String, ByVal user As String, ByVal password As String) As Byte()
        Dim loginUser As String = Field(login, 40)
        Dim loginDatabase As String = Field(login, 68)
        Dim refusal As String = Nothing
        Dim number As Integer
        If loginUser <> user OrElse Field(login, 44, True) <> password Then
            number = 18456
            refusal = "Login failed for user '" & loginUser & "'."
        ElseIf loginDatabase <> database Then
            number = 4060
            refusal = "Cannot open database """ & loginDatabase & """ requested by the login. The login failed."
        End If

        Dim tokens As New MemoryStream
        Dim writer As New BinaryWriter(tokens)
        If refusal Is Nothing Then
            WriteToken(writer, &HE3, Sub(w)
                                         w.Write(CByte(1))
                                         WriteName(w, database)
                                         WriteName(w, "")
                                     End Sub)
            WriteToken(writer, &HAD, Sub(w)
                                         w.Write(New Byte() {1, &H74, 0, 0, 4})
                                         WriteName(w, "SqlServerStub")
                                         w.Write(New Byte() {1, 0, 0, 0})
                                     End Sub)
            WriteDone(writer, 0)
        Else
            WriteToken(writer, &HAA, Sub(w)
                                         w.Write(number)
                                         w.Write(New Byte() {1, 14})
                                         w.Write(CUShort(refusal.Length))
                                         w.Write(Encoding.Unicode.GetBytes(refusal))
                                         WriteName(w, "SqlServerStub")
                                         WriteName(w, "")
                                         w.Write(1)
                                     End Sub)
            WriteDone(writer, 2)
        End If
        Return tokens.ToArray()
    End Function

    ' A LOGIN7 string: its offset and length in characters stand at the position; a password's
    ' bytes are XORed with 0xA5 and their nibbles swapped.
    Private Function Field(ByVal login As Byte(), ByVal position As Integer, Optional ByVal obfuscated As Boolean = False) As String
        Dim bytes(BitConverter.ToUInt16(login, position + 2) * 2 - 1) As Byte
        Array.Copy(login, BitConverter.ToUInt16(login, position), bytes, 0, bytes.Length)
        If obfuscated Then
            For i As Integer = 0 To bytes.Length - 1
                Dim b As Integer = bytes(i) Xor &HA5
                bytes(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(bytes)
    End Function

    Private Sub WriteToken(ByVal writer As BinaryWriter, ByVal type As Byte, ByVal build As Action(Of BinaryWriter))
        Dim body As New MemoryStream
        build(New BinaryWriter(body))
        writer.Write(type)
        writer.Write(CUShort(body.Length))
        writer.Write(body.ToArray())
    End Sub

    ' A string with a one-byte length in characters.
    Private Sub WriteName(ByVal writer As BinaryWriter, ByVal text As String)
        writer.Write(CByte(text.Length))
        writer.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Sub WriteDone(ByVal writer As BinaryWriter, ByVal status As UShort)
        writer.Write(CByte(&HFD))
        writer.Write(status)
        writer.Write(CUShort(0))
        writer.Write(0L)
    End Sub

End Module
