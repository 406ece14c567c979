''' <summary>
''' Asks before an incoming delete is applied to a folder with flag 11.
''' </summary>
Public Class frmDelete
    ''' <summary>True when the user keeps the item, so the incoming delete is not applied.</summary>
    Public Function AskForDelete(ByVal oFolder As Redemption.RDOFolder) As Boolean
        Me.Text = FTApplication.Title
        Label1.Text = FTApplication.GetLocalizedText(Me.Name, "Label1") & " " & oFolder.FolderPath
        cmdYes.Text = FTApplication.GetLocalizedText(Me.Name, "cmdYes")
        cmdNo.Text = FTApplication.GetLocalizedText(Me.Name, "cmdNo")
        Return Me.ShowDialog() <> System.Windows.Forms.DialogResult.Yes
    End Function
End Class
