Imports System.ComponentModel

Partial Class frmWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackGround = New System.Windows.Forms.Panel
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pbIcon = New System.Windows.Forms.PictureBox
        Me.tLink = New System.Windows.Forms.Label
        Me.txtPath = New System.Windows.Forms.Label
        Me.cmdFinish = New System.Windows.Forms.Button
        Me.picNav = New System.Windows.Forms.Panel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.imgLeft = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lvUsers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.cmbRights = New System.Windows.Forms.ComboBox
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkAdvanced = New System.Windows.Forms.CheckBox
        Me.cmdFilters = New System.Windows.Forms.Button
        Me.chkBlankApp = New System.Windows.Forms.CheckBox
        Me.chkPrivatePersonal = New System.Windows.Forms.CheckBox
        Me.chkAttachments = New System.Windows.Forms.CheckBox
        Me.chkNotesAndComments = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cmdPassword = New System.Windows.Forms.Button
        Me.chkEncryption = New System.Windows.Forms.CheckBox
        Me.chkBirthdaysAndAnniversaries = New System.Windows.Forms.CheckBox
        Me.chkHolidays = New System.Windows.Forms.CheckBox
        Me.chkSubFolders = New System.Windows.Forms.CheckBox
        Me.chkPrivateByDefault = New System.Windows.Forms.CheckBox
        Me.cmdUpdatesOptions0 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.lvResendUsers = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.chkSendReceive = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.cmdCancelSync = New System.Windows.Forms.Button
        Me.cmdUpdatesOptions1 = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.BackGround.SuspendLayout()
        Me.Picture1.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picNav.SuspendLayout()
        CType(Me.imgLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackGround
        '
        Me.BackGround.BackColor = System.Drawing.Color.White
        Me.BackGround.Controls.Add(Me.Picture1)
        Me.BackGround.Controls.Add(Me.pbIcon)
        Me.BackGround.Controls.Add(Me.tLink)
        Me.BackGround.Controls.Add(Me.txtPath)
        Me.BackGround.Cursor = System.Windows.Forms.Cursors.Default
        Me.BackGround.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackGround.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BackGround.Location = New System.Drawing.Point(145, 0)
        Me.BackGround.Name = "BackGround"
        Me.BackGround.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BackGround.Size = New System.Drawing.Size(361, 55)
        Me.BackGround.TabIndex = 47
        Me.BackGround.TabStop = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.Transparent
        Me.Picture1.Controls.Add(Me.Label1)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(4, 10)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(129, 11)
        Me.Picture1.TabIndex = 9
        Me.Picture1.TabStop = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(-1, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(43, 14)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "?Folder"
        '
        'pbIcon
        '
        Me.pbIcon.BackColor = System.Drawing.Color.Transparent
        Me.pbIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbIcon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbIcon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pbIcon.Location = New System.Drawing.Point(6, 22)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbIcon.Size = New System.Drawing.Size(32, 34)
        Me.pbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbIcon.TabIndex = 8
        Me.pbIcon.TabStop = False
        '
        'tLink
        '
        Me.tLink.AutoSize = True
        Me.tLink.BackColor = System.Drawing.Color.Transparent
        Me.tLink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tLink.ForeColor = System.Drawing.Color.Blue
        Me.tLink.Location = New System.Drawing.Point(264, 5)
        Me.tLink.Name = "tLink"
        Me.tLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tLink.Size = New System.Drawing.Size(94, 13)
        Me.tLink.TabIndex = 11
        Me.tLink.Text = "?Change Folder..."
        Me.tLink.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPath
        '
        Me.txtPath.AutoSize = True
        Me.txtPath.BackColor = System.Drawing.Color.Transparent
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtPath.Font = New System.Drawing.Font("Tahoma", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPath.Location = New System.Drawing.Point(40, 27)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(296, 21)
        Me.txtPath.TabIndex = 7
        Me.txtPath.Text = "...ar\Shared Folders\John Smith Folder"
        '
        'cmdFinish
        '
        Me.cmdFinish.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFinish.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFinish.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFinish.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFinish.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFinish.Location = New System.Drawing.Point(416, 7)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFinish.Size = New System.Drawing.Size(73, 21)
        Me.cmdFinish.TabIndex = 5
        Me.cmdFinish.Tag = "101"
        Me.cmdFinish.Text = "?Finish"
        Me.cmdFinish.UseVisualStyleBackColor = False
        Me.cmdFinish.Visible = False
        '
        'picNav
        '
        Me.picNav.BackColor = System.Drawing.SystemColors.Control
        Me.picNav.Controls.Add(Me.cmdClose)
        Me.picNav.Controls.Add(Me.cmdFinish)
        Me.picNav.Controls.Add(Me.cmdNext)
        Me.picNav.Controls.Add(Me.cmdBack)
        Me.picNav.Controls.Add(Me.cmdCancel)
        Me.picNav.Controls.Add(Me.cmdHelp)
        Me.picNav.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picNav.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(186, Byte))
        Me.picNav.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picNav.Location = New System.Drawing.Point(0, 324)
        Me.picNav.Name = "picNav"
        Me.picNav.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picNav.Size = New System.Drawing.Size(502, 36)
        Me.picNav.TabIndex = 46
        Me.picNav.TabStop = True
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(417, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(73, 21)
        Me.cmdClose.TabIndex = 49
        Me.cmdClose.Tag = "101"
        Me.cmdClose.Text = "?Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        Me.cmdClose.Visible = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(328, 8)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(73, 21)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Tag = "103"
        Me.cmdNext.Text = "?&Next >"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdBack
        '
        Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBack.Location = New System.Drawing.Point(254, 8)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBack.Size = New System.Drawing.Size(73, 21)
        Me.cmdBack.TabIndex = 3
        Me.cmdBack.Tag = "102"
        Me.cmdBack.Text = "?< &Back"
        Me.cmdBack.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(417, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Tag = "101"
        Me.cmdCancel.Text = "?Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(8, 8)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 21)
        Me.cmdHelp.TabIndex = 1
        Me.cmdHelp.Tag = "100"
        Me.cmdHelp.Text = "?Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'imgLeft
        '
        Me.imgLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLeft.Location = New System.Drawing.Point(1, 0)
        Me.imgLeft.Name = "imgLeft"
        Me.imgLeft.Size = New System.Drawing.Size(144, 324)
        Me.imgLeft.TabIndex = 54
        Me.imgLeft.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(139, 22)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(367, 308)
        Me.TabControl1.TabIndex = 56
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.lvUsers)
        Me.TabPage1.Controls.Add(Me.cmbRights)
        Me.TabPage1.Controls.Add(Me.cmdRemove)
        Me.TabPage1.Controls.Add(Me.cmdAdd)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(359, 282)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Step0"
        '
        'lvUsers
        '
        Me.lvUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvUsers.FullRowSelect = True
        Me.lvUsers.GridLines = True
        Me.lvUsers.Location = New System.Drawing.Point(6, 45)
        Me.lvUsers.Name = "lvUsers"
        Me.lvUsers.Size = New System.Drawing.Size(343, 104)
        Me.lvUsers.TabIndex = 60
        Me.lvUsers.UseCompatibleStateImageBehavior = False
        Me.lvUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "?ContactName"
        Me.ColumnHeader1.Width = 174
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "?E-mail"
        Me.ColumnHeader2.Width = 165
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Info"
        Me.ColumnHeader3.Width = 0
        '
        'cmbRights
        '
        Me.cmbRights.BackColor = System.Drawing.SystemColors.Window
        Me.cmbRights.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbRights.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRights.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRights.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbRights.Items.AddRange(New Object() {"?Full Access", "?View Only (No Changes Allowed)", "?Full without deletion"})
        Me.cmbRights.Location = New System.Drawing.Point(9, 243)
        Me.cmbRights.Name = "cmbRights"
        Me.cmbRights.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbRights.Size = New System.Drawing.Size(340, 22)
        Me.cmbRights.TabIndex = 59
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"), System.Drawing.Image)
        Me.cmdRemove.Location = New System.Drawing.Point(317, 155)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(33, 25)
        Me.cmdRemove.TabIndex = 56
        Me.cmdRemove.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(278, 155)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(33, 25)
        Me.cmdAdd.TabIndex = 55
        Me.cmdAdd.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(9, 189)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(340, 52)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(340, 29)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "?If you want to share this folder, please add contacts, with whom you want to set" & _
            " up sharing of this folder data:"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.chkAdvanced)
        Me.TabPage2.Controls.Add(Me.cmdFilters)
        Me.TabPage2.Controls.Add(Me.chkBlankApp)
        Me.TabPage2.Controls.Add(Me.chkPrivatePersonal)
        Me.TabPage2.Controls.Add(Me.chkAttachments)
        Me.TabPage2.Controls.Add(Me.chkNotesAndComments)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(359, 282)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Step1"
        '
        'chkAdvanced
        '
        Me.chkAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.chkAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAdvanced.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdvanced.Location = New System.Drawing.Point(12, 232)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAdvanced.Size = New System.Drawing.Size(337, 29)
        Me.chkAdvanced.TabIndex = 42
        Me.chkAdvanced.Text = "?Set up other advanced sharing settings for this folder"
        Me.chkAdvanced.UseVisualStyleBackColor = False
        '
        'cmdFilters
        '
        Me.cmdFilters.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFilters.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFilters.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFilters.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFilters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFilters.Location = New System.Drawing.Point(12, 184)
        Me.cmdFilters.Name = "cmdFilters"
        Me.cmdFilters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFilters.Size = New System.Drawing.Size(81, 25)
        Me.cmdFilters.TabIndex = 41
        Me.cmdFilters.Text = "?Filters..."
        Me.cmdFilters.UseVisualStyleBackColor = False
        '
        'chkBlankApp
        '
        Me.chkBlankApp.BackColor = System.Drawing.Color.Transparent
        Me.chkBlankApp.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBlankApp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBlankApp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBlankApp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBlankApp.Location = New System.Drawing.Point(54, 120)
        Me.chkBlankApp.Name = "chkBlankApp"
        Me.chkBlankApp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBlankApp.Size = New System.Drawing.Size(289, 13)
        Me.chkBlankApp.TabIndex = 39
        Me.chkBlankApp.Text = "?Private appointements as blank"
        Me.chkBlankApp.UseVisualStyleBackColor = False
        '
        'chkPrivatePersonal
        '
        Me.chkPrivatePersonal.BackColor = System.Drawing.Color.Transparent
        Me.chkPrivatePersonal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrivatePersonal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrivatePersonal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivatePersonal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrivatePersonal.Location = New System.Drawing.Point(54, 96)
        Me.chkPrivatePersonal.Name = "chkPrivatePersonal"
        Me.chkPrivatePersonal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrivatePersonal.Size = New System.Drawing.Size(289, 13)
        Me.chkPrivatePersonal.TabIndex = 38
        Me.chkPrivatePersonal.Text = "?Private or personal items"
        Me.chkPrivatePersonal.UseVisualStyleBackColor = False
        '
        'chkAttachments
        '
        Me.chkAttachments.BackColor = System.Drawing.Color.Transparent
        Me.chkAttachments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAttachments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAttachments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttachments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAttachments.Location = New System.Drawing.Point(54, 72)
        Me.chkAttachments.Name = "chkAttachments"
        Me.chkAttachments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAttachments.Size = New System.Drawing.Size(289, 13)
        Me.chkAttachments.TabIndex = 37
        Me.chkAttachments.Text = "?Attachments"
        Me.chkAttachments.UseVisualStyleBackColor = False
        '
        'chkNotesAndComments
        '
        Me.chkNotesAndComments.BackColor = System.Drawing.Color.Transparent
        Me.chkNotesAndComments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNotesAndComments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNotesAndComments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotesAndComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNotesAndComments.Location = New System.Drawing.Point(54, 48)
        Me.chkNotesAndComments.Name = "chkNotesAndComments"
        Me.chkNotesAndComments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNotesAndComments.Size = New System.Drawing.Size(289, 13)
        Me.chkNotesAndComments.TabIndex = 36
        Me.chkNotesAndComments.Text = "?Notes / Comments"
        Me.chkNotesAndComments.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(9, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(341, 53)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "?Default filters are currently applied, click on ""Filters"" button to review/chang" & _
            "e them."
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(341, 29)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "?Choose what item information should be shared:"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.cmdPassword)
        Me.TabPage3.Controls.Add(Me.chkEncryption)
        Me.TabPage3.Controls.Add(Me.chkBirthdaysAndAnniversaries)
        Me.TabPage3.Controls.Add(Me.chkHolidays)
        Me.TabPage3.Controls.Add(Me.chkSubFolders)
        Me.TabPage3.Controls.Add(Me.chkPrivateByDefault)
        Me.TabPage3.Controls.Add(Me.cmdUpdatesOptions0)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(359, 282)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Step2"
        '
        'cmdPassword
        '
        Me.cmdPassword.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPassword.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPassword.Location = New System.Drawing.Point(212, 186)
        Me.cmdPassword.Name = "cmdPassword"
        Me.cmdPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPassword.Size = New System.Drawing.Size(121, 25)
        Me.cmdPassword.TabIndex = 68
        Me.cmdPassword.Text = "?Password..."
        Me.cmdPassword.UseVisualStyleBackColor = False
        '
        'chkEncryption
        '
        Me.chkEncryption.BackColor = System.Drawing.Color.Transparent
        Me.chkEncryption.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEncryption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEncryption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEncryption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEncryption.Location = New System.Drawing.Point(20, 162)
        Me.chkEncryption.Name = "chkEncryption"
        Me.chkEncryption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEncryption.Size = New System.Drawing.Size(305, 17)
        Me.chkEncryption.TabIndex = 67
        Me.chkEncryption.Text = "?Enable data encryption"
        Me.chkEncryption.UseVisualStyleBackColor = False
        '
        'chkBirthdaysAndAnniversaries
        '
        Me.chkBirthdaysAndAnniversaries.BackColor = System.Drawing.Color.Transparent
        Me.chkBirthdaysAndAnniversaries.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBirthdaysAndAnniversaries.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBirthdaysAndAnniversaries.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBirthdaysAndAnniversaries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBirthdaysAndAnniversaries.Location = New System.Drawing.Point(20, 42)
        Me.chkBirthdaysAndAnniversaries.Name = "chkBirthdaysAndAnniversaries"
        Me.chkBirthdaysAndAnniversaries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBirthdaysAndAnniversaries.Size = New System.Drawing.Size(329, 13)
        Me.chkBirthdaysAndAnniversaries.TabIndex = 65
        Me.chkBirthdaysAndAnniversaries.Text = "?Share birthays and anniversaries"
        Me.chkBirthdaysAndAnniversaries.UseVisualStyleBackColor = False
        '
        'chkHolidays
        '
        Me.chkHolidays.BackColor = System.Drawing.Color.Transparent
        Me.chkHolidays.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHolidays.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkHolidays.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHolidays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHolidays.Location = New System.Drawing.Point(20, 66)
        Me.chkHolidays.Name = "chkHolidays"
        Me.chkHolidays.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHolidays.Size = New System.Drawing.Size(329, 13)
        Me.chkHolidays.TabIndex = 64
        Me.chkHolidays.Text = "?Share holiday appointments"
        Me.chkHolidays.UseVisualStyleBackColor = False
        '
        'chkSubFolders
        '
        Me.chkSubFolders.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubFolders.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSubFolders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubFolders.Location = New System.Drawing.Point(20, 82)
        Me.chkSubFolders.Name = "chkSubFolders"
        Me.chkSubFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubFolders.Size = New System.Drawing.Size(329, 29)
        Me.chkSubFolders.TabIndex = 63
        Me.chkSubFolders.Text = "?Auto-share all sub-folders of this folder"
        Me.chkSubFolders.UseVisualStyleBackColor = False
        '
        'chkPrivateByDefault
        '
        Me.chkPrivateByDefault.BackColor = System.Drawing.Color.Transparent
        Me.chkPrivateByDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrivateByDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrivateByDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivateByDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrivateByDefault.Location = New System.Drawing.Point(20, 106)
        Me.chkPrivateByDefault.Name = "chkPrivateByDefault"
        Me.chkPrivateByDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrivateByDefault.Size = New System.Drawing.Size(305, 49)
        Me.chkPrivateByDefault.TabIndex = 62
        Me.chkPrivateByDefault.Text = "?When creating new items in folder, mark them as ""private"" by default"
        Me.chkPrivateByDefault.UseVisualStyleBackColor = False
        '
        'cmdUpdatesOptions0
        '
        Me.cmdUpdatesOptions0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdatesOptions0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdatesOptions0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdatesOptions0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdatesOptions0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdatesOptions0.Location = New System.Drawing.Point(20, 234)
        Me.cmdUpdatesOptions0.Name = "cmdUpdatesOptions0"
        Me.cmdUpdatesOptions0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdatesOptions0.Size = New System.Drawing.Size(161, 25)
        Me.cmdUpdatesOptions0.TabIndex = 61
        Me.cmdUpdatesOptions0.Text = "?Updates Options..."
        Me.cmdUpdatesOptions0.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(4, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(341, 29)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "?Advanced sharing options:"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.lvResendUsers)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(359, 282)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Step3"
        '
        'lvResendUsers
        '
        Me.lvResendUsers.CheckBoxes = True
        Me.lvResendUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvResendUsers.FullRowSelect = True
        Me.lvResendUsers.GridLines = True
        Me.lvResendUsers.Location = New System.Drawing.Point(13, 75)
        Me.lvResendUsers.MultiSelect = False
        Me.lvResendUsers.Name = "lvResendUsers"
        Me.lvResendUsers.Size = New System.Drawing.Size(335, 183)
        Me.lvResendUsers.TabIndex = 61
        Me.lvResendUsers.UseCompatibleStateImageBehavior = False
        Me.lvResendUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "?Contact Name"
        Me.ColumnHeader4.Width = 171
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "?E-mail"
        Me.ColumnHeader5.Width = 160
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Info"
        Me.ColumnHeader6.Width = 0
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(337, 45)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "?Choose users whom you want to re-share the current folder information to:"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.ProgressBar)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(359, 282)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Step4"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(14, 60)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(329, 23)
        Me.ProgressBar.TabIndex = 43
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(11, 41)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(341, 29)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "?Preparing folder data for sharing..."
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(11, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(331, 106)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "?Please be patient, this process may vary from 1 to 20 min depending on the numbe" & _
            "r of items in folder."
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.chkSendReceive)
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(359, 282)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Step5"
        '
        'chkSendReceive
        '
        Me.chkSendReceive.BackColor = System.Drawing.Color.Transparent
        Me.chkSendReceive.Checked = True
        Me.chkSendReceive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSendReceive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSendReceive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendReceive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSendReceive.Location = New System.Drawing.Point(14, 206)
        Me.chkSendReceive.Name = "chkSendReceive"
        Me.chkSendReceive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSendReceive.Size = New System.Drawing.Size(337, 33)
        Me.chkSendReceive.TabIndex = 46
        Me.chkSendReceive.Text = "?Run ""Send/Receive"" now to send all updates"
        Me.chkSendReceive.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(11, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(309, 125)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "?Now special e-mail messages will be sent to the users that you've selected. Don'" & _
            "t forget to click on Send/Receive if you want them to be send as soon as possibl" & _
            "e."
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(10, 38)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(341, 29)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "?You have successfully set up the sharing for the selected folder."
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.cmdCancelSync)
        Me.TabPage7.Controls.Add(Me.cmdUpdatesOptions1)
        Me.TabPage7.Controls.Add(Me.Label14)
        Me.TabPage7.Controls.Add(Me.Label15)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(359, 282)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "ReadOnly"
        '
        'cmdCancelSync
        '
        Me.cmdCancelSync.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelSync.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancelSync.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancelSync.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelSync.Location = New System.Drawing.Point(34, 194)
        Me.cmdCancelSync.Name = "cmdCancelSync"
        Me.cmdCancelSync.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancelSync.Size = New System.Drawing.Size(185, 25)
        Me.cmdCancelSync.TabIndex = 52
        Me.cmdCancelSync.Text = "?Cancel Synchronization..."
        Me.cmdCancelSync.UseVisualStyleBackColor = False
        '
        'cmdUpdatesOptions1
        '
        Me.cmdUpdatesOptions1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdatesOptions1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdatesOptions1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUpdatesOptions1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdatesOptions1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdatesOptions1.Location = New System.Drawing.Point(34, 130)
        Me.cmdUpdatesOptions1.Name = "cmdUpdatesOptions1"
        Me.cmdUpdatesOptions1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdatesOptions1.Size = New System.Drawing.Size(137, 25)
        Me.cmdUpdatesOptions1.TabIndex = 51
        Me.cmdUpdatesOptions1.Text = "?Updates Options..."
        Me.cmdUpdatesOptions1.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(34, 82)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(284, 14)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "?John Smith (john.smith@companycompanycom..."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(34, 58)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(233, 14)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "?This folder is being synchronized with you by"
        '
        'frmWizard
        '
        Me.ClientSize = New System.Drawing.Size(502, 360)
        Me.Controls.Add(Me.BackGround)
        Me.Controls.Add(Me.picNav)
        Me.Controls.Add(Me.imgLeft)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Title - Wizard"
        Me.BackGround.ResumeLayout(False)
        Me.BackGround.PerformLayout()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picNav.ResumeLayout(False)
        CType(Me.imgLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
