<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJournalFilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJournalFilter))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdResend = New System.Windows.Forms.Button
        Me.cmbPeriod = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblInformation = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(181, 146)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "?Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdResend
        '
        Me.cmdResend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdResend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdResend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdResend.Location = New System.Drawing.Point(80, 146)
        Me.cmdResend.Name = "cmdResend"
        Me.cmdResend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdResend.Size = New System.Drawing.Size(75, 24)
        Me.cmdResend.TabIndex = 11
        Me.cmdResend.Text = "?Send"
        Me.cmdResend.UseVisualStyleBackColor = False
        '
        'cmbPeriod
        '
        Me.cmbPeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPeriod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPeriod.Location = New System.Drawing.Point(196, 70)
        Me.cmbPeriod.Name = "cmbPeriod"
        Me.cmbPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPeriod.Size = New System.Drawing.Size(129, 22)
        Me.cmbPeriod.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(134, 14)
        Me.Label3.TabIndex = 15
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
        Me.lblInformation.Size = New System.Drawing.Size(313, 41)
        Me.lblInformation.TabIndex = 14
        Me.lblInformation.Text = "?Information"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(204, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(52, 14)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "?to today"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(25, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(38, 14)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "?from:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Location = New System.Drawing.Point(69, 111)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(129, 20)
        Me.dtpFromDate.TabIndex = 16
        '
        'frmJournalFilter
        '
        Me.ClientSize = New System.Drawing.Size(339, 182)
        Me.ControlBox = False
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdResend)
        Me.Controls.Add(Me.cmbPeriod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJournalFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "?FTApplication.Title - Journal Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdResend As System.Windows.Forms.Button
    Public WithEvents cmbPeriod As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblInformation As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
End Class
