''' <summary>
''' Window > Setup, through the program's own forms as frmMain opens them, with its dialogs
''' answered as a user would.
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' The controls are set to Ethernet, baud option 2, parity option 2 and the long timeout, none
    ''' of which are the defaults. Restore can then be seen to undo them, and Accept to save them.
    ''' </summary>
    Private Shared Sub ChooseEthernet9600EvenLong(ByVal setup As frmSetup)
        setup.CBPorts.Text = "Ethernet"
        setup.optBaud_2.Checked = True
        setup.optParity_2.Checked = True
        setup.chkExtTO.Checked = True
    End Sub

    <Fact>
    Public Sub CommSetupRestoresTheSavedValuesOrSavesTheChosenOnes()
        Dim dir As String = EmptySettingsFolder()
        Ui.Run(Sub()
                   StartProgram()
                   My.MyProject.Forms.frmMain.mnuWindowSetup.PerformClick()
                   Dim setup As frmSetup = My.MyProject.Forms.frmSetup
                   setup.tabSetup.SelectedIndex = 0

                   ChooseEthernet9600EvenLong(setup)
                   ' Restore brings back the defaults that startup wrote: com1, baud index 3,
                   ' parity 0 and no long timeout.
                   setup.cmdRestore.PerformClick()
                   Assert.Equal("com1", setup.CBPorts.Text)
                   Assert.True(setup.optBaud_3.Checked)
                   Assert.True(setup.optParity_0.Checked)
                   Assert.False(setup.chkExtTO.Checked)

                   ChooseEthernet9600EvenLong(setup)
                   ' The answer to the confirmation is arranged before the click that opens it.
                   Answer(Of frmAdvise)(Sub(query) query.cmdOK_1.PerformClick())
                   setup.cmdAccept.PerformClick()
               End Sub)
        ' The line "12" is baud index 2 plus 10 for the long timeout, and "2" is the parity.
        Assert.Equal({"Ethernet", "12", "2"}, File.ReadAllLines(Path.Combine(dir, ParmsFile)).Skip(1).ToArray())
    End Sub

    ''' <summary>
    ''' Fills frmSetUnit as a user would and answers Yes to its question; a dialog that Set leaves
    ''' open is cancelled.
    ''' </summary>
    Private Shared Sub SetUnit(ByVal name As String, ByVal enable As Boolean, Optional ByVal ip As String = "127.0.0.1")
        Answer(Of frmSetUnit)(Sub(unit)
                                  unit.txtName.Text = name
                                  ' Address 2 and type index 1 are set here, and an enabled unit
                                  ' is saved with type 3 in the network test below.
                                  unit.scrAddress.Value = 2
                                  unit.txtIP.Text = ip
                                  unit.ComboCntrlerType.SelectedIndex = 1
                                  unit.chkEnableComm.Checked = enable
                                  Answer(Of frmAdvise)(Sub(query) query.cmdOK_1.PerformClick())
                                  unit.cmdSet.PerformClick()
                                  ' Set closes the dialog when it accepts the unit. When Set
                                  ' refuses, the dialog is still visible, so it is cancelled to
                                  ' let the test go on.
                                  If unit.Visible Then unit.cmdCancel.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Public Sub NetworkInsertEditAndDeleteFollowTheFileAndRefuseWhatTheyMust()
        ' The test starts with one controller, Oven, which is disabled.
        Dim network As String = WriteNetwork("Oven,1,0,3")
        Ui.Run(Sub()
                   StartProgram()
                   My.MyProject.Forms.frmMain.mnuWindowSetup.PerformClick()
                   Dim setup As frmSetup = My.MyProject.Forms.frmSetup

                   ' Row 1 is the empty row after Oven, so Line B is inserted second.
                   ClickRow(setup.grdSummary, 1)
                   SetUnit("Line B", True)
                   setup.cmdInsert.PerformClick()
                   Dim saved() As String = File.ReadAllLines(network)
                   Assert.Equal({"2", "Oven", "Line B", "127.0.0.1,2", "1", "3"}, {saved(5), saved(6), saved(16), saved(17), saved(19), saved(25)})

                   ClickRow(setup.grdSummary, 2)
                   Dim refusal As String = Nothing
                   ' The unit is set with no name, so Set refuses it and the refusal text is
                   ' captured before the dialog is cancelled.
                   Answer(Of frmSetUnit)(Sub(unit)
                                             unit.ComboCntrlerType.SelectedIndex = 1
                                             unit.cmdSet.PerformClick()
                                             refusal = TakeAdvice()
                                             unit.cmdCancel.PerformClick()
                                         End Sub)
                   setup.cmdInsert.PerformClick()
                   Assert.Equal("Cannot use a blank Name", refusal)
                   ' A refused insert leaves the file exactly as it was.
                   Assert.Equal(saved, File.ReadAllLines(network))

                   ClickRow(setup.grdSummary, 1)
                   setup.cmdDelete.PerformClick()
                   ' Line B is enabled, so it cannot be deleted yet.
                   Assert.Equal("Control must be disabled to be deleted", TakeAdvice())
                   Assert.Equal(saved, File.ReadAllLines(network))

                   ClickRow(setup.grdSummary, 1)
                   ' Line B is renamed to Line C and disabled, which makes the later delete
                   ' possible.
                   SetUnit("Line C", False)
                   setup.cmdEdit.PerformClick()
                   saved = File.ReadAllLines(network)
                   Assert.Equal({"2", "Line C", "0"}, {saved(5), saved(16), saved(19)})

                   ClickRow(setup.grdSummary, 1)
                   Answer(Of frmAdvise)(Sub(query) query.cmdOK_1.PerformClick())
                   setup.cmdDelete.PerformClick()
                   saved = File.ReadAllLines(network)
                   Assert.Equal({"1", "Oven"}, {saved(5), saved(6)})
                   ' One controller remains: 6 leading lines plus its 10 lines make 16.
                   Assert.Equal(16, saved.Length)
               End Sub)
    End Sub

    <Fact>
    Public Sub SetupOpensBeforeAnyNetworkIsLoaded()
        Ui.Run(Sub()
                   ControlNetwork = Nothing
                   Dim setup As New frmSetup()
                   setup.Show()
                   Assert.Equal(8, setup.grdSummary.RowCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub InsertEditAndDeleteKeepTheClientOfControllersOnOneGateway()
        ' The test starts with two disabled P3 controllers at addresses 1 and 3.
        WriteNetwork("Oven,1,0,3", "Line B,3,0,3")
        PollingTests.WithStandIn(PollingTests.Registers(1, ControllerTypeEnum.P3, PollingTests.Protocol3),
            Sub(standIn)
                StartProgram()
                Dim main As frmMain = My.MyProject.Forms.frmMain
                main.mnuWindowSetup.PerformClick()
                Dim setup As frmSetup = My.MyProject.Forms.frmSetup

                ClickRow(setup.grdSummary, 0)
                SetUnit("Line A", False)
                ' Line A is inserted at row 0, which moves Oven and Line B to indexes 1 and 2.
                ' They must still share one client.
                setup.cmdInsert.PerformClick()
                Assert.Equal({"Line A", "Oven", "Line B"}, ControlNetwork.Select(Function(c) c.Name))
                Assert.Same(ControlNetwork(1).MBTCP, ControlNetwork(2).MBTCP)
                Assert.True(PumpUntil(Function() ControlNetwork(1).MBTCP.GetStatus(), 2))

                ' A summary closed while a controller is deleted keeps its row, and a double-click
                ' on that row opens nothing.
                main.NetworkSummaryToolStripMenuItem.PerformClick()
                Dim summary As frmNetSummary = My.MyProject.Forms.frmNetSummary
                summary.Close()
                ClickRow(setup.grdSummary, 0)
                Answer(Of frmAdvise)(Sub(query) query.cmdOK_1.PerformClick())
                setup.cmdDelete.PerformClick()
                ' Deleting Line A moves the shared client down with the two controllers that
                ' remain.
                Assert.Same(ControlNetwork(0).MBTCP, ControlNetwork(1).MBTCP)
                Assert.True(PumpUntil(Function() ControlNetwork(0).MBTCP.GetStatus(), 2))
                main.NetworkSummaryToolStripMenuItem.PerformClick()
                ' Row 2 is the deleted controller's row, kept by the summary that was closed
                ' during the delete.
                Raise(summary.grdNetSummary, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, 2, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))

                ClickRow(setup.grdSummary, 0)
                SetUnit("Oven", False, "0.0.0.0")
                setup.cmdEdit.PerformClick()
                Assert.Equal(1US, ControlNetwork(1).MBTCP.ControlCount)
                Assert.True(ControlNetwork(1).MBTCP.GetStatus())
                Assert.Null(ControlNetwork(0).MBTCP)
            End Sub)
    End Sub

End Class
