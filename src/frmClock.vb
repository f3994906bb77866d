''' <summary>
''' Places this window at the top, 40 pixels in from frmMain's width on the right; each timer tick
''' refreshes the date and time labels and sets SystemTime to seconds, as OLE Automation days times
''' 86400.
''' </summary>
Public Class frmClock
    Private Sub frmClock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = frmMain.Width - Me.Width - 40
        Me.Top = 0
        Me.Height = 38
        lblTime.Text = Format(TimeOfDay, "hh:mm:ss")
    End Sub
    Private Sub tmrClockTick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClockTick.Tick
        SystemTime = Now.ToOADate * 86400
        lblDate.Text = Today.Date   ' Display the date.
        lblTime.Text = Format(TimeOfDay, "hh:mm:ss")    ' Display the time.
    End Sub

End Class
