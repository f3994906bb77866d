<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
        Me.tabSetup = New System.Windows.Forms.TabControl()
        Me._tabSetup_TabPage0 = New System.Windows.Forms.TabPage()
        Me.PortRefresh = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBPorts = New System.Windows.Forms.ComboBox()
        Me.chkExtTO = New System.Windows.Forms.CheckBox()
        Me.fraBaud = New System.Windows.Forms.GroupBox()
        Me.optBaud_6 = New System.Windows.Forms.RadioButton()
        Me.optBaud_5 = New System.Windows.Forms.RadioButton()
        Me.optBaud_0 = New System.Windows.Forms.RadioButton()
        Me.optBaud_1 = New System.Windows.Forms.RadioButton()
        Me.optBaud_2 = New System.Windows.Forms.RadioButton()
        Me.optBaud_3 = New System.Windows.Forms.RadioButton()
        Me.optBaud_4 = New System.Windows.Forms.RadioButton()
        Me.fraParity = New System.Windows.Forms.GroupBox()
        Me.optParity_0 = New System.Windows.Forms.RadioButton()
        Me.optParity_1 = New System.Windows.Forms.RadioButton()
        Me.optParity_2 = New System.Windows.Forms.RadioButton()
        Me._tabSetup_TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdSummary = New System.Windows.Forms.DataGridView()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.cmdRestore = New System.Windows.Forms.Button()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.tabSetup.SuspendLayout()
        Me._tabSetup_TabPage0.SuspendLayout()
        Me.fraBaud.SuspendLayout()
        Me.fraParity.SuspendLayout()
        Me._tabSetup_TabPage1.SuspendLayout()
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me._tabSetup_TabPage0)
        Me.tabSetup.Controls.Add(Me._tabSetup_TabPage1)
        Me.tabSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSetup.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabSetup.Location = New System.Drawing.Point(12, 12)
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.SelectedIndex = 2
        Me.tabSetup.Size = New System.Drawing.Size(449, 319)
        Me.tabSetup.TabIndex = 2
        '
        '_tabSetup_TabPage0
        '
        Me._tabSetup_TabPage0.Controls.Add(Me.PortRefresh)
        Me._tabSetup_TabPage0.Controls.Add(Me.Label9)
        Me._tabSetup_TabPage0.Controls.Add(Me.CBPorts)
        Me._tabSetup_TabPage0.Controls.Add(Me.chkExtTO)
        Me._tabSetup_TabPage0.Controls.Add(Me.fraBaud)
        Me._tabSetup_TabPage0.Controls.Add(Me.fraParity)
        Me._tabSetup_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._tabSetup_TabPage0.Name = "_tabSetup_TabPage0"
        Me._tabSetup_TabPage0.Size = New System.Drawing.Size(441, 293)
        Me._tabSetup_TabPage0.TabIndex = 0
        Me._tabSetup_TabPage0.Text = "Comm Setup"
        '
        'PortRefresh
        '
        Me.PortRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.PortRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.PortRefresh.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PortRefresh.Location = New System.Drawing.Point(53, 148)
        Me.PortRefresh.Name = "PortRefresh"
        Me.PortRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PortRefresh.Size = New System.Drawing.Size(66, 25)
        Me.PortRefresh.TabIndex = 91
        Me.PortRefresh.Text = "REFRESH"
        Me.PortRefresh.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(50, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 14)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "Port Selection"
        '
        'CBPorts
        '
        Me.CBPorts.FormattingEnabled = True
        Me.CBPorts.Location = New System.Drawing.Point(42, 120)
        Me.CBPorts.MaxDropDownItems = 20
        Me.CBPorts.Name = "CBPorts"
        Me.CBPorts.Size = New System.Drawing.Size(89, 22)
        Me.CBPorts.Sorted = True
        Me.CBPorts.TabIndex = 75
        '
        'chkExtTO
        '
        Me.chkExtTO.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtTO.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkExtTO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtTO.Location = New System.Drawing.Point(148, 254)
        Me.chkExtTO.Name = "chkExtTO"
        Me.chkExtTO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExtTO.Size = New System.Drawing.Size(169, 25)
        Me.chkExtTO.TabIndex = 74
        Me.chkExtTO.Text = "Use Long Timeout Delay"
        Me.chkExtTO.UseVisualStyleBackColor = False
        '
        'fraBaud
        '
        Me.fraBaud.BackColor = System.Drawing.SystemColors.Control
        Me.fraBaud.Controls.Add(Me.optBaud_6)
        Me.fraBaud.Controls.Add(Me.optBaud_5)
        Me.fraBaud.Controls.Add(Me.optBaud_0)
        Me.fraBaud.Controls.Add(Me.optBaud_1)
        Me.fraBaud.Controls.Add(Me.optBaud_2)
        Me.fraBaud.Controls.Add(Me.optBaud_3)
        Me.fraBaud.Controls.Add(Me.optBaud_4)
        Me.fraBaud.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBaud.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBaud.Location = New System.Drawing.Point(180, 81)
        Me.fraBaud.Name = "fraBaud"
        Me.fraBaud.Padding = New System.Windows.Forms.Padding(0)
        Me.fraBaud.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBaud.Size = New System.Drawing.Size(97, 146)
        Me.fraBaud.TabIndex = 63
        Me.fraBaud.TabStop = False
        Me.fraBaud.Text = " Baud Rate "
        '
        'optBaud_6
        '
        Me.optBaud_6.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_6.Location = New System.Drawing.Point(16, 120)
        Me.optBaud_6.Name = "optBaud_6"
        Me.optBaud_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_6.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_6.TabIndex = 12
        Me.optBaud_6.Text = "115.2 K"
        Me.optBaud_6.UseVisualStyleBackColor = False
        '
        'optBaud_5
        '
        Me.optBaud_5.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_5.Location = New System.Drawing.Point(16, 104)
        Me.optBaud_5.Name = "optBaud_5"
        Me.optBaud_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_5.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_5.TabIndex = 11
        Me.optBaud_5.Text = "57.6 K"
        Me.optBaud_5.UseVisualStyleBackColor = False
        '
        'optBaud_0
        '
        Me.optBaud_0.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_0.Location = New System.Drawing.Point(16, 23)
        Me.optBaud_0.Name = "optBaud_0"
        Me.optBaud_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_0.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_0.TabIndex = 6
        Me.optBaud_0.Text = "2400"
        Me.optBaud_0.UseVisualStyleBackColor = False
        '
        'optBaud_1
        '
        Me.optBaud_1.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_1.Location = New System.Drawing.Point(16, 40)
        Me.optBaud_1.Name = "optBaud_1"
        Me.optBaud_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_1.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_1.TabIndex = 7
        Me.optBaud_1.Text = "4800"
        Me.optBaud_1.UseVisualStyleBackColor = False
        '
        'optBaud_2
        '
        Me.optBaud_2.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_2.Location = New System.Drawing.Point(16, 56)
        Me.optBaud_2.Name = "optBaud_2"
        Me.optBaud_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_2.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_2.TabIndex = 8
        Me.optBaud_2.Text = "9600"
        Me.optBaud_2.UseVisualStyleBackColor = False
        '
        'optBaud_3
        '
        Me.optBaud_3.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_3.Location = New System.Drawing.Point(16, 72)
        Me.optBaud_3.Name = "optBaud_3"
        Me.optBaud_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_3.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_3.TabIndex = 9
        Me.optBaud_3.Text = "19.2 K"
        Me.optBaud_3.UseVisualStyleBackColor = False
        '
        'optBaud_4
        '
        Me.optBaud_4.BackColor = System.Drawing.SystemColors.Control
        Me.optBaud_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBaud_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBaud_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBaud_4.Location = New System.Drawing.Point(16, 88)
        Me.optBaud_4.Name = "optBaud_4"
        Me.optBaud_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBaud_4.Size = New System.Drawing.Size(73, 15)
        Me.optBaud_4.TabIndex = 10
        Me.optBaud_4.Text = "38.4 K"
        Me.optBaud_4.UseVisualStyleBackColor = False
        '
        'fraParity
        '
        Me.fraParity.BackColor = System.Drawing.SystemColors.Control
        Me.fraParity.Controls.Add(Me.optParity_0)
        Me.fraParity.Controls.Add(Me.optParity_1)
        Me.fraParity.Controls.Add(Me.optParity_2)
        Me.fraParity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParity.Location = New System.Drawing.Point(276, 81)
        Me.fraParity.Name = "fraParity"
        Me.fraParity.Padding = New System.Windows.Forms.Padding(0)
        Me.fraParity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraParity.Size = New System.Drawing.Size(97, 113)
        Me.fraParity.TabIndex = 64
        Me.fraParity.TabStop = False
        Me.fraParity.Text = " Parity Option "
        '
        'optParity_0
        '
        Me.optParity_0.BackColor = System.Drawing.SystemColors.Control
        Me.optParity_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optParity_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParity_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParity_0.Location = New System.Drawing.Point(16, 24)
        Me.optParity_0.Name = "optParity_0"
        Me.optParity_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optParity_0.Size = New System.Drawing.Size(73, 17)
        Me.optParity_0.TabIndex = 11
        Me.optParity_0.Text = "None"
        Me.optParity_0.UseVisualStyleBackColor = False
        '
        'optParity_1
        '
        Me.optParity_1.BackColor = System.Drawing.SystemColors.Control
        Me.optParity_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optParity_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParity_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParity_1.Location = New System.Drawing.Point(16, 40)
        Me.optParity_1.Name = "optParity_1"
        Me.optParity_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optParity_1.Size = New System.Drawing.Size(73, 17)
        Me.optParity_1.TabIndex = 12
        Me.optParity_1.Text = "Odd"
        Me.optParity_1.UseVisualStyleBackColor = False
        '
        'optParity_2
        '
        Me.optParity_2.BackColor = System.Drawing.SystemColors.Control
        Me.optParity_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optParity_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParity_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParity_2.Location = New System.Drawing.Point(16, 56)
        Me.optParity_2.Name = "optParity_2"
        Me.optParity_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optParity_2.Size = New System.Drawing.Size(73, 17)
        Me.optParity_2.TabIndex = 13
        Me.optParity_2.Text = "Even"
        Me.optParity_2.UseVisualStyleBackColor = False
        '
        '_tabSetup_TabPage1
        '
        Me._tabSetup_TabPage1.Controls.Add(Me.grdSummary)
        Me._tabSetup_TabPage1.Controls.Add(Me.cmdEdit)
        Me._tabSetup_TabPage1.Controls.Add(Me.cmdInsert)
        Me._tabSetup_TabPage1.Controls.Add(Me.cmdDelete)
        Me._tabSetup_TabPage1.Controls.Add(Me.lblSummary)
        Me._tabSetup_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._tabSetup_TabPage1.Name = "_tabSetup_TabPage1"
        Me._tabSetup_TabPage1.Size = New System.Drawing.Size(441, 293)
        Me._tabSetup_TabPage1.TabIndex = 1
        Me._tabSetup_TabPage1.Text = "Network"
        '
        'grdSummary
        '
        Me.grdSummary.AllowDrop = True
        Me.grdSummary.AllowUserToAddRows = False
        Me.grdSummary.AllowUserToDeleteRows = False
        Me.grdSummary.AllowUserToResizeColumns = False
        Me.grdSummary.AllowUserToResizeRows = False
        Me.grdSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSummary.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdSummary.Location = New System.Drawing.Point(10, 25)
        Me.grdSummary.MultiSelect = False
        Me.grdSummary.Name = "grdSummary"
        Me.grdSummary.RowHeadersVisible = False
        Me.grdSummary.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdSummary.Size = New System.Drawing.Size(420, 200)
        Me.grdSummary.TabIndex = 72
        '
        'cmdEdit
        '
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit.Location = New System.Drawing.Point(176, 240)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(73, 41)
        Me.cmdEdit.TabIndex = 16
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.UseVisualStyleBackColor = False
        '
        'cmdInsert
        '
        Me.cmdInsert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInsert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInsert.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInsert.Location = New System.Drawing.Point(72, 240)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInsert.Size = New System.Drawing.Size(73, 41)
        Me.cmdInsert.TabIndex = 15
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(280, 240)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(73, 41)
        Me.cmdDelete.TabIndex = 17
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'lblSummary
        '
        Me.lblSummary.AutoSize = True
        Me.lblSummary.BackColor = System.Drawing.Color.Transparent
        Me.lblSummary.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSummary.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSummary.Location = New System.Drawing.Point(10, 5)
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSummary.Size = New System.Drawing.Size(131, 16)
        Me.lblSummary.TabIndex = 42
        Me.lblSummary.Text = "Controller Network:"
        '
        'cmdRestore
        '
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRestore.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRestore.Location = New System.Drawing.Point(272, 337)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRestore.Size = New System.Drawing.Size(97, 41)
        Me.cmdRestore.TabIndex = 23
        Me.cmdRestore.Text = "Restore"
        Me.cmdRestore.UseVisualStyleBackColor = False
        '
        'cmdAccept
        '
        Me.cmdAccept.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAccept.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAccept.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAccept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAccept.Location = New System.Drawing.Point(88, 337)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAccept.Size = New System.Drawing.Size(97, 41)
        Me.cmdAccept.TabIndex = 22
        Me.cmdAccept.Text = "Accept"
        Me.cmdAccept.UseVisualStyleBackColor = False
        '
        'frmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 385)
        Me.Controls.Add(Me.tabSetup)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.cmdRestore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.ShowIcon = False
        Me.Text = "Protocol Manager Setup"
        Me.tabSetup.ResumeLayout(False)
        Me._tabSetup_TabPage0.ResumeLayout(False)
        Me._tabSetup_TabPage0.PerformLayout()
        Me.fraBaud.ResumeLayout(False)
        Me.fraParity.ResumeLayout(False)
        Me._tabSetup_TabPage1.ResumeLayout(False)
        Me._tabSetup_TabPage1.PerformLayout()
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabSetup As System.Windows.Forms.TabControl
    Public WithEvents _tabSetup_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkExtTO As System.Windows.Forms.CheckBox
    Public WithEvents fraBaud As System.Windows.Forms.GroupBox
    Public WithEvents optBaud_0 As System.Windows.Forms.RadioButton
    Public WithEvents optBaud_1 As System.Windows.Forms.RadioButton
    Public WithEvents optBaud_2 As System.Windows.Forms.RadioButton
    Public WithEvents optBaud_3 As System.Windows.Forms.RadioButton
    Public WithEvents optBaud_4 As System.Windows.Forms.RadioButton
    Public WithEvents fraParity As System.Windows.Forms.GroupBox
    Public WithEvents optParity_0 As System.Windows.Forms.RadioButton
    Public WithEvents optParity_1 As System.Windows.Forms.RadioButton
    Public WithEvents optParity_2 As System.Windows.Forms.RadioButton
    Public WithEvents _tabSetup_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents cmdInsert As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents lblSummary As System.Windows.Forms.Label
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents grdSummary As System.Windows.Forms.DataGridView
    Friend WithEvents CBPorts As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents PortRefresh As System.Windows.Forms.Button
    Public WithEvents optBaud_6 As System.Windows.Forms.RadioButton
    Public WithEvents optBaud_5 As System.Windows.Forms.RadioButton
End Class
