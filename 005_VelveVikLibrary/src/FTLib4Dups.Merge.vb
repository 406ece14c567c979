Imports System.Collections.Generic
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports MICS = JaldaRel.Licensing.Wrapper.MSC

Partial Public Class FTLib4Dups

#Region "Merge"
    ''' <summary>
    ''' Tries each found duplicate in turn and stops at the first clean merge. The copy with the
    ''' later LastModificationTime survives, and the other copy is merged into it and then
    ''' deleted. Returns -100 when ReceivedItem is Nothing or the list is empty, and 2 after a
    ''' clean merge. If no merge succeeds and any item set conflictFound, it returns the result
    ''' of Conflict. Otherwise, including after a logged exception, it returns 0, the Int16
    ''' default.
    ''' </summary>
    Private Function Merge(ByVal ReceivedItem As Redemption.RDOMail, ByVal foundItemsList As List(Of Redemption.RDOMail), Optional ByVal sIdentificator As String = "") As Int16
        Dim CurrentItem As Object = Nothing
        Dim OldItem As Object = Nothing
        Dim itemConflict As Boolean
        Dim conflictFound As Boolean
        Dim goodMerge As Boolean = False
        Dim NewerIsOlder As Boolean
        Dim email As String = ""
        Dim ActionJournalID As String
        Dim CurrentItemID As String = ""
        Dim BusinessName As String = ""
        Dim BusinessJobTitle As String = ""
        Try
            ' ...::: Make checks :::...
            If ReceivedItem Is Nothing Or foundItemsList.Count = 0 Then
                Merge = -100
                Exit Function
            Else
                Dim FoundItem As Redemption.RDOMail
                For Each FoundItem In foundItemsList
                    itemConflict = False

                    ' Items of a different message class are skipped without raising a
                    ' conflict.
                    If CStr(FoundItem.MessageClass) = CStr(ReceivedItem.MessageClass) Then

                        ' The comparison is strict, so on equal modification times the found
                        ' copy survives.
                        If ReceivedItem.LastModificationTime > FoundItem.LastModificationTime Then ' is ReceivedItem newer? '
                            CurrentItem = ReceivedItem
                            OldItem = FoundItem
                            NewerIsOlder = False
                        Else
                            CurrentItem = FoundItem
                            OldItem = ReceivedItem
                            Try
                                ' The received copy is the one deleted in this branch, so its
                                ' sharing record ID is read now, while it still exists. If the
                                ' lookup fails, the ID stays empty and the record delete after
                                ' the merge is skipped.
                                CurrentItemID = FTApplication.ShareLiteSession.GetItemFromID(, ReceivedItem.EntryID, ReceivedItem.Parent.StoreID).ID
                            Catch
                            End Try
                            ActionJournalID = ReceivedItem.EntryID
                            NewerIsOlder = True
                        End If

                        ' This is an exact string match, so a derived class such as
                        ' "IPM.Note.X" falls to Case Else. The found copy's class is equal
                        ' here, because of the check above.
                        Dim currItemMC = CStr(ReceivedItem.MessageClass)
                        Select Case currItemMC

                            Case "IPM.Appointment"
                                ' make calendar merge '
                                Dim ReceivedCalendarItem As Redemption.RDOAppointmentItem = CType(OldItem, Redemption.RDOAppointmentItem)
                                ' Despite the names, ReceivedCalendarItem holds the older
                                ' copy, which is deleted, and FoundCalendarItem holds the
                                ' newer copy, which is kept.
                                Dim FoundCalendarItem As Redemption.RDOAppointmentItem = CType(CurrentItem, Redemption.RDOAppointmentItem)
                                ' "And" does not short-circuit, so categories are merged even
                                ' when attachments fail. If either fails, nothing is saved or
                                ' deleted and no conflict is flagged, so the loop moves on to
                                ' the next found item.
                                If MergeAttachments(ReceivedCalendarItem, FoundCalendarItem, False) And MergeCategories(ReceivedCalendarItem, FoundCalendarItem) Then
                                    ' Backup always receives FoundItem, whether it is the copy
                                    ' being kept or the one being deleted.
                                    Backup(FoundItem)
                                    ' The higher numeric Sensitivity wins, so the kept copy is
                                    ' never less private than either input.
                                    If ReceivedCalendarItem.Sensitivity > FoundCalendarItem.Sensitivity Then
                                        FoundCalendarItem.Sensitivity = ReceivedCalendarItem.Sensitivity
                                        LogMerge(FoundCalendarItem, ReceivedCalendarItem, FTApplication.DebugMode, "Merged Sensitivity")
                                    End If
                                    If ReceivedCalendarItem.Importance > FoundCalendarItem.Importance Then
                                        FoundCalendarItem.Importance = ReceivedCalendarItem.Importance
                                        LogMerge(FoundCalendarItem, ReceivedCalendarItem, FTApplication.DebugMode, "Merged Importance")
                                    End If
                                    ' A body counts as empty when only spaces, CR and LF
                                    ' remain; tabs are not stripped. For example, vbCrLf & "
                                    ' " is empty. BodyFormat is copied with the text so the
                                    ' two stay consistent.
                                    If Len(Replace(Replace(Replace(FoundCalendarItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                        FoundCalendarItem.Body = ReceivedCalendarItem.Body
                                        FoundCalendarItem.BodyFormat = ReceivedCalendarItem.BodyFormat
                                        LogMerge(FoundCalendarItem, ReceivedCalendarItem, FTApplication.DebugMode, "Merged Notes")
                                    End If
                                    ' The last LockItem argument depends on which copy
                                    ' survives. Only when the found copy survives is it marked
                                    ' unread.
                                    If NewerIsOlder Then
                                        FTApplication.ShareLiteSession.LockItem(FoundCalendarItem.EntryID, FoundCalendarItem.Parent.StoreID, False)
                                        FoundCalendarItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(FoundCalendarItem.EntryID, FoundCalendarItem.Parent.StoreID, True)
                                    End If
                                    ' The survivor is saved before the other copy is deleted.
                                    ' If Save throws, both copies remain and the outer Catch
                                    ' logs the error.
                                    FoundCalendarItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(ReceivedCalendarItem.EntryID, ReceivedCalendarItem.Parent.StoreID, False)
                                    ReceivedCalendarItem.Delete()
                                    goodMerge = True
                                End If
                            Case "IPM.Contact"
                                'make contact merge'

                                Dim FoundContactItem As Redemption.RDOContactItem = CType(CurrentItem, Redemption.RDOContactItem)
                                Dim ReceivedContactItem As Redemption.RDOContactItem = CType(OldItem, Redemption.RDOContactItem)

                                ' BusinessJobTitle and BusinessName start empty and are
                                ' changed by nothing else in this method. They are declared
                                ' outside the loop, so values persist between found items.
                                If CheckContactsForMerge(FoundContactItem, ReceivedContactItem, BusinessJobTitle, BusinessName) Then
                                    Backup(FoundItem)
                                    ' The company name is taken only when the job title is
                                    ' blank (spaces only) and the name is not.
                                    If (Len(Replace(BusinessJobTitle, " ", "")) = 0) And (Len(Replace(BusinessName, " ", "")) <> 0) Then
                                        FoundContactItem.CompanyName = BusinessName
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Company Name")
                                    End If

                                    ' This rule applies to each text field below: it is copied
                                    ' only when blank (spaces only) on the kept copy and
                                    ' non-blank on the other. Existing values are never
                                    ' overwritten.
                                    If Len(Replace(FoundContactItem.JobTitle, " ", "")) = 0 And Len(Replace(ReceivedContactItem.JobTitle, " ", "")) <> 0 Then
                                        FoundContactItem.JobTitle = ReceivedContactItem.JobTitle
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Job Title")
                                    End If

                                    If Len(Replace(FoundContactItem.WebPage, " ", "")) = 0 And Len(Replace(ReceivedContactItem.WebPage, " ", "")) <> 0 Then
                                        FoundContactItem.WebPage = ReceivedContactItem.WebPage
                                        ' Besides WebPage, the value is also written straight
                                        ' to the MAPI property with the tag shown. The helper
                                        ' is cleaned up and released right away.
                                        Dim obBusiUrl As Redemption.MAPIUtils
                                        obBusiUrl = New Redemption.MAPIUtils
                                        obBusiUrl.HrSetOneProp(FoundContactItem.MAPIOBJECT, &H3A51001E, ReceivedContactItem.WebPage, True)
                                        obBusiUrl.Cleanup()
                                        FTHelper.ReleaseComObject(obBusiUrl)
                                        obBusiUrl = Nothing
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Web Page")
                                    End If

                                    If Len(Replace(FoundContactItem.IMAddress, " ", "")) = 0 And Len(Replace(ReceivedContactItem.IMAddress, " ", "")) <> 0 Then
                                        FoundContactItem.IMAddress = ReceivedContactItem.IMAddress
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged IMAddress")
                                    End If

                                    If Len(Replace(FoundContactItem.Department, " ", "")) = 0 And Len(Replace(ReceivedContactItem.Department, " ", "")) <> 0 Then
                                        FoundContactItem.Department = ReceivedContactItem.Department
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Department")
                                    End If

                                    If Len(Replace(FoundContactItem.OfficeLocation, " ", "")) = 0 And Len(Replace(ReceivedContactItem.OfficeLocation, " ", "")) <> 0 Then
                                        FoundContactItem.OfficeLocation = ReceivedContactItem.OfficeLocation
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Office Loacation")
                                    End If

                                    If Len(Replace(FoundContactItem.Profession, " ", "")) = 0 And Len(Replace(ReceivedContactItem.Profession, " ", "")) <> 0 Then
                                        FoundContactItem.Profession = ReceivedContactItem.Profession
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Profession")
                                    End If

                                    If Len(Replace(FoundContactItem.ManagerName, " ", "")) = 0 And Len(Replace(ReceivedContactItem.ManagerName, " ", "")) <> 0 Then
                                        FoundContactItem.ManagerName = ReceivedContactItem.ManagerName
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Manager Name")
                                    End If

                                    If Len(Replace(FoundContactItem.AssistantName, " ", "")) = 0 And Len(Replace(ReceivedContactItem.AssistantName, " ", "")) <> 0 Then
                                        FoundContactItem.AssistantName = ReceivedContactItem.AssistantName
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Assistant Name")
                                    End If

                                    If Len(Replace(FoundContactItem.NickName, " ", "")) = 0 And Len(Replace(ReceivedContactItem.NickName, " ", "")) <> 0 Then
                                        FoundContactItem.NickName = ReceivedContactItem.NickName
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Nick Name")
                                    End If

                                    If Len(Replace(FoundContactItem.Title, " ", "")) = 0 And Len(Replace(ReceivedContactItem.Title, " ", "")) <> 0 Then
                                        FoundContactItem.Title = ReceivedContactItem.Title
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Title")
                                    End If

                                    If Len(Replace(FoundContactItem.Suffix, " ", "")) = 0 And Len(Replace(ReceivedContactItem.Suffix, " ", "")) <> 0 Then
                                        FoundContactItem.Suffix = ReceivedContactItem.Suffix
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Suffix")
                                    End If

                                    If Len(Replace(FoundContactItem.Spouse, " ", "")) = 0 And Len(Replace(ReceivedContactItem.Spouse, " ", "")) <> 0 Then
                                        FoundContactItem.Spouse = ReceivedContactItem.Spouse
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Spouse")
                                    End If

                                    If Len(Replace(FoundContactItem.InternetFreeBusyAddress, " ", "")) = 0 And Len(Replace(ReceivedContactItem.InternetFreeBusyAddress, " ", "")) <> 0 Then
                                        FoundContactItem.InternetFreeBusyAddress = ReceivedContactItem.InternetFreeBusyAddress
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Internet Free Busy Address")
                                    End If

                                    ' The kept body ignores spaces, CR and LF, but the other
                                    ' body ignores only CR and LF. So a body of "  " still
                                    ' replaces an empty one.
                                    If Len(Replace(Replace(Replace(FoundContactItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 And Len(Replace(Replace(ReceivedContactItem.Body, Chr(10), ""), Chr(13), "")) <> 0 Then
                                        FoundContactItem.Body = ReceivedContactItem.Body
                                        FoundContactItem.BodyFormat = ReceivedContactItem.BodyFormat
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Notes")
                                    End If

                                    ' A date is replaced only while it still equals
                                    ' DateSerial(4501, 1, 1), and never with that same value.
                                    If FoundContactItem.Birthday = DateSerial(4501, 1, 1) And ReceivedContactItem.Birthday <> DateSerial(4501, 1, 1) Then
                                        FoundContactItem.Birthday = ReceivedContactItem.Birthday
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Birthday")
                                    End If

                                    If FoundContactItem.Anniversary = DateSerial(4501, 1, 1) And ReceivedContactItem.Anniversary <> DateSerial(4501, 1, 1) Then
                                        FoundContactItem.Anniversary = ReceivedContactItem.Anniversary
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Anniversary")
                                    End If

                                    ' Each non-empty address from the other copy is compared
                                    ' case-insensitively with all three kept slots. An address
                                    ' not already present goes into the first blank slot, and
                                    ' if all three are full it becomes a conflict. Example:
                                    ' kept has "a@x", "b@x", "". Received "A@X" is skipped,
                                    ' "c@x" goes to Email 3, and a further "d@x" conflicts.
                                    For i As Integer = 1 To 3
                                        Select Case i
                                            Case 1
                                                email = ReceivedContactItem.Email1Address
                                            Case 2
                                                email = ReceivedContactItem.Email2Address
                                            Case 3
                                                email = ReceivedContactItem.Email3Address
                                        End Select
                                        If Len(email) <> 0 Then
                                            If (StrComp(email, FoundContactItem.Email1Address, CompareMethod.Text) <> 0) And (StrComp(email, FoundContactItem.Email2Address, CompareMethod.Text) <> 0) And (StrComp(email, FoundContactItem.Email3Address, CompareMethod.Text) <> 0) Then
                                                If Len(Replace(FoundContactItem.Email1Address, " ", "")) = 0 Then
                                                    FoundContactItem.Email1Address = email
                                                    LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 1")
                                                ElseIf Len(Replace(FoundContactItem.Email2Address, " ", "")) = 0 Then
                                                    FoundContactItem.Email2Address = email
                                                    LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 2")
                                                ElseIf Len(Replace(FoundContactItem.Email3Address, " ", "")) = 0 Then
                                                    FoundContactItem.Email3Address = email
                                                    LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 3")
                                                Else
                                                    'conflict'
                                                    itemConflict = True
                                                    LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Conflict on email " & CStr(i))
                                                    conflictFound = True
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A False result from MergePhones means a conflict; the
                                    ' save and delete below are then skipped.
                                    If Not MergePhones(ReceivedContactItem, FoundContactItem) Then
                                        ' we found conflicts 
                                        itemConflict = True
                                        conflictFound = True
                                    End If
                                    ' An address already held as the kept Business or Other
                                    ' address is ignored. Otherwise it fills Business, then
                                    ' Other, and conflicts if both are taken.
                                    If Len(ReceivedContactItem.BusinessAddress) <> 0 Then
                                        If (StrComp(FoundContactItem.BusinessAddress, ReceivedContactItem.BusinessAddress, CompareMethod.Text) <> 0) And (StrComp(FoundContactItem.OtherAddress, ReceivedContactItem.BusinessAddress, CompareMethod.Text) <> 0) Then
                                            If Len(FoundContactItem.BusinessAddress) = 0 Then
                                                FoundContactItem.BusinessAddress = ReceivedContactItem.BusinessAddress
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Business address")
                                            ElseIf Len(FoundContactItem.OtherAddress) = 0 Then
                                                FoundContactItem.OtherAddress = ReceivedContactItem.BusinessAddress
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Business address -> Other address")
                                            Else
                                                'conflict
                                                itemConflict = True
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Conflict on Business address")
                                                conflictFound = True
                                            End If
                                        End If
                                    End If
                                    ' Home and business addresses share the one Other slot.
                                    ' The business address is handled first, so it claims
                                    ' Other before the home address.
                                    If Len(ReceivedContactItem.HomeAddress) <> 0 Then
                                        If (StrComp(FoundContactItem.HomeAddress, ReceivedContactItem.HomeAddress, CompareMethod.Text) <> 0) And (StrComp(FoundContactItem.OtherAddress, ReceivedContactItem.HomeAddress, CompareMethod.Text) <> 0) Then
                                            If Len(FoundContactItem.HomeAddress) = 0 Then
                                                FoundContactItem.HomeAddress = ReceivedContactItem.HomeAddress
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Home address")
                                            ElseIf Len(FoundContactItem.OtherAddress) = 0 Then
                                                FoundContactItem.OtherAddress = ReceivedContactItem.HomeAddress
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Home address -> Other address")
                                            Else
                                                'conflict
                                                itemConflict = True
                                                LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Conflict on Home address")
                                                conflictFound = True
                                            End If
                                        End If
                                    End If
                                    ' This runs after the business and home steps, so it fills
                                    ' Other only if neither of them used it.
                                    If Len(Replace(FoundContactItem.OtherAddress, " ", "")) = 0 And Len(Replace(ReceivedContactItem.OtherAddress, " ", "")) <> 0 Then
                                        FoundContactItem.OtherAddress = ReceivedContactItem.OtherAddress
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Other address")
                                    End If
                                    If ReceivedContactItem.Sensitivity > FoundContactItem.Sensitivity Then
                                        FoundContactItem.Sensitivity = ReceivedContactItem.Sensitivity
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Merged Sensitivity")
                                    End If

                                    If Not MergeCategories(ReceivedContactItem, FoundContactItem) Then
                                        'cats conflict
                                        itemConflict = True
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Conflict on Categories")
                                        conflictFound = True
                                    End If
                                    If Not MergeAttachments(ReceivedContactItem, FoundContactItem, False) Then
                                        itemConflict = True
                                        LogMerge(FoundContactItem, ReceivedContactItem, FTApplication.DebugMode, "Conflict on Attachments")
                                        conflictFound = True
                                    End If
                                    ' Any conflict in the steps above leaves the kept contact
                                    ' unsaved and the other copy in place.
                                    If Not itemConflict Then
                                        If NewerIsOlder Then
                                            FTApplication.ShareLiteSession.LockItem(FoundContactItem.EntryID, FoundContactItem.Parent.StoreID, False)
                                            FoundContactItem.UnRead = True
                                        Else
                                            FTApplication.ShareLiteSession.LockItem(FoundContactItem.EntryID, FoundContactItem.Parent.StoreID, True)
                                        End If
                                        FoundContactItem.Save()
                                        ' A failing lock or delete of the older contact is
                                        ' ignored, and the merge still counts as good.
                                        Try
                                            FTApplication.ShareLiteSession.LockItem(ReceivedContactItem.EntryID, ReceivedContactItem.Parent.StoreID, False)
                                            ReceivedContactItem.Delete()
                                        Catch
                                        End Try

                                        goodMerge = True
                                    End If
                                End If


                            Case "IPM.Mail", "IPM.Note"
                                ' Backup runs before any checks, so it happens even when the
                                ' merge ends in a conflict.
                                Backup(FoundItem)
                                ' The items are late bound as Object here, so Sensitivity,
                                ' Importance and body resolve at run time.
                                If Not MergeAttachments(CType(OldItem, Redemption.RDOMail), CType(CurrentItem, Redemption.RDOMail), False) Then
                                    ' Attachment or category failure here only skips the save
                                    ' and delete; conflictFound is not set in this branch.
                                    itemConflict = True
                                End If
                                If OldItem.Sensitivity > CurrentItem.Sensitivity Then
                                    CurrentItem.Sensitivity = OldItem.Sensitivity
                                    LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Merged Sensitivity")
                                End If
                                If Not MergeCategories(CType(OldItem, Redemption.RDOMail), CType(CurrentItem, Redemption.RDOMail)) Then
                                    itemConflict = True
                                End If
                                If OldItem.Importance > CurrentItem.Importance Then
                                    CurrentItem.Importance = OldItem.Importance
                                    LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Merged Importance")
                                End If

                                If Len(Replace(Replace(Replace(CStr(CurrentItem.body), Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                    CurrentItem.body = OldItem.body
                                    CurrentItem.BodyFormat = OldItem.BodyFormat
                                    LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Merged Notes")
                                End If

                                If Not itemConflict Then
                                    If NewerIsOlder Then
                                        FTApplication.ShareLiteSession.LockItem(CurrentItem.EntryID, CurrentItem.Parent.StoreID, False)
                                        CurrentItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(CurrentItem.EntryID, CurrentItem.Parent.StoreID, True)
                                    End If
                                    CurrentItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(OldItem.EntryID, OldItem.Parent.StoreID, False)
                                    OldItem.Delete()
                                    goodMerge = True
                                End If


                            ' Journal items merge attachments, sensitivity, categories and
                            ' body. Failures only skip the save and delete, as for mail.
                            Case "IPM.Activity"
                                Dim ReceivedJournalItem As Redemption.RDOJournalItem
                                Dim FoundJournalItem As Redemption.RDOJournalItem
                                ReceivedJournalItem = CType(OldItem, Redemption.RDOJournalItem)
                                FoundJournalItem = CType(CurrentItem, Redemption.RDOJournalItem)
                                Backup(FoundItem)
                                If Not MergeAttachments(ReceivedJournalItem, FoundJournalItem, False) Then
                                    itemConflict = True
                                End If
                                If ReceivedJournalItem.Sensitivity > FoundJournalItem.Sensitivity Then
                                    FoundJournalItem.Sensitivity = ReceivedJournalItem.Sensitivity
                                    LogMerge(FoundJournalItem, ReceivedJournalItem, FTApplication.DebugMode, "Merged Sensitivity")
                                End If
                                If Not MergeCategories(ReceivedJournalItem, FoundJournalItem) Then
                                    itemConflict = True
                                End If

                                If Len(Replace(Replace(Replace(FoundJournalItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                    FoundJournalItem.Body = ReceivedJournalItem.Body
                                    FoundJournalItem.BodyFormat = ReceivedJournalItem.BodyFormat
                                    LogMerge(FoundJournalItem, ReceivedJournalItem, FTApplication.DebugMode, "Merged Notes")
                                End If

                                If Not itemConflict Then
                                    If NewerIsOlder Then
                                        FTApplication.ShareLiteSession.LockItem(FoundJournalItem.EntryID, FoundJournalItem.Parent.StoreID, False)
                                        FoundJournalItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(FoundJournalItem.EntryID, FoundJournalItem.Parent.StoreID, True)
                                    End If
                                    FoundJournalItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(ReceivedJournalItem.EntryID, ReceivedJournalItem.Parent.StoreID, False)
                                    ReceivedJournalItem.Delete()
                                    goodMerge = True
                                End If

                            ' Post items merge only attachments, importance and categories,
                            ' and the kept copy is never marked unread.
                            Case "IPM.Post"
                                Dim ReceivedPostItem As Redemption.RDOPostItem
                                Dim FoundPostItem As Redemption.RDOPostItem
                                ReceivedPostItem = CType(OldItem, Redemption.RDOPostItem)
                                FoundPostItem = CType(CurrentItem, Redemption.RDOPostItem)
                                Backup(FoundItem)
                                If Not MergeAttachments(ReceivedPostItem, FoundPostItem, False) Then
                                    itemConflict = True
                                End If
                                If ReceivedPostItem.Importance > FoundPostItem.Importance Then
                                    FoundPostItem.Importance = ReceivedPostItem.Importance
                                    LogMerge(FoundPostItem, ReceivedPostItem, FTApplication.DebugMode, "Merged Importance")
                                End If
                                If Not MergeCategories(ReceivedPostItem, FoundPostItem) Then
                                    itemConflict = True
                                End If
                                If Not itemConflict Then
                                    If NewerIsOlder Then
                                        FTApplication.ShareLiteSession.LockItem(FoundPostItem.EntryID, FoundPostItem.Parent.StoreID, False)
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(FoundPostItem.EntryID, FoundPostItem.Parent.StoreID, True)
                                    End If
                                    FoundPostItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(ReceivedPostItem.EntryID, ReceivedPostItem.Parent.StoreID, False)
                                    ReceivedPostItem.Delete()
                                    goodMerge = True
                                End If

                            Case "IPM.Task"
                                Dim ReceivedTaskItem As Redemption.RDOTaskItem
                                Dim FoundTaskItem As Redemption.RDOTaskItem
                                ReceivedTaskItem = CType(OldItem, Redemption.RDOTaskItem)
                                FoundTaskItem = CType(CurrentItem, Redemption.RDOTaskItem)
                                Backup(FoundItem)

                                If ReceivedTaskItem.Importance > FoundTaskItem.Importance Then
                                    FoundTaskItem.Importance = ReceivedTaskItem.Importance
                                    LogMerge(FoundTaskItem, ReceivedTaskItem, FTApplication.DebugMode, "Merged Importance")
                                End If
                                If ReceivedTaskItem.Sensitivity > FoundTaskItem.Sensitivity Then
                                    FoundTaskItem.Sensitivity = ReceivedTaskItem.Sensitivity
                                    LogMerge(FoundTaskItem, ReceivedTaskItem, FTApplication.DebugMode, "Merged Sensitivity")
                                End If
                                If Not MergeCategories(ReceivedTaskItem, FoundTaskItem) Then
                                    itemConflict = True
                                End If
                                If Not MergeAttachments(ReceivedTaskItem, FoundTaskItem, False) Then
                                    itemConflict = True
                                End If

                                ' Unlike the appointment, journal and mail branches, the task
                                ' body is copied only when the other body is also non-blank.
                                If Len(Replace(Replace(Replace(FoundTaskItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 And Len(Replace(Replace(Replace(ReceivedTaskItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) <> 0 Then
                                    FoundTaskItem.Body = ReceivedTaskItem.Body
                                    FoundTaskItem.BodyFormat = ReceivedTaskItem.BodyFormat
                                    LogMerge(FoundTaskItem, ReceivedTaskItem, FTApplication.DebugMode, "Merged Notes")
                                End If
                                If Not itemConflict Then
                                    If NewerIsOlder Then
                                        FTApplication.ShareLiteSession.LockItem(FoundTaskItem.EntryID, FoundTaskItem.Parent.StoreID, False)
                                        FoundTaskItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(FoundTaskItem.EntryID, FoundTaskItem.Parent.StoreID, True)
                                    End If
                                    FoundTaskItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(ReceivedTaskItem.EntryID, ReceivedTaskItem.Parent.StoreID, False)
                                    ReceivedTaskItem.Delete()
                                    goodMerge = True
                                End If
                            ' Any other class, including custom subclasses, cannot be merged
                            ' here and is handed to conflict handling after the loop.
                            Case Else
                                LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Can't merge, called conflict, MessageClass = " & ReceivedItem.MessageClass)
                                conflictFound = True
                        End Select

                    End If

                    If goodMerge Then
                        ' Sharing records change only when the found copy survived. When the
                        ' received copy survived, no records are touched here.
                        If NewerIsOlder Then
                            Try
                                ' This removes the sharing record of the deleted received
                                ' copy, using the ID read before it was deleted.
                                If Len(CurrentItemID) <> 0 Then
                                    FTApplication.ShareLiteSession.DeleteItem(CurrentItemID)
                                End If
                                ' The kept copy is unlocked, its own record is dropped, and it
                                ' is imported again under the deleted copy's record ID. Any
                                ' failure in these steps is swallowed, and 2 is still
                                ' returned.
                                FTApplication.ShareLiteSession.UnlockItem(CurrentItem.EntryID, CurrentItem.Parent.StoreID)
                                FTApplication.ShareLiteSession.DeleteItem(FTApplication.ShareLiteSession.GetItemFromID(, CurrentItem.EntryID, CurrentItem.Parent.StoreID).ID)
                                FTApplication.ShareLiteSession.ImportItem(CurrentItemID, CurrentItem.EntryID, CurrentItem.Parent.StoreID)
                            Catch
                            End Try
                        End If
                        ' Found items after this one are left untouched.
                        Merge = 2
                        Exit Function
                    End If
                Next
                ' Conflict runs only when no found item merged cleanly and at least one raised
                ' a conflict. Changes already saved stay in place.
                If conflictFound Then
                    Merge = Conflict(ReceivedItem, foundItemsList, sIdentificator)
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Some items may already be saved or deleted when an exception reaches here.
            ' Nothing is rolled back, and the function returns 0.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function
#End Region

End Class
