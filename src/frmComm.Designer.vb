<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.comMain = New System.IO.Ports.SerialPort(Me.components)
        Me.tmrOffDelay = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCommLoop = New System.Windows.Forms.Timer(Me.components)
        Me.tmrPoll = New System.Windows.Forms.Timer(Me.components)
        Me.tmrComm = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReconnect = New System.Windows.Forms.Timer(Me.components)
        Me.tmrPollEnetResponse = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tmrOffDelay
        '
        Me.tmrOffDelay.Interval = 1
        '
        'tmrCommLoop
        '
        Me.tmrCommLoop.Interval = 10
        '
        'tmrPoll
        '
        Me.tmrPoll.Interval = 1
        '
        'tmrComm
        '
        Me.tmrComm.Interval = 1
        '
        'tmrReconnect
        '
        Me.tmrReconnect.Interval = 1
        '
        'frmComm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(329, 262)
        Me.Name = "frmComm"
        Me.Text = "Comm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents comMain As System.IO.Ports.SerialPort
    Public WithEvents tmrOffDelay As System.Windows.Forms.Timer
    Public WithEvents tmrCommLoop As System.Windows.Forms.Timer
    Public WithEvents tmrPoll As System.Windows.Forms.Timer
    Public WithEvents tmrComm As System.Windows.Forms.Timer
    Public WithEvents tmrReconnect As System.Windows.Forms.Timer
    Friend WithEvents tmrPollEnetResponse As System.Windows.Forms.Timer
End Class
