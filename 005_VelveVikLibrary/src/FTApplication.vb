' Hosts the core of an Outlook add-in that shares folders by exchanging update mails. The
' constructor registers one live instance in a shared field, and static properties build shared
' services on first use: the registry wrapper, the Redemption session, the install and personal
' paths, a hidden store folder and localized text. Start reads the settings, logs on to
' Redemption, checks activation, opens the SQLite database and the shareLite session, registers
' the updateable folders and starts the timers. Outgoing changes flow from UpdateAll through
' UpdateFolder to update mails sent by SafeSend. Incoming update mails are moved by
' SearchForUpdateMails into the hidden folder, and CheckHiddenFolder passes them to the receive
' process; sending holds a shared lock and receiving holds a per-instance one, while Dispose tears
' the shared state down.
Imports JaldaRel.Utils.Localization
Imports System.IO
Imports System.Runtime.InteropServices
Imports VelveVik.SecurityEdition

Public NotInheritable Class FTApplication
    Implements IDisposable

#Region " Structures "

    ''' <summary>
    ''' Caches the current user's mail address, full name and account name in shared fields.
    ''' Whichever property is read first fills all three from one database call, so a later read of
    ''' any of them skips the database.
    ''' </summary>
    Friend Structure UserInfo

#Region " Variables "

        ''' <summary>
        ''' Nothing marks a field as not yet loaded; after a load each field holds whatever the
        ''' database call left in the matching local variable.
        ''' </summary>
        Private Shared _Email As String = Nothing
        Private Shared _FullName As String = Nothing
        Private Shared _AccountName As String = Nothing

#End Region

#Region " Properties "

        Public Shared ReadOnly Property Email() As String
            Get
                Try
                    Dim v_sEmail As String = ""
                    Dim v_sFullName As String = ""
                    Dim v_sAccountName As String = ""

                    ' The cache is filled only while Database is open; before Start opens it, or
                    ' after Dispose, the getter returns Nothing and tries again on the next read.
                    If _Email Is Nothing Then

                        If Not FTApplication.Database Is Nothing Then

                            FTApplication.Database.GetMyMailMyName(v_sEmail, v_sFullName, v_sAccountName)

                            _Email = v_sEmail
                            _AccountName = v_sAccountName
                            _FullName = v_sFullName

                        End If

                    End If

                Catch ex As Exception
                    ' Errors are logged and swallowed, so callers get whatever is cached at that
                    ' moment, possibly Nothing.
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                End Try

                Return _Email

            End Get
        End Property

        ''' <summary>
        ''' Same lazy load as Email, but it tests its own field for Nothing; whichever getter runs
        ''' first fills all three fields.
        ''' </summary>
        Friend Shared ReadOnly Property FullName() As String
            Get
                Try
                    Dim v_sEmail As String = ""
                    Dim v_sFullName As String = ""
                    Dim v_sAccountName As String = ""

                    If _FullName Is Nothing Then

                        If Not FTApplication.Database Is Nothing Then

                            FTApplication.Database.GetMyMailMyName(v_sEmail, v_sFullName, v_sAccountName)

                            _Email = v_sEmail
                            _AccountName = v_sAccountName
                            _FullName = v_sFullName

                        End If

                    End If

                Catch ex As Exception
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                End Try

                Return _FullName

            End Get
        End Property

        ''' <summary>
        ''' Same lazy load as Email, but it tests its own field for Nothing; whichever getter runs
        ''' first fills all three fields.
        ''' </summary>
        Friend Shared ReadOnly Property AccountName() As String
            Get
                Try
                    Dim v_sEmail As String = ""
                    Dim v_sFullName As String = ""
                    Dim v_sAccountName As String = ""

                    If _AccountName Is Nothing Then

                        If Not FTApplication.Database Is Nothing Then

                            FTApplication.Database.GetMyMailMyName(v_sEmail, v_sFullName, v_sAccountName)

                            _Email = v_sEmail
                            _AccountName = v_sAccountName
                            _FullName = v_sFullName

                        End If

                    End If

                Catch ex As Exception
                    FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                End Try

                Return _AccountName

            End Get
        End Property

#End Region

    End Structure

#End Region

#Region " Variables "

    Private Shared _Activation As FTActivation
    Private Shared _InstallDir As String
    Private Shared _PersonalDir As String = Nothing
    Private Shared _ProfileName As String = Nothing
    ''' <summary>
    ''' Stays Nothing until InitializeRedemption or the RDOSession property creates and logs on a
    ''' session; Dispose releases it as a COM object.
    ''' </summary>
    Private Shared _RDOSession As Redemption.RDOSession = Nothing
    ''' <summary>
    ''' Set by the constructor to the newest instance. Timer handlers and static callers reach
    ''' instance methods through it, and Dispose clears it.
    ''' </summary>
    Private Shared _CurrentApplication As FTApplication = Nothing
    Private Shared _Registry As FTRegistry = Nothing
    Private Shared _Database As FTDatabase = Nothing
    ''' <summary>
    ''' Folder IDs whose update-log entries are suppressed. The dictionary is created on the first
    ''' add and dropped by ClearIgnoreUpdateLogs or Dispose.
    ''' </summary>
    Private _ignoreLoggingFolderLists As Dictionary(Of String, FTFolder)
    ''' <summary>
    ''' Together with _ignorefolderID, this defers removing one folder from the ignore list until
    ''' CheckLastEventForLogging sees an event for that folder.
    ''' </summary>
    Private _waitForEvent As Boolean
    Private _ignorefolderID As String
    Private Shared _ManageProgressBar As FTManageProgressBar = Nothing
    Private _ItemsReceivingProcess As FTManageReceivingProcess
    Private _InboxCheckProcess As Object
    Private _UpdatedFoldersListIcon As frmTryIconForUpdate
    ''' <summary>
    ''' A shared monitor that serializes UpdateFolder and UpdateAll across all instances and
    ''' threads; LockUpdateProcess exposes it to other callers.
    ''' </summary>
    Private Shared _lockUpdateProcess As New Object
    Private Shared _localizedTextReader As FTLocalizationReader = Nothing
    Private Shared _Title As String
    Private Shared _TechMailSubject As String
    ''' <summary>
    ''' Dictionaries keyed by folder entry ID; AddSharedFolders rebuilds SharedFolders, and Dispose
    ''' sets both to Nothing.
    ''' </summary>
    Private Shared _ReceivedSharedFolders As Dictionary(Of String, FTFolder)
    Private Shared _SharedFolders As Dictionary(Of String, FTSharedFolder)
    Private Shared _SaveDebugInfo As Boolean
    Private Shared _ManageDuplicates As Boolean
    Private Shared _LogUpdates As Boolean
    Private Shared _TechMailSubjectPrefix As String
    Private Shared _Language As String
    Private _sensitiveFoldersList As Dictionary(Of String, String)
    ''' <summary>
    ''' Zero means the version has not been read yet; the OutlookVersion property fills it on first
    ''' successful use.
    ''' </summary>
    Private Shared _OutlookVersion As Integer = 0
    Private Shared _Zip As FTSecurityProvider = Nothing
    Private Shared _UpdatesNotificationIcon As Boolean

#End Region

#Region " Properties "

    ''' <summary>
    ''' Created on first read, so callers never get Nothing. AddSharedFolders fills it with folder
    ''' entry ID to store ID pairs, and RefreshSensitiveFoldersList hands it to the host.
    ''' </summary>
    Public ReadOnly Property SensitiveFoldersList() As Dictionary(Of String, String)
        Get
            If Me._sensitiveFoldersList Is Nothing Then
                Me._sensitiveFoldersList = New Dictionary(Of String, String)
            End If

            Return Me._sensitiveFoldersList
        End Get
    End Property

    ''' <summary>
    ''' The timers are declared WithEvents so the Handles clauses below attach their Tick handlers.
    ''' The constructor creates the first two; Start creates the cleanup timer and starts all three.
    ''' </summary>
    Private WithEvents _processReceiveMailsTimer As Timer
    Private WithEvents _updateAllTimer As Timer
    Private WithEvents _timerCleanup As Timer
    Private _shareLiteLibrary As shareLite3.Library
    Private Shared _ShareLiteSession As shareLite3.Session2 = Nothing
    Private Shared _ShareLiteExt As FTLibAddin = Nothing
    Private Shared _HiddenFolder As Redemption.RDOFolder = Nothing
    ''' <summary>
    ''' Set when Dispose begins and never reset; other code can read it through the shared Disposing
    ''' property.
    ''' </summary>
    Private Shared _Disposing As Boolean

    Friend Shared ReadOnly Property LockUpdateProcess() As Object
        Get
            Return _lockUpdateProcess
        End Get
    End Property

    Friend Shared ReadOnly Property Activation() As FTActivation
        Get
            ' Created on first access and reused after that. Dispose sets the field to Nothing, so
            ' the next access builds a new instance.
            If _Activation Is Nothing Then _Activation = New FTActivation
            Return _Activation
        End Get
    End Property

    Friend Shared ReadOnly Property PersonalDir() As String
        Get

            ' Resolved once. When the registry value MyDir is set it wins; otherwise the per-user
            ' application data folder named after Title is used and written back to MyDir. Either
            ' way the folder must already exist, or the result stays Nothing and the lookup runs
            ' again on the next read.
            If _PersonalDir Is Nothing Then
                Dim v_objMyDir As DirectoryInfo
                Dim v_sDirPath As New Text.StringBuilder(Registry.GetValue(RegistryPath, "MyDir", ""))

                If v_sDirPath.Length <> 0 Then
                    v_objMyDir = New DirectoryInfo(v_sDirPath.ToString)
                    If v_objMyDir.Exists Then
                        ' Rebuilding the path from the parent's full name and the folder name
                        ' gives exactly one trailing backslash. For example, MyDir 'C:\Data\X'
                        ' gives 'C:\Data\X\', so callers can append file names directly.
                        v_sDirPath = New Text.StringBuilder(v_objMyDir.Parent.FullName)
                        v_sDirPath.Append("\")
                        v_sDirPath.Append(v_objMyDir.Name)
                        v_sDirPath.Append("\")
                        _PersonalDir = v_sDirPath.ToString
                    End If
                Else
                    ' Start creates this folder when PersonalDir returns Nothing, so the next read
                    ' succeeds and records the folder in the registry.
                    v_objMyDir = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\braveBex\" & Title)
                    If v_objMyDir.Exists Then
                        Registry.SetValue(RegistryPath, "MyDir", v_objMyDir.FullName, Microsoft.Win32.RegistryValueKind.String)
                        v_sDirPath = New Text.StringBuilder(v_objMyDir.Parent.FullName)
                        v_sDirPath.Append("\")
                        v_sDirPath.Append(v_objMyDir.Name)
                        v_sDirPath.Append("\")
                        _PersonalDir = v_sDirPath.ToString
                    End If
                End If
            End If

            Return _PersonalDir

        End Get
    End Property

    Friend Shared ReadOnly Property InstallDir() As String
        Get
            ' Uses the registry value InstDir, falling back to a folder named after Title under
            ' Program Files. The path is cached only if the folder exists, so a missing folder
            ' means Nothing now and another lookup on the next read.
            If _InstallDir Is Nothing Then
                Dim InstDir As New DirectoryInfo(Registry.GetValue(RegistryPath, "InstDir", System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\braveBex Corporation\" & Title))
                If InstDir.Exists Then
                    ' Appends a backslash only when it is missing: 'C:\App' becomes 'C:\App\', and
                    ' 'C:\App\' stays as it is. This lets callers such as CheckshareLiteDB and
                    ' GetLocalizedText concatenate file names.
                    _InstallDir = IIf(InstDir.FullName.EndsWith("\"), InstDir.FullName, InstDir.FullName & "\")
                End If
            End If
            Return _InstallDir
        End Get
    End Property

    Friend Shared ReadOnly Property ProfileName() As String
        Get
            ' Reading RDOSession here logs on a session if none exists yet, so the profile name is
            ' available even before Start.
            If _ProfileName Is Nothing AndAlso Not RDOSession Is Nothing Then
                _ProfileName = RDOSession.ProfileName
            End If
            Return _ProfileName
        End Get
    End Property

    Friend Property ItemsReceivingProcess() As FTManageReceivingProcess
        Get
            ' Created lazily; the setter lets Dispose drop the instance.
            If _ItemsReceivingProcess Is Nothing Then _ItemsReceivingProcess = New FTManageReceivingProcess
            Return _ItemsReceivingProcess
        End Get
        Set(ByVal value As FTManageReceivingProcess)
            _ItemsReceivingProcess = value
        End Set
    End Property

    Friend Property InboxCheckProcess() As Object
        Get
            ' A plain object that CheckHiddenFolder uses as its SyncLock target. It is created on
            ' first use and is per instance, unlike the update lock.
            If _InboxCheckProcess Is Nothing Then _InboxCheckProcess = New Object
            Return _InboxCheckProcess
        End Get
        Set(ByVal value As Object)
            _InboxCheckProcess = value
        End Set
    End Property

    Friend Property UpdatedFoldersListSysIcon() As frmTryIconForUpdate
        Get
            Return _UpdatedFoldersListIcon
        End Get
        Set(ByVal value As frmTryIconForUpdate)
            _UpdatedFoldersListIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Called from Start. A failure is logged and not rethrown, so Start carries on to the
    ''' activation check.
    ''' </summary>
    Private Shared Sub InitializeRedemption()
        Try
            _RDOSession = New Redemption.RDOSession
            _RDOSession.Logon()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    Friend Shared ReadOnly Property RDOSession() As Redemption.RDOSession
        Get
            ' Creates and logs on a session lazily when none exists; an error during that logon
            ' goes to the caller.
            If _RDOSession Is Nothing Then
                _RDOSession = New Redemption.RDOSession
                _RDOSession.Logon()
            End If
            Return _RDOSession
        End Get
    End Property

    Friend Shared ReadOnly Property Title() As String
        Get
            Return _Title
        End Get
    End Property

    Friend Shared ReadOnly Property TechMailSubject() As String
        Get
            Return _TechMailSubject
        End Get
    End Property

    ''' <summary>
    ''' Separator within shareLite recipient strings. UpdateFolder checks for it to decide whether
    ''' to pass the whole recipient string on.
    ''' </summary>
    Friend Shared ReadOnly Property Delimiter() As String
        Get
            Return "$$//||\\$$"
        End Get
    End Property

    Friend Shared ReadOnly Property CurrentApplication() As FTApplication
        Get
            Return _CurrentApplication
        End Get
    End Property

    Friend Shared ReadOnly Property Registry() As FTRegistry
        Get
            ' Built once against the current-user hive. Registry reads in this class go through
            ' this instance, except the receive timer tick, which makes its own instance, and
            ' CopyFileToOutlook, which reads the classes root.
            If _Registry Is Nothing Then
                _Registry = New FTRegistry
                _Registry.Init(FTRegistry.RegistryLocation.CurrentUser)
            End If

            Return _Registry
        End Get
    End Property

    Friend Shared ReadOnly Property RegistryPath() As String
        Get
            ' Built from Title, so it only names a product key after the constructor has matched a
            ' known title; the title becomes the last key segment.
            Return "Software\braveBex\" & Title
        End Get
    End Property

    Friend Shared ReadOnly Property RegistryPathDefault() As String
        Get
            Return RegistryPath & "\default"
        End Get
    End Property

    ''' <summary>
    ''' Nothing until Start opens the database and again after Dispose. UserInfo and the cleanup
    ''' tick check for that before they use it.
    ''' </summary>
    Friend Shared ReadOnly Property Database() As FTDatabase
        Get
            Return _Database
        End Get
    End Property

    Friend Shared ReadOnly Property ShareLiteSession() As shareLite3.Session2
        Get
            Return _ShareLiteSession
        End Get
    End Property

    Friend Shared ReadOnly Property ShareLiteExt() As FTLibAddin
        Get
            Return _ShareLiteExt
        End Get
    End Property

    ''' <summary>
    ''' Finds or creates the folder named after Title, caches it, and returns the cache on every
    ''' later read. On an error it logs and returns Nothing without caching, so the next read
    ''' searches again.
    ''' </summary>
    Friend Shared ReadOnly Property HiddenFolder() As Redemption.RDOFolder
        Get
            Try
                If _HiddenFolder Is Nothing Then
                    Dim iLastFolder As Short
                    Dim objHiddenFolder As Redemption.RDOFolder = Nothing

                    '  UPDATES FOLDER IN IPM ROOT FOLDER
                    Try
                        ' The name comparison ignores case. The loop does not stop at a match, so
                        ' if several folders match, the last one found is kept. An error here is
                        ' ignored and the Inbox search follows.
                        For iLastFolder = 1 To RDOSession.Stores.DefaultStore.RootFolder.Folders.Count
                            If StrComp(Title, RDOSession.Stores.DefaultStore.RootFolder.Folders.Item(iLastFolder).Name, CompareMethod.Text) = 0 Then
                                _HiddenFolder = RDOSession.GetFolderFromID( _
                                                         RDOSession.Stores.DefaultStore.RootFolder.Folders.Item(iLastFolder).EntryID, _
                                                         RDOSession.Stores.DefaultStore.RootFolder.Folders.Item(iLastFolder).StoreID)
                            End If
                        Next
                    Catch
                        '  IGNORE ERROR
                    End Try

                    '  UPDATES FOLDER IN INBOX
                    If _HiddenFolder Is Nothing Then
                        For iLastFolder = 1 To RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Count
                            If StrComp(Title, RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Item(iLastFolder).Name, CompareMethod.Text) = 0 Then
                                _HiddenFolder = RDOSession.GetFolderFromID( _
                                                         RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Item(iLastFolder).EntryID, _
                                                         RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Item(iLastFolder).StoreID)
                            End If
                        Next
                    End If

                    ' Creation tries three places in turn: the default store's root folder, the
                    ' parent of the IPM root, and finally the Inbox, where the new folder is also
                    ' marked hidden.
                    If _HiddenFolder Is Nothing Then
                        '  CREATES FOLDER WHICH IS OPEN IF USER HAS CREATED ANOTHER INBOX
                        Try
                            objHiddenFolder = RDOSession.Stores.DefaultStore.RootFolder.Folders.Add(Title)
                        Catch
                        End Try

                        Try
                            If objHiddenFolder Is Nothing Then
                                objHiddenFolder = RDOSession.Stores.DefaultStore.IPMRootFolder.Parent.Folders.Add(Title)
                            End If
                        Catch
                            ' shouldn't happen but caught
                        End Try

                        '  CREATES FOLDER NOT VISIBLE IN OUTLOOK
                        If objHiddenFolder Is Nothing Then
                            ' This last attempt has no Try of its own; an error here goes to the
                            ' outer handler, which logs it and returns Nothing.
                            objHiddenFolder = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Folders.Add(Title)
                            Dim oMAPIUtils As New Redemption.MAPIUtils
                            oMAPIUtils.HrSetOneProp(objHiddenFolder.MAPIOBJECT, &H10F4000B, 1, True)    ' set PR_ATTR_HIDDEN = TRUE
                            oMAPIUtils.Cleanup()
                            oMAPIUtils = Nothing
                        End If

                        ' The cached folder is fetched again from the session by entry and store
                        ' ID, and the reference returned by Add is dropped.
                        _HiddenFolder = RDOSession.GetFolderFromID(objHiddenFolder.EntryID, objHiddenFolder.StoreID)
                        objHiddenFolder = Nothing
                    End If
                End If

                Return _HiddenFolder
            Catch ex As Exception
                FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                Return Nothing
            End Try
        End Get
    End Property

    Friend Shared Property ManageProgressBar() As FTManageProgressBar
        Get
            Return _ManageProgressBar
        End Get
        Set(ByVal value As FTManageProgressBar)
            _ManageProgressBar = value
        End Set
    End Property

    Friend Shared Property ReceivedSharedFolders() As Dictionary(Of String, FTFolder)
        Get
            Return _ReceivedSharedFolders
        End Get
        Set(ByVal value As Dictionary(Of String, FTFolder))
            _ReceivedSharedFolders = value
        End Set
    End Property

    Friend Shared Property SharedFolders() As Dictionary(Of String, FTSharedFolder)
        Get
            Return _SharedFolders
        End Get
        Set(ByVal value As Dictionary(Of String, FTSharedFolder))
            _SharedFolders = value
        End Set
    End Property

    Friend Shared Property DebugMode() As Boolean
        Get
            Return _SaveDebugInfo
        End Get
        Set(ByVal value As Boolean)
            _SaveDebugInfo = value
        End Set
    End Property

    Friend Shared Property ManageDuplicates() As Boolean
        Get
            Return _ManageDuplicates
        End Get
        Set(ByVal value As Boolean)
            _ManageDuplicates = value
        End Set
    End Property

    Friend Shared Property LogUpdates() As Boolean
        Get
            Return _LogUpdates
        End Get
        Set(ByVal value As Boolean)
            _LogUpdates = value
        End Set
    End Property

    Friend Shared Property TechMailSubjectPrefix() As String
        Get
            Return _TechMailSubjectPrefix
        End Get
        Set(ByVal value As String)
            _TechMailSubjectPrefix = value
        End Set
    End Property

    Friend Shared ReadOnly Property Language() As String
        Get
            Return _Language
        End Get
    End Property

    Friend Shared ReadOnly Property OutlookVersion() As Integer
        Get
            Try
                If _OutlookVersion = 0 Then
                    ' Keeps the text before the first dot of the Redemption version string, so a
                    ' value of the form major.minor yields major. If there is no dot, Left gets a
                    ' negative length and throws; the error is logged and 0 is returned, so the
                    ' next read tries again.
                    _OutlookVersion = Convert.ToInt32(Strings.Left(RDOSession.OutlookVersion, InStr(RDOSession.OutlookVersion, ".") - 1))
                End If
            Catch ex As Exception
                FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            End Try

            Return _OutlookVersion
        End Get
    End Property

    Friend Shared ReadOnly Property Zip() As FTSecurityProvider
        Get
            Return _Zip
        End Get
    End Property

    Friend Shared Property UpdatesNotificationIcon() As Boolean
        Get
            Return _UpdatesNotificationIcon
        End Get
        Set(ByVal value As Boolean)
            _UpdatesNotificationIcon = value
        End Set
    End Property

#End Region

#Region " Events "

    ''' <summary>
    ''' Callbacks to the host add-in. The library raises these events and leaves the Outlook work to
    ''' whoever handles them; for the ByRef parameters in OnGetCategories and OnGetPickedFolder, the
    ''' handler fills the value and the raiser reads it back afterwards.
    ''' </summary>
    Public Delegate Sub OnGetCategoriesDelegate(ByVal ItemType As String, ByRef Categories As String)
    Public Delegate Sub OnShowFolderInOLDelegate(ByVal FolderID As String, ByVal StoreID As String)
    Public Delegate Sub OnGetPickedFolderDelegate(ByRef Folder As Object)
    Public Delegate Sub OnBringWindowToForegroundDelegate(ByVal hWnd As IntPtr)
    Public Delegate Sub OnSendByOutlookDelegate(ByVal ItemID As String, ByVal StoreID As String, ByVal AccountName As String)
    Public Delegate Sub OnRefreshSensitiveFoldersListDelegate(ByVal FoldersList As Dictionary(Of String, String))

    Public Event OnGetCategories As OnGetCategoriesDelegate
    Public Event OnShowFolderInOL As OnShowFolderInOLDelegate
    Public Event OnGetPickedFolder As OnGetPickedFolderDelegate
    Public Event OnBringWindowToForeground As OnBringWindowToForegroundDelegate
    Public Event OnSendByOutlook As OnSendByOutlookDelegate
    Public Event OnRefreshSensitiveFoldersList As OnRefreshSensitiveFoldersListDelegate

    Private Delegate Sub InitializeRedemptionDelegate()

#End Region

#Region " Methods "

    Friend Sub RefreshSensitiveFoldersList()
        ' Passes the dictionary reference itself, so any change a handler makes shows up in
        ' SensitiveFoldersList.
        RaiseEvent OnRefreshSensitiveFoldersList(Me.SensitiveFoldersList)
    End Sub

    Public Sub NewUpdateMail()

        Try
            SearchForUpdateMails()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Registers this instance as CurrentApplication and picks Title and the tech-mail subject
    ''' marker from the product title. An unknown title leaves both as they were, Nothing on first
    ''' construction. The two timers are only created here; Start sets their intervals and starts
    ''' them.
    ''' </summary>
    Public Sub New(ByVal ProductTitle As String)
        _CurrentApplication = Me
        If ProductTitle.CompareTo("ShareO") = 0 Then
            _TechMailSubject = "4941419117711"
            _Title = "ShareO"

        ElseIf ProductTitle.CompareTo("ShareContacts") = 0 Then
            _TechMailSubject = "5951519117711"
            _Title = "ShareContacts"

        ElseIf ProductTitle.CompareTo("ShareCalendar") = 0 Then
            _TechMailSubject = "6961619117711"
            _Title = "ShareCalendar"

        End If

        _processReceiveMailsTimer = New Timer With {.Tag = "Process Received Mails Timer"}
        _updateAllTimer = New Timer With {.Tag = "Update All Timer"}

    End Sub

    ''' <summary>
    ''' Runs every minute once Start has started it. AutoCheckInbox is read fresh from the registry
    ''' on each tick, so a change takes effect without a restart. When it is on, the full inbox scan
    ''' runs, which ends in CheckHiddenFolder; when it is off, only items already in the hidden
    ''' folder are processed.
    ''' </summary>
    Private Sub _ProcessReceiveMailsTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _processReceiveMailsTimer.Tick
        Try
            Dim AutoCheckInbox As Boolean
            Dim newRegistry As New FTRegistry
            newRegistry.Init(FTRegistry.RegistryLocation.CurrentUser)

            ' A missing value defaults to 0, so automatic inbox checking is off unless it is set.
            AutoCheckInbox = CBool(newRegistry.GetValue(RegistryPathDefault, "AutoCheckInbox", 0))

            If AutoCheckInbox Then
                CurrentApplication.SearchForUpdateMails()
            Else
                If HiddenFolder.Items.Count <> 0 Then CurrentApplication.CheckHiddenFolder()
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Registers each updateable folder from GeneralINFO with the shareLite session, if the folder
    ''' still exists in Outlook and local sharing is not turned off for it. Start calls this once,
    ''' after the shareLite logon.
    ''' </summary>
    Private Sub AddSharedFolders()
        Try
            Dim actualFolder As shareLite3.Folder
            Dim actualSharedFolder As FTSharedFolder

            Using sharedFoldersTable As New DataTable

                Using sqliteCmd As New SQLite.SQLiteCommand(Database.Connection)
                    sqliteCmd.CommandText = "SELECT folderID, storeID, universalID FROM GeneralINFO WHERE updateable = 1"
                    Using sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCmd)
                        sqliteAdapter.Fill(sharedFoldersTable)
                    End Using
                End Using

                If sharedFoldersTable.Rows.Count > 0 Then
                    ' SharedFolders is rebuilt from scratch only when at least one updateable row
                    ' exists; with no rows, the previous dictionary is kept.
                    SharedFolders = Nothing
                    For Each row As DataRow In sharedFoldersTable.Rows
                        If OLFolderExists(row(0).ToString, row(1).ToString) AndAlso Not Database.GetFlag(row(0).ToString, eFlags.FLT_LocalFolderSharingOff) Then
                            ' Each folder gets a new progress bar, which is stored in the shared
                            ' ManageProgressBar and passed to Folders.Add, so the property ends up
                            ' holding the last folder's bar.
                            ManageProgressBar = New FTManageProgressBar
                            ManageProgressBar.sFolderName = GetFolderName(row(0).ToString, row(1).ToString)
                            SaveDebugInfo(3, "", row(0).ToString)
                            SaveDebugInfo(4, "", RDOSession.GetFolderFromID(row(0).ToString).Name)
                            ManageProgressBar.sEntryID = row(0).ToString
                            actualFolder = ShareLiteSession.Folders.Add(row(0).ToString, row(1).ToString, row(2).ToString, ManageProgressBar)
                            actualFolder.IgnoreEvents = True
                            ' Folders flagged SubFolders get an FTSharedFolder entry keyed by
                            ' entry ID; the dictionary is created on the first such folder.
                            If Database.GetFlag(row(0).ToString, FTApplication.FolderFlag.SubFolders) Then
                                If SharedFolders Is Nothing Then SharedFolders = New Dictionary(Of String, FTSharedFolder)
                                actualSharedFolder = New FTSharedFolder
                                SharedFolders.Add(row(0).ToString, actualSharedFolder.AddFolder(row(0).ToString))
                            End If
                            If Database.GetFlag(row(0).ToString, FTApplication.FolderFlag.PrivateOnTop) Then
                                ' The ContainsKey check keeps a repeated folder ID from throwing
                                ' on Add. Folders flagged PrivateOnTop are collected for the
                                ' host's sensitive-folder handling.
                                If Not Me.SensitiveFoldersList.ContainsKey(row(0).ToString) Then Me.SensitiveFoldersList.Add(row(0).ToString, row(1).ToString)
                            End If
                        End If
                    Next
                End If

            End Using

            ' Jobs are resumed even when no rows were found or every folder was skipped.
            ShareLiteSession.ResumeJobs(0)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the item and returns True; returns False when sending throws, and also for a Nothing
    ''' item, through Exit Function. On Outlook 12 or later, when the cached account name is
    ''' non-empty, it also raises OnSendByOutlook with the item and store IDs.
    ''' </summary>
    Friend Function SafeSend(ByVal tItem As Redemption.RDOMail, Optional ByVal bDontSend As Boolean = False) As Boolean
        Try
            If tItem Is Nothing Then Exit Function

            If OutlookVersion >= 12 Then
                tItem.Send()
                If UserInfo.AccountName.Length Then
                    RaiseEvent OnSendByOutlook(tItem.EntryID, tItem.Parent.StoreID, UserInfo.AccountName)
                End If
            Else
                tItem.Send()
            End If

            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes a folder's pending changes to shareLite's Resend, with an FTResendProcess that
    ''' carries the folder and both flags. A folder the shareLite session does not know is skipped
    ''' silently, and so is one whose Find throws. UpdateFolder calls this when the resend path is
    ''' requested.
    ''' </summary>
    Friend Sub CollectUpdates(ByVal v_objFolder As Redemption.RDOFolder, Optional ByVal v_bDontSend As Boolean = False, Optional ByVal bCalledOnSendReceive As Boolean = False)
        Try
            Dim actualFolder As shareLite3.Folder = Nothing
            Dim procResend As FTResendProcess

            If v_objFolder Is Nothing Then Exit Sub

            Try
                actualFolder = ShareLiteSession.Folders.Find(Type.Missing, v_objFolder.EntryID, v_objFolder.StoreID)
            Catch

            End Try

            If actualFolder Is Nothing Then Exit Sub

            procResend = New FTResendProcess
            procResend.Folder = v_objFolder
            procResend.DontSend = v_bDontSend
            procResend.CalledOnSendReceive = bCalledOnSendReceive
            actualFolder.Resend(v_objFolder.EntryID, CreateGUID(), False, procResend)

            actualFolder = Nothing
            procResend = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Under the shared update lock, this checks that local sharing is on, that flag 6 allows a
    ''' call triggered by send/receive, that the product is activated, and that the folder is
    ''' shareable. It then either builds and sends update mails for each matching storage file or,
    ''' when v_bWaitResend is set, hands the folder to CollectUpdates.
    ''' </summary>
    Friend Sub UpdateFolder(ByVal v_objFolder As Redemption.RDOFolder, Optional ByVal v_bDontSend As Boolean = False, Optional ByVal v_bWaitResend As Boolean = False, Optional ByVal bCalledOnSendReceive As Boolean = False)
        Try
            SyncLock _lockUpdateProcess
                Dim sEntryId As String
                Dim sStoreId As String
                Dim oUpdateMail As FTUpdateMail
                Dim rsRecipient As shareLite3.StorageFile
                Dim rsRecipients As shareLite3.StorageFiles
                If Database.GetFlag(v_objFolder.EntryID, eFlags.FLT_LocalFolderSharingOff) Then Exit Sub
                ' A call triggered by send/receive is dropped for folders where flag 6 is not set;
                ' other calls skip this test.
                If bCalledOnSendReceive And Not Database.GetFlag(v_objFolder.EntryID, 6) Then Exit Sub

                sEntryId = v_objFolder.EntryID
                sStoreId = v_objFolder.StoreID
                oUpdateMail = New FTUpdateMail

                ' Exit Sub inside SyncLock still releases the lock.
                If Not IsActivated() Then Exit Sub
                If FolderShareable(sEntryId, sStoreId) = False Then Exit Sub

                If Not v_bWaitResend Then

                    '  SERVER SHARING

                    With oUpdateMail
                        rsRecipients = ShareLiteSession.StorageFiles
                        ' A storage file belongs to this folder when its Recipients string starts
                        ' with the folder's entry ID (InStr returns 1). If the string also holds
                        ' Delimiter, the whole string is passed on; otherwise an empty string is
                        ' used. For example, 'ID' + Delimiter + 'more' passes the full text, while
                        ' a bare 'ID' passes ''.
                        For Each rsRecipient In rsRecipients
                            If InStr(rsRecipient.Recipients, sEntryId) = 1 Then
                                If InStr(rsRecipient.Recipients, Delimiter) > 0 Then
                                    .CreateUpdateMails(v_objFolder, rsRecipient.Recipients)
                                Else
                                    .CreateUpdateMails(v_objFolder, "")
                                End If

                                ' UpMail stays Nothing when CreateUpdateMails produced nothing to
                                ' send, and then nothing is sent.
                                If Not .UpMail Is Nothing Then
                                    CurrentApplication.SafeSend(.UpMail, v_bDontSend)
                                End If
                            End If
                        Next
                        rsRecipient = Nothing
                        rsRecipients = Nothing
                        ' Runs after all storage files are checked, even if none matched this
                        ' folder.
                        .SetLastUpdates(v_objFolder)
                    End With

                Else
                    ' Send/receive, and the public UpdateFolder overload, take this path.
                    CollectUpdates(v_objFolder, v_bDontSend, bCalledOnSendReceive)
                End If

            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends updates for each folder in GeneralINFO that is updateable and not read-only, all under
    ''' the shared update lock. A row whose folder can no longer be opened is purged from
    ''' GeneralINFO and Recipients and removed from shareLite.
    ''' </summary>
    Friend Sub UpdateAll(ByVal v_bCalledOnSendReceive As Boolean, ByVal v_bDontSend As Boolean, Optional ByVal v_bWaitResend As Boolean = False)
        Try
            Dim v_objFolder As Redemption.RDOFolder = Nothing
            Dim v_sEntryID As String
            Dim v_sStoreID As String
            Dim procUpdate As FTSendReceiveFB
            Dim item As DataRow

            procUpdate = New FTSendReceiveFB

            SyncLock _lockUpdateProcess
                ' For ShareO and ShareCalendar, an FTSendReceiveFB send runs first; other titles
                ' skip it.
                If Title = "ShareO" Or Title = "ShareCalendar" Then procUpdate.Send(False)
                ' DoEvents lets the UI handle messages while the lock is held. A call that
                ' re-enters on this thread still gets the lock, because SyncLock is re-entrant for
                ' the thread that owns it.
                Application.DoEvents()

                Using SharedFoldersTable As New DataTable

                    Using sqliteCmd As New SQLite.SQLiteCommand(Database.Connection)
                        sqliteCmd.CommandText = "SELECT folderID FROM GeneralINFO WHERE updateable = 1 AND readonly <> 1"
                        Using sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCmd)
                            sqliteAdapter.Fill(SharedFoldersTable)
                        End Using
                    End Using

                    ' Leaving here also ends the Using and SyncLock blocks, which disposes the
                    ' table and releases the lock.
                    If SharedFoldersTable.Rows.Count = 0 Then Exit Sub
                    For Each item In SharedFoldersTable.Rows
                        v_sEntryID = ""
                        v_sStoreID = ""
                        v_sEntryID = item("folderID").ToString
                        Try
                            ' A folder that cannot be opened leaves v_objFolder as Nothing, since
                            ' the variable is reset at the end of each pass; that sends the row to
                            ' the delete branch.
                            v_objFolder = RDOSession.GetFolderFromID(v_sEntryID)
                        Catch
                        End Try

                        If Not v_objFolder Is Nothing Then
                            v_sStoreID = v_objFolder.StoreID
                            ' UpdateFolder takes the same lock again; the nested SyncLock succeeds
                            ' because this thread already holds it.
                            UpdateFolder(v_objFolder, v_bDontSend, v_bWaitResend, v_bCalledOnSendReceive)
                        Else
                            Try
                                ' Both deletes share one transaction, so a folder's GeneralINFO
                                ' row and its Recipients rows go together; on failure the error is
                                ' logged and the transaction rolled back.
                                Using sqliteTransaction As SQLite.SQLiteTransaction = Database.Connection.BeginTransaction
                                    Using removeCmd As New SQLite.SQLiteCommand(Database.Connection)
                                        Try
                                            removeCmd.Parameters.Add("@folderID", DbType.String).Value = v_sEntryID
                                            removeCmd.CommandText = "DELETE FROM GeneralINFO WHERE folderID = @folderID"
                                            removeCmd.ExecuteNonQuery()
                                            removeCmd.CommandText = "DELETE FROM Recipients WHERE folderID = @folderID"
                                            removeCmd.ExecuteNonQuery()
                                            sqliteTransaction.Commit()
                                        Catch ex As Exception
                                            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                                            sqliteTransaction.Rollback()
                                        End Try
                                    End Using
                                End Using
                                ' The shareLite removal runs even after a rollback, and its errors
                                ' are ignored.
                                ShareLiteSession.Folders.Remove(v_sEntryID)
                                RemoveItemsFromShareLite(v_sEntryID)
                            Catch
                            End Try
                        End If
                        v_objFolder = Nothing
                    Next

                    v_objFolder = Nothing
                End Using
            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Processes each item in the hidden folder whose subject contains TechMailSubject, one at a
    ''' time through Receive_Updates, in the order of the submit-time sort. It holds the
    ''' InboxCheckProcess lock so timer ticks and send/receive calls on one instance do not process
    ''' the folder at the same time, and it does nothing when the product is not activated.
    ''' </summary>
    Friend Sub CheckHiddenFolder()
        Try
            SyncLock InboxCheckProcess
                If Not IsActivated() Then Exit Sub

                Dim v_objRDOItems As Redemption.RDOItems = Nothing
                Dim v_objTechMail As Redemption.RDOMail

                Try
                    ' A failure to open the folder, including HiddenFolder returning Nothing,
                    ' leaves the items Nothing and ends the check.
                    v_objRDOItems = RDOSession.GetFolderFromID(HiddenFolder.EntryID, HiddenFolder.StoreID).Items
                Catch
                End Try

                If v_objRDOItems Is Nothing Then Exit Sub

                v_objRDOItems.MAPITable.Sort(&H390040) '  PR_CLIENT_SUBMIT_TIME
                For Each v_objTechMail In v_objRDOItems
                    If v_objTechMail.Subject.Contains(TechMailSubject) Then
                        Receive_Updates(v_objTechMail)
                    End If
                Next
            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Routes one update mail: a body that starts with 'Removed:' goes to ProceedRemoved, and any
    ''' other body goes to ProceedUpdates. The body and subject are read through a SafeMailItem
    ''' wrapper, while the processors get the original RDOMail.
    ''' </summary>
    Private Sub Receive_Updates(ByVal eMail As Redemption.RDOMail)
        Try
            Dim objFTReceiveMail As FTReceiveMail
            Dim objSafeMailItem As Object

            objFTReceiveMail = New FTReceiveMail
            objSafeMailItem = New Redemption.SafeMailItem
            objSafeMailItem.Item = eMail
            If Left(objSafeMailItem.body, 8) <> "Removed:" Then
                SaveDebugInfo(1, "Receive_Updates", "Receive.ProceedUpdates " & objSafeMailItem.Subject)
                objFTReceiveMail.ProceedUpdates(eMail)
            Else
                SaveDebugInfo(1, "", "Receive.ProceedRemoved " & objSafeMailItem.Subject)
                objFTReceiveMail.ProceedRemoved(eMail)
            End If
            objFTReceiveMail = Nothing
            objSafeMailItem = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Receive side of a send/receive cycle. Unlike SendAndReceiveEnded, it only processes the
    ''' hidden folder and does not scan the inbox first.
    ''' </summary>
    Private Sub SR_SyncEnd()
        '  RECEIVE UPDATES
        Try
            CheckHiddenFolder()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Send side of a send/receive cycle, with the same arguments as SendAndReceiveStarted:
    ''' send/receive mode, sending allowed, resend path.
    ''' </summary>
    Private Sub SR_SyncStart()
        '  SEND UPDATES
        Try
            UpdateAll(True, False, True)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Friend Function IsActivated() As Boolean
        ' Only activation state 2 counts as not activated; any other value passes.
        Return Not Activation.ActivationState = 2
    End Function

    ''' <summary>
    ''' Copies the template sharelite.mdb from the install folder to a per-user, per-profile file,
    ''' only if that file does not exist yet. A missing template is ignored. The name joins
    ''' PersonalDir, the Windows user name and the profile name; for example, user u1 with profile
    ''' P1 gives '&lt;PersonalDir&gt;u1P1sharelite.mdb'.
    ''' </summary>
    Friend Sub CheckshareLiteDB()
        Try
            Dim SRCshareLite As String = InstallDir & "sharelite.mdb"
            Dim DESTshareLite As String = PersonalDir & Environment.UserName & ProfileName & "sharelite.mdb"
            If File.Exists(DESTshareLite) Then Exit Sub
            If Not File.Exists(SRCshareLite) Then Exit Sub
            File.Copy(SRCshareLite, DESTshareLite)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fires once: the timer disposes itself on its first tick, a minute after Start, and then
    ''' cleans the update logs if the database is open.
    ''' </summary>
    Private Sub timerCleanup_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timerCleanup.Tick
        Try
            _timerCleanup.Dispose()

            If Database Is Nothing Then Exit Sub

            Database.CleanUpdateLogs()

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs every ten minutes once Start has started it. It sends pending updates in send/receive
    ''' mode with v_bDontSend True and without the resend path, then scans the inbox for incoming
    ''' update mails.
    ''' </summary>
    Private Sub UpdateAllTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _updateAllTimer.Tick
        Try
            CurrentApplication.UpdateAll(True, True)
            CurrentApplication.SearchForUpdateMails()

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes tech mails from Sent Items and Deleted Items. Each folder's table is restricted to
    ''' items whose subject contains TechMailSubject, ignoring case; each remaining item is unlocked
    ''' in shareLite and deleted. Nothing is deleted while debug mode is on.
    ''' </summary>
    Friend Sub DeleteTechMails()
        Try
            If DebugMode Then Exit Sub
            Dim oSources(1) As Redemption.RDOItems
            Dim iLastItem As Integer
            Dim oEMail As Redemption.RDOMail
            Dim oTableFilter As Redemption.TableFilter
            Dim oRestriction As Redemption.RestrictionContent
            Dim oTableORIG As Redemption.MAPITable
            Dim oSource As Redemption.RDOItems

            oSources(0) = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).Items
            oSources(1) = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).Items

            For Each oSource In oSources

                If oSource Is Nothing Then Continue For
                oTableORIG = oSource.MAPITable
                oTableFilter = oTableORIG.Filter
                ' The filter is cleared before the subject restriction is set and applied, so the
                ' item count below covers only matching mails.
                oTableFilter.Clear()
                oRestriction = oTableFilter.SetKind(Redemption.RestrictionKind.resContent)   ' resContent
                oRestriction.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_SUBSTRING + Redemption.ContentFuzzyLevel.FL_IGNORECASE
                oRestriction.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT
                oRestriction.lpProp = TechMailSubject
                oTableFilter.Restrict()

                ' Counts down so that each deletion leaves the indexes still to visit unchanged. A
                ' failure on one item is logged, and the loop goes on with the rest.
                For iLastItem = oSource.Count To 1 Step -1
                    Try
                        oEMail = oSource.Item(iLastItem)
                        ShareLiteSession.LockItem(oEMail.EntryID, oEMail.Parent.EntryID, False)
                        oEMail.Delete()
                    Catch ex As Exception
                        FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
                    End Try
                Next
            Next


        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans the default Inbox, and a second inbox if one is configured, for mails whose subject
    ''' contains TechMailSubject. When not activated, matching mails stay in place and their bodies
    ''' are rewritten into an expiry notice; when activated, they are moved into HiddenFolder.
    ''' Unless bDoNotProcess is set, the hidden folder is then processed, and the scan ends by
    ''' deleting tech mails from Sent and Deleted Items.
    ''' </summary>
    Friend Sub SearchForUpdateMails(Optional ByVal bDoNotProcess As Boolean = False)
        Try
            Dim iLastInbox As Integer
            Dim oEMail As Redemption.RDOMail
            Dim oSources(1) As Redemption.RDOItems
            Dim oTableFilter As Redemption.TableFilter
            Dim oRestriction As Redemption.RestrictionContent
            Dim oTableORIG As Redemption.MAPITable
            Dim oSource As Redemption.RDOItems
            Dim secondInbox As Redemption.RDOFolder

            oSources(0) = RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Items
            secondInbox = GetSecondInbox()
            ' Without a second inbox, oSources(1) stays Nothing and the loop skips it.
            If Not secondInbox Is Nothing Then oSources(1) = secondInbox.Items

            For Each oSource In oSources

                If oSource Is Nothing Then Continue For
                oTableORIG = oSource.MAPITable
                oTableFilter = oTableORIG.Filter
                oTableFilter.Clear()
                oRestriction = oTableFilter.SetKind(Redemption.RestrictionKind.resContent)   ' resContent
                oRestriction.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_SUBSTRING + Redemption.ContentFuzzyLevel.FL_IGNORECASE
                oRestriction.ulPropTag = Redemption.CDOPropTags.CdoPR_SUBJECT
                oRestriction.lpProp = TechMailSubject
                oTableFilter.Restrict()

                '  READ TRIAL MESSAGES INTO INBOX
                If Not IsActivated() Then
                    ' Although the restriction has already narrowed the collection, each subject
                    ' is checked again before a rewrite.
                    For Each oEMail In oSource
                        If oEMail.Subject.Contains(TechMailSubject) Then
                            If Left$(oEMail.Body, 8) <> "Removed:" Then
                                ' The notice text marks a mail as already rewritten, so each mail
                                ' is changed and saved at most once.
                                If InStr(oEMail.Body, "It seems that", CompareMethod.Binary) = 0 Then
                                    oEMail.Body = "This is a special message generated with " & Title & " software." & vbCrLf & _
                                     "It seems that your version of " & Title & " has expired and needs to be activated." & vbCrLf & vbCrLf & _
                                     "Please visit http://" & Title & ".bravebex.biz for additional information or support."
                                    oEMail.Save()
                                End If
                            Else
                                If InStr(oEMail.Body, "It seems that", CompareMethod.Binary) = 0 Then
                                    ' For a 'Removed:' mail, the body before the first 'This is a
                                    ' special' marker is kept and the notice is appended after it.
                                    oEMail.Body = Mid$(oEMail.Body, 1, InStr(oEMail.Body, "This is a special", CompareMethod.Binary) - 1) & _
                                     "This is a special message generated with " & Title & " software." & vbCrLf & _
                                     "It seems that your version of " & Title & " has expired and needs to be activated." & vbCrLf & vbCrLf & _
                                     "Please visit http://" & Title & ".bravebex.biz for additional information or support."
                                    oEMail.Save()
                                End If
                            End If
                        End If
                        ' DoEvents keeps the UI responsive while a long inbox is rewritten.
                        System.Windows.Forms.Application.DoEvents()
                    Next
                End If

                'READ UPDATE MESSAGES TO HIDDEN FOLDER

                If HiddenFolder Is Nothing Then
                    ' With no hidden folder there is nowhere to move mails, so the scan stops
                    ' here, and neither CheckHiddenFolder nor DeleteTechMails runs.
                    FTErrorLogger.Log(Err, Err.Description, "Appl_check_inbox_restrict()", "No hidden folder")
                    Exit Sub
                End If

                If IsActivated() Then
                    ' Counts down because moved items leave the restricted collection. If Move
                    ' fails, a copy is placed in the hidden folder and the original deleted; if
                    ' that fails as well, the error is ignored.
                    For iLastInbox = oSource.Count To 1 Step -1
                        oEMail = oSource.Item(iLastInbox)
                        Try
                            oEMail.Move(HiddenFolder)
                        Catch ex As Exception
                            Try
                                oEMail.CopyTo(HiddenFolder)
                                oEMail.Delete()
                            Catch
                            End Try
                        End Try
                    Next
                End If
            Next

            ' Startup calls pass bDoNotProcess True on older Outlook versions, which moves the
            ' mails but leaves them unprocessed until a later check.
            If bDoNotProcess = False Then
                '  CALLS RECEIVE PROCESS IN CASE IT IS NOT CALLED DUE TO TIMERS
                CheckHiddenFolder()
            End If
            DeleteTechMails()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the second inbox's entry ID from the registry value named after the profile plus
    ''' '_SecondInbox'; an empty value means there is none. The session tries to resolve the ID
    ''' first; if that fails, each store is tried in turn until one returns a folder.
    ''' </summary>
    Friend Function GetSecondInbox() As Redemption.RDOFolder
        Try
            Dim sSecondInboxID As String

            sSecondInboxID = Registry.GetValue(RegistryPathDefault, RDOSession.ProfileName & "_SecondInbox", "")

            If sSecondInboxID.Length = 0 Then
                Return Nothing
            End If

            Dim secondInbox As Redemption.RDOFolder = Nothing

            Try
                secondInbox = RDOSession.GetFolderFromID(sSecondInboxID)
            Catch

            End Try

            If secondInbox Is Nothing Then

                For Each tStore As Redemption.RDOStore In RDOSession.Stores

                    Try
                        secondInbox = tStore.GetFolderFromID(sSecondInboxID)
                        If Not secondInbox Is Nothing Then Exit For
                    Catch

                    End Try

                Next

            End If

            Return secondInbox

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try

    End Function

    Public Function ActivationState() As Integer
        Return Activation.ActivationState
    End Function

    Friend Function IsSharedFolder(ByVal sEntryId As String, ByVal sStoreID As String) As Integer
        Try
            ' The store ID comes from the session's lookup by entry ID; the sStoreID argument is
            ' not used.
            Return IIf(FolderShareable(sEntryId, RDOSession.GetFolderFromID(sEntryId).StoreID) = True, 1, 0)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' sStoreID is ignored; the flag is looked up by entry ID alone. On an error, Return Nothing
    ''' gives False, the default Boolean.
    ''' </summary>
    Public Function GetFlag(ByVal sEntryId As String, ByVal sStoreID As String, ByVal flagNr As Integer) As Boolean
        Try
            Return Database.GetFlag(sEntryId, flagNr)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' On an error, Return Nothing gives False, so a failing lookup reads as not updateable.
    ''' </summary>
    Public Function GetUpdateable(ByVal sEntryId As String, ByVal sStoreID As String) As Boolean
        Try
            Return Database.GetUpdateable(sEntryId)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try

    End Function

    Public Function IsReadOnlyFolder(ByVal sEntryId As String, ByVal sStoreID As String, ByVal Value As Integer) As Boolean
        Try
            ' Value is cast to CRecipient.eRights and checked against the folder's rights in the
            ' database; an error gives False.
            Return Database.IsFolderRights(sEntryId, CType(Value, CRecipient.eRights))
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try
    End Function

    Public Sub IsSelectedFolder(ByVal sEntryId As String, ByVal sStoreID As String)
        On Error GoTo ErrorHandler

        ' Forwards to the tray-icon form. If that form was never created, the null reference goes
        ' to ErrorHandler and is logged.
        Me.UpdatedFoldersListSysIcon.IsSelectedFolder(sEntryId, sStoreID)

        Exit Sub
ErrorHandler:
        FTErrorLogger.Log(Err, Err.Description, "Appl_IsSelectedFolder()", "Line = " & Erl() & "")
    End Sub

    Public Sub RemoveReminders(ByVal sEntryId As String, ByVal sStoreID As String)
        Try
            FTHelper.RemoveReminders(sEntryId)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub OpenLinksFolder(ByVal sEntryId As String, ByVal sStoreID As String)
        Try
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    Public Sub ShowMP(ByVal sEntryId As String, ByVal storeID As String, ByVal st_Panel As Integer)
        Try
            ' st_Panel picks the window: 1 for management, 2 for the wizard, 3 for options; any
            ' other value opens nothing.
            Select Case st_Panel
                Case 1
                    Dim frmMng As frmManagement = New frmManagement
                    frmMng.Init(sEntryId, storeID, False)
                Case 2
                    Dim frmWiz As frmWizard = New frmWizard
                    frmWiz.Init(sEntryId, storeID)

                Case 3
                    Dim frmOpt As frmOptions = New frmOptions
                    frmOpt.Show()

            End Select
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub ActivateMenuButton()
        Try
            Dim nRes As Integer

            ' show the activation dialog
            nRes = FTApplication.Activation.LorlaRel.Activate()
            ' A negative result from the activation dialog is logged; activation is re-initialized
            ' either way, so the new state is read.
            If nRes < 0 Then
                FTErrorLogger.Log(Err, Err.Description, "m_evtActivateMenuButton_Click() after FTApplication.Activation.LorlaRel.Activate", "nRes = " & nRes & "")
            End If
            FTApplication.Activation.Init()

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub ShowAbout()
        Try

            Dim nRes As Integer
            ' show the About box
            nRes = FTApplication.Activation.LorlaRel.ShowAbout()
            If nRes < 0 Then
                FTErrorLogger.Log(Err, Err.Description, "m_evtAboutMenuButton_Click() after FTApplication.Activation.LorlaRel.ShowAbout", "nRes = " & nRes & "")
            End If
            ' After the About box, activation is re-initialized unless the state is 0.
            If Not Activation.ActivationState = 0 Then FTApplication.Activation.Init()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for the host. It opens the folder and shows a localized notice when the folder
    ''' is not updateable; otherwise it updates the folder through the resend path (v_bWaitResend
    ''' True) with sending allowed.
    ''' </summary>
    Public Sub UpdateFolder(ByVal sEntryId As String, ByVal sStoreID As String)
        Try
            Dim sUpFolder As Redemption.RDOFolder = Nothing

            Try
                sUpFolder = RDOSession.GetFolderFromID(sEntryId, sStoreID)
            Catch

            End Try

            If sUpFolder Is Nothing Then Exit Sub
            If Database.GetUpdateable(sUpFolder.EntryID) = False Then
                MsgBox(GetLocalizedText("Appl", "msgbox2"), MsgBoxStyle.Information + MsgBoxStyle.SystemModal, Title)
                Exit Sub
            End If
            UpdateFolder(sUpFolder, , True)
            sUpFolder = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub ShowHelp()
        Try
            Activation.LorlaRel.ShowContextHelp("ShareOutlook_Overview.htm")
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub ReportBug()
        Try
            Activation.LorlaRel.ReportProblem()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub UpdateReport(ByVal folderID As String, ByVal sStoreID As String)
        Try
            Dim uf As frmUpdatesLog
            Dim sUpFolder As Redemption.RDOFolder = Nothing

            If Strings.Len(folderID) = 0 Then Exit Sub
            Try
                sUpFolder = RDOSession.GetFolderFromID(folderID, sStoreID)
            Catch

            End Try

            If sUpFolder Is Nothing Then Exit Sub

            uf = New frmUpdatesLog

            ' If the database holds log entries for the folder, the log window is initialized with
            ' the folder's default message class and name; otherwise it gets empty filters.
            If Database.IsLogForFolder(sUpFolder.EntryID) = True Then
                uf.Init(sUpFolder.DefaultMessageClass, sUpFolder.Name, 0, "", -1)
            Else
                uf.Init("", "", 0, "", -1)
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub


    ''' <summary>
    ''' Works with SendAndReceiveEnded: updates go out when a send/receive starts, and update mails
    ''' are collected when it ends.
    ''' </summary>
    Public Sub SendAndReceiveStarted()
        Try
            UpdateAll(True, False, True)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub SendAndReceiveEnded()
        Try
            SearchForUpdateMails()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub UpdateAll()
        Try
            ' A manual update is not flagged as send/receive, so folders are not filtered by flag
            ' 6; incoming mails are scanned afterwards.
            CurrentApplication.UpdateAll(False, False, True)
            CurrentApplication.SearchForUpdateMails()
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Sub ShowAddDocs(ByVal sEntryId As String, ByVal sStoreID As String)
        Try
            Dim frmAddDoc As frmAddDocs = New frmAddDocs
            frmAddDoc.Init(sEntryId)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    Public Function SensitivityWarning() As Integer
        Try
            Dim bShare As Boolean
            Dim frmWarning As frmSensitivityWarning = New frmSensitivityWarning
            ' The dialog is modal, so Share is read only after the user closes it; True maps to 1,
            ' False to 0.
            frmWarning.ShowDialog()
            bShare = frmWarning.Share
            frmWarning.Close()
            frmWarning.Dispose()

            Return IIf(bShare, 1, 0)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    Public Sub ShowFolderInOL(ByVal FolderID As String, ByVal StoreID As String)
        Try
            RaiseEvent OnShowFolderInOL(FolderID, StoreID)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Asks the host for a folder through OnGetPickedFolder. The handler sets the ByRef object,
    ''' which is read late bound for EntryID and StoreID. With bAltTab, the given form is hidden
    ''' during the pick and shown again after it. Returns Nothing when nothing was picked or the
    ''' folder cannot be opened.
    ''' </summary>
    Friend Function PickFolder(Optional ByVal bAltTab As Boolean = False, Optional ByVal Form As Object = Nothing) As Redemption.RDOFolder
        Try
            Dim tmpResult As Redemption.RDOFolder = Nothing
            Dim FolderInfo As Object = Nothing

            If bAltTab Then Form.Hide()
            RaiseEvent OnGetPickedFolder(FolderInfo)
            If bAltTab Then Form.Show()

            If FolderInfo Is Nothing Then Return Nothing

            Try
                tmpResult = RDOSession.GetFolderFromID(FolderInfo.EntryID, FolderInfo.StoreID)
            Catch

            End Try

            If tmpResult Is Nothing Then Return Nothing

            Return tmpResult

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try
    End Function

    Friend Function GetCategories(ByVal ItemType As String) As String
        Try
            Dim sCat As String = ""
            ' The handler fills sCat by reference; with no handler attached, the result is an
            ' empty string.
            RaiseEvent OnGetCategories(ItemType, sCat)
            Return sCat
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return ""
        End Try
    End Function

    Friend Sub BringWindowOnTop(ByVal hwnd As Integer)
        Try
            ' A zero handle is ignored; any other handle is wrapped in an IntPtr and passed to the
            ' host.
            If hwnd = 0 Then Exit Sub

            RaiseEvent OnBringWindowToForeground(New IntPtr(hwnd))

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the add-in core in the order its parts need each other. Returns False when it could
    ''' not start or when the trial is over (state 2), which is shown first; the host then closes.
    ''' </summary>
    Public Function Start() As Boolean
        Try
            ' Order matters here. The registry is initialized before any setting is read, Language
            ' is set before localized text is needed, and Redemption logs on before the personal
            ' folder, activation, encryption and profile-based file names use it.
            Registry.RegInit()
            ' Without an installer, the program's own folder holds Languages\ and the templates.
            If Registry.GetValue(RegistryPath, "InstDir", "") = "" Then Registry.SetValue(RegistryPath, "InstDir", AppDomain.CurrentDomain.BaseDirectory)
            _Language = Registry.GetValue(RegistryPath, "Lang", "EN")
            InitializeRedemption()
            ' When PersonalDir returns Nothing, the folder is created here. The next PersonalDir
            ' read, in the database path below, then finds and caches it.
            If PersonalDir Is Nothing Then Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\braveBex\" & Title)

            If Not Activation.Init() OrElse Activation.ActivationState = 2 Then
                If Activation.LorlaRel IsNot Nothing Then Activation.LorlaRel.ShowTrialOver()
                Return False
            End If

            _Zip = New FTSecurityProvider
            ' The security provider is logged on with the title, the language and the current
            ' user's address, and that address also becomes its encryption key.
            _Zip.LogOn(Title, Language, RDOSession.CurrentUser.Address)
            _Zip.EncryptionKey = RDOSession.CurrentUser.Address

            ' The database file name joins PersonalDir, the Windows user name and the profile
            ' name, so each user and profile gets its own database; for example,
            ' '<PersonalDir>u1P1DB.db3'.
            _Database = New FTDatabase(PersonalDir & Environment.UserName & ProfileName & "DB.db3")
            ' The row that holds this PC's GUID, and the master password beside it, is made here.
            Database.GetMyGUID()
            CheckshareLiteDB()

            ' Missing settings default to off, except TrayIcon, which defaults to on.
            LogUpdates = CBool(Registry.GetValue(RegistryPathDefault, "LogUpdates", "0"))
            DebugMode = CBool(Registry.GetValue(RegistryPathDefault, "Debug", "0"))
            ManageDuplicates = CBool(Registry.GetValue(RegistryPathDefault, "ManageDuplicates", "0"))
            TechMailSubjectPrefix = Trim(Registry.GetValue(RegistryPathDefault, "SubjectText", ""))
            UpdatesNotificationIcon = CBool(Registry.GetValue(RegistryPath, "TrayIcon", "1"))

            ' shareLite is created late bound by its ProgID and logged on with an FTLibAddin as
            ' its extension; this must come before AddSharedFolders, which uses ShareLiteSession.
            _shareLiteLibrary = CreateObject("shareLite3.Library")
            _ShareLiteExt = New FTLibAddin
            _ShareLiteSession = _shareLiteLibrary.Logon(_ShareLiteExt)
            AddSharedFolders()

            UpdatedFoldersListSysIcon = New frmTryIconForUpdate
            ' The tray form is always created, but only initialized when the notification icon is
            ' enabled.
            If UpdatesNotificationIcon Then UpdatedFoldersListSysIcon.Init()

            ' Intervals are in milliseconds: the receive timer ticks every minute, update-all
            ' every ten minutes, and the cleanup timer fires once after a minute.
            _processReceiveMailsTimer.Interval = 60000
            _processReceiveMailsTimer.Start()
            _updateAllTimer.Interval = 600000
            _updateAllTimer.Start()
            _timerCleanup = New Timer With {.Interval = 60000, .Tag = "Cleanup Timer"}
            _timerCleanup.Start()
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return False
        End Try
    End Function

    Public Sub AddinLoaded()
        Try
            ' On Outlook versions above 9, the startup scan also processes the hidden folder; on
            ' older ones it only moves mails and deletes tech mails.
            If OutlookVersion > 9 Then
                SearchForUpdateMails()
            Else
                SearchForUpdateMails(True)
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    '  METHODS USED FOR LISTVIEW IN UPDATES LOG

    Friend Sub AddFolderToIgnoreUpdateLogs(ByVal folderID As String)
        ' Adds each folder ID only once and ignores empty IDs. Reading a missing key throws, which
        ' is swallowed, so objFolder stays Nothing and a new entry is added.
        Try
            Dim objFolder As FTFolder = Nothing

            If Strings.Len(folderID) = 0 Then Exit Sub

            If _ignoreLoggingFolderLists Is Nothing Then _ignoreLoggingFolderLists = New Dictionary(Of String, FTFolder)
            Try
                objFolder = _ignoreLoggingFolderLists(folderID)
            Catch

            End Try

            If Not objFolder Is Nothing Then Exit Sub

            objFolder = New FTFolder
            objFolder.EntryID = folderID
            _ignoreLoggingFolderLists.Add(folderID, objFolder)
            objFolder = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' With bWaitForEvent, the folder is not removed yet: its ID is remembered, and
    ''' CheckLastEventForLogging removes it later. Otherwise any pending deferred ID is cleared and
    ''' the folder is removed at once.
    ''' </summary>
    Friend Sub RemoveFolderFromIgnoreUpdateLogs(ByVal folderID As String, Optional ByVal bWaitForEvent As Boolean = False)
        Try
            If _ignoreLoggingFolderLists Is Nothing Then Exit Sub

            If bWaitForEvent Then
                _ignorefolderID = folderID
                _waitForEvent = bWaitForEvent
                Exit Sub
            Else
                _ignorefolderID = ""
            End If

            If _ignoreLoggingFolderLists.ContainsKey(folderID) = True Then _ignoreLoggingFolderLists.Remove(folderID)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a folder ID in the list; otherwise, including before the list exists,
    ''' Exit Function returns the default False.
    ''' </summary>
    Friend Function IsFolderInIgnoreUpdateLogs(ByVal folderID As String) As Boolean
        Try
            Dim objFolder As FTFolder = Nothing

            If _ignoreLoggingFolderLists Is Nothing Then Exit Function

            If _ignoreLoggingFolderLists.ContainsKey(folderID) = True Then
                objFolder = _ignoreLoggingFolderLists(folderID)
            End If

            If Not objFolder Is Nothing Then
                Return True
            End If

            objFolder = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' Completes the deferred removal set up by RemoveFolderFromIgnoreUpdateLogs. After a deferred
    ''' call for 'A', a call with 'B' returns False and leaves 'A' pending, while a call with 'A'
    ''' clears the pending state, removes 'A' and returns True.
    ''' </summary>
    Friend Function CheckLastEventForLogging(ByVal folderID As String) As Boolean
        Try
            If _waitForEvent = False And Strings.Len(_ignorefolderID) = 0 Then Exit Function
            If Not folderID = _ignorefolderID Then Exit Function
            _waitForEvent = False
            _ignorefolderID = ""
            ' The pending state is already cleared at this point, so if the list is gone the call
            ' returns False and the deferral is not kept.
            If _ignoreLoggingFolderLists Is Nothing Then Exit Function
            If _ignoreLoggingFolderLists.ContainsKey(folderID) = True Then
                _ignoreLoggingFolderLists.Remove(folderID)
            End If
            Return True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    Friend Sub ClearIgnoreUpdateLogs()
        _ignoreLoggingFolderLists = Nothing
    End Sub

    ''' <summary>
    ''' Creates a document item in the folder for a file. The message class is 'IPM.Document.' plus
    ''' the default value of the file extension's key in the classes root, or plain 'IPM.Document'
    ''' when that value is empty. The item is saved, the file attached, the subject and topic set to
    ''' the file name, and the item saved again.
    ''' </summary>
    Friend Function CopyFileToOutlook(ByVal FilePath As String, ByVal OutlookFolder As Redemption.RDOFolder) As Redemption.RDOMail
        Try
            Dim sFullMsgClass As New Text.StringBuilder
            Dim objAttachInfo As New FileInfo(FilePath)
            Dim extensionReg As New FTRegistry
            Dim newDocument As Redemption.RDOMail

            extensionReg.Init(FTRegistry.RegistryLocation.ClassesRoot)

            sFullMsgClass.Append(extensionReg.GetValue(objAttachInfo.Extension, "", ""))

            If sFullMsgClass.Length > 0 Then
                sFullMsgClass.Insert(0, "IPM.Document.")
            Else
                sFullMsgClass.Append("IPM.Document")
            End If

            newDocument = OutlookFolder.Items.Add()

            With newDocument
                .MessageClass = sFullMsgClass.ToString
                .Save()
                .Attachments.Add(objAttachInfo.FullName)
                .Subject = objAttachInfo.Name
                .ConversationTopic = objAttachInfo.Name
                .Save()
            End With

            Return newDocument

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the language INI file under InstallDir\Languages\ on first use, chosen by the Language
    ''' code; an unknown code falls back to English.ini. The reader is cached for later calls. A
    ''' missing file or an error returns the placeholder '&lt;-------&gt;', and the next call tries
    ''' again.
    ''' </summary>
    Friend Shared Function GetLocalizedText(ByVal SectionName As String, ByVal KeyName As String) As String
        Try
            If _localizedTextReader Is Nothing Then
                Dim FilePath As New Text.StringBuilder(InstallDir)
                FilePath.Append("Languages\")
                Select Case Language
                    Case "EN"
                        FilePath.Append("English.ini")
                    Case "DE"
                        FilePath.Append("German.ini")
                    Case "FR"
                        FilePath.Append("French.ini")
                    Case "ES"
                        FilePath.Append("Spanish.ini")
                    Case "DU"
                        FilePath.Append("Dutch.ini")
                    Case "CN"
                        FilePath.Append("Chinese.ini")
                    Case "JP"
                        FilePath.Append("Japanese.ini")
                    Case Else
                        FilePath.Append("English.ini")
                End Select

                If File.Exists(FilePath.ToString) Then
                    _localizedTextReader = New FTLocalizationReader(FilePath.ToString)
                Else
                    Return "<------->"
                End If
            End If

            Return _localizedTextReader.GetString(SectionName, KeyName)

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return "<------->"
        End Try

    End Function
#End Region

#Region " IDisposable Support "
    ''' <summary>
    ''' Becomes True when Dispose begins and stays True, so other code can tell that shutdown is in
    ''' progress.
    ''' </summary>
    Public Shared ReadOnly Property Disposing() As Boolean
        Get
            Return _Disposing
        End Get
    End Property

    ' To detect redundant calls
    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Sub Dispose(ByVal disposeManaged As Boolean)

        ' Runs only once. disposedValue is set after the first call whatever happens inside, so a
        ' second Dispose does nothing.
        If Not Me.disposedValue Then
            _Disposing = True

            If disposeManaged Then
                ' Dispose managed resources.
                Try

                    ' Shared fields are cleared here as well. Lazily built ones, such as Registry
                    ' and Activation, are rebuilt on next access; the others need Start again.
                    _CurrentApplication = Nothing

                    _processReceiveMailsTimer.Dispose()
                    _timerCleanup.Dispose()
                    _updateAllTimer.Dispose()

                    ' Once Database is Nothing, members that check it for Nothing skip their work.
                    _Database.Dispose()
                    _Database = Nothing

                    _ignoreLoggingFolderLists = Nothing
                    ItemsReceivingProcess = Nothing
                    If Not UpdatedFoldersListSysIcon Is Nothing Then
                        UpdatedFoldersListSysIcon.Close()
                        UpdatedFoldersListSysIcon = Nothing
                    End If

                    ' All managed steps share one Try, so a failure in one skips the rest of the
                    ' managed clean-up.
                    _ShareLiteExt = Nothing

                    _ReceivedSharedFolders = Nothing
                    _SharedFolders = Nothing
                    _Registry = Nothing
                    _Activation = Nothing

                    _ManageProgressBar = Nothing

                    _Zip = Nothing

                    _localizedTextReader = Nothing
                Catch
                    'no exception in dispose
                End Try
            End If

            ' Release unmanaged resources.
            Try
                ' The COM objects are released whether or not the managed clean-up ran;
                ' _RDOSession goes last, after the hidden folder that came from it.
                FTHelper.ReleaseComObject(_ShareLiteSession)
                FTHelper.ReleaseComObject(_shareLiteLibrary)

                If Not _HiddenFolder Is Nothing Then
                    FTHelper.ReleaseComObject(_HiddenFolder)
                End If

                FTHelper.ReleaseComObject(_RDOSession)
            Catch
                'no exception in dispose
            End Try
        End If
        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposeManaged As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
