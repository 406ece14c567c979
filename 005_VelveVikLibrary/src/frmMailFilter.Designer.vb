<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMailFilter
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMailFilter))
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.chkDoNotSendAtt = New System.Windows.Forms.CheckBox
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.chkReceivedFrom = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdResend = New System.Windows.Forms.Button
        Me.cmbPeriod = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblInformation = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.lvSenders = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'cmdActivate
        '
        Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdActivate.Location = New System.Drawing.Point(60, 291)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdActivate.Size = New System.Drawing.Size(75, 24)
        Me.cmdActivate.TabIndex = 23
        Me.cmdActivate.Text = "?Activate..."
        Me.cmdActivate.UseVisualStyleBackColor = True
        Me.cmdActivate.Visible = False
        '
        'chkDoNotSendAtt
        '
        Me.chkDoNotSendAtt.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoNotSendAtt.Checked = True
        Me.chkDoNotSendAtt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoNotSendAtt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoNotSendAtt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotSendAtt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoNotSendAtt.Location = New System.Drawing.Point(12, 260)
        Me.chkDoNotSendAtt.Name = "chkDoNotSendAtt"
        Me.chkDoNotSendAtt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoNotSendAtt.Size = New System.Drawing.Size(313, 17)
        Me.chkDoNotSendAtt.TabIndex = 22
        Me.chkDoNotSendAtt.Text = "?Do not send attachments"
        Me.chkDoNotSendAtt.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(244, 219)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(83, 24)
        Me.cmdRemove.TabIndex = 21
        Me.cmdRemove.Text = "?Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(244, 187)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(83, 24)
        Me.cmdAdd.TabIndex = 20
        Me.cmdAdd.Text = "?Add..."
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'chkReceivedFrom
        '
        Me.chkReceivedFrom.BackColor = System.Drawing.SystemColors.Control
        Me.chkReceivedFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReceivedFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReceivedFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReceivedFrom.Location = New System.Drawing.Point(12, 145)
        Me.chkReceivedFrom.Name = "chkReceivedFrom"
        Me.chkReceivedFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReceivedFrom.Size = New System.Drawing.Size(316, 27)
        Me.chkReceivedFrom.TabIndex = 18
        Me.chkReceivedFrom.Text = "?Send e-mail messages received from the following recipients only:"
        Me.chkReceivedFrom.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(236, 291)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "?Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdResend
        '
        Me.cmdResend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResend.Location = New System.Drawing.Point(148, 291)
        Me.cmdResend.Name = "cmdResend"
        Me.cmdResend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResend.Size = New System.Drawing.Size(75, 24)
        Me.cmdResend.TabIndex = 14
        Me.cmdResend.Text = "?Send"
        Me.cmdResend.UseVisualStyleBackColor = True
        '
        'cmbPeriod
        '
        Me.cmbPeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPeriod.Location = New System.Drawing.Point(204, 76)
        Me.cmbPeriod.Name = "cmbPeriod"
        Me.cmbPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPeriod.Size = New System.Drawing.Size(129, 22)
        Me.cmbPeriod.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 81)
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
        Me.lblInformation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInformation.Location = New System.Drawing.Point(12, 9)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInformation.Size = New System.Drawing.Size(305, 57)
        Me.lblInformation.TabIndex = 26
        Me.lblInformation.Text = "?Information"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(212, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(52, 14)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "?to today"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(43, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(32, 14)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "from:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Location = New System.Drawing.Point(79, 111)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(129, 20)
        Me.dtpFromDate.TabIndex = 28
        '
        'lvSenders
        '
        Me.lvSenders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSenders.Location = New System.Drawing.Point(28, 179)
        Me.lvSenders.Name = "lvSenders"
        Me.lvSenders.Size = New System.Drawing.Size(210, 69)
        Me.lvSenders.TabIndex = 29
        Me.lvSenders.UseCompatibleStateImageBehavior = False
        Me.lvSenders.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Users"
        Me.ColumnHeader1.Width = 206
        '
        'frmMailFilter
        '
        Me.ClientSize = New System.Drawing.Size(345, 321)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvSenders)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.cmdActivate)
        Me.Controls.Add(Me.chkDoNotSendAtt)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.chkReceivedFrom)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdResend)
        Me.Controls.Add(Me.cmbPeriod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMailFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "?FTApplication.Title - Mail Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdActivate As System.Windows.Forms.Button
    Public WithEvents chkDoNotSendAtt As System.Windows.Forms.CheckBox
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents chkReceivedFrom As System.Windows.Forms.CheckBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdResend As System.Windows.Forms.Button
    Public WithEvents cmbPeriod As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblInformation As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvSenders As System.Windows.Forms.ListView
#End Region
End Class
