''' <summary>
''' About box that also serves as the startup splash. OK, the timer tick and closing all dispose the
''' form, so each showing needs a new instance.
''' </summary>
Public NotInheritable Class AboutBox

    ''' <summary>
    ''' The License button appears only if this file exists in the application folder.
    ''' </summary>
    Dim EULA As String = My.Application.Info.DirectoryPath & "\Sellero EULA.rtf"

    ''' <summary>
    ''' Handles the closing of the form
    ''' </summary>
    ''' <param name="sender">The sender object</param>
    ''' <param name="e">The parameters associated with the event closure</param>
    Private Sub AboutBox_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Close the form and release it's resources
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Initialization procedure called when form is loaded
    ''' </summary>
    ''' <param name="sender">Object sender</param>
    ''' <param name="e">Event parameters</param>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setup the form based on our needs
        Me.Text = "About"
        Me.LabelProductName.Text = SystemModel & " Software"
        Me.LabelVersion.Text = "Version " & SoftwareVersion
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        ' Setup to display SplashScreen during Init
        Me.lblLicenseLvl.Visible = False
        ' Before startup completes, the form closes itself after the 8000 ms timer interval. This
        ' must be set before the next line, which hides the License button while the timer runs.
        Me.tmrSplash.Enabled = Not UpAndRunning
        ' Only display EULA button if window has been closed
        Me.LicenseButton.Visible = IO.File.Exists(EULA) And Not tmrSplash.Enabled
    End Sub

    ''' <summary>
    '''  Handles the Click event of the OK control
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Close the form and release it's resources
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Handles the Tick event of the tmrSplash control
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub tmrSplash_Tick(sender As Object, e As EventArgs) Handles tmrSplash.Tick
        ' Disable the splash screen
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Handles the Click event of the LicenseButton control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub LicenseButton_Click(sender As Object, e As EventArgs) Handles LicenseButton.Click
        ' Bring up a dialog with the user agreement
        Dim TD As TextDisplay

        ' Reached only when the EULA file existed at load time.
        TD = New TextDisplay("End User License Agreement", ReadTextFile(EULA))
    End Sub
End Class
