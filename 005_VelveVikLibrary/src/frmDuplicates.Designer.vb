<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDuplicates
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDuplicates))
        Me.optCancel = New System.Windows.Forms.RadioButton
        Me.optDuplicate = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Picture3 = New System.Windows.Forms.Panel
        Me.optOver = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.imgoldExtention = New System.Windows.Forms.PictureBox
        Me.imgNewExtention = New System.Windows.Forms.PictureBox
        Me.Frame1.SuspendLayout()
        Me.Picture3.SuspendLayout()
        CType(Me.imgoldExtention, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgNewExtention, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optCancel
        '
        Me.optCancel.BackColor = System.Drawing.SystemColors.Control
        Me.optCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCancel.Location = New System.Drawing.Point(0, 56)
        Me.optCancel.Name = "optCancel"
        Me.optCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCancel.Size = New System.Drawing.Size(321, 17)
        Me.optCancel.TabIndex = 13
        Me.optCancel.TabStop = True
        Me.optCancel.Text = "?Cancel adding new file"
        Me.optCancel.UseVisualStyleBackColor = False
        '
        'optDuplicate
        '
        Me.optDuplicate.BackColor = System.Drawing.SystemColors.Control
        Me.optDuplicate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDuplicate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDuplicate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDuplicate.Location = New System.Drawing.Point(0, 32)
        Me.optDuplicate.Name = "optDuplicate"
        Me.optDuplicate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDuplicate.Size = New System.Drawing.Size(329, 17)
        Me.optDuplicate.TabIndex = 12
        Me.optDuplicate.TabStop = True
        Me.optDuplicate.Text = "?Duplicate file"
        Me.optDuplicate.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(84, 185)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(257, 17)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Label5"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(84, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(257, 17)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Label4"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(337, 17)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "?and the new one?"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(337, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "?What would you like to do with existing file"
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(92, 345)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 25)
        Me.cmdHelp.TabIndex = 19
        Me.cmdHelp.Text = "?Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Picture3)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 233)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(345, 97)
        Me.Frame1.TabIndex = 17
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "?Select the action:"
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.SystemColors.Control
        Me.Picture3.Controls.Add(Me.optCancel)
        Me.Picture3.Controls.Add(Me.optDuplicate)
        Me.Picture3.Controls.Add(Me.optOver)
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture3.Location = New System.Drawing.Point(8, 16)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(329, 73)
        Me.Picture3.TabIndex = 10
        Me.Picture3.TabStop = True
        '
        'optOver
        '
        Me.optOver.BackColor = System.Drawing.SystemColors.Control
        Me.optOver.Checked = True
        Me.optOver.Cursor = System.Windows.Forms.Cursors.Default
        Me.optOver.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOver.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOver.Location = New System.Drawing.Point(0, 8)
        Me.optOver.Name = "optOver"
        Me.optOver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optOver.Size = New System.Drawing.Size(313, 17)
        Me.optOver.TabIndex = 11
        Me.optOver.TabStop = True
        Me.optOver.Text = "?Overwrite existing file"
        Me.optOver.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(188, 345)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "?OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(337, 33)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "The 'Folder' folder already contains a file named 'Document'."
        '
        'imgoldExtention
        '
        Me.imgoldExtention.BackColor = System.Drawing.SystemColors.Control
        Me.imgoldExtention.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgoldExtention.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgoldExtention.ForeColor = System.Drawing.SystemColors.ControlText
        Me.imgoldExtention.Location = New System.Drawing.Point(28, 89)
        Me.imgoldExtention.Name = "imgoldExtention"
        Me.imgoldExtention.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.imgoldExtention.Size = New System.Drawing.Size(41, 41)
        Me.imgoldExtention.TabIndex = 12
        Me.imgoldExtention.TabStop = False
        '
        'imgNewExtention
        '
        Me.imgNewExtention.BackColor = System.Drawing.SystemColors.Control
        Me.imgNewExtention.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgNewExtention.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgNewExtention.ForeColor = System.Drawing.SystemColors.ControlText
        Me.imgNewExtention.Location = New System.Drawing.Point(28, 169)
        Me.imgNewExtention.Name = "imgNewExtention"
        Me.imgNewExtention.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.imgNewExtention.Size = New System.Drawing.Size(41, 41)
        Me.imgNewExtention.TabIndex = 13
        Me.imgNewExtention.TabStop = False
        '
        'frmDuplicates
        '
        Me.ClientSize = New System.Drawing.Size(368, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.imgoldExtention)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.imgNewExtention)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDuplicates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "?FTApplication.Title - Duplicates"
        Me.Frame1.ResumeLayout(False)
        Me.Picture3.ResumeLayout(False)
        CType(Me.imgoldExtention, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgNewExtention, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
	Public WithEvents optCancel As System.Windows.Forms.RadioButton
	Public WithEvents imgoldExtention As System.Windows.Forms.PictureBox
	Public WithEvents optDuplicate As System.Windows.Forms.RadioButton
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents imgNewExtention As System.Windows.Forms.PictureBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Picture3 As System.Windows.Forms.Panel
	Public WithEvents optOver As System.Windows.Forms.RadioButton
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
End Class
