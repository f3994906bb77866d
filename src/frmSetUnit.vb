Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Net
Public Class frmSetUnit

    Dim GridRow As Integer
    Private _CallerFormWidth As Integer
    Public Property CallerFormWidth() As Integer
        Get
            Return Me._CallerFormWidth
        End Get
        Set(ByVal value As Integer)
            Me._CallerFormWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Adding this class style removes the window's close box, so the dialog closes through Set or
    ''' Cancel.
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim myCp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

    Private Sub frmSetUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        Dim Cmd As String
        Dim scrAddressValueIsValid As Object
        Dim cntrltype As Short

        Me.CenterToScreen()

        If ControlNetwork Is Nothing Then
            ControlCount = 0
        End If
        ' The row selected in the summary grid picks the controller. A row past the end is clamped
        ' to the next free slot: with ControlCount 3 and row 5 selected, GridRow becomes 3.
        GridRow = frmSetup.grdSummary.CurrentCell.RowIndex

        If GridRow > ControlCount - 1 Then
            GridRow = ControlCount
        End If

        ' This only warns. Loading continues, so rows 0 to 31 are the expected range.
        If GridRow >= MAX_CONTROLLER_COUNT Then
            i = AdviseLevels.AdviseCritical
            Cmd = "Too many controllers!"
            DoAdvise(i, Cmd)
        End If


        ' Address 0 is excluded here; the designer leaves the minimum at 0.
        scrAddress.Minimum = 1

        txtIP.Visible = Use_Ethernet
        LblIPaddress.Visible = Use_Ethernet

        If GridRow < ControlCount Then

            'Read Name
            txtName.Text = ControlNetwork(GridRow).Name

            ' Set up the address range for the UNIT TYPE
            cntrltype = ControlNetwork(GridRow).ControllerType
            ' ControllerType codes 0, 3, 4 and 5 map to combo entries 0 to 3. Any other code fixes
            ' the address at 247 and locks the field.
            Select Case cntrltype
                Case ControllerTypeEnum.P_PLUS, ControllerTypeEnum.P3, ControllerTypeEnum.FDC_MCT4, ControllerTypeEnum.FDC_FDC4
                    scrAddress.Enabled = True
                    scrAddress.Maximum = 247

                Case Else
                    'Set address to a fixed value
                    scrAddress.Maximum = 247
                    scrAddress.Value = 247

                    scrAddress.Enabled = False


            End Select


            'Read Address
            If ControlNetwork(GridRow).Address < scrAddress.Minimum Or ControlNetwork(GridRow).Address > scrAddress.Maximum Then

                ' An out-of-range stored address is replaced by the maximum and marked invalid.
                ' That forces Enable Communication off below.
                scrAddress.Value = scrAddress.Maximum
                scrAddressValueIsValid = False
            Else
                scrAddressValueIsValid = True
                scrAddress.Value = ControlNetwork(GridRow).Address
            End If


            'Read IP address
            txtIP.Text = ControlNetwork(GridRow).IP

            'Read Password
            scrPassword.Value = ControlNetwork(GridRow).Password


            'Read Controller Type
            Select Case ControlNetwork(GridRow).ControllerType
                Case ControllerTypeEnum.P_PLUS
                    ComboCntrlerType.SelectedIndex = 0
                Case ControllerTypeEnum.P3
                    ComboCntrlerType.SelectedIndex = 1
                Case ControllerTypeEnum.FDC_MCT4
                    ComboCntrlerType.SelectedIndex = 2
                Case ControllerTypeEnum.FDC_FDC4
                    ComboCntrlerType.SelectedIndex = 3
                Case Else
                    ComboCntrlerType.SelectedIndex = -1
            End Select

            'Read Enable Communication
            If (ControlNetwork(GridRow).Status.CommStatus > 0 And scrAddressValueIsValid) Then
                chkEnableComm.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkEnableComm.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            ' Only Protocol Plus (entry 0) uses a password.
            scrPassword.Visible = ComboCntrlerType.SelectedIndex = 0
            lblPWLabel.Visible = ComboCntrlerType.SelectedIndex = 0

            'stop the controller settings from being changed if it is in the process of failing comms
            cmdSet.Enabled = ControlNetwork(GridRow).Status.CommStatus < 5
        Else
            txtName.Text = ""
            scrAddress.Value = 1
            scrPassword.Value = 0
            chkEnableComm.CheckState = System.Windows.Forms.CheckState.Unchecked


            'set for PPN instead of All cntrltypes

            cmdSet.Enabled = ComboCntrlerType.SelectedIndex >= 0


            ' On a new controller no type is selected, so Set stays disabled until a type is
            ' chosen in the combo.
            ComboCntrlerType.SelectedIndex = -1
            txtIP.Text = "0.0.0.0"
            scrAddress.Maximum = 247
        End If

        scrAddress.Text = scrAddress.Value
        scrPassword.Text = scrPassword.Value
        ' The note appears only for Protocol 3 on Ethernet.
        labEthNote.Visible = (Use_Ethernet And (ComboCntrlerType.SelectedIndex = 1)) ' = Protocol 3 with communication/power supply board
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Steps run in this order: validate, confirm, insert and shift on Insert, write the fields,
    ''' rebuild the IP client, write the type, update the window and summary, set comm status, save,
    ''' then give the baud advice.
    ''' </summary>
    Private Sub cmdSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSet.Click
        Dim Cmd As String
        Dim i As Short
        Dim j As Integer, k As Integer
        Dim UnitTypeIndex As Integer

        If ValidateSettings() = True Then
            If frmSetup.Tag = "Insert" Then
                Cmd = "add this controller to the network"
            Else
                Cmd = "save these changes"
            End If

            If IsSure("", Cmd) Then

                If frmSetup.Tag = "Insert" Then
                    If ControlNetwork Is Nothing Then
                        ControlCount = 0
                    End If

                    ' InitNewController increments ControlCount. When GridRow is not the last
                    ' slot, the entries after it are shifted down one place.
                    InitNewController(ControlCount)

                    If GridRow < ControlCount - 1 Then ' ControlCount has been incremented already
                        ' Every existing client is disposed and dropped before the shift, on
                        ' Ethernet or serial alike. On Ethernet, the loop after the shift assigns
                        ' new clients.
                        For j = 0 To ControlCount - 2
                            If Use_Ethernet Then
                                If (Not (ControlNetwork(j).MBTCP Is Nothing)) Then
                                    ControlNetwork(j).MBTCP.Dispose()
                                    ControlNetwork(j).MBTCP = Nothing
                                End If
                            Else
                                If (Not (ControlNetwork(j).MBTCP Is Nothing)) Then
                                    ControlNetwork(j).MBTCP.Dispose()
                                    ControlNetwork(j).MBTCP = Nothing
                                End If
                            End If
                        Next

                        ' Entries are copied from the end backwards so each one is copied before
                        ' it is overwritten. For example, with ControlCount 5 and GridRow 1, the
                        ' copies run 3 to 4, then 2 to 3, then 1 to 2, which frees slot 1 for the
                        ' new controller.
                        For j = ControlCount - 1 To GridRow + 1 Step -1
                            CopyUnit(j, j - 1)
                        Next

                        'now after shifting network controls down the list,
                        're-initialise all the IP objects to the shifted network controls in case they are
                        'associated with duplicated IP addresses
                        For j = 0 To ControlCount - 1
                            If Use_Ethernet Then
                                If j <> GridRow Then

                                    If ControlNetwork(j).IP <> "0.0.0.0" Then
                                        Dim blnMBTCPObjAssignedToCtrl As Boolean = False

                                        ' Controllers with the same IP share one MBTCPClient, and
                                        ' CCAdd counts each extra user. When no other controller
                                        ' with this IP has a client, a new one is created.
                                        For k = 0 To ControlCount - 1
                                            If Not k = j And Not k = GridRow Then 'do not look for duplicate ip matches in the same controller
                                                If ControlNetwork(j).IP = ControlNetwork(k).IP Then
                                                    If Not ControlNetwork(k).MBTCP Is Nothing Then
                                                        ControlNetwork(j).MBTCP = ControlNetwork(k).MBTCP
                                                        ControlNetwork(k).MBTCP.CCAdd()
                                                        blnMBTCPObjAssignedToCtrl = True
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If ControlNetwork(j).MBTCP Is Nothing Or blnMBTCPObjAssignedToCtrl = False Then
                                            ControlNetwork(j).MBTCP = New MBTCPClient(ControlNetwork(j).IP)
                                        End If
                                    Else
                                        ControlNetwork(j).IP = "0.0.0.0" 'MBTCP is not assigned to anything in this scenario
                                    End If
                                End If
                            Else
                                ControlNetwork(j).IP = "0.0.0.0"
                            End If
                        Next


                    End If

                    ControlNetwork(GridRow).Status.DatalogFlag = 0
                    ' A negative result from FindWindow falls back to the last CWindow entry. The
                    ' window's Tag stores the row so it can be traced back to its controller.
                    ControlNetwork(GridRow).WIndex = FindWindow()

                    If ControlNetwork(GridRow).WIndex < 0 Then
                        ControlNetwork(GridRow).WIndex = CWindow.Length() - 1
                    End If
                    CWindow(ControlNetwork(GridRow).WIndex).Tag = GridRow
                End If

                'Write Name
                ControlNetwork(GridRow).Name = txtName.Text

                'Write Address
                ControlNetwork(GridRow).Address = Convert.ToInt16(scrAddress.Value)

                'Update IP
                If Use_Ethernet Then
                    If txtIP.Text <> ControlNetwork(GridRow).IP Then
                        If txtIP.Text <> "0.0.0.0" Then
                            Dim MBTCPObjAssignedToCtrl As Boolean = False

                            If Not ControlNetwork(GridRow).MBTCP Is Nothing Then
                                ' The client's ControlCount is its number of users. Below 2, this
                                ' controller is the only user, so the client is disposed.
                                ' Otherwise it is disposed only when no other controller still has
                                ' the old IP; if one does, CCSub releases just this controller's
                                ' share.
                                If ControlNetwork(GridRow).MBTCP.ControlCount < 2 Then
                                    ControlNetwork(GridRow).MBTCP.Dispose()
                                Else

                                    'Make sure that a MBTCPClient is not disposed if it is assigned to other controllers
                                    'i.e. if all other controllers are set to an old MBTCPClient object, then the old
                                    'server MBTCPLib.CMbTcpClass object need to be shut down first.
                                    MBTCPObjAssignedToCtrl = False
                                    For j = 0 To ControlCount - 1
                                        If Not j = GridRow Then 'do not look for a another controller with same ip as the old existing one
                                            If ControlNetwork(j).IP = ControlNetwork(GridRow).IP Then
                                                MBTCPObjAssignedToCtrl = True
                                                Exit For
                                            End If
                                        End If
                                    Next


                                    If MBTCPObjAssignedToCtrl = False Then
                                        ControlNetwork(GridRow).MBTCP.Dispose()
                                    Else
                                        ControlNetwork(GridRow).MBTCP.CCSub()
                                    End If

                                End If
                            End If

                            'Check to see if a MBTCLib.CMBTCPClass is already being used by another controller
                            'if the IP is the same. If so, assign the same MBTCPClient to the controller
                            Dim MBTCPObjAssigned As Boolean = False
                            ' If another controller already uses the new IP, its client is shared
                            ' instead of opening a second one for the same address.
                            For j = 0 To ControlCount - 1
                                If Not j = GridRow Then
                                    If ControlNetwork(j).IP = txtIP.Text Then
                                        If Not ControlNetwork(j).MBTCP Is Nothing Then
                                            ControlNetwork(GridRow).MBTCP = ControlNetwork(j).MBTCP
                                            ControlNetwork(j).MBTCP.CCAdd()
                                            MBTCPObjAssigned = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                            'if ControlNetwork(GridRow).Mbtcp is nothing eveytime a new ip is added to the ip textbox
                            'but it is not nothing if the user re-enters the same value in the ip textbox unnecessarily
                            If ControlNetwork(GridRow).MBTCP Is Nothing Or MBTCPObjAssigned = False Then
                                ControlNetwork(GridRow).MBTCP = New MBTCPClient(txtIP.Text)
                            End If
                        Else
                            ' A client shared with other controllers only loses this user.
                            If Not IsNothing(ControlNetwork(GridRow).MBTCP) Then
                                If ControlNetwork(GridRow).MBTCP.ControlCount > 1 Then
                                    ControlNetwork(GridRow).MBTCP.CCSub()
                                Else : ControlNetwork(GridRow).MBTCP.Dispose()
                                End If
                                ControlNetwork(GridRow).MBTCP = Nothing
                            End If
                            ControlNetwork(GridRow).IP = "0.0.0.0"
                        End If
                        ControlNetwork(GridRow).IP = txtIP.Text
                    End If
                Else
                    ControlNetwork(GridRow).IP = txtIP.Text
                End If

                'Write Password
                ControlNetwork(GridRow).Password = Convert.ToInt16(scrPassword.Value)

                'Write unit type.

                'Compare new unit type to existing, if it changed set the parent to INTMAX
                If ControlNetwork(GridRow).ParentID <> Int32.MaxValue Then
                    'only do comparison if it was set once
                    UnitTypeIndex = -1
                    Select Case ControlNetwork(GridRow).ControllerType
                        Case ControllerTypeEnum.P_PLUS
                            UnitTypeIndex = 0
                        Case ControllerTypeEnum.P3
                            UnitTypeIndex = 1
                        Case ControllerTypeEnum.FDC_MCT4
                            UnitTypeIndex = 2
                        Case ControllerTypeEnum.FDC_FDC4
                            UnitTypeIndex = 3

                    End Select

                    If Me.ComboCntrlerType.SelectedIndex <> UnitTypeIndex Then
                        ' A changed controller type resets ParentID to Int32.MaxValue, which also
                        ' skips this comparison on later saves.
                        ControlNetwork(GridRow).ParentID = Int32.MaxValue
                    End If
                End If
                ' The combo index maps back to ControllerType: 0 to 0, 1 to 3, 2 to 4, 3 to 5.
                ' Index -1 cannot reach here because ValidateSettings rejects it.
                Select Case ComboCntrlerType.SelectedIndex
                    Case 0
                        ControlNetwork(GridRow).ControllerType = ControllerTypeEnum.P_PLUS
                    Case 1
                        ControlNetwork(GridRow).ControllerType = ControllerTypeEnum.P3
                    Case 2
                        ControlNetwork(GridRow).ControllerType = ControllerTypeEnum.FDC_MCT4
                    Case 3
                        ControlNetwork(GridRow).ControllerType = ControllerTypeEnum.FDC_FDC4

                End Select
                'Update the controller window
                If ControlNetwork(GridRow).WIndex >= 0 Then
                    ' The title reads "Oven <address>: <name>", for example "Oven 12: Line A".
                    CWindow(ControlNetwork(GridRow).WIndex).Text = "Oven " & Format(ControlNetwork(GridRow).Address, "") & ": " & ControlNetwork(GridRow).Name

                    CWindow(ControlNetwork(GridRow).WIndex).MdiParent = frmMain

                    If chkEnableComm.Checked = True Then
                        ' The window is made an MDI child of frmMain, but it is shown only when
                        ' communication is enabled.
                        CWindow(ControlNetwork(GridRow).WIndex).Show()
                    End If
                End If

                'Update Summary page if opened
                If IsLoaded(frmNetSummary) Then
                    frmNetSummary.ResetSummaryGrid()
                    frmNetSummary.UpdateSummaryGrid()
                End If

                If chkEnableComm.CheckState = System.Windows.Forms.CheckState.Checked Then
                    ' Comm status 1 enables communication and 0 disables it. DatalogFlag is passed
                    ' through unchanged; a new controller has 0.
                    UpdateCtrlCommStat(GridRow, 1, ControlNetwork(GridRow).Status.DatalogFlag)
                Else
                    UpdateCtrlCommStat(GridRow, 0, ControlNetwork(GridRow).Status.DatalogFlag)
                End If

                ' Saving comes before the baud advice, so the warnings never stop the settings
                ' from being stored.
                SaveNetwork()

                ' On serial only: Protocol Plus and FDC 100 Series are warned for PPNBaud codes 5
                ' and 6, and FDC MCT4/B for any code other than 2.
                If Use_Ethernet = False Then
                    Dim controllerName As String = ""
                    Select Case ControlNetwork(GridRow).ControllerType
                        Case ControllerTypeEnum.P_PLUS, ControllerTypeEnum.FDC_FDC4
                            'Protocol Plus / FDC 100 Series
                            Select Case Main_bas.PPNBaud
                                Case BaudEnum.B57600, BaudEnum.B115200
                                    Select Case ControlNetwork(GridRow).ControllerType
                                        Case ControllerTypeEnum.P_PLUS
                                            controllerName = "Protocol Plus"
                                        Case ControllerTypeEnum.FDC_FDC4
                                            controllerName = "FDC 100 Series"
                                    End Select
                                    i = AdviseLevels.AdviseWarningMessage
                                    Cmd = "The " & controllerName & " control has a maximum baud rate of 38400." & Chr(13) & Chr(10) & "Check communication port settings." & Chr(13) & Chr(10) & "Hardware settings of other controller types will need to be changed to match."
                                    DoAdvise(i, Cmd)
                            End Select

                        Case ControllerTypeEnum.FDC_MCT4
                            'FDC MCT4/B
                            If Main_bas.PPNBaud <> BaudEnum.B9600 Then
                                i = AdviseLevels.AdviseWarningMessage
                                Cmd = "The FDC MCT4/B control requires a 9600 baud rate." & Chr(13) & Chr(10) & "Check communication port settings." & Chr(13) & Chr(10) & "Hardware settings of other controller types will need to be changed to match."
                                DoAdvise(i, Cmd)
                            End If
                    End Select
                End If
                Me.Close()
            End If
        End If
    End Sub


    Private Sub ComboCntrlerType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboCntrlerType.SelectedIndexChanged
        Dim PrevAddress As Decimal

        ' The address is held from before the range changes so it can be checked against the new
        ' limits.
        PrevAddress = scrAddress.Value

        txtIP.Visible = Use_Ethernet
        LblIPaddress.Visible = Use_Ethernet

        'this is a combobox so only one option at any time, the prev scheme of checking multiple items for more fool-proofing is no longer needed
        scrPassword.Visible = (ComboCntrlerType.SelectedIndex = 0)
        lblPWLabel.Visible = (ComboCntrlerType.SelectedIndex = 0)

        Select Case ComboCntrlerType.SelectedIndex
            Case 0, 2, 3
                scrAddress.Enabled = True
                scrAddress.Maximum = 247
            Case 1
                scrAddress.Enabled = True
                scrAddress.Maximum = 247
            ' With no type selected, the address is set to 247 and locked.
            Case Else
                scrAddress.Maximum = 247
                scrAddress.Value = 247
                scrAddress.Enabled = False

        End Select

        ' If the address range changes as a result of the different controller types
        ' check to see if the current address value is outside the min & max values
        ' then set it to the max.
        If PrevAddress < scrAddress.Minimum Or PrevAddress > scrAddress.Maximum Then
            ' An address pushed out of range is set to the maximum, and communication is unchecked
            ' so a changed address is not used straight away.
            scrAddress.Value = scrAddress.Maximum

            chkEnableComm.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        'set for PPN intead of All cntrtypes
        cmdSet.Enabled = ComboCntrlerType.SelectedIndex >= 0

        labEthNote.Visible = (Use_Ethernet And (ComboCntrlerType.SelectedIndex = 1)) ' = Protocol 3 with communication/power supply board
    End Sub

    Private Sub scrAddress_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scrAddress.ValueChanged
        If scrAddress.Value > scrAddress.Maximum Then scrAddress.Value = scrAddress.Maximum
        If scrAddress.Value < scrAddress.Minimum Then scrAddress.Value = scrAddress.Minimum
    End Sub

    ''' <summary>
    ''' Validation returns False without a message when no type is selected. Otherwise only the
    ''' first failing check is reported, in this order: address range, blank name, name length,
    ''' duplicate name, duplicate address, IP.
    ''' </summary>
    Public Function ValidateSettings() As Boolean
        ValidateSettings = True  ' OK to assume we'll succeed until we find out we've failed

        ValidateSettings = ValidateSettings And (ComboCntrlerType.SelectedIndex >= 0)

        ' Check all values
        If ValidateSettings Then
            Dim i As Short   ' Reused for all the DoAdvise calls
            Dim s As String  ' Reused too

            If scrAddress.Value < scrAddress.Minimum Or scrAddress.Value > scrAddress.Maximum Then
                i = AdviseLevels.AdviseCritical
                s = "Address is Out of Range"
                DoAdvise(i, s)
                ValidateSettings = False
            ElseIf (txtName.Text.Length = 0) Then
                i = AdviseLevels.AdviseCritical
                s = "Cannot use a blank Name"
                DoAdvise(i, s)
                ValidateSettings = False
            ElseIf txtName.Text.Length > 22 Then
                i = AdviseLevels.AdviseCritical
                s = "Name is too long"
                DoAdvise(i, s)
                ValidateSettings = False
            Else
                ' On Insert every existing controller counts as a duplicate. On edit, the
                ' controller's own row is skipped.
                For CCount As Integer = 0 To ControlCount - 1
                    If ControlNetwork(CCount).Name = txtName.Text Then
                        If frmSetup.Tag = "Insert" Or CCount <> GridRow Then
                            i = AdviseLevels.AdviseCritical
                            s = "Cannot use a duplicate Name"
                            DoAdvise(i, s)
                            ValidateSettings = False
                            Exit For
                        End If
                    End If

                    If ValidateSettings Then

                        'checking for duplicate ip for eth connections here.
                        'In FrmNetSum, a IPUpdateTimer object is setup on the frmnetsummary so the
                        'frmsetupunit's validate settings function only needs to check for duplicate ip address.
                        'CCount only equals GridRow on Edit otherwise the index has wrapped around to 0 already
                        If (ControlNetwork(CCount).Address = scrAddress.Value And Not Use_Ethernet) Or _
                        (ControlNetwork(CCount).Address = scrAddress.Value And ControlNetwork(CCount).IP = Me.txtIP.Text And Use_Ethernet) Then
                            ' A matching address counts only when both the other controller and
                            ' this one have communication enabled. On Ethernet the IP must match
                            ' as well.
                            If (ControlNetwork(CCount).Status.CommStatus > 0 And chkEnableComm.CheckState = System.Windows.Forms.CheckState.Checked) Then
                                If frmSetup.Tag = "Insert" Or CCount <> GridRow Then

                                    i = AdviseLevels.AdviseCritical
                                    s = "Cannot use a duplicate address"
                                    DoAdvise(i, s)
                                    ValidateSettings = False
                                    Exit For

                                End If
                            End If
                        End If

                    End If
                Next

                ' The IP is checked only on Ethernet with communication enabled.
                If ValidateSettings = True And Use_Ethernet = True And Me.chkEnableComm.Checked Then
                    'make sure IP outside the validity range of the if statement below
                    'because user can not enter valid ip address whereby the application checks
                    'will execute later than a user error message, resulting in two error messages
                    Dim userEnteredIPAddress As System.Net.IPAddress = Nothing
                    Dim blnIsValidIPAddress As Boolean = System.Net.IPAddress.TryParse(Me.txtIP.Text, userEnteredIPAddress)

                    If blnIsValidIPAddress = True Then
                        If blnIsValidIPAddress = True And (Not String.Equals(userEnteredIPAddress.ToString, Me.txtIP.Text) Or String.Equals(Me.txtIP.Text, "0.0.0.0")) Then
                            userEnteredIPAddress = Nothing
                            i = AdviseLevels.AdviseCritical
                            s = "Invalid IP address"
                            DoAdvise(i, s)
                            ValidateSettings = False
                        Else
                            userEnteredIPAddress = Nothing
                        End If
                    Else
                        'user input is wrong
                        i = AdviseLevels.AdviseCritical
                        s = "Invalid IP address"
                        DoAdvise(i, s)
                        ValidateSettings = False
                    End If
                End If

            End If
        End If

    End Function

End Class
