Imports System.ComponentModel
Imports Microsoft.Win32

Partial Public Class frmManagement
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManagement))
        Me.pbIcon = New System.Windows.Forms.PictureBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.MainFrame1 = New System.Windows.Forms.Panel
        Me.PictureBox_of_MainFrame1 = New System.Windows.Forms.Panel
        Me.lvRecipients = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.chkSubfolders = New System.Windows.Forms.CheckBox
        Me.cmdResend = New System.Windows.Forms.Button
        Me.CalendarCheckBoxes = New System.Windows.Forms.Panel
        Me.chkHolidays = New System.Windows.Forms.CheckBox
        Me.chkBirthdaysAnniversaries = New System.Windows.Forms.CheckBox
        Me.chkPrivateAsBlank = New System.Windows.Forms.CheckBox
        Me.cmdMove = New System.Windows.Forms.Button
        Me.cmdUpdatesOptions = New System.Windows.Forms.Button
        Me.cmdChangeRights = New System.Windows.Forms.Button
        Me.cmdLinks = New System.Windows.Forms.Button
        Me.chkNewMsgByDflt = New System.Windows.Forms.CheckBox
        Me.cboUpdateManually = New System.Windows.Forms.ComboBox
        Me.cmdUnsubscribe = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.chkComments = New System.Windows.Forms.CheckBox
        Me.chkPrivateOrPersonal = New System.Windows.Forms.CheckBox
        Me.chkAttachments = New System.Windows.Forms.CheckBox
        Me.chkMarkItemAsPrivate = New System.Windows.Forms.CheckBox
        Me.cmdLinks2 = New System.Windows.Forms.Button
        Me.lblUpdateManually = New System.Windows.Forms.Label
        Me.lblShareGroup = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Image7 = New System.Windows.Forms.PictureBox
        Me.Line5 = New System.Windows.Forms.Label
        Me.Line10 = New System.Windows.Forms.Label
        Me.Line6 = New System.Windows.Forms.Label
        Me.Image4 = New System.Windows.Forms.PictureBox
        Me.Image3 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblInformation1 = New System.Windows.Forms.Label
        Me.lblSender2 = New System.Windows.Forms.Label
        Me.lblSender = New System.Windows.Forms.Label
        Me.lblHeading = New System.Windows.Forms.Label
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.FolderTree = New System.Windows.Forms.TreeView
        Me.FolderIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.MPContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowUpdatesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveRemindersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ReconfigurateToOtherFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisableFolderSharingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainFrame1.SuspendLayout()
        Me.PictureBox_of_MainFrame1.SuspendLayout()
        Me.CalendarCheckBoxes.SuspendLayout()
        CType(Me.Image7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.MPContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbIcon
        '
        Me.pbIcon.BackColor = System.Drawing.SystemColors.Menu
        Me.pbIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbIcon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbIcon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pbIcon.Location = New System.Drawing.Point(8, 14)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbIcon.Size = New System.Drawing.Size(32, 34)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbIcon.TabIndex = 45
        Me.pbIcon.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Menu
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(309, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(149, 14)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "?Sharing temporarily disabled"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label20.Visible = False
        '
        'MainFrame1
        '
        Me.MainFrame1.BackColor = System.Drawing.SystemColors.Menu
        Me.MainFrame1.Controls.Add(Me.PictureBox_of_MainFrame1)
        Me.MainFrame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainFrame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MainFrame1.Location = New System.Drawing.Point(3, 14)
        Me.MainFrame1.Name = "MainFrame1"
        Me.MainFrame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MainFrame1.Size = New System.Drawing.Size(461, 467)
        Me.MainFrame1.TabIndex = 44
        '
        'PictureBox_of_MainFrame1
        '
        Me.PictureBox_of_MainFrame1.BackColor = System.Drawing.SystemColors.Menu
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lvRecipients)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkSubfolders)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdResend)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.CalendarCheckBoxes)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdMove)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdUpdatesOptions)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdChangeRights)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdLinks)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkNewMsgByDflt)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cboUpdateManually)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdUnsubscribe)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdAdd)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdRemove)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkComments)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkPrivateOrPersonal)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkAttachments)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.chkMarkItemAsPrivate)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.cmdLinks2)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lblUpdateManually)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lblShareGroup)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Label2)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Label1)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Image7)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Line5)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Line10)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Line6)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Image4)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Image3)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Label3)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.Label4)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lblInformation1)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lblSender2)
        Me.PictureBox_of_MainFrame1.Controls.Add(Me.lblSender)
        Me.PictureBox_of_MainFrame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox_of_MainFrame1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureBox_of_MainFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictureBox_of_MainFrame1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox_of_MainFrame1.Name = "PictureBox_of_MainFrame1"
        Me.PictureBox_of_MainFrame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox_of_MainFrame1.Size = New System.Drawing.Size(464, 467)
        Me.PictureBox_of_MainFrame1.TabIndex = 20
        Me.PictureBox_of_MainFrame1.TabStop = True
        '
        'lvRecipients
        '
        Me.lvRecipients.CheckBoxes = True
        Me.lvRecipients.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvRecipients.FullRowSelect = True
        Me.lvRecipients.Location = New System.Drawing.Point(7, 88)
        Me.lvRecipients.MultiSelect = False
        Me.lvRecipients.Name = "lvRecipients"
        Me.lvRecipients.Size = New System.Drawing.Size(447, 105)
        Me.lvRecipients.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvRecipients.TabIndex = 48
        Me.lvRecipients.UseCompatibleStateImageBehavior = False
        Me.lvRecipients.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "?Active"
        Me.ColumnHeader1.Width = 48
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "?Full Name"
        Me.ColumnHeader2.Width = 112
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "?E-mail"
        Me.ColumnHeader3.Width = 167
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "?Rights"
        Me.ColumnHeader4.Width = 116
        '
        'chkSubfolders
        '
        Me.chkSubfolders.BackColor = System.Drawing.SystemColors.Menu
        Me.chkSubfolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubfolders.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSubfolders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubfolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubfolders.Location = New System.Drawing.Point(80, 343)
        Me.chkSubfolders.Name = "chkSubfolders"
        Me.chkSubfolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubfolders.Size = New System.Drawing.Size(353, 13)
        Me.chkSubfolders.TabIndex = 39
        Me.chkSubfolders.Text = "?Auto-share all sub-folders of this folder"
        Me.chkSubfolders.UseVisualStyleBackColor = False
        '
        'cmdResend
        '
        Me.cmdResend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResend.Enabled = False
        Me.cmdResend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResend.Location = New System.Drawing.Point(5, 197)
        Me.cmdResend.Name = "cmdResend"
        Me.cmdResend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResend.Size = New System.Drawing.Size(121, 25)
        Me.cmdResend.TabIndex = 38
        Me.cmdResend.Text = "Re-share..."
        Me.cmdResend.UseVisualStyleBackColor = False
        '
        'CalendarCheckBoxes
        '
        Me.CalendarCheckBoxes.BackColor = System.Drawing.SystemColors.Menu
        Me.CalendarCheckBoxes.Controls.Add(Me.chkHolidays)
        Me.CalendarCheckBoxes.Controls.Add(Me.chkBirthdaysAnniversaries)
        Me.CalendarCheckBoxes.Controls.Add(Me.chkPrivateAsBlank)
        Me.CalendarCheckBoxes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CalendarCheckBoxes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalendarCheckBoxes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CalendarCheckBoxes.Location = New System.Drawing.Point(240, 272)
        Me.CalendarCheckBoxes.Name = "CalendarCheckBoxes"
        Me.CalendarCheckBoxes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CalendarCheckBoxes.Size = New System.Drawing.Size(225, 73)
        Me.CalendarCheckBoxes.TabIndex = 34
        Me.CalendarCheckBoxes.TabStop = True
        Me.CalendarCheckBoxes.Visible = False
        '
        'chkHolidays
        '
        Me.chkHolidays.BackColor = System.Drawing.SystemColors.Menu
        Me.chkHolidays.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHolidays.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHolidays.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHolidays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHolidays.Location = New System.Drawing.Point(0, 36)
        Me.chkHolidays.Name = "chkHolidays"
        Me.chkHolidays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHolidays.Size = New System.Drawing.Size(217, 13)
        Me.chkHolidays.TabIndex = 37
        Me.chkHolidays.Text = "Holiday appointments"
        Me.chkHolidays.UseVisualStyleBackColor = False
        '
        'chkBirthdaysAnniversaries
        '
        Me.chkBirthdaysAnniversaries.BackColor = System.Drawing.SystemColors.Menu
        Me.chkBirthdaysAnniversaries.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBirthdaysAnniversaries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBirthdaysAnniversaries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBirthdaysAnniversaries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBirthdaysAnniversaries.Location = New System.Drawing.Point(0, 18)
        Me.chkBirthdaysAnniversaries.Name = "chkBirthdaysAnniversaries"
        Me.chkBirthdaysAnniversaries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBirthdaysAnniversaries.Size = New System.Drawing.Size(233, 13)
        Me.chkBirthdaysAnniversaries.TabIndex = 36
        Me.chkBirthdaysAnniversaries.Text = "Birthdays and anniversaries"
        Me.chkBirthdaysAnniversaries.UseVisualStyleBackColor = False
        '
        'chkPrivateAsBlank
        '
        Me.chkPrivateAsBlank.BackColor = System.Drawing.SystemColors.Menu
        Me.chkPrivateAsBlank.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrivateAsBlank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrivateAsBlank.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivateAsBlank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrivateAsBlank.Location = New System.Drawing.Point(0, 0)
        Me.chkPrivateAsBlank.Name = "chkPrivateAsBlank"
        Me.chkPrivateAsBlank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrivateAsBlank.Size = New System.Drawing.Size(225, 13)
        Me.chkPrivateAsBlank.TabIndex = 35
        Me.chkPrivateAsBlank.Text = "Private appointments as blank"
        Me.chkPrivateAsBlank.UseVisualStyleBackColor = False
        '
        'cmdMove
        '
        Me.cmdMove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMove.Location = New System.Drawing.Point(328, 435)
        Me.cmdMove.Name = "cmdMove"
        Me.cmdMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMove.Size = New System.Drawing.Size(129, 25)
        Me.cmdMove.TabIndex = 33
        Me.cmdMove.Text = "?Advanced Actions >>"
        Me.cmdMove.UseVisualStyleBackColor = False
        '
        'cmdUpdatesOptions
        '
        Me.cmdUpdatesOptions.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdatesOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdatesOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdatesOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdatesOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdatesOptions.Location = New System.Drawing.Point(192, 435)
        Me.cmdUpdatesOptions.Name = "cmdUpdatesOptions"
        Me.cmdUpdatesOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdatesOptions.Size = New System.Drawing.Size(129, 25)
        Me.cmdUpdatesOptions.TabIndex = 32
        Me.cmdUpdatesOptions.Text = "?Updates Options..."
        Me.cmdUpdatesOptions.UseVisualStyleBackColor = False
        '
        'cmdChangeRights
        '
        Me.cmdChangeRights.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChangeRights.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangeRights.Enabled = False
        Me.cmdChangeRights.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdChangeRights.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeRights.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChangeRights.Location = New System.Drawing.Point(130, 197)
        Me.cmdChangeRights.Name = "cmdChangeRights"
        Me.cmdChangeRights.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChangeRights.Size = New System.Drawing.Size(121, 25)
        Me.cmdChangeRights.TabIndex = 31
        Me.cmdChangeRights.Text = "?Change Rights"
        Me.cmdChangeRights.UseVisualStyleBackColor = False
        '
        'cmdLinks
        '
        Me.cmdLinks.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLinks.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLinks.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLinks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLinks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLinks.Location = New System.Drawing.Point(280, 272)
        Me.cmdLinks.Name = "cmdLinks"
        Me.cmdLinks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLinks.Size = New System.Drawing.Size(169, 25)
        Me.cmdLinks.TabIndex = 28
        Me.cmdLinks.Text = "Documents and Files Settings..."
        Me.cmdLinks.UseVisualStyleBackColor = False
        Me.cmdLinks.Visible = False
        '
        'chkNewMsgByDflt
        '
        Me.chkNewMsgByDflt.BackColor = System.Drawing.SystemColors.Menu
        Me.chkNewMsgByDflt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNewMsgByDflt.Enabled = False
        Me.chkNewMsgByDflt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNewMsgByDflt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewMsgByDflt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewMsgByDflt.Location = New System.Drawing.Point(80, 326)
        Me.chkNewMsgByDflt.Name = "chkNewMsgByDflt"
        Me.chkNewMsgByDflt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNewMsgByDflt.Size = New System.Drawing.Size(352, 13)
        Me.chkNewMsgByDflt.TabIndex = 7
        Me.chkNewMsgByDflt.Text = "?New messages by default"
        Me.chkNewMsgByDflt.UseVisualStyleBackColor = False
        Me.chkNewMsgByDflt.Visible = False
        '
        'cboUpdateManually
        '
        Me.cboUpdateManually.BackColor = System.Drawing.SystemColors.Window
        Me.cboUpdateManually.CausesValidation = False
        Me.cboUpdateManually.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUpdateManually.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateManually.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboUpdateManually.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUpdateManually.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUpdateManually.Items.AddRange(New Object() {"?during each send/receive", "?only when I click on ""update"" button"})
        Me.cboUpdateManually.Location = New System.Drawing.Point(192, 408)
        Me.cboUpdateManually.Name = "cboUpdateManually"
        Me.cboUpdateManually.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUpdateManually.Size = New System.Drawing.Size(265, 22)
        Me.cboUpdateManually.TabIndex = 9
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnsubscribe.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnsubscribe.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUnsubscribe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnsubscribe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnsubscribe.Location = New System.Drawing.Point(56, 104)
        Me.cmdUnsubscribe.Name = "cmdUnsubscribe"
        Me.cmdUnsubscribe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnsubscribe.Size = New System.Drawing.Size(209, 25)
        Me.cmdUnsubscribe.TabIndex = 24
        Me.cmdUnsubscribe.Text = "Cancel Synchronization..."
        Me.cmdUnsubscribe.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(384, 197)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(33, 25)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"), System.Drawing.Image)
        Me.cmdRemove.Location = New System.Drawing.Point(421, 197)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(33, 25)
        Me.cmdRemove.TabIndex = 3
        Me.cmdRemove.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'chkComments
        '
        Me.chkComments.BackColor = System.Drawing.SystemColors.Menu
        Me.chkComments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkComments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkComments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComments.Location = New System.Drawing.Point(80, 272)
        Me.chkComments.Name = "chkComments"
        Me.chkComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkComments.Size = New System.Drawing.Size(153, 13)
        Me.chkComments.TabIndex = 4
        Me.chkComments.Text = "?Notes / Comments"
        Me.chkComments.UseVisualStyleBackColor = False
        '
        'chkPrivateOrPersonal
        '
        Me.chkPrivateOrPersonal.BackColor = System.Drawing.SystemColors.Menu
        Me.chkPrivateOrPersonal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrivateOrPersonal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrivateOrPersonal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivateOrPersonal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrivateOrPersonal.Location = New System.Drawing.Point(80, 290)
        Me.chkPrivateOrPersonal.Name = "chkPrivateOrPersonal"
        Me.chkPrivateOrPersonal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrivateOrPersonal.Size = New System.Drawing.Size(153, 13)
        Me.chkPrivateOrPersonal.TabIndex = 5
        Me.chkPrivateOrPersonal.Text = "?Private or personal items"
        Me.chkPrivateOrPersonal.UseVisualStyleBackColor = False
        '
        'chkAttachments
        '
        Me.chkAttachments.BackColor = System.Drawing.SystemColors.Menu
        Me.chkAttachments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAttachments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAttachments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttachments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAttachments.Location = New System.Drawing.Point(80, 308)
        Me.chkAttachments.Name = "chkAttachments"
        Me.chkAttachments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAttachments.Size = New System.Drawing.Size(153, 13)
        Me.chkAttachments.TabIndex = 6
        Me.chkAttachments.Text = "?Attachments"
        Me.chkAttachments.UseVisualStyleBackColor = False
        '
        'chkMarkItemAsPrivate
        '
        Me.chkMarkItemAsPrivate.BackColor = System.Drawing.SystemColors.Menu
        Me.chkMarkItemAsPrivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMarkItemAsPrivate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMarkItemAsPrivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarkItemAsPrivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMarkItemAsPrivate.Location = New System.Drawing.Point(80, 360)
        Me.chkMarkItemAsPrivate.Name = "chkMarkItemAsPrivate"
        Me.chkMarkItemAsPrivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMarkItemAsPrivate.Size = New System.Drawing.Size(368, 17)
        Me.chkMarkItemAsPrivate.TabIndex = 8
        Me.chkMarkItemAsPrivate.Text = "?When creating new items in folder, mark them as ""private"" by default"
        Me.chkMarkItemAsPrivate.UseVisualStyleBackColor = False
        '
        'cmdLinks2
        '
        Me.cmdLinks2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLinks2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLinks2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLinks2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLinks2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLinks2.Location = New System.Drawing.Point(192, 403)
        Me.cmdLinks2.Name = "cmdLinks2"
        Me.cmdLinks2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLinks2.Size = New System.Drawing.Size(193, 25)
        Me.cmdLinks2.TabIndex = 41
        Me.cmdLinks2.Text = "Documents and Files Settings..."
        Me.cmdLinks2.UseVisualStyleBackColor = False
        Me.cmdLinks2.Visible = False
        '
        'lblUpdateManually
        '
        Me.lblUpdateManually.BackColor = System.Drawing.SystemColors.Menu
        Me.lblUpdateManually.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUpdateManually.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateManually.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpdateManually.Location = New System.Drawing.Point(56, 411)
        Me.lblUpdateManually.Name = "lblUpdateManually"
        Me.lblUpdateManually.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUpdateManually.Size = New System.Drawing.Size(135, 33)
        Me.lblUpdateManually.TabIndex = 27
        Me.lblUpdateManually.Text = "Send updates for this folder"
        '
        'lblShareGroup
        '
        Me.lblShareGroup.AutoSize = True
        Me.lblShareGroup.BackColor = System.Drawing.SystemColors.Menu
        Me.lblShareGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblShareGroup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShareGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblShareGroup.Location = New System.Drawing.Point(8, 384)
        Me.lblShareGroup.Name = "lblShareGroup"
        Me.lblShareGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShareGroup.Size = New System.Drawing.Size(82, 14)
        Me.lblShareGroup.TabIndex = 26
        Me.lblShareGroup.Text = "?Other Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Menu
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(115, 14)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "?Data Sharing Options"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Menu
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(42, 14)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "?Users"
        '
        'Image7
        '
        Me.Image7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image7.Image = CType(resources.GetObject("Image7.Image"), System.Drawing.Image)
        Me.Image7.Location = New System.Drawing.Point(16, 408)
        Me.Image7.Name = "Image7"
        Me.Image7.Size = New System.Drawing.Size(32, 32)
        Me.Image7.TabIndex = 42
        Me.Image7.TabStop = False
        '
        'Line5
        '
        Me.Line5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Line5.Location = New System.Drawing.Point(8, 40)
        Me.Line5.Name = "Line5"
        Me.Line5.Size = New System.Drawing.Size(440, 1)
        Me.Line5.TabIndex = 43
        '
        'Line10
        '
        Me.Line10.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Line10.Location = New System.Drawing.Point(8, 392)
        Me.Line10.Name = "Line10"
        Me.Line10.Size = New System.Drawing.Size(448, 1)
        Me.Line10.TabIndex = 44
        '
        'Line6
        '
        Me.Line6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Line6.Location = New System.Drawing.Point(8, 232)
        Me.Line6.Name = "Line6"
        Me.Line6.Size = New System.Drawing.Size(444, 1)
        Me.Line6.TabIndex = 45
        '
        'Image4
        '
        Me.Image4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image4.Image = CType(resources.GetObject("Image4.Image"), System.Drawing.Image)
        Me.Image4.Location = New System.Drawing.Point(16, 48)
        Me.Image4.Name = "Image4"
        Me.Image4.Size = New System.Drawing.Size(32, 32)
        Me.Image4.TabIndex = 46
        Me.Image4.TabStop = False
        '
        'Image3
        '
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
        Me.Image3.Location = New System.Drawing.Point(16, 248)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(32, 32)
        Me.Image3.TabIndex = 47
        Me.Image3.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Menu
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(56, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(399, 29)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "?Add or remove users with whom you are sharing this folder data, or change their " & _
            "data access rights."
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Menu
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(56, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(385, 17)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "?Select what information should be shared among with items:"
        '
        'lblInformation1
        '
        Me.lblInformation1.BackColor = System.Drawing.SystemColors.Menu
        Me.lblInformation1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInformation1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInformation1.Location = New System.Drawing.Point(8, 64)
        Me.lblInformation1.Name = "lblInformation1"
        Me.lblInformation1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInformation1.Size = New System.Drawing.Size(455, 403)
        Me.lblInformation1.TabIndex = 23
        Me.lblInformation1.Visible = False
        '
        'lblSender2
        '
        Me.lblSender2.AutoSize = True
        Me.lblSender2.BackColor = System.Drawing.SystemColors.Menu
        Me.lblSender2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSender2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSender2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSender2.Location = New System.Drawing.Point(72, 80)
        Me.lblSender2.Name = "lblSender2"
        Me.lblSender2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSender2.Size = New System.Drawing.Size(133, 16)
        Me.lblSender2.TabIndex = 40
        Me.lblSender2.Text = "?name@server.com"
        Me.lblSender2.Visible = False
        '
        'lblSender
        '
        Me.lblSender.AutoSize = True
        Me.lblSender.BackColor = System.Drawing.SystemColors.Menu
        Me.lblSender.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSender.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSender.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSender.Location = New System.Drawing.Point(72, 51)
        Me.lblSender.Name = "lblSender"
        Me.lblSender.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSender.Size = New System.Drawing.Size(258, 14)
        Me.lblSender.TabIndex = 25
        Me.lblSender.Text = "?This folder is being synchronized with you by"
        Me.lblSender.Visible = False
        '
        'lblHeading
        '
        Me.lblHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblHeading.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeading.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeading.Location = New System.Drawing.Point(48, 22)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHeading.Size = New System.Drawing.Size(400, 16)
        Me.lblHeading.TabIndex = 43
        Me.lblHeading.Text = "...Inbox\Shared Folder\Test folder\Folder\New FOLder settings"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Menu
        Me.Picture1.Controls.Add(Me.pbIcon)
        Me.Picture1.Controls.Add(Me.Label20)
        Me.Picture1.Controls.Add(Me.lblHeading)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(2, -5)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(463, 49)
        Me.Picture1.TabIndex = 45
        Me.Picture1.TabStop = True
        '
        'FolderTree
        '
        Me.FolderTree.ImageIndex = 0
        Me.FolderTree.ImageList = Me.FolderIcons
        Me.FolderTree.Location = New System.Drawing.Point(6, 7)
        Me.FolderTree.Name = "FolderTree"
        Me.FolderTree.SelectedImageIndex = 0
        Me.FolderTree.Size = New System.Drawing.Size(207, 529)
        Me.FolderTree.TabIndex = 48
        '
        'FolderIcons
        '
        Me.FolderIcons.ImageStream = CType(resources.GetObject("FolderIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FolderIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.FolderIcons.Images.SetKeyName(0, "Calendar.png")
        Me.FolderIcons.Images.SetKeyName(1, "Contacts.png")
        Me.FolderIcons.Images.SetKeyName(2, "DeletedItems.png")
        Me.FolderIcons.Images.SetKeyName(3, "Drafts.png")
        Me.FolderIcons.Images.SetKeyName(4, "Inbox.png")
        Me.FolderIcons.Images.SetKeyName(5, "Journal.png")
        Me.FolderIcons.Images.SetKeyName(6, "Notes.png")
        Me.FolderIcons.Images.SetKeyName(7, "Outbox.png")
        Me.FolderIcons.Images.SetKeyName(8, "PersonalFolder.png")
        Me.FolderIcons.Images.SetKeyName(9, "Plain.png")
        Me.FolderIcons.Images.SetKeyName(10, "SentItems.png")
        Me.FolderIcons.Images.SetKeyName(11, "Tasks.png")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Picture1)
        Me.Panel1.Controls.Add(Me.MainFrame1)
        Me.Panel1.Location = New System.Drawing.Point(219, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(470, 497)
        Me.Panel1.TabIndex = 49
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(219, 511)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 25)
        Me.cmdHelp.TabIndex = 50
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(534, 511)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(73, 25)
        Me.cmdSave.TabIndex = 51
        Me.cmdSave.Text = "?OK"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(616, 511)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(73, 25)
        Me.cmdClose.TabIndex = 52
        Me.cmdClose.Text = "?Cancel"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'MPContextMenuStrip
        '
        Me.MPContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowUpdatesReportToolStripMenuItem, Me.RemoveRemindersToolStripMenuItem, Me.ToolStripMenuItem2, Me.ReconfigurateToOtherFolderToolStripMenuItem, Me.DisableFolderSharingToolStripMenuItem})
        Me.MPContextMenuStrip.Name = "ContextMenuStrip1"
        Me.MPContextMenuStrip.Size = New System.Drawing.Size(251, 98)
        '
        'ShowUpdatesReportToolStripMenuItem
        '
        Me.ShowUpdatesReportToolStripMenuItem.Name = "ShowUpdatesReportToolStripMenuItem"
        Me.ShowUpdatesReportToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ShowUpdatesReportToolStripMenuItem.Text = "?Show &Updates Report"
        '
        'RemoveRemindersToolStripMenuItem
        '
        Me.RemoveRemindersToolStripMenuItem.Name = "RemoveRemindersToolStripMenuItem"
        Me.RemoveRemindersToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.RemoveRemindersToolStripMenuItem.Text = "?&Remove reminders"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(247, 6)
        '
        'ReconfigurateToOtherFolderToolStripMenuItem
        '
        Me.ReconfigurateToOtherFolderToolStripMenuItem.Name = "ReconfigurateToOtherFolderToolStripMenuItem"
        Me.ReconfigurateToOtherFolderToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.ReconfigurateToOtherFolderToolStripMenuItem.Text = "?Re-configurate to &Other Folder..."
        '
        'DisableFolderSharingToolStripMenuItem
        '
        Me.DisableFolderSharingToolStripMenuItem.Name = "DisableFolderSharingToolStripMenuItem"
        Me.DisableFolderSharingToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.DisableFolderSharingToolStripMenuItem.Text = "?&Disable Folder Sharing..."
        '
        'frmManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 541)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.FolderTree)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManagement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmManagement"
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainFrame1.ResumeLayout(False)
        Me.PictureBox_of_MainFrame1.ResumeLayout(False)
        Me.PictureBox_of_MainFrame1.PerformLayout()
        Me.CalendarCheckBoxes.ResumeLayout(False)
        CType(Me.Image7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.MPContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
