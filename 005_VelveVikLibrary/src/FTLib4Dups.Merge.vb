' Merges one received Outlook item into a matching duplicate already in the store, through
' Redemption objects and the ShareLite session. Merge walks the candidate list and considers only
' candidates whose message class equals the received item's. For each one it keeps the more
' recently modified item and copies fields from the other into it wherever the kept field is blank
' or ranks lower. It then saves the kept item and deletes the other, unless a per-item conflict
' blocks that. After the first successful merge the kept item's ShareLite record is rebuilt. If no
' candidate merges and a conflict was recorded, the decision goes to Conflict.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports MICS = JaldaRel.Licensing.Wrapper.MSC

Partial Public Class FTLib4Dups

#Region "Merge"
    ''' <summary>
    ''' Returns -100 when there is nothing to merge, eUsrSelection.usrMergeItems after the first
    ''' successful merge, or Conflict's result when no candidate merged but a conflict was recorded.
    ''' Otherwise it returns the Int16 default of zero, which also covers an exception that is
    ''' caught and logged. sIdentificator is only passed on to Conflict. The loop stops at the first
    ''' good merge, so later candidates in foundItemsList are left untouched.
    ''' </summary>
    Private Function Merge(ByVal ReceivedItem As Redemption.RDOMail, ByVal foundItemsList As List(Of Redemption.RDOMail), Optional ByVal sIdentificator As String = "") As Int16
        Dim CurrentItem As Object = Nothing
        Dim OldItem As Object = Nothing
        ' Conflict flag for the current candidate only. It is reset at the top of each iteration
        ' and decides whether that candidate's save-and-delete step runs.
        Dim itemConflict As Boolean
        ' Accumulates across all candidates and is never reset inside the loop. One conflicting
        ' candidate is enough to route the call to Conflict if no later candidate merges.
        Dim conflictFound As Boolean
        Dim goodMerge As Boolean = False
        ' True when the existing found item survives and the received item is deleted. This
        ' selects the lock flag, the unread marking and the ShareLite re-import after the merge.
        Dim bKeepFoundItem As Boolean
        Dim email As String = ""
        Dim ActionJournalID As String
        ' Holds the received item's ShareLite ID, captured before that item can be deleted. It is
        ' not cleared between iterations, so a failed lookup keeps the previous value, which is
        ' empty on the first pass.
        Dim ReceivedShareLiteID As String = ""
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

                    ' Only candidates of exactly the same message class are merged. Others are
                    ' skipped silently and never set conflictFound.
                    If FoundItem.MessageClass = ReceivedItem.MessageClass Then

                        ' Only a strictly newer received item wins. On equal modification times
                        ' the found item is kept and the received item becomes the one to delete.
                        If ReceivedItem.LastModificationTime > FoundItem.LastModificationTime Then ' is ReceivedItem newer? '
                            CurrentItem = ReceivedItem
                            OldItem = FoundItem
                            bKeepFoundItem = False
                        Else
                            CurrentItem = FoundItem
                            OldItem = ReceivedItem
                            Try
                                ' The received item's ShareLite ID must be read now, because the
                                ' received item is deleted before the re-import block near the end
                                ' needs this ID. Any lookup failure is swallowed.
                                ReceivedShareLiteID = FTApplication.ShareLiteSession.GetItemFromID(, ReceivedItem.EntryID, ReceivedItem.Parent.StoreID).ID
                            Catch
                            End Try
                            ActionJournalID = ReceivedItem.EntryID
                            bKeepFoundItem = True
                        End If

                        ' Each branch treats OldItem as the field donor and CurrentItem as the
                        ' survivor. Every branch saves the survivor before deleting the donor, so
                        ' the donor is removed only after its merged data has been persisted.
                        Select Case ReceivedItem.MessageClass

                            Case "IPM.Appointment"
                                ' make calendar merge '
                                Dim OldCalendarItem As Redemption.RDOAppointmentItem = CType(OldItem, Redemption.RDOAppointmentItem)
                                Dim KeptCalendarItem As Redemption.RDOAppointmentItem = CType(CurrentItem, Redemption.RDOAppointmentItem)
                                ' And, unlike AndAlso, runs both MergeAttachments and
                                ' MergeCategories even if the first fails. If either returns
                                ' False, nothing is saved or deleted and no conflict is recorded
                                ' for the appointment, so the loop simply moves to the next
                                ' candidate.
                                If MergeAttachments(OldCalendarItem, KeptCalendarItem, False) And MergeCategories(OldCalendarItem, KeptCalendarItem) Then
                                    ' FoundItem is backed up whichever item survives, and before
                                    ' any save or delete happens.
                                    Backup(FoundItem)
                                    ' Sensitivity and Importance are merged by keeping the larger
                                    ' value. For example, a donor at 2 and a survivor at 0 leave
                                    ' the survivor at 2.
                                    If OldCalendarItem.Sensitivity > KeptCalendarItem.Sensitivity Then
                                        KeptCalendarItem.Sensitivity = OldCalendarItem.Sensitivity
                                        LogMerge(KeptCalendarItem, OldCalendarItem, FTApplication.DebugMode, "Merged Sensitivity")
                                    End If
                                    If OldCalendarItem.Importance > KeptCalendarItem.Importance Then
                                        KeptCalendarItem.Importance = OldCalendarItem.Importance
                                        LogMerge(KeptCalendarItem, OldCalendarItem, FTApplication.DebugMode, "Merged Importance")
                                    End If
                                    ' A body counts as empty when nothing remains after removing
                                    ' line feeds, carriage returns and spaces. Tabs or any other
                                    ' character count as content, and only then is the donor's
                                    ' body and its format copied.
                                    If Len(Replace(Replace(Replace(KeptCalendarItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                        KeptCalendarItem.Body = OldCalendarItem.Body
                                        KeptCalendarItem.BodyFormat = OldCalendarItem.BodyFormat
                                        LogMerge(KeptCalendarItem, OldCalendarItem, FTApplication.DebugMode, "Merged Notes")
                                    End If
                                    ' The third LockItem argument is False when the found item
                                    ' survives and True when the received item survives. A
                                    ' surviving found item is also marked unread.
                                    If bKeepFoundItem Then
                                        FTApplication.ShareLiteSession.LockItem(KeptCalendarItem.EntryID, KeptCalendarItem.Parent.StoreID, False)
                                        KeptCalendarItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(KeptCalendarItem.EntryID, KeptCalendarItem.Parent.StoreID, True)
                                    End If
                                    KeptCalendarItem.Save()
                                    ' The donor is passed to LockItem with False immediately
                                    ' before it is deleted.
                                    FTApplication.ShareLiteSession.LockItem(OldCalendarItem.EntryID, OldCalendarItem.Parent.StoreID, False)
                                    OldCalendarItem.Delete()
                                    goodMerge = True
                                End If
                            Case "IPM.Contact"
                                'make contact merge'

                                Dim KeptContactItem As Redemption.RDOContactItem = CType(CurrentItem, Redemption.RDOContactItem)
                                Dim OldContactItem As Redemption.RDOContactItem = CType(OldItem, Redemption.RDOContactItem)

                                ' CheckContactsForMerge gates the whole contact merge. If it
                                ' returns False, nothing is backed up, saved or deleted, and no
                                ' conflict is recorded for this candidate.
                                If CheckContactsForMerge(KeptContactItem, OldContactItem, BusinessJobTitle, BusinessName) Then
                                    Backup(FoundItem)
                                    ' BusinessJobTitle and BusinessName start empty and are read
                                    ' as they stand after CheckContactsForMerge. The company name
                                    ' is overwritten only when BusinessName has non-space content
                                    ' and BusinessJobTitle is blank.
                                    If (Len(Replace(BusinessJobTitle, " ", "")) = 0) And (Len(Replace(BusinessName, " ", "")) <> 0) Then
                                        KeptContactItem.CompanyName = BusinessName
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Company Name")
                                    End If

                                    ' Each of these single-field steps copies the donor's value
                                    ' only when the survivor's field is empty or only spaces and
                                    ' the donor's field has non-space content. For example, a
                                    ' survivor job title of "  " takes the donor's "Manager",
                                    ' while two different non-blank titles are left as they are,
                                    ' without any conflict.
                                    If Len(Replace(KeptContactItem.JobTitle, " ", "")) = 0 And Len(Replace(OldContactItem.JobTitle, " ", "")) <> 0 Then
                                        KeptContactItem.JobTitle = OldContactItem.JobTitle
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Job Title")
                                    End If

                                    If Len(Replace(KeptContactItem.WebPage, " ", "")) = 0 And Len(Replace(OldContactItem.WebPage, " ", "")) <> 0 Then
                                        KeptContactItem.WebPage = OldContactItem.WebPage
                                        Dim oMAPIUtils As Redemption.MAPIUtils
                                        oMAPIUtils = New Redemption.MAPIUtils
                                        ' Besides the WebPage property, the donor's web page value
                                        ' is also written directly to a MAPI property on the
                                        ' survivor's underlying object. The MAPIUtils helper is
                                        ' then cleaned up and its COM reference released.
                                        oMAPIUtils.HrSetOneProp(KeptContactItem.MAPIOBJECT, &H3A51001E, OldContactItem.WebPage, True)
                                        oMAPIUtils.Cleanup()
                                        FTHelper.ReleaseComObject(oMAPIUtils)
                                        oMAPIUtils = Nothing
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Web Page")
                                    End If

                                    If Len(Replace(KeptContactItem.IMAddress, " ", "")) = 0 And Len(Replace(OldContactItem.IMAddress, " ", "")) <> 0 Then
                                        KeptContactItem.IMAddress = OldContactItem.IMAddress
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged IMAddress")
                                    End If

                                    If Len(Replace(KeptContactItem.Department, " ", "")) = 0 And Len(Replace(OldContactItem.Department, " ", "")) <> 0 Then
                                        KeptContactItem.Department = OldContactItem.Department
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Department")
                                    End If

                                    If Len(Replace(KeptContactItem.OfficeLocation, " ", "")) = 0 And Len(Replace(OldContactItem.OfficeLocation, " ", "")) <> 0 Then
                                        KeptContactItem.OfficeLocation = OldContactItem.OfficeLocation
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Office Loacation")
                                    End If

                                    If Len(Replace(KeptContactItem.Profession, " ", "")) = 0 And Len(Replace(OldContactItem.Profession, " ", "")) <> 0 Then
                                        KeptContactItem.Profession = OldContactItem.Profession
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Profession")
                                    End If

                                    If Len(Replace(KeptContactItem.ManagerName, " ", "")) = 0 And Len(Replace(OldContactItem.ManagerName, " ", "")) <> 0 Then
                                        KeptContactItem.ManagerName = OldContactItem.ManagerName
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Manager Name")
                                    End If

                                    If Len(Replace(KeptContactItem.AssistantName, " ", "")) = 0 And Len(Replace(OldContactItem.AssistantName, " ", "")) <> 0 Then
                                        KeptContactItem.AssistantName = OldContactItem.AssistantName
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Assistant Name")
                                    End If

                                    If Len(Replace(KeptContactItem.NickName, " ", "")) = 0 And Len(Replace(OldContactItem.NickName, " ", "")) <> 0 Then
                                        KeptContactItem.NickName = OldContactItem.NickName
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Nick Name")
                                    End If

                                    If Len(Replace(KeptContactItem.Title, " ", "")) = 0 And Len(Replace(OldContactItem.Title, " ", "")) <> 0 Then
                                        KeptContactItem.Title = OldContactItem.Title
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Title")
                                    End If

                                    If Len(Replace(KeptContactItem.Suffix, " ", "")) = 0 And Len(Replace(OldContactItem.Suffix, " ", "")) <> 0 Then
                                        KeptContactItem.Suffix = OldContactItem.Suffix
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Suffix")
                                    End If

                                    If Len(Replace(KeptContactItem.Spouse, " ", "")) = 0 And Len(Replace(OldContactItem.Spouse, " ", "")) <> 0 Then
                                        KeptContactItem.Spouse = OldContactItem.Spouse
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Spouse")
                                    End If

                                    If Len(Replace(KeptContactItem.InternetFreeBusyAddress, " ", "")) = 0 And Len(Replace(OldContactItem.InternetFreeBusyAddress, " ", "")) <> 0 Then
                                        KeptContactItem.InternetFreeBusyAddress = OldContactItem.InternetFreeBusyAddress
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Internet Free Busy Address")
                                    End If

                                    ' The survivor's notes must be blank after stripping line
                                    ' breaks and spaces. The donor's notes only need something
                                    ' other than line breaks, so a donor body made only of spaces
                                    ' still gets copied.
                                    If Len(Replace(Replace(Replace(KeptContactItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 And Len(Replace(Replace(OldContactItem.Body, Chr(10), ""), Chr(13), "")) <> 0 Then
                                        KeptContactItem.Body = OldContactItem.Body
                                        KeptContactItem.BodyFormat = OldContactItem.BodyFormat
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Notes")
                                    End If

                                    ' The date built by DateSerial here serves as the "no date"
                                    ' value. A birthday or anniversary is copied only when the
                                    ' survivor holds that value and the donor does not.
                                    If KeptContactItem.Birthday = DateSerial(4501, 1, 1) And OldContactItem.Birthday <> DateSerial(4501, 1, 1) Then
                                        KeptContactItem.Birthday = OldContactItem.Birthday
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Birthday")
                                    End If

                                    If KeptContactItem.Anniversary = DateSerial(4501, 1, 1) And OldContactItem.Anniversary <> DateSerial(4501, 1, 1) Then
                                        KeptContactItem.Anniversary = OldContactItem.Anniversary
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Anniversary")
                                    End If

                                    ' Each of the donor's three e-mail addresses is handled in
                                    ' turn, with the Select picking Email1, Email2 or Email3 by
                                    ' the counter.
                                    For i As Integer = 1 To 3
                                        Select Case i
                                            Case 1
                                                email = OldContactItem.Email1Address
                                            Case 2
                                                email = OldContactItem.Email2Address
                                            Case 3
                                                email = OldContactItem.Email3Address
                                        End Select
                                        ' Empty donor addresses are skipped. This test does not
                                        ' strip spaces, so an address made only of spaces goes on
                                        ' to the comparisons.
                                        If Len(email) <> 0 Then
                                            If (StrComp(email, KeptContactItem.Email1Address, CompareMethod.Text) <> 0) And (StrComp(email, KeptContactItem.Email2Address, CompareMethod.Text) <> 0) And (StrComp(email, KeptContactItem.Email3Address, CompareMethod.Text) <> 0) Then
                                                ' A new address fills the first blank survivor slot
                                                ' in order 1, 2, 3. If all three hold other
                                                ' addresses, for example survivor a, b and c against
                                                ' donor d, the contact is flagged as conflicting.
                                                If Len(Replace(KeptContactItem.Email1Address, " ", "")) = 0 Then
                                                    KeptContactItem.Email1Address = email
                                                    LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 1")
                                                ElseIf Len(Replace(KeptContactItem.Email2Address, " ", "")) = 0 Then
                                                    KeptContactItem.Email2Address = email
                                                    LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 2")
                                                ElseIf Len(Replace(KeptContactItem.Email3Address, " ", "")) = 0 Then
                                                    KeptContactItem.Email3Address = email
                                                    LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Email " & CStr(i) & " -> Email 3")
                                                Else
                                                    'conflict'
                                                    itemConflict = True
                                                    LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Conflict on email " & CStr(i))
                                                    conflictFound = True
                                                End If
                                            End If
                                        End If
                                    Next

                                    ' A False result from MergePhones marks the contact as
                                    ' conflicting, which later prevents the save and delete.
                                    If Not MergePhones(OldContactItem, KeptContactItem) Then
                                        ' we found conflicts 
                                        itemConflict = True
                                        conflictFound = True
                                    End If
                                    ' The donor's business address is skipped if it equals the
                                    ' survivor's business or other address. Otherwise it fills the
                                    ' business slot, then the other slot, and if both are occupied
                                    ' it is a conflict.
                                    If Len(OldContactItem.BusinessAddress) <> 0 Then
                                        If (StrComp(KeptContactItem.BusinessAddress, OldContactItem.BusinessAddress, CompareMethod.Text) <> 0) And (StrComp(KeptContactItem.OtherAddress, OldContactItem.BusinessAddress, CompareMethod.Text) <> 0) Then
                                            If Len(KeptContactItem.BusinessAddress) = 0 Then
                                                KeptContactItem.BusinessAddress = OldContactItem.BusinessAddress
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Business address")
                                            ElseIf Len(KeptContactItem.OtherAddress) = 0 Then
                                                KeptContactItem.OtherAddress = OldContactItem.BusinessAddress
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Business address -> Other address")
                                            Else
                                                'conflict
                                                itemConflict = True
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Conflict on Business address")
                                                conflictFound = True
                                            End If
                                        End If
                                    End If
                                    ' The home address follows the same rule, but the other slot
                                    ' may already have been taken by the business step. For
                                    ' example, a survivor with business and home filled and other
                                    ' empty gives the donor's new business address to other, and a
                                    ' differing donor home address then conflicts.
                                    If Len(OldContactItem.HomeAddress) <> 0 Then
                                        If (StrComp(KeptContactItem.HomeAddress, OldContactItem.HomeAddress, CompareMethod.Text) <> 0) And (StrComp(KeptContactItem.OtherAddress, OldContactItem.HomeAddress, CompareMethod.Text) <> 0) Then
                                            If Len(KeptContactItem.HomeAddress) = 0 Then
                                                KeptContactItem.HomeAddress = OldContactItem.HomeAddress
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Home address")
                                            ElseIf Len(KeptContactItem.OtherAddress) = 0 Then
                                                KeptContactItem.OtherAddress = OldContactItem.HomeAddress
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Home address -> Other address")
                                            Else
                                                'conflict
                                                itemConflict = True
                                                LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Conflict on Home address")
                                                conflictFound = True
                                            End If
                                        End If
                                    End If
                                    ' The donor's own other address is considered last and copied
                                    ' only if the survivor's other slot is still blank after the
                                    ' business and home steps.
                                    If Len(Replace(KeptContactItem.OtherAddress, " ", "")) = 0 And Len(Replace(OldContactItem.OtherAddress, " ", "")) <> 0 Then
                                        KeptContactItem.OtherAddress = OldContactItem.OtherAddress
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Other address")
                                    End If
                                    If OldContactItem.Sensitivity > KeptContactItem.Sensitivity Then
                                        KeptContactItem.Sensitivity = OldContactItem.Sensitivity
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Merged Sensitivity")
                                    End If

                                    ' Categories and attachments are merged even after earlier
                                    ' conflicts. Their failures add to the same conflict flags.
                                    If Not MergeCategories(OldContactItem, KeptContactItem) Then
                                        'cats conflict
                                        itemConflict = True
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Conflict on Categories")
                                        conflictFound = True
                                    End If
                                    If Not MergeAttachments(OldContactItem, KeptContactItem, False) Then
                                        itemConflict = True
                                        LogMerge(KeptContactItem, OldContactItem, FTApplication.DebugMode, "Conflict on Attachments")
                                        conflictFound = True
                                    End If
                                    ' Any conflict leaves the contact unsaved and the donor in
                                    ' place, although the survivor's in-memory fields may already
                                    ' have been changed above.
                                    If Not itemConflict Then
                                        If bKeepFoundItem Then
                                            FTApplication.ShareLiteSession.LockItem(KeptContactItem.EntryID, KeptContactItem.Parent.StoreID, False)
                                            KeptContactItem.UnRead = True
                                        Else
                                            FTApplication.ShareLiteSession.LockItem(KeptContactItem.EntryID, KeptContactItem.Parent.StoreID, True)
                                        End If
                                        KeptContactItem.Save()
                                        ' A failure while unlocking or deleting the donor contact
                                        ' is swallowed. goodMerge is still set because the
                                        ' survivor was already saved.
                                        Try
                                            FTApplication.ShareLiteSession.LockItem(OldContactItem.EntryID, OldContactItem.Parent.StoreID, False)
                                            OldContactItem.Delete()
                                        Catch
                                        End Try

                                        goodMerge = True
                                    End If
                                End If


                            ' CurrentItem and OldItem are declared as Object here, so Sensitivity,
                            ' Importance, body and Save are late-bound calls. Conflicts in this
                            ' branch and the following ones set only itemConflict, so on their own
                            ' they do not route to Conflict at the end.
                            Case "IPM.Mail", "IPM.Note"
                                Backup(FoundItem)
                                If Not MergeAttachments(CType(OldItem, Redemption.RDOMail), CType(CurrentItem, Redemption.RDOMail), False) Then
                                    itemConflict = True
                                End If
                                ' As in the other branches, the higher Sensitivity and Importance
                                ' values are kept.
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

                                ' Only the survivor's body is tested. If it is blank, the donor's
                                ' body is copied even when that body is blank too.
                                If Len(Replace(Replace(Replace(CStr(CurrentItem.body), Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                    CurrentItem.body = OldItem.body
                                    CurrentItem.BodyFormat = OldItem.BodyFormat
                                    LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Merged Notes")
                                End If

                                ' Save, donor unlock and delete run only when both the attachment
                                ' and the category merges succeeded.
                                If Not itemConflict Then
                                    If bKeepFoundItem Then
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


                            ' Journal items merge attachments, sensitivity, categories and notes.
                            ' The save-and-delete step uses the same conflict gate as mail.
                            Case "IPM.Activity"
                                Dim OldJournalItem As Redemption.RDOJournalItem
                                Dim KeptJournalItem As Redemption.RDOJournalItem
                                OldJournalItem = CType(OldItem, Redemption.RDOJournalItem)
                                KeptJournalItem = CType(CurrentItem, Redemption.RDOJournalItem)
                                Backup(FoundItem)
                                If Not MergeAttachments(OldJournalItem, KeptJournalItem, False) Then
                                    itemConflict = True
                                End If
                                If OldJournalItem.Sensitivity > KeptJournalItem.Sensitivity Then
                                    KeptJournalItem.Sensitivity = OldJournalItem.Sensitivity
                                    LogMerge(KeptJournalItem, OldJournalItem, FTApplication.DebugMode, "Merged Sensitivity")
                                End If
                                If Not MergeCategories(OldJournalItem, KeptJournalItem) Then
                                    itemConflict = True
                                End If

                                If Len(Replace(Replace(Replace(KeptJournalItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 Then
                                    KeptJournalItem.Body = OldJournalItem.Body
                                    KeptJournalItem.BodyFormat = OldJournalItem.BodyFormat
                                    LogMerge(KeptJournalItem, OldJournalItem, FTApplication.DebugMode, "Merged Notes")
                                End If

                                If Not itemConflict Then
                                    If bKeepFoundItem Then
                                        FTApplication.ShareLiteSession.LockItem(KeptJournalItem.EntryID, KeptJournalItem.Parent.StoreID, False)
                                        KeptJournalItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(KeptJournalItem.EntryID, KeptJournalItem.Parent.StoreID, True)
                                    End If
                                    KeptJournalItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(OldJournalItem.EntryID, OldJournalItem.Parent.StoreID, False)
                                    OldJournalItem.Delete()
                                    goodMerge = True
                                End If

                            ' Post items merge only attachments, importance and categories. Unlike
                            ' the other kinds, a surviving found post is not marked unread.
                            Case "IPM.Post"
                                Dim OldPostItem As Redemption.RDOPostItem
                                Dim KeptPostItem As Redemption.RDOPostItem
                                OldPostItem = CType(OldItem, Redemption.RDOPostItem)
                                KeptPostItem = CType(CurrentItem, Redemption.RDOPostItem)
                                Backup(FoundItem)
                                If Not MergeAttachments(OldPostItem, KeptPostItem, False) Then
                                    itemConflict = True
                                End If
                                If OldPostItem.Importance > KeptPostItem.Importance Then
                                    KeptPostItem.Importance = OldPostItem.Importance
                                    LogMerge(KeptPostItem, OldPostItem, FTApplication.DebugMode, "Merged Importance")
                                End If
                                If Not MergeCategories(OldPostItem, KeptPostItem) Then
                                    itemConflict = True
                                End If
                                If Not itemConflict Then
                                    If bKeepFoundItem Then
                                        FTApplication.ShareLiteSession.LockItem(KeptPostItem.EntryID, KeptPostItem.Parent.StoreID, False)
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(KeptPostItem.EntryID, KeptPostItem.Parent.StoreID, True)
                                    End If
                                    KeptPostItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(OldPostItem.EntryID, OldPostItem.Parent.StoreID, False)
                                    OldPostItem.Delete()
                                    goodMerge = True
                                End If

                            ' Task notes are copied only when the survivor's body is blank and the
                            ' donor's body still has content after stripping line breaks and
                            ' spaces.
                            Case "IPM.Task"
                                Dim OldTaskItem As Redemption.RDOTaskItem
                                Dim KeptTaskItem As Redemption.RDOTaskItem
                                OldTaskItem = CType(OldItem, Redemption.RDOTaskItem)
                                KeptTaskItem = CType(CurrentItem, Redemption.RDOTaskItem)
                                Backup(FoundItem)

                                If OldTaskItem.Importance > KeptTaskItem.Importance Then
                                    KeptTaskItem.Importance = OldTaskItem.Importance
                                    LogMerge(KeptTaskItem, OldTaskItem, FTApplication.DebugMode, "Merged Importance")
                                End If
                                If OldTaskItem.Sensitivity > KeptTaskItem.Sensitivity Then
                                    KeptTaskItem.Sensitivity = OldTaskItem.Sensitivity
                                    LogMerge(KeptTaskItem, OldTaskItem, FTApplication.DebugMode, "Merged Sensitivity")
                                End If
                                If Not MergeCategories(OldTaskItem, KeptTaskItem) Then
                                    itemConflict = True
                                End If
                                If Not MergeAttachments(OldTaskItem, KeptTaskItem, False) Then
                                    itemConflict = True
                                End If

                                If Len(Replace(Replace(Replace(KeptTaskItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) = 0 And Len(Replace(Replace(Replace(OldTaskItem.Body, Chr(10), ""), Chr(13), ""), " ", "")) <> 0 Then
                                    KeptTaskItem.Body = OldTaskItem.Body
                                    KeptTaskItem.BodyFormat = OldTaskItem.BodyFormat
                                    LogMerge(KeptTaskItem, OldTaskItem, FTApplication.DebugMode, "Merged Notes")
                                End If
                                If Not itemConflict Then
                                    If bKeepFoundItem Then
                                        FTApplication.ShareLiteSession.LockItem(KeptTaskItem.EntryID, KeptTaskItem.Parent.StoreID, False)
                                        KeptTaskItem.UnRead = True
                                    Else
                                        FTApplication.ShareLiteSession.LockItem(KeptTaskItem.EntryID, KeptTaskItem.Parent.StoreID, True)
                                    End If
                                    KeptTaskItem.Save()
                                    FTApplication.ShareLiteSession.LockItem(OldTaskItem.EntryID, OldTaskItem.Parent.StoreID, False)
                                    OldTaskItem.Delete()
                                    goodMerge = True
                                End If
                            ' Message classes with no branch cannot be merged. They are logged and
                            ' count as a conflict, so the call ends in Conflict unless a later
                            ' candidate merges.
                            Case Else
                                LogMerge(CurrentItem, OldItem, FTApplication.DebugMode, "Can't merge, called conflict, MessageClass = " & ReceivedItem.MessageClass)
                                conflictFound = True
                        End Select

                    End If

                    ' After the first successful merge, the ShareLite record is rebuilt only when
                    ' the found item survived. If the received item survived, no ShareLite cleanup
                    ' happens here.
                    If goodMerge Then
                        If bKeepFoundItem Then
                            Try
                                ' The received item's old record is deleted, then the kept item is
                                ' unlocked and its own record deleted. Finally the kept item is
                                ' imported under the received item's ShareLite ID. Any failure in
                                ' this sequence is swallowed and the merge is still reported.
                                If Len(ReceivedShareLiteID) <> 0 Then
                                    FTApplication.ShareLiteSession.DeleteItem(ReceivedShareLiteID)
                                End If
                                FTApplication.ShareLiteSession.UnlockItem(CurrentItem.EntryID, CurrentItem.Parent.StoreID)
                                FTApplication.ShareLiteSession.DeleteItem(FTApplication.ShareLiteSession.GetItemFromID(, CurrentItem.EntryID, CurrentItem.Parent.StoreID).ID)
                                FTApplication.ShareLiteSession.ImportItem(ReceivedShareLiteID, CurrentItem.EntryID, CurrentItem.Parent.StoreID)
                            Catch
                            End Try
                        End If
                        Merge = eUsrSelection.usrMergeItems
                        Exit Function
                    End If
                Next
                ' Reached only when no candidate merged. A recorded conflict delegates the return
                ' value to Conflict, otherwise the function falls through and returns zero.
                If conflictFound Then
                    Merge = Conflict(ReceivedItem, foundItemsList, sIdentificator)
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Exceptions are only logged, so a failure partway through can leave a saved survivor
            ' whose donor was not deleted. In that case the function returns zero.
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function
#End Region

End Class
