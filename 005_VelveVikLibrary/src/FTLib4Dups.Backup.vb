' Backs up items and folders touched by duplicate merging in the Redemption message store, decides
' whether two contacts may be merged, and writes a merge log. Backup counts merges per parent
' folder in _mergedItems and copies items one at a time into the backups folder until the count
' reaches the SafeMergeLimit registry value; after that, the whole parent folder is copied once
' through BackupFolder and CopyOLFolder. GetBackupConflictFolder finds or creates the
' DuplicateIssues folder and its backups or conflicts subfolder, and stores their entry IDs in the
' registry for later calls. LogMerge appends to Lib4Dups.log and uses the two class fields to
' write a header only when the item pair changes.
Partial Public Class FTLib4Dups

#Region "Enumerations"
    ''' <summary>
    ''' User choices for resolving a duplicate pair; the values start at 2, so any code that stores
    ''' or compares them must use these numbers as written.
    ''' </summary>
    Public Enum eUsrSelection
        usrMergeItems = 2
        usrLeaveExistingItem = 3
        usrLeaveReceivedItem = 4
        usrKeepBothItems = 5
        usrCustomRule = 6
        usrLeaveOlderItem = 7
        usrLeaveNewerItem = 8
    End Enum
#End Region

#Region "Class variables"
    ''' <summary>
    ''' Entry IDs of the pair whose header LogMerge wrote last, kept so repeated messages about the
    ''' same pair share one header.
    ''' </summary>
    Private _lastLoggedItemID As String
    Private _lastLoggedBaseID As String
#End Region

#Region "Validate contacts for merge"
    ''' <summary>
    ''' Returns True only when a rule below allows the merge; every early Exit Function, a Nothing
    ''' argument or a caught exception leaves the default False.
    ''' </summary>
    Private Function CheckContactsForMerge(ByVal oItem1 As Redemption.RDOContactItem, ByVal oItem2 As Redemption.RDOContactItem, _
                                           ByVal sItem1CompanyName As String, ByVal sItem2CompanyName As String) As Boolean
        Try
            If oItem1 Is Nothing Or oItem2 Is Nothing Then
                Exit Function
            End If

            ' The company parameters are ByVal, so filling them here only affects this call;
            ' CompanyName wins, and Companies is used only when CompanyName is blank after
            ' removing spaces.
            If Len(Replace(oItem1.CompanyName, " ", "")) Then
                sItem1CompanyName = oItem1.CompanyName
            ElseIf Len(Replace(oItem1.Companies, " ", "")) Then
                sItem1CompanyName = oItem1.Companies
            End If

            If Len(Replace(oItem2.CompanyName, " ", "")) Then
                sItem2CompanyName = oItem2.CompanyName
            ElseIf Len(Replace(oItem2.Companies, " ", "")) Then
                sItem2CompanyName = oItem2.Companies
            End If

            ' Names count as present only if non-blank once spaces are stripped; when all four are
            ' present the merge is allowed without looking at companies or email.
            If Len(Replace(oItem1.FirstName, " ", "")) <> 0 And Len(Replace(oItem1.LastName, " ", "")) <> 0 And Len(Replace(oItem2.FirstName, " ", "")) <> 0 And Len(Replace(oItem2.LastName, " ", "")) <> 0 Then
                CheckContactsForMerge = True
            ElseIf (Len(Replace(oItem1.FirstName, " ", "")) = 0 And Len(Replace(oItem1.LastName, " ", "")) > 0) Or (Len(Replace(oItem1.FirstName, " ", "")) > 0 And Len(Replace(oItem1.LastName, " ", "")) = 0) _
            Or (Len(Replace(oItem2.FirstName, " ", "")) = 0 And Len(Replace(oItem2.LastName, " ", "")) > 0) Or (Len(Replace(oItem2.FirstName, " ", "")) > 0 And Len(Replace(oItem2.LastName, " ", "")) = 0) Then
                ' Any contact with exactly one of FirstName or LastName blocks the merge; reaching
                ' the next branches therefore means at least one contact has neither name.
                LogMerge(oItem1, oItem2, FTApplication.DebugMode, "Merge rule applied. Do not merge if one parameter missing FirstName or LastName")
                Exit Function
            ElseIf Len(Replace(sItem1CompanyName, " ", "")) <> 0 And Len(Replace(sItem2CompanyName, " ", "")) <> 0 Then
                ' Spaces are removed and CompareMethod.Text ignores case, so "Acme Inc" and "acme
                ' inc" both become "AcmeInc"/"acmeinc" and compare equal.
                If StrComp(Replace(sItem1CompanyName, " ", ""), Replace(sItem2CompanyName, " ", ""), CompareMethod.Text) = 0 Then
                    CheckContactsForMerge = True
                Else
                    LogMerge(oItem1, oItem2, FTApplication.DebugMode, "Merge rule applied. Do not merge if CompanyName is different and no FirstName or LastName")
                    Exit Function
                End If
            ElseIf Len(Replace(sItem1CompanyName, " ", "")) Or Len(Replace(sItem2CompanyName, " ", "")) Then
                LogMerge(oItem1, oItem2, FTApplication.DebugMode, "Merge rule applied. Do not merge if CompanyName is different and no FirstName or LastName")
                Exit Function
            ElseIf Len(Replace(oItem1.Email1Address, " ", "")) = 0 And Len(Replace(oItem1.Email1Address, " ", "")) = 0 And Len(Replace(oItem1.Email1Address, " ", "")) = 0 _
            Or Len(Replace(oItem1.Email1Address, " ", "")) = 0 And Len(Replace(oItem1.Email1Address, " ", "")) = 0 And Len(Replace(oItem1.Email1Address, " ", "")) = 0 Then
                LogMerge(oItem1, oItem2, FTApplication.DebugMode, "Merge rule applied. Do not merge if emails are different and no FirstName or LastName or CompanyName")
                Exit Function
            Else
                CheckContactsForMerge = True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Objects are late bound, so both arguments only need EntryID and Subject members; logging
    ''' happens only when bLog (the debug mode flag) is True.
    ''' </summary>
    Private Sub LogMerge(ByVal oBaseItem As Object, ByVal oItem As Object, ByVal bLog As Boolean, ByVal sMessage As String)
        Try
            If oBaseItem Is Nothing Or oItem Is Nothing Or bLog = False Then
                Exit Sub
            End If

            ' The writer opens in append mode, and Using closes the file after each message so
            ' entries survive a later failure.
            Using srLogMerge As New IO.StreamWriter(FTApplication.PersonalDir & "Lib4Dups.log", True)
                ' The header is written only when both IDs differ from the last logged pair, so a
                ' new item against the same base item adds its message under the previous header.
                If oBaseItem.EntryID <> _lastLoggedBaseID And oItem.EntryID <> _lastLoggedItemID Then
                    srLogMerge.WriteLine("=======================================================")
                    srLogMerge.WriteLine(Now.ToString)
                    srLogMerge.WriteLine("Base item = " & oBaseItem.Subject & " ID = " & oBaseItem.EntryID)
                    srLogMerge.WriteLine("Temp item = " & oItem.Subject & " ID = " & oItem.EntryID)
                    srLogMerge.WriteLine("-------------------------------------------------------")
                    _lastLoggedBaseID = oBaseItem.EntryID
                    _lastLoggedItemID = oItem.EntryID
                End If
                If Len(sMessage) Then
                    srLogMerge.WriteLine(sMessage)
                End If
            End Using

        Catch ex As Exception
            ' Errors here go through the legacy Err object and Erl rather than the caught
            ' exception.
            FTErrorLogger.Log(Err, Err.Description, "CLib4Dups_LogMerge()", "Line = " & Erl())
        End Try
    End Sub

#Region "Merge related functions"
    'Description: Filing in backup folder using item copy operation
    '         Input: Outlook item to file
    '         Output: None
    Private Sub Backup(ByVal Item As Redemption.RDOMail)
        Dim oBackupFolder As Redemption.RDOFolder = Nothing
        Dim oDupParent As Redemption.RDOFolder = Nothing
        Dim oNewItem As Redemption.RDOMail = Nothing
        Dim FTMergedFolder As FTFolder = Nothing

        oBackupFolder = Nothing
        oDupParent = Nothing
        oNewItem = Nothing

        Try
            If Item Is Nothing Then Exit Sub
            ' The parent is read before the registry check because its entry ID keys the
            ' per-folder merge count below.
            oDupParent = Item.Parent

            ' Backup is on by default; any registry value other than "1" turns off both item and
            ' folder backups.
            If FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "BackupDuringMerge", "1") <> "1" Then
                Exit Sub
            End If

            ' On the very first call the dictionary is created empty, so the key lookup is skipped
            ' and a new counter is made below.
            If _mergedItems Is Nothing Then
                _mergedItems = New Dictionary(Of String, FTFolder)
            ElseIf _mergedItems.ContainsKey(oDupParent.EntryID) Then
                FTMergedFolder = _mergedItems.Item(oDupParent.EntryID)
            End If


            If FTMergedFolder Is Nothing Then
                FTMergedFolder = New FTFolder
                FTMergedFolder.EntryID = oDupParent.EntryID
                FTMergedFolder.StoreID = oDupParent.StoreID
            ElseIf FTMergedFolder.bBacked Then
                Exit Sub
            Else
                ' The entry is removed and re-added so its count can be updated under the same
                ' key. With the default limit of 15, calls 1 to 15 each copy an item and raise the
                ' count to 15; call 16 matches the limit, backs up the whole folder, and marks it
                ' so that every later call returns at once.
                _mergedItems.Remove(oDupParent.EntryID)
                ' The match is exact, so the limit must be read the same way on every call; the
                ' registry value is converted on each call and a non-numeric value raises into the
                ' Catch.
                If FTMergedFolder.iMergeCount = Convert.ToInt32(FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "SafeMergeLimit", "15")) Then
                    FTMergedFolder.bBacked = True
                    _mergedItems.Add(FTMergedFolder.EntryID, FTMergedFolder)
                    BackupFolder(oDupParent)
                    Exit Sub
                End If
            End If

            FTMergedFolder.iMergeCount += 1
            _mergedItems.Add(FTMergedFolder.EntryID, FTMergedFolder)

            ' The default arguments request the backups folder and allow it to be created.
            oBackupFolder = GetBackupConflictFolder()

            If oBackupFolder Is Nothing Then
                Exit Sub
            End If

            Item.CopyTo(oBackupFolder)

            'Try to get item from backup folder and if succeeded set UNREAD flag on it
            Try
                ' The copy is taken to be the item at the last index of the backup folder; a
                ' failure is ignored and only skips the unread flag.
                oNewItem = oBackupFolder.Items.Item(oBackupFolder.Items.Count)
            Catch
            End Try

            If Not oNewItem Is Nothing Then
                ' Marking the copy unread makes it stand out in the backups folder, and Save is
                ' needed to keep the flag.
                oNewItem.UnRead = True
                oNewItem.Save()
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    'Description: Retrieves backup/conflict folder object
    '         Input: bBackup - boolean indicates type of the folder
    '                bDoNotCreate - Do not create folders if missing
    '         Output: Backup / Conflict folder object
    Public Function GetBackupConflictFolder(Optional ByVal bBackupFolder As Boolean = True, Optional ByVal bDoNotCreate As Boolean = False) As Redemption.RDOFolder
        Dim OutlookReg As FTRegistry = Nothing
        Dim sFolderID As String = ""
        Dim oDupFolder As Redemption.RDOFolder = Nothing
        Dim oBackupFolder As Redemption.RDOFolder = Nothing
        Dim sFolderName As String = ""
        Dim sDefFolderID As String = ""


        Const REG_DUP_FLDR = "DuplicateIssues"
        Const REG_BKP_FLDR = "BackupsFolder"
        Const REG_CON_FLDR = "ConflictsFolder"

        Try
            ' This registry object is opened on the current user hive, separate from
            ' FTApplication.Registry used in Backup.
            OutlookReg = New FTRegistry
            OutlookReg.Init(FTRegistry.RegistryLocation.CurrentUser)

            'Get value from the registry
            sFolderID = OutlookReg.GetValue(FTApplication.RegistryPathDefault, REG_DUP_FLDR, "")

            Try
                If Len(sFolderID) Then
                    ' The saved ID is resolved against the default store; an invalid or stale ID
                    ' throws, the error is ignored, and the lookup falls back to searching by
                    ' name.
                    oDupFolder = FTApplication.RDOSession.GetFolderFromID(sFolderID, FTApplication.RDOSession.Stores.DefaultStore.EntryID)
                End If
            Catch
            End Try

            'If got nothing try to get "DuplicateIssues" folder next to the Inbox
            Try
                If oDupFolder Is Nothing Then
                    ' The fallback looks for a folder with the localized name among the Inbox's
                    ' siblings, under the Inbox's parent.
                    oDupFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Parent. _
                                                                                                            Folders(FTApplication.GetLocalizedText("CLib4Dups", "DuplicateIssues"))
                End If
            Catch
            End Try

            Try
                If Not oDupFolder Is Nothing Then
                    ' A DuplicateIssues folder sitting in Deleted Items is rejected, but its ID is
                    ' kept in sDefFolderID so a subfolder found beneath it can be rejected too.
                    If oDupFolder.Parent.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).EntryID Then
                        sDefFolderID = oDupFolder.EntryID
                        oDupFolder = Nothing
                    End If
                End If
            Catch
            End Try

            ' When bDoNotCreate is True, nothing is created and a missing folder makes the
            ' function return Nothing without logging.
            If oDupFolder Is Nothing And bDoNotCreate = False Then
                'Create "DuplicateIssues" folder and try to add "backups" subfolder to it
                Try
                    oDupFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox). _
                                Parent.Folders.Add(FTApplication.GetLocalizedText("CLib4Dups", "DuplicateIssues"))
                Catch
                End Try
            End If


            If oDupFolder Is Nothing Then
                If bDoNotCreate = False Then
                    FTErrorLogger.Log(Err, "Can't get and create 'Duplicate Issues' folder", "CLib4Dups_GetBackupConflictFolder()", "")
                End If
                Exit Function
            End If

            If bBackupFolder Then
                sFolderName = FTApplication.GetLocalizedText("CLib4Dups", "BackupsFolder")
                ' Backups and conflicts each have their own localized folder name and their own
                ' registry key, chosen by bBackupFolder.
                sFolderID = OutlookReg.GetValue(FTApplication.RegistryPathDefault, REG_BKP_FLDR, "")
            Else
                sFolderName = FTApplication.GetLocalizedText("CLib4Dups", "ConflictsFolder")
                sFolderID = OutlookReg.GetValue(FTApplication.RegistryPathDefault, REG_CON_FLDR, "")
            End If

            Try
                If Len(sFolderID) Then
                    oBackupFolder = FTApplication.RDOSession.GetFolderFromID(sFolderID, FTApplication.RDOSession.Stores.DefaultStore.EntryID)
                End If
            Catch
            End Try


            Try
                If oBackupFolder Is Nothing Then
                    ' Falls back to finding the subfolder by name under DuplicateIssues; if that
                    ' throws, the reference stays Nothing.
                    oBackupFolder = oDupFolder.Folders(sFolderName)
                End If
            Catch
            End Try


            If Not oBackupFolder Is Nothing Then
                ' A subfolder is rejected if it lies directly in Deleted Items or under the
                ' rejected DuplicateIssues folder, so a fresh one is created under the live
                ' parent.
                If oBackupFolder.Parent.EntryID = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems).EntryID Then
                    oBackupFolder = Nothing
                ElseIf oBackupFolder.Parent.EntryID = sDefFolderID Then
                    oBackupFolder = Nothing
                End If
            End If

            If oBackupFolder Is Nothing And bDoNotCreate = False Then
                Try
                    oBackupFolder = oDupFolder.Folders.Add(sFolderName)
                Catch
                End Try
            End If

            If oBackupFolder Is Nothing Then
                If bDoNotCreate = False Then
                    FTErrorLogger.Log(Err, "Can't get and create '" & IIf(bBackupFolder, "Backups", "Conflicts") & "' folder", "CLib4Dups_GetBackupConflictFolder()", "")
                End If
                Exit Function
            End If

            'Save folder IDs if they're created or healed
            OutlookReg.SetValue(FTApplication.RegistryPathDefault, REG_DUP_FLDR, oDupFolder.EntryID, Microsoft.Win32.RegistryValueKind.String)
            If bBackupFolder Then
                OutlookReg.SetValue(FTApplication.RegistryPathDefault, REG_BKP_FLDR, oBackupFolder.EntryID, Microsoft.Win32.RegistryValueKind.String)
            Else
                OutlookReg.SetValue(FTApplication.RegistryPathDefault, REG_CON_FLDR, oBackupFolder.EntryID, Microsoft.Win32.RegistryValueKind.String)
            End If

            GetBackupConflictFolder = oBackupFolder

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            GetBackupConflictFolder = Nothing
        End Try
    End Function

    'Description: Copes the folder to the "Backup" folder with adding DateTime to the name.
    'Input: Outlook folder
    'Output: None
    Private Sub BackupFolder(ByVal oFolder As Redemption.RDOFolder)
        Dim oBackupFolder As Redemption.RDOFolder = Nothing
        Dim oNewFolder As Redemption.RDOFolder = Nothing
        Dim oBackup As Redemption.RDOFolder = Nothing
        Dim stodayDate As Date
        Dim sCurrentTimeString As String = ""
        Dim sOrigFolderName As String = ""

        Try
            If oFolder Is Nothing Then Exit Sub

            ' The whole-folder copy goes under the same backups subfolder as single items,
            ' creating it if needed.
            oBackupFolder = GetBackupConflictFolder()

            If oBackupFolder Is Nothing Then
                Exit Sub
            End If

            stodayDate = Now()

            ' Builds the date-and-time suffix added to the backed-up folder's name so that
            ' repeated backups of one folder get distinct names.
            If Len(stodayDate.ToString("AMPM")) Then
                sCurrentTimeString = stodayDate.ToString("yyyy_MM_dd_h_m_AMPM")
            Else
                sCurrentTimeString = stodayDate.ToString("yyyy_MM_dd_HH_mm")
            End If

            sOrigFolderName = oFolder.Name

            ' A folder with this name already in the backups folder means CopyOLFolder would
            ' refuse the copy, so the other route below is taken.
            oNewFolder = oBackupFolder.Folders.Item(sOrigFolderName)

            If Not oNewFolder Is Nothing Then
                Try
                    ' The copy is staged in the application's hidden folder; a lookup failure
                    ' leaves oBackup Nothing, and then the source folder itself is renamed and
                    ' moved.
                    oBackup = FTApplication.RDOSession.GetFolderFromID(FTApplication.HiddenFolder.EntryID, FTApplication.HiddenFolder.StoreID)
                Catch
                End Try
                If Not oBackup Is Nothing Then
                    ' CopyOLFolder takes oFolder ByRef and points it at the new copy, so the
                    ' rename and move below act on the staged copy, not the source.
                    CopyOLFolder(oFolder, oBackup)
                End If
                ' If CopyOLFolder set oFolder to Nothing because the hidden folder already held
                ' that name, this line raises and the Catch logs the error.
                oFolder.Name = sOrigFolderName & "_" & sCurrentTimeString
                oFolder.MoveTo(oBackupFolder)
            Else
                ' After this call oFolder refers to the copy inside the backups folder, so the
                ' rename gives the copy the time-stamped name and leaves the source name
                ' unchanged.
                CopyOLFolder(oFolder, oBackupFolder)
                oFolder.Name = sOrigFolderName & "_" & sCurrentTimeString
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps a folder's default item type to the default-folder constant passed to Folders.Add, so a
    ''' created folder holds the same kind of items; unlisted types and mail or post give the Inbox
    ''' type, and a Nothing folder returns 0.
    ''' </summary>
    Private Function GetFolderType(ByVal oFolder As Redemption.RDOFolder) As Integer
        Try
            If oFolder Is Nothing Then Exit Function
            Select Case oFolder.DefaultItemType
                Case Redemption.rdoItemType.olAppointmentItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderCalendar
                Case Redemption.rdoItemType.olContactItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderContacts
                Case Redemption.rdoItemType.olDistributionListItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderContacts
                Case Redemption.rdoItemType.olJournalItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderJournal
                Case Redemption.rdoItemType.olMailItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderInbox
                Case Redemption.rdoItemType.olNoteItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderNotes
                Case Redemption.rdoItemType.olPostItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderInbox
                Case Redemption.rdoItemType.olTaskItem : GetFolderType = Redemption.rdoDefaultFolders.olFolderTasks
                Case Else : GetFolderType = Redemption.rdoDefaultFolders.olFolderInbox
            End Select
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    'Description: Copies folder structure to different place. Existing folders are not merged
    '         Input: oFolder - source folder, oDestFolder - destination folder.
    '         Output: none
    Private Sub CopyOLFolder(ByRef oFolder As Redemption.RDOFolder, ByVal oDestinationFolder As Redemption.RDOFolder)
        ' Counts and indexes are Short, so a folder holding more than 32767 items raises an
        ' overflow, which the Catch below logs.
        Dim iItemCount As Short, index As Short
        Dim oExistFolder As Redemption.RDOFolder = Nothing
        Dim oRDOItem As Redemption.RDOMail = Nothing
        Dim oResultFolder As Redemption.RDOFolder = Nothing
        Dim sFolderName As String
        Dim ex As Exception

        Try
            If oFolder Is Nothing Or oDestinationFolder Is Nothing Then Exit Sub

            sFolderName = oFolder.Name

            Try
                oExistFolder = oDestinationFolder.Folders.Item(sFolderName)
            Catch
            End Try

            If Not oExistFolder Is Nothing Then
                'Existing folder, can't copy
                FTHelper.SaveDebugInfo(1, "mC4Obasic_CopyOLFolder()", "Can't copy " & sFolderName & " to " & oDestinationFolder.Name)
                oFolder = Nothing
            Else
                If oFolder.Folders.Count = 0 Then
                    'The folder does not contain subfolders - copy it completely
                    oFolder.CopyTo(oDestinationFolder)
                    oFolder = Nothing
                    ' The copy is looked up again by name because CopyTo's result is not captured
                    ' here.
                    oFolder = oDestinationFolder.Folders.Item(sFolderName)
                Else
                    'The folder contains subfolders - add new folder to the destination folder and copy all items from old folder to the new one
                    oResultFolder = oDestinationFolder.Folders.Add(sFolderName, GetFolderType(oFolder))
                    iItemCount = oFolder.Items.Count
                    ' Redemption item collections are 1-based, hence the loop from 1 to Count.
                    For index = 1 To iItemCount
                        'Copy all items to the new folder
                        oRDOItem = oFolder.Items.Item(index)
                        oRDOItem.CopyTo(oResultFolder)
                    Next index
                    oFolder = oResultFolder
                End If
            End If
        Catch ex
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub
#End Region
End Class
