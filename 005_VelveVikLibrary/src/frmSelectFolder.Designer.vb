<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectFolder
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

	Public WithEvents arrow2 As System.Windows.Forms.PictureBox
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents arrow1 As System.Windows.Forms.PictureBox
	Public WithEvents lstShare As System.Windows.Forms.ComboBox
	Public WithEvents cmdChange As System.Windows.Forms.Button
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Text1 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents img1 As System.Windows.Forms.PictureBox
	Public WithEvents Label4 As System.Windows.Forms.GroupBox
	Public WithEvents FolderIcon As System.Windows.Forms.PictureBox
	Public WithEvents Picture2 As System.Windows.Forms.Panel
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Picture3 As System.Windows.Forms.PictureBox
	Public WithEvents img2 As System.Windows.Forms.PictureBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectFolder))
		Me.Picture1 = New System.Windows.Forms.Panel()
		Me.arrow2 = New System.Windows.Forms.PictureBox()
		Me.arrow1 = New System.Windows.Forms.PictureBox()
		Me.lstShare = New System.Windows.Forms.ComboBox()
		Me.cmdChange = New System.Windows.Forms.Button()
		Me.Text2 = New System.Windows.Forms.TextBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Text1 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.Line2 = New System.Windows.Forms.Label()
		Me.Line1 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.GroupBox()
		Me.img1 = New System.Windows.Forms.PictureBox()
		Me.Picture2 = New System.Windows.Forms.Panel()
		Me.FolderIcon = New System.Windows.Forms.PictureBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Picture3 = New System.Windows.Forms.PictureBox()
		Me.img2 = New System.Windows.Forms.PictureBox()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Picture1.SuspendLayout()
		CType(Me.arrow2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.arrow1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Label4.SuspendLayout()
		CType(Me.img1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture2.SuspendLayout()
		CType(Me.FolderIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.img2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.Controls.Add(Me.arrow2)
		Me.Picture1.Controls.Add(Me.arrow1)
		Me.Picture1.Controls.Add(Me.lstShare)
		Me.Picture1.Controls.Add(Me.cmdChange)
		Me.Picture1.Controls.Add(Me.Text2)
		Me.Picture1.Controls.Add(Me.Label11)
		Me.Picture1.Controls.Add(Me.Label10)
		Me.Picture1.Controls.Add(Me.Label9)
		Me.Picture1.Controls.Add(Me.Text1)
		Me.Picture1.Controls.Add(Me.Label6)
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(8, 16)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(513, 185)
		Me.Picture1.TabIndex = 5
		Me.Picture1.TabStop = True
		'
		'arrow2
		'
		Me.arrow2.BackColor = System.Drawing.SystemColors.Control
		Me.arrow2.Cursor = System.Windows.Forms.Cursors.Default
		Me.arrow2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.arrow2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.arrow2.Image = CType(resources.GetObject("arrow2.Image"), System.Drawing.Image)
		Me.arrow2.Location = New System.Drawing.Point(32, 32)
		Me.arrow2.Name = "arrow2"
		Me.arrow2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.arrow2.Size = New System.Drawing.Size(25, 25)
		Me.arrow2.TabIndex = 23
		Me.arrow2.TabStop = False
		'
		'arrow1
		'
		Me.arrow1.BackColor = System.Drawing.SystemColors.Control
		Me.arrow1.Cursor = System.Windows.Forms.Cursors.Default
		Me.arrow1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.arrow1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.arrow1.Image = CType(resources.GetObject("arrow1.Image"), System.Drawing.Image)
		Me.arrow1.Location = New System.Drawing.Point(336, 12)
		Me.arrow1.Name = "arrow1"
		Me.arrow1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.arrow1.Size = New System.Drawing.Size(105, 17)
		Me.arrow1.TabIndex = 22
		Me.arrow1.TabStop = False
		'
		'lstShare
		'
		Me.lstShare.BackColor = System.Drawing.SystemColors.Window
		Me.lstShare.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstShare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.lstShare.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.lstShare.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstShare.Location = New System.Drawing.Point(24, 8)
		Me.lstShare.Name = "lstShare"
		Me.lstShare.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstShare.Size = New System.Drawing.Size(289, 22)
		Me.lstShare.TabIndex = 10
		'
		'cmdChange
		'
		Me.cmdChange.BackColor = System.Drawing.SystemColors.Control
		Me.cmdChange.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdChange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdChange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdChange.Location = New System.Drawing.Point(424, 40)
		Me.cmdChange.Name = "cmdChange"
		Me.cmdChange.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdChange.Size = New System.Drawing.Size(81, 25)
		Me.cmdChange.TabIndex = 9
		Me.cmdChange.Text = "?Browse..."
		Me.cmdChange.UseVisualStyleBackColor = True
		Me.cmdChange.Visible = False
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.SystemColors.Window
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.Enabled = False
		Me.Text2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(64, 43)
		Me.Text2.MaxLength = 0
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(353, 20)
		Me.Text2.TabIndex = 8
		Me.Text2.Visible = False
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(32, 152)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(465, 33)
		Me.Label11.TabIndex = 24
		Me.Label11.Text = "Label11"
		Me.Label11.Visible = False
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(64, 152)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(433, 33)
		Me.Label10.TabIndex = 21
		Me.Label10.Text = "?not all PDA devices are designed to synchronize with subfolders."
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label9.ForeColor = System.Drawing.Color.Red
		Me.Label9.Location = New System.Drawing.Point(0, 152)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(65, 17)
		Me.Label9.TabIndex = 20
		Me.Label9.Text = "?Note:"
		'
		'Text1
		'
		Me.Text1.BackColor = System.Drawing.SystemColors.Control
		Me.Text1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Text1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Text1.Location = New System.Drawing.Point(64, 43)
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(425, 17)
		Me.Text1.TabIndex = 7
		Me.Text1.Text = "Text1"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(32, 64)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(465, 81)
		Me.Label6.TabIndex = 6
		Me.Label6.Text = "Label6"
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(28, 356)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 25)
		Me.cmdHelp.TabIndex = 25
		Me.cmdHelp.Text = "?Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(460, 356)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
		Me.cmdCancel.TabIndex = 23
		Me.cmdCancel.Text = "?Reject"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Enabled = False
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(364, 356)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 25)
		Me.cmdOK.TabIndex = 22
		Me.cmdOK.Text = "?Accept"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'Line2
		'
		Me.Line2.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.Line2.Location = New System.Drawing.Point(12, 79)
		Me.Line2.Name = "Line2"
		Me.Line2.Size = New System.Drawing.Size(550, 1)
		Me.Line2.TabIndex = 31
		'
		'Line1
		'
		Me.Line1.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.Line1.Location = New System.Drawing.Point(12, 348)
		Me.Line1.Name = "Line1"
		Me.Line1.Size = New System.Drawing.Size(550, 1)
		Me.Line1.TabIndex = 30
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Controls.Add(Me.img1)
		Me.Label4.Controls.Add(Me.Picture1)
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(20, 84)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(526, 209)
		Me.Label4.TabIndex = 26
		Me.Label4.TabStop = False
		Me.Label4.Text = "?Select the destination folder"
		'
		'img1
		'
		Me.img1.BackColor = System.Drawing.SystemColors.Control
		Me.img1.Cursor = System.Windows.Forms.Cursors.Default
		Me.img1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.img1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.img1.Image = CType(resources.GetObject("img1.Image"), System.Drawing.Image)
		Me.img1.Location = New System.Drawing.Point(456, 19)
		Me.img1.Name = "img1"
		Me.img1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.img1.Size = New System.Drawing.Size(33, 33)
		Me.img1.TabIndex = 18
		Me.img1.TabStop = False
		'
		'Picture2
		'
		Me.Picture2.BackColor = System.Drawing.SystemColors.Menu
		Me.Picture2.Controls.Add(Me.FolderIcon)
		Me.Picture2.Controls.Add(Me.Label8)
		Me.Picture2.Controls.Add(Me.Label3)
		Me.Picture2.Controls.Add(Me.Label1)
		Me.Picture2.Controls.Add(Me.Label2)
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture2.Location = New System.Drawing.Point(12, 12)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(548, 67)
		Me.Picture2.TabIndex = 27
		Me.Picture2.TabStop = True
		'
		'FolderIcon
		'
		Me.FolderIcon.BackColor = System.Drawing.SystemColors.Menu
		Me.FolderIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.FolderIcon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FolderIcon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FolderIcon.Location = New System.Drawing.Point(492, 30)
		Me.FolderIcon.Name = "FolderIcon"
		Me.FolderIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FolderIcon.Size = New System.Drawing.Size(41, 41)
		Me.FolderIcon.TabIndex = 17
		Me.FolderIcon.TabStop = False
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Menu
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(280, 8)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(249, 17)
		Me.Label8.TabIndex = 16
		Me.Label8.Text = "Mail or Document"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Menu
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 43)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(465, 17)
		Me.Label3.TabIndex = 14
		Me.Label3.Text = "Label3"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Menu
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(265, 17)
		Me.Label1.TabIndex = 13
		Me.Label1.Text = "Label1"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Menu
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 27)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(265, 17)
		Me.Label2.TabIndex = 12
		Me.Label2.Text = "Label2"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(68, 300)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(473, 33)
		Me.Label5.TabIndex = 24
		Me.Label5.Text = "Label5"
		'
		'Picture3
		'
		Me.Picture3.BackColor = System.Drawing.SystemColors.Control
		Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture3.Image = CType(resources.GetObject("Picture3.Image"), System.Drawing.Image)
		Me.Picture3.Location = New System.Drawing.Point(28, 300)
		Me.Picture3.Name = "Picture3"
		Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture3.Size = New System.Drawing.Size(33, 33)
		Me.Picture3.TabIndex = 28
		Me.Picture3.TabStop = False
		'
		'img2
		'
		Me.img2.BackColor = System.Drawing.SystemColors.Control
		Me.img2.Cursor = System.Windows.Forms.Cursors.Default
		Me.img2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.img2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.img2.Image = CType(resources.GetObject("img2.Image"), System.Drawing.Image)
		Me.img2.Location = New System.Drawing.Point(324, 354)
		Me.img2.Name = "img2"
		Me.img2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.img2.Size = New System.Drawing.Size(33, 33)
		Me.img2.TabIndex = 29
		Me.img2.TabStop = False
		'
		'frmSelectFolder
		'
		Me.ClientSize = New System.Drawing.Size(569, 388)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Line2)
		Me.Controls.Add(Me.Line1)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.Picture3)
		Me.Controls.Add(Me.img2)
		Me.Controls.Add(Me.Label5)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmSelectFolder"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "?FTApplication.Title - Select Folder"
		Me.Picture1.ResumeLayout(False)
		Me.Picture1.PerformLayout()
		CType(Me.arrow2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.arrow1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Label4.ResumeLayout(False)
		CType(Me.img1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture2.ResumeLayout(False)
		CType(Me.FolderIcon, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.img2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
