''' <summary>
''' Polling over Modbus TCP, through frmComm as the program starts it, against the controller
''' stand-in of stubs/ at 127.0.0.1.
''' </summary>
Public Class PollingTests

    ''' <summary>
    ''' Starts the stand-in with these registers, runs the steps as the program's UI thread and
    ''' stops the stand-in again. A mode of "split" has it send each reply in two pieces.
    ''' </summary>
    Friend Shared Sub WithStandIn(ByVal registerLines As IEnumerable(Of String), ByVal steps As Action(Of Process), Optional ByVal mode As String = "")
        ' The temp file receives one ModbusStandIn line per register, "unit kind register value",
        ' and the gateway reads that file again whenever its write time changes.
        Dim registerFile As String = Path.GetTempFileName()
        File.WriteAllLines(registerFile, registerLines)
        ' The gateway runs under mono with the quoted register file path and then the mode, so a
        ' path with spaces stays one argument, and only a mode of exactly "split" turns on split
        ' replies.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ModbusStandIn.exe") & """ """ & registerFile & """ " & mode)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        ' Standard output is redirected so that the test can wait for the banner that Main prints
        ' only after listener.Start, and the program under test does not connect before port 502
        ' is open.
        Dim standIn As Process = Process.Start(info)
        Try
            ' ReadLine gives Nothing if the process ends before printing, as it does when its
            ' listener cannot start, so the test fails here rather than later in polling.
            Assert.NotNull(standIn.StandardOutput.ReadLine())      ' it is listening
            ' The steps receive the Process so that a test can stop the gateway partway through,
            ' as AnOnlineControllerDropsOfflineWhenTheGatewayStops does.
            Ui.Run(Sub() steps(standIn))
        Finally
            ' The gateway is killed even when a step's assertion throws, and the test waits for
            ' the exit so the next test can bind port 502 again.
            If Not standIn.HasExited Then standIn.Kill()
            standIn.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' For unit 1, type P3 and "holding 1025 1|holding 17415 1805", the list is "1 holding 1025 1"
    ''' and "1 holding 17415 1805". For an FDC type, the zero block comes first and any later line
    ''' for the same register replaces its zero, because the gateway stores each line under its key.
    ''' </summary>
    Friend Shared Function Registers(ByVal unit As Integer, ByVal type As Short, ByVal lines As String) As List(Of String)
        Dim table As New List(Of String)
        ' The FDC types read a block of holding registers at once: 0 to 99, or 0 to 79.
        Dim block As Integer = If(type = ControllerTypeEnum.FDC_MCT4, 100, If(type = ControllerTypeEnum.FDC_FDC4, 80, 0))
        ' For any type other than the two FDC ones, block is 0 and this loop adds nothing.
        For r As Integer = 0 To block - 1
            table.Add(unit & " holding " & r & " 0")
        Next
        For Each line As String In lines.Split("|"c)
            table.Add(unit & " " & line)
        Next
        Return table
    End Function

    ''' <summary>
    ''' With these values a Protocol 3 controller ends with ProcessUnit 1 and ProcPV 180.5. The 1805
    ''' is read in tenths, as -125 gives -12.5 in the theory below.
    ''' </summary>
    Friend Const Protocol3 As String = "holding 1025 1|holding 17415 1805|holding 1032 0|holding 1033 0|holding 1034 0"

    ''' <summary>
    ''' A negative value such as -125 goes out from the gateway as its low 16 bits, 0xFF83. In the
    ''' same way, "input 3 -1" goes out as 0xFFFF.
    ''' </summary>
    <Theory>
    <InlineData(0S, "holding 0 0|holding 1 1|input 0 392|input 1 0|input 2 0|input 3 -1", 200.0, 1S, 2S)>
    <InlineData(3S, "holding 1025 2|holding 17415 -125|holding 1032 0|holding 1033 0|holding 1034 1", -12.5, 0S, 3S)>
    <InlineData(4S, "holding 4 1|holding 35 2505|holding 71 2", 250.5, -1S, 1S)>
    <InlineData(5S, "holding 4 0|holding 5 0|holding 6 1|holding 64 43000|holding 69 39", 2300.1, 1S, 1S)>
    Public Sub PollingReadsEachControllerType(ByVal type As Short, ByVal lines As String, ByVal temperature As Double, ByVal unit As Short, ByVal sensor As Short)
        ' The one controller is named Oven, has address 1 and is enabled, with the row's type as
        ' the fourth field.
        WriteNetwork("Oven,1,1," & type)
        WithStandIn(Registers(1, type, lines),
                    Sub(standIn)
                        StartProgram()
                        ' All four readings are awaited together because Online can come before
                        ' every register has been read. The asserts that follow then report which
                        ' value is wrong. Status 4 is Online.
                        PumpUntil(Function() ControlNetwork(0).Status.CommStatus = 4 AndAlso
                                             ControlNetwork(0).Status.ProcessUnit = unit AndAlso
                                             Math.Abs(ControlNetwork(0).Data.ProcPV - temperature) < 0.01 AndAlso
                                             ControlNetwork(0).Data.ProcPVStatus = sensor, 10)
                        Assert.Equal("Online", CommStatStr(ControlNetwork(0).Status.CommStatus))
                        Assert.Equal(unit, ControlNetwork(0).Status.ProcessUnit)
                        ' The temperature is compared to 2 decimal places.
                        Assert.Equal(temperature, ControlNetwork(0).Data.ProcPV, 2)
                        Assert.Equal(sensor, ControlNetwork(0).Data.ProcPVStatus)
                    End Sub)
    End Sub

    <Fact>
    Public Sub AReplyThatArrivesInPiecesIsReadWhole()
        WriteNetwork("Oven,1,1,3")
        WithStandIn(Registers(1, ControllerTypeEnum.P3, Protocol3),
                    Sub(standIn)
                        StartProgram()
                        ' In split mode the last byte of each reply arrives 300 ms after the rest,
                        ' so a reading appears only if the program waits for the whole frame.
                        PumpUntil(Function() ControlNetwork(0).Status.ProcessUnit = 1 AndAlso ControlNetwork(0).Data.ProcPV = 180.5, 10)
                        Assert.Equal(1S, ControlNetwork(0).Status.ProcessUnit)
                        Assert.Equal(180.5, ControlNetwork(0).Data.ProcPV)
                    End Sub, "split")
    End Sub

    <Fact>
    Public Sub AClientThatFoundNoGatewayConnectsWhenAskedAgain()
        Dim client As New MBTCPClient("127.0.0.1")
        ' Nothing listens on port 502 yet, so the client starts without a connection.
        Assert.False(client.GetStatus())
        WithStandIn(Registers(1, ControllerTypeEnum.P3, Protocol3),
                    Sub(standIn)
                        client.Connect("127.0.0.1")
                        ' GetStatus is polled up to the limit after Connect, rather than checked
                        ' once.
                        Assert.True(PumpUntil(Function() client.GetStatus(), 2))
                        client.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub AUnitTheGatewayLacksStaysEnabledAndNeverComesOnline()
        ' The address is 9 but the gateway has only unit 1, so every request gets exception 11.
        WriteNetwork("Oven,9,1,3")
        WithStandIn(Registers(1, ControllerTypeEnum.P3, Protocol3),
                    Sub(standIn)
                        ' The advice forms already open are counted first, so that only messages
                        ' raised by this run are compared.
                        Dim advises As Integer = Application.OpenForms.OfType(Of frmAdvise)().Count()
                        StartProgram()
                        ' PumpUntil returns False when its condition never holds, so the
                        ' controller stays at 1 (OFFLINE, armed) for the whole limit.
                        Assert.False(PumpUntil(Function() ControlNetwork(0).Status.CommStatus <> 1, 4))
                        ' Exception 11 is taken as a timeout: no message about it.
                        Assert.Equal(advises, Application.OpenForms.OfType(Of frmAdvise)().Count())
                    End Sub)
    End Sub

    <Fact>
    Public Sub AMissingRegisterDisablesTheControllerAndSavesThat()
        Dim network As String = WriteNetwork("Oven,1,1,3")
        ' Holding 17415 is left out, so a read of it gets exception 2.
        WithStandIn(Registers(1, ControllerTypeEnum.P3, "holding 1025 1|holding 1032 0|holding 1033 0|holding 1034 0"),
                    Sub(standIn)
                        StartProgram()
                        Assert.True(PumpUntil(Function() ControlNetwork(0).Status.CommStatus = 0, 10))
                        Assert.Equal("0", File.ReadAllLines(network)(9))
                    End Sub)
    End Sub

    <Fact>
    Public Sub AReplyLeftUnreadIsNotTakenAsTheAnswerToALaterRequest()
        WriteNetwork("Oven,1,1,3")
        WithStandIn(Registers(1, ControllerTypeEnum.P3, Protocol3),
                    Sub(standIn)
                        StartProgram()
                        Assert.True(PumpUntil(Function() ControlNetwork(0).Status.ProcessUnit = 1 AndAlso ControlNetwork(0).Data.ProcPV = 180.5, 10))
                        ' Between two transactions, a read of holding 1025 whose reply nobody reads, as a
                        ' timed-out request leaves.
                        PumpUntil(Function() Not _frmComm.CurrentCommTransaction.Busy, 2)
                        ' After six leading characters, the message is unit 1, function 3,
                        ' register 0x0401 = 1025 and count 1. The gateway answers it with value 1,
                        ' which a later poll must not take as its own reply.
                        ControlNetwork(0).MBTCP.TxMBMessage("      " & Chr(1) & Chr(3) & Chr(4) & Chr(1) & Chr(0) & Chr(1))
                        ' This wait is expected to run to its limit, with nothing changing, and
                        ' its result is ignored.
                        PumpUntil(Function() ControlNetwork(0).Status.ProcessUnit <> 1 OrElse ControlNetwork(0).Data.ProcPV <> 180.5, 4)
                        Assert.Equal(1S, ControlNetwork(0).Status.ProcessUnit)
                        Assert.Equal(180.5, ControlNetwork(0).Data.ProcPV)
                    End Sub)
    End Sub

    <Fact>
    Public Sub AnOnlineControllerDropsOfflineWhenTheGatewayStops()
        WriteNetwork("Oven,1,1,3")
        WithStandIn(Registers(1, ControllerTypeEnum.P3, Protocol3),
                    Sub(standIn)
                        StartProgram()
                        Assert.True(PumpUntil(Function() ControlNetwork(0).Status.CommStatus = 4, 10))
                        ' The process has exited before the wait below begins, so the program's
                        ' next requests find no gateway.
                        standIn.Kill()
                        standIn.WaitForExit()
                        ' Status 2 is OFFLINE!, where an online controller that is not logging
                        ' falls after a failure.
                        Assert.True(PumpUntil(Function() ControlNetwork(0).Status.CommStatus = 2, 10))
                    End Sub)
    End Sub

End Class
