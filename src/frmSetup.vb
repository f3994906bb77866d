' Edits the communication setup: serial port or Ethernet, baud rate, parity, extended timeout, and
' the controller list shown in grdSummary. All values live in shared globals (PPNPort, PPNBaud,
' PPNParity, BaseTOInterval, ControlNetwork, ControlCount). cmdRestore_Click copies those globals
' into the controls and is rerun after load, insert, edit, delete and accept to resynchronise. The
' change handlers enable Accept and Restore, and cmdAccept_Click writes the controls back, saves
' them and reopens the comm port when port, baud or parity changed. Insert and Edit set this
' form's Tag to "Insert" or "Edit" before opening frmSetUnit modally, and SetButtons gates the row
' buttons against ControlCount.
Imports System.IO.Ports

Public Class frmSetup
    ''' <summary>
    ''' True only while frmSetup_Load runs cmdRestore_Click, so the change handlers ignore values
    ''' loaded by code and do not mark the form as having unsaved edits.
    ''' </summary>
    Private FormInit As Boolean

    ''' <summary>
    ''' Rows 1 to ControlCount (1-based) hold controllers and row ControlCount+1 is the first empty
    ''' row. For example, with 3 controllers, rows 1-3 enable insert, edit and delete, row 4 enables
    ''' only insert, and row 5 enables nothing.
    ''' </summary>
    Private Sub SetButtons()
        'Init buttons
        Dim displayRow As Integer = grdSummary.CurrentCell.RowIndex + 1

        ' Zeroing the count when there is no array keeps a stale ControlCount from treating empty
        ' rows as controllers.
        If ControlNetwork Is Nothing Then ControlCount = 0

        ' displayRow is the 1-based row number of the current cell.
        If displayRow > 0 And grdSummary.CurrentCell.Visible Then
            'Start with insert button
            If ControlCount > 0 Then
                ' Insert is allowed on any filled row or the first empty one, and only while the
                ' list is below MAX_CONTROLLER_COUNT.
                cmdInsert.Enabled = (displayRow <= (ControlCount + 1)) And (ControlCount < MAX_CONTROLLER_COUNT)
                cmdEdit.Enabled = displayRow <= ControlCount
                cmdDelete.Enabled = displayRow <= ControlCount
            Else
                ' With no controllers, only the first row can take an insert.
                cmdInsert.Enabled = displayRow = 1
                cmdEdit.Enabled = False
                cmdDelete.Enabled = False
            End If
        Else
            ' With no usable current cell, all three row buttons stay off.
            cmdInsert.Enabled = False
            cmdEdit.Enabled = False
            cmdDelete.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' TimeToStop skips the prompt entirely. Otherwise an enabled Accept button is what marks
    ''' unsaved edits, and declining the IsSure question cancels the close.
    ''' </summary>
    Private Sub frmSetup_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If TimeToStop Then Exit Sub
        If cmdAccept.Enabled Then
            If Not IsSure("Parameter changes have not been saved!", "exit") Then
                e.Cancel = True
            Else
                Hide()
            End If
        Else
            Hide()
        End If
    End Sub

    ''' <summary>
    ''' FormInit brackets the reload so the CheckedChanged and TextChanged events it raises do not
    ''' enable Accept and Restore.
    ''' </summary>
    Private Sub frmSetup_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FormInit = True
        cmdRestore_Click(Nothing, Nothing)
        ' tabSetup_Selected only acts for index 0, so moving to tab 1 here does not refresh the
        ' port list a second time.
        tabSetup.SelectedIndex = 1 'Init network tab
        FormInit = False
    End Sub

    ''' <summary>
    ''' Discards pending edits by reloading every control from the globals, rebuilding the grid and
    ''' deciding which baud options are allowed from the controller types.
    ''' </summary>
    Public Sub cmdRestore_Click(sender As Object, e As System.EventArgs) Handles cmdRestore.Click
        Dim idx As Integer
        ' Starts True and is cleared by any non-P3 controller, so it stays True only when every
        ' listed controller is P3 or the list is empty.
        Dim allP3 As Boolean = True
        ' Becomes True as soon as any MCT controller has a status above OFF. allFDC4 works the
        ' same way for FDCx100 controllers.
        Dim allFDCMCT4 As Boolean = False
        Dim allFDC4 As Boolean = False
        Dim TabInc As Integer = tabSetup.SelectedIndex
        Dim dirty As Boolean

        ' The port list is rebuilt before CBPorts.Text is set from PPNPort.
        GetPortNames()

        'Restore unit level parameters
        CBPorts.Text = PPNPort

        '---------------------------------------------------
        'Setting up summary table
        '---------------------------------------------------
        grdSummary.RowCount = CInt(Coerce(If(ControlNetwork Is Nothing, 0, ControlNetwork.Length) + 1, 8, MAX_CONTROLLER_COUNT))
        grdSummary.ReadOnly = True
        grdSummary.ColumnCount = 5
        grdSummary.Columns(0).Name = "Name"

        ' For Ethernet, column 1 shows "IP / DevID" and the baud and parity frames are hidden. For
        ' serial, they are shown.
        If CBPorts.Text = "Ethernet" Then
            Use_Ethernet = True
            grdSummary.Columns(1).Name = "IP / DevID"
            fraBaud.Visible = False
            fraParity.Visible = False
        Else
            Use_Ethernet = False
            grdSummary.Columns(1).Name = "DevID"
            fraBaud.Visible = True
            fraParity.Visible = True
        End If

        grdSummary.Columns(2).Name = "Pwd"
        grdSummary.Columns(3).Name = "Status"
        grdSummary.Columns(4).Name = "Type"

        grdSummary.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        grdSummary.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        grdSummary.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        For idx = 0 To grdSummary.ColumnCount - 1
            grdSummary.Columns(idx).SortMode = DataGridViewColumnSortMode.NotSortable
            grdSummary.Columns(idx).Resizable = DataGridViewTriState.True
            If idx = 0 Then
                grdSummary.Columns(idx).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            Else
                grdSummary.Columns(idx).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End If
        Next

        ' dirty becomes True further down only if no baud option ends up checked.
        dirty = False
        If ControlNetwork IsNot Nothing Then
            For idx = 0 To ControlCount - 1
                grdSummary(0, idx).Value = ControlNetwork(idx).Name
                If Use_Ethernet Then
                    grdSummary(1, idx).Value = ControlNetwork(idx).IP & " / " & CStr(ControlNetwork(idx).Address)
                Else
                    grdSummary(1, idx).Value = ControlNetwork(idx).Address
                End If
                ' The Status column shows the text CommStatStr gives for the controller's
                ' CommStatus.
                grdSummary(3, idx).Value = CommStatStr(ControlNetwork(idx).Status.CommStatus)
                Select Case ControlNetwork(idx).ControllerType
                    Case ControllerTypeEnum.P_PLUS
                        grdSummary(4, idx).Value = "P+"
                        ' Only P+ controllers show a password. Every other type gets a single
                        ' space.
                        grdSummary(2, idx).Value = ControlNetwork(idx).Password
                        allP3 = False
                    Case ControllerTypeEnum.P3
                        grdSummary(4, idx).Value = "P3"
                        grdSummary(2, idx).Value = " "
                        allP3 = allP3 And True
                    Case ControllerTypeEnum.FDC_MCT4
                        grdSummary(4, idx).Value = "MCT"
                        grdSummary(2, idx).Value = " "
                        allP3 = False
                        ' Only an MCT controller whose status is above OFF sets the flag. A
                        ' disabled one does not restrict the baud choices.
                        allFDCMCT4 = allFDCMCT4 Or (ControlNetwork(idx).Status.CommStatus > CommStatusEnum.OFF)
                    Case ControllerTypeEnum.FDC_FDC4
                        grdSummary(4, idx).Value = "FDCx100" 'FDC4, FDC8, FDC16, FDC64, FDC100
                        grdSummary(2, idx).Value = " "
                        allP3 = False
                        allFDC4 = allFDC4 Or (ControlNetwork(idx).Status.CommStatus > CommStatusEnum.OFF)
                End Select
            Next
            ' Rows below the controllers are blanked so values from an earlier, longer list do not
            ' linger.
            For idx = ControlCount To grdSummary.RowCount - 1
                grdSummary(0, idx).Value = ""
                grdSummary(1, idx).Value = ""
                grdSummary(2, idx).Value = ""
                grdSummary(3, idx).Value = ""
                grdSummary(4, idx).Value = ""
            Next
        End If

        ' The row buttons stay off until a cell click runs SetButtons.
        cmdInsert.Enabled = False
        cmdEdit.Enabled = False
        cmdDelete.Enabled = False

        'Restore Baud Rate
        optBaud_0.Enabled = Not (allFDCMCT4)
        optBaud_1.Enabled = Not (allFDCMCT4)
        ' 9600 is the one rate enabled in every case, and it is also the fallback chosen below.
        optBaud_2.Enabled = True
        optBaud_3.Enabled = Not (allFDCMCT4)
        optBaud_4.Enabled = Not (allFDCMCT4)
        ' 57600 and 115200 are offered only when allP3 holds and neither FDC flag is set.
        optBaud_5.Enabled = allP3 And Not (allFDCMCT4 Or allFDC4)
        optBaud_6.Enabled = allP3 And Not (allFDCMCT4 Or allFDC4)

        ' Each option's Checked is set from its Enabled state, so a saved rate whose option is now
        ' disabled does not get checked.
        Select Case PPNBaud
            Case BaudEnum.B2400
                optBaud_0.Checked = optBaud_0.Enabled
            Case BaudEnum.B4800
                optBaud_1.Checked = optBaud_1.Enabled
            Case BaudEnum.B9600
                optBaud_2.Checked = optBaud_2.Enabled
            Case BaudEnum.B19200
                optBaud_3.Checked = optBaud_3.Enabled
            Case BaudEnum.B38400
                optBaud_4.Checked = optBaud_4.Enabled
            Case BaudEnum.B57600
                optBaud_5.Checked = optBaud_5.Enabled
            Case BaudEnum.B115200
                optBaud_6.Checked = optBaud_6.Enabled
        End Select
        ' For example, with PPNBaud at 38400 and an active MCT controller, optBaud_4 is disabled
        ' and stays unchecked. If no other option is checked, dirty is True.
        dirty = Not (optBaud_0.Checked Or optBaud_1.Checked Or optBaud_2.Checked _
                     Or optBaud_3.Checked Or optBaud_4.Checked Or optBaud_5.Checked Or optBaud_6.Checked)
        ' The fallback changes the global PPNBaud at once and leaves Accept enabled through dirty,
        ' so the user is prompted to save 9600.
        If dirty Then
            PPNBaud = BaudEnum.B9600
            optBaud_2.Checked = True
        End If

        'Restore Parity
        Select Case PPNParity
            ' There is no Case Else, so an unlisted PPNParity value leaves the parity options as
            ' they were.
            Case PPNParityEnum.NONE
                optParity_0.Checked = True
            Case PPNParityEnum.ODD
                optParity_1.Checked = True
            Case PPNParityEnum.EVEN
                optParity_2.Checked = True
        End Select

        ' Any interval other than the RTU value is normalised to the TCP value and shown as the
        ' extended timeout.
        If BaseTOInterval = MBRTU_BaseTOInterval Then
            chkExtTO.CheckState = CheckState.Unchecked
        Else
            BaseTOInterval = MBTCP_BaseTOInterval
            chkExtTO.CheckState = CheckState.Checked
        End If

        'Time to check to see if anything changed!  Also restore null settings
        cmdAccept.Enabled = dirty
        ' These are set last, so they override the enabling done by change handlers that fire
        ' while controls are reloaded with FormInit False, as happens when this is called after
        ' Accept, Insert, Edit or Delete.
        cmdRestore.Enabled = False

    End Sub


    '---------------------------------------------------------------------------------------------
    'Share network editing functions
    '---------------------------------------------------------------------------------------------
    Private Sub grdSummary_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSummary.CellClick
        SetButtons()
    End Sub

    Private Sub cmdInsert_Click(sender As System.Object, e As System.EventArgs) Handles cmdInsert.Click
        Dim displayRow As Integer

        If ControlNetwork Is Nothing Then ControlCount = 0
        displayRow = grdSummary.CurrentCell.RowIndex + 1

        If displayRow > 0 And displayRow <= (ControlCount + 1) And ControlCount < MAX_CONTROLLER_COUNT Then
            Tag = "Insert"
            Dim SetUnit As New frmSetUnit
            SetUnit.CallerFormWidth = Screen.PrimaryScreen.Bounds.Width
            SetUnit.ShowDialog()
            SetUnit.Dispose()
            cmdRestore_Click(cmdRestore, New System.EventArgs)
            ControllerTableResize()
            grdSummary.Focus()
            SetButtons()
        End If
    End Sub

    Private Sub cmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles cmdEdit.Click
        Dim idx As Integer = grdSummary.CurrentCell.RowIndex

        If ControlNetwork Is Nothing Then ControlCount = 0

        If idx >= 0 And idx < ControlCount Then
            If ControlNetwork(idx).Status.CommStatus > CommStatusEnum.PENDING Then
                DoAdvise(AdviseLevels.AdviseInformationMessage, "Control is logging data, cannot edit", False)
                Exit Sub
            End If
            Tag = "Edit"
            Dim SetUnit As New frmSetUnit
            SetUnit.CallerFormWidth = Screen.PrimaryScreen.Bounds.Width
            SetUnit.ShowDialog()
            SetUnit.Dispose()
            cmdRestore_Click(cmdRestore, New System.EventArgs)
            ControllerTableResize()
            grdSummary.Focus()
            SetButtons()
        End If
    End Sub

    ''' <summary>
    ''' Confirms with the user and writes the controls back to the globals. Port, baud and parity
    ''' are compared before being overwritten, so the comm port is reset only when one of them
    ''' actually changed. It then persists the settings, reloads the form and warns about baud rates
    ''' some serial controllers cannot use.
    ''' </summary>
    Private Sub cmdAccept_Click(sender As System.Object, e As System.EventArgs) Handles cmdAccept.Click
        Dim ProblemNote As String = ""
        Dim ProblemQuestion As String = "save these settings"
        Dim LogoffCommChange As Boolean
        Dim ParityChange As Boolean
        Dim mct4ProblemBaud As Boolean
        Dim fdc4ppnx100ProblemBaud As Boolean

        If IsSure(ProblemNote, ProblemQuestion) Then
            'Save unit level parameters
            LogoffCommChange = False
            ' Each comparison is against the still-unchanged PPNBaud, so this must run before the
            ' assignments below.
            If optBaud_0.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B2400)
            ElseIf optBaud_1.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B4800)
            ElseIf optBaud_2.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B9600)
            ElseIf optBaud_3.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B19200)
            ElseIf optBaud_4.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B38400)
            ElseIf optBaud_5.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B57600)
            ElseIf optBaud_6.Checked Then
                LogoffCommChange = (PPNBaud <> BaudEnum.B115200)
            End If
            'Check for Parity byte incompatibilities with control
            ParityChange = False
            If optParity_0.Checked Then
                ParityChange = (PPNParity <> PPNParityEnum.NONE)
            ElseIf optParity_1.Checked Then
                ParityChange = (PPNParity <> PPNParityEnum.ODD)
            ElseIf optParity_2.Checked Then
                ParityChange = (PPNParity <> PPNParityEnum.EVEN)
            End If
            ' The port name is compared without regard to case. Any of the three differences
            ' forces the comm port reset further down.
            LogoffCommChange = (PPNPort.ToLower <> CBPorts.Text.ToLower) Or LogoffCommChange Or ParityChange

            PPNPort = CBPorts.Text
            ' The column names set here are replaced again when cmdRestore_Click runs after the
            ' save.
            If CBPorts.Text = "Ethernet" Then
                Use_Ethernet = True
                grdSummary.Columns(1).Name = "IP"
            Else
                Use_Ethernet = False
                grdSummary.Columns(1).Name = "Addr"
            End If

            ' The separate Ifs assume only one baud option is checked. If several were checked,
            ' the last one would win.
            If optBaud_0.Checked Then PPNBaud = BaudEnum.B2400
            If optBaud_1.Checked Then PPNBaud = BaudEnum.B4800
            If optBaud_2.Checked Then PPNBaud = BaudEnum.B9600
            If optBaud_3.Checked Then PPNBaud = BaudEnum.B19200
            If optBaud_4.Checked Then PPNBaud = BaudEnum.B38400
            If optBaud_5.Checked Then PPNBaud = BaudEnum.B57600
            If optBaud_6.Checked Then PPNBaud = BaudEnum.B115200

            If optParity_0.Checked Then PPNParity = PPNParityEnum.NONE
            If optParity_1.Checked Then PPNParity = PPNParityEnum.ODD
            If optParity_2.Checked Then PPNParity = PPNParityEnum.EVEN

            'Handle change to the summary grid
            If IsLoaded(frmNetSummary) Then
                ' An open network summary form is cleared and refilled so it reflects the new port
                ' type.
                frmNetSummary.ResetSummaryGrid()
                frmNetSummary.UpdateSummaryGrid()
            End If

            ' The checked box selects the TCP base timeout and the unchecked box selects the RTU
            ' one, matching how cmdRestore_Click reads it back.
            If chkExtTO.Checked Then
                BaseTOInterval = MBTCP_BaseTOInterval
            Else
                BaseTOInterval = MBRTU_BaseTOInterval
            End If

            'Save all parameter data
            WriteParms()

            'Now set buttons
            cmdAccept.Enabled = False
            cmdRestore.Enabled = False

            ' SetCommPort is called only when port, baud or parity differs from what was in use.
            If LogoffCommChange Then SetCommPort(False, False)

            ' Reloading leaves Accept and Restore off unless the baud fallback in cmdRestore_Click
            ' applies.
            cmdRestore_Click(Nothing, Nothing)
            ControllerTableResize()

            mct4ProblemBaud = False
            fdc4ppnx100ProblemBaud = False
            ' The baud warnings apply only to serial operation.
            If Not Use_Ethernet Then
                For Each controller In ControlNetwork
                    Select Case controller.ControllerType
                        ' P+ and FDCx100 controllers are flagged at 57600 or 115200 whatever their
                        ' status.
                        Case ControllerTypeEnum.P_PLUS, ControllerTypeEnum.FDC_FDC4
                            Select Case PPNBaud
                                Case BaudEnum.B57600, BaudEnum.B115200
                                    fdc4ppnx100ProblemBaud = True
                                Case Else

                            End Select
                        Case ControllerTypeEnum.FDC_MCT4
                            ' MCT controllers are flagged only when the rate is not 9600 and the
                            ' controller's status is above OFF.
                            If (PPNBaud <> BaudEnum.B9600) And controller.Status.CommStatus > CommStatusEnum.OFF Then
                                mct4ProblemBaud = True
                            End If
                    End Select
                Next
                If mct4ProblemBaud Then
                    DoAdvise(AdviseLevels.AdviseWarningMessage, "FDC MCT4/B controllers require a 9600 baud rate." & vbCrLf & "Check communication port settings." & vbCrLf & "Hardware settings of other controller types will need to be changed to match.", False)
                End If
                If fdc4ppnx100ProblemBaud Then
                    DoAdvise(AdviseLevels.AdviseWarningMessage, "Controllers exist with a maximum baud rate of 38400." & vbCrLf & "Check communication port settings." & vbCrLf & "Hardware settings of other controller types will need to be changed to match.", False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any user change to the port marks the form as having unsaved edits. The same pattern is used
    ''' for baud, timeout and parity.
    ''' </summary>
    Private Sub CBPorts_TextChanged(sender As Object, e As System.EventArgs) Handles CBPorts.TextChanged
        If FormInit Then Exit Sub
        cmdAccept.Enabled = True
        cmdRestore.Enabled = True
    End Sub

    Private Sub optBaud_0_CheckedChanged(sender As Object, e As System.EventArgs) Handles optBaud_1.CheckedChanged, optBaud_0.CheckedChanged, optBaud_2.CheckedChanged, optBaud_3.CheckedChanged, optBaud_4.CheckedChanged, optBaud_5.CheckedChanged, optBaud_6.CheckedChanged
        If FormInit Then Exit Sub
        cmdAccept.Enabled = True
        cmdRestore.Enabled = True
    End Sub

    Private Sub chkExtTO_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkExtTO.CheckedChanged
        If FormInit Then Exit Sub
        cmdAccept.Enabled = True
        cmdRestore.Enabled = True
    End Sub

    Private Sub optParity_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optParity_0.CheckedChanged, optParity_1.CheckedChanged,
        optParity_2.CheckedChanged
        If FormInit Then Exit Sub
        cmdAccept.Enabled = True
        cmdRestore.Enabled = True
    End Sub

    ''' <summary>
    ''' Refuses to delete while the controller is active or still has a ParentID other than
    ''' Integer.MaxValue. After confirmation it retires the comm window and shifts later entries
    ''' down, then rebuilds the Modbus TCP clients so controllers sharing an IP share one client.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As System.EventArgs) Handles cmdDelete.Click
        Dim idx As Integer = grdSummary.CurrentCell.RowIndex
        Dim cdx As Integer

        If ControlNetwork Is Nothing Then ControlCount = 0
        If idx >= 0 And idx < ControlCount Then
            If ControlNetwork(idx).Status.CommStatus > CommStatusEnum.OFF Then
                DoAdvise(AdviseLevels.AdviseInformationMessage, "Control must be disabled to be deleted", False)
                Exit Sub
            End If
            If ControlNetwork(idx).ParentID <> Integer.MaxValue Then
                DoAdvise(AdviseLevels.AdviseInformationMessage, "Control must be removed from Run Multiple form before being deleted", False)
                Exit Sub
            End If
            If IsSure("", "delete this controller from the network") Then
                'Kill comm window
                CWindow(ControlNetwork(idx).WIndex).Tag = -1
                CWindow(ControlNetwork(idx).WIndex).Hide()

                'Close all open ethernet connections
                For cdx = 0 To ControlCount - 1
                    If Use_Ethernet Then
                        If ControlNetwork(cdx).MBTCP IsNot Nothing Then
                            ControlNetwork(cdx).MBTCP.Dispose()
                            ControlNetwork(cdx).MBTCP = Nothing
                        End If
                    Else
                        If ControlNetwork(cdx).MBTCP IsNot Nothing Then
                            ControlNetwork(cdx).MBTCP.Dispose()
                            ControlNetwork(cdx).MBTCP = Nothing
                        End If
                    End If
                Next

                'Copy network and shrink
                For cdx = idx To ControlCount - 2
                    ' CopyUnit is called for each adjacent pair from the deleted index upward. For
                    ' example, with 4 controllers and idx 1, the pairs are (1,2) and (2,3), and
                    ' the count drops to 3.
                    CopyUnit(cdx, cdx + 1)
                Next
                ControlCount -= 1
                ' ReDim Preserve drops the last slot. Deleting the only controller leaves a
                ' zero-length array rather than Nothing.
                ReDim Preserve ControlNetwork(ControlCount - 1)

                'Reset IP Clients
                For cdx = 0 To ControlCount - 1
                    If Use_Ethernet Then
                        If ControlNetwork(cdx).IP <> "0.0.0.0" Then
                            Dim AlreadyHave As Boolean = False
                            Dim ndx As Integer
                            For ndx = 0 To ControlCount - 1
                                If ndx <> cdx Then
                                    If ControlNetwork(cdx).IP = ControlNetwork(ndx).IP Then
                                        If ControlNetwork(ndx).MBTCP IsNot Nothing Then
                                            ControlNetwork(cdx).MBTCP = ControlNetwork(ndx).MBTCP
                                            ControlNetwork(ndx).MBTCP.CCAdd()
                                            AlreadyHave = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            ' Because every client was cleared above, the first controller of a
                            ' shared IP always creates the client. Two controllers with the same
                            ' IP end up with one client, on which CCAdd is called once.
                            If ControlNetwork(cdx).MBTCP Is Nothing Or Not AlreadyHave Then
                                ControlNetwork(cdx).MBTCP = New MBTCPClient(ControlNetwork(cdx).IP)
                            End If
                        Else
                            ControlNetwork(cdx).IP = "0.0.0.0"
                        End If
                    Else
                        ControlNetwork(cdx).IP = "0.0.0.0"
                    End If
                Next
                ' The shrunken network is persisted before the summary form is refreshed.
                SaveNetwork()
                If IsLoaded(frmNetSummary) Then
                    frmNetSummary.ResetSummaryGrid()
                    frmNetSummary.UpdateSummaryGrid()
                End If
            End If
            ' The grid is resynchronised even when the user declined the delete.
            cmdRestore_Click(cmdRestore, New System.EventArgs)
            ControllerTableResize()
            grdSummary.Focus()
            SetButtons()
        End If
    End Sub

    ''' <summary>
    ''' Returning to tab 0 rescans the serial ports so newly attached ones appear.
    ''' </summary>
    Private Sub tabSetup_Selected(sender As System.Object, e As System.Windows.Forms.TabControlEventArgs) Handles tabSetup.Selected
        Select Case tabSetup.SelectedIndex
            Case 0
                GetPortNames()
        End Select

    End Sub

    ''' <summary>
    ''' The button is disabled during the scan so it cannot be clicked again meanwhile.
    ''' </summary>
    Private Sub PortRefresh_Click(sender As Object, e As System.EventArgs) Handles PortRefresh.Click
        PortRefresh.Enabled = False
        GetPortNames()
        PortRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Lists the serial ports the system reports, and always adds "Ethernet" as the last item.
    ''' cmdRestore_Click and cmdAccept_Click compare against that exact text.
    ''' </summary>
    Private Sub GetPortNames()
        Dim PortNames() As String = IO.Ports.SerialPort.GetPortNames()
        Dim pname As String

        CBPorts.Items.Clear()
        For Each pname In PortNames
            CBPorts.Items.Add(pname)
        Next
        CBPorts.Items.Add("Ethernet")
    End Sub

    ''' <summary>
    ''' Columns 1-4 are sized to their content and column 0 takes the remaining width. A scrollbar
    ''' width is subtracted when there are more than 8 rows, plus a 3-pixel margin.
    ''' </summary>
    Private Sub ControllerTableResize()
        grdSummary.AutoResizeColumns()
        Dim vscroll As Integer
        If grdSummary.RowCount > 8 Then
            vscroll = SystemInformation.VerticalScrollBarWidth
        Else
            vscroll = 0
        End If
        Dim col As Integer = grdSummary.Columns(1).Width + grdSummary.Columns(2).Width + grdSummary.Columns(3).Width + grdSummary.Columns(4).Width
        grdSummary.Columns(0).Width = grdSummary.DisplayRectangle.Width - vscroll - 3 - col
    End Sub

    ''' <summary>
    ''' The sizing runs again once the form is shown, when DisplayRectangle has its final width.
    ''' </summary>
    Private Sub frmSetup_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ControllerTableResize()
    End Sub

End Class
