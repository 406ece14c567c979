' Shows a tray-icon form while updates are received, running that form on its own background
' thread, which pumps messages until the form raises OnFinishReceive. ShowUpdateSysTrayIcon starts
' the thread on the first call and passes later updates to the existing form. _processing and
' _sysTrayIcon are shared by the callers, the thread and the event handler under _stateLock. When
' the loop ends, the thread, holding FTApplication.LockUpdateProcess, sets update points for the
' received shared folders and clears that collection, then shows the conflict dialog if
' ShowConflict was set.
Imports Microsoft.VisualBasic
Imports shareLite3
Public Class FTManageReceivingProcess
    WithEvents _sysTrayIcon As frmSysTrayIcon
    Dim _processing As Boolean
    Dim _showConflict As Boolean
    Private ReadOnly _stateLock As New Object
    Private Structure StartProgressDialogParams
        Dim FolderName As String
        Dim From As String
    End Structure

    ''' <summary>
    ''' Typed String but backed by a Boolean, so reads and writes rely on implicit String/Boolean
    ''' conversion.
    ''' </summary>
    Public Property ShowConflict As String
        Get
            ShowConflict = _showConflict
        End Get
        Set(ByVal value As String)
            _showConflict = value
        End Set
    End Property

    Public Sub ShowUpdateSysTrayIcon(ByVal tFolderName As String, ByVal tFrom As String)
        Try
            SyncLock _stateLock
                ' _processing is set inside the lock, so a second concurrent caller cannot start
                ' another thread before the form exists.
                If _sysTrayIcon Is Nothing AndAlso Not _processing Then 'If formular isnt shown
                    Dim thr As New System.Threading.Thread(AddressOf StartProgressDialog)
                    Dim startParams As StartProgressDialogParams = Nothing
                    startParams.FolderName = tFolderName
                    startParams.From = tFrom
                    _processing = True
                    thr.Start(startParams)
                    Exit Sub
                End If
            End SyncLock
            'Wait for initialisation if we are processing
            If _processing Then
                System.Threading.Thread.Sleep(500)
            End If
            SyncLock _stateLock
                If _sysTrayIcon Is Nothing Then
                    Exit Sub
                End If
                _sysTrayIcon.InitUpdates(tFolderName, tFrom)
            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the thread started by ShowUpdateSysTrayIcon; params is a boxed
    ''' StartProgressDialogParams.
    ''' </summary>
    Private Sub StartProgressDialog(ByVal params As Object)
        Try
            SyncLock FTApplication.LockUpdateProcess
                Dim p As StartProgressDialogParams = CType(params, StartProgressDialogParams)
                Dim icon As New frmSysTrayIcon
                ' The form is stored before InitUpdates so concurrent callers can pass updates to
                ' it, and the local reference lets the loop detect when OnFinishReceive clears the
                ' field.
                _sysTrayIcon = icon
                icon.InitUpdates(p.FolderName, p.From)

                ' Pumps messages every 50 ms so the form works on this thread. Ends when
                ' OnFinishReceive clears _sysTrayIcon.
                Do While True
                    System.Threading.Thread.Sleep(50)
                    System.Windows.Forms.Application.DoEvents()
                    If _sysTrayIcon IsNot icon Then 'Until receive is finished
                        Exit Do
                    End If
                Loop
                ' The form is disposed on the same thread that created it and pumped its messages.
                icon.Dispose()
                _sysTrayIcon = Nothing
                If FTApplication.ReceivedSharedFolders IsNot Nothing Then
                    ' Folders that cannot be found or that throw are skipped, so one failure does
                    ' not stop the rest.
                    For Each currentFolder As FTFolder In FTApplication.ReceivedSharedFolders.Values
                        Try
                            Dim shareFolder As Folder = FTApplication.ShareLiteSession.Folders.Find(, currentFolder.EntryID, currentFolder.StoreID)
                            If shareFolder IsNot Nothing Then
                                FTApplication.ShareLiteExt.SetUpdatePointForFolder(shareFolder)
                            End If
                        Catch
                        End Try
                    Next
                    ' Clearing the collection makes the next receive run start with no received
                    ' folders.
                    FTApplication.ReceivedSharedFolders = Nothing
                End If
            End SyncLock
            ' Runs outside the update lock, after receiving has ended; the flag is reset so the
            ' dialog appears once per request.
            If _showConflict = True Then
                Dim myFrmConflict As New frmConflictDialog
                myFrmConflict.Init()
                _showConflict = False
                myFrmConflict.Dispose()
                myFrmConflict = Nothing
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Public Sub StopUpdateTimer()
        Try
            If _sysTrayIcon Is Nothing Then
                Exit Sub
            End If
            _sysTrayIcon.StopTimer()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    Public Sub StartUpdateTimer()
        Try
            If _sysTrayIcon Is Nothing Then
                Exit Sub
            End If
            _sysTrayIcon.StartTimer()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
    ''' <summary>
    ''' Resetting both fields ends the pumping loop and lets the next ShowUpdateSysTrayIcon start a
    ''' new thread.
    ''' </summary>
    Private Sub sysTrayIcon_OnFinishReceive() Handles _sysTrayIcon.OnFinishReceive
        SyncLock _stateLock
            _processing = False
            _sysTrayIcon = Nothing
        End SyncLock
    End Sub
End Class
