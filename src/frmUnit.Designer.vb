Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnit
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblNetStatus = New System.Windows.Forms.Label()
        Me.lblTemperature = New System.Windows.Forms.Label()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panMovePanel = New System.Windows.Forms.Panel()
        Me.labTitle = New System.Windows.Forms.Label()
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNetStatus
        '
        Me.lblNetStatus.BackColor = System.Drawing.Color.Red
        Me.lblNetStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNetStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetStatus.ForeColor = System.Drawing.Color.Yellow
        Me.lblNetStatus.Location = New System.Drawing.Point(38, 32)
        Me.lblNetStatus.Name = "lblNetStatus"
        Me.lblNetStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNetStatus.Size = New System.Drawing.Size(112, 17)
        Me.lblNetStatus.TabIndex = 55
        Me.lblNetStatus.Text = "OFFLINE"
        Me.lblNetStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTemperature
        '
        Me.lblTemperature.BackColor = System.Drawing.Color.Black
        Me.lblTemperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemperature.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemperature.ForeColor = System.Drawing.Color.Yellow
        Me.lblTemperature.Location = New System.Drawing.Point(38, 6)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemperature.Size = New System.Drawing.Size(112, 25)
        Me.lblTemperature.TabIndex = 49
        Me.lblTemperature.Text = "99°F"
        Me.lblTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Controls.Add(Me.lblTemperature)
        Me.Panel1.Controls.Add(Me.lblNetStatus)
        Me.Panel1.Location = New System.Drawing.Point(4, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(188, 55)
        Me.Panel1.TabIndex = 84
        '
        'panMovePanel
        '
        Me.panMovePanel.Location = New System.Drawing.Point(4, 1)
        Me.panMovePanel.Name = "panMovePanel"
        Me.panMovePanel.Size = New System.Drawing.Size(188, 21)
        Me.panMovePanel.TabIndex = 85
        Me.panMovePanel.Visible = False
        '
        'labTitle
        '
        Me.labTitle.AutoSize = True
        Me.labTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labTitle.Location = New System.Drawing.Point(4, 5)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(37, 13)
        Me.labTitle.TabIndex = 0
        Me.labTitle.Text = "Oven"
        Me.labTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labTitle.Visible = False
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Interval = 1000
        '
        'frmUnit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(199, 80)
        Me.Controls.Add(Me.labTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panMovePanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnit"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "RunTime"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ToolTip1 As ToolTip
    Public WithEvents lblNetStatus As Label
    Public WithEvents lblTemperature As Label
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents panMovePanel As Panel
    Friend WithEvents labTitle As Label
    Friend WithEvents tmrUpdate As Timer
End Class
