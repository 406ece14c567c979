''' <summary>
''' Asks whether a private item in a shared folder is to be shared; Share holds the answer.
''' </summary>
Public Class frmSensitivityWarning
    Private _share As Boolean

    Public ReadOnly Property Share() As Boolean
        Get
            Return _share
        End Get
    End Property

    Private Sub frmSensitivityWarning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = FTApplication.Title
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1")
        cmdShare.Text = FTApplication.GetLocalizedText(Me.Name, "cmdShare")
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
    End Sub

    Private Sub cmdShare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShare.Click
        _share = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
