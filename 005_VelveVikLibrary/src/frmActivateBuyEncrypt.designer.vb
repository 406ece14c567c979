<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivateBuyEncrypt
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
	Public WithEvents cmdBuy As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdActivate As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivateBuyEncrypt))
		Me.cmdBuy = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdActivate = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.cmdBuy.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBuy.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBuy.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdBuy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBuy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBuy.Location = New System.Drawing.Point(132, 89)
		Me.cmdBuy.Name = "cmdBuy"
		Me.cmdBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBuy.Size = New System.Drawing.Size(65, 25)
		Me.cmdBuy.TabIndex = 6
		Me.cmdBuy.Text = "?Buy"
		Me.cmdBuy.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(308, 89)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "?Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdActivate.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdActivate.Location = New System.Drawing.Point(204, 89)
		Me.cmdActivate.Name = "cmdActivate"
		Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdActivate.Size = New System.Drawing.Size(97, 25)
		Me.cmdActivate.TabIndex = 5
		Me.cmdActivate.Text = "?Activate..."
		Me.cmdActivate.UseVisualStyleBackColor = False
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(12, 89)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(73, 25)
		Me.cmdHelp.TabIndex = 8
		Me.cmdHelp.Text = "?Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(12, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(361, 73)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = resources.GetString("Label1.Text")
		Me.ClientSize = New System.Drawing.Size(394, 120)
		Me.Controls.Add(cmdBuy)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdActivate)
		Me.Controls.Add(cmdHelp)
		Me.Controls.Add(Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmActivateBuyEncrypt"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Title - BuyEncrypt"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
