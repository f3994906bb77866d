' Shows the live status of one controller from the shared ControlNetwork array, picking the entry
' by the integer stored in the form's Tag. Load fills the form once and starts a timer, and each
' tick calls Update_R again to rewrite the caption, network status label and process value label.
' Closing only hides the form, so the same instance and its timer keep running until the MDI
' parent closes.
Imports System.Drawing.Color

Imports ProtocolCommTest.Main_bas


Public Class frmUnit
    Inherits System.Windows.Forms.Form

    Private _frmComm As frmComm         'Main communication form pointer
    Private _mouseStart As Point        'Cursor starting point for mouse moves
    Private _windMoveActive As Boolean = False  'Indicates that window move is in progress
    ''' <summary>
    ''' Built in the constructor from panMovePanel and this form, and held for the life of the form.
    ''' </summary>
    Private _objMoveToGrid As MoveFormToGrid    ' Code to force the window to the grid
    '-------------------------------------------------------------------------
    ' Initialize form
    '-------------------------------------------------------------------------
    Public Sub New(ByRef FrmCom As frmComm)
            MyBase.New
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            _frmComm = FrmCom

            _objMoveToGrid = New MoveFormToGrid(panMovePanel, Me)



    End Sub
    '-----------------------------------------------------------------
    ' Update the Form data
    '-----------------------------------------------------------------
    Public Sub Update_R()
        Dim I As Integer, IDX As Integer
        Dim CommStatOK As Boolean

        ' Tag must hold a numeric index before Load runs; an unset Tag converts to 0 and shows the
        ' first entry.
        IDX = CInt(Me.Tag)

        ' An index outside the array exits at once, so the labels keep whatever they last showed.
        If IDX >= 0 And IDX < ControlNetwork.Length Then
            ' This depends on the order of CommStatusEnum, since only states ranked above CLOSED count
            ' as online.
            CommStatOK = ControlNetwork(IDX).Status.CommStatus > CommStatusEnum.CLOSED
            I = ControlNetwork(IDX).Status.CommStatus

        Else
            CommStatOK = False
            Exit Sub
        End If

        If Use_Ethernet Then
            Me.Text = Format(ControlNetwork(IDX).IP, "") & ": " & Format(ControlNetwork(IDX).Address, "") & ": " & ControlNetwork(IDX).Name

        Else
            Me.Text = Format(ControlNetwork(IDX).Address, "") & ": " & ControlNetwork(IDX).Name


        End If

        ' The version is stored in tenths, so 23 is shown as "v2.3"; zero, negatives and 999 add
        ' no version.
        If ControlNetwork(IDX).PPVersion > 0 And ControlNetwork(IDX).PPVersion <> 999 Then
            Me.Text &= ", v" & Format(ControlNetwork(IDX).PPVersion / 10, "0.0")
        End If


        With lblNetStatus
            .Visible = True
            .Text = CommStatStr(ControlNetwork(IDX).Status.CommStatus)
            If CommStatOK = True Then
                .BackColor = Lime
                .ForeColor = Black

            Else
                .BackColor = Red
                .ForeColor = Yellow
            End If
        End With

        With lblTemperature
            .Visible = True
            Dim tempStr As String = ""

            ' Only DegF and DegC get the "0.0" format and a degree suffix; any other unit shows
            ' the raw value followed by "PU".
            Select Case ControlNetwork(IDX).Status.ProcessUnit
                Case CtrlProcessUnit.DegF
                    tempStr = Format(ControlNetwork(IDX).Data.ProcPV, "0.0") & "°F"
                Case CtrlProcessUnit.DegC
                    tempStr = Format(ControlNetwork(IDX).Data.ProcPV, "0.0") & "°C"
                Case Else
                    tempStr = ControlNetwork(IDX).Data.ProcPV & "PU"
            End Select


            ' A nonzero status code of 1 to 3 replaces the reading with its text, so tempStr is
            ' shown only for other codes.
            Select Case ControlNetwork(IDX).Data.ProcPVStatus
                Case 1
                    .Text = "OPEN"
                Case 2
                    .Text = "UNDER"
                Case 3
                    .Text = "OVER"
                Case Else
                    .Text = tempStr
            End Select



        End With
        labTitle.Visible = False
    End Sub

    ' --------------------------------------------------------------------------
    '  Hide the form rather than close it on exit, if not triggered by mdiform 
    '  closing.
    ' --------------------------------------------------------------------------
    Private Sub frmUnit_FormClosing(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close other than the MDI parent closing is cancelled and the form is hidden, so it
        ' can be shown again with its state intact.
        If e.CloseReason <> CloseReason.MdiFormClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub
    Private Sub frmUnit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The move panel and title stay hidden until something else shows them; Update_R hides the
        ' title again on each refresh.
        panMovePanel.Visible = False
        labTitle.Visible = False
        Update_R()
        tmrUpdate.Start()
    End Sub
    Private Sub frmUnit_Move(sender As Object, e As EventArgs) Handles Me.Move

    End Sub

    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        ' Stopping before the refresh and starting after it makes the next tick fall one full
        ' interval after the update ends.
        tmrUpdate.Stop()
        Update_R()
        tmrUpdate.Start()
    End Sub


End Class
