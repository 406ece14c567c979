''' <summary>
''' Tray display of a running resend (InitResend, IncreaseProgress, ResendDone) or of incoming
''' updates (InitUpdates). While updates arrive the timer is restarted; when it runs out with no
''' new update, receiving is over and OnFinishReceive is raised.
''' </summary>
Public Class frmSysTrayIcon
    Inherits System.Windows.Forms.Form

    Public Event OnFinishReceive()

    Private WithEvents notifyIcon As New System.Windows.Forms.NotifyIcon
    Private WithEvents receiveTimer As New System.Timers.Timer With {.Interval = 5000, .AutoReset = False}
    Private _folderName As String = ""
    Private _count As Integer
    Private _max As Integer

    Public Sub New()
        MyBase.New()
        Me.Name = "frmSysTrayIcon"
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        notifyIcon.Icon = System.Drawing.SystemIcons.Information
    End Sub

    Public Sub InitResend(ByVal iMin As Integer, ByVal iMax As Integer, ByVal tFolderName As String)
        _count = iMin
        _max = iMax
        _folderName = tFolderName
        ChangeToolTip()
        notifyIcon.Visible = True
    End Sub

    Public Sub IncreaseProgress()
        _count += 1
    End Sub

    Public Sub ChangeToolTip()
        Dim tText As String = FTApplication.Title & ": " & _folderName
        If _max > 0 Then tText = tText & " " & Math.Min(_count, _max) & "/" & _max
        notifyIcon.Text = Strings.Left(tText, 63)
    End Sub

    Public Sub ResendDone()
        notifyIcon.Visible = False
        notifyIcon.Dispose()
    End Sub

    Public Sub InitUpdates(ByVal tFolderName As String, ByVal tFrom As String)
        _folderName = tFolderName & " (" & tFrom & ")"
        _max = 0
        ChangeToolTip()
        notifyIcon.Visible = True
        StartTimer()
    End Sub

    Public Sub StartTimer()
        receiveTimer.Stop()
        receiveTimer.Start()
    End Sub

    Public Sub StopTimer()
        receiveTimer.Stop()
    End Sub

    Private Sub receiveTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles receiveTimer.Elapsed
        ' Runs on a pool thread: the icon is hidden by the thread that made it, when it disposes the form.
        receiveTimer.Stop()
        RaiseEvent OnFinishReceive()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            receiveTimer.Dispose()
            notifyIcon.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
