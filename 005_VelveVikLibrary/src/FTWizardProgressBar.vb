''' <summary>
''' Reports shareLite progress on an optional Windows Forms progress bar. SetLimits sets the bar's
''' range with a step of 1, and Progress moves it one step on each call. Both marshal to the bar's
''' own thread through Invoke. When Count equals Total, Progress raises onFinishResend with the
''' stored folder ID if the shared NeedToSendFolder flag is set, and with an empty string otherwise.
''' The event is still raised when no bar is assigned.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> Public Class FTWizardProgressBar
  Implements shareLite3.IShareLiteProgress

  Private m_sFolderID As String

  WriteOnly Property SetFolderID() As String
    Set(ByVal Value As String)
      m_sFolderID = Value
    End Set
  End Property
  Dim m_progressBar As System.Windows.Forms.ProgressBar
  Property ProgressBar() As System.Windows.Forms.ProgressBar
    Get
      Return m_progressBar
    End Get
    Set(ByVal Value As System.Windows.Forms.ProgressBar)
      m_progressBar = Value
    End Set
  End Property

  ''' <summary>
  ''' Shared, so setting it affects every instance.
  ''' </summary>
  Public Shared Property NeedToSendFolder() As Boolean
    Get
      Return _NeedToSendFolder
    End Get
    Set(ByVal Value As Boolean)
      _NeedToSendFolder = Value
    End Set
  End Property

  Public Event onFinishResend(ByVal folderID As String)

  ''' <summary>
  ''' The Count value never sets the bar's position, only each call does; after SetLimits(0, 3),
  ''' three calls leave the bar at 3 and the event fires on the third. The event is raised on the
  ''' calling thread.
  ''' </summary>
  Public Sub Progress(ByVal Count As Integer, ByVal Total As Integer) Implements shareLite3.IShareLiteProgress.Progress
    Try
      If Not (m_progressBar Is Nothing) Then
        PerformStepInProgressBar()
      End If
      If Count = Total Then

        RaiseEvent onFinishResend(IIf(NeedToSendFolder, m_sFolderID, ""))
      End If

    Catch ex As Exception
      'Writes the error and then clears it
      FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
    End Try

  End Sub

  Public Sub SetLimits(ByVal Min As Integer, ByVal Max As Integer) Implements shareLite3.IShareLiteProgress.SetLimits
    Try
      If Not (m_progressBar Is Nothing) Then
        InitProgressBar(Min, Max)
      End If
    Catch ex As Exception
      'Writes the error and then clears it
      FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
    End Try
  End Sub

  ' Delegate declaration.
  Private Delegate Sub InitProgressBarHandler(ByVal Min As Integer, ByVal Max As Integer)
  Private Delegate Sub PerformStepInProgressBarHandler()

  ''' <summary>
  ''' Invoke runs this same method again on the bar's owning thread and waits for it to finish.
  ''' </summary>
  Private Sub InitProgressBar(ByVal Min As Integer, ByVal Max As Integer)
    If Me.m_progressBar.InvokeRequired Then
      Dim d As New InitProgressBarHandler(AddressOf InitProgressBar)
      Me.m_progressBar.Invoke(d, New Object() {Min, Max})
    Else
      Me.m_progressBar.Minimum = Min
      Me.m_progressBar.Maximum = Max
      Me.m_progressBar.Step = 1
    End If
  End Sub

  Private Sub PerformStepInProgressBar()
    If Me.m_progressBar.InvokeRequired Then
      Dim d As New PerformStepInProgressBarHandler(AddressOf PerformStepInProgressBar)
      Me.m_progressBar.Invoke(d)
    Else
      Me.m_progressBar.PerformStep()
    End If
  End Sub
  Private Shared _NeedToSendFolder As Boolean
End Class
