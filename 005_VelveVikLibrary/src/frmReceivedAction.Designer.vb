<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmReceivedAction
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtFolderPath As System.Windows.Forms.TextBox
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtSubject As System.Windows.Forms.TextBox
    Public WithEvents cmdYes As System.Windows.Forms.Button
    Public WithEvents cmdYesToAll As System.Windows.Forms.Button
    Public WithEvents cmdNo As System.Windows.Forms.Button
    Public WithEvents cmdNoToAll As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFolderPath = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdYesToAll = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.cmdNoToAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 20)
        Me.txtFolderPath.Location = New System.Drawing.Point(12, 32)
        Me.txtFolderPath.Name = "txtFolderPath"
        Me.txtFolderPath.ReadOnly = True
        Me.txtFolderPath.Size = New System.Drawing.Size(400, 20)
        Me.txtFrom.Location = New System.Drawing.Point(12, 58)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.ReadOnly = True
        Me.txtFrom.Size = New System.Drawing.Size(400, 20)
        Me.txtSubject.Location = New System.Drawing.Point(12, 84)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.ReadOnly = True
        Me.txtSubject.Size = New System.Drawing.Size(400, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(400, 20)
        Me.cmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdYes.Location = New System.Drawing.Point(12, 136)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(94, 23)
        Me.cmdYesToAll.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdYesToAll.Location = New System.Drawing.Point(114, 136)
        Me.cmdYesToAll.Name = "cmdYesToAll"
        Me.cmdYesToAll.Size = New System.Drawing.Size(94, 23)
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.Location = New System.Drawing.Point(216, 136)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(94, 23)
        Me.cmdNoToAll.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdNoToAll.Location = New System.Drawing.Point(318, 136)
        Me.cmdNoToAll.Name = "cmdNoToAll"
        Me.cmdNoToAll.Size = New System.Drawing.Size(94, 23)
        Me.AcceptButton = Me.cmdYes
        Me.ClientSize = New System.Drawing.Size(424, 171)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtFolderPath, Me.txtFrom, Me.txtSubject, Me.Label2, Me.cmdYes, Me.cmdYesToAll, Me.cmdNo, Me.cmdNoToAll})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.Name = "frmReceivedAction"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub
End Class
