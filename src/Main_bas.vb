' Keeps the program's shared state for a list of networked controllers, with the helpers that load
' it, save it and drive it. Port settings pass through GetParms, SetDefaults and WriteParms into
' module fields. SetCommPort then applies those fields to the serial port on frmComm, or for
' Ethernet leaves that port closed and relies on per-controller MBTCPClient objects, so the
' settings must be loaded before the port is set. LoadNetwork rebuilds ControlNetwork from a
' line-per-field text file that SaveNetwork writes in the same order, and it grows ControlNetwork
' and CWindow together through InitNewController. UpdateCtrlCommStat moves a controller's
' CommStatus through its states, opens or releases TCP clients and refreshes open summary forms,
' while the remaining functions are small time, text, file, scroll bar and dialog utilities.
Option Explicit On
Imports System.Text
Imports System.IO
Imports System.Windows.Forms

Public Module Main_bas
    Public Const MAX_CONTROLLER_COUNT As Int16 = 32


    Public rootDir As String

    Public _frmComm As frmComm
    ''' <summary>
    ''' Display text indexed by a controller's CommStatus value, 0 to 5, and filled by InitStrings;
    ''' UpdateOtherWindows indexes it directly with that value.
    ''' </summary>
    Public CommStatStr(0 To 5) As String
    Public Const ParmsFile As String = "ProtoComPrm.dat"
    Public Const DefaultInstalled As String = "Installation Defaults"
    Public Const NetworkFile As String = "ProtoComNet.dat"
    Public UpAndRunning As Boolean      'set TRUE when app is ready to process controllers
    Public TimeToStop As Boolean
    Public GotString As String
    Public PortSetOK As Boolean
    Public CharTime As Short
    Public NewCol As String
    Public SystemModel As String = My.Application.Info.ProductName
    Public SoftwareVersion As String = My.Application.Info.Version.ToString
    Public Use_Ethernet As Boolean

    Public PollControl As Short = 0
    Public ResponseData As String = ""

    Public Structure WindowFrame
        Public Xpos As Integer
        Public Ypos As Integer
        Public Height As Integer
        Public Width As Integer
    End Structure
    Public Structure ControllerStatus
        Public Enum ControlStates As Short
            Stopped               'stopped
            Running              'running
            Hold
        End Enum
        Public CommStatus As Short
        Public ControlMode As Short
        Public ControlState As Short
        Public ProcessUnit As Short
        Public LimitSPmin As Single
        Public LimitSPmax As Single
        Public DatalogFlag As Short
        Public DatalogFlagWas As Short
        Public WindowStatus As Short        'form.show; form.maximized; form.minimized...
        Public Sub Initialize()

        End Sub
    End Structure
    Public Structure ControllerData
        Public ProcPV As Double
        Public ProcPVStatus As Short
    End Structure
    ''' <summary>
    ''' One entry per controller in ControlNetwork; because it is a Structure, fields are changed in
    ''' place through ControlNetwork(i).Field, and a copy held in a local variable would not write
    ''' back to the array.
    ''' </summary>
    Public Structure TemperatureController
        Public ParentID As Integer
        Public ParentName As String
        Private _name As String
        Public Address As Short
        Public Password As Short
        Public ControllerType As Short
        Public Status As ControllerStatus
        Public Data As ControllerData
        Public WIndex As Short  'index into CWindow()
        ''' <summary>
        ''' SaveNetwork fills Ypos with the form's Top and Xpos with its Left.
        ''' </summary>
        Public Frame As WindowFrame
        Public PPVersion As Short
        Public SoftwareVersion As Integer
        Public IP As String
        ''' <summary>
        ''' Several controllers at the same IP can hold the same object; LoadNetwork hands it on
        ''' with CCAdd, and UpdateCtrlCommStat calls CCSub, or Dispose when its ControlCount is not
        ''' above 1.
        ''' </summary>
        Public MBTCP As MBTCPClient
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property
        ''' <summary>
        ''' InitNewController runs this on the newest slot only, which leaves ParentID at
        ''' Int32.MaxValue.
        ''' </summary>
        Public Sub Initialize()
            Me.Status.Initialize()
            ParentID = Int32.MaxValue
        End Sub

    End Structure
    Public Enum AdviseLevels
        AdviseNone
        AdviseCritical
        AdviseWarningQuery
        AdviseWarningMessage
        AdviseInformationMessage
    End Enum
    Public Enum ControllerTypeEnum
        P_PLUS = 0
        P3 = 3
        FDC_MCT4 = 4
        FDC_FDC4 = 5
    End Enum
    Public Enum CommStatusEnum
        OFF = 0
        CLOSED = 3
        PENDING = 4
    End Enum
    Public Enum BaudEnum
        B2400 = 0
        B4800 = 1
        B9600 = 2
        B19200 = 3
        B38400 = 4
        B57600 = 5
        B115200 = 6
    End Enum
    Public Enum PPNParityEnum
        NONE = 0
        ODD = 1
        EVEN = 2
    End Enum
    Public Enum CtrlProcessUnit
        DegF = 0
        DegC = 1
    End Enum
    Public Enum AdviseResponses
        ResponseOK
        ResponseYes
        ResponseNo
    End Enum
    ''' <summary>
    ''' Zero-based; InitNewController sets ControlCount to its length, and the loops here run 0 to
    ''' ControlCount - 1.
    ''' </summary>
    Public ControlNetwork() As TemperatureController
    ''' <summary>
    ''' Forms for controllers, indexed by a controller's WIndex; InitNewCWindow grows it alongside
    ''' ControlNetwork.
    ''' </summary>
    Public CWindow() As frmUnit
    Public ControlCount As Short
    Public TransInProgress As Boolean
    Public PPNPort As String
    ''' <summary>
    ''' Holds a BaudEnum index from 0 to 6, not the bit rate; SetCommPort maps it to the rate.
    ''' </summary>
    Public PPNBaud As Short
    Public PPNParity As Short
    Public NSWinStatus As Short
    Public NSWinTop As Integer
    Public NSWinLeft As Integer
    Public NSWinHeight As Integer
    Public NSWinWidth As Integer
    ''' <summary>
    ''' 50 for serial and 1000 for TCP; the params file records the choice by adding 10 to the baud
    ''' index.
    ''' </summary>
    Public BaseTOInterval As Integer
    Public Const MBRTU_BaseTOInterval As Integer = 50
    Public Const MBTCP_BaseTOInterval As Integer = 1000
    Public AdviseLevel As Short
    Public AdviseMessage As String
    Public AdviseResponse As Short
    Public ETControl As Short
    Public SystemTime As Double


    ''' <summary>
    ''' Formats a count of seconds as hh:mm:ss with two-digit fields. For example, 3725 gives 1 hour
    ''' with a remainder of 125, then 2 minutes with a remainder of 5, so the result is "01:02:05".
    ''' Hours above 99 print more digits, and inputs under 60 go straight to "00:00:ss".
    ''' </summary>
    Public Function TimeStr(ByVal MyTime As Single) As String
        Dim theTime As String
        Dim s As Single
        theTime = ""


        If MyTime > 3599 Then        'MyTime is some number of seconds
            theTime = Format(CLng(MyTime) \ 3600, "00") & ":"
            s = MyTime Mod 3600
        Else
            theTime = "00:"
            s = MyTime
        End If

        If s > 59 Then        'MyTime is some number of seconds
            theTime = theTime & Format(CLng(s) \ 60, "00") & ":"
            s = s Mod 60
        Else
            theTime = theTime & "00:"
        End If

        theTime = theTime & Format(s, "00")

        Return theTime
    End Function
    ''' <summary>
    ''' Uses the same split as TimeStr but returns numbers: seconds at index 0, minutes at 1 and
    ''' hours at 2, with index 3 left at 0. For 3725 the result is {5, 2, 1, 0}.
    ''' </summary>
    Public Function TimeNums(ByVal MyTime As Single) As Short()
        Dim theTime(0 To 3) As Short
        Dim s As Single

        If MyTime > 3599 Then        'MyTime is some number of seconds
            theTime(2) = CShort(CLng(MyTime) \ 3600)
            s = CSng(MyTime Mod 3600)
        Else
            theTime(2) = 0
            s = MyTime
        End If

        If s > 59 Then        'MyTime is some number of seconds
            theTime(1) = CShort(CLng(s) \ 60)
            s = s Mod 60
        Else
            theTime(1) = 0
        End If

        theTime(0) = CShort(s)

        Return theTime
    End Function
    ''' <summary>
    ''' Index order matches the CommStatus values that UpdateCtrlCommStat assigns: 0 disabled, 1 to
    ''' 3 offline levels, 4 online and 5 logging.
    ''' </summary>
    Public Sub InitStrings()
        CommStatStr(0) = "Disabled"
        CommStatStr(1) = "OFFLINE"
        CommStatStr(2) = "OFFLINE!"
        CommStatStr(3) = "OFFLINE!!"
        CommStatStr(4) = "Online"
        CommStatStr(5) = "Logging"
    End Sub

    ''' <summary>
    ''' Reads four lines from the params file: a header, the port name, a combined baud/timeout
    ''' index and the parity index. It returns False and changes no fields when the file is missing,
    ''' unreadable (ReadTextFile gives "") or shorter than four lines. A non-numeric baud or parity
    ''' line makes CShort throw instead.
    ''' </summary>
    Public Function GetParms() As Boolean
        Dim myFile As String
        Dim DefaultFlag As Boolean
        Dim BaudIndex As Short

        If File.Exists(rootDir & "\" & ParmsFile) Then
            myFile = rootDir & "\" & ParmsFile
            GetParms = True
        Else : Return False
        End If

        DefaultFlag = False
        Dim sr = ReadTextFile(myFile)
        Dim lines() As String
        ' The split is on CR only, and WriteParms ends lines with CRLF, so every line after the
        ' first starts with LF, which Trim removes.
        lines = sr.Split(Chr(13))
        If lines.Length < 4 Then Return False

        ' WriteParms writes a timestamp on this line, so DefaultFlag is set only when the first
        ' line holds exactly the DefaultInstalled text.
        If lines(0).Trim = DefaultInstalled Then DefaultFlag = True

        PPNPort = lines(1).Trim
        ' The port name "Ethernet" is what switches the program to TCP; SetCommPort tests the same
        ' text.
        If PPNPort = "Ethernet" Then
            Use_Ethernet = True
        Else
            Use_Ethernet = False
        End If
        BaudIndex = CShort(lines(2).Trim)
        ' An index of 10 or more means TCP timing. For example, 13 gives BaseTOInterval 1000 and
        ' PPNBaud 3 (B19200), while 3 gives 50 and the same baud.
        If BaudIndex >= 10 Then
            BaseTOInterval = MBTCP_BaseTOInterval
            PPNBaud = CShort(BaudIndex - 10)
        Else
            BaseTOInterval = MBRTU_BaseTOInterval
            PPNBaud = CShort(BaudIndex)
        End If

        PPNParity = CShort(lines(3).Trim)
        Return True

    End Function
    ''' <summary>
    ''' Writes the four lines that GetParms reads and replaces the file; it returns WriteTextFile's
    ''' success flag.
    ''' </summary>
    Public Function WriteParms() As Boolean
        'stores current values of parameters to parms file

        Dim myFile As String
        Dim sText As String
        Dim BaudIndex As Integer

        myFile = rootDir & "\" & ParmsFile
        sText = ""
        ' The header line is the current time, not the DefaultInstalled marker.
        sText = sText & Format(Now, "") & vbNewLine
        sText = sText & PPNPort & vbNewLine
        BaudIndex = PPNBaud
        ' Any interval other than the serial one is stored as TCP: the interval is forced to 1000
        ' and 10 is added to the index, matching how GetParms decodes it.
        If BaseTOInterval <> MBRTU_BaseTOInterval Then
            BaseTOInterval = MBTCP_BaseTOInterval
            BaudIndex += 10
        End If
        sText = sText & BaudIndex & vbNewLine
        sText = sText & PPNParity & vbNewLine
        Return WriteTextFile(myFile, sText, True)

    End Function
    ''' <summary>
    ''' Writes the summary window's state and bounds, then the controller count, then ten lines per
    ''' controller in the exact order LoadNetwork reads them. Changing the order on either side
    ''' breaks the other, and the result of the write is not checked.
    ''' </summary>
    Public Sub SaveNetwork()
        'save current network parameters

        Dim myFile As String
        Dim sText As String
        Dim i As Short

        myFile = rootDir & "\" & NetworkFile

        ' WindowStatus refreshes the NS bounds only when the form is normal or hidden, so a
        ' maximized or minimized form keeps its last normal bounds.
        NSWinStatus = WindowStatus(frmNetSummary, NSWinTop, NSWinLeft, NSWinHeight, NSWinWidth)
        sText = ""
        sText = sText & NSWinStatus & vbNewLine
        sText = sText & NSWinTop & vbNewLine
        sText = sText & NSWinLeft & vbNewLine
        sText = sText & NSWinHeight & vbNewLine
        sText = sText & NSWinWidth & vbNewLine


        sText = sText & ControlCount & vbNewLine

        For i = 0 To ControlCount - 1S

            sText = sText & ControlNetwork(i).Name & vbNewLine
            ' IP and address share one line, and LoadNetwork splits them on the comma.
            sText = sText & ControlNetwork(i).IP & "," & ControlNetwork(i).Address & vbNewLine
            sText = sText & ControlNetwork(i).Password & vbNewLine
            sText = sText & ControlNetwork(i).Status.CommStatus & vbNewLine
            ' The Frame fields of the array element are passed ByRef, so they are updated in place
            ' with Top into Ypos and Left into Xpos before they are written below.
            ControlNetwork(i).Status.WindowStatus = WindowStatus(CWindow(ControlNetwork(i).WIndex), ControlNetwork(i).Frame.Ypos, ControlNetwork(i).Frame.Xpos, ControlNetwork(i).Frame.Height, ControlNetwork(i).Frame.Width)
            sText = sText & ControlNetwork(i).Status.WindowStatus & vbNewLine
            sText = sText & ControlNetwork(i).Frame.Height & vbNewLine
            sText = sText & ControlNetwork(i).Frame.Xpos & vbNewLine
            sText = sText & ControlNetwork(i).Frame.Ypos & vbNewLine
            sText = sText & ControlNetwork(i).Frame.Width & vbNewLine
            sText = sText & ControlNetwork(i).ControllerType & vbNewLine

        Next

        WriteTextFile(myFile, sText, True)

    End Sub
    ''' <summary>
    ''' Returns the form's WindowState (0 normal, 1 minimized, 2 maximized) when it is among the
    ''' open forms and visible, 3 when it is open but hidden, and -1 when it is not found among
    ''' them.
    ''' </summary>
    Public Function WindowStatus(ByRef TheForm As Form, Optional ByRef FTop As Integer = -1, _
                             Optional ByRef FLeft As Integer = -1, Optional ByRef FHeight As Integer = -1, _
                             Optional ByRef FWidth As Integer = -1) As Short
        'if TheForm is open, returns .windowstate of form; otherwise it returns 3 (hidden)
        Dim i As Short
        Dim WinState As Short

        WinState = -1

        For i = 0 To (My.Application.OpenForms.Count - 1)
            If My.Application.OpenForms(i) Is TheForm Then
                If TheForm.Visible Then
                    WinState = CShort(TheForm.WindowState)
                Else
                    WinState = 3
                End If
                Exit For
            End If
        Next i
        WindowStatus = WinState

        ' Bounds are copied only in the normal or hidden state, and only into arguments not
        ' holding -1. Callers leave out a bound (default -1) to skip it, and a stored value of -1
        ' is never overwritten.
        If WinState = 0 Or WinState = 3 Then
            If FTop <> -1 Then FTop = TheForm.Top
            If FLeft <> -1 Then FLeft = TheForm.Left
            If FHeight <> -1 Then FHeight = TheForm.Height
            If FWidth <> -1 Then FWidth = TheForm.Width
        End If

    End Function
    ''' <summary>
    ''' Serial defaults: com1, 19200 baud, no parity and the serial timeout base.
    ''' </summary>
    Public Sub SetDefaults()
        'set values to commercial defaults

        PPNPort = "com1"
        BaseTOInterval = MBRTU_BaseTOInterval
        PPNBaud = BaudEnum.B19200
        PPNParity = PPNParityEnum.NONE

    End Sub


    ''' <summary>
    ''' Missing, empty or unreadable files and files of seven or fewer lines all lead to
    ''' CreateDefaultController. Otherwise ten-line records are turned into controllers at slots 0,
    ''' 1, 2 and so on.
    ''' </summary>
    Public Sub LoadNetwork()
        'load network parameters from file to global ControlNetwork() structure

        Dim myFile As String
        Dim sr As String
        Dim i As Integer
        Dim sName As String
        Dim sPassword As Short
        Dim CommStatus As ControllerStatus
        Dim WindowR As WindowFrame
        Dim conType As Short
        Dim lines() As String
        Dim sParms() As String
        Dim sIPAdd As String
        Dim sNewAdd As Short

        myFile = ""

        If File.Exists(rootDir & "\" & NetworkFile) Then
            myFile = rootDir & "\" & NetworkFile
            sr = ReadTextFile(myFile)
            ' An empty or unreadable file is taken as no file.
            If sr.Trim = "" Then myFile = ""
        End If

        If myFile <> "" Then

            ' As in GetParms, the split is on CR only, and Trim drops the LF that each CRLF leaves
            ' at the start of the next line.
            lines = sr.Split(Chr(13))
            NSWinStatus = CShort(lines(0).Trim)
            NSWinTop = CInt(lines(1).Trim)
            NSWinLeft = CInt(lines(2).Trim)
            NSWinHeight = CInt(lines(3).Trim)
            NSWinWidth = CInt(lines(4).Trim)

            ' The count line does not size the loop; records are walked until the lines run out,
            ' and slots are filled from 0.
            sNewAdd = CShort(lines(5).Trim)
            If lines.Length > 7 Then
                sNewAdd = 0

                i = 6
                Do Until i >= lines.Length - 8
                    sName = lines(i).Trim
                    i += 1
                    sIPAdd = lines(i).Trim
                    i += 1
                    sPassword = CShort(lines(i).Trim)
                    i += 1
                    CommStatus.CommStatus = CShort(lines(i).Trim)
                    i += 1
                    CommStatus.WindowStatus = CShort(lines(i).Trim)
                    i += 1
                    WindowR.Height = CInt(lines(i).Trim)
                    i += 1
                    WindowR.Xpos = CInt(lines(i).Trim)
                    i += 1
                    WindowR.Ypos = CInt(lines(i).Trim)
                    i += 1
                    WindowR.Width = CInt(lines(i).Trim)
                    i += 1
                    conType = CShort(lines(i).Trim)
                    i += 1

                    ' Grows ControlNetwork and CWindow to cover sNewAdd before any field of that
                    ' slot is set.
                    Call InitNewController(sNewAdd)

                    ControlNetwork(sNewAdd).Name = sName

                    If sIPAdd <> "" Then
                        sParms = Split(sIPAdd, ",")
                        If sParms.Length = 2 Then
                            Dim ipAddrOut As Net.IPAddress
                            If Net.IPAddress.TryParse(sParms(0), ipAddrOut) Then
                                ControlNetwork(sNewAdd).IP = sParms(0)
                            Else
                                ControlNetwork(sNewAdd).IP = "0.0.0.0"
                            End If
                            ipAddrOut = Nothing
                            ControlNetwork(sNewAdd).Address = CShort(Val(sParms(1)))
                        ElseIf sParms.Length = 1 Then
                            ControlNetwork(sNewAdd).IP = "0.0.0.0"
                            If Val(sParms(0)) > 0 And Val(sParms(0)) <= 247 Then
                                ControlNetwork(sNewAdd).Address = CShort(Val(sParms(0)))
                            Else
                                ControlNetwork(sNewAdd).Address = 1
                            End If
                        Else
                            ControlNetwork(sNewAdd).IP = "0.0.0.0"
                            ControlNetwork(sNewAdd).Address = 1
                        End If

                        If Use_Ethernet Then
                            If sNewAdd > 0 Then
                                For j As Integer = 0 To sNewAdd - 1
                                    If j <> sNewAdd Then
                                        If ControlNetwork(j).IP = ControlNetwork(sNewAdd).IP Then
                                            If ControlNetwork(j).MBTCP IsNot Nothing Then
                                                ControlNetwork(sNewAdd).MBTCP = ControlNetwork(j).MBTCP
                                                ControlNetwork(j).MBTCP.CCAdd()
                                                Exit For
                                            End If

                                        End If
                                    End If
                                Next
                                If ControlNetwork(sNewAdd).MBTCP Is Nothing Then
                                    If ControlNetwork(sNewAdd).IP <> "0.0.0.0" Then _
                                        ControlNetwork(sNewAdd).MBTCP = New MBTCPClient(ControlNetwork(sNewAdd).IP)
                                End If

                            Else
                                If ControlNetwork(sNewAdd).IP <> "0.0.0.0" Then _
                                    ControlNetwork(sNewAdd).MBTCP = New MBTCPClient(ControlNetwork(sNewAdd).IP)
                            End If
                        End If
                    Else
                        ControlNetwork(sNewAdd).IP = "0.0.0.0"
                        ControlNetwork(sNewAdd).Address = 1
                    End If

                    ControlNetwork(sNewAdd).Password = sPassword
                    ControlNetwork(sNewAdd).Status.CommStatus = CommStatus.CommStatus
                    ControlNetwork(sNewAdd).Status.WindowStatus = CommStatus.WindowStatus
                    ControlNetwork(sNewAdd).Frame.Height = WindowR.Height
                    ControlNetwork(sNewAdd).Frame.Xpos = WindowR.Xpos
                    ControlNetwork(sNewAdd).Frame.Ypos = WindowR.Ypos
                    ControlNetwork(sNewAdd).Frame.Width = WindowR.Width
                    ControlNetwork(sNewAdd).ControllerType = conType
                    sNewAdd = CShort(sNewAdd + 1)
                Loop

            Else
                CreateDefaultController()
            End If

        Else
            CreateDefaultController()
        End If

    End Sub
    ''' <summary>
    ''' Makes one blank P3 controller at slot 0 with address 1 and no IP, then saves it so that the
    ''' next LoadNetwork finds a file.
    ''' </summary>
    Public Sub CreateDefaultController()
        Call InitNewController(0)
        ControlNetwork(0).Name = ""
        ControlNetwork(0).Address = 1
        ControlNetwork(0).IP = "0.0.0.0"
        ControlNetwork(0).Password = 0
        ControlNetwork(0).ControllerType = ControllerTypeEnum.P3
        SaveNetwork()
    End Sub
    ''' <summary>
    ''' When iNew is past the end, ControlNetwork grows to iNew + 1. Only the element at iNew gets
    ''' Initialize, but each new slot from the old count up to iNew is named with Str, which adds a
    ''' leading space: growing from empty to iNew=2 gives "New 0", "New 1" and "New 2". An iNew
    ''' already inside the range leaves the entry alone, and CWindow is extended in every case.
    ''' </summary>
    Public Sub InitNewController(ByVal iNew As Short)

        ' A Nothing array resets the count, so the ReDim below starts from slot 0.
        If ControlNetwork Is Nothing Then ControlCount = 0S
        Dim i As Short
        If iNew >= ControlCount Then
            ReDim Preserve ControlNetwork(iNew)
            ControlNetwork(iNew).Initialize()
            For i = ControlCount To iNew
                ControlNetwork(i).Name = "New" & Str(i)
            Next i
            ControlCount = CShort(ControlNetwork.Length)
        End If
        Call InitNewCWindow(iNew)

    End Sub
    ''' <summary>
    ''' Extends CWindow up to index i and creates a new frmUnit bound to _frmComm for each added
    ''' slot; existing windows are kept.
    ''' </summary>
    Public Sub InitNewCWindow(ByVal i As Short)
        Dim l As Short
        If CWindow Is Nothing Then
            l = 0S
        Else
            l = CShort(CWindow.Length)
        End If

        'cwindow indices are zero-based, consistent with connetwork
        If i >= l Then
            ReDim Preserve CWindow(i)
            For j As Short = l To i
                CWindow(j) = New frmUnit(_frmComm)
            Next
        End If

    End Sub
    Public Function IsLoaded(ByRef TheForm As Form) As Boolean
        'determine whether the named form is displayed

        If TheForm Is Nothing Then Return False
        ' A minimized form counts as shown even when it is not visible.
        If TheForm.Visible Or TheForm.WindowState = FormWindowState.Minimized Then
            IsLoaded = True
        Else : IsLoaded = False
        End If

    End Function
    Public Sub Logout()
        'deallocate all system resources

        If IsLoaded(frmSetup) Then frmSetup.Hide()
        If IsLoaded(frmComm) Then frmComm.Hide()

    End Sub
    ''' <summary>
    ''' Clears UpAndRunning and PortSetOK while it works. When PPNPort is not empty, it restores
    ''' UpAndRunning afterward whether or not the port opened; when PPNPort is empty, both stay
    ''' False. Unless SkipCloseResource is set, the serial port is closed and each controller's
    ''' MBTCPClient is disposed first.
    ''' </summary>
    Public Sub SetCommPort(ByVal SkipCloseResource As Boolean, Optional ByVal SilentMode As Boolean = False)
        'Disables controllers and opens communication port

        Dim wasup As Boolean

        wasup = UpAndRunning
        'prohibit monitor activities
        UpAndRunning = False
        PortSetOK = False

        'close active resources and instruct them to release
        If Not SkipCloseResource Then
            If frmComm.comMain.IsOpen Then
                frmComm.comMain.Close()
            End If
            For i As Integer = 0 To ControlCount - 1
                If ControlNetwork(i).MBTCP IsNot Nothing Then
                    ControlNetwork(i).MBTCP.Dispose()
                End If
            Next
        End If


        'now free up access to systems resources and try to reestablish
        If PPNPort <> "" Then
            If PPNPort = "Ethernet" Then
                PortSetOK = True

                ' For Ethernet the serial port is given a fixed name so that the baud and parity
                ' settings below can still be assigned; Use_Ethernet skips the Open.
                frmComm.comMain.PortName = "COM1"
            Else
                frmComm.comMain.PortName = PPNPort
            End If

            Try
                ' CharTime depends on the baud: 4 at 2400, 2 at 4800 and 1 from 9600 up. A PPNBaud
                ' outside the enum leaves both the rate and CharTime unchanged.
                Select Case PPNBaud
                    Case BaudEnum.B2400
                        CharTime = 4S
                        frmComm.comMain.BaudRate = 2400
                    Case BaudEnum.B4800
                        CharTime = 2S
                        frmComm.comMain.BaudRate = 4800
                    Case BaudEnum.B9600
                        CharTime = 1S
                        frmComm.comMain.BaudRate = 9600
                    Case BaudEnum.B19200
                        CharTime = 1S
                        frmComm.comMain.BaudRate = 19200
                    Case BaudEnum.B38400
                        CharTime = 1S
                        frmComm.comMain.BaudRate = 38400
                    Case BaudEnum.B57600
                        CharTime = 1S
                        frmComm.comMain.BaudRate = 57600
                    Case BaudEnum.B115200
                        CharTime = 1S
                        frmComm.comMain.BaudRate = 115200

                End Select
                Select Case PPNParity
                    Case PPNParityEnum.NONE
                        frmComm.comMain.Parity = System.IO.Ports.Parity.None
                    Case PPNParityEnum.ODD
                        frmComm.comMain.Parity = System.IO.Ports.Parity.Odd
                    Case PPNParityEnum.EVEN
                        frmComm.comMain.Parity = System.IO.Ports.Parity.Even

                End Select

                frmComm.comMain.DataBits = 8

                ' Handshake is set before Open, and the encoding, stop bits and threshold after
                ' it. DiscardInBuffer drops anything already received before reading starts.
                If Not Use_Ethernet Then
                    frmComm.comMain.Handshake = IO.Ports.Handshake.None
                    frmComm.comMain.Open()
                    frmComm.comMain.DiscardInBuffer()
                    frmComm.comMain.Encoding = Encoding.UTF8
                    frmComm.comMain.StopBits = IO.Ports.StopBits.Two
                    'control the minimum size of in buffer in order to control
                    'the rx event firing.
                    frmComm.comMain.ReceivedBytesThreshold = 1
                End If
                PortSetOK = True

            Catch ex As Exception
                PortSetOK = False
                If Not SilentMode Then
                    DoAdvise(AdviseLevels.AdviseCritical, "Error setting COM Port!" & vbCrLf & "Communication Disabled" & vbCrLf & "Use Setup to select a valid port")
                End If
            End Try

            UpAndRunning = wasup                  'startup

        End If

    End Sub


    Public Function degCtoF(ByVal degC As Integer) As Integer
        ' change input in degrees C to return in degrees F

        degCtoF = CInt(((degC) * 9 / 5) + 32)

        Return degCtoF
    End Function
    Public Function degFtoC(ByVal degF As Integer) As Integer

        ' 33 F gives 0.555..., which CInt rounds to 1.
        degFtoC = CInt((degF - 32) * 5 / 9)

        Return degFtoC
    End Function

    ''' <summary>
    ''' Warning queries and Blocking calls show a modal frmAdvise and return its Response. Every
    ''' other call shows it modeless over frmMain and returns ResponseOK at once, before the user
    ''' has acted.
    ''' </summary>
    Public Function DoAdvise(ByRef AdvLevel As Short, ByRef AdvMsg As String, _
        Optional ByVal Blocking As Boolean = False) As Short
        Dim advBox As frmAdvise

        advBox = New frmAdvise(AdvLevel, AdvMsg)

        If AdvLevel = AdviseLevels.AdviseWarningQuery Then
            advBox.ShowDialog()
            DoAdvise = advBox.Response       'allow user response via dialog
        ElseIf Blocking Then
            advBox.ShowDialog()
            DoAdvise = advBox.Response
        Else : advBox.Show(frmMain)          'dont cascade if main shows
            advBox.BringToFront()           'but insure adv is on top
            DoAdvise = AdviseResponses.ResponseOK
        End If

    End Function
    ''' <summary>
    ''' Builds an optional info line followed by the question. For example, SInfo "" with SPrompt
    ''' "delete this unit" gives "Do you really want to delete this unit?", and the result is True
    ''' only when the dialog returns ResponseYes.
    ''' </summary>
    Public Function IsSure(ByRef SInfo As String, ByRef SPrompt As String) As Boolean
        'common query

        Dim msg As String

        msg = ""
        If Len(SInfo) > 0 Then msg = SInfo & vbCrLf
        msg = msg & "Do you really want to " & SPrompt & "?"

        IsSure = DoAdvise(AdviseLevels.AdviseWarningQuery, msg) = AdviseResponses.ResponseYes

    End Function
    ''' <summary>
    ''' Copies only the fields listed. MBTCP, Data.ProcPVStatus, the datalog flags and the setpoint
    ''' limits of Dst keep their old values. Because WIndex is copied, Dst takes over Src's window.
    ''' </summary>
    Public Sub CopyUnit(ByRef Dst As Short, ByRef Src As Short)
        'copy all to dst from src except relocate the control window pointer

        ControlNetwork(Dst).Name = ControlNetwork(Src).Name
        ControlNetwork(Dst).Address = ControlNetwork(Src).Address
        ControlNetwork(Dst).IP = ControlNetwork(Src).IP
        ControlNetwork(Dst).Password = ControlNetwork(Src).Password
        ControlNetwork(Dst).WIndex = ControlNetwork(Src).WIndex

        ControlNetwork(Dst).ControllerType = ControlNetwork(Src).ControllerType

        ControlNetwork(Dst).Status.CommStatus = ControlNetwork(Src).Status.CommStatus
        ControlNetwork(Dst).Status.ControlMode = ControlNetwork(Src).Status.ControlMode
        ControlNetwork(Dst).Status.ControlState = ControlNetwork(Src).Status.ControlState
        ControlNetwork(Dst).Status.WindowStatus = ControlNetwork(Src).Status.WindowStatus
        ControlNetwork(Dst).Status.ProcessUnit = ControlNetwork(Src).Status.ProcessUnit

        ControlNetwork(Dst).Data.ProcPV = ControlNetwork(Src).Data.ProcPV

        ControlNetwork(Dst).Frame.Height = ControlNetwork(Src).Frame.Height
        ControlNetwork(Dst).Frame.Xpos = ControlNetwork(Src).Frame.Xpos
        ControlNetwork(Dst).Frame.Ypos = ControlNetwork(Src).Frame.Ypos
        ControlNetwork(Dst).Frame.Width = ControlNetwork(Src).Frame.Width

        'force reload of parameters and realign window info
        ControlNetwork(Dst).PPVersion = 0

        'to fix special stale window conditions
        CWindow(ControlNetwork(Dst).WIndex).Tag = Dst

    End Sub
    ''' <summary>
    ''' Returns the first CWindow index whose Tag is Nothing or -1, or -1 when every window is
    ''' taken.
    ''' </summary>
    Public Function FindWindow() As Short
        'pointer to a window not (currently) used by an active controller

        Dim i As Short
        Dim ub As Short
        Dim w As Short

        If CWindow Is Nothing Then
            ub = 0
        Else
            ub = CShort(CWindow.Length - 1)
        End If

        w = -1
        For i = 0S To ub
            If CWindow(i).Tag Is Nothing Or CWindow(i).Tag = -1 Then
                w = i
                Exit For
            End If
        Next
        FindWindow = w

    End Function
    ''' <summary>
    ''' Keeps everything after the last ":" or "\", so "c:\path\dir\name.ext" gives "name.ext" with
    ''' the extension kept. A string containing neither character comes back whole.
    ''' </summary>
    Public Function JustPrefix(ByRef FullPathSpec As String) As String
        'parses full path to return only prefix: c:\path\dir\name.ext -> name

        Dim i As Short
        Dim L As Short
        Dim PrePoint As Short       'pointer to prefix
        Dim TheString As String

        PrePoint = 0
        L = CShort(Len(FullPathSpec))
        For i = 1 To L
            TheString = Mid(FullPathSpec, i, 1)
            If TheString = ":" Or TheString = "\" Then
                PrePoint = i
            End If
        Next
        JustPrefix = Mid(FullPathSpec, PrePoint + 1, L - PrePoint)

    End Function
    Public Function StringTruncate(ByRef OrgString As String, _
                    ByVal MaxLength As Short) As String
        'if len(string) > LenLimit then
        'insert ... inplace of center string so len(string)=LenLimit

        Dim LeftPre As Short
        Dim RightPre As Short
        Dim L As Short

        L = CShort(Len(OrgString))
        If L <= MaxLength Then
            StringTruncate = OrgString       'no change required
        Else
            'preclude '.' insertion when limit < 4
            If MaxLength > 3 Then
                ' Any odd spare character goes to the right: MaxLength 8 gives LeftPre 2 and
                ' RightPre 3, and "abcdefghij" with MaxLength 7 gives "ab...ij". Limits of 3 or
                ' less just keep the leftmost characters.
                LeftPre = CShort(Int((MaxLength - 3) / 2))   'pick up remaining char on right
                RightPre = CShort(MaxLength - LeftPre - 3)
                StringTruncate = Mid(OrgString, 1, LeftPre) & "..." & Mid(OrgString, L - RightPre + 1, RightPre)
            Else : StringTruncate = Mid(OrgString, 1, MaxLength)
            End If
        End If

    End Function
    ''' <summary>
    ''' CommStatus runs 0 disabled, 1 to 3 offline levels, 4 online and 5 logging. Status 0 disables
    ''' the unit, and 1 arms it only from 0 or 1. Status 2 steps an online or logging unit down to 2
    ''' or 3, or a unit at 3 with no logging down to 2. Status 3 brings the unit online, or to
    ''' logging according to DataLogState. When the guard is false nothing changes, so repeating the
    ''' same call does no work.
    ''' </summary>
    Public Sub UpdateCtrlCommStat(ByVal Unit As Short, ByVal Status As Short, _
        ByVal DataLogState As Short)

        Dim s As Short
        Dim a As Short

        s = ControlNetwork(Unit).Status.CommStatus
        a = s

        'set a to new state
        If Status = 0 And s <> 0 Or _
            Status = 1 And s = 0 Or _
            Status = 2 And s >= 3 Or _
            Status = 3 And s < 4 Or _
            (Status = 3 And DataLogState <> ControlNetwork(Unit).Status.DatalogFlagWas) Then

            If Use_Ethernet Then
                ' Leaving the disabled state with TCP: if GetStatus returns True the client gains
                ' another user through CCAdd; otherwise it is reconnected to the unit's IP.
                If s = 0 Then

                    If Not IsNothing(ControlNetwork(Unit).MBTCP) Then
                        If ControlNetwork(Unit).MBTCP.GetStatus() Then
                            ControlNetwork(Unit).MBTCP.CCAdd()
                        Else : ControlNetwork(Unit).MBTCP.Connect(ControlNetwork(Unit).IP)
                        End If
                    End If

                ElseIf Status = 0 Then   ' in on-line and going to disabled
                    If Not IsNothing(ControlNetwork(Unit).MBTCP) Then
                        If ControlNetwork(Unit).MBTCP.ControlCount > 1 Then 'controllers sharing connection
                            ControlNetwork(Unit).MBTCP.CCSub()
                        Else : ControlNetwork(Unit).MBTCP.Dispose()
                        End If
                    End If
                End If
            End If


            'going to online
            If Status > 2 And s < 4 Then
                ControlNetwork(Unit).PPVersion = 0
            End If
            Select Case Status
                Case 0
                    a = 0
                Case 1
                    If s < 2 Then a = 1 ' only allow arm to go up if disabled or recently off-line
                Case 2
                    If s = 4 Then a = 2
                    If s = 5 Then a = 3
                    If s = 3 And DataLogState = 0 Then a = 2

                Case 3
                    If s = 0 Then a = 4S
                    If s = 1 Then a = 4S
                    If s = 2 Then a = 4S
                    If s = 3 Then a = 5S
                    If s = 4 And DataLogState > 0 Then a = 5S
                    If s = 5 And DataLogState = 0 Then a = 4S
            End Select
            ' Storing DataLogState here keeps the last guard case from firing again for an
            ' unchanged state.
            ControlNetwork(Unit).Status.DatalogFlagWas = DataLogState
            ControlNetwork(Unit).Status.CommStatus = a  'determined above
            UpdateOtherWindows(Unit)
        End If

    End Sub
    ''' <summary>
    ''' Writes the status text into column 3, row Unit, of the setup grid, so grid rows must follow
    ''' ControlNetwork order. It then calls UpdateSummaryRow for the same unit on the network
    ''' summary.
    ''' </summary>
    Public Sub UpdateOtherWindows(ByVal Unit As Short)

        'setup frame
        If IsLoaded(frmSetup) Then
            Dim CurRow As Short
            CurRow = CShort(frmSetup.grdSummary.CurrentRow.Index)  'stash away current focus
            frmSetup.grdSummary(3, Unit).Value = CommStatStr(ControlNetwork(Unit).Status.CommStatus)

        End If

        'network frame
        If IsLoaded(frmNetSummary) Then
            frmNetSummary.UpdateSummaryRow(Unit)
        End If

    End Sub
    Public Function Legalize(ByRef InName As String) As String
        'process input filename into a legal set of filename chars
        'include . for now

        Dim i As Short
        Dim C As String
        Dim NewName As String

        NewName = ""
        For i = 1 To Len(InName)
            C = Mid(InName, i, 1)
            ' Keeps printable ASCII from "!" to "~" except \ / ? : * < > | and ". Spaces and all
            ' other characters become "_", so the length never changes. For example, "a b:c"
            ' becomes "a_b_c".
            If C <> "\" And C <> "/" And C <> "?" And C <> ":" And C <> "*" And _
                C <> "<" And C <> ">" And C <> "|" And C <> Chr(34) And _
                (C >= "!" And C <= Chr(&H7E)) Then
                NewName = NewName & C
            Else
                NewName = NewName & "_"
            End If
        Next i
        Legalize = NewName

    End Function
    Public Sub ScrollBarSetRange(ByRef cScrollBar As ScrollBar, ByVal _Min As Int32, ByVal _Max As Int32)
        'simulate VB6 ability to set the user range

        cScrollBar.Minimum = _Min
        ' By user action a WinForms scroll bar reaches only Maximum - LargeChange + 1, so Maximum
        ' is padded to make _Max reachable: a range of 0..100 with LargeChange 10 sets Maximum to
        ' 109.
        cScrollBar.Maximum = _Max + cScrollBar.LargeChange - 1

    End Sub
    Public Sub ScrollBarSetValue(ByRef cScrollBar As ScrollBar, ByVal _Value As Int32)
        'simulate VB6 ability to set the user value

        If _Value < cScrollBar.Minimum Then
            cScrollBar.Value = cScrollBar.Minimum
        ElseIf _Value >= (ScrollBarGetUserMaximum(cScrollBar)) Then
            cScrollBar.Value = ScrollBarGetUserMaximum(cScrollBar)
        Else : cScrollBar.Value = _Value
        End If

    End Sub
    ''' <summary>
    ''' Reverses the padding from ScrollBarSetRange; the parameter is late-bound as Object, so it
    ''' works with anything that has Maximum and LargeChange.
    ''' </summary>
    Public Function ScrollBarGetUserMaximum(ByRef cScrollBar As Object) As Integer
        'simulate VB6 ability to set the user range

        ScrollBarGetUserMaximum = cScrollBar.Maximum - cScrollBar.LargeChange + 1

    End Function
    ''' <summary>
    ''' Uses UTF-8 when no encoding is given. replace overwrites the file and otherwise the text is
    ''' appended; any exception becomes False.
    ''' </summary>
    Public Function WriteTextFile(ByVal path As String, _
                                   ByVal text As String, _
                                   Optional ByVal replace As Boolean = False, _
                                   Optional ByVal encoding As System.Text.Encoding = Nothing) _
                                            As Boolean
        If IsNothing(encoding) Then encoding = System.Text.Encoding.UTF8 'default

        Try
            If replace Then
                File.WriteAllText(path, text, encoding)
            Else : File.AppendAllText(path, text, encoding)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any read error returns "", which GetParms and LoadNetwork handle the same way as an empty
    ''' file.
    ''' </summary>
    Public Function ReadTextFile(ByVal path As String) As String
        Try
            Return File.ReadAllText(path)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The maximum test comes first: Coerce(5, 0, 3) is 3, and Coerce(-1, 0, 3) is 0.
    ''' </summary>
    Public Function Coerce(ByVal input As Double, ByVal minimum As Double, ByVal maximum As Double) As Double
        Return If(input > maximum, maximum, _
            If(input < minimum, minimum, input))
    End Function
    ''' <summary>
    ''' Directory.GetFiles lets a three-character extension in the pattern also match longer
    ''' extensions that begin with it, so with a filter like "*.dat" each hit is rechecked for an
    ''' exact, case-insensitive extension. Filters with wildcards in the extension, with another
    ''' extension length, or without exactly one dot let every file through. With no matches the
    ''' result is an empty array.
    ''' </summary>
    Public Function ListFiles(ByVal FolderPath As String, ByVal FileFilter As String, Optional ByVal SearchMode As IO.SearchOption = IO.SearchOption.TopDirectoryOnly) As String()
        'polyfill replacement for .net directoryinfo, itself a alternative for missing VB6 dir$(path,filefilter)

        Dim validExt As Boolean
        Dim ulen As Integer
        Dim Files() As String

        Dim fileEntries() As String

        Files = {}
        validExt = False
        ulen = 0
        fileEntries = IO.Directory.GetFiles(FolderPath, FileFilter, SearchMode)

        For Each fName In fileEntries
            validExt = False
            Dim parts() As String = Split(FileFilter.Trim, ".")
            If parts.Length = 2 Then 'validate file extension
                If InStr(parts(1).Trim, "*") = 0 And InStr(parts(1).Trim, "?") = 0 And parts(1).Trim.Length = 3 Then
                    If IO.Path.GetExtension(fName).Substring(1).ToLower = parts(1).ToLower Then
                        validExt = True
                    End If
                Else : validExt = True
                End If
            Else : validExt = True
            End If
            If validExt Then
                ' The array grows by one slot per accepted file.
                ReDim Preserve Files(ulen)
                Files(ulen) = fName
                ulen += 1
            End If
        Next

        Return Files
    End Function
    ''' <summary>
    ''' Busy-waits for interval milliseconds while pumping messages with DoEvents, so UI events and
    ''' timers run during the wait and can re-enter code in this module. An interval of 0 or less
    ''' still pumps once.
    ''' </summary>
    Public Sub Wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do
            Application.DoEvents()
        Loop Until sw.ElapsedMilliseconds >= interval
        sw.Stop()
    End Sub

End Module
