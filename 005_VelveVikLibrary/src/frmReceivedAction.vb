''' <summary>
''' Asks whether an incoming change (new, changed or deleted item) is applied; klResult holds the
''' answer after Init.
''' </summary>
Public Class frmReceivedAction
    Public Enum Answer
        st_Yes
        st_YesToAll
        st_No
        st_NoToAll
    End Enum

    Public iFolderType As Integer
    Public klResult As Answer = Answer.st_Yes

    ''' <summary>Shows the question modally and keeps the answer in klResult.</summary>
    Public Sub Init()
        cmdYes.Text = FTApplication.GetLocalizedText("Klausimas", "cmdYes")
        cmdYesToAll.Text = FTApplication.GetLocalizedText("Klausimas", "cmdYesToAll")
        cmdNo.Text = FTApplication.GetLocalizedText("Klausimas", "cmdNo")
        cmdNoToAll.Text = FTApplication.GetLocalizedText("Klausimas", "cmdNoToAll")
        Select Case Me.ShowDialog()
            Case System.Windows.Forms.DialogResult.Retry : klResult = Answer.st_YesToAll
            Case System.Windows.Forms.DialogResult.No : klResult = Answer.st_No
            Case System.Windows.Forms.DialogResult.Ignore : klResult = Answer.st_NoToAll
            Case Else : klResult = Answer.st_Yes
        End Select
    End Sub
End Class
