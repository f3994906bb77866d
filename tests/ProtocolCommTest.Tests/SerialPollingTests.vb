''' <summary>
''' Polling over Modbus RTU, through frmComm's own BuildTxMsg and ProcessReply(0) as tmrCommLoop
''' and comMain_DataReceived call them. Mono's SerialPort can't carry a request (see README), so no
''' port is opened: the private members of a new frmComm are reached through reflection.
''' </summary>
Public Class SerialPollingTests

    ''' <summary>
    ''' The bytes, given in hex, as the characters frmComm keeps a frame in.
    ''' </summary>
    Private Shared Function Frame(ByVal hexBytes As String) As String
        Return String.Concat(hexBytes.Split(" "c).Select(Function(b) Chr(Convert.ToInt32(b, 16))))
    End Function

    <Fact>
    Public Sub ARequestCarriesItsCrcAndOnlyAReplyWhoseCrcHoldsIsTaken()
        Ui.Run(Sub()
                   Use_Ethernet = False
                   ControlNetwork = Nothing
                   CWindow = Nothing
                   InitNewController(0)
                   ControlNetwork(0).Address = 1
                   ControlNetwork(0).ControllerType = ControllerTypeEnum.P3
                   Using comm As New frmComm()
                       Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                       Dim field As Func(Of String, Object) = Function(name) GetType(frmComm).GetField(name, flags).GetValue(comm)
                       Dim receive As Action(Of String) = Sub(hexBytes) GetType(frmComm).GetMethod("ProcessReply", flags).Invoke(comm, {0, Frame(hexBytes)})

                       ' The first request of a Protocol 3 controller: holding register 1025.
                       GetType(frmComm).GetMethod("BuildTxMsg", flags).Invoke(comm, Nothing)
                       Assert.Equal(Frame("01 03 04 01 00 01 D4 FA"), field("TxMessage"))

                       receive("01 03 02 00 01 79 85")      ' the CRC off by one
                       Assert.False(field("GotReply"))
                       receive("01 03 02 00 01 79 84")
                       Assert.True(field("GotReply"))
                       receive("01 83 02 C0 F1")            ' exception 2
                       Assert.True(field("GotException"))
                       Assert.False(field("GotReply"))
                       Assert.Equal(2S, field("LastException"))

                       ' The port raises its event on a worker thread; the reply is taken on the UI thread.
                       UpAndRunning = False
                       comm.Init(False)
                       GetType(frmComm).GetField("RxMessage", flags).SetValue(comm, Frame("01 03 02 00 01 79 84"))
                       GetType(frmComm).GetField("SentRequest", flags).SetValue(comm, True)
                       Dim port As New Thread(Sub() GetType(frmComm).GetMethod("comMain_DataReceived", flags).Invoke(comm, {comm.comMain, Nothing}))
                       port.Start()
                       port.Join()
                       Assert.False(field("GotReply"))
                       Application.DoEvents()
                       Assert.True(field("GotReply"))
                   End Using
               End Sub)
    End Sub

End Class
