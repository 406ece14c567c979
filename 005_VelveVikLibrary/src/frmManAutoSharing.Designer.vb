<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManAutoSharing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManAutoSharing))
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me._optManAuto_0 = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._optManAuto_1 = New System.Windows.Forms.RadioButton()
        Me.lblInformation = New System.Windows.Forms.Label()
        Me.imgQuestionMark = New System.Windows.Forms.PictureBox()
        CType(Me.imgQuestionMark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(246, 153)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(75, 24)
        Me.cmdHelp.TabIndex = 12
        Me.cmdHelp.Text = "?Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(158, 153)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "?Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(70, 153)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "?OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        '_optManAuto_0
        '
        Me._optManAuto_0.BackColor = System.Drawing.SystemColors.Control
        Me._optManAuto_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optManAuto_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optManAuto_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optManAuto_0.Location = New System.Drawing.Point(46, 89)
        Me._optManAuto_0.Name = "_optManAuto_0"
        Me._optManAuto_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optManAuto_0.Size = New System.Drawing.Size(345, 17)
        Me._optManAuto_0.TabIndex = 8
        Me._optManAuto_0.TabStop = True
        Me._optManAuto_0.Text = "?Send folder updates on Send/Receive"
        Me._optManAuto_0.UseVisualStyleBackColor = False
        '
        '_optManAuto_1
        '
        Me._optManAuto_1.BackColor = System.Drawing.SystemColors.Control
        Me._optManAuto_1.Checked = True
        Me._optManAuto_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optManAuto_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optManAuto_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optManAuto_1.Location = New System.Drawing.Point(46, 113)
        Me._optManAuto_1.Name = "_optManAuto_1"
        Me._optManAuto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optManAuto_1.Size = New System.Drawing.Size(353, 17)
        Me._optManAuto_1.TabIndex = 9
        Me._optManAuto_1.TabStop = True
        Me._optManAuto_1.Text = "?Send folder updates manually"
        Me._optManAuto_1.UseVisualStyleBackColor = False
        '
        'lblInformation
        '
        Me.lblInformation.BackColor = System.Drawing.SystemColors.Control
        Me.lblInformation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInformation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInformation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInformation.Location = New System.Drawing.Point(54, 9)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInformation.Size = New System.Drawing.Size(345, 73)
        Me.lblInformation.TabIndex = 7
        Me.lblInformation.Text = resources.GetString("lblInformation.Text")
        '
        'imgQuestionMark
        '
        Me.imgQuestionMark.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgQuestionMark.Image = CType(resources.GetObject("imgQuestionMark.Image"), System.Drawing.Image)
        Me.imgQuestionMark.Location = New System.Drawing.Point(6, 17)
        Me.imgQuestionMark.Name = "imgQuestionMark"
        Me.imgQuestionMark.Size = New System.Drawing.Size(32, 32)
        Me.imgQuestionMark.TabIndex = 13
        Me.imgQuestionMark.TabStop = False
        '
        'frmManAutoSharing
        '
        Me.ClientSize = New System.Drawing.Size(398, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me._optManAuto_0)
        Me.Controls.Add(Me._optManAuto_1)
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.imgQuestionMark)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManAutoSharing"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "?FTApplication.Title"
        CType(Me.imgQuestionMark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents _optManAuto_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optManAuto_1 As System.Windows.Forms.RadioButton
	Public WithEvents lblInformation As System.Windows.Forms.Label
	Public WithEvents imgQuestionMark As System.Windows.Forms.PictureBox
#End Region 
End Class
