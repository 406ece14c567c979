<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoveFolder
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoveFolder))
Me.Frame1 = New System.Windows.Forms.GroupBox
Me.Picture1 = New System.Windows.Forms.Panel
Me.cmdBrowse = New System.Windows.Forms.Button
Me.txtPath = New System.Windows.Forms.TextBox
Me.Label2 = New System.Windows.Forms.Label
Me.lblPath = New System.Windows.Forms.Label
Me.optLeave = New System.Windows.Forms.RadioButton
Me.optMove = New System.Windows.Forms.RadioButton
Me.imgIcon = New System.Windows.Forms.PictureBox
Me.cmdHelp = New System.Windows.Forms.Button
Me.cmdMove = New System.Windows.Forms.Button
Me.cmdCancel = New System.Windows.Forms.Button
Me.optCopy = New System.Windows.Forms.RadioButton
Me.Frame2 = New System.Windows.Forms.GroupBox
Me.Picture2 = New System.Windows.Forms.Panel
Me.Label1 = New System.Windows.Forms.Label
Me.Frame1.SuspendLayout()
Me.Picture1.SuspendLayout()
CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Frame2.SuspendLayout()
Me.Picture2.SuspendLayout()
Me.SuspendLayout()
'
'Frame1
'
Me.Frame1.BackColor = System.Drawing.SystemColors.Control
Me.Frame1.Controls.Add(Me.Picture1)
Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame1.Location = New System.Drawing.Point(12, 65)
Me.Frame1.Name = "Frame1"
Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame1.Size = New System.Drawing.Size(433, 121)
Me.Frame1.TabIndex = 18
Me.Frame1.TabStop = False
Me.Frame1.Text = "? Select the folder where to move shared data:"
'
'Picture1
'
Me.Picture1.BackColor = System.Drawing.SystemColors.Control
Me.Picture1.Controls.Add(Me.cmdBrowse)
Me.Picture1.Controls.Add(Me.txtPath)
Me.Picture1.Controls.Add(Me.Label2)
Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
Me.Picture1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Picture1.Location = New System.Drawing.Point(8, 16)
Me.Picture1.Name = "Picture1"
Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Picture1.Size = New System.Drawing.Size(417, 97)
Me.Picture1.TabIndex = 3
Me.Picture1.TabStop = True
'
'cmdBrowse
'
Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdBrowse.Location = New System.Drawing.Point(368, 6)
Me.cmdBrowse.Name = "cmdBrowse"
Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdBrowse.Size = New System.Drawing.Size(41, 25)
Me.cmdBrowse.TabIndex = 5
Me.cmdBrowse.Text = "?..."
Me.cmdBrowse.UseVisualStyleBackColor = True
'
'txtPath
'
Me.txtPath.AcceptsReturn = True
Me.txtPath.BackColor = System.Drawing.SystemColors.Window
Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtPath.Enabled = False
Me.txtPath.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtPath.Location = New System.Drawing.Point(8, 8)
Me.txtPath.MaxLength = 0
Me.txtPath.Name = "txtPath"
Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtPath.Size = New System.Drawing.Size(337, 20)
Me.txtPath.TabIndex = 4
'
'Label2
'
Me.Label2.BackColor = System.Drawing.SystemColors.Control
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(8, 48)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(401, 41)
Me.Label2.TabIndex = 6
Me.Label2.Text = "?Note: Selected folder, where the shared data will be moved, must be of the same" & _
" type as the sourcefolder."
'
'lblPath
'
Me.lblPath.BackColor = System.Drawing.SystemColors.Control
Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
Me.lblPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblPath.Location = New System.Drawing.Point(37, 33)
Me.lblPath.Name = "lblPath"
Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblPath.Size = New System.Drawing.Size(408, 17)
Me.lblPath.TabIndex = 17
Me.lblPath.Text = "Folder path"
'
'optLeave
'
Me.optLeave.BackColor = System.Drawing.SystemColors.Control
Me.optLeave.Cursor = System.Windows.Forms.Cursors.Default
Me.optLeave.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optLeave.ForeColor = System.Drawing.SystemColors.ControlText
Me.optLeave.Location = New System.Drawing.Point(8, 56)
Me.optLeave.Name = "optLeave"
Me.optLeave.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optLeave.Size = New System.Drawing.Size(408, 17)
Me.optLeave.TabIndex = 11
Me.optLeave.TabStop = True
Me.optLeave.Text = "? Leave items, do not copy them to new folder"
Me.optLeave.UseVisualStyleBackColor = False
'
'optMove
'
Me.optMove.BackColor = System.Drawing.SystemColors.Control
Me.optMove.Cursor = System.Windows.Forms.Cursors.Default
Me.optMove.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optMove.ForeColor = System.Drawing.SystemColors.ControlText
Me.optMove.Location = New System.Drawing.Point(8, 32)
Me.optMove.Name = "optMove"
Me.optMove.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optMove.Size = New System.Drawing.Size(408, 17)
Me.optMove.TabIndex = 10
Me.optMove.TabStop = True
Me.optMove.Text = "? Move items into the new folder"
Me.optMove.UseVisualStyleBackColor = False
'
'imgIcon
'
Me.imgIcon.BackColor = System.Drawing.SystemColors.Control
Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
Me.imgIcon.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.imgIcon.ForeColor = System.Drawing.SystemColors.ControlText
Me.imgIcon.Location = New System.Drawing.Point(12, 33)
Me.imgIcon.Name = "imgIcon"
Me.imgIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.imgIcon.Size = New System.Drawing.Size(25, 17)
Me.imgIcon.TabIndex = 23
Me.imgIcon.TabStop = False
'
'cmdHelp
'
Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdHelp.Location = New System.Drawing.Point(20, 313)
Me.cmdHelp.Name = "cmdHelp"
Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdHelp.Size = New System.Drawing.Size(65, 25)
Me.cmdHelp.TabIndex = 22
Me.cmdHelp.Text = "Help"
Me.cmdHelp.UseVisualStyleBackColor = True
'
'cmdMove
'
Me.cmdMove.BackColor = System.Drawing.SystemColors.Control
Me.cmdMove.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdMove.Enabled = False
Me.cmdMove.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdMove.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdMove.Location = New System.Drawing.Point(276, 313)
Me.cmdMove.Name = "cmdMove"
Me.cmdMove.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdMove.Size = New System.Drawing.Size(73, 25)
Me.cmdMove.TabIndex = 21
Me.cmdMove.Text = "&Move"
Me.cmdMove.UseVisualStyleBackColor = True
'
'cmdCancel
'
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(364, 313)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
Me.cmdCancel.TabIndex = 20
Me.cmdCancel.Text = "Cancel"
Me.cmdCancel.UseVisualStyleBackColor = True
'
'optCopy
'
Me.optCopy.BackColor = System.Drawing.SystemColors.Control
Me.optCopy.Checked = True
Me.optCopy.Cursor = System.Windows.Forms.Cursors.Default
Me.optCopy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optCopy.ForeColor = System.Drawing.SystemColors.ControlText
Me.optCopy.Location = New System.Drawing.Point(8, 8)
Me.optCopy.Name = "optCopy"
Me.optCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.optCopy.Size = New System.Drawing.Size(404, 17)
Me.optCopy.TabIndex = 9
Me.optCopy.TabStop = True
Me.optCopy.Text = "? Copy items into the new folder"
Me.optCopy.UseVisualStyleBackColor = False
'
'Frame2
'
Me.Frame2.BackColor = System.Drawing.SystemColors.Control
Me.Frame2.Controls.Add(Me.Picture2)
Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame2.Location = New System.Drawing.Point(12, 201)
Me.Frame2.Name = "Frame2"
Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame2.Size = New System.Drawing.Size(433, 105)
Me.Frame2.TabIndex = 19
Me.Frame2.TabStop = False
Me.Frame2.Text = "? Select what should be done with items in corrent folder"
'
'Picture2
'
Me.Picture2.BackColor = System.Drawing.SystemColors.Control
Me.Picture2.Controls.Add(Me.optLeave)
Me.Picture2.Controls.Add(Me.optMove)
Me.Picture2.Controls.Add(Me.optCopy)
Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
Me.Picture2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Picture2.Location = New System.Drawing.Point(8, 16)
Me.Picture2.Name = "Picture2"
Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Picture2.Size = New System.Drawing.Size(417, 81)
Me.Picture2.TabIndex = 8
Me.Picture2.TabStop = True
'
'Label1
'
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(12, 9)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(433, 17)
Me.Label1.TabIndex = 16
Me.Label1.Text = "?Source folder:"
'
'frmMoveFolder
'
Me.ClientSize = New System.Drawing.Size(457, 344)
Me.ControlBox = False
Me.Controls.Add(Me.Frame1)
Me.Controls.Add(Me.lblPath)
Me.Controls.Add(Me.imgIcon)
Me.Controls.Add(Me.cmdHelp)
Me.Controls.Add(Me.cmdMove)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.Frame2)
Me.Controls.Add(Me.Label1)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Name = "frmMoveFolder"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "?FTApplication.Title"
Me.Frame1.ResumeLayout(False)
Me.Picture1.ResumeLayout(False)
Me.Picture1.PerformLayout()
CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
Me.Frame2.ResumeLayout(False)
Me.Picture2.ResumeLayout(False)
Me.ResumeLayout(False)

End Sub
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents lblPath As System.Windows.Forms.Label
	Public WithEvents optLeave As System.Windows.Forms.RadioButton
	Public WithEvents optMove As System.Windows.Forms.RadioButton
	Public WithEvents imgIcon As System.Windows.Forms.PictureBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdMove As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents optCopy As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Picture2 As System.Windows.Forms.Panel
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents cmdBrowse As System.Windows.Forms.Button
	Public WithEvents txtPath As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
#End Region 
End Class
