''' <summary>
''' Modeless progress display for long copy and move loops. The caller polls IsCanceled.
''' </summary>
Public Class frmProgressBar
    Private _isCanceled As Boolean

    Public ReadOnly Property IsCanceled() As Boolean
        Get
            Return _isCanceled
        End Get
    End Property

    Private Sub frmProgressBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdCancel.Text = FTApplication.GetLocalizedText(Me.Name, "cmdCancel")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        _isCanceled = True
        cmdCancel.Enabled = False
    End Sub
End Class
