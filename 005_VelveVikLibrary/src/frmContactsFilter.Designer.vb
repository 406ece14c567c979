<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactsFilter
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactsFilter))
		Me.ExcludeRadioButton = New System.Windows.Forms.RadioButton
		Me.IncludeRadioButton = New System.Windows.Forms.RadioButton
		Me.cmdAdd = New System.Windows.Forms.Button
		Me.cmdRemove = New System.Windows.Forms.Button
		Me.chkFilter = New System.Windows.Forms.CheckBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdResend = New System.Windows.Forms.Button
		Me.cmbPeriod = New System.Windows.Forms.ComboBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.lblInformation = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
		Me.lvCategories = New System.Windows.Forms.ListView
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.SuspendLayout()
		'
		'ExcludeRadioButton
		'
		Me.ExcludeRadioButton.BackColor = System.Drawing.SystemColors.Control
		Me.ExcludeRadioButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ExcludeRadioButton.Enabled = False
		Me.ExcludeRadioButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ExcludeRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ExcludeRadioButton.Location = New System.Drawing.Point(15, 193)
		Me.ExcludeRadioButton.Name = "ExcludeRadioButton"
		Me.ExcludeRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ExcludeRadioButton.Size = New System.Drawing.Size(97, 33)
		Me.ExcludeRadioButton.TabIndex = 24
		Me.ExcludeRadioButton.TabStop = True
		Me.ExcludeRadioButton.Text = "?Exclude"
		Me.ExcludeRadioButton.UseVisualStyleBackColor = False
		'
		'IncludeRadioButton
		'
		Me.IncludeRadioButton.BackColor = System.Drawing.SystemColors.Control
		Me.IncludeRadioButton.Checked = True
		Me.IncludeRadioButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.IncludeRadioButton.Enabled = False
		Me.IncludeRadioButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.IncludeRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.IncludeRadioButton.Location = New System.Drawing.Point(15, 162)
		Me.IncludeRadioButton.Name = "IncludeRadioButton"
		Me.IncludeRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.IncludeRadioButton.Size = New System.Drawing.Size(97, 25)
		Me.IncludeRadioButton.TabIndex = 23
		Me.IncludeRadioButton.TabStop = True
		Me.IncludeRadioButton.Text = "?Include"
		Me.IncludeRadioButton.UseVisualStyleBackColor = False
		'
		'cmdAdd
		'
		Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAdd.Enabled = False
		Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAdd.Location = New System.Drawing.Point(15, 232)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAdd.Size = New System.Drawing.Size(83, 24)
		Me.cmdAdd.TabIndex = 22
		Me.cmdAdd.Text = "?Add..."
		Me.cmdAdd.UseVisualStyleBackColor = False
		'
		'cmdRemove
		'
		Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemove.Enabled = False
		Me.cmdRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemove.Location = New System.Drawing.Point(15, 265)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemove.Size = New System.Drawing.Size(83, 24)
		Me.cmdRemove.TabIndex = 21
		Me.cmdRemove.Text = "?Remove"
		Me.cmdRemove.UseVisualStyleBackColor = False
		'
		'chkFilter
		'
		Me.chkFilter.BackColor = System.Drawing.SystemColors.Control
		Me.chkFilter.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkFilter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkFilter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFilter.Location = New System.Drawing.Point(15, 138)
		Me.chkFilter.Name = "chkFilter"
		Me.chkFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkFilter.Size = New System.Drawing.Size(307, 17)
		Me.chkFilter.TabIndex = 20
		Me.chkFilter.Text = "?Items in these categories"
		Me.chkFilter.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(177, 311)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(83, 24)
		Me.cmdCancel.TabIndex = 18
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
		Me.cmdResend.Location = New System.Drawing.Point(73, 311)
		Me.cmdResend.Name = "cmdResend"
		Me.cmdResend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdResend.Size = New System.Drawing.Size(83, 24)
		Me.cmdResend.TabIndex = 17
		Me.cmdResend.Text = "?Send"
		Me.cmdResend.UseVisualStyleBackColor = False
		'
		'cmbPeriod
		'
		Me.cmbPeriod.BackColor = System.Drawing.SystemColors.Window
		Me.cmbPeriod.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbPeriod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbPeriod.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbPeriod.Location = New System.Drawing.Point(191, 62)
		Me.cmbPeriod.Name = "cmbPeriod"
		Me.cmbPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbPeriod.Size = New System.Drawing.Size(129, 22)
		Me.cmbPeriod.TabIndex = 14
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(12, 65)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(134, 14)
		Me.Label3.TabIndex = 27
		Me.Label3.Text = "?Send the following items:"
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
		Me.lblInformation.Size = New System.Drawing.Size(305, 41)
		Me.lblInformation.TabIndex = 26
		Me.lblInformation.Text = "?Information"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(196, 105)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(52, 14)
		Me.Label2.TabIndex = 16
		Me.Label2.Text = "?to today"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(12, 105)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(38, 14)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "?from:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'dtpFromDate
		'
		Me.dtpFromDate.Location = New System.Drawing.Point(60, 102)
		Me.dtpFromDate.Name = "dtpFromDate"
		Me.dtpFromDate.Size = New System.Drawing.Size(130, 20)
		Me.dtpFromDate.TabIndex = 28
		'
		'lvCategories
		'
		Me.lvCategories.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
		Me.lvCategories.Location = New System.Drawing.Point(118, 161)
		Me.lvCategories.Name = "lvCategories"
		Me.lvCategories.Size = New System.Drawing.Size(201, 128)
		Me.lvCategories.TabIndex = 29
		Me.lvCategories.UseCompatibleStateImageBehavior = False
		Me.lvCategories.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "?Categories"
		Me.ColumnHeader1.Width = 197
		'
		'frmContactsFilter
		'
		Me.ClientSize = New System.Drawing.Size(332, 346)
		Me.ControlBox = False
		Me.Controls.Add(Me.lvCategories)
		Me.Controls.Add(Me.dtpFromDate)
		Me.Controls.Add(Me.ExcludeRadioButton)
		Me.Controls.Add(Me.IncludeRadioButton)
		Me.Controls.Add(Me.cmdAdd)
		Me.Controls.Add(Me.cmdRemove)
		Me.Controls.Add(Me.chkFilter)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdResend)
		Me.Controls.Add(Me.cmbPeriod)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.lblInformation)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmContactsFilter"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "?FTApplication.Title - Contacts Filter"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents ExcludeRadioButton As System.Windows.Forms.RadioButton
	Public WithEvents IncludeRadioButton As System.Windows.Forms.RadioButton
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents chkFilter As System.Windows.Forms.CheckBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdResend As System.Windows.Forms.Button
	Public WithEvents cmbPeriod As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblInformation As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lvCategories As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
#End Region
End Class
