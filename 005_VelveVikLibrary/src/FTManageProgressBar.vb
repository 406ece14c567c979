' Implements the COM-visible shareLite3 progress callback by mirroring progress in a tray-icon
' form. SetLimits must come first: it creates the form and sets it up with the range and
' sFolderName, and Progress calls made before that are ignored. When Count reaches Total, the form
' is told the resend is done and is dropped, the folder named by sEntryID leaves the ignore list,
' a done dialog is shown, and the folder is updated. Both properties must be set before the
' callbacks arrive.
Imports Microsoft.VisualBasic
Imports shareLite3
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FTManageProgressBar : Implements shareLite3.IShareLiteProgress
    Dim ProgressDialog As frmSysTrayIcon
    Dim _folderName As String
    Dim _entryID As String

    Private Sub Progress(ByVal Count As Integer, ByVal Total As Integer) Implements shareLite3.IShareLiteProgress.Progress
        Try
            If Count > Total Then
                Exit Sub
            End If

            If ProgressDialog Is Nothing Then
                Exit Sub
            End If

            ProgressDialog.ChangeToolTip()
            ProgressDialog.IncreaseProgress()

            If Count >= Total Then
                ProgressDialog.ResendDone()
                ' Clearing the form makes later Progress calls exit early, so the completion steps
                ' run once per SetLimits.
                ProgressDialog = Nothing

                FTApplication.CurrentApplication.RemoveFolderFromIgnoreUpdateLogs(sEntryID, True)

                Dim IsDoneDialog As New frmDone
                IsDoneDialog.IsShowedDone()

                FTApplication.CurrentApplication.UpdateFolder(FTApplication.RDOSession.GetFolderFromID(sEntryID), False, False, False)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub SetLimits(ByVal Min As Integer, ByVal Max As Integer) Implements shareLite3.IShareLiteProgress.SetLimits
        Try
            ProgressDialog = New frmSysTrayIcon
            ProgressDialog.InitResend(Min, Max, sFolderName)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Property sFolderName() As String
        Get
            Return _folderName
        End Get
        Set(ByVal value As String)
            _folderName = value
        End Set
    End Property

    Public Property sEntryID() As String
        Get
            Return _entryID
        End Get
        Set(ByVal value As String)
            _entryID = value
        End Set
    End Property

End Class
