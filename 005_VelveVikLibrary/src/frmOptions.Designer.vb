<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form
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
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents chkUpdateReports As System.Windows.Forms.CheckBox
    Public WithEvents chkShowSysTray As System.Windows.Forms.CheckBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents chkCheckFolder As System.Windows.Forms.CheckBox
    Public WithEvents SubFrameAccountControl As System.Windows.Forms.Panel
    Public WithEvents cmdBrowseAccount As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtAccount As System.Windows.Forms.Label
    Public WithEvents chkUnreadItems As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents tPath As System.Windows.Forms.Label
    Public WithEvents chkAutoAddUsersFromCalendar As System.Windows.Forms.CheckBox
    Public WithEvents chkFreeBusy As System.Windows.Forms.CheckBox
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents cmdActivate As System.Windows.Forms.Button
    Public WithEvents cmdDefaultPassword As System.Windows.Forms.Button
    Public WithEvents chkUsePassword As System.Windows.Forms.CheckBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents chkDuplicate As System.Windows.Forms.CheckBox
    Public WithEvents chkDebug As System.Windows.Forms.CheckBox
    Public WithEvents txtSize As System.Windows.Forms.TextBox
    Public WithEvents txtExt As System.Windows.Forms.TextBox
    Public WithEvents chkAttchExt As System.Windows.Forms.CheckBox
    Public WithEvents txtSubject As System.Windows.Forms.TextBox
    Public WithEvents chkAddSubjectText As System.Windows.Forms.CheckBox
    Public WithEvents chkDisableBodyText As System.Windows.Forms.CheckBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvFBUsers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Line3 As System.Windows.Forms.Label
    Friend WithEvents Line5 As System.Windows.Forms.Label
    Friend WithEvents Line4 As System.Windows.Forms.Label
    Friend WithEvents Line7 As System.Windows.Forms.Label
    Friend WithEvents Line6 As System.Windows.Forms.Label
    Friend WithEvents Line2 As System.Windows.Forms.Label
    Friend WithEvents Line1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Line3 = New System.Windows.Forms.Label()
        Me.chkUpdateReports = New System.Windows.Forms.CheckBox()
        Me.chkShowSysTray = New System.Windows.Forms.CheckBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.chkCheckFolder = New System.Windows.Forms.CheckBox()
        Me.SubFrameAccountControl = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Line5 = New System.Windows.Forms.Label()
        Me.cmdBrowseAccount = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtAccount = New System.Windows.Forms.Label()
        Me.chkUnreadItems = New System.Windows.Forms.CheckBox()
        Me.tPath = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.lvFBUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.chkAutoAddUsersFromCalendar = New System.Windows.Forms.CheckBox()
        Me.chkFreeBusy = New System.Windows.Forms.CheckBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Line7 = New System.Windows.Forms.Label()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.cmdDefaultPassword = New System.Windows.Forms.Button()
        Me.chkUsePassword = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Line6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.chkDuplicate = New System.Windows.Forms.CheckBox()
        Me.chkDebug = New System.Windows.Forms.CheckBox()
        Me.txtSize = New System.Windows.Forms.TextBox()
        Me.txtExt = New System.Windows.Forms.TextBox()
        Me.chkAttchExt = New System.Windows.Forms.CheckBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.chkAddSubjectText = New System.Windows.Forms.CheckBox()
        Me.chkDisableBodyText = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SubFrameAccountControl.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(10, 361)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(81, 25)
        Me.cmdHelp.TabIndex = 34
        Me.cmdHelp.Text = "?Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(211, 361)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 33
        Me.cmdOK.Text = "?OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(295, 361)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 32
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(10, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(366, 343)
        Me.TabControl1.TabIndex = 39
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Line3)
        Me.TabPage1.Controls.Add(Me.chkUpdateReports)
        Me.TabPage1.Controls.Add(Me.chkShowSysTray)
        Me.TabPage1.Controls.Add(Me.cmdBrowse)
        Me.TabPage1.Controls.Add(Me.chkCheckFolder)
        Me.TabPage1.Controls.Add(Me.SubFrameAccountControl)
        Me.TabPage1.Controls.Add(Me.chkUnreadItems)
        Me.TabPage1.Controls.Add(Me.tPath)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(358, 317)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "?General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(56, 14)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "?Updates "
        '
        'Line3
        '
        Me.Line3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line3.Location = New System.Drawing.Point(12, 10)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(335, 1)
        Me.Line3.TabIndex = 54
        '
        'chkUpdateReports
        '
        Me.chkUpdateReports.BackColor = System.Drawing.Color.Transparent
        Me.chkUpdateReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUpdateReports.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpdateReports.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUpdateReports.Location = New System.Drawing.Point(19, 67)
        Me.chkUpdateReports.Name = "chkUpdateReports"
        Me.chkUpdateReports.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUpdateReports.Size = New System.Drawing.Size(321, 25)
        Me.chkUpdateReports.TabIndex = 53
        Me.chkUpdateReports.Text = "?Enable updates report and log all updates in shared folders ...................................................................................................."
        Me.chkUpdateReports.UseVisualStyleBackColor = False
        '
        'chkShowSysTray
        '
        Me.chkShowSysTray.BackColor = System.Drawing.Color.Transparent
        Me.chkShowSysTray.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowSysTray.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowSysTray.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowSysTray.Location = New System.Drawing.Point(19, 27)
        Me.chkShowSysTray.Name = "chkShowSysTray"
        Me.chkShowSysTray.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowSysTray.Size = New System.Drawing.Size(321, 25)
        Me.chkShowSysTray.TabIndex = 50
        Me.chkShowSysTray.Text = "?Show updates notification icon in system tray ..................................................................................................."
        Me.chkShowSysTray.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Enabled = False
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(219, 187)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(129, 25)
        Me.cmdBrowse.TabIndex = 49
        Me.cmdBrowse.Text = "?Select folder..."
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'chkCheckFolder
        '
        Me.chkCheckFolder.BackColor = System.Drawing.Color.Transparent
        Me.chkCheckFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCheckFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheckFolder.Location = New System.Drawing.Point(19, 147)
        Me.chkCheckFolder.Name = "chkCheckFolder"
        Me.chkCheckFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCheckFolder.Size = New System.Drawing.Size(321, 25)
        Me.chkCheckFolder.TabIndex = 48
        Me.chkCheckFolder.Text = "?Also process e-mail messages with updates in the following folder: ...................................................................................."
        Me.chkCheckFolder.UseVisualStyleBackColor = False
        '
        'SubFrameAccountControl
        '
        Me.SubFrameAccountControl.BackColor = System.Drawing.Color.Transparent
        Me.SubFrameAccountControl.Controls.Add(Me.Label7)
        Me.SubFrameAccountControl.Controls.Add(Me.Line5)
        Me.SubFrameAccountControl.Controls.Add(Me.cmdBrowseAccount)
        Me.SubFrameAccountControl.Controls.Add(Me.Label8)
        Me.SubFrameAccountControl.Controls.Add(Me.txtAccount)
        Me.SubFrameAccountControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.SubFrameAccountControl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubFrameAccountControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SubFrameAccountControl.Location = New System.Drawing.Point(3, 219)
        Me.SubFrameAccountControl.Name = "SubFrameAccountControl"
        Me.SubFrameAccountControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SubFrameAccountControl.Size = New System.Drawing.Size(353, 97)
        Me.SubFrameAccountControl.TabIndex = 47
        Me.SubFrameAccountControl.TabStop = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(1, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(99, 14)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "?Account Settings "
        '
        'Line5
        '
        Me.Line5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line5.Location = New System.Drawing.Point(5, 17)
        Me.Line5.Name = "Line5"
        Me.Line5.Size = New System.Drawing.Size(342, 1)
        Me.Line5.TabIndex = 38
        '
        'cmdBrowseAccount
        '
        Me.cmdBrowseAccount.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseAccount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBrowseAccount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseAccount.Location = New System.Drawing.Point(208, 64)
        Me.cmdBrowseAccount.Name = "cmdBrowseAccount"
        Me.cmdBrowseAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseAccount.Size = New System.Drawing.Size(137, 25)
        Me.cmdBrowseAccount.TabIndex = 33
        Me.cmdBrowseAccount.Text = "?Select Account..."
        Me.cmdBrowseAccount.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(16, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(329, 41)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "?Use the following account for sending update messages:"
        '
        'txtAccount
        '
        Me.txtAccount.BackColor = System.Drawing.Color.Transparent
        Me.txtAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtAccount.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        Me.txtAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtAccount.Location = New System.Drawing.Point(16, 69)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccount.Size = New System.Drawing.Size(183, 17)
        Me.txtAccount.TabIndex = 35
        Me.txtAccount.Text = "?Account"
        '
        'chkUnreadItems
        '
        Me.chkUnreadItems.BackColor = System.Drawing.Color.Transparent
        Me.chkUnreadItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUnreadItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnreadItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUnreadItems.Location = New System.Drawing.Point(19, 102)
        Me.chkUnreadItems.Name = "chkUnreadItems"
        Me.chkUnreadItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUnreadItems.Size = New System.Drawing.Size(321, 25)
        Me.chkUnreadItems.TabIndex = 46
        Me.chkUnreadItems.Text = "?Enable unread items filter in the toolbar ...................................................................................................."
        Me.chkUnreadItems.UseVisualStyleBackColor = False
        '
        'tPath
        '
        Me.tPath.BackColor = System.Drawing.Color.Transparent
        Me.tPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.tPath.Enabled = False
        Me.tPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        Me.tPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tPath.Location = New System.Drawing.Point(19, 192)
        Me.tPath.Name = "tPath"
        Me.tPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tPath.Size = New System.Drawing.Size(195, 14)
        Me.tPath.TabIndex = 51
        Me.tPath.Text = "?No folder selected"
        Me.tPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Line4)
        Me.TabPage2.Controls.Add(Me.lvFBUsers)
        Me.TabPage2.Controls.Add(Me.chkAutoAddUsersFromCalendar)
        Me.TabPage2.Controls.Add(Me.chkFreeBusy)
        Me.TabPage2.Controls.Add(Me.cmdRemove)
        Me.TabPage2.Controls.Add(Me.cmdAdd)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(358, 317)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "?Free/Busy Sharing"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(3, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(96, 14)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "?General Settings "
        '
        'Line4
        '
        Me.Line4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line4.Location = New System.Drawing.Point(12, 10)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(335, 1)
        Me.Line4.TabIndex = 41
        '
        'lvFBUsers
        '
        Me.lvFBUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvFBUsers.FullRowSelect = True
        Me.lvFBUsers.Location = New System.Drawing.Point(10, 60)
        Me.lvFBUsers.Name = "lvFBUsers"
        Me.lvFBUsers.Size = New System.Drawing.Size(337, 146)
        Me.lvFBUsers.TabIndex = 38
        Me.lvFBUsers.UseCompatibleStateImageBehavior = False
        Me.lvFBUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "?Name"
        Me.ColumnHeader1.Width = 168
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "?E-mail"
        Me.ColumnHeader2.Width = 165
        '
        'chkAutoAddUsersFromCalendar
        '
        Me.chkAutoAddUsersFromCalendar.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoAddUsersFromCalendar.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoAddUsersFromCalendar.Enabled = False
        Me.chkAutoAddUsersFromCalendar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoAddUsersFromCalendar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoAddUsersFromCalendar.Location = New System.Drawing.Point(10, 244)
        Me.chkAutoAddUsersFromCalendar.Name = "chkAutoAddUsersFromCalendar"
        Me.chkAutoAddUsersFromCalendar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoAddUsersFromCalendar.Size = New System.Drawing.Size(337, 65)
        Me.chkAutoAddUsersFromCalendar.TabIndex = 35
        Me.chkAutoAddUsersFromCalendar.Text = "?Automatically add users that are in my default Calendar folder sharing list"
        Me.chkAutoAddUsersFromCalendar.UseVisualStyleBackColor = False
        '
        'chkFreeBusy
        '
        Me.chkFreeBusy.BackColor = System.Drawing.Color.Transparent
        Me.chkFreeBusy.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFreeBusy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFreeBusy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFreeBusy.Location = New System.Drawing.Point(10, 27)
        Me.chkFreeBusy.Name = "chkFreeBusy"
        Me.chkFreeBusy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFreeBusy.Size = New System.Drawing.Size(337, 33)
        Me.chkFreeBusy.TabIndex = 34
        Me.chkFreeBusy.Text = "?Show my Free/Busy information to the following users: ...................................................................................................."
        Me.chkFreeBusy.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(272, 212)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(75, 25)
        Me.cmdRemove.TabIndex = 33
        Me.cmdRemove.Text = "?Remove..."
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(191, 212)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(75, 25)
        Me.cmdAdd.TabIndex = 32
        Me.cmdAdd.Text = "?Add..."
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Line7)
        Me.TabPage3.Controls.Add(Me.cmdActivate)
        Me.TabPage3.Controls.Add(Me.cmdDefaultPassword)
        Me.TabPage3.Controls.Add(Me.chkUsePassword)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(358, 317)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "?Security"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(3, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(92, 14)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "?Data Encryption "
        '
        'Line7
        '
        Me.Line7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line7.Location = New System.Drawing.Point(12, 11)
        Me.Line7.Name = "Line7"
        Me.Line7.Size = New System.Drawing.Size(335, 1)
        Me.Line7.TabIndex = 50
        '
        'cmdActivate
        '
        Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdActivate.Location = New System.Drawing.Point(12, 172)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdActivate.Size = New System.Drawing.Size(129, 25)
        Me.cmdActivate.TabIndex = 48
        Me.cmdActivate.Text = "?Activate..."
        Me.cmdActivate.UseVisualStyleBackColor = False
        '
        'cmdDefaultPassword
        '
        Me.cmdDefaultPassword.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultPassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDefaultPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultPassword.Location = New System.Drawing.Point(156, 76)
        Me.cmdDefaultPassword.Name = "cmdDefaultPassword"
        Me.cmdDefaultPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultPassword.Size = New System.Drawing.Size(177, 25)
        Me.cmdDefaultPassword.TabIndex = 47
        Me.cmdDefaultPassword.Text = "?Default Password..."
        Me.cmdDefaultPassword.UseVisualStyleBackColor = False
        '
        'chkUsePassword
        '
        Me.chkUsePassword.BackColor = System.Drawing.Color.Transparent
        Me.chkUsePassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUsePassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsePassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePassword.Location = New System.Drawing.Point(20, 28)
        Me.chkUsePassword.Name = "chkUsePassword"
        Me.chkUsePassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePassword.Size = New System.Drawing.Size(329, 33)
        Me.chkUsePassword.TabIndex = 46
        Me.chkUsePassword.Text = "?Use password to encrypt / decrypt all update data sent via e-mail messages"
        Me.chkUsePassword.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Red
        Me.Label12.Location = New System.Drawing.Point(12, 133)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(310, 14)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "?This functionality is currently disabled and requires activation."
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.Line1)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.Line6)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.Line2)
        Me.TabPage4.Controls.Add(Me.chkDuplicate)
        Me.TabPage4.Controls.Add(Me.chkDebug)
        Me.TabPage4.Controls.Add(Me.txtSize)
        Me.TabPage4.Controls.Add(Me.txtExt)
        Me.TabPage4.Controls.Add(Me.chkAttchExt)
        Me.TabPage4.Controls.Add(Me.txtSubject)
        Me.TabPage4.Controls.Add(Me.chkAddSubjectText)
        Me.TabPage4.Controls.Add(Me.chkDisableBodyText)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.Label2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(358, 317)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "?Advanced"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(139, 14)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "?Update Messages Format "
        '
        'Line1
        '
        Me.Line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line1.Location = New System.Drawing.Point(12, 11)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(335, 1)
        Me.Line1.TabIndex = 51
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(5, 204)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(124, 14)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "?Duplicate Management "
        '
        'Line6
        '
        Me.Line6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line6.Location = New System.Drawing.Point(12, 211)
        Me.Line6.Name = "Line6"
        Me.Line6.Size = New System.Drawing.Size(335, 1)
        Me.Line6.TabIndex = 41
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(5, 260)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(144, 14)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "?Debug Information Logging "
        '
        'Line2
        '
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Line2.Location = New System.Drawing.Point(15, 267)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(335, 1)
        Me.Line2.TabIndex = 40
        '
        'chkDuplicate
        '
        Me.chkDuplicate.BackColor = System.Drawing.Color.Transparent
        Me.chkDuplicate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDuplicate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDuplicate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDuplicate.Location = New System.Drawing.Point(21, 228)
        Me.chkDuplicate.Name = "chkDuplicate"
        Me.chkDuplicate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDuplicate.Size = New System.Drawing.Size(321, 25)
        Me.chkDuplicate.TabIndex = 34
        Me.chkDuplicate.Text = "?Do not chech for duplicate items when receiving updates ...................................................................................................."
        Me.chkDuplicate.UseVisualStyleBackColor = False
        '
        'chkDebug
        '
        Me.chkDebug.BackColor = System.Drawing.Color.Transparent
        Me.chkDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDebug.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDebug.Location = New System.Drawing.Point(21, 284)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDebug.Size = New System.Drawing.Size(321, 25)
        Me.chkDebug.TabIndex = 33
        Me.chkDebug.Text = "?Enable detailed logging (after Outook restart only) ...................................................................................................."
        Me.chkDebug.UseVisualStyleBackColor = False
        '
        'txtSize
        '
        Me.txtSize.AcceptsReturn = True
        Me.txtSize.BackColor = System.Drawing.SystemColors.Window
        Me.txtSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSize.Location = New System.Drawing.Point(229, 174)
        Me.txtSize.MaxLength = 0
        Me.txtSize.Name = "txtSize"
        Me.txtSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSize.Size = New System.Drawing.Size(89, 20)
        Me.txtSize.TabIndex = 30
        Me.txtSize.Text = "5000"
        '
        'txtExt
        '
        Me.txtExt.AcceptsReturn = True
        Me.txtExt.BackColor = System.Drawing.SystemColors.Window
        Me.txtExt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExt.Enabled = False
        Me.txtExt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExt.Location = New System.Drawing.Point(229, 143)
        Me.txtExt.MaxLength = 0
        Me.txtExt.Name = "txtExt"
        Me.txtExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExt.Size = New System.Drawing.Size(73, 20)
        Me.txtExt.TabIndex = 28
        Me.txtExt.Text = "txt"
        '
        'chkAttchExt
        '
        Me.chkAttchExt.BackColor = System.Drawing.Color.Transparent
        Me.chkAttchExt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAttchExt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttchExt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAttchExt.Location = New System.Drawing.Point(21, 110)
        Me.chkAttchExt.Name = "chkAttchExt"
        Me.chkAttchExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAttchExt.Size = New System.Drawing.Size(321, 25)
        Me.chkAttchExt.TabIndex = 26
        Me.chkAttchExt.Text = "?Use other file extension for an attachment in e-mail messages ...................................................................................................."
        Me.chkAttchExt.UseVisualStyleBackColor = False
        '
        'txtSubject
        '
        Me.txtSubject.AcceptsReturn = True
        Me.txtSubject.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubject.Enabled = False
        Me.txtSubject.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubject.Location = New System.Drawing.Point(173, 88)
        Me.txtSubject.MaxLength = 0
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubject.Size = New System.Drawing.Size(169, 20)
        Me.txtSubject.TabIndex = 25
        '
        'chkAddSubjectText
        '
        Me.chkAddSubjectText.BackColor = System.Drawing.Color.Transparent
        Me.chkAddSubjectText.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddSubjectText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddSubjectText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddSubjectText.Location = New System.Drawing.Point(21, 58)
        Me.chkAddSubjectText.Name = "chkAddSubjectText"
        Me.chkAddSubjectText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddSubjectText.Size = New System.Drawing.Size(321, 33)
        Me.chkAddSubjectText.TabIndex = 24
        Me.chkAddSubjectText.Text = "?Add the following text to subject of updating e-mail messages: ...................................................................................................."
        Me.chkAddSubjectText.UseVisualStyleBackColor = False
        '
        'chkDisableBodyText
        '
        Me.chkDisableBodyText.BackColor = System.Drawing.Color.Transparent
        Me.chkDisableBodyText.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisableBodyText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableBodyText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisableBodyText.Location = New System.Drawing.Point(21, 28)
        Me.chkDisableBodyText.Name = "chkDisableBodyText"
        Me.chkDisableBodyText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisableBodyText.Size = New System.Drawing.Size(321, 25)
        Me.chkDisableBodyText.TabIndex = 23
        Me.chkDisableBodyText.Text = "?Disable body text of updating messages ...................................................................................................."
        Me.chkDisableBodyText.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(322, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(26, 14)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "?Kb"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(21, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(205, 25)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "?Limit updating message size to:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(37, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(82, 14)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "?File extension:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOptions
        '
        Me.ClientSize = New System.Drawing.Size(383, 389)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Title - Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SubFrameAccountControl.ResumeLayout(False)
        Me.SubFrameAccountControl.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
