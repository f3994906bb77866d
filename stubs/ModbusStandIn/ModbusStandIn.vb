' A stand-in for the ovens' temperature controllers, so that ProtocolCommTest can be run and tested
' without the devices. It is a Modbus TCP gateway on 127.0.0.1 port 502 with several controllers
' (units) behind it. Their registers come from a text file named on the command line, a line per
' register, "unit holding|input register value"; blank lines and lines starting with # are skipped,
' and the file is read again when it changes. Function 3 reads holding registers, function 4 input
' registers, and function 6 stores a holding register and echoes the request. A register that the
' file lacks gives exception 2, a unit that it lacks exception 11 (gateway target failed to
' respond), and any other function exception 1. Every answer carries the request's transaction ID.
' With "split" after the file name, each reply goes out in two pieces, its last byte 300 ms after
' the rest, as a reply split across TCP segments arrives.
Module ModbusStandIn

    Private registerFile As String
    Private splitReplies As Boolean
    Private readTime As DateTime
    Private registers As New Dictionary(Of String, Integer)
    Private units As New HashSet(Of Integer)
    Private ReadOnly tableLock As New Object

    Sub Main(ByVal args() As String)
        registerFile = args(0)
        splitReplies = args.Length > 1 AndAlso args(1) = "split"
        Dim listener As New TcpListener(IPAddress.Loopback, 502)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Console.WriteLine("Modbus TCP stand-in on 127.0.0.1:502, registers from " & registerFile)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Answers one connection's requests until it closes.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim header(6) As Byte
            Try
                Do While ReadFully(stream, header)
                    ' The length field counts the unit ID and the request that follows it.
                    Dim length As Integer = header(4) * 256 + header(5)
                    If length < 2 Then Exit Do
                    Dim request(length - 2) As Byte
                    If Not ReadFully(stream, request) Then Exit Do

                    Dim reply() As Byte = Answer(header(6), request)
                    Dim frame(6 + reply.Length) As Byte
                    frame(0) = header(0)
                    frame(1) = header(1)
                    frame(4) = CByte((reply.Length + 1) \ 256)
                    frame(5) = CByte((reply.Length + 1) Mod 256)
                    frame(6) = header(6)
                    reply.CopyTo(frame, 7)
                    If splitReplies Then
                        stream.Write(frame, 0, frame.Length - 1)
                        Thread.Sleep(300)
                        stream.Write(frame, frame.Length - 1, 1)
                    Else
                        stream.Write(frame, 0, frame.Length)
                    End If
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    Private Function ReadFully(ByVal stream As NetworkStream, ByVal buffer() As Byte) As Boolean
        Dim got As Integer = 0
        Do While got < buffer.Length
            Dim n As Integer = stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    Private Function Answer(ByVal unit As Byte, ByVal request() As Byte) As Byte()
        Dim fn As Byte = request(0)
        SyncLock tableLock
            ReadRegisters()
            If Not units.Contains(unit) Then Return New Byte() {fn Or &H80, 11}
            Select Case fn
                Case 3, 4
                    Dim kind As String = If(fn = 3, "holding", "input")
                    Dim start As Integer = WordAt(request, 1)
                    Dim count As Integer = WordAt(request, 3)
                    Dim reply(1 + count * 2) As Byte
                    reply(0) = fn
                    reply(1) = CByte(count * 2)
                    For i As Integer = 0 To count - 1
                        Dim value As Integer
                        If Not registers.TryGetValue(RegisterKey(unit, kind, start + i), value) Then
                            Return New Byte() {fn Or &H80, 2}
                        End If
                        reply(2 + i * 2) = CByte((value >> 8) And &HFF)
                        reply(3 + i * 2) = CByte(value And &HFF)
                    Next
                    Return reply
                Case 6
                    Dim key As String = RegisterKey(unit, "holding", WordAt(request, 1))
                    If Not registers.ContainsKey(key) Then Return New Byte() {fn Or &H80, 2}
                    registers(key) = WordAt(request, 3)
                    Return request
                Case Else
                    Return New Byte() {fn Or &H80, 1}
            End Select
        End SyncLock
    End Function

    Private Function WordAt(ByVal data() As Byte, ByVal index As Integer) As Integer
        Return data(index) * 256 + data(index + 1)
    End Function

    Private Function RegisterKey(ByVal unit As Integer, ByVal kind As String, ByVal register As Integer) As String
        Return unit & " " & kind & " " & register
    End Function

    ''' <summary>
    ''' Reads the register file when it is new or has changed since the last read.
    ''' </summary>
    Private Sub ReadRegisters()
        Dim written As DateTime = File.GetLastWriteTimeUtc(registerFile)
        If written = readTime Then Exit Sub
        readTime = written
        registers.Clear()
        units.Clear()
        For Each line As String In File.ReadAllLines(registerFile)
            Dim fields() As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length < 4 OrElse fields(0).StartsWith("#") Then Continue For
            Dim unit As Integer = CInt(fields(0))
            units.Add(unit)
            registers(RegisterKey(unit, fields(1).ToLowerInvariant(), CInt(fields(2)))) = CInt(fields(3))
        Next
    End Sub

End Module
