''' <summary>
''' These tests start the program in an empty settings folder and check what it writes there and
''' what its About box offers. A first start writes default parameters and a one-controller network,
''' which the tests read back line by line. The About box tests arrange answers to dialogs before
''' the menu or button that opens them, and they assert after Ui.Run returns.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartOnEmptySettingsFolderWritesDefaults()
        Dim dir As String = EmptySettingsFolder()

        Ui.Run(AddressOf StartProgram)

        Dim parms() As String = File.ReadAllLines(Path.Combine(dir, "ProtoComPrm.dat"))
        ' The defaults are port com1, baud index 3 and parity 0, after the header line.
        Assert.Equal(New String() {"com1", "3", "0"}, parms.Skip(1).ToArray())
        Dim net() As String = File.ReadAllLines(Path.Combine(dir, "ProtoComNet.dat"))
        Assert.Equal("1", net(5))
        Assert.Equal("0.0.0.0,1", net(7))
        Assert.Equal("3", net(15))
        Assert.Equal(1, ControlCount)
    End Sub

    <Fact>
    Public Sub HelpAboutWhileTheSplashIsUpShowsTheAboutBox()
        EmptySettingsFolder()
        Dim license As Boolean = False
        Ui.Run(Sub()
                   StartProgram()
                   Answer(Of AboutBox)(Sub(about)
                                           ' The About box opened from the menu must be modal and
                                           ' must show the license button.
                                           license = about.Modal AndAlso about.LicenseButton.Visible
                                           about.OKButton.PerformClick()
                                       End Sub)
                   My.MyProject.Forms.frmMain.AboutToolStripMenuItem.PerformClick()
               End Sub)
        Assert.True(license)
    End Sub

    <Fact>
    Public Sub OnceRunningTheAboutBoxOffersTheLicenseAndShowsIt()
        EmptySettingsFolder()
        Dim shown As String = Nothing
        Ui.Run(Sub()
                   StartProgram()
                   Dim about As New AboutBox()
                   about.Show()
                   Assert.True(about.LicenseButton.Visible)
                   Answer(Of TextDisplay)(Sub(license)
                                              shown = license.Text & ": " & license.RichTextBox1.Text
                                              license.Close()
                                          End Sub)
                   about.LicenseButton.PerformClick()
               End Sub)
        ' The TextDisplay window's title and the start of its text are both "End User License
        ' Agreement".
        Assert.StartsWith("End User License Agreement: End User License Agreement", shown)
        Assert.Contains("The license terms are not part of this source.", shown)
    End Sub

End Class
