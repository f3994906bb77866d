<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvise
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdOK_2 As System.Windows.Forms.Button
    Public WithEvents cmdOK_0 As System.Windows.Forms.Button
    Public WithEvents cmdOK_1 As System.Windows.Forms.Button
    Public WithEvents picIcon As System.Windows.Forms.PictureBox
    Public WithEvents lblFirst As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK_2 = New System.Windows.Forms.Button()
        Me.cmdOK_0 = New System.Windows.Forms.Button()
        Me.cmdOK_1 = New System.Windows.Forms.Button()
        Me.lblFirst = New System.Windows.Forms.Label()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK_2
        '
        Me.cmdOK_2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK_2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK_2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK_2.Location = New System.Drawing.Point(176, 194)
        Me.cmdOK_2.Name = "cmdOK_2"
        Me.cmdOK_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK_2.Size = New System.Drawing.Size(49, 33)
        Me.cmdOK_2.TabIndex = 5
        Me.cmdOK_2.Text = "No"
        Me.cmdOK_2.UseVisualStyleBackColor = False
        '
        'cmdOK_0
        '
        Me.cmdOK_0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK_0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK_0.Location = New System.Drawing.Point(128, 194)
        Me.cmdOK_0.Name = "cmdOK_0"
        Me.cmdOK_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK_0.Size = New System.Drawing.Size(49, 33)
        Me.cmdOK_0.TabIndex = 6
        Me.cmdOK_0.Text = "OK"
        Me.cmdOK_0.UseVisualStyleBackColor = False
        '
        'cmdOK_1
        '
        Me.cmdOK_1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK_1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK_1.Location = New System.Drawing.Point(80, 194)
        Me.cmdOK_1.Name = "cmdOK_1"
        Me.cmdOK_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK_1.Size = New System.Drawing.Size(49, 33)
        Me.cmdOK_1.TabIndex = 7
        Me.cmdOK_1.Text = "Yes"
        Me.cmdOK_1.UseVisualStyleBackColor = False
        '
        'lblFirst
        '
        Me.lblFirst.BackColor = System.Drawing.Color.Transparent
        Me.lblFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirst.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFirst.Location = New System.Drawing.Point(7, 74)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirst.Size = New System.Drawing.Size(307, 99)
        Me.lblFirst.TabIndex = 8
        Me.lblFirst.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFirst.UseMnemonic = False
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.White
        Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.picIcon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picIcon.Location = New System.Drawing.Point(24, 10)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picIcon.Size = New System.Drawing.Size(40, 40)
        Me.picIcon.TabIndex = 9
        Me.picIcon.TabStop = False
        '
        'frmAdvise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.TrackerAdviseNL
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.cmdOK_2
        Me.ClientSize = New System.Drawing.Size(321, 243)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK_2)
        Me.Controls.Add(Me.cmdOK_0)
        Me.Controls.Add(Me.cmdOK_1)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdvise"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
