''' <summary>
''' The network summary, the controller windows and File > Exit, through frmMain's menus.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub NetworkSummaryListsEachControllerAndBringsBackWindows()
        ' Line A is written with comm status 1 and Line B with 0, which the summary below shows as
        ' Online and Disabled.
        WriteNetwork("Line A,1,1,3", "Line B,2,0,3")
        PollingTests.WithStandIn(PollingTests.Registers(1, ControllerTypeEnum.P3, PollingTests.Protocol3),
            Sub(standIn)
                StartProgram()
                Dim main As frmMain = My.MyProject.Forms.frmMain
                main.NetworkSummaryToolStripMenuItem.PerformClick()
                Dim summary As frmNetSummary = My.MyProject.Forms.frmNetSummary
                Dim row = Function(r As Integer) String.Join("|", Enumerable.Range(0, 5).Select(Function(c) CStr(summary.grdNetSummary(c, r).Value)))
                ' The reading arrives through the program's timers, so the test pumps for up to
                ' ten seconds before comparing row 0.
                PumpUntil(Function() row(0).EndsWith("Online|180.5°C"), 10)
                Assert.Equal("Line A|1|127.0.0.1|Online|180.5°C", row(0))
                Assert.Equal("Line B|2|127.0.0.1|Disabled|0°F", row(1))

                CWindow(1).Close()
                Assert.False(CWindow(1).Visible)
                ' Row index 1 is Line B's row, and double-clicking it shows the closed CWindow(1)
                ' again, so the summary rows follow the controllers' order.
                Raise(summary.grdNetSummary, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                Assert.True(CWindow(1).Visible)

                summary.WindowState = FormWindowState.Minimized
                ' Single fails unless exactly one toolbar item has this text, so minimizing must
                ' add exactly one button.
                Dim button As ToolStripItem = main.ToolStrip1.Items.Cast(Of ToolStripItem)().Single(Function(b) b.Text = "Network Summary")
                Assert.False(summary.Visible)
                button.PerformClick()
                Assert.True(summary.Visible)
                Assert.Equal(FormWindowState.Normal, summary.WindowState)
                Assert.DoesNotContain(button, main.ToolStrip1.Items.Cast(Of ToolStripItem)())
            End Sub)
    End Sub

    <Fact>
    Public Sub FileExitAsksThenSavesTheWindowsAndCloses()
        Dim network As String = WriteNetwork("Line A,1,0,3")
        Ui.Run(Sub()
                   StartProgram()
                   Dim main As frmMain = My.MyProject.Forms.frmMain
                   ' Each exit asks through an advise box; answered with cmdOK_2, frmMain stays
                   ' shown and the program keeps running.
                   Answer(Of frmAdvise)(Sub(query) query.cmdOK_2.PerformClick())
                   main.ExitToolStripMenuItem.PerformClick()
                   Assert.True(main.Visible)
                   Assert.True(UpAndRunning)

                   CWindow(0).Left = 40
                   CWindow(0).Top = 30
                   Answer(Of frmAdvise)(Sub(query) query.cmdOK_1.PerformClick())
                   main.ExitToolStripMenuItem.PerformClick()
                   Assert.False(main.Visible)
               End Sub)
        Dim saved() As String = File.ReadAllLines(network)
        Assert.Equal({"Line A", "0", "40", "30"}, {saved(6), saved(10), saved(12), saved(13)})
    End Sub

End Class
