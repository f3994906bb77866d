<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetUnit
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdSet = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkEnableComm = New System.Windows.Forms.CheckBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblPWLabel = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblAddressLabel = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.scrAddress = New System.Windows.Forms.NumericUpDown()
        Me.scrPassword = New System.Windows.Forms.NumericUpDown()
        Me.ComboCntrlerType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.LblIPaddress = New System.Windows.Forms.Label()
        Me.labEthNote = New System.Windows.Forms.Label()
        CType(Me.scrAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scrPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSet.Location = New System.Drawing.Point(34, 178)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(65, 41)
        Me.cmdSet.TabIndex = 21
        Me.cmdSet.Text = "Set"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(146, 178)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 41)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'chkEnableComm
        '
        Me.chkEnableComm.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableComm.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableComm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableComm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableComm.Location = New System.Drawing.Point(58, 140)
        Me.chkEnableComm.Name = "chkEnableComm"
        Me.chkEnableComm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableComm.Size = New System.Drawing.Size(137, 25)
        Me.chkEnableComm.TabIndex = 19
        Me.chkEnableComm.Text = "Enable Communication"
        Me.chkEnableComm.UseVisualStyleBackColor = False
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtName.Location = New System.Drawing.Point(47, 12)
        Me.txtName.MaxLength = 24
        Me.txtName.Name = "txtName"
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtName.Size = New System.Drawing.Size(185, 20)
        Me.txtName.TabIndex = 11
        '
        'lblPWLabel
        '
        Me.lblPWLabel.AutoSize = True
        Me.lblPWLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblPWLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPWLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPWLabel.Location = New System.Drawing.Point(20, 108)
        Me.lblPWLabel.Name = "lblPWLabel"
        Me.lblPWLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPWLabel.Size = New System.Drawing.Size(60, 14)
        Me.lblPWLabel.TabIndex = 16
        Me.lblPWLabel.Text = "Password:"
        '
        'lblAddressLabel
        '
        Me.lblAddressLabel.AutoSize = True
        Me.lblAddressLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblAddressLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddressLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddressLabel.Location = New System.Drawing.Point(8, 63)
        Me.lblAddressLabel.Name = "lblAddressLabel"
        Me.lblAddressLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddressLabel.Size = New System.Drawing.Size(52, 14)
        Me.lblAddressLabel.TabIndex = 15
        Me.lblAddressLabel.Text = "Address:"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(8, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(37, 14)
        Me.lblName.TabIndex = 12
        Me.lblName.Text = "Name:"
        '
        'scrAddress
        '
        Me.scrAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.scrAddress.Location = New System.Drawing.Point(62, 60)
        Me.scrAddress.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.scrAddress.Name = "scrAddress"
        Me.scrAddress.Size = New System.Drawing.Size(60, 20)
        Me.scrAddress.TabIndex = 22
        '
        'scrPassword
        '
        Me.scrPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.scrPassword.Location = New System.Drawing.Point(82, 105)
        Me.scrPassword.Maximum = New Decimal(New Integer() {1009, 0, 0, 0})
        Me.scrPassword.Name = "scrPassword"
        Me.scrPassword.Size = New System.Drawing.Size(40, 20)
        Me.scrPassword.TabIndex = 23
        '
        'ComboCntrlerType
        '
        Me.ComboCntrlerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCntrlerType.FormattingEnabled = True
        Me.ComboCntrlerType.Items.AddRange(New Object() {"Protocol Plus", "Protocol 3", "FDC MCT4/B", "FDC 100 Series"})
        Me.ComboCntrlerType.Location = New System.Drawing.Point(132, 105)
        Me.ComboCntrlerType.Name = "ComboCntrlerType"
        Me.ComboCntrlerType.Size = New System.Drawing.Size(100, 21)
        Me.ComboCntrlerType.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(129, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(82, 14)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Controller Type:"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(132, 60)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(100, 20)
        Me.txtIP.TabIndex = 26
        Me.txtIP.Visible = False
        '
        'LblIPaddress
        '
        Me.LblIPaddress.AutoSize = True
        Me.LblIPaddress.BackColor = System.Drawing.Color.Transparent
        Me.LblIPaddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblIPaddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblIPaddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblIPaddress.Location = New System.Drawing.Point(129, 44)
        Me.LblIPaddress.Name = "LblIPaddress"
        Me.LblIPaddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblIPaddress.Size = New System.Drawing.Size(61, 14)
        Me.LblIPaddress.TabIndex = 27
        Me.LblIPaddress.Text = "IP address:"
        Me.LblIPaddress.Visible = False
        '
        'labEthNote
        '
        Me.labEthNote.AutoSize = True
        Me.labEthNote.ForeColor = System.Drawing.Color.Red
        Me.labEthNote.Location = New System.Drawing.Point(34, 235)
        Me.labEthNote.Name = "labEthNote"
        Me.labEthNote.Size = New System.Drawing.Size(179, 52)
        Me.labEthNote.TabIndex = 78
        Me.labEthNote.Text = "Important:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Protocol 3 using integrated Ethernet:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Address" & _
    " = 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- IP address = configured IP"
        '
        'frmSetUnit
        '
        Me.AcceptButton = Me.cmdSet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(240, 311)
        Me.Controls.Add(Me.labEthNote)
        Me.Controls.Add(Me.LblIPaddress)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboCntrlerType)
        Me.Controls.Add(Me.scrPassword)
        Me.Controls.Add(Me.scrAddress)
        Me.Controls.Add(Me.cmdSet)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkEnableComm)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblPWLabel)
        Me.Controls.Add(Me.lblAddressLabel)
        Me.Controls.Add(Me.lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetUnit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Controller Setup"
        CType(Me.scrAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.scrPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
	Public WithEvents cmdSet As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents chkEnableComm As System.Windows.Forms.CheckBox
	Public WithEvents txtName As System.Windows.Forms.TextBox
	Public WithEvents lblPWLabel As System.Windows.Forms.Label
	Public WithEvents lblAddressLabel As System.Windows.Forms.Label
	Public WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents scrAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents scrPassword As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboCntrlerType As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Public WithEvents LblIPaddress As System.Windows.Forms.Label
    Friend WithEvents labEthNote As System.Windows.Forms.Label
#End Region 
End Class
