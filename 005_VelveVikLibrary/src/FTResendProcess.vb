' Delays a folder update until shortly after construction or after a sharing-progress callback
' reports completion, then calls UpdateFolder on the assigned Folder. One timer field is shared by
' the constructor, both progress callbacks and the Elapsed handler. Each event replaces, cancels
' or consumes that timer, so at most one update is pending at a time. Folder must be set before
' the timer fires, and DontSend suppresses the update.
Option Strict Off
Option Explicit On

Imports shareLite3
Imports Redemption
Imports System.Timers
<System.Runtime.InteropServices.ComVisible(True)> Public Class FTResendProcess
    Implements IShareLiteProgress
    ''' <summary>
    ''' When True, the Elapsed handler skips the update; the property is write-only, so callers can
    ''' suppress the update but not read the flag back.
    ''' </summary>
    Private m_bDontSend As Boolean
    Private m_bOnSendReceive As Boolean
    Public WriteOnly Property DontSend() As Boolean
        Set(ByVal Value As Boolean)
            m_bDontSend = Value
        End Set
    End Property

    Public Property CalledOnSendReceive() As Boolean
        Get
            Return m_bOnSendReceive
        End Get
        Set(ByVal Value As Boolean)
            m_bOnSendReceive = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the final report restarts the countdown (for example Count 5 of Total 5). Assigning a
    ''' new Timer to the WithEvents field rewires Elapsed to the handler below, and disposing the
    ''' old timer first drops its pending tick.
    ''' </summary>
    Private Sub IShareLiteProgress_Progress(ByVal Count As Integer, ByVal Total As Integer) Implements IShareLiteProgress.Progress
        Try
            If Count <> Total Then Exit Sub
            If resendProcessTimer IsNot Nothing Then
                resendProcessTimer.Dispose()
            End If
            resendProcessTimer = New System.Timers.Timer()
            resendProcessTimer.Interval = 1000
            resendProcessTimer.Start()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' A new range means another operation is starting, so the pending update is cancelled until
    ''' the next completed Progress.
    ''' </summary>
    Private Sub IShareLiteProgress_SetLimits(ByVal Min As Integer, ByVal Max As Integer) Implements IShareLiteProgress.SetLimits
        Try
            If resendProcessTimer IsNot Nothing Then
                resendProcessTimer.Dispose()
                resendProcessTimer = Nothing
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private WithEvents resendProcessTimer As Timers.Timer
    Private _Folder As RDOFolder = Nothing
    Public Property Folder() As RDOFolder
        Get
            Return _Folder
        End Get
        Set(ByVal value As RDOFolder)
            _Folder = value
        End Set

    End Property

    ''' <summary>
    ''' First update is scheduled 2000 ms after construction.
    ''' </summary>
    Public Sub New()
        Try
            resendProcessTimer = New System.Timers.Timer()
            resendProcessTimer.Interval = 2000
            resendProcessTimer.Start()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Private Sub resendProcessTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles resendProcessTimer.Elapsed
        Try
            ' Disposing and clearing the timer makes each timer fire once, even though a Timer
            ' repeats by default.
            resendProcessTimer.Dispose()
            resendProcessTimer = Nothing
            If Not m_bDontSend And Folder IsNot Nothing Then
                FTApplication.CurrentApplication.UpdateFolder(Folder, False, False, False)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
End Class
