Public Class CommStatusTests

    <Fact>
    Public Sub CommStatusArmsGoesOnlineLogsStepsDownAndDisables()
        Ui.Run(Sub()
                   InitStrings()
                   Use_Ethernet = False
                   ControlNetwork = Nothing
                   CWindow = Nothing
                   InitNewController(0)
                   Dim steps(,) As Short = {
                       {2, 0, 0},       ' a disabled controller stays disabled
                       {1, 0, 1},       ' arm: OFFLINE
                       {3, 0, 4},       ' a good reply: Online
                       {3, 1, 5},       ' logging starts: Logging
                       {2, 1, 3},       ' a failure while logging: OFFLINE!!
                       {2, 0, 2},       ' without logging it falls to OFFLINE!
                       {2, 0, 2},       ' and no further
                       {1, 0, 2},       ' arming does not raise it
                       {3, 0, 4},
                       {0, 0, 0}}       ' disable
                   For i As Integer = 0 To steps.GetUpperBound(0)
                       UpdateCtrlCommStat(0, steps(i, 0), steps(i, 1))
                       Assert.Equal(steps(i, 2), ControlNetwork(0).Status.CommStatus)
                   Next
                   Assert.Equal("Disabled", CommStatStr(ControlNetwork(0).Status.CommStatus))
               End Sub)
    End Sub

End Class
