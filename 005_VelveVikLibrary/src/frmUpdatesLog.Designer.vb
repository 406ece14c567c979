<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmUpdatesLog
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdatesLog))
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.frameProgressBar = New System.Windows.Forms.GroupBox
		Me.loadProgressBar = New System.Windows.Forms.ProgressBar
		Me.cmbPeriod = New System.Windows.Forms.ComboBox
		Me.cmbContact = New System.Windows.Forms.ComboBox
		Me.cmbAction = New System.Windows.Forms.ComboBox
		Me.cmbFolder = New System.Windows.Forms.ComboBox
		Me.cmbItemType = New System.Windows.Forms.ComboBox
		Me.txtSearch = New System.Windows.Forms.TextBox
		Me.lstFolders = New System.Windows.Forms.ListBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.timerSearch = New System.Windows.Forms.Timer(Me.components)
		Me.clearSearch = New System.Windows.Forms.Button
		Me.clearFilters = New System.Windows.Forms.Button
		Me.imageList = New System.Windows.Forms.ImageList(Me.components)
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me.lstLogs = New VelveVik.Controls.FTCustomListView
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
		Me.frameProgressBar.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(692, 456)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(81, 25)
		Me.cmdClose.TabIndex = 21
		Me.cmdClose.Text = "?Close"
		Me.cmdClose.UseVisualStyleBackColor = True
		Me.cmdHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(12, 456)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 25)
		Me.cmdHelp.TabIndex = 27
		Me.cmdHelp.Text = "?Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		Me.frameProgressBar.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.frameProgressBar.BackColor = System.Drawing.Color.White
		Me.frameProgressBar.Controls.Add(Me.loadProgressBar)
		Me.frameProgressBar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frameProgressBar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frameProgressBar.Location = New System.Drawing.Point(300, 241)
		Me.frameProgressBar.Name = "frameProgressBar"
		Me.frameProgressBar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frameProgressBar.Size = New System.Drawing.Size(209, 41)
		Me.frameProgressBar.TabIndex = 31
		Me.frameProgressBar.TabStop = False
		Me.frameProgressBar.Text = "Loading list, please wait..."
		Me.frameProgressBar.Visible = False
		Me.loadProgressBar.Location = New System.Drawing.Point(8, 16)
		Me.loadProgressBar.Name = "loadProgressBar"
		Me.loadProgressBar.Size = New System.Drawing.Size(195, 17)
		Me.loadProgressBar.TabIndex = 12
		Me.cmbPeriod.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.cmbPeriod.BackColor = System.Drawing.SystemColors.Window
		Me.cmbPeriod.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbPeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbPeriod.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbPeriod.Location = New System.Drawing.Point(644, 57)
		Me.cmbPeriod.Name = "cmbPeriod"
		Me.cmbPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbPeriod.Size = New System.Drawing.Size(105, 22)
		Me.cmbPeriod.TabIndex = 26
		Me.cmbContact.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.cmbContact.BackColor = System.Drawing.SystemColors.Window
		Me.cmbContact.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbContact.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbContact.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbContact.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbContact.Location = New System.Drawing.Point(532, 57)
		Me.cmbContact.Name = "cmbContact"
		Me.cmbContact.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbContact.Size = New System.Drawing.Size(105, 22)
		Me.cmbContact.TabIndex = 25
		Me.cmbAction.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.cmbAction.BackColor = System.Drawing.SystemColors.Window
		Me.cmbAction.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbAction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbAction.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbAction.Location = New System.Drawing.Point(444, 57)
		Me.cmbAction.Name = "cmbAction"
		Me.cmbAction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbAction.Size = New System.Drawing.Size(81, 22)
		Me.cmbAction.TabIndex = 24
		Me.cmbFolder.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.cmbFolder.BackColor = System.Drawing.SystemColors.Window
		Me.cmbFolder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbFolder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbFolder.Location = New System.Drawing.Point(300, 57)
		Me.cmbFolder.Name = "cmbFolder"
		Me.cmbFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbFolder.Size = New System.Drawing.Size(137, 22)
		Me.cmbFolder.TabIndex = 23
		Me.cmbItemType.BackColor = System.Drawing.SystemColors.Window
		Me.cmbItemType.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbItemType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbItemType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbItemType.Location = New System.Drawing.Point(12, 57)
		Me.cmbItemType.Name = "cmbItemType"
		Me.cmbItemType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbItemType.Size = New System.Drawing.Size(121, 22)
		Me.cmbItemType.TabIndex = 22
		Me.txtSearch.AcceptsReturn = True
		Me.txtSearch.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
		Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.txtSearch.Location = New System.Drawing.Point(524, 10)
		Me.txtSearch.MaxLength = 0
		Me.txtSearch.Name = "txtSearch"
		Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSearch.Size = New System.Drawing.Size(225, 22)
		Me.txtSearch.TabIndex = 29
		Me.txtSearch.TabStop = False
		Me.txtSearch.Tag = "0"
		Me.txtSearch.Text = "?Type keyword here to quick search"
		Me.lstFolders.BackColor = System.Drawing.SystemColors.Window
		Me.lstFolders.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstFolders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstFolders.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstFolders.ItemHeight = 14
		Me.lstFolders.Location = New System.Drawing.Point(300, 81)
		Me.lstFolders.Name = "lstFolders"
		Me.lstFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstFolders.Size = New System.Drawing.Size(113, 18)
		Me.lstFolders.Sorted = True
		Me.lstFolders.TabIndex = 33
		Me.lstFolders.Visible = False
		Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.Label6.BackColor = System.Drawing.Color.White
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(644, 41)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(105, 17)
		Me.Label6.TabIndex = 38
		Me.Label6.Text = "?Date Period:"
		Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.Label5.BackColor = System.Drawing.Color.White
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(532, 41)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(105, 17)
		Me.Label5.TabIndex = 37
		Me.Label5.Text = "?User:"
		Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.Label4.BackColor = System.Drawing.Color.White
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(444, 41)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(81, 17)
		Me.Label4.TabIndex = 36
		Me.Label4.Text = "?Action:"
		Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.Label3.BackColor = System.Drawing.Color.White
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(300, 41)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(137, 17)
		Me.Label3.TabIndex = 35
		Me.Label3.Text = "?Folder:"
		Me.Label2.BackColor = System.Drawing.Color.White
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(12, 41)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(121, 17)
		Me.Label2.TabIndex = 34
		Me.Label2.Text = "?Item type:"
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Blue
		Me.Label1.Location = New System.Drawing.Point(12, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(393, 25)
		Me.Label1.TabIndex = 28
		Me.Label1.Text = "?Updates In Shared Folders"
		Me.timerSearch.Interval = 1
		Me.clearSearch.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.clearSearch.Image = CType(resources.GetObject("clearSearch.Image"), System.Drawing.Image)
		Me.clearSearch.Location = New System.Drawing.Point(751, 9)
		Me.clearSearch.Name = "clearSearch"
		Me.clearSearch.Size = New System.Drawing.Size(21, 23)
		Me.clearSearch.TabIndex = 42
		Me.clearSearch.UseVisualStyleBackColor = True
		Me.clearFilters.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.clearFilters.Image = CType(resources.GetObject("clearFilters.Image"), System.Drawing.Image)
		Me.clearFilters.Location = New System.Drawing.Point(751, 56)
		Me.clearFilters.Name = "clearFilters"
		Me.clearFilters.Size = New System.Drawing.Size(21, 23)
		Me.clearFilters.TabIndex = 43
		Me.clearFilters.UseVisualStyleBackColor = True
		Me.imageList.ImageStream = CType(resources.GetObject("imageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imageList.TransparentColor = System.Drawing.Color.Transparent
		Me.imageList.Images.SetKeyName(0, "arrow_up")
		Me.imageList.Images.SetKeyName(1, "arrow_down")
		Me.imageList.Images.SetKeyName(2, "olMail")
		Me.imageList.Images.SetKeyName(3, "olTask")
		Me.imageList.Images.SetKeyName(4, "olContact")
		Me.imageList.Images.SetKeyName(5, "olAppointment")
		Me.imageList.Images.SetKeyName(6, "olNote")
		Me.imageList.Images.SetKeyName(7, "olJournal")
		Me.imageList.Images.SetKeyName(8, "olDistribution")
		Me.imageList.Images.SetKeyName(9, "add")
		Me.imageList.Images.SetKeyName(10, "delete")
		Me.imageList.Images.SetKeyName(11, "change")
		Me.Picture1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
		Me.Picture1.BackColor = System.Drawing.Color.White
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(507, 11)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(17, 25)
		Me.Picture1.TabIndex = 30
		Me.Picture1.TabStop = False
		Me.lstLogs.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		Me.lstLogs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
		Me.lstLogs.FullRowSelect = True
		Me.lstLogs.GridLines = True
		Me.lstLogs.Location = New System.Drawing.Point(12, 86)
		Me.lstLogs.MultiSelect = False
		Me.lstLogs.Name = "lstLogs"
		Me.lstLogs.OwnerDraw = True
		Me.lstLogs.Size = New System.Drawing.Size(760, 364)
		Me.lstLogs.SmallImageList = Me.imageList
		Me.lstLogs.TabIndex = 44
		Me.lstLogs.UseCompatibleStateImageBehavior = False
		Me.lstLogs.View = System.Windows.Forms.View.Details
		Me.ColumnHeader1.Width = 286
		Me.ColumnHeader2.Width = 146
		Me.ColumnHeader3.Width = 87
		Me.ColumnHeader4.Width = 113
		Me.ColumnHeader5.Width = 124
		Me.ColumnHeader6.Width = 0
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(786, 491)
		Me.Controls.Add(Me.frameProgressBar)
		Me.Controls.Add(Me.lstLogs)
		Me.Controls.Add(Me.clearFilters)
		Me.Controls.Add(Me.clearSearch)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmbPeriod)
		Me.Controls.Add(Me.cmbContact)
		Me.Controls.Add(Me.cmbAction)
		Me.Controls.Add(Me.cmbFolder)
		Me.Controls.Add(Me.cmbItemType)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.txtSearch)
		Me.Controls.Add(Me.lstFolders)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimumSize = New System.Drawing.Size(802, 529)
		Me.Name = "frmUpdatesLog"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.frameProgressBar.ResumeLayout(False)
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents frameProgressBar As System.Windows.Forms.GroupBox
	Public WithEvents cmbPeriod As System.Windows.Forms.ComboBox
	Public WithEvents cmbContact As System.Windows.Forms.ComboBox
	Public WithEvents cmbAction As System.Windows.Forms.ComboBox
	Public WithEvents cmbFolder As System.Windows.Forms.ComboBox
	Public WithEvents cmbItemType As System.Windows.Forms.ComboBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents lstFolders As System.Windows.Forms.ListBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents timerSearch As System.Windows.Forms.Timer
	Friend WithEvents loadProgressBar As System.Windows.Forms.ProgressBar
	Friend WithEvents clearSearch As System.Windows.Forms.Button
	Friend WithEvents clearFilters As System.Windows.Forms.Button
	Friend WithEvents imageList As System.Windows.Forms.ImageList
	Friend WithEvents lstLogs As VelveVik.Controls.FTCustomListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
#End Region 
End Class
