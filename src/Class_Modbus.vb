Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Drags a form by a panel, moving it in 20-pixel grid steps and snapping its position to the grid.
''' </summary>
Public Class MoveFormToGrid
    Private _mouseStart As Point
    Private _windMoveActive As Boolean = False
    Private _theForm As Form
    Private _currentPosition As Point

    ' Custom Location property
    Public Property Location() As Point
        Get
            Return _currentPosition
        End Get
        Set(ByVal LocationVal As Point)
            _currentPosition = LocationVal
        End Set
    End Property

    ''' <summary>
    ''' Moves are measured from Location, not from the form's actual position, so Location should be
    ''' set to the form's start position before the first drag.
    ''' </summary>
    Public Sub New(ByRef MovePanel As Panel, ByRef TheForm As Form)
        AddHandler MovePanel.MouseDown, AddressOf MovePanel_MouseDown
        AddHandler MovePanel.MouseMove, AddressOf MovePanel_MouseMove
        AddHandler MovePanel.MouseUp, AddressOf MovePanel_MouseUp
        _theForm = TheForm
    End Sub

    Private Sub MovePanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        _mouseStart = e.Location
        _windMoveActive = True
    End Sub

    Private Sub MovePanel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If _windMoveActive Then
            Dim gridSpaceX As Integer = 20
            Dim gridSpaceY As Integer = 20

            ' Movement in pixels
            Dim deltaX As Integer = e.X - _mouseStart.X
            Dim deltaY As Integer = e.Y - _mouseStart.Y

            ' Movement in grid units
            Dim gridDeltaX As Integer = CInt(deltaX / gridSpaceX)
            ' CInt rounds to the nearest value with ties to even, so a 10-pixel drag gives 0
            ' steps, 30 gives 2 and 50 gives 2.
            Dim gridDeltaY As Integer = CInt(deltaY / gridSpaceY)

            ' The distance we want the whole form to move, in terms of X, Y
            ' Calculate that movement as grid units and convert to pixels
            Dim targetLoc As Point = New Point(Location.X + (gridDeltaX * gridSpaceX), Location.Y + (gridDeltaY * gridSpaceY))

            'See how many pixels off the X and Y are from the grid
            '   Take the expected location and subtract the move ended up at...
            '       Shows how many pixels off the target the new location was
            Dim gridOffY As Integer = (targetLoc.Y Mod gridSpaceY)
            Dim gridDistY As Double = Math.Floor(targetLoc.Y / gridSpaceY)

            Dim gridOffX As Integer = (targetLoc.X Mod gridSpaceX)
            Dim gridDistX As Double = Math.Floor(targetLoc.X / gridSpaceX)

            'Any difference - move the window
            If gridOffX <> 0 Or gridOffY <> 0 Then
                ' Floor rounds toward negative infinity and Mod keeps the sign of its left side: X
                ' 55 gives offset 15 and snaps to 40, and X -30 gives offset -10 and snaps to -40.
                If gridOffY <> 0 Then targetLoc.Y = CInt(gridDistY * gridSpaceY)
                If gridOffX <> 0 Then targetLoc.X = CInt(gridDistX * gridSpaceX)
            End If

            ' Storing the snapped point keeps later moves on the grid.
            _currentPosition = targetLoc
            _theForm.Location = _currentPosition

        End If
    End Sub

    Private Sub MovePanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        _windMoveActive = False
    End Sub
End Class

''' <summary>
''' A Modbus TCP client on port 502 that frames requests with an increasing transaction ID and
''' checks each reply against a first-in, first-out queue of expected IDs.
''' </summary>
Public Class MBTCPClient
    Implements IDisposable

    Private Const PORT_MODBUS_TCP As Integer = 502
    Private SERVER_IP_ADDRESS As IPAddress
    Private tcpSock As Socket       'Modbus TCP Socket
    Private tcpSockBuff(2047) As Byte  'Socket receive buffer
    Private _controlcount As UInt16
    Private MBTCP_TransactionID As UInt16 = 0
    Private MBTCP_ExpectedTID As New Queue(Of UInt16)

    Public Property ControlCount As UInt16
        Get
            Return _controlcount
        End Get
        Set(ByVal CCICountVal As UInt16)
            _controlcount = CCICountVal
        End Set
    End Property

    Public Sub CCAdd()
        If _controlcount < 65535 Then _controlcount += 1
    End Sub

    Public Sub CCSub()
        If _controlcount <> 0 Then _controlcount -= 1
    End Sub

    Public Sub New(ByVal server As String)
        _controlcount = 1
        'Connect to ip address
        Connect(server)
    End Sub

    Public Sub Connect(ByVal ip As String)
        Try
            ' A socket that is not connected, after a failed or dropped link or while a connect
            ' is pending, cannot connect again, so it is closed and made anew.
            If tcpSock IsNot Nothing AndAlso Not tcpSock.Connected Then
                tcpSock.Close()
                tcpSock = Nothing
            End If
            ' Create the TCP socket
            If tcpSock Is Nothing Then
                'Get the server ip address from the parmameter
                SERVER_IP_ADDRESS = IPAddress.Parse(ip)
                tcpSock = New Socket(SERVER_IP_ADDRESS.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

                'Set socket options for timeouts and debug
                tcpSock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.SendTimeout, 500)
                ' These timeouts bound the blocking Send and Receive calls, and a receive timeout
                ' shows up as an empty array from ReadSyncData.
                tcpSock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, 1000)
                tcpSock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Debug, 1)
            End If

            'try to connect
            Dim result As IAsyncResult = tcpSock.BeginConnect(SERVER_IP_ADDRESS, PORT_MODBUS_TCP, Nothing, Nothing)
            ' This waits only 50 ms and any error is swallowed, so the connect may still finish in
            ' the background; check GetStatus afterwards.
            If Not result.AsyncWaitHandle.WaitOne(TimeSpan.FromMilliseconds(50), False) Then Throw New TimeoutException

        Catch ex As TimeoutException
        Catch ex As Exception
        End Try

        'Reset control tid
        MBTCP_TransactionID = 0
        'Clear the tid queue
        MBTCP_ExpectedTID.Clear()
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        'Dispose the socket
        If disposing Then
            _controlcount = 0
            ' Pending data is drained before Shutdown, and Close runs in Finally so the socket is
            ' released even if either step throws. Setting it to Nothing makes GetStatus return
            ' False.
            If Not tcpSock Is Nothing Then
                Try
                    'Clear Tid
                    MBTCP_ExpectedTID.Clear()
                    'Clear the socket Rx buffer
                    'Catches exceptions if the socket is disconnected
                    Me.ClearSocketRxBuffer()
                    tcpSock.Shutdown(SocketShutdown.Both)
                Catch ex As Exception
                Finally
                    tcpSock.Close()
                End Try
                tcpSock = Nothing
            End If
        End If
    End Sub

#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        'Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    ''' <summary>
    ''' Reports the socket state as of its last operation, not a live check of the link.
    ''' </summary>
    Public Function GetStatus() As Boolean
        If Not tcpSock Is Nothing Then
            Return tcpSock.Connected
        Else
            Return False
        End If
    End Function


#Region "MODBUS TCP Private Methods For Sending and Receiving"
    'Buildmesage(string msg) - Builds standard MODBUS TCP message
    ' Returns Modbus message

    Private Function BuildMsg(ByVal msg As String) As Byte()
        ' Convert into bytes with the default encoding for modbus
        Dim MBTCP As Byte() = System.Text.Encoding.Default.GetBytes(msg)
        'Length of the bytes following the length field
        Dim msgLen As Integer = MBTCP.Length - 6

        'Next transaction id, wraps around to 0
        If MBTCP_TransactionID = 65535 Then
            ' The first message after Connect carries TID 1, and after 65535 the ID wraps to 0.
            MBTCP_TransactionID = 0
        Else
            MBTCP_TransactionID += 1
        End If
        'Remember the tid we expect in the reply
        MBTCP_ExpectedTID.Enqueue(MBTCP_TransactionID)

        'Set transaction id
        MBTCP(0) = BitConverter.GetBytes(MBTCP_TransactionID)(1)
        ' msg must start with six placeholder characters, which are overwritten here. On a
        ' little-endian machine index 1 of GetBytes is the high byte, so TID 0x0102 goes out as 01
        ' 02.
        MBTCP(1) = BitConverter.GetBytes(MBTCP_TransactionID)(0)

        'Set protocol id
        MBTCP(2) = 0
        MBTCP(3) = 0

        'Set length
        If MBTCP.Length > 255 Then
            ' The length counts every byte after byte 5, so a 12-byte message gives 0 and 6.
            MBTCP(4) = CByte(msgLen \ 256)
        Else
            MBTCP(4) = 0
        End If
        MBTCP(5) = CByte(msgLen Mod 256)

        BuildMsg = MBTCP
    End Function

    Private Sub WriteSyncData(ByVal data As Byte())
        'WriteSyncdata(data) - Synchronously transmits data on the modbus TCP socket

        If (Not IsNothing(tcpSock)) AndAlso tcpSock.Connected Then
            'Send data tx
            Try
                ' Errors, including the 500 ms send timeout, are swallowed, so the caller cannot
                ' tell whether anything went out; the TID is already queued either way.
                tcpSock.Send(data, 0, data.Length, System.Net.Sockets.SocketFlags.None)

            Catch ex As Exception
                'Nothing will Tx, but we will allow the communication loop to try again   
            End Try
        End If
    End Sub

    ''' <summary>
    ''' len must not exceed the 2048-byte shared buffer. Returns Nothing without a socket, and an
    ''' empty array when disconnected or on any error, including the receive timeout.
    ''' </summary>
    Private Function ReadSyncData(ByVal len As Integer, ByVal bufClear As Boolean) As Byte()
        'Synchronously reads socket data from receive buffer
        'Byte() returned as output of the function

        Dim recLen As Integer
        Dim rcvdData As Byte()

        If Not IsNothing(tcpSock) Then
            If tcpSock.Connected Then
                Try
                    'Returns number of bytes read
                    'Loads the buffer
                    recLen = tcpSock.Receive(tcpSockBuff, 0, len, SocketFlags.None)
                    ' A reply split across TCP segments comes in several reads; only a closed
                    ' link (a read of 0) leaves the rest of rcvdData zero.
                    Dim moreLen As Integer = recLen
                    Do While moreLen > 0 And recLen < len
                        moreLen = tcpSock.Receive(tcpSockBuff, recLen, len - recLen, SocketFlags.None)
                        recLen += moreLen
                    Loop

                    'Stores return data to a reference byte(rcvData)
                    ReDim rcvdData(len - 1)
                    Array.Copy(tcpSockBuff, rcvdData, recLen)

                    'Returns the received data to caller
                    ReadSyncData = rcvdData
                    'Optionally clear the buffer
                    If bufClear Then Array.Clear(tcpSockBuff, 0, tcpSockBuff.Length)
                Catch ex As Exception
                    'If error, return empty byte and continue
                    ReadSyncData = New Byte() {}
                End Try
            Else
                ReadSyncData = New Byte() {}
                Array.Clear(tcpSockBuff, 0, tcpSockBuff.Length)
            End If
        Else
            ReadSyncData = Nothing
            Array.Clear(tcpSockBuff, 0, tcpSockBuff.Length)
        End If
    End Function

#End Region

#Region "MODBUS Public Methods"
    'Command methods

    'Tx modbus message
    Public Sub TxMBMessage(ByVal MB_Msg As String)
        Dim txdata As Byte()
        'Drop what an earlier request left unread, so its reply cannot answer this one
        MBTCP_ExpectedTID.Clear()
        If Not IsNothing(tcpSock) Then ClearSocketRxBuffer()
        txdata = BuildMsg(MB_Msg)
        WriteSyncData(txdata)
    End Sub

    'Rx modbus message
    Public Function RxMBMessage() As String
        Dim rcvData As Byte()
        Dim MBTCP_Len As Byte() = New Byte(1) {}

        'Get 7-byte MODBUS TCP message header from ReadSyncData(ByVal len,ByVal bufClear)
        rcvData = ReadSyncData(7, False)

        'If rcvData is nothing, Return empty ""
        If IsNothing(rcvData) Then Return ""
        ' A read cut short by a closed link still yields seven bytes padded with zeros, so this
        ' only catches the empty array from an error or a closed socket.
        If rcvData.Length < 7 Then Return ""

        'Byte swap the 4,5 Message bytes
        'This denotes the length of the following bytes (UnitID+function+payload)
        MBTCP_Len(0) = rcvData(5)
        ' Bytes 4 and 5 hold the big-endian length; swapping them lets BitConverter read it on a
        ' little-endian machine.
        MBTCP_Len(1) = rcvData(4)

        'Compare the received TID with the TID on the Queue
        If MBTCP_ExpectedTID.Count > 0 Then
            ' Replies are matched in send order. Any mismatch or bad length below empties the
            ' whole queue, so replies to earlier pending requests are discarded after that.
            Dim TID As UInt16 = MBTCP_ExpectedTID.Dequeue
            If rcvData(0) = BitConverter.GetBytes(TID)(1) And rcvData(1) = BitConverter.GetBytes(TID)(0) Then
                'TID matches what we expect

                'Subtract 1 from the UnitID+function to get the length of the additional PAYLOAD bytes
                'We already recevied the 7 Message Header bytes
                Dim headerLen As Integer = BitConverter.ToUInt16(MBTCP_Len, 0)
                ' The length counts unit ID, function and payload, and the unit ID is already in
                ' the header: length 6 means five more bytes, twelve in all.
                If headerLen < 1 OrElse headerLen - 1 > tcpSockBuff.Length Then
                    'Length field does not fit the receive buffer - discard the reply
                    ClearSocketRxBuffer()
                    MBTCP_ExpectedTID.Clear()
                    Return ""
                End If
                'Get the additional payload bytes
                Dim rcvData2 As Byte() = ReadSyncData(headerLen - 1, True)

                'Copy the bytes into the byte array
                Dim rcvDataAll(rcvData.Length + rcvData2.Length - 1) As Byte       'Byte array containing the Message Header and Payload data 
                Array.Copy(rcvData, rcvDataAll, rcvData.Length)                 'Copy the message header into the array
                Array.Copy(rcvData2, 0, rcvDataAll, rcvData.Length, rcvData2.Length)    'Copy the message payload into the array after the header

                'Convert the complete byte array into a string
                Return System.Text.Encoding.Default.GetString(rcvDataAll, 0, rcvDataAll.Length)

            Else
                'TID does not match what we expect 
                ClearSocketRxBuffer()
                MBTCP_ExpectedTID.Clear()
                Return ""
            End If
        Else
            'No TIDs on the queue - abort
            ClearSocketRxBuffer() 'Clear any data coming from the socket
            MBTCP_ExpectedTID.Clear() 'Clear the Queue
            Return ""
        End If
    End Function


    'Clear the RX buffer
    'Some MODBUS clients are terribile at keeping track of TIDs (or reply using TID=0)
    'So that's just how it is.
    Private Sub ClearSocketRxBuffer()
        'Line below reqired to be *just* large enough to read a single TCP packet
        Dim junk(tcpSock.ReceiveBufferSize) As Byte
        Try
            ' Drains only what has already arrived, in one read; bytes that arrive later stay on
            ' the socket.
            If tcpSock.Available > 0 Then tcpSock.Receive(junk, 0, tcpSock.Available, SocketFlags.None)
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
