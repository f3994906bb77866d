''' <summary>
''' Main MDI window that starts the application, hosts the oven, summary, clock, setup and comm
''' child forms, and lets minimized children park as buttons on a tool strip. On load it resets
''' shared state, reads saved parameters or falls back to defaults, loads the network, and restores
''' each child window from its saved status before showing the About box, the clock and a hidden
''' comm form. Minimize, restore and lookup of tool strip buttons share one rule: a button is
''' matched to its form by caption text, so minimizing adds a tagged button and restoring removes it
''' again. Closing the main form closes every other open form.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Win32 class style CS_NOCLOSE, which disables the window's close command so the user has to
    ''' leave through the Exit menu.
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            ' Adds the no-close bit to whatever class style the base form already requests instead
            ' of replacing it.
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON

            Return myCp
        End Get
    End Property
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '
        ' close any remaining open child forms
        '
        While My.Application.OpenForms.Count > 1
            ' Closing a form removes it from OpenForms and shifts the indexes, so the scan closes
            ' the first form that isn't this one and then starts over until only this form is
            ' left.
            For i As Integer = 0 To My.Application.OpenForms.Count - 1
                If (My.Application.OpenForms.Item(i) IsNot Me) Then
                    My.Application.OpenForms.Item(i).Close()
                    Exit For
                End If
            Next
        End While

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Any exception during start-up is shown as a message and the form stays open, partly
            ' initialized.
            initialize()

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    Private Sub initialize()
        '
        ' initializes the application
        '
        UpAndRunning = False

        NewCol = ControlChars.Tab
        frmNetSummary.MdiParent = Me
        rootDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\ValriBex"

        If Not System.IO.Directory.Exists(rootDir) Then
            System.IO.Directory.CreateDirectory(rootDir)
        End If
        ControlCount = 0
        TransInProgress = False
        PortSetOK = False
        PPNPort = ""
        InitStrings()
        NSWinStatus = -1
        ' Timeout base is set before the saved parameters are read.
        BaseTOInterval = MBRTU_BaseTOInterval

        Dim parmresults As Boolean
        ' If the parameters can't be read, defaults are used, and further down they are written
        ' back out and a critical advisory is raised.
        parmresults = GetParms()
        If parmresults = False Then
            SetDefaults()
        End If

        LoadNetwork()

        Logout()

        Select Case NSWinStatus
            Case -1
                '
                ' if minimized, then hide here until needed
                '
                frmNetSummary.Hide()

            Case 3
                '
                ' if maximized, then do same
                '
                frmNetSummary.Hide()
                frmNetSummary.Top = NSWinTop
                frmNetSummary.Left = NSWinLeft
                frmNetSummary.Height = NSWinHeight
                frmNetSummary.Width = NSWinWidth

            Case 0
                '
                ' if windowed, set the setup form outside the area of the main form
                '
                frmNetSummary.Show()
                frmNetSummary.Top = NSWinTop
                frmNetSummary.Left = NSWinLeft
                frmNetSummary.Height = NSWinHeight
                frmNetSummary.Width = NSWinWidth

            Case 1, 2
                ' The integer status maps onto FormWindowState, where 1 is Minimized and 2 is
                ' Maximized.
                frmNetSummary.WindowState = NSWinStatus

        End Select

        '
        ' now set up all the windows
        ' then check status information for open window location
        '
        For i As Short = 0 To ControlCount - 1
            ' A communication status above 0 is brought back to 1 and data logging is cleared, so
            ' no oven resumes logging on its own at start-up.
            If ControlNetwork(i).Status.CommStatus > 0 Then
                ControlNetwork(i).Status.CommStatus = 1
            End If
            ControlNetwork(i).Status.DatalogFlag = 0

            ' The record's window index and the form's Tag both hold i, linking each oven window
            ' to its ControlNetwork entry.
            ControlNetwork(i).WIndex = i
            CWindow(i).MdiParent = Me
            CWindow(i).Tag = i

            ' With Ethernet the caption also carries the IP, so ovens on different hosts with the
            ' same address can be told apart.
            If Use_Ethernet Then
                CWindow(i).Text = "Oven " + Format(ControlNetwork(i).IP, "") + ": " + Format(ControlNetwork(i).Address, "") + ": " + ControlNetwork(i).Name
            Else
                CWindow(i).Text = "Oven " + Format(ControlNetwork(i).Address, "") + ": " + ControlNetwork(i).Name
            End If
            Select Case ControlNetwork(i).Status.WindowStatus
                Case -1, 3
                    '
                    ' if minimized, then hide here until needed
                    '
                    CWindow(i).Hide()

                Case 0
                    '
                    ' if normal, then open at specified location
                    '
                    CWindow(i).Show()
                    CWindow(i).Top = ControlNetwork(i).Frame.Ypos
                    CWindow(i).Left = ControlNetwork(i).Frame.Xpos

                Case 1, 2
                    '
                    ' if maximized then open as maximized
                    '
                    CWindow(i).WindowState = ControlNetwork(i).Status.WindowStatus

            End Select
            If IsLoaded(frmNetSummary) Then
                frmNetSummary.UpdateSummaryRow(i)
            End If
        Next
        '
        ' another just in case
        '
        If parmresults = False Then
            WriteParms()
            DoAdvise(AdviseLevels.AdviseCritical, "Setup File Not Found!", False)
        End If
        ' Parameters were read but no ovens are defined, so the user is warned.
        If parmresults And ControlCount = 0 Then
            DoAdvise(AdviseLevels.AdviseCritical, "Setup File May Not be Initialized!", False)
        End If
        ' Main window takes 90% of the working area; a 1040-pixel-high area gives a height of 936.
        Me.Height = My.Computer.Screen.WorkingArea.Height * 0.9
        Me.Width = My.Computer.Screen.WorkingArea.Width * 0.9
        Me.CenterToScreen()
        '
        ' bring up the About Box for comfort
        '
        AboutBox.MdiParent = Me
        AboutBox.Show()
        ' Centers the About box within the main form's size; a 900 by 1200 main form and a 300 by
        ' 400 box give Top 300 and Left 400.
        AboutBox.Top = (Me.Height - AboutBox.Height) / 2
        AboutBox.Left = (Me.Width - AboutBox.Width) / 2
        AboutBox.BringToFront()

        UpAndRunning = True
        TimeToStop = False
        frmClock.MdiParent = Me
        frmClock.Show()

        ' Comm form is initialized and kept hidden, and _frmComm holds a reference to it for use
        ' elsewhere.
        frmComm.Init(True)
        frmComm.Hide()

        _frmComm = frmComm
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        ' dummy routine to allow system timers and serial events to be terminated
        '
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        '
        ' exit system
        '
        Dim response As String = ""

        ' Confirmation result sets both flags at once, so UpAndRunning is always the opposite of
        ' TimeToStop.
        TimeToStop = IsSure(response, "exit")
        UpAndRunning = Not TimeToStop
        If TimeToStop Then
            ' Network is saved before closing, and the close then runs FormClosed, which shuts
            ' every child form.
            SaveNetwork()
            Me.Close()
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '
        ' allow for window resizing
        '
        If Me.Visible Then
            ' Keeps the clock 40 pixels in from the right edge; a 1200-wide main form and a
            ' 200-wide clock give Left 960.
            frmClock.Left = Me.Width - frmClock.Width - 40
        End If
    End Sub

    Private Sub NetworkSummaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetworkSummaryToolStripMenuItem.Click
        Dim tButton As ToolStripButton = Nothing

        ' If the summary form is parked on the tool strip, its button click is replayed so the
        ' form is restored and the button removed; otherwise it is just shown.
        tButton = CheckWindowOnStatusBar(frmNetSummary)

        If Not IsNothing(tButton) Then
            ToolStripButton_Click(tButton, Nothing)
        Else
            frmNetSummary.Show()
        End If

    End Sub

    Private Sub mnuWindowSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowSetup.Click
        '
        ' finally load form
        '
        frmSetup.MdiParent = Me
        frmSetup.Show()
        frmSetup.BringToFront()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        '
        ' bring up the About Box; the start-up one, an MDI child, can't be shown modally, so it
        ' goes and a new one comes up
        '
        If AboutBox.Visible Then AboutBox.Dispose()
        AboutBox.ShowDialog()
    End Sub
    Public Sub MinimizeWindowOnStatusBar(ByVal ChildForm As Form)
        '
        ' adds a button to the status bar when a child form is minimized
        '
        Dim aButton As ToolStripButton

        ' Button carries the form's caption, which is how CheckWindowOnStatusBar finds it later,
        ' and its Tag holds the form to restore.
        aButton = New ToolStripButton(ChildForm.Text)
        aButton.Tag = ChildForm
        aButton.BackColor = Color.FromArgb(143, 8, 8)
        aButton.ForeColor = Color.White

        AddHandler aButton.Click, AddressOf ToolStripButton_Click

        ChildForm.Hide()
        ToolStrip1.Items.Add(aButton)
        ' Margin goes on the last item, which is the button just added.
        ToolStrip1.Items.Item(ToolStrip1.Items.Count - 1).Margin = New Padding(0, 3, 3, 0)
    End Sub

    Private Sub ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '
        ' called by selecting status bar button
        '
        Dim ChildForm As Form

        ' Sender must be a ToolStripButton whose Tag holds the form; e isn't used, so callers may
        ' pass Nothing.
        ChildForm = CType(CType(sender, ToolStripButton).Tag, Form)
        ChildForm.WindowState = FormWindowState.Normal
        ChildForm.Show()

        ' Button is removed after the form is shown, so each restore uses its button once.
        RemoveWindowOnStatusBar(ChildForm)
    End Sub

    Public Sub RemoveWindowOnStatusBar(ByVal ChildForm As Form)
        '
        ' called by selecting status bar button
        '
        Dim aButton As ToolStripButton = Nothing

        aButton = CheckWindowOnStatusBar(ChildForm)

        If Not IsNothing(aButton) Then
            ' Handler is detached after removal so the discarded button keeps no delegate to this
            ' form.
            ToolStrip1.Items.Remove(aButton)
            RemoveHandler aButton.Click, AddressOf ToolStripButton_Click
        End If
    End Sub
    Public Function CheckWindowOnStatusBar(ByVal ChildForm As Form) As ToolStripButton
        '
        ' called before adding a child window to check if button
        ' on status bar is there
        '
        Dim aButton As ToolStripButton = Nothing

        ' Returns the first tool strip item whose text equals the form's caption, or Nothing when
        ' none match.
        For Each Obj As Object In ToolStrip1.Items
            If CType(Obj, ToolStripButton).Text = ChildForm.Text Then
                aButton = CType(Obj, ToolStripButton)
                Exit For
            End If
        Next

        CheckWindowOnStatusBar = aButton
    End Function

End Class
