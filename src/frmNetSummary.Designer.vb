<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetSummary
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
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.grdNetSummary = New System.Windows.Forms.DataGridView()
		Me.Column1 = New System.Windows.Forms.DataGridViewButtonColumn()
		Me.Panel1 = New System.Windows.Forms.Panel()
		CType(Me.grdNetSummary, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblTitle
		'
		Me.lblTitle.AutoSize = True
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitle.Location = New System.Drawing.Point(3, 4)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(249, 19)
		Me.lblTitle.TabIndex = 4
		Me.lblTitle.Text = "Controllers (double-click Name)"
		'
		'grdNetSummary
		'
		Me.grdNetSummary.AllowUserToAddRows = False
		Me.grdNetSummary.AllowUserToDeleteRows = False
		Me.grdNetSummary.AllowUserToResizeColumns = False
		Me.grdNetSummary.AllowUserToResizeRows = False
		Me.grdNetSummary.CausesValidation = False
		Me.grdNetSummary.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
		Me.grdNetSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.grdNetSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
		Me.grdNetSummary.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.grdNetSummary.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.grdNetSummary.Location = New System.Drawing.Point(0, 52)
		Me.grdNetSummary.MultiSelect = False
		Me.grdNetSummary.Name = "grdNetSummary"
		Me.grdNetSummary.ReadOnly = True
		Me.grdNetSummary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.grdNetSummary.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.grdNetSummary.Size = New System.Drawing.Size(284, 184)
		Me.grdNetSummary.TabIndex = 5
		'
		'Column1
		'
		Me.Column1.HeaderText = ""
		Me.Column1.Name = "Column1"
		Me.Column1.ReadOnly = True
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.grdNetSummary)
		Me.Panel1.Controls.Add(Me.lblTitle)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(284, 236)
		Me.Panel1.TabIndex = 6
		'
		'frmNetSummary
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(284, 236)
		Me.Controls.Add(Me.Panel1)
		Me.MaximizeBox = False
		Me.Name = "frmNetSummary"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Network Summary"
		CType(Me.grdNetSummary, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents lblTitle As Label
	Public WithEvents ToolTip1 As ToolTip
	Friend WithEvents grdNetSummary As DataGridView
	Friend WithEvents Panel1 As Panel
	Friend WithEvents Column1 As DataGridViewButtonColumn
End Class
