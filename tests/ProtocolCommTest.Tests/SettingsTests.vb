''' <summary>
''' These tests cover the two settings files: the communication parameters that WriteParms saves and
''' GetParms reads into globals, and the controller network that SaveNetwork writes and LoadNetwork
''' rebuilds. Each test first points rootDir at an empty folder, so no state from an earlier test is
''' read. The network tests run on the UI thread through Ui.Run, and they check both the rebuilt
''' ControlNetwork and the raw lines of the file.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SettingsRoundTripKeepsTheLongTimeoutInTheBaudIndex()
        Dim dir As String = EmptySettingsFolder()
        rootDir = dir

        PPNPort = "Ethernet"
        PPNBaud = BaudEnum.B57600
        PPNParity = PPNParityEnum.EVEN
        BaseTOInterval = 300            ' any interval but the RTU one is saved as the TCP one
        Assert.True(WriteParms())
        ' The saved baud index gains 10 when the long timeout is kept, so 57600 is saved as 15
        ' here, and index 2 with the long timeout is saved as 12 in SetupTests.
        Assert.Equal("15", File.ReadAllLines(Path.Combine(dir, ParmsFile))(2))

        ' Every global is cleared first, so each value asserted below must come from GetParms.
        PPNPort = "" : PPNBaud = 0 : PPNParity = 0 : BaseTOInterval = 0 : Use_Ethernet = False
        Assert.True(GetParms())
        Assert.Equal("Ethernet", PPNPort)
        Assert.True(Use_Ethernet)
        Assert.Equal(CShort(BaudEnum.B57600), PPNBaud)
        Assert.Equal(CShort(PPNParityEnum.EVEN), PPNParity)
        ' Reading the port "Ethernet" back sets Use_Ethernet and restores the TCP interval, not
        ' the 300 that was set before saving.
        Assert.Equal(MBTCP_BaseTOInterval, BaseTOInterval)

        ' A com port saved with the RTU interval is read back as serial, and the baud index keeps
        ' no long-timeout offset.
        PPNPort = "com2"
        BaseTOInterval = MBRTU_BaseTOInterval
        Assert.True(WriteParms())
        Assert.True(GetParms())
        Assert.False(Use_Ethernet)
        Assert.Equal(CShort(BaudEnum.B57600), PPNBaud)
        Assert.Equal(MBRTU_BaseTOInterval, BaseTOInterval)
    End Sub

    <Fact>
    Public Sub GetParmsRefusesAMissingOrShortFile()
        Dim dir As String = EmptySettingsFolder()
        rootDir = dir
        ' There is no parms file in the empty folder, so GetParms fails.
        Assert.False(GetParms())

        ' A file that holds only a header, a port and a baud index is too short and is refused.
        File.WriteAllText(Path.Combine(dir, ParmsFile), "header" & vbCrLf & "com1" & vbCrLf & "3")
        Assert.False(GetParms())
    End Sub

    <Fact>
    Public Sub AnEmptyNetworkFileGivesTheDefaultController()
        Dim dir As String = EmptySettingsFolder()
        File.WriteAllText(Path.Combine(dir, NetworkFile), "")
        Ui.Run(Sub()
                   rootDir = dir
                   ControlNetwork = Nothing
                   CWindow = Nothing
                   LoadNetwork()
                   ' An empty network file still yields one default controller.
                   Assert.Equal(1, ControlCount)
               End Sub)
        Assert.Equal("1", File.ReadAllLines(Path.Combine(dir, NetworkFile))(5))
    End Sub

    <Fact>
    Public Sub LegalizeReplacesWhatAFileNameCannotHold()
        ' Each of space, \, /, :, *, ?, ", <, > and | becomes an underscore.
        Assert.Equal("Oven_1_a_b_c_d_e_f_g_h_i", Legalize("Oven 1\a/b:c*d?e""f<g>h|i"))
    End Sub

    <Fact>
    Public Sub NetworkRoundTripSharesOneGatewayAndReadsABareAddress()
        Dim dir As String = EmptySettingsFolder()
        Ui.Run(Sub()
                   rootDir = dir
                   Use_Ethernet = True
                   ControlNetwork = Nothing
                   CWindow = Nothing
                   For i As Short = 0 To 2
                       InitNewController(i)
                       ControlNetwork(i).WIndex = i
                       ControlNetwork(i).IP = "127.0.0.1"
                       ControlNetwork(i).Address = CShort(i + 1)
                       ControlNetwork(i).ControllerType = CShort(ControllerTypeEnum.FDC_MCT4)
                   Next
                   ControlNetwork(0).Name = "Oven A"
                   ControlNetwork(0).Password = 12
                   ControlNetwork(0).Status.CommStatus = 1
                   SaveNetwork()

                   ' The third controller's "IP,Address" line becomes a bare address.
                   Dim lines() As String = File.ReadAllLines(Path.Combine(dir, NetworkFile))
                   Assert.Equal("127.0.0.1,3", lines(6 + 20 + 1))
                   lines(6 + 20 + 1) = "7"
                   File.WriteAllText(Path.Combine(dir, NetworkFile), String.Join(vbCrLf, lines) & vbCrLf)

                   ControlNetwork = Nothing
                   LoadNetwork()

                   Assert.Equal(3, ControlCount)
                   Assert.Equal("Oven A", ControlNetwork(0).Name)
                   Assert.Equal(12S, ControlNetwork(0).Password)
                   Assert.Equal(1S, ControlNetwork(0).Status.CommStatus)
                   Assert.Equal(CShort(ControllerTypeEnum.FDC_MCT4), ControlNetwork(2).ControllerType)
                   Assert.Equal(2S, ControlNetwork(1).Address)
                   Assert.Same(ControlNetwork(0).MBTCP, ControlNetwork(1).MBTCP)
                   Assert.Equal(2US, ControlNetwork(0).MBTCP.ControlCount)
                   Assert.Equal("0.0.0.0", ControlNetwork(2).IP)
                   Assert.Equal(7S, ControlNetwork(2).Address)
                   Assert.Null(ControlNetwork(2).MBTCP)
                   ' The shared client is disposed so that its connection ends with the test.
                   ControlNetwork(0).MBTCP.Dispose()
               End Sub)
    End Sub

End Class
