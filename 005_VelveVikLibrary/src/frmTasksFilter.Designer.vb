<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTasksFilter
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
	Public WithEvents chkCompleted As System.Windows.Forms.CheckBox
	Public WithEvents chkFilter As System.Windows.Forms.CheckBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdResend As System.Windows.Forms.Button
  Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTasksFilter))
Me.chkCompleted = New System.Windows.Forms.CheckBox
Me.chkFilter = New System.Windows.Forms.CheckBox
Me.cmdCancel = New System.Windows.Forms.Button
Me.cmdResend = New System.Windows.Forms.Button
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.chkDeferred = New System.Windows.Forms.CheckBox
Me.chkInProgress = New System.Windows.Forms.CheckBox
Me.chkNotStarted = New System.Windows.Forms.CheckBox
Me.Label3 = New System.Windows.Forms.Label
Me.lblInformation = New System.Windows.Forms.Label
Me.SuspendLayout()
'
'chkCompleted
'
Me.chkCompleted.BackColor = System.Drawing.SystemColors.Control
Me.chkCompleted.Cursor = System.Windows.Forms.Cursors.Default
Me.chkCompleted.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkCompleted.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkCompleted.Location = New System.Drawing.Point(12, 161)
Me.chkCompleted.Name = "chkCompleted"
Me.chkCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkCompleted.Size = New System.Drawing.Size(145, 17)
Me.chkCompleted.TabIndex = 12
Me.chkCompleted.Text = "?Completed"
Me.chkCompleted.UseVisualStyleBackColor = False
'
'chkFilter
'
Me.chkFilter.BackColor = System.Drawing.SystemColors.Control
Me.chkFilter.Checked = True
Me.chkFilter.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkFilter.Cursor = System.Windows.Forms.Cursors.Default
Me.chkFilter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkFilter.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkFilter.Location = New System.Drawing.Point(172, 113)
Me.chkFilter.Name = "chkFilter"
Me.chkFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkFilter.Size = New System.Drawing.Size(167, 19)
Me.chkFilter.TabIndex = 11
Me.chkFilter.Text = "?Waiting on someone else"
Me.chkFilter.UseVisualStyleBackColor = False
'
'cmdCancel
'
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(172, 209)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
Me.cmdCancel.TabIndex = 10
Me.cmdCancel.Text = "?Cancel"
Me.cmdCancel.UseVisualStyleBackColor = False
'
'cmdResend
'
Me.cmdResend.BackColor = System.Drawing.SystemColors.Control
Me.cmdResend.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdResend.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.cmdResend.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdResend.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdResend.Location = New System.Drawing.Point(76, 209)
Me.cmdResend.Name = "cmdResend"
Me.cmdResend.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdResend.Size = New System.Drawing.Size(75, 24)
Me.cmdResend.TabIndex = 9
Me.cmdResend.Text = "?Send"
Me.cmdResend.UseVisualStyleBackColor = False
'
'chkDeferred
'
Me.chkDeferred.BackColor = System.Drawing.SystemColors.Control
Me.chkDeferred.Checked = True
Me.chkDeferred.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkDeferred.Cursor = System.Windows.Forms.Cursors.Default
Me.chkDeferred.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkDeferred.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkDeferred.Location = New System.Drawing.Point(172, 137)
Me.chkDeferred.Name = "chkDeferred"
Me.chkDeferred.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkDeferred.Size = New System.Drawing.Size(169, 17)
Me.chkDeferred.TabIndex = 15
Me.chkDeferred.Text = "?Deferred"
Me.chkDeferred.UseVisualStyleBackColor = False
'
'chkInProgress
'
Me.chkInProgress.BackColor = System.Drawing.SystemColors.Control
Me.chkInProgress.Checked = True
Me.chkInProgress.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkInProgress.Cursor = System.Windows.Forms.Cursors.Default
Me.chkInProgress.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkInProgress.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkInProgress.Location = New System.Drawing.Point(12, 137)
Me.chkInProgress.Name = "chkInProgress"
Me.chkInProgress.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkInProgress.Size = New System.Drawing.Size(145, 17)
Me.chkInProgress.TabIndex = 14
Me.chkInProgress.Text = "?In Progress"
Me.chkInProgress.UseVisualStyleBackColor = False
'
'chkNotStarted
'
Me.chkNotStarted.BackColor = System.Drawing.SystemColors.Control
Me.chkNotStarted.Checked = True
Me.chkNotStarted.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkNotStarted.Cursor = System.Windows.Forms.Cursors.Default
Me.chkNotStarted.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkNotStarted.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkNotStarted.Location = New System.Drawing.Point(12, 113)
Me.chkNotStarted.Name = "chkNotStarted"
Me.chkNotStarted.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkNotStarted.Size = New System.Drawing.Size(145, 17)
Me.chkNotStarted.TabIndex = 13
Me.chkNotStarted.Text = "?Not Started"
Me.chkNotStarted.UseVisualStyleBackColor = False
'
'Label3
'
Me.Label3.BackColor = System.Drawing.SystemColors.Control
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(12, 81)
Me.Label3.Name = "Label3"
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.Size = New System.Drawing.Size(313, 17)
Me.Label3.TabIndex = 17
Me.Label3.Text = "?Send tasks with the following statuses:"
'
'lblInformation
'
Me.lblInformation.BackColor = System.Drawing.SystemColors.Control
Me.lblInformation.Cursor = System.Windows.Forms.Cursors.Default
Me.lblInformation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblInformation.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblInformation.Location = New System.Drawing.Point(12, 9)
Me.lblInformation.Name = "lblInformation"
Me.lblInformation.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblInformation.Size = New System.Drawing.Size(305, 57)
Me.lblInformation.TabIndex = 16
Me.lblInformation.Text = "?Information"
'
'frmTasksFilter
'
Me.ClientSize = New System.Drawing.Size(330, 244)
Me.ControlBox = False
Me.Controls.Add(Me.chkCompleted)
Me.Controls.Add(Me.chkFilter)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.cmdResend)
Me.Controls.Add(Me.chkDeferred)
Me.Controls.Add(Me.chkInProgress)
Me.Controls.Add(Me.chkNotStarted)
Me.Controls.Add(Me.Label3)
Me.Controls.Add(Me.lblInformation)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Name = "frmTasksFilter"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "?FTApplication.Title - Tasks Filter"
Me.ResumeLayout(False)

End Sub
  Public WithEvents chkDeferred As System.Windows.Forms.CheckBox
  Public WithEvents chkInProgress As System.Windows.Forms.CheckBox
  Public WithEvents chkNotStarted As System.Windows.Forms.CheckBox
  Public WithEvents Label3 As System.Windows.Forms.Label
  Public WithEvents lblInformation As System.Windows.Forms.Label
#End Region 
End Class
