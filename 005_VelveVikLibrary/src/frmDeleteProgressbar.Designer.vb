<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDeleteProgressbar
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents TheBar As System.Windows.Forms.ProgressBar

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TheBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        Me.TheBar.Location = New System.Drawing.Point(12, 12)
        Me.TheBar.Name = "TheBar"
        Me.TheBar.Size = New System.Drawing.Size(360, 20)
        Me.ClientSize = New System.Drawing.Size(384, 44)
        Me.Controls.Add(Me.TheBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.Name = "frmDeleteProgressbar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub
End Class
