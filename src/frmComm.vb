''' <summary>
''' Polls a list of controllers over Modbus and stores their process values, units and statuses in
''' ControlNetwork, sending either RTU frames on the serial port comMain or requests through each
''' controller's MBTCP client. tmrPoll picks the controller and step and raises
''' CurrentTransaction.Request. tmrCommLoop then builds the frame with BuildTxMsg, sends it and
''' turns the Got flags into a Result, which tmrPoll decodes before choosing the next step. Replies
''' reach ProcessReply from comMain_DataReceived or tmrPollEnetResponse, and tmrComm supplies the
''' timeout; all three act only while SentRequest is set. Busy, Request and Result pass the single
''' shared transaction back and forth, so one request at a time is in flight. Separately,
''' tmrReconnect keeps the serial port or the Ethernet clients open.
''' </summary>
Public Class frmComm

    ''' <summary>
    ''' Reply bytes for the request in flight, read 1-based by MsgByteVal: address at 1, function at
    ''' 2, then data. Serial bytes are appended to it across events, while the Ethernet path
    ''' replaces it whole; it is cleared when the next frame is sent.
    ''' </summary>
    Private RxMessage As String
    ''' <summary>
    ''' Frame built by BuildTxMsg, including its two CRC bytes. TxMsgLen is its byte count: 4 for
    ''' Read Slave ID and 8 for every other request built here.
    ''' </summary>
    Private TxMessage As String
    Private TxMsgLen As Short

    Private InTX As Boolean
    ''' <summary>
    ''' Address, function code and expected reply length of the last frame built. ProcessReply
    ''' checks a reply against them, and TargetCount also sizes the reply timeout.
    ''' </summary>
    Private SentAddress As Short
    Private SentFunction As Short
    Private TargetCount As Short
    ''' <summary>
    ''' True from the moment a frame goes out until a reply, exception or timeout is recorded. The
    ''' receive handlers and tmrComm_Tick each check it first, so whichever finishes first sets the
    ''' outcome and later arrivals change nothing.
    ''' </summary>
    Private SentRequest As Boolean

    ''' <summary>
    ''' Outcome flags, set by ProcessReply or tmrComm_Tick and read in the TP_SentRequest phase of
    ''' tmrCommLoop. They are reset just before the next frame is sent.
    ''' </summary>
    Private GotReply As Boolean
    Private GotException As Boolean
    Private GotTimeout As Boolean

    ''' <summary>
    ''' Timeouts already retried for the current step. tmrPoll_Tick resets it whenever a step
    ''' succeeds or a new controller is chosen.
    ''' </summary>
    Private Retries As Short
    ''' <summary>
    ''' Index of the controller tmrReconnect visits next on Ethernet; it wraps to 0 after the last
    ''' controller.
    ''' </summary>
    Private ENETControlCounter As Short
    ''' <summary>
    ''' Exception code taken from byte 3 of the last exception reply, for the TR_Exception branch of
    ''' tmrPoll_Tick.
    ''' </summary>
    Private LastException As Short

    ''' <summary>
    ''' Indexed like ControlNetwork and resized to ControlCount in tmrPoll_Tick. A flag is set after
    ''' the 'Cannot find' advisory for exception 11 and cleared by a normal reply while CommStatus
    ''' is below 4, so that advisory appears once per loss.
    ''' </summary>
    Private Exception11NotifySet(-1) As Boolean 'allows for error notification state

    ''' <summary>
    ''' Network size recorded by the last Init. tmrPoll_Tick reruns Init(False) when
    ''' ControlNetwork.Length differs, and tmrPollEnetResponse reads nothing until the two agree.
    ''' </summary>
    Dim _CurrentControlCount As Integer = 0

    ''' <summary>
    ''' State of the one transaction the timers share. tmrPoll_Tick raises Request and tmrCommLoop
    ''' clears it when the exchange ends; Busy lasts from frame build to outcome; Result keeps a
    ''' TransactionResults value until tmrPoll_Tick consumes it. Control is a ControlNetwork index.
    ''' Type comes from whichever enum matches that controller's type, or is -1 for no step.
    ''' </summary>
    Public Structure PPNTransaction
        Public Request As Boolean
        Public Busy As Boolean
        Public Phase As Short
        Public Result As Short
        Public Control As Short
        Public Type As Short
        Public Value As Integer
    End Structure

    Dim CurrentTransaction As PPNTransaction
    Private NewBuffer As String


    ''' <summary>
    ''' PPNTransaction is a structure, so callers receive a copy and cannot alter the polling state
    ''' through it.
    ''' </summary>
    ReadOnly Property CurrentCommTransaction() As PPNTransaction
        Get
            Return CurrentTransaction
        End Get
    End Property
    ''' <summary>
    ''' Any value other than TR_Ready means an outcome is waiting, and tmrPoll_Tick handles it
    ''' before another request can start.
    ''' </summary>
    Private Enum TransactionResults
        TR_Timeout = -1
        TR_Ready = 0
        TR_Normal = 1
        TR_Exception = 2
    End Enum
    ''' <summary>
    ''' TP_SetRTS is the tick after RTS is raised, when the frame is written; TP_SentRequest waits
    ''' for an outcome flag.
    ''' </summary>
    Private Enum TransactionPhases
        TP_Complete = 0
        TP_SetRTS = 1
        TP_SentRequest = 2
    End Enum

    ''' <summary>
    ''' Step numbers for each controller type. One Type value means different requests for different
    ''' types, so BuildTxMsg and tmrPoll_Tick select on ControllerType before reading Type.
    ''' </summary>
    Public Enum TransactionTypes
        TT_SetMBPassword = 0
        TT_GetTemps = 1
        TT_GetUnits = 2
        TT_GetVersion = 3
    End Enum
    Public Enum TransactionTypes3
        TT_GetUnits = 0
        TT_GetPV = 1
        TT_GetPVInputStatus = 2
    End Enum
    Public Enum TransactionTypeMCT
        GetData = 0
    End Enum

    Public Enum TransactionType_FDC100
        GetData = 0
    End Enum


    ''' <summary>
    ''' Modbus function codes. An exception reply carries the sent code plus 128.
    ''' </summary>
    Private Enum MBFunctionCodes
        FC_ReadHoldingRegister = 3
        FC_ReadInputRegister = 4
        FC_WriteSingleRegister = 6
        FC_WriteMultipleRegisters = 16
        FC_ReadSlaveID = 17
        FC_ReadWriteMultipleRegisters = 23
    End Enum

    ''' <summary>
    ''' Reads a big-endian 16-bit word whose high byte sits at the 1-based Position, and returns it
    ''' signed. For example, bytes &amp;HFF and &amp;HFE give 65534, which becomes -2; callers that
    ''' need the unsigned value mask it with &amp;HFFFF. Bytes past the end of the buffer read as 0.
    ''' </summary>
    Private Function MsgWordVal(ByRef MBuffer As String, ByVal Position As Short) As Integer

        Dim IntValue As Integer
        IntValue = MsgByteVal(MBuffer, Position) * 256 + _
                   MsgByteVal(MBuffer, CShort(Position + 1))
        If IntValue > 32767 Then IntValue = IntValue - 65536
        MsgWordVal = IntValue

    End Function

    ''' <summary>
    ''' Position is 1-based, as Mid expects. A position beyond the string returns 0 instead of
    ''' failing, so short or empty replies decode as zeros.
    ''' </summary>
    Private Function MsgByteVal(ByRef MBuffer As String, ByVal Position As Short) As Short

        If Position <= MBuffer.Length() Then
            MsgByteVal = CShort(Asc(Mid(MBuffer, Position, 1)))
        Else
            MsgByteVal = 0
        End If

    End Function

    ''' <summary>
    ''' Computes the Modbus RTU CRC-16 over the first MLength characters. It starts at &amp;HFFFF,
    ''' XORs each byte in, then shifts right eight times, XOR-ing &amp;HA001 whenever the bit
    ''' shifted out was 1. On the wire the low byte comes first, which is why BuildTxMsg asks for
    ''' CRCLo and CRCHi and why ProcessReply compares lo + hi * 256.
    ''' </summary>
    Private Function GetCRC(ByRef MBuffer As String, ByVal MLength As Integer, _
                            Optional ByRef CRCLo As Object = Nothing, _
                            Optional ByRef CRCHi As Object = Nothing) As Integer

        Dim LoopCount As Short
        Dim BitCount As Short
        Dim CRC As Integer = 65535
        Dim Remainder As Boolean

        For LoopCount = 1 To MLength
            CRC = CRC Xor Asc(Mid(MBuffer, LoopCount, 1))
            For BitCount = 1 To 8
                ' The outgoing bit is saved before Int(CRC / 2), which on this non-negative value
                ' is a one-bit right shift.
                Remainder = CRC And Int(&H1)
                CRC = Int(CRC / 2)
                If Remainder = True Then CRC = CRC Xor &HA001
            Next
        Next
        ' The bytes are split out only for callers that pass these arguments; ProcessReply passes
        ' neither and uses the returned integer.
        If Not IsNothing(CRCLo) Then CRCLo = CByte(CRC - (Int(CRC / 256) * 256))
        If Not IsNothing(CRCHi) Then CRCHi = CByte(Int(CRC / 256))
        GetCRC = CRC
    End Function

    ''' <summary>
    ''' Sets SentAddress, SentFunction, TargetCount and TxMessage from CurrentTransaction.Control
    ''' and Type, then appends the CRC. TargetCount is the full reply length the serial path waits
    ''' for. A read of N registers returns address, function, byte count, 2N data bytes and 2 CRC
    ''' bytes, so N*2+5: 13 for the four registers of TT_GetTemps.
    ''' </summary>
    Private Sub BuildTxMsg()

        SentAddress = ControlNetwork(CurrentTransaction.Control).Address
        Dim StartAddr As Integer
        Dim NumberRegisters As Integer
        Dim CRCLo As Byte
        Dim CRCHi As Byte
        Dim CRCBytes As Short

        Select Case ControlNetwork(CurrentTransaction.Control).ControllerType
            Case ControllerTypeEnum.P_PLUS
                Select Case CurrentTransaction.Type
                    ' For function 6 the second word is the value to write, so the password goes
                    ' in the NumberRegisters slot, written to register 0. The reply to function 6
                    ' echoes the 8-byte request, so TargetCount is 8.
                    Case TransactionTypes.TT_SetMBPassword
                        SentFunction = MBFunctionCodes.FC_WriteSingleRegister
                        StartAddr = 0
                        NumberRegisters = ControlNetwork(CurrentTransaction.Control).Password
                        CRCBytes = 6
                        TargetCount = 8
                    ' Read Slave ID carries no address or count. CRCBytes is therefore 2, and the
                    ' finished frame is 4 bytes.
                    Case TransactionTypes.TT_GetVersion
                        SentFunction = MBFunctionCodes.FC_ReadSlaveID
                        CRCBytes = 2
                        TargetCount = 11
                    Case TransactionTypes.TT_GetTemps
                        SentFunction = MBFunctionCodes.FC_ReadInputRegister
                        StartAddr = 0
                        NumberRegisters = 4
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                    Case TransactionTypes.TT_GetUnits
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 1
                        NumberRegisters = 1
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                End Select
                ' The frame starts with address and function. Except for Read Slave ID, the
                ' starting register and the count follow as big-endian words, high byte first.
                TxMessage = Chr(SentAddress) + Chr(SentFunction)
                If CurrentTransaction.Type <> TransactionTypes.TT_GetVersion Then
                    TxMessage = TxMessage & _
                    Chr(Int(StartAddr / 256)) + _
                    Chr(StartAddr - Int(StartAddr / 256) * 256) + _
                    Chr(Int(NumberRegisters / 256)) + _
                    Chr(NumberRegisters - Int(NumberRegisters / 256) * 256)
                End If
            Case ControllerTypeEnum.P3
                Select Case CurrentTransaction.Type
                    Case TransactionTypes3.TT_GetUnits
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 1024 + 1
                        NumberRegisters = 1
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                    Case TransactionTypes3.TT_GetPV
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 17415
                        NumberRegisters = 1
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                    Case TransactionTypes3.TT_GetPVInputStatus
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 1032
                        NumberRegisters = 3
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                End Select
                TxMessage = Chr(SentAddress) + Chr(SentFunction)
                ' Same layout as P_PLUS. StartAddr 17415 splits as Int(17415 / 256) = 68 and 17415
                ' - 68 * 256 = 7; 1025 gives 4 and 1.
                TxMessage = TxMessage & _
                Chr(Int(StartAddr / 256)) + _
                Chr(StartAddr - Int(StartAddr / 256) * 256) + _
                Chr(Int(NumberRegisters / 256)) + _
                Chr(NumberRegisters - Int(NumberRegisters / 256) * 256)
            ' One read of 100 registers, so the serial reply must reach 205 bytes.
            Case ControllerTypeEnum.FDC_MCT4
                Select Case CurrentTransaction.Type
                    Case TransactionTypeMCT.GetData
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 0
                        NumberRegisters = 100
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                End Select
                TxMessage = Chr(SentAddress) + Chr(SentFunction)
                TxMessage = TxMessage & _
                Chr(Int(StartAddr / 256)) + _
                Chr(StartAddr - Int(StartAddr / 256) * 256) + _
                Chr(Int(NumberRegisters / 256)) + _
                Chr(NumberRegisters - Int(NumberRegisters / 256) * 256)
            ' One read of 80 registers, so TargetCount is 165 bytes.
            Case ControllerTypeEnum.FDC_FDC4
                Select Case CurrentTransaction.Type
                    Case TransactionType_FDC100.GetData
                        SentFunction = MBFunctionCodes.FC_ReadHoldingRegister
                        StartAddr = 0
                        NumberRegisters = 80
                        CRCBytes = 6
                        TargetCount = NumberRegisters * 2 + 5
                End Select
                TxMessage = Chr(SentAddress) + Chr(SentFunction)
                TxMessage = TxMessage & _
                Chr(Int(StartAddr / 256)) + _
                Chr(StartAddr - Int(StartAddr / 256) * 256) + _
                Chr(Int(NumberRegisters / 256)) + _
                Chr(NumberRegisters - Int(NumberRegisters / 256) * 256)

        End Select

        ' CRCBytes equals the frame length so far, so the CRC covers every byte before it; the low
        ' byte is appended first.
        GetCRC(TxMessage, CRCBytes, CRCLo, CRCHi)
        TxMessage = TxMessage & Chr(CRCLo) & Chr(CRCHi)
        TxMsgLen = CRCBytes + 2
    End Sub


    ''' <summary>
    ''' Appends one byte. A negative value is taken as two's complement, so -1 goes out as 255.
    ''' </summary>
    Private Sub PutMsgByte(ByVal MByte As Short)

        If MByte < 0 Then MByte = 256 + MByte
        TxMessage = TxMessage & Chr(MByte)

    End Sub

    ''' <summary>
    ''' Appends a word high byte first. Int floors, so negative values still split correctly: -2
    ''' gives Int(-2 / 256) = -1, sent as 255, and -2 - (-256) = 254, so &amp;HFF &amp;HFE.
    ''' </summary>
    Private Sub PutMsgWord(ByVal MWord As Integer)

        PutMsgByte(CShort(Int(MWord / 256)))
        PutMsgByte(CShort(Int(MWord - Int(MWord / 256) * 256)))

    End Sub

    ''' <summary>
    ''' Stops the polling timers, optionally sets up the port, returns the transaction to idle and
    ''' restarts polling. tmrPoll_Tick calls it with False after the network changes size, which
    ''' leaves the port as it is.
    ''' </summary>
    Public Sub Init(ByVal InitResources As Boolean)

        'One Time Initialization Section

        ' The form is never shown, so its handle is made here, on the UI thread, for
        ' comMain_DataReceived to hand the port's bytes on to this thread.
        If Not IsHandleCreated Then CreateHandle()
        tmrPoll.Enabled = False
        tmrCommLoop.Enabled = False
        tmrOffDelay.Enabled = False
        tmrComm.Enabled = False

        If InitResources Then
            SetCommPort(False, False)
        End If

        ' With Request and Busy cleared and Result at 0 (TR_Ready), the state machine is in the
        ' one state from which tmrPoll_Tick raises a new request.
        CurrentTransaction.Request = False
        CurrentTransaction.Busy = False
        CurrentTransaction.Result = 0

        Retries = 0

        SentRequest = False
        ENETControlCounter = 0

        _CurrentControlCount = ControlNetwork.Length

        ' With PollControl -1 and Type -1, the next poll tick clamps PollControl to 0 and then
        ' advances it because Type is negative. Polling therefore starts at index 1, or at 0 when
        ' there is a single controller.
        PollControl = -1
        CurrentTransaction.Type = -1
        ' Both loops tick every 12 ms. An exchange takes at least two tmrCommLoop ticks: one to
        ' build the frame and raise RTS, one to send it.
        tmrPoll.Interval = 12
        tmrCommLoop.Interval = 12
        tmrPoll.Start()
        tmrCommLoop.Enabled = True
        ' Every 500 ms tmrReconnect visits one Ethernet controller or checks the serial port.
        tmrReconnect.Interval = 500
        tmrReconnect.Enabled = True
    End Sub
    ''' <summary>
    ''' Drops RTS once the frame has had time to leave. Its interval is set before each send to
    ''' CharTime times the frame length, for example 8 × CharTime for an 8-byte frame.
    ''' </summary>
    Private Sub tmrOffDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOffDelay.Tick

        tmrOffDelay.Enabled = False
        If Use_Ethernet = False Then comMain.RtsEnable = False

    End Sub
    Private Sub frmComm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Init(True)
    End Sub
    ''' <summary>
    ''' Chooses which controller is polled and with which step. It does nothing while a transaction
    ''' is Busy or requested. When a Result is waiting, it decodes the reply or handles the
    ''' exception or timeout, then picks the next step or controller and raises Request for
    ''' tmrCommLoop.
    ''' </summary>
    Private Sub tmrPoll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPoll.Tick
        ' The timer is stopped during the tick and restarted at the end, so the 12 ms interval
        ' counts from when this work finishes and no second tick overlaps it.
        tmrPoll.Stop()
        Dim TransCompleted As Boolean
        Dim ExceptionOutOfRange As Boolean = False
        Dim ExceptionNotFound As Boolean = False

        If UpAndRunning AndAlso ControlCount >= 1 Then
        ' A changed network size resets polling before any index from the old list is used.
        If _CurrentControlCount <> ControlNetwork.Length Then Call Init(False)
        If (Not CurrentTransaction.Busy) AndAlso (Not CurrentTransaction.Request) Then

            TransCompleted = False
            ' Once an outcome is waiting, Exception11NotifySet is matched to ControlCount. Growing
            ' the array keeps existing flags; shrinking it clears them all.
            If CurrentTransaction.Result <> TransactionResults.TR_Ready Then
                ' we have something to process
                If ControlCount > Exception11NotifySet.Length Then
                    ReDim Preserve Exception11NotifySet(ControlCount - 1)
                ElseIf ControlCount < Exception11NotifySet.Length Then
                    ReDim Exception11NotifySet(ControlCount - 1)
                End If

                ' On a normal reply each controller type follows its own chain of steps. P_PLUS
                ' goes password, version (when not yet known on serial), temperatures, units. P3
                ' goes units, PV, input status. FDC_MCT4 and FDC_FDC4 need one GetData. The last
                ' step sets TransCompleted and Type -1, so the next controller is picked below.
                If CurrentTransaction.Result = TransactionResults.TR_Normal Then

                    ' process results
                    Try

                        ' A controller whose CommStatus fell to 0 while its request was in flight
                        ' is not decoded.
                        If ControlNetwork(PollControl).Status.CommStatus > 0 Then
                            Select Case ControlNetwork(PollControl).ControllerType
                                Case ControllerTypeEnum.P_PLUS

                                    Select Case CurrentTransaction.Type
                                        Case TransactionTypes.TT_SetMBPassword
                                            ' On a good reply to the first step of its chain, a
                                            ' CommStatus below 4 is set to 3 and the 'Cannot find'
                                            ' notice is re-armed. The same pattern appears for
                                            ' every controller type.
                                            If ControlNetwork(PollControl).Status.CommStatus < 4 Then
                                                UpdateCtrlCommStat(PollControl, 3, ControlNetwork(PollControl).Status.DatalogFlag)
                                                Exception11NotifySet(PollControl) = False
                                            End If
                                            ' On Ethernet the version is never read; PPVersion is
                                            ' set to 999 so it is non-zero.
                                            If Use_Ethernet = False Then
                                                If ControlNetwork(PollControl).PPVersion = 0 Then
                                                    CurrentTransaction.Type = TransactionTypes.TT_GetVersion
                                                Else
                                                    CurrentTransaction.Type = TransactionTypes.TT_GetTemps
                                                End If
                                            Else
                                                ControlNetwork(PollControl).PPVersion = 999
                                                CurrentTransaction.Type = TransactionTypes.TT_GetTemps
                                            End If
                                            Retries = 0
                                        Case TransactionTypes.TT_GetVersion
                                            ' Subtracting 48 turns each ASCII digit byte into its
                                            ' value. Bytes 6, 7 and 9 become hundreds, tens and
                                            ' units, so digits '1', '2' and '5' there give 125;
                                            ' byte 8 is skipped.
                                            ControlNetwork(PollControl).PPVersion = (MsgByteVal(RxMessage, 6) - 48) * 100 + _
                                                                                    (MsgByteVal(RxMessage, 7) - 48) * 10 + _
                                                                                    (MsgByteVal(RxMessage, 9) - 48) * 1
                                            CurrentTransaction.Type = TransactionTypes.TT_GetTemps
                                            Retries = 0
                                        Case TransactionTypes.TT_GetTemps
                                            ' Position 4 is the first data byte, so this is
                                            ' register 0, and position 10 below is register 3.
                                            ' ProcessUnit here was stored by an earlier
                                            ' TT_GetUnits, because units are read after
                                            ' temperatures in each cycle.
                                            If ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegC Then
                                                ControlNetwork(PollControl).Data.ProcPV = degFtoC(MsgWordVal(RxMessage, 4))
                                            Else
                                                ControlNetwork(PollControl).Data.ProcPV = MsgWordVal(RxMessage, 4)
                                            End If

                                            Select Case MsgWordVal(RxMessage, 10)  'input status
                                                Case -1
                                                    ControlNetwork(PollControl).Data.ProcPVStatus = 2
                                                Case 1 'Disconnected
                                                    ControlNetwork(PollControl).Data.ProcPVStatus = 1
                                                Case Else 'OK
                                                    ControlNetwork(PollControl).Data.ProcPVStatus = 0
                                            End Select

                                            CurrentTransaction.Type = TransactionTypes.TT_GetUnits
                                            Retries = 0
                                        Case TransactionTypes.TT_GetUnits
                                            ' The raw word is stored as the unit code unchanged,
                                            ' whereas P3 maps 1 and 2 to DegC and DegF.
                                            ControlNetwork(PollControl).Status.ProcessUnit = MsgWordVal(RxMessage, 4)
                                            If IsLoaded(frmNetSummary) Then frmNetSummary.UpdateSummaryRow(PollControl)
                                            TransCompleted = True
                                            CurrentTransaction.Type = -1
                                            Retries = 0
                                    End Select

                                Case ControllerTypeEnum.P3
                                    Select Case CurrentTransaction.Type
                                        Case TransactionTypes3.TT_GetUnits
                                            Select Case MsgWordVal(RxMessage, 4)
                                                Case 1
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegC
                                                Case 2
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegF
                                                Case Else
                                                    ControlNetwork(PollControl).Status.ProcessUnit = -1
                                            End Select
                                            CurrentTransaction.Type = TransactionTypes3.TT_GetPV
                                            Retries = 0
                                            If ControlNetwork(PollControl).Status.CommStatus < 4 Then
                                                UpdateCtrlCommStat(PollControl, 3, ControlNetwork(PollControl).Status.DatalogFlag)
                                                Exception11NotifySet(PollControl) = False
                                            End If
                                        Case TransactionTypes3.TT_GetPV
                                            ' The register is read in tenths, so a raw 235 stores
                                            ' 23.5.
                                            ControlNetwork(PollControl).Data.ProcPV = MsgWordVal(RxMessage, 4) / 10
                                            Retries = 0
                                            CurrentTransaction.Type = TransactionTypes3.TT_GetPVInputStatus
                                        Case TransactionTypes3.TT_GetPVInputStatus
                                            ' Positions 4, 6 and 8 are the three registers read
                                            ' from 1032. They are checked in that order and the
                                            ' first one equal to 1 decides the status, so 1 in all
                                            ' three still gives 1.
                                            If MsgWordVal(RxMessage, 4) = 1 Then
                                                ControlNetwork(PollControl).Data.ProcPVStatus = 1
                                            ElseIf MsgWordVal(RxMessage, 6) = 1 Then
                                                ControlNetwork(PollControl).Data.ProcPVStatus = 2
                                            ElseIf MsgWordVal(RxMessage, 8) = 1 Then
                                                ControlNetwork(PollControl).Data.ProcPVStatus = 3
                                            Else
                                                ControlNetwork(PollControl).Data.ProcPVStatus = 0
                                            End If
                                            If IsLoaded(frmNetSummary) Then frmNetSummary.UpdateSummaryRow(PollControl)
                                            TransCompleted = True
                                            CurrentTransaction.Type = -1
                                            Retries = 0
                                    End Select

                                Case ControllerTypeEnum.FDC_MCT4
                                    ' Data words start at byte 4, so register k sits at offset +
                                    ' 2k. Offset + 142 is register 71, offset + 70 is register 35,
                                    ' and offset + 8 is register 4.
                                    Dim offset As Short = 4
                                    Select Case CurrentTransaction.Type
                                        Case TransactionTypeMCT.GetData

                                            If ControlNetwork(PollControl).Status.CommStatus < 4 Then
                                                UpdateCtrlCommStat(PollControl, 3, ControlNetwork(PollControl).Status.DatalogFlag)
                                                Exception11NotifySet(PollControl) = False
                                            End If

                                            ' A unit code outside 0 to 2 leaves ProcessUnit as it
                                            ' was.
                                            Select Case MsgWordVal(RxMessage, offset + 142)
                                                Case 0
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegC
                                                Case 1
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegF
                                                Case 2
                                                    ControlNetwork(PollControl).Status.ProcessUnit = -1
                                            End Select
                                            ControlNetwork(PollControl).Data.ProcPV = MsgWordVal(RxMessage, offset + 70) / 10 '1=0.1
                                            ' BitConverter returns the word's bytes low byte
                                            ' first, so bit 0 of the BitArray is the lowest bit of
                                            ' the word.
                                            Dim bytes() As Byte = BitConverter.GetBytes(MsgWordVal(RxMessage, offset + 8))
                                            Dim bits As BitArray = New BitArray(bytes)
                                            ' Only the word's lowest bit is used: a set bit is a
                                            ' sensor fault, status 1, and a clear bit stores 0.
                                            ControlNetwork(PollControl).Data.ProcPVStatus = If(bits(0), 1S, 0S)
                                            If IsLoaded(frmNetSummary) Then frmNetSummary.UpdateSummaryRow(PollControl)
                                            TransCompleted = True
                                            CurrentTransaction.Type = -1
                                            Retries = 0
                                    End Select

                                Case ControllerTypeEnum.FDC_FDC4


                                    ' Same layout as FDC_MCT4: offset + 8, + 10, + 12, + 128 and +
                                    ' 138 are registers 4, 5, 6, 64 and 69.
                                    Dim offset As Short = 4
                                    Select Case CurrentTransaction.Type
                                        Case TransactionType_FDC100.GetData
                                            If ControlNetwork(PollControl).Status.CommStatus < 4 Then
                                                UpdateCtrlCommStat(PollControl, 3, ControlNetwork(PollControl).Status.DatalogFlag)
                                                Exception11NotifySet(PollControl) = False
                                            End If

                                            Select Case MsgWordVal(RxMessage, offset + 10)
                                                Case 0
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegC
                                                Case 1
                                                    ControlNetwork(PollControl).Status.ProcessUnit = CtrlProcessUnit.DegF
                                                Case 2
                                                    ControlNetwork(PollControl).Status.ProcessUnit = -1
                                            End Select
                                            ' When register 4 holds 0 to 10, the -1999.9 to 4553.6
                                            ' span is used. Otherwise register 6 picks one of
                                            ' three spans, each a power of ten apart, and any
                                            ' other value takes the widest, -19999 to 45536.
                                            Dim intRange As Integer = MsgWordVal(RxMessage, offset + 8)
                                            Dim PVLo As Double
                                            Dim PVHi As Double
                                            If (intRange >= 0) AndAlso (intRange <= 10) Then
                                                PVLo = -1999.9
                                                PVHi = 4553.6
                                            Else
                                                Select Case MsgWordVal(RxMessage, offset + 12)
                                                    Case 1
                                                        PVLo = -1999.9
                                                        PVHi = 4553.6
                                                    Case 2
                                                        PVLo = -199.99
                                                        PVHi = 455.36
                                                    Case 3
                                                        PVLo = -19.999
                                                        PVHi = 45.536
                                                    Case Else
                                                        PVLo = -19999
                                                        PVHi = 45536
                                                End Select
                                            End If
                                            ' The raw word, read unsigned, is mapped linearly
                                            ' across 65535 counts starting at PVLo. With the
                                            ' -1999.9 to 4553.6 range one count is 0.1, so a raw
                                            ' 1000 gives -1899.9.
                                            ControlNetwork(PollControl).Data.ProcPV = (PVHi - PVLo) / 65535 * (MsgWordVal(RxMessage, offset + 128) And &HFFFF) + PVLo
                                            Select Case MsgWordVal(RxMessage, offset + 138)  'input status
                                                Case 30, 39, 40
                                                    ControlNetwork(PollControl).Data.ProcPVStatus = 1
                                                Case Else 'OK
                                                    ControlNetwork(PollControl).Data.ProcPVStatus = 0
                                            End Select

                                            If IsLoaded(frmNetSummary) Then frmNetSummary.UpdateSummaryRow(PollControl)
                                            TransCompleted = True
                                            CurrentTransaction.Type = -1
                                            Retries = 0


                                    End Select
                            End Select
                        End If

                    Catch Inner As Exception

                    End Try

                    ' The result is consumed whether or not decoding threw. A step that threw
                    ' keeps its Type, so it is requested again on the next tick.
                    CurrentTransaction.Result = TransactionResults.TR_Ready

                ElseIf CurrentTransaction.Result = TransactionResults.TR_Exception Then

                    ' Codes 1 to 3 set CommStatus to 0, which drops the controller from polling
                    ' and reconnection, and the network is saved. Code 11 only lowers a CommStatus
                    ' above 3 to 2. Any other code changes no status.
                    Dim ControlName As String = ControlNetwork(PollControl).Name
                    Dim ExceptionDescription As String = ""
                    Select Case LastException
                        Case 1
                            ExceptionDescription = "Illegal Function"
                            ExceptionOutOfRange = True
                        Case 2
                            ExceptionDescription = "Illegal Data Address"
                            ExceptionOutOfRange = True
                        Case 3
                            ExceptionDescription = "Invalid Data Value"
                            ExceptionOutOfRange = True
                        Case 11
                            ExceptionDescription = "Invalid Gateway Target Device"
                            ExceptionOutOfRange = False
                            ExceptionNotFound = True
                            If ControlNetwork(PollControl).Status.CommStatus > 3 Then
                                UpdateCtrlCommStat(PollControl, 2, ControlNetwork(PollControl).Status.DatalogFlag)
                            End If
                        Case Else
                            ExceptionDescription = "Unrecoverable Error"
                    End Select

                    If ExceptionOutOfRange And ControlNetwork(PollControl).Status.CommStatus > 0 Then
                        UpdateCtrlCommStat(PollControl, 0, ControlNetwork(PollControl).Status.DatalogFlag)
                        Select Case LastException
                            Case 1, 2, 3
                                Call DoAdvise(AdviseLevels.AdviseCritical, "Invalid data transfer with " & ControlName & vbCrLf & _
                                                 "Communication Disabled" & vbCrLf & _
                                                 "Check controller setup.", False)
                            Case 11
                                Call DoAdvise(AdviseLevels.AdviseCritical, "Cannot find " & ControlName & vbCrLf & _
                                                 "Communication Disabled" & vbCrLf & _
                                                 "Check controller setup.", False)
                        End Select

                        SaveNetwork()
                    End If

                    ' Every code other than 11, including 1 to 3, also shows the generic Modbus
                    ' advisory. Code 11 is announced once, until a normal reply clears
                    ' Exception11NotifySet.
                    If ExceptionNotFound Then
                        Select Case LastException
                            Case 11
                                If Not Exception11NotifySet(PollControl) Then
                                    Call DoAdvise(AdviseLevels.AdviseCritical, "Cannot find " & ControlName & vbCrLf & _
                                                                      "Check controller setup.", False)
                                    Exception11NotifySet(PollControl) = True
                                End If
                        End Select
                    Else
                        Call DoAdvise(AdviseLevels.AdviseCritical, "MODBUS Comm Error from " & ControlName & vbCrLf & _
                                          ExceptionDescription, False)
                    End If

                    ' An exception ends the current controller's turn without a retry.
                    TransCompleted = True

                ElseIf CurrentTransaction.Result = TransactionResults.TR_Timeout Then

                    ' Retries starts at 0 and rises by one per timeout. A controller at CommStatus
                    ' 4 or above therefore gets three attempts: the first two timeouts raise
                    ' Retries to 1 and 2, and the third, with Retries > 1, gives up and lowers
                    ' CommStatus to 2. A controller below 4 gets one attempt.
                    If Retries > 1 Or ControlNetwork(PollControl).Status.CommStatus < 4 Then
                        If ControlNetwork(PollControl).Status.CommStatus > 3 Then
                            UpdateCtrlCommStat(PollControl, 2, ControlNetwork(PollControl).Status.DatalogFlag)
                        End If
                        TransCompleted = True
                    Else
                        ' Type is left unchanged, so the same step is requested again below.
                        Retries = Retries + 1
                    End If

                End If

                CurrentTransaction.Result = TransactionResults.TR_Ready

            End If

            ' Picks the next request. When the step is finished or absent, or the current
            ' controller is at CommStatus 0, PollControl moves round-robin to the next index,
            ' wrapping to 0, and that controller gets the first step of its type's chain.
            If ControlCount >= 1 Then
                If CurrentTransaction.Result = TransactionResults.TR_Ready Then
                    If TransCompleted Then CurrentTransaction.Type = -1
                End If

                If PollControl < 0 Then PollControl = 0
                If CurrentTransaction.Type < 0 Or ControlNetwork(PollControl).Status.CommStatus = 0 Then
                    PollControl = PollControl + 1
                    If PollControl >= ControlCount Then PollControl = 0
                    ' A next controller at CommStatus 0 gets no Type. Type stays -1 and no Request
                    ' is raised, so the following tick moves on again, passing one disabled
                    ' controller per poll tick.
                    If ControlNetwork(PollControl).Status.CommStatus > 0 Then
                        Select Case ControlNetwork(PollControl).ControllerType
                            Case ControllerTypeEnum.P_PLUS
                                CurrentTransaction.Type = TransactionTypes.TT_SetMBPassword
                                Retries = 0
                            Case ControllerTypeEnum.P3
                                CurrentTransaction.Type = TransactionTypes3.TT_GetUnits
                                Retries = 0
                            Case ControllerTypeEnum.FDC_MCT4
                                CurrentTransaction.Type = TransactionTypeMCT.GetData
                                Retries = 0
                            Case ControllerTypeEnum.FDC_FDC4

                                CurrentTransaction.Type = TransactionType_FDC100.GetData
                                Retries = 0
                        End Select
                    End If
                End If
                ' Raising Request hands the transaction to tmrCommLoop. Busy and Request then keep
                ' this routine idle until the outcome arrives in Result.
                If PollControl < ControlCount And ControlNetwork(PollControl).Status.CommStatus > 0 Then
                    CurrentTransaction.Control = PollControl
                    CurrentTransaction.Request = True
                End If
            End If
        End If
        End If
        tmrPoll.Start()

    End Sub

    ''' <summary>
    ''' Runs the send side of a transaction. One tick builds the frame and raises RTS, the next
    ''' sends it and arms the timers, and each later tick checks the outcome flags. Nothing runs
    ''' while UpAndRunning or PortSetOK is False, Ethernet included.
    ''' </summary>
    Private Sub tmrCommLoop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCommLoop.Tick

        If (Not UpAndRunning) OrElse (Not PortSetOK) Then Exit Sub

        If CurrentTransaction.Busy Then

            Select Case CurrentTransaction.Phase

                Case TransactionPhases.TP_SetRTS
                    ' Receive state is reset just before sending, so bytes or flags left from an
                    ' earlier exchange cannot complete this one.
                    RxMessage = ""
                    GotReply = False
                    GotException = False
                    GotTimeout = False
                    ' The timeout is BaseTOInterval plus four times the character time of request
                    ' and expected reply together. For TT_GetTemps that is 8 + 13 = 21 characters;
                    ' with a CharTime of 2 the added part is 21 × 2 × 4 = 168 ms.
                    tmrComm.Interval = BaseTOInterval + CShort((TargetCount + TxMsgLen) * CharTime) * 4

                    tmrOffDelay.Interval = CharTime * TxMsgLen
                    If Use_Ethernet = False And comMain.IsOpen Then
                        Try
                            ' Stray input is discarded so the reply starts at position 1 of
                            ' RxMessage.
                            comMain.DiscardInBuffer()
                        Catch ex As Exception
                        End Try
                    End If

                    SentRequest = True
                    ' Transmit the message here
                    Dim tx(100) As Byte
                    ' Each character is turned back into its byte value; only the first TxMsgLen
                    ' bytes are written on serial.
                    Dim c() As Char = TxMessage.ToCharArray
                    For inx As Integer = 0 To TxMessage.Length - 1
                        Dim bytt As Integer = Asc(c(inx))
                        tx(inx) = bytt
                    Next

                    If Use_Ethernet Then
                        Try
                            ' The Ethernet client receives six spaces followed by the frame
                            ' without its two CRC bytes. tmrPollEnetResponse cuts six characters
                            ' from the front of the reply so the address is again at position 1.
                            ' The reply is collected by polling with tmrPollEnetResponse, not by
                            ' an event.
                            ControlNetwork(PollControl).MBTCP.TxMBMessage("      " & TxMessage.Substring(0, TxMessage.Length - 2))
                            tmrPollEnetResponse.Start()
                        Catch ex As Exception
                        End Try

                    Else
                        If comMain.IsOpen Then
                            Try
                                comMain.Write(tx, 0, TxMsgLen)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' tmrOffDelay drops RTS after the frame time, and tmrComm starts the reply
                    ' timeout.
                    tmrOffDelay.Enabled = True
                    InTX = False
                    tmrComm.Enabled = True
                    CurrentTransaction.Phase = TransactionPhases.TP_SentRequest

                Case TransactionPhases.TP_SentRequest
                    ' If several flags are set, a reply takes precedence over a timeout, and a
                    ' timeout over an exception.
                    If GotReply Or GotException Or GotTimeout Then
                        CurrentTransaction.Phase = TransactionPhases.TP_Complete
                        If GotReply Then
                            CurrentTransaction.Result = TransactionResults.TR_Normal
                        ElseIf GotTimeout Then
                            CurrentTransaction.Result = TransactionResults.TR_Timeout
                        ElseIf GotException Then
                            CurrentTransaction.Result = TransactionResults.TR_Exception
                        End If
                        ' Clearing Request and Busy while Result is not TR_Ready lets tmrPoll_Tick
                        ' take the result. The branch below cannot start another exchange until
                        ' Result returns to TR_Ready.
                        CurrentTransaction.Request = False
                        CurrentTransaction.Busy = False
                    End If
            End Select

        ElseIf CurrentTransaction.Result = TransactionResults.TR_Ready And CurrentTransaction.Request Then

            ' A new exchange starts only from idle, with Result TR_Ready and Request raised. Busy
            ' is set at once so later ticks go to the phase switch.
            CurrentTransaction.Busy = True
            BuildTxMsg()
            InTX = True
            If Use_Ethernet = False And comMain.IsOpen Then
                Try
                    ' RTS is raised one tick ahead of the write and dropped afterwards by
                    ' tmrOffDelay.
                    comMain.RtsEnable = True
                Catch ex As Exception
                End Try
            End If

            CurrentTransaction.Phase = TransactionPhases.TP_SetRTS

        End If

    End Sub

    ''' <summary>
    ''' Reply timeout. It records a timeout only if SentRequest is still set; a reply path that
    ''' finished first has cleared it, and then this tick changes nothing.
    ''' </summary>
    Private Sub tmrComm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrComm.Tick

        tmrComm.Stop()
        ' Stopping tmrPollEnetResponse also ends Ethernet reply polling for this exchange.
        tmrPollEnetResponse.Stop()

        If SentRequest Then
            GotTimeout = True
            GotReply = False
            GotException = False
            SentRequest = False
        End If

    End Sub

    ''' <summary>
    ''' Bytes accumulate in RxMessage across events until a whole frame is present. Bytes received
    ''' while no request is waiting are dropped. The port raises this on a worker thread, so it is
    ''' run again on the UI thread, which owns RxMessage, the flags and the timers.
    ''' </summary>
    Private Sub comMain_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles comMain.DataReceived
        If InvokeRequired Then
            BeginInvoke(New IO.Ports.SerialDataReceivedEventHandler(AddressOf comMain_DataReceived), sender, e)
            Exit Sub
        End If
        'Do until all characters have been read
        NewBuffer = ""
        Try
            ' Reads byte by byte until the port's buffer is empty. Each byte becomes the character
            ' with that code, so positions in RxMessage match byte positions.
            Do While comMain.BytesToRead > 0
                'Incoming character is converted to character from numeric value
                Dim NewChar As Byte = comMain.ReadByte
                NewBuffer = NewBuffer & Chr(NewChar)
            Loop
        Catch ex As Exception
        End Try
        If SentRequest Then
            RxMessage = RxMessage & NewBuffer
            'skip over any NULLs
            Do While Len(RxMessage) > 0 And Mid(RxMessage, 1, 1) = Chr(0)
                RxMessage = Mid(RxMessage, 2, Len(RxMessage) - 1)
            Loop
            ' A reply that is still too short, or fails its checks, sets no flag. Its bytes stay
            ' in RxMessage and the next event appends to them, until ProcessReply clears
            ' SentRequest or tmrComm times out.
            ProcessReply(0, RxMessage)
        End If
    End Sub

    ''' <summary>
    ''' On Ethernet, visits one controller per tick to build, share or rebuild its client. On
    ''' serial, reopens or sets up the port when it is closed.
    ''' </summary>
    Private Sub tmrReconnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReconnect.Tick

        If Use_Ethernet = True And ControlCount > 0 Then

            ' reconnect ethernet connections
            If ENETControlCounter > ControlCount - 1 Then ENETControlCounter = 0

            ' Only controllers with CommStatus above 0 are acted on, but ENETControlCounter
            ' advances every tick, so with four controllers each is visited every two seconds.
            If ControlNetwork(ENETControlCounter).Status.CommStatus > 0 Then
                ' it must be in a state to use

                If Not IsNothing(ControlNetwork(ENETControlCounter).MBTCP) Then
                    ' control has a MBTCP client

                    If ControlNetwork(ENETControlCounter).Status.CommStatus < 4 Then
                        ' and is disconnected, reset the connection
                        ' set the comm status in case the next step fails
                        If ControlNetwork(ENETControlCounter).Status.CommStatus > 1 And ControlNetwork(ENETControlCounter).Status.CommStatus < 4 Then
                            ' A CommStatus of 2 or 3 is set to 2 before the client is rebuilt; a
                            ' status of 1 is left as it is.
                            UpdateCtrlCommStat(ENETControlCounter, 2, ControlNetwork(ENETControlCounter).Status.DatalogFlag)
                        End If
                        ' While the status stays below 4, each visit disposes the client and makes
                        ' a new one for the same IP.
                        ControlNetwork(ENETControlCounter).MBTCP.Dispose()

                        ControlNetwork(ENETControlCounter).MBTCP = New MBTCPClient(ControlNetwork(ENETControlCounter).IP)
                    End If
                Else
                    ' Controllers with the same IP share one client. The first other controller
                    ' found with a client for that IP lends it, and CCAdd is called on it; a new
                    ' client is made only when none is found.
                    Dim CCFound As Boolean = False
                    For i As Integer = 0 To ControlCount - 1
                        If i <> ENETControlCounter AndAlso ControlNetwork(i).IP = ControlNetwork(ENETControlCounter).IP AndAlso ControlNetwork(i).MBTCP IsNot Nothing Then
                            ControlNetwork(ENETControlCounter).MBTCP = ControlNetwork(i).MBTCP
                            ControlNetwork(i).MBTCP.CCAdd()
                            CCFound = True
                            Exit For
                        End If
                    Next
                    If Not (CCFound) Then
                        ControlNetwork(ENETControlCounter).MBTCP = New MBTCPClient(ControlNetwork(ENETControlCounter).IP)
                    End If
                End If
            End If
            ENETControlCounter += 1

        ElseIf ControlCount > 0 Then

            If comMain.IsOpen Then
                If PortSetOK Then
                    For i As Integer = 0 To ControlCount - 1

                        If ControlNetwork(i).Status.CommStatus < 2 Or ControlNetwork(i).Status.CommStatus > 3 Then
                        End If

                    Next
                End If
            Else
                ' For a closed port that had been set up, SetCommPort(False, False) is called and
                ' any controller above CommStatus 3 is lowered to 2. If the port had not been set
                ' up, SetCommPort(True, True) is called instead.
                If PortSetOK Then
                    SetCommPort(False, False)
                    For i As Integer = 0 To ControlCount - 1
                        If ControlNetwork(i).Status.CommStatus > 3 Then
                            UpdateCtrlCommStat(i, 2, ControlNetwork(i).Status.DatalogFlag)
                        End If
                    Next
                Else
                    SetCommPort(True, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once per start; tmrCommLoop starts it after each Ethernet send. An empty read
    ''' re-enables it for as long as tmrComm is still running, so the client is polled until data
    ''' arrives or the timeout fires.
    ''' </summary>
    Private Sub tmrPollEnetResponse_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPollEnetResponse.Tick

        tmrPollEnetResponse.Stop()
        ResponseData = ""
        ' PollControl is read only while the network still has the size recorded by Init.
        If _CurrentControlCount > 0 And _CurrentControlCount = ControlNetwork.Length Then
            If SentRequest = True Then
                If Use_Ethernet = True And Not IsNothing(ControlNetwork(PollControl).MBTCP) Then
                    ResponseData = ControlNetwork(PollControl).MBTCP.RxMBMessage
                End If
                If Not IsNothing(ResponseData) Then

                    If ResponseData.Length > 0 Then
                        ' More than 7 characters keep everything after the first six, putting the
                        ' address byte at position 1; 1 to 7 characters become an empty reply.
                        If ResponseData.Length > 7 Then
                            RxMessage = ResponseData.Substring(6)
                        Else
                            RxMessage = ""
                        End If
                    Else

                        ' Nothing, unlike an empty string, means no data yet: ProcessReply is
                        ' skipped and polling goes on.
                        RxMessage = Nothing
                        tmrPollEnetResponse.Enabled = tmrComm.Enabled
                    End If
                Else
                    ' A missing answer is passed on as an empty reply. ProcessReply ends up
                    ' treating it as a timeout, because byte reads past the end return 0.
                    RxMessage = ""
                End If

                If Not IsNothing(RxMessage) Then
                    ProcessReply(1, RxMessage)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the outcome flags for a received frame. ReplyType 0 is a serial frame, checked for
    ''' length, address, function, byte count and CRC, or recognised as a 5-byte exception.
    ''' ReplyType 1 is an Ethernet reply, checked only for address and function, with any mismatch
    ''' counted as a timeout. A serial frame that fails a check sets nothing and is left to grow or
    ''' time out.
    ''' </summary>
    Private Sub ProcessReply(ByVal ReplyType As Integer, ByVal Reply As String)

        Dim ReplyLen As Short = Reply.Length

        Select Case ReplyType

            Case 0 ' Serial Comm

                ' Once enough bytes have arrived, the byte count must equal TargetCount - 5, for
                ' example 8 for TT_GetTemps. Write functions are exempt, because their replies
                ' echo the request and carry no count.
                If ReplyLen >= TargetCount Then

                    If MsgByteVal(Reply, 1) = SentAddress Then
                        If MsgByteVal(Reply, 2) = SentFunction Then
                            If MsgByteVal(Reply, 3) = TargetCount - 5 Or SentFunction = MBFunctionCodes.FC_WriteSingleRegister Or SentFunction = 8 Or SentFunction = MBFunctionCodes.FC_WriteMultipleRegisters Or SentFunction = MBFunctionCodes.FC_ReadWriteMultipleRegisters Then
                                ' The CRC is recomputed over all but the last two bytes received
                                ' and compared with those two, low byte first.
                                Dim CRC As Integer = GetCRC(Reply, ReplyLen - 2)
                                If MsgByteVal(Reply, ReplyLen - 1) + (MsgByteVal(Reply, ReplyLen) * 256) = CRC Then
                                    tmrComm.Enabled = False
                                    GotReply = True
                                    GotException = False
                                    GotTimeout = False
                                    SentRequest = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Else
                    ' An exception frame is address, function + 128, code and two CRC bytes, and
                    ' its CRC is not checked. For example, function 3 answered with 131 and code 2
                    ' records LastException 2.
                    If ReplyLen = 5 Then

                        If MsgByteVal(Reply, 1) = SentAddress Then
                            If MsgByteVal(Reply, 2) = SentFunction + (1 * 128) Then

                                tmrComm.Enabled = False
                                LastException = MsgByteVal(Reply, 3)
                                GotReply = False
                                GotException = True
                                GotTimeout = False
                                SentRequest = False
                                Exit Sub

                            End If
                        End If
                    End If
                End If

            Case 1 ' Enet

                If MsgByteVal(Reply, 1) = SentAddress Then
                    If MsgByteVal(Reply, 2) = SentFunction + (1 * 128) Then

                        LastException = MsgByteVal(Reply, 3)
                        tmrComm.Enabled = False
                        GotReply = False
                        ' On Ethernet, exception 11 is recorded as a timeout, so it goes through
                        ' the retry count in tmrPoll_Tick instead of the exception advisories;
                        ' other codes are recorded as exceptions.
                        Select Case LastException
                            Case 11
                                GotException = False
                                GotTimeout = True
                            Case Else
                                GotException = True
                                GotTimeout = False
                        End Select
                        SentRequest = False

                    ElseIf MsgByteVal(Reply, 2) = SentFunction Then

                        tmrComm.Enabled = False
                        GotReply = True
                        GotException = False
                        GotTimeout = False
                        SentRequest = False

                    Else
                        ' A mismatched function or address counts as a timeout. tmrComm keeps
                        ' running, but with SentRequest cleared its tick changes no flag.
                        GotReply = False
                        GotException = False
                        GotTimeout = True
                        SentRequest = False

                    End If
                Else
                    GotReply = False
                    GotException = False
                    GotTimeout = True
                    SentRequest = False
                End If

        End Select

    End Sub
End Class
