<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdatesOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdatesOptions))
        Me.Label5 = New System.Windows.Forms.GroupBox
        Me.cmdPassword = New System.Windows.Forms.Button
        Me.chkUsePassword = New System.Windows.Forms.CheckBox
        Me.lblPasswordType = New System.Windows.Forms.Label
        Me.chkDoNotDelete = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.GroupBox
        Me.chkUpdateFileAs = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.GroupBox
        Me.chkDeleteCompletely = New System.Windows.Forms.CheckBox
        Me.chkDoNotMarkUnread = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.GroupBox
        Me.chkIgnoreReminders = New System.Windows.Forms.CheckBox
        Me.chkDoNotInform = New System.Windows.Forms.CheckBox
        Me.cmdResetDefaults = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.GroupBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label5.SuspendLayout()
        Me.Label4.SuspendLayout()
        Me.Label2.SuspendLayout()
        Me.Label3.SuspendLayout()
        Me.Label1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Controls.Add(Me.cmdPassword)
        Me.Label5.Controls.Add(Me.chkUsePassword)
        Me.Label5.Controls.Add(Me.lblPasswordType)
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 260)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(377, 105)
        Me.Label5.TabIndex = 23
        Me.Label5.TabStop = False
        Me.Label5.Text = "?Security"
        '
        'cmdPassword
        '
        Me.cmdPassword.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPassword.Location = New System.Drawing.Point(228, 64)
        Me.cmdPassword.Name = "cmdPassword"
        Me.cmdPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPassword.Size = New System.Drawing.Size(113, 25)
        Me.cmdPassword.TabIndex = 20
        Me.cmdPassword.Text = "Password..."
        Me.cmdPassword.UseVisualStyleBackColor = True
        '
        'chkUsePassword
        '
        Me.chkUsePassword.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsePassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUsePassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsePassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePassword.Location = New System.Drawing.Point(20, 16)
        Me.chkUsePassword.Name = "chkUsePassword"
        Me.chkUsePassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePassword.Size = New System.Drawing.Size(337, 41)
        Me.chkUsePassword.TabIndex = 19
        Me.chkUsePassword.Text = "?Use password to encrypt / decrypt all update data sent via e-mail messages"
        Me.chkUsePassword.UseVisualStyleBackColor = False
        '
        'lblPasswordType
        '
        Me.lblPasswordType.BackColor = System.Drawing.SystemColors.Control
        Me.lblPasswordType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPasswordType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPasswordType.Location = New System.Drawing.Point(36, 70)
        Me.lblPasswordType.Name = "lblPasswordType"
        Me.lblPasswordType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPasswordType.Size = New System.Drawing.Size(185, 17)
        Me.lblPasswordType.TabIndex = 21
        Me.lblPasswordType.Text = "No password"
        '
        'chkDoNotDelete
        '
        Me.chkDoNotDelete.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoNotDelete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotDelete.Location = New System.Drawing.Point(32, 16)
        Me.chkDoNotDelete.Name = "chkDoNotDelete"
        Me.chkDoNotDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoNotDelete.Size = New System.Drawing.Size(329, 29)
        Me.chkDoNotDelete.TabIndex = 9
        Me.chkDoNotDelete.Text = "?Do not delete items if deleted by other user"
        Me.chkDoNotDelete.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Controls.Add(Me.chkUpdateFileAs)
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 372)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(377, 65)
        Me.Label4.TabIndex = 22
        Me.Label4.TabStop = False
        Me.Label4.Text = "?Contacts"
        '
        'chkUpdateFileAs
        '
        Me.chkUpdateFileAs.BackColor = System.Drawing.SystemColors.Control
        Me.chkUpdateFileAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUpdateFileAs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpdateFileAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUpdateFileAs.Location = New System.Drawing.Point(32, 12)
        Me.chkUpdateFileAs.Name = "chkUpdateFileAs"
        Me.chkUpdateFileAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUpdateFileAs.Size = New System.Drawing.Size(321, 45)
        Me.chkUpdateFileAs.TabIndex = 13
        Me.chkUpdateFileAs.Text = "?Update ""File As"" field from arriving contact update"
        Me.chkUpdateFileAs.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Controls.Add(Me.chkDoNotDelete)
        Me.Label2.Controls.Add(Me.chkDeleteCompletely)
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(377, 81)
        Me.Label2.TabIndex = 20
        Me.Label2.TabStop = False
        Me.Label2.Text = "?Deletions"
        '
        'chkDeleteCompletely
        '
        Me.chkDeleteCompletely.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeleteCompletely.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDeleteCompletely.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeleteCompletely.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeleteCompletely.Location = New System.Drawing.Point(32, 48)
        Me.chkDeleteCompletely.Name = "chkDeleteCompletely"
        Me.chkDeleteCompletely.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDeleteCompletely.Size = New System.Drawing.Size(329, 28)
        Me.chkDeleteCompletely.TabIndex = 8
        Me.chkDeleteCompletely.Text = "?Completely remove deleted items"
        Me.chkDeleteCompletely.UseVisualStyleBackColor = False
        '
        'chkDoNotMarkUnread
        '
        Me.chkDoNotMarkUnread.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotMarkUnread.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoNotMarkUnread.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotMarkUnread.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotMarkUnread.Location = New System.Drawing.Point(32, 19)
        Me.chkDoNotMarkUnread.Name = "chkDoNotMarkUnread"
        Me.chkDoNotMarkUnread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoNotMarkUnread.Size = New System.Drawing.Size(321, 25)
        Me.chkDoNotMarkUnread.TabIndex = 6
        Me.chkDoNotMarkUnread.Text = "?Do not mark new or updated items as ""Unread"""
        Me.chkDoNotMarkUnread.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Controls.Add(Me.chkIgnoreReminders)
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(377, 65)
        Me.Label3.TabIndex = 21
        Me.Label3.TabStop = False
        Me.Label3.Text = "?Reminders"
        '
        'chkIgnoreReminders
        '
        Me.chkIgnoreReminders.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreReminders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreReminders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreReminders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreReminders.Location = New System.Drawing.Point(32, 16)
        Me.chkIgnoreReminders.Name = "chkIgnoreReminders"
        Me.chkIgnoreReminders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreReminders.Size = New System.Drawing.Size(329, 45)
        Me.chkIgnoreReminders.TabIndex = 11
        Me.chkIgnoreReminders.Text = "?Ignore reminders"
        Me.chkIgnoreReminders.UseVisualStyleBackColor = False
        '
        'chkDoNotInform
        '
        Me.chkDoNotInform.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotInform.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoNotInform.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotInform.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotInform.Location = New System.Drawing.Point(32, 47)
        Me.chkDoNotInform.Name = "chkDoNotInform"
        Me.chkDoNotInform.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoNotInform.Size = New System.Drawing.Size(329, 25)
        Me.chkDoNotInform.TabIndex = 5
        Me.chkDoNotInform.Text = "?Do not inform me about updates in this folder"
        Me.chkDoNotInform.UseVisualStyleBackColor = False
        '
        'cmdResetDefaults
        '
        Me.cmdResetDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResetDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResetDefaults.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResetDefaults.Location = New System.Drawing.Point(92, 452)
        Me.cmdResetDefaults.Name = "cmdResetDefaults"
        Me.cmdResetDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResetDefaults.Size = New System.Drawing.Size(129, 25)
        Me.cmdResetDefaults.TabIndex = 18
        Me.cmdResetDefaults.Text = "?Reset to Defaults"
        Me.cmdResetDefaults.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(12, 452)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 25)
        Me.cmdHelp.TabIndex = 17
        Me.cmdHelp.Text = "?Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(236, 452)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "?OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Controls.Add(Me.chkDoNotMarkUnread)
        Me.Label1.Controls.Add(Me.chkDoNotInform)
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(377, 81)
        Me.Label1.TabIndex = 19
        Me.Label1.TabStop = False
        Me.Label1.Text = "?Notifications"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(316, 452)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "?Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmUpdatesOptions
        '
        Me.ClientSize = New System.Drawing.Size(399, 483)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdResetDefaults)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUpdatesOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "?FTApplication.Title - Updates Options"
        Me.Label5.ResumeLayout(False)
        Me.Label4.ResumeLayout(False)
        Me.Label2.ResumeLayout(False)
        Me.Label3.ResumeLayout(False)
        Me.Label1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Label5 As System.Windows.Forms.GroupBox
    Public WithEvents chkDoNotDelete As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.GroupBox
    Public WithEvents chkUpdateFileAs As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.GroupBox
    Public WithEvents chkDeleteCompletely As System.Windows.Forms.CheckBox
    Public WithEvents chkDoNotMarkUnread As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.GroupBox
    Public WithEvents chkIgnoreReminders As System.Windows.Forms.CheckBox
    Public WithEvents chkDoNotInform As System.Windows.Forms.CheckBox
    Public WithEvents cmdResetDefaults As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdPassword As System.Windows.Forms.Button
    Public WithEvents chkUsePassword As System.Windows.Forms.CheckBox
    Public WithEvents lblPasswordType As System.Windows.Forms.Label
#End Region
End Class
