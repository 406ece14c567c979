''' <summary>
''' Acts as the COM-visible extension that the shareLite3 synchronization library calls back into:
''' IShareLiteExt handles folders and items arriving from other users, local item events and
''' post-processing, and IShareLiteRestrict narrows the MAPI table of items about to be sent. A
''' received folder goes through onFolderReceived, which finds or lets the user choose a local
''' Outlook folder, links it through ConnectToSharedFolder and records recipients in the SQLite
''' Recipients table through ImportRecipients. A received item goes through onItemReceived, which
''' may ask the user, logs the change, handles deletes and blank appointments; onPostprocess then
''' adjusts read state, contact FileAs, duplicates and reminders. SetUpdatePointForFolder marks a
''' folder before a resend so RestrictTable can recognise that resend. Two shared lock objects
''' serialise folder and item receipt, while per-instance dictionaries keep answers, rejected
''' folders and pending resends between callbacks.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class FTLibAddin
    Implements shareLite3.IShareLiteExt, shareLite3.IShareLiteRestrict
    '< When someone upgrades you need to apply same action taken by user to all folders (next time updated, one frmAsk must be displayed)
    Private _actionTaken As ActionType
    ''' <summary>
    ''' Maps a folder EntryID to the YesToAll or NoToAll answer given for it, and stays Nothing
    ''' until the first such answer. onItemReceived reads it at the start of each item to set
    ''' _actionTaken and skip the prompt, and replaces any earlier entry for the same folder when a
    ''' new blanket answer is given.
    ''' </summary>
    Private _actionsList As Dictionary(Of String, ActionType) = Nothing
    '< Variable _updatePointList is used to store folder EntryID which we already send. When we send FolderID and Folder we receive it too, so we must ignore that updates
    '< For this we store folderEntryID orginal in this list until restrict and sending is proceed.
    Private _updatePointList As Dictionary(Of String, FTFolder) = Nothing
    '< This list is for storing folder which must not be updated if they are received
    Private _rejectedUpdatesList As Dictionary(Of String, FTFolder) = Nothing
    Private _lastTag As String

    ''' <summary>
    ''' Shared rather than per instance, so onItemReceived calls run one at a time even when several
    ''' instances of this class exist.
    ''' </summary>
    Private Shared _lockItemReceive As New Object()
    ''' <summary>
    ''' Shared lock for onFolderReceived, kept separate from the item lock so folder receipt and
    ''' item receipt do not block each other.
    ''' </summary>
    Private Shared _lockFolderReceive As New Object()
    ''' <summary>
    ''' Class-wide counter behind FilesCount; the property reads and writes it directly, with no
    ''' range check.
    ''' </summary>
    Private Shared _fileCount As Integer = 0
    Public Shared Property FilesCount() As Integer
        Get
            Return _fileCount
        End Get
        Set(ByVal Value As Integer)
            _fileCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Tells whether a received sent date is later than the StatusChanged time stored for the
    ''' sender in Recipients; onFolderReceived passes the result as bCanChangeRights, so only a
    ''' newer notice may overwrite stored rights. Both times are formatted as yyyyMMddHHmmss and
    ''' compared as 14-digit integers, which orders them to the second: two instants one second
    ''' apart differ by 1, while 12:00:59 against 12:01:00 differs by 41, still in the right order.
    ''' Any exception is logged and the result stays False.
    ''' </summary>
    Private Function CompareStatusChangeTimes(ByVal SenderEmail As String, ByVal dSentDate As Object) As Boolean
        Dim dDate As DateTime

        Try
            ' Leaving before any assignment keeps the function result at its default False, so an
            ' empty sender never allows a rights change.
            If (Len(SenderEmail) = 0) Then Exit Function
            '> As UTC time as string
            Using SQL As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                SQL.CommandText = "SELECT StatusChanged FROM Recipients WHERE email = @eMail"
                ' The bound value is the sender email after FTHelper.DoubleApostrophe, not the raw
                ' text, so rows only match when stored in that same form.
                SQL.Parameters.Add("@eMail", DbType.String).Value = _
                    FTHelper.DoubleApostrophe(SenderEmail, False)

                '> This actual will return as UTC time
                Using rReader As SQLite.SQLiteDataReader = SQL.ExecuteReader()
                    ' When several rows share the email (one per folder), only the first row read
                    ' is used. With no row, dDate keeps the default minimum DateTime, so any real
                    ' sent date compares as later and the result is True.
                    If (rReader.HasRows) Then
                        rReader.Read()
                        ' The stored text goes through DateTime.Parse with current culture rules;
                        ' text it cannot read throws into the Catch and the result is False.
                        dDate = DateTime.Parse(rReader(0).ToString())
                    End If
                End Using

            End Using
            '>
            dDate = dDate.ToUniversalTime()
            ' The stored time has just been converted to UTC, while dSentDate is formatted exactly
            ' as passed in; CDate throws for a value that is not a date, which also ends in False.
            If (Convert.ToInt64(CDate(dSentDate).ToString("yyyyMMddHHmmss")) > Convert.ToInt64(dDate.ToString("yyyyMMddHHmmss"))) Then
                CompareStatusChangeTimes = True
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    ''' <summary>
    ''' Checks whether a received folder already corresponds to a local shared folder known to the
    ''' database and, if so, links it without asking. Field 3 of the received CustomInfo (the sender
    ''' email slot also read by onFolderReceived) and the received ID go to Database.GetID1; an
    ''' empty answer means no mapping. The shareLite folder is searched first by the mapped ID, then
    ''' by the received ID, and opened in Redemption from its EntryID and StoreID. The result is
    ''' True only when ConnectToSharedFolder, called with no warning dialog, reports success.
    ''' </summary>
    Private Function AlreadyMerged(ByVal ReceivedshareLiteFolder As shareLite3.Folder) As Boolean
        Dim oRDOOriginalFolder As Redemption.RDOFolder = Nothing
        Dim oshareLiteFolder As shareLite3.Folder = Nothing
        Try
            ' A Nothing folder returns False straight away, before its ID or CustomInfo are
            ' touched.
            If ReceivedshareLiteFolder Is Nothing Then Exit Function
            Dim sNewID As String = ReceivedshareLiteFolder.ID
            Dim sJoinedRecCustomInfo() As String
            sJoinedRecCustomInfo = Split(ReceivedshareLiteFolder.CustomInfo, FTApplication.Delimiter)
            ' At least four fields (indices 0 to 3) are needed; a shorter CustomInfo leaves the
            ' result False.
            If (UBound(sJoinedRecCustomInfo) >= 3) Then
                'DATABASE contains this ID in M4 field or ID1 column
                Dim sID As String = FTApplication.Database.GetID1(sNewID, sJoinedRecCustomInfo(3))
                'We don't have mapping of this folder in our Database
                If sID = "" Then Exit Function
                ' Any failure finding the folder or opening it in Redemption is swallowed here;
                ' the Nothing checks below then end the function with False.
                Try
                    oshareLiteFolder = FTApplication.ShareLiteSession.Folders.Find(sID)
                    If oshareLiteFolder Is Nothing Then
                        oshareLiteFolder = FTApplication.ShareLiteSession.Folders.Find(sNewID)
                    End If
                    oRDOOriginalFolder = FTApplication.RDOSession.GetFolderFromID(oshareLiteFolder.EntryID, oshareLiteFolder.StoreID)
                Catch
                End Try
                ' Both lookups must have produced an object; Or evaluates both sides, but each
                ' side is only a Nothing test.
                If oshareLiteFolder Is Nothing Or oRDOOriginalFolder Is Nothing Then
                    Exit Function
                Else
                    ' ShowWarning False means a differing recipient list never stops the link
                    ' here, unlike the interactive call from onFolderReceived.
                    If ConnectToSharedFolder(oRDOOriginalFolder, ReceivedshareLiteFolder, False) = True Then AlreadyMerged = True
                End If
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    'It returns True when Blank appointment that is created has bad contents
    Private Function BlankAppointment(ByVal Item As shareLite3.Item, ByRef aJoinedCustomInfo As String()) As Boolean

        ' Recognises a received item whose CustomInfo begins with the marker "Blank" and rebuilds
        ' it locally as a private appointment from the fields that follow. The result is True as
        ' soon as the marker is seen, even if the rebuild fails later, and onItemReceived then
        ' sets ignoreEvent so the library does not apply the item itself. Field positions relative
        ' to the lower bound: 1 start, 2 end, 3 busy status, 4 all-day flag, 5 to 18 recurrence
        ' settings, 19 a list of changed occurrences.
        Dim bIsAllDayEvent, bIsLocked As Boolean
        Dim oFolder As Redemption.RDOFolder
        Dim dStartDate, dEndDate As Date
        Dim iPosition As Short
        Dim oItem As Object
        Dim sItemID As String
        Dim objNewApp As Object = Nothing

        ' Errors jump to the logging label, which ends the function with whatever result is
        ' already set, so a failure after the marker check still returns True.
        On Error GoTo Err_BlankAppointment
        sItemID = Item.EntryID
        Dim sStoreID As String = Item.Folder.StoreID
        Dim sID As String = Item.ID
        ' A single-element array cannot carry both the marker and data, so it is turned away with
        ' False.
        If UBound(aJoinedCustomInfo) <= 0 Then Exit Function
        If aJoinedCustomInfo(LBound(aJoinedCustomInfo)) <> "Blank" Then Exit Function
        BlankAppointment = True
        ' The folder lookup may fail; Resume Next lets the Nothing check below decide instead of
        ' the error label.
        On Error Resume Next
        oFolder = Nothing
        oFolder = FTApplication.RDOSession.GetFolderFromID(Item.Folder.EntryID, Item.Folder.StoreID)
        On Error GoTo Err_BlankAppointment
        If oFolder Is Nothing Then Exit Function
        ' Only folders whose default item type is appointments are rebuilt; for any other folder
        ' the function still returns True, so the received item is dropped without a replacement.
        If (oFolder.DefaultItemType <> Redemption.rdoItemType.olAppointmentItem) Then Exit Function
        ' On an update the existing local copy is removed first: if the library holds it locked
        ' and it is an appointment it is unlocked so it can be deleted, then it is deleted and its
        ' old EntryID locked again.
        If Item.Action = shareLite3.sl_Action.sl_Update Then
            On Error Resume Next
            bIsLocked = FTApplication.ShareLiteSession.IsItemLocked(sItemID, sStoreID)
            objNewApp = FTApplication.RDOSession.GetMessageFromID(sItemID, sStoreID)
            On Error GoTo Err_BlankAppointment
            If (bIsLocked And objNewApp IsNot Nothing) Then
                If (FTHelper.IsItemClass(objNewApp.MessageClass, Redemption.rdoItemType.olAppointmentItem) = True) Then FTApplication.ShareLiteSession.UnlockItem(sItemID, sStoreID)
            End If
        End If
        ' objNewApp is still Nothing for inserts and for updates whose message could not be
        ' opened, so only then is no previous copy deleted.
        If (objNewApp IsNot Nothing) Then
            FTHelper.Delete_Item(objNewApp)
            FTApplication.ShareLiteSession.LockItem(sItemID, sStoreID, False)
        End If

        ' A new item in the same folder replaces the received one; its subject is a fixed
        ' localized text, not anything sent by the other user.
        objNewApp = oFolder.Items.Add()

        objNewApp.Subject = FTApplication.GetLocalizedText("cLibAddin", "objNewApp.Subject")

        ' A CustomInfo with fewer than five fields leaves the all-day flag False instead of
        ' failing.
        On Error Resume Next
        bIsAllDayEvent = (aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 4) = "True")
        On Error GoTo Err_BlankAppointment

        ' Start and end are converted with CDate under current culture rules and written as UTC
        ' values; text CDate cannot read jumps to the error label, with the result already True.
        dStartDate = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 1))
        dEndDate = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 2))
        If (bIsAllDayEvent = False) Then
            objNewApp.StartUTC = dStartDate
            objNewApp.EndUTC = dEndDate
        Else
            objNewApp.StartUTC = dStartDate
            objNewApp.EndUTC = dEndDate
        End If

        ' Busy status is taken from the text field and converted to the property's type by late
        ' binding.
        objNewApp.BusyStatus = aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 3)
        objNewApp.ReminderSet = False
        objNewApp.Sensitivity = Redemption.rdoSensitivity.olPrivate
        ' Resume Next stays in force through the recurrence block and the save, so a malformed
        ' recurrence field only skips that one setting; normal error handling returns just before
        ' ImportItem.
        On Error Resume Next
        objNewApp.AllDayEvent = bIsAllDayEvent
        objNewApp.AllDayEvent = bIsAllDayEvent

        Dim dRecStartTime As DateTime

        Dim oRecPattern As Redemption.RDORecurrencePattern
        ' Recurrence is applied only when all fields up to index 18 exist. Each date-time is built
        ' by joining a date field with a time field and converting to local time: 14 with 16 gives
        ' the pattern start and the start time, 13 with 8 the pattern end, and 14 with 8 the end
        ' time.
        If UBound(aJoinedCustomInfo) >= 18 Then
            oRecPattern = objNewApp.GetRecurrencePattern()
            oRecPattern.RecurrenceType = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 15))
            dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 14) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 16)))
            oRecPattern.PatternStartDate = dRecStartTime.ToLocalTime()
            dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 13) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 8)))
            oRecPattern.PatternEndDate = dRecStartTime.ToLocalTime()
            If (bIsAllDayEvent = True) Then
                dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 14) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 16)))
                oRecPattern.StartTime = dRecStartTime.ToLocalTime()
                dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 14) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 8)))
                oRecPattern.EndTime = dRecStartTime.ToLocalTime()
            Else
                dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 14) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 16)))
                oRecPattern.StartTime = dRecStartTime.ToLocalTime()
                dRecStartTime = CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 14) & " " & CDate(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 8)))
                oRecPattern.EndTime = dRecStartTime.ToLocalTime()
            End If
            ' The remaining recurrence fields map as 12 occurrences, 11 no-end flag, 6 day-of-week
            ' mask, 7 duration, 10 month, 5 day of month, 9 interval, 17 instance and 18
            ' regenerate; each is converted from text, so a non-numeric value leaves that setting
            ' unchanged.
            oRecPattern.Occurrences = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 12))
            oRecPattern.NoEndDate = CBool(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 11))
            oRecPattern.DayOfWeekMask = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 6))
            oRecPattern.Duration = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 7))
            oRecPattern.MonthOfYear = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 10))
            oRecPattern.DayOfMonth = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 5))
            oRecPattern.Interval = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 9))
            oRecPattern.Instance = Convert.ToInt32(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 17))
            oRecPattern.REgenerate = CBool(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 18))
        End If
        ' Folder flag 18 set leaves the rebuilt item read; clear marks it unread, the same rule
        ' onPostprocess applies to normal items.
        objNewApp.UnRead = IIf(FTApplication.Database.GetFlag(objNewApp.Parent.EntryID, 18) = False, True, False)
        oItem = Nothing
        ' After saving, any shareLite record under the new EntryID and any under the received ID
        ' are deleted, and the new message is then imported under the received ID, so the shared
        ' ID now points at the rebuilt item; the new EntryID is then locked.
        objNewApp.Save()
        Item = FTApplication.ShareLiteSession.GetItemFromID(, objNewApp.EntryID, sStoreID)
        If Item IsNot Nothing Then FTApplication.ShareLiteSession.DeleteItem(Item.ID)
        Item = FTApplication.ShareLiteSession.GetItemFromID(sID)
        If Item IsNot Nothing Then FTApplication.ShareLiteSession.DeleteItem(Item.ID)
        On Error GoTo Err_BlankAppointment
        FTApplication.ShareLiteSession.ImportItem(sID, objNewApp.EntryID, sStoreID)
        FTApplication.ShareLiteSession.LockItem(objNewApp.EntryID, sStoreID, False)
        On Error GoTo Err_BlankAppointment

        Dim sRecText, sRecStartTime, sRecEndTime As String
        Dim objRecItem As Object
        ' Field 19 lists changed occurrences as repeated <start>S<end>E<endl> groups. With <start>
        ' at position 1 and <end> at 20, Mid takes 12 characters from position 8 (seven characters
        ' of marker skipped), which is exactly S; the text after <end> up to <endl> is E, and the
        ' remainder is carried into the next pass until no <start> remains.
        If UBound(aJoinedCustomInfo) >= 19 Then
            If Len(aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 19)) <> 0 Then
                sRecText = aJoinedCustomInfo(LBound(aJoinedCustomInfo) + 19)
                Do
                    iPosition = InStr(sRecText, "<start>")
                    If (iPosition = 0) Then Exit Do
                    sRecStartTime = Mid(sRecText, iPosition + 7, InStr(sRecText, "<end>") - iPosition - 7)
                    sRecText = Mid(sRecText, InStr(sRecText, "<end>") + 5)
                    sRecEndTime = Mid(sRecText, 1, InStr(sRecText, "<endl>") - 1)
                    sRecText = Mid(sRecText, InStr(sRecText, "<endl>") + 6)
                    ' From here failures are skipped, so an occurrence that cannot be found or
                    ' converted is passed over. The occurrence is looked up by its start converted
                    ' to local time; only for non-all-day series is it moved to the given UTC
                    ' start and end and saved.
                    On Error Resume Next
                    oItem = objNewApp
                    objRecItem = oItem.GetRecurrencePattern()
                    oItem = Nothing
                    oItem = objRecItem.GetOccurence(CDate(sRecStartTime).ToLocalTime())
                    If (bIsAllDayEvent = False) Then
                        oItem.StartUTC = CDate(sRecStartTime)
                        oItem.EndUTC = CDate(sRecEndTime)
                        oItem.Save()
                    End If
                Loop
            End If
        End If
        Item = Nothing
        objNewApp = Nothing
        oRecPattern = Nothing
        If oFolder IsNot Nothing Then
            FTHelper.ReleaseComObject(oFolder)
        End If

        Exit Function

' Logs source and description; the function then returns whatever result had been set before the
' failure.
Err_BlankAppointment:
        FTErrorLogger.Log(Err, Err.Source & " " & Err.Description, "CLibAddin_BlankAppointment()", "Line = " & Erl)

    End Function

    ''' <summary>
    ''' Sends one technical message to every recipient of the new and old lists through BCC; it is
    ''' created in Drafts, saved and handed to SafeSend. New recipients are all added, and an old
    ''' one only when InStr finds its email nowhere in the BCC text built so far. The body opens
    ''' with a fixed explanatory text unless the DoNotSendBody registry value is other than "0", and
    ''' always ends with a machine-readable trailer that carries both folder IDs, the recipients and
    ''' the folder ID.
    ''' </summary>
    Private Sub GenerateMails(ByRef cNewRec As Dictionary(Of String, CRecipient), ByRef cOldRec As Dictionary(Of String, CRecipient), ByVal ID1 As String, ByVal ID2 As String, ByVal sFolderID As String)
        Dim cMail As Redemption.RDOMail = Nothing

        Try
            Dim tRec As CRecipient
            Dim sRecipientData, sSubject, sBccList As String

            sBccList = ""
            sSubject = ""
            sRecipientData = ""
            ' With both lists Nothing no message is created at all.
            If (cNewRec Is Nothing And cOldRec Is Nothing) Then Return

            If (cNewRec IsNot Nothing) Then
                For Each tRec In cNewRec.Values
                    sBccList = sBccList & tRec.eMail & ";"
                    ' Each recipient entry is the rights digit, the email, "|", the name and ";";
                    ' a status of 2 therefore puts the digit 2 directly before the email.
                    sRecipientData = sRecipientData & tRec.Status & tRec.eMail & "|" & tRec.Name & ";"
                Next
            End If

            If (cOldRec IsNot Nothing) Then
                For Each tRec In cOldRec.Values
                    ' The test is a substring search on the accumulated text, so an old email that
                    ' occurs inside any address already added counts as present.
                    If (InStr(sBccList, tRec.eMail) = 0) Then
                        sBccList = sBccList & tRec.eMail & ";"
                        sRecipientData = sRecipientData & tRec.Status & tRec.eMail & "|" & tRec.Name & ";"
                    End If
                Next
            End If

            ' The mail is created in the default Drafts folder and saved there before sending.
            cMail = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts).Items.Add()

            If (FTApplication.TechMailSubjectPrefix <> "") Then
                sSubject = FTApplication.TechMailSubjectPrefix & " "
            End If
            sSubject = sSubject & FTApplication.TechMailSubject

            cMail.Subject = sSubject
            cMail.BCC = sBccList
            ' A value of "0", also the default when the value is missing, includes the explanatory
            ' body; any other value leaves the body empty before the trailer.
            If (FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "DoNotSendBody", "0") = "0") Then
                cMail.Body = "This is a special message generated with " & FTApplication.Title & " software. Please do not delete! It will be" & Chr(13) & Chr(10) & _
                        "deleted automatically once processed." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        "If this message is in the Inbox folder, then you probably don't have the latest version of" & Chr(13) & Chr(10) & _
                        FTApplication.Title & " installed." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        "In order to see Microsoft Outlook shared data please download and install " & FTApplication.Title & " from the" & Chr(13) & Chr(10) & _
                        "link below: http://" & FTApplication.Title & ".vendor.example/" & IIf(FTApplication.Title = "ShareO", "try", "trytrial") & "_" & FTApplication.Title & ".asp" & Chr(13) & Chr(10) & Chr(13) & _
                        Chr(10) & "If this message is not in Inbox folder please move it there, and add an exception with the word" & Chr(13) & Chr(10) & _
                        sSubject & " to your Rules." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Please visit http://" & _
                        FTApplication.Title & ".vendor.example for additional information or support."
            End If
            ' Trailer layout after two carriage returns: :ID1:…:/ID1:, :ID2:…:/ID2:, then
            ' :Recipients: opening with a digit (1 when this folder has OnlyView rights here, else
            ' 0) plus the current user's email|full name;, then the collected entries, and finally
            ' :folderID:…:/folderID:. Replace turns every space, including those in names, into
            ' %20.
            cMail.Body = cMail.Body & Chr(13) & Chr(13) & Replace(":ID1:" & ID1 & ":/ID1::ID2:" & ID2 & ":/ID2::Recipients:" & IIf(FTApplication.Database.IsFolderRights(sFolderID, CRecipient.eRights.OnlyView), "1", "0") & FTApplication.UserInfo.Email & "|" & FTApplication.UserInfo.FullName & ";" & sRecipientData & ":/Recipients::folderID:" & sFolderID & ":/folderID:", " ", "%20")
            cMail.Save()
            ' SafeSend gets False as its second argument; the Finally releases the COM mail
            ' whether sending succeeds or throws.
            FTApplication.CurrentApplication.SafeSend(cMail, False)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            If cMail IsNot Nothing Then
                FTHelper.ReleaseComObject(cMail)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds two recipient dictionaries keyed by email for ConnectToSharedFolder: cList from the
    ''' received CustomInfo and cOList from the Recipients rows stored for sEntryId. Field 0 is
    ''' scanned for :StartOfRec: records, each a one-digit status, the email up to :MidOfRec: and
    ''' the name up to :EndOfRec:; when no further record is found the sender from fields 3 and 2 is
    ''' appended. Emails recognised by Email_is_ours are left out, and duplicate keys are dropped by
    ''' the empty Catch. cOList is only assigned when rows exist.
    ''' </summary>
    Private Sub GetNewRecList(ByRef cList As Dictionary(Of String, CRecipient), ByRef cOList As Dictionary(Of String, CRecipient), ByVal sEntryId As String, ByRef asCustom() As String)
        Dim tRec As CRecipient
        Dim sCur As String

        Try
            cList = New Dictionary(Of String, CRecipient)
            sCur = asCustom(0)
            Dim bExit As Boolean
            Do Until bExit
                If InStr(sCur, ":StartOfRec:") <> 0 Then
                    ' 12 is the length of :StartOfRec:, so the cursor lands on the status digit.
                    ' If :MidOfRec: sits at position 10 of the remaining text, Mid from 2 for 8
                    ' characters takes positions 2 to 9, the email; the name lies between the end
                    ' of :MidOfRec: (10 characters) and :EndOfRec:.
                    sCur = Mid(sCur, InStr(sCur, ":StartOfRec:") + 12)
                    tRec = New CRecipient
                    ' A status character that is not a digit throws and ends the whole method in
                    ' the logged Catch, with cList partly filled.
                    tRec.Status = Convert.ToInt32(Left(sCur, 1))
                    tRec.eMail = Mid(sCur, 2, InStr(sCur, ":MidOfRec:") - 2)
                    tRec.Name = Mid(sCur, InStr(sCur, ":MidOfRec:") + 10, InStr(sCur, ":EndOfRec:") - InStr(sCur, ":MidOfRec:") - 10)
                    ' The cursor is left at :EndOfRec: so the next InStr finds the following
                    ' record marker.
                    sCur = Mid(sCur, InStr(sCur, ":EndOfRec:"))
                    Try
                        If (FTHelper.Email_is_ours((tRec.eMail)) = False) Then cList.Add(tRec.eMail, tRec)
                    Catch
                    End Try
                Else
                    'And last
                    bExit = True
                    ' The sender record closes the loop; it reads fields 3 and 2, so a CustomInfo
                    ' with fewer than four fields ends the method in the outer Catch before the
                    ' stored list is read.
                    tRec = New CRecipient
                    tRec.eMail = asCustom(3)
                    tRec.Name = asCustom(2)
                    ' The sender keeps full rights on his folder, as ImportRecipients gives them.
                    tRec.Status = CRecipient.eRights.FullRights
                    Try
                        If (FTHelper.Email_is_ours((tRec.eMail)) = False) Then cList.Add(tRec.eMail, tRec)
                    Catch
                    End Try
                End If
            Loop

            'Get Old recipient List
            Using SQLCMD As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                ' Only email, name and status are read; rows come in database order and a repeated
                ' email keeps the first row thanks to the empty Catch.
                SQLCMD.CommandText = "SELECT email, fullname, status FROM Recipients WHERE folderID = @folderID"
                SQLCMD.Parameters.Add("@folderID", DbType.String).Value = sEntryId

                Using rREADER As SQLite.SQLiteDataReader = SQLCMD.ExecuteReader()

                    ' cOList is created only when rows exist, so with no stored recipients the
                    ' caller's value is left as passed in, which ConnectToSharedFolder passes as
                    ' Nothing.
                    If (rREADER.HasRows) Then
                        cOList = New Dictionary(Of String, CRecipient)
                        Do While (rREADER.Read())
                            tRec = New CRecipient
                            tRec.eMail = rREADER(0).ToString()
                            tRec.Name = rREADER(1).ToString()
                            tRec.Status = Convert.ToInt32(rREADER(2))
                            Try
                                cOList.Add(tRec.eMail, tRec)
                            Catch
                            End Try
                        Loop
                    End If
                End Using

            End Using

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks for an entry in _rejectedUpdatesList (keyed by the folder's full path in
    ''' onFolderReceived) whose path equals EntryID and whose stored contact equals either the given
    ''' name or the given email. All values are scanned rather than using the key, because a match
    ''' also needs the contact to agree. Returns False when the list is Nothing, nothing matches, or
    ''' an error is logged.
    ''' </summary>
    Public Function IsRejectedFolder(ByVal EntryID As String,
                               ByVal sName As String, ByVal sEmail As String) As Boolean

        Try
            If (_rejectedUpdatesList IsNot Nothing) Then
                For Each item As FTFolder In _rejectedUpdatesList.Values
                    If item.EntryID = EntryID And (item.eMail = sName Or item.eMail = sEmail) Then
                        IsRejectedFolder = True
                        Return IsRejectedFolder
                    End If
                Next
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Function

    '< Adds folder to reject list for future updates
    Public Sub AddToRecjectOrAccpetLater(ByVal universalID As String, ByVal sName As String, ByVal sEmail As String)
        ' Creates the list on first use and stores the entry under universalID; the stored contact
        ' is the email when one is given, otherwise the name, which is what IsRejectedFolder
        ' compares against. A key already present makes Dictionary.Add throw, and the Catch only
        ' logs it, keeping the earlier entry.
        Try
            If (_rejectedUpdatesList Is Nothing) Then
                _rejectedUpdatesList = New Dictionary(Of String, FTFolder)
            End If
            Dim folder As New FTFolder
            folder.EntryID = universalID
            If (Len(sEmail) <> 0) Then 'we have email
                folder.eMail = sEmail
            Else
                folder.eMail = sName
            End If
            '<Here we will not care that key in this library can exist because previously we remove this key from this table
            _rejectedUpdatesList.Add(folder.EntryID, folder)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Path handed to the shareLite library: personal directory, Windows user name, profile name
    ''' and "sharelite.mdb" concatenated with no separators added, so the file name differs per user
    ''' name and profile name.
    ''' </summary>
    Private ReadOnly Property DatabasePath() As String Implements shareLite3.IShareLiteExt.DatabasePath
        Get
            Return FTApplication.PersonalDir & Environment.UserName & FTApplication.ProfileName & "sharelite.mdb"
        End Get
    End Property

    ''' <summary>
    ''' Identifies this product to the library by the application title.
    ''' </summary>
    Private ReadOnly Property ProductCode() As String Implements shareLite3.IShareLiteExt.ProductCode
        Get
            Return FTApplication.Title
        End Get
    End Property

    ''' <summary>
    ''' Handles a folder definition sent by another user. tag holds the delivering sender's name
    ''' before the first "$". CustomInfo split on the delimiter gives 0 the encoded path with
    ''' recipient records (its text before the first carriage return is the path key), 1 the
    ''' sender's universal ID, 2 the sender name, 3 the email, 4 the originating GUID and 5 the sent
    ''' date. Own echoes and rejected folders are dropped; otherwise the local counterpart is found
    ''' or chosen, linked, recipients imported and the shareLite folder re-registered under the
    ''' received ID.
    ''' </summary>
    Private Sub onFolderReceived(ByVal Folder As shareLite3.Folder, ByVal tag As String) Implements shareLite3.IShareLiteExt.onFolderReceived
        Dim oRDOFolder As Redemption.RDOFolder = Nothing
        Try
            Dim sCur, sName, sEmail, sFullPath, sPath, sStoreID As String
            Dim sJoinedCustomInfo() As String
            Dim bCanNotModify, bIsShared, bIsMerged, bIsNew, bIsInDeletedItems As Boolean
            Dim sFolderEntryID, sSenderName, sOldID As String

            sCur = ""
            sOldID = ""
            sName = ""
            sEmail = ""
            sPath = ""
            sStoreID = ""
            sJoinedCustomInfo = Nothing
            sFullPath = ""

            ' Only one event to proceed at the time
            SyncLock _lockFolderReceive
                'We need to do this because if folder is already not shared, we send it shared and display acception folder box 

                sSenderName = Left(tag, InStr(tag, "$") - 1)

                Try
                    ' An empty CustomInfo ends the method. A malformed one is tolerated here,
                    ' keeping the fields read before the failure; a field 0 without a carriage
                    ' return stops parsing at the path, leaving the path key and later fields
                    ' empty.
                    If Folder.CustomInfo = "" Then Exit Sub
                    sJoinedCustomInfo = Split(Folder.CustomInfo, FTApplication.Delimiter)
                    sCur = sJoinedCustomInfo(0)
                    ' The path key used for rejection is only the first line of field 0; the
                    ' recipients section follows after the carriage return.
                    sFullPath = Left(sCur, InStr(sCur, Chr(13)) - 1)
                    sOldID = sJoinedCustomInfo(1)
                    sName = sJoinedCustomInfo(2)
                    sEmail = sJoinedCustomInfo(3)
                Catch
                End Try
                ' A folder whose originating GUID is this installation's own is an echo of our own
                ' send and is dropped.
                If (UBound(sJoinedCustomInfo) >= 4) Then
                    If (sJoinedCustomInfo(4) = FTApplication.Database.GetMyGUID()) Then Exit Sub
                End If

                Dim sArr() As String
                Dim dSentDate As Date
                ' Field 5 holds year/month/day/hour/minute/second separated by "/"; only an exact
                ' six-part value sets dSentDate and bIsNew. Date and time are combined by adding
                ' their OLE Automation day values, a time-only value giving a fraction of a day,
                ' so 06:00 adds 0.25.
                If (UBound(sJoinedCustomInfo) >= 5) Then
                    sArr = Split(sJoinedCustomInfo(5), "/")
                    If (UBound(sArr) = 5) Then
                        dSentDate = DateTime.FromOADate(DateSerial(Convert.ToInt32(sArr(0)), Convert.ToInt32(sArr(1)), Convert.ToInt32(sArr(2))).ToOADate() + _
                                            TimeSerial(Convert.ToInt32(sArr(3)), Convert.ToInt32(sArr(4)), Convert.ToInt32(sArr(5))).ToOADate())
                        bIsNew = True
                    End If
                End If
                ' Checked against the path key with both the name and the email, so a folder the
                ' user refused earlier is not offered again.
                If IsRejectedFolder(sFullPath, sName, sEmail) = True Then Exit Sub

                sPath = FTConverter.FolderPathDecode(sCur, sStoreID)
                ' Looks for a local folder already mapped to the sender's universal ID. If it no
                ' longer opens, or sits in Deleted Items, its mappings are removed so it is
                ' handled as a new folder; in the Deleted Items case its shareLite registration is
                ' removed too and the reference released and cleared.
                sFolderEntryID = FTApplication.Database.GetEntryIDFromUniversalID(sOldID)
                If (sFolderEntryID.Length <> 0) Then
                    Try
                        'Try to get this folder from local PC
                        oRDOFolder = FTApplication.RDOSession.GetFolderFromID(sFolderEntryID)
                    Catch
                    End Try
                    If (oRDOFolder Is Nothing) Then 'User deleted folder
                        'Come Inside when don't have folder
                        '< Remove from all tables where reffering to this foldar
                        FTApplication.Database.FolderID_RemCor(sFolderEntryID)
                    Else
                        ' A folder still present but in Deleted Items is treated like a deleted
                        ' one, so the user is asked for a new target below.
                        bIsInDeletedItems = FTHelper.IsInDeletedItems(oRDOFolder.EntryID)
                        'If we have it on local computer and it is in deleted items then clean it and import
                        If (bIsInDeletedItems = True) Then
                            '< Remove from all tables where reffering to this foldar
                            FTApplication.Database.FolderID_RemCor(sFolderEntryID)
                            Try
                                FTApplication.ShareLiteSession.Folders.Remove(sFolderEntryID)
                            Catch
                            End Try
                            Try
                                If oRDOFolder IsNot Nothing Then
                                    FTHelper.ReleaseComObject(oRDOFolder)
                                End If
                            Catch
                            Finally
                                oRDOFolder = Nothing
                            End Try
                        End If
                    End If
                End If
                ' bIsShared stays False when no local folder survived, which sends control to the
                ' selection dialog.
                If (oRDOFolder IsNot Nothing) Then
                    bIsShared = FTApplication.Database.IsSharedFolder(oRDOFolder.EntryID)
                End If
                ' A folder that AlreadyMerged has linked without asking needs no further handling
                ' here.
                If AlreadyMerged(Folder) = True Then Exit Sub
                ' The user picks or creates the target through frmSelectFolder; a merge requires
                ' OK and a chosen folder. ConnectToSharedFolder then runs with its warning: False,
                ' as for a folder not yet known to shareLite, lets the import continue, while True
                ' (already linked, or the user declined) skips the steps below with bCanNotModify
                ' still False, so the folder is not put on the rejected list.
                If (oRDOFolder Is Nothing Or bIsShared = False) Then
                    Dim shareLiteFormFS As New frmSelectFolder()
                    shareLiteFormFS.gsEMail = sEmail
                    shareLiteFormFS.gsFullName = sName
                    shareLiteFormFS.gsPath = sCur
                    shareLiteFormFS.Init()
                    oRDOFolder = shareLiteFormFS.ouMapiFolder
                    bIsMerged = (shareLiteFormFS.gbOK And oRDOFolder IsNot Nothing)
                    bCanNotModify = Not bIsMerged
                    If (bIsMerged = True) Then
                        'We use this variable for preventing canceling fo background
                        If (ConnectToSharedFolder(oRDOFolder, Folder, True) = True) Then bIsMerged = False
                    End If

                    If (bIsMerged = True) Then
                        Try
                            ' Contact folders are shown in the address book only when
                            ' OutlookVersion exceeds 9; any failure setting it is ignored.
                            If (oRDOFolder.DefaultItemType = Redemption.rdoItemType.olContactItem) And (FTApplication.OutlookVersion > 9) Then
                                oRDOFolder.ShowAsOutlookAB = True
                            End If
                        Catch
                        End Try
                        ' Records the correspondence between the local EntryID and StoreID, the
                        ' path key and the sender's universal ID.
                        FTApplication.Database.FolderID_AddCor(oRDOFolder.EntryID, oRDOFolder.StoreID, sFullPath, sOldID)


                        'if parrent folder is shared with us, list folder as shared-to-me
                        If (FTApplication.Database.GetFlag(oRDOFolder.Parent.EntryID, FTApplication.FolderFlag.SubFolders) = True) Then
                            ' When the parent folder carries the SubFolders flag, the new folder
                            ' is listed as shared-to-me and gets the flag itself, so folders later
                            ' received beneath it pass the same parent test.
                            If (FTApplication.SharedFolders Is Nothing) Then _
                                FTApplication.SharedFolders = New Dictionary(Of String, FTSharedFolder)
                            Dim iSharedFolder As New FTSharedFolder
                            FTApplication.SharedFolders.Add(oRDOFolder.EntryID, iSharedFolder.AddFolder(oRDOFolder.EntryID))
                            FTApplication.Database.SetFlag(oRDOFolder.EntryID, oRDOFolder.StoreID, FTApplication.FolderFlag.SubFolders, True)
                        End If
                    End If
                Else
                    ' A local folder that is already shared is reused as it is without asking.
                    bIsMerged = True
                End If

                If (bIsMerged = True) Then
                    ' Recipients are imported only when field 0 carries a recipients section. With
                    ' a parsed sent date, rights may change only when it is newer than the
                    ' sender's stored StatusChanged time; without one, rights are always allowed
                    ' to change.
                    If InStr(1, sCur, ":StartOfRecipients:") <> 0 Then
                        If (bIsNew = True) Then
                            ImportRecipients(oRDOFolder, sCur, sOldID, sEmail, sName, sSenderName, CompareStatusChangeTimes(sEmail, dSentDate))
                        Else
                            ImportRecipients(oRDOFolder, sCur, sOldID, sEmail, sName, sSenderName, True)
                        End If
                        ' With AutoFreeBusy above 0 and the target being the default calendar, the
                        ' sender is added to the free/busy accounts when not already there; a
                        ' non-numeric registry value throws into the logged Catch.
                        If Convert.ToInt32(FTApplication.Registry.GetValue(FTApplication.RegistryPath, "AutoFreeBusy", "0")) > 0 Then
                            Dim sFreeFolder As String
                            sFreeFolder = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar).EntryID
                            If oRDOFolder.EntryID = sFreeFolder Then
                                Dim oFreeBusy As New FTFreeBusy
                                If oFreeBusy.AccountExist(sEmail) = False Then
                                    oFreeBusy.AddNewUser(sName, sEmail, Today(), 0)
                                End If
                            End If
                        End If
                    End If
                End If
                ' A folder linked to one already shared keeps its own ID; the others adopt it.
                If (bIsMerged = True) Then
                    ' The old registration for the local folder is removed first so Add can bind
                    ' its EntryID and StoreID to the received folder ID; IgnoreEvents is then set
                    ' on the new registration.
                    Try
                        FTApplication.ShareLiteSession.Folders.Remove(oRDOFolder.EntryID)
                    Catch
                    End Try
                    Dim folderMapi As shareLite3.Folder
                    folderMapi = FTApplication.ShareLiteSession.Folders.Add(oRDOFolder.EntryID, oRDOFolder.StoreID, Folder.ID, )
                    folderMapi.IgnoreEvents = True
                ElseIf (bCanNotModify = True) Then
                    ' Reached only when the user cancelled the selection: the path key and contact
                    ' are remembered so later sends of this folder are dropped by
                    ' IsRejectedFolder.
                    If (_rejectedUpdatesList Is Nothing) Then
                        _rejectedUpdatesList = New Dictionary(Of String, FTFolder)
                    End If
                    Dim rejectedFolder As New FTFolder
                    rejectedFolder.EntryID = sFullPath
                    If (Len(sEmail) <> 0) Then 'we have email
                        rejectedFolder.eMail = sEmail
                    Else
                        rejectedFolder.eMail = sName
                    End If
                    '<Here we will not care that key in this library can exist because previously we remove this key from this table
                    _rejectedUpdatesList.Add(rejectedFolder.EntryID, rejectedFolder)
                End If
                ' Merged folders are recorded once in the application-wide ReceivedSharedFolders
                ' by EntryID; the ContainsKey test keeps repeats out.
                If (bIsMerged = True) Then
                    If (FTApplication.ReceivedSharedFolders Is Nothing) Then
                        FTApplication.ReceivedSharedFolders = New Dictionary(Of String, FTFolder)
                    End If
                    If Not FTApplication.ReceivedSharedFolders.ContainsKey(oRDOFolder.EntryID) Then
                        Dim receivedFolder As New FTFolder()
                        receivedFolder.EntryID = oRDOFolder.EntryID
                        receivedFolder.StoreID = oRDOFolder.StoreID
                        FTApplication.ReceivedSharedFolders.Add(oRDOFolder.EntryID, receivedFolder)
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            ' Releases whichever local folder reference remains, including one returned by the
            ' selection dialog.
            If oRDOFolder IsNot Nothing Then
                FTHelper.ReleaseComObject(oRDOFolder)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Local additions are not processed by this extension: the item's folder is set to ignore
    ''' events and the library is told to ignore this one; any error is swallowed.
    ''' </summary>
    Private Sub onItemAdded(ByVal Item As shareLite3.Item, ByRef ignoreEvent As Boolean) Implements shareLite3.IShareLiteExt.onItemAdded
        Try
            Item.Folder.IgnoreEvents = True
            ignoreEvent = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Local changes are handled exactly like additions: the folder ignores events and this event
    ''' is ignored.
    ''' </summary>
    Private Sub onItemChanged(ByVal Item As shareLite3.Item, ByRef ignoreEvent As Boolean) Implements shareLite3.IShareLiteExt.onItemChanged
        Try
            Item.Folder.IgnoreEvents = True
            ignoreEvent = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs when a local item is deleted: the deletion is logged, then either suppressed or stamped
    ''' with who deleted it. It is suppressed through ignoreEvent when the folder has FullNoDelete
    ''' rights or the message sits in the backup conflict folder. Otherwise CustomInfo becomes three
    ''' delimiter-joined fields: this installation's GUID, the local time as yyyy:MM:dd:HH:mm:ss and
    ''' "FullName (Email)".
    ''' </summary>
    Private Sub onItemDeleted(ByVal Item As shareLite3.Item, ByRef ignoreEvent As Boolean) Implements shareLite3.IShareLiteExt.onItemDeleted
        Dim sEntryID As String
        Dim sCurC(2) As String
        Dim objRDOItem As Object = Nothing
        Dim conflictFolder As Object = Nothing
        Dim sFolderID As String = ""

        Try
            sEntryID = Item.EntryID
            Dim sStoreID As String = Item.StoreID

            ' Lookups that fail leave sFolderID empty or objRDOItem Nothing, which simply skips
            ' the rights or conflict test below.
            Try
                sFolderID = Item.Folder.EntryID
                objRDOItem = FTApplication.RDOSession.GetMessageFromID(Item.EntryID)
            Catch
            End Try
            ' The log entry is written before any test, so suppressed deletions are logged as
            ' well.
            FTApplication.Database.LogEntryStart(Item.ID, Item.Folder.EntryID, FTDatabase.ItemActions.ItemDeleted, Now(), "", Item.EntryID)
            If Len(sFolderID) <> 0 Then
                If (FTApplication.Database.IsFolderRights(sFolderID, CRecipient.eRights.FullNoDelete) = True) Then
                    ignoreEvent = True
                    Exit Sub
                End If
            End If
            If objRDOItem IsNot Nothing Then
                ' GetBackupConflictFolder is called with False and True; a Nothing result skips
                ' the conflict test.
                Dim foldersHelper As New FTLib4Dups()
                conflictFolder = foldersHelper.GetBackupConflictFolder(False, True)
                If ((conflictFolder IsNot Nothing) AndAlso (objRDOItem.Parent.EntryID = conflictFolder.EntryID)) Then
                    ignoreEvent = True
                    Return
                End If
            End If
            ' The time uses colons throughout, the same six-part form onItemReceived splits on
            ' ":".
            sCurC(0) = FTApplication.Database.GetMyGUID()
            sCurC(1) = Now().ToString("yyyy:MM:dd:HH:mm:ss")
            sCurC(2) = FTApplication.UserInfo.FullName & " (" & FTApplication.UserInfo.Email & ")"
            Item.CustomInfo = Join(sCurC, FTApplication.Delimiter)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            If objRDOItem IsNot Nothing Then
                FTHelper.ReleaseComObject(objRDOItem)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Decides what to do with an item change arriving from another user and records it. CustomInfo
    ''' split on the delimiter gives the sender display text as the last field, the originating GUID
    ''' before it and the change time, six colon-separated parts, before that. Own echoes are
    ''' ignored; otherwise the user may be asked, the change is logged, deletes are confirmed and
    ''' copied to Deleted Items, blank appointments are rebuilt and tray icons updated. Setting
    ''' ignoreEvent tells the library not to apply the item.
    ''' </summary>
    Private Sub onItemReceived(ByVal Item As shareLite3.Item, ByVal Tag As String, ByRef ignoreEvent As Boolean) Implements shareLite3.IShareLiteExt.onItemReceived
        Dim oRDOFolder As Redemption.RDOFolder = Nothing

        Try
            Dim sCurC() As String
            Dim dDate As Date
            Dim eAction As ActionType

            SyncLock _lockItemReceive
                oRDOFolder = FTApplication.RDOSession.GetFolderFromID(Item.Folder.EntryID, Item.Folder.StoreID)
                ' Folder flags are loaded once on first use; the GetFlag calls below read them.
                If (FTApplication.Database.Flags Is Nothing) Then FTApplication.Database.PushFlags()

                sCurC = Split(Item.CustomInfo, FTApplication.Delimiter)
                ' At least two fields are needed for a GUID slot; an empty GUID never counts as
                ' our own.
                If (UBound(sCurC) > 0) Then
                    If (sCurC(UBound(sCurC) - 1) <> "") Then
                        If (sCurC(UBound(sCurC) - 1) = FTApplication.Database.GetMyGUID()) Then
                            ignoreEvent = True
                            Exit Sub
                        End If
                    End If
                End If

                ' _actionTaken starts each item as ac_Neuter unless this folder has a stored
                ' YesToAll or NoToAll; stored values below 1 fall back to neutral.
                If _actionsList IsNot Nothing Then
                    If _actionsList.ContainsKey(Item.Folder.EntryID) = True Then
                        eAction = _actionsList(Item.Folder.EntryID)
                        If eAction < 1 Then
                            _actionTaken = ActionType.ac_Neuter
                        Else
                            _actionTaken = eAction
                        End If
                    Else
                        _actionTaken = ActionType.ac_Neuter
                    End If
                Else
                    _actionTaken = ActionType.ac_Neuter
                End If

                ' The prompt appears only when folder flag 5 is off and the folder has no blanket
                ' answer; without a local folder the method returns with ignoreEvent unchanged.
                If (FTApplication.Database.GetFlag(Item.Folder.EntryID, 5) = False) And _
                    _actionTaken <> ActionType.ac_YesToAll And _
                    _actionTaken <> ActionType.ac_NoToAll Then

                    If (oRDOFolder Is Nothing) Then Exit Sub

                    Dim frmReceivedActionC As New frmReceivedAction()
                    frmReceivedActionC.iFolderType = oRDOFolder.DefaultItemType
                    frmReceivedActionC.txtFolderPath.Text = CObj(oRDOFolder).FolderPath
                    ' The sender shown is the last CustomInfo field, after a localized prefix.
                    frmReceivedActionC.txtFrom.Text = FTApplication.GetLocalizedText("Klausimas", "txtFrom") & " " & sCurC(UBound(sCurC))

                    Select Case Item.Action
                        Case shareLite3.sl_Action.sl_Update
                            frmReceivedActionC.txtSubject.Text = Item.GetProperty(Redemption.CDOPropTags.CdoPR_SUBJECT)
                            frmReceivedActionC.Text = FTApplication.Title & FTApplication.GetLocalizedText("Klausimas", "CaptionUpdate")
                            frmReceivedActionC.Label1.Text = FTApplication.GetLocalizedText("Klausimas", "Label1Update")
                            frmReceivedActionC.Label2.Text = FTApplication.GetLocalizedText("Klausimas", "Label2")
                        Case shareLite3.sl_Action.sl_Insert
                            frmReceivedActionC.txtSubject.Text = Item.GetProperty(Redemption.CDOPropTags.CdoPR_SUBJECT)
                            frmReceivedActionC.Text = FTApplication.Title & FTApplication.GetLocalizedText("Klausimas", "CaptionNew")
                            frmReceivedActionC.Label1.Text = FTApplication.GetLocalizedText("Klausimas", "Label1New")
                            frmReceivedActionC.Label2.Text = FTApplication.GetLocalizedText("Klausimas", "Label2")
                        ' For deletions the subject is read from the received item, then from the
                        ' local message; if both are empty the method returns without asking and
                        ' without setting ignoreEvent.
                        Case shareLite3.sl_Action.sl_Delete
                            Try
                                frmReceivedActionC.txtSubject.Text = ""
                                frmReceivedActionC.txtSubject.Text = Item.GetProperty(Redemption.CDOPropTags.CdoPR_SUBJECT)
                            Catch
                            End Try
                            If (frmReceivedActionC.txtSubject.Text.Length = 0) Then
                                Dim oRDOMail As Redemption.RDOMail = Nothing
                                Try
                                    oRDOMail = FTApplication.RDOSession.GetMessageFromID(Item.EntryID, Item.Folder.StoreID)
                                    frmReceivedActionC.txtSubject.Text = oRDOMail.Subject
                                Catch
                                Finally
                                    If oRDOMail IsNot Nothing Then
                                        FTHelper.ReleaseComObject(oRDOMail)
                                    End If
                                End Try
                            End If
                            If frmReceivedActionC.txtSubject.Text.Length = 0 Then Exit Sub
                            frmReceivedActionC.Text = FTApplication.Title & FTApplication.GetLocalizedText("Klausimas", "CaptionDelete")
                            frmReceivedActionC.Label1.Text = FTApplication.GetLocalizedText("Klausimas", "Label1Delete")
                            frmReceivedActionC.Label2.Text = FTApplication.GetLocalizedText("Klausimas", "Label2Delete")
                        Case shareLite3.sl_Action.sl_Monitor
                            frmReceivedActionC.txtSubject.Text = Item.GetProperty(Redemption.CDOPropTags.CdoPR_SUBJECT)
                            frmReceivedActionC.Text = FTApplication.Title & FTApplication.GetLocalizedText("Klausimas", "CaptionUpdate")
                            frmReceivedActionC.Label1.Text = FTApplication.GetLocalizedText("Klausimas", "Label1Update")
                            frmReceivedActionC.Label2.Text = FTApplication.GetLocalizedText("Klausimas", "Label2")
                    End Select

                    ' The update timer is paused while the modal dialog is open and restarted even
                    ' if Init throws.
                    Try
                        FTApplication.CurrentApplication.ItemsReceivingProcess.StopUpdateTimer()
                        frmReceivedActionC.Init()
                    Finally
                        FTApplication.CurrentApplication.ItemsReceivingProcess.StartUpdateTimer()
                    End Try

                    ' A plain Yes changes nothing and the item is applied; No ignores only this
                    ' item, while YesToAll and NoToAll are stored per folder below so later items
                    ' from it skip the dialog.
                    Select Case frmReceivedActionC.klResult
                        Case frmReceivedAction.Answer.st_YesToAll
                            _actionTaken = ActionType.ac_YesToAll
                        Case frmReceivedAction.Answer.st_No
                            ignoreEvent = True
                        Case frmReceivedAction.Answer.st_NoToAll
                            ignoreEvent = True
                            _actionTaken = ActionType.ac_NoToAll
                    End Select

                    If _actionTaken = ActionType.ac_YesToAll Or _actionTaken = ActionType.ac_NoToAll Then
                        If _actionsList Is Nothing Then
                            _actionsList = New Dictionary(Of String, ActionType)
                        End If
                        If _actionsList.ContainsKey(Item.Folder.EntryID) = True Then
                            _actionsList.Remove(Item.Folder.EntryID)
                        End If
                        _actionsList.Add(Item.Folder.EntryID, _actionTaken)
                    End If

                End If


                ' A stored NoToAll suppresses the item even though no dialog was shown for it.
                If (_actionTaken = ActionType.ac_NoToAll) Then ignoreEvent = True
                _lastTag = Tag
                ' With four or more fields the change time comes from the third-from-last field;
                ' Split on ":" must give exactly six parts (UBound 5), otherwise the current time
                ' is used. As in onFolderReceived, date and time are added as OLE Automation
                ' values, so 18:00 contributes 0.75 of a day.
                If UBound(sCurC) >= 3 Then
                    Dim sChangedList() As String = Nothing
                    Try
                        sChangedList = Split(sCurC(UBound(sCurC) - 2), ":")
                    Catch
                    End Try
                    If UBound(sChangedList) <> 5 Then
                        dDate = Now()
                    Else
                        dDate = DateTime.FromOADate(DateSerial(Convert.ToInt32(sChangedList(0)), Convert.ToInt32(sChangedList(1)), Convert.ToInt32(sChangedList(2))).ToOADate() + _
                              TimeSerial(Convert.ToInt32(sChangedList(3)), Convert.ToInt32(sChangedList(4)), Convert.ToInt32(sChangedList(5))).ToOADate())
                    End If
                Else
                    dDate = Now() '< When we have null change then it is deleted
                End If

                ' Inserts and updates are logged with the change time and sender text; deletions
                ' are logged further down, only once the local message is found.
                If (Item.Action <> shareLite3.sl_Action.sl_Delete) Then
                    If (Item.Action = shareLite3.sl_Action.sl_Insert) Then
                        FTApplication.Database.LogEntryStart(Item.ID, Item.Folder.EntryID, FTDatabase.ItemActions.ItemAdded, dDate, sCurC(UBound(sCurC)), "")
                    Else
                        FTApplication.Database.LogEntryStart(Item.ID, Item.Folder.EntryID, FTDatabase.ItemActions.ItemChanged, dDate, sCurC(UBound(sCurC)), "")
                    End If
                End If

                ' Deletions are refused outright in FullNoDelete folders. Otherwise, if folder
                ' flag 11 is set, frmDelete asks, and a True result from AskForDelete drops the
                ' deletion.
                If (Item.Action = shareLite3.sl_Action.sl_Delete) Then
                    If (Not FTApplication.Database.IsFolderRights(Item.Folder.EntryID, CRecipient.eRights.FullNoDelete)) Then
                        If (FTApplication.Database.GetFlag(Item.Folder.EntryID, 11) = True) Then
                            Try
                                FTApplication.CurrentApplication.ItemsReceivingProcess.StopUpdateTimer()
                                Dim frmAskDeleteP As New frmDelete()
                                If (frmAskDeleteP.AskForDelete(oRDOFolder) = False) Then
                                Else
                                    ignoreEvent = True
                                    Exit Sub
                                End If
                            Finally
                                FTApplication.CurrentApplication.ItemsReceivingProcess.StartUpdateTimer()
                            End Try
                        End If
                        ' Before the library deletes it, the local message is copied to Deleted
                        ' Items unless folder flag 7 is set, and the deletion is logged and
                        ' closed; lookup or copy failures are ignored.
                        Dim oRDOMail As Redemption.RDOMail = Nothing
                        Try
                            oRDOMail = FTApplication.RDOSession.GetMessageFromID(Item.EntryID)
                            If (oRDOMail IsNot Nothing) Then
                                If (FTApplication.Database.GetFlag(Item.Folder.EntryID, 7) = False) Then
                                    Dim iFolderDeletedItems As Redemption.RDOFolder = Nothing
                                    Try
                                        iFolderDeletedItems = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems)
                                        oRDOMail.CopyTo(iFolderDeletedItems)
                                    Catch
                                    Finally
                                        If iFolderDeletedItems IsNot Nothing Then
                                            FTHelper.ReleaseComObject(iFolderDeletedItems)
                                        End If
                                    End Try
                                End If
                                FTApplication.Database.LogEntryStart(Item.ID, Item.Folder.EntryID, FTDatabase.ItemActions.ItemDeleted, dDate, sCurC(UBound(sCurC)), "")
                                FTApplication.Database.LogEntryEnd(oRDOMail, "")
                            End If
                        Catch
                        Finally
                            If oRDOMail IsNot Nothing Then
                                FTHelper.ReleaseComObject(oRDOMail)
                            End If
                        End Try
                    Else
                        ignoreEvent = True
                        Exit Sub
                    End If
                End If

                ' A blank appointment rebuilt locally already replaces the received item, so the
                ' library must not apply it as well.
                If BlankAppointment(Item, sCurC) = True Then
                    ignoreEvent = True
                    Exit Sub
                End If

                'Eventually user can set to delete then it will appear 
                If Not oRDOFolder Is Nothing And ignoreEvent = False And (Item.Action <> shareLite3.sl_Action.sl_Delete) And FTApplication.UpdatesNotificationIcon Then
                    FTApplication.CurrentApplication.UpdatedFoldersListSysIcon.NewUpdate(Item.Folder.EntryID, Item.Folder.StoreID, oRDOFolder.Name)
                End If

                ' This tray notice depends only on the action and the local folder, not on
                ' ignoreEvent.
                If (Not Item.Action = shareLite3.sl_Action.sl_Delete) And Not oRDOFolder Is Nothing Then
                    Dim userName As String = sCurC(UBound(sCurC))
                    FTApplication.CurrentApplication.ItemsReceivingProcess.ShowUpdateSysTrayIcon(oRDOFolder.Name, userName)
                End If
            End SyncLock
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            If oRDOFolder IsNot Nothing Then
                FTHelper.ReleaseComObject(oRDOFolder)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Treats an appointment as a birthday when its Categories equal the localized "Birthday" text,
    ''' or the last 8 characters of its subject equal it ignoring case, and its recurrence type is
    ''' 5. A non-recurring item gets type 0 and never matches. Any error, such as a property missing
    ''' on a non-appointment, is logged and yields False.
    ''' </summary>
    Private Function IsBirthday(ByVal polItem As Object) As Boolean

        Dim bIsBirthday As Boolean = False
        Dim oRecPattern As Object = Nothing
        Dim oTmpItem As Redemption.SafeAppointmentItem = Nothing
        Dim iRecurrenceType As Short

        Try
            If (polItem.IsRecurring = True) Then
                oRecPattern = polItem.GetRecurrencePattern
                iRecurrenceType = oRecPattern.RecurrenceType
            Else
                iRecurrenceType = 0
            End If

            If (FTHelper.IsItemClass(polItem.MessageClass, Redemption.rdoItemType.olAppointmentItem) = True) Then
                oTmpItem = New Redemption.SafeAppointmentItem
                oTmpItem.Item = polItem
                ' Right takes at most 8 characters, so the subject test can succeed only when the
                ' localized text is 8 characters long.
                If (polItem.Categories = FTApplication.GetLocalizedText("CLibAddin", "Birthday") Or StrComp(Right(polItem.Subject, 8), FTApplication.GetLocalizedText("CLibAddin", "Birthday"), CompareMethod.Text) = 0) And (iRecurrenceType = 5) Then
                    bIsBirthday = True
                End If
            End If

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

        Return bIsBirthday

    End Function

    ''' <summary>
    ''' Same test as IsBirthday with the localized "Anniversary" text and the last 11 subject
    ''' characters; the result stays False when nothing matches or an error is logged.
    ''' </summary>
    Private Function IsAnniversary(ByVal polItem As Object) As Boolean

        Dim oRecPattern As Object = Nothing
        Dim oTmpItem As Redemption.SafeAppointmentItem = Nothing
        Dim iRecurrenceType As Short

        Try
            If (polItem.IsRecurring = True) Then
                oRecPattern = polItem.GetRecurrencePattern
                iRecurrenceType = oRecPattern.RecurrenceType
            Else
                iRecurrenceType = 0
            End If
            oTmpItem = New Redemption.SafeAppointmentItem
            If FTHelper.IsItemClass(polItem.MessageClass, Redemption.rdoItemType.olAppointmentItem) = True Then
                oTmpItem.Item = polItem
                If (StrComp(Right(polItem.Subject, 11), FTApplication.GetLocalizedText("CLibAddin", "Anniversary"), CompareMethod.Text) = 0 Or polItem.Categories = FTApplication.GetLocalizedText("CLibAddin", "Anniversary")) And (iRecurrenceType = 5) Then
                    IsAnniversary = True
                End If
            End If
            oTmpItem = Nothing

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function

    ''' <summary>
    ''' Holiday test: the localized "Holiday" text is compared with the last 7 subject characters
    ''' ignoring case, or with Categories exactly; unlike the other two tests no recurrence is
    ''' required.
    ''' </summary>
    Private Function IsHoliday(ByVal polItem As Object) As Boolean

        Dim bIsHoliday As Boolean = False
        Dim oTmpItem As Redemption.SafeAppointmentItem = Nothing

        Try
            oTmpItem = New Redemption.SafeAppointmentItem
            If (FTHelper.IsItemClass(polItem.MessageClass, Redemption.rdoItemType.olAppointmentItem) = True) Then
                oTmpItem.Item = polItem
                If (StrComp(Right(polItem.Subject, 7), FTApplication.GetLocalizedText("CLibAddin", "Holiday"), CompareMethod.Text) = 0 Or polItem.Categories = FTApplication.GetLocalizedText("CLibAddin", "Holiday")) Then
                    bIsHoliday = True
                End If
            End If
            oTmpItem = Nothing
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

        Return bIsHoliday

    End Function

    ''' <summary>
    ''' Refreshes the stored Recipients rows of a local folder from the recipients section of a
    ''' received folder description. Entries of status digit plus email are collected between
    ''' :StartOfRecipients: and :EndOfRecipients:, starting with the sender as "0" plus pEMail and
    ''' skipping blanks and txtDeliveredTo; an entry for one of our own emails sets folder rights
    ''' instead. All stored rows are first marked absent, listed ones marked present, unmatched
    ''' entries added, and the folder flagged updateable when any row is present.
    ''' </summary>
    Private Sub ImportRecipients(ByVal Folder As Redemption.RDOFolder, ByVal tStr As String, ByVal pUniversalID As String, ByVal pEMail As String, ByVal pName As String, ByVal txtDeliveredTo As String, Optional ByVal bCanChangeRights As Boolean = True)

        Dim lsIDs As New List(Of String)
        Dim sRecList As String
        Dim sTmpRecord As String
        Dim iRemoved, lRec, iIndex As Integer
        Dim ss1, lsFName As String
        Dim stCur As String
        Dim iCount As Integer

        Try
            If (pEMail <> "") Then lsIDs.Add("0" & pEMail)

            ' 19 is the length of :StartOfRecipients:, so lRec is the first character after the
            ' marker and the list ends just before :EndOfRecipients:.
            lRec = InStr(1, tStr, ":StartOfRecipients:") + 19
            iIndex = InStr(1, tStr, ":EndOfRecipients:")
            sRecList = Mid(tStr, lRec, iIndex - lRec)
            ' InStr returns 0 when no record is left, making lRec 12 and ending the loop; a marker
            ' found at position p gives p + 12, which is above 12.
            lRec = InStr(sRecList, ":StartOfRec:") + 12

            Do While lRec > 12
                iIndex = (InStr(lRec, sRecList, ":MidOfRec:"))
                ' sTmpRecord is the status digit followed by the email; without a later :MidOfRec:
                ' the rest of the list is taken.
                If iIndex > lRec Then
                    sTmpRecord = Mid(sRecList, lRec, iIndex - lRec)
                Else
                    sTmpRecord = Mid(sRecList, lRec)
                End If
                ' The email is everything after the first character; ownership is tested first, so
                ' our own address never reaches the blank or delivered-to tests.
                If FTHelper.Email_is_ours(Mid(sTmpRecord, 2)) = False Then
                    If (Trim(Mid(sTmpRecord, 2)) <> "") And (Mid(sTmpRecord, 2) <> txtDeliveredTo) Then
                        lsIDs.Add(sTmpRecord)
                    End If
                Else
                    ' For our own address the status digit becomes this folder's rights rather
                    ' than a recipient entry.
                    FTApplication.Database.SetFolderRights(Folder.EntryID, Folder.StoreID, Convert.ToInt32(sTmpRecord.Substring(0, 1)))
                End If
                ' Searching from lRec + 1 finds the next record marker after the current one.
                lRec = InStr(lRec + 1, sRecList, ":StartOfRec:") + 12
            Loop

            Using cmdFolder As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                '< We will set all entrys to not in folder only for recevied folder
                cmdFolder.CommandText = "UPDATE Recipients SET bool = 0 WHERE folderID = @folderID"
                cmdFolder.Parameters.Add("@folderID", DbType.String).Value = Folder.EntryID
                cmdFolder.ExecuteNonQuery()

                ' The adapter and command builder let edited rows be written back by
                ' adapter.Update. Rows are matched to entries by the email in column 1, ignoring
                ' case; a match sets column 4 to 1 and, when bCanChangeRights is True, column 5 to
                ' the entry's status digit.
                cmdFolder.CommandText = "SELECT * FROM Recipients WHERE folderID = @folderID"

                Using adapter As New SQLite.SQLiteDataAdapter(cmdFolder)

                    Using table As New DataTable("Recipients")

                        Using cmdBuilder As New SQLite.SQLiteCommandBuilder(adapter)
                            adapter.Fill(table)
                            If (table.Rows.Count > 0) Then
                                Dim row As DataRow
                                For Each row In table.Rows
                                    For Each lsFName In lsIDs
                                        If UCase(Mid(lsFName, 2)) = UCase(row(1).ToString()) Then
                                            row.BeginEdit()
                                            row.Item(4) = 1
                                            If bCanChangeRights Then row.Item(5) = Convert.ToInt32(Left(lsFName, 1))
                                            row.EndEdit()
                                            lsIDs.Remove(iRemoved)
                                            Exit For
                                        End If
                                    Next
                                Next
                                adapter.Update(table)
                            End If
                        End Using
                    End Using
                End Using
            End Using

            ' Entries still in lsIDs get a row of their own. The sender's name is pName; any other
            ' name is cut from the record text, between the :MidOfRec: and :EndOfRec: that follow
            ' the first occurrence of that entry.
            If lsIDs.Count <> 0 Then
                For Each stCur In lsIDs
                    'some are missing

                    If (UCase(Mid(stCur, 2)) = UCase(pEMail)) Then
                        ss1 = pName
                    Else
                        lRec = InStr(1, sRecList, stCur)
                        ss1 = Mid(sRecList, InStr(lRec, sRecList, ":MidOfRec:") + 10, InStr(lRec, sRecList, ":EndOfRec:") - InStr(lRec, sRecList, ":MidOfRec:") - 10)
                    End If

                    Using cm As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                        '< If item with same name exists on another table but not for this
                        cm.CommandText = "SELECT * FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                        cm.Parameters.Add("@eMail", DbType.String).Value = Mid(stCur, 2)
                        cm.Parameters.Add("@folderID", DbType.String).Value = Folder.EntryID

                        Using ad As New SQLite.SQLiteDataAdapter(cm)

                            Using tt As New DataTable("Recipients")
                                Using cb As New SQLite.SQLiteCommandBuilder(ad)

                                    ad.Fill(tt)
                                    ' A new row is present (column 4 = 1) unless its email equals
                                    ' txtDeliveredTo, takes its status from the digit and gets the
                                    ' fixed DateSerial value for both last-received and
                                    ' last-update; an existing row for the email and folder only
                                    ' gets its name replaced and is marked present, keeping its
                                    ' status.
                                    If (tt.Rows.Count = 0) Then
                                        Dim rowR As DataRow
                                        rowR = tt.NewRow()
                                        rowR.BeginEdit()
                                        rowR(0) = FTHelper.DoubleApostrophe(ss1, False) 'Name
                                        rowR(1) = FTHelper.DoubleApostrophe(Mid(stCur, 2), True) 'email
                                        rowR(2) = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss") 'lastreceived
                                        rowR(3) = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss") 'lastupdate
                                        rowR(4) = Convert.ToInt32(Not (Mid(stCur, 2) = txtDeliveredTo)) 'isPresent
                                        rowR(5) = Convert.ToInt32(Left(stCur, 1)) 'Status
                                        rowR(6) = Folder.EntryID 'folderID
                                        rowR(7) = Date.Now().ToString("yyyy-MM-dd HH:mm:ss") 'lastChangeTime
                                        rowR.EndEdit()
                                        tt.Rows.Add(rowR)
                                    Else
                                        Dim row As DataRow
                                        row = tt.Rows(0)
                                        row.BeginEdit()
                                        row.Item(0) = ss1
                                        'NOTE:
                                        'We do not change rights when deleting because we just want to disable all buttons
                                        row.Item(4) = 1
                                        row.EndEdit()
                                    End If
                                    ad.Update(tt)

                                End Using
                            End Using
                        End Using

                    End Using
                Next
            End If

            '< Get updatable for folder
            Using adc As New SQLite.SQLiteCommand(FTApplication.Database.Connection)

                ' iCount stays 0 when the reader returns no row, and SetUpdateable then receives
                ' False along with the sender's universal ID.
                adc.CommandText = "SELECT COUNT(*) FROM Recipients WHERE bool = 1 AND folderID = @folderID"
                adc.Parameters.Add("@folderID", DbType.String).Value = Folder.EntryID

                Using rio As SQLite.SQLiteDataReader = adc.ExecuteReader()
                    If rio.HasRows = True Then
                        rio.Read()
                        iCount = Convert.ToInt32(rio(0))
                    End If
                End Using
                FTApplication.Database.SetUpdateable(Folder.EntryID, Folder.StoreID, iCount > 0, pUniversalID)
            End Using
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the library has written an item locally and adjusts the message. Read state
    ''' follows folder flag 18 (set leaves it read); contacts get FileAs rebuilt from the user's
    ''' default order unless folder flag 9 is set; the log entry is closed; duplicates are merged
    ''' when ManageDuplicates is on; reminders are switched off in folders with flag 17. A failure
    ''' opening the message ends everything in the logged Catch.
    ''' </summary>
    Private Sub onPostprocess(ByVal ItemID As String, ByVal StoreID As String) Implements shareLite3.IShareLiteExt.onPostprocess

        Dim objRDOItem As Redemption.RDOMail = Nothing
        Try
            objRDOItem = FTApplication.RDOSession.GetMessageFromID(ItemID, StoreID)

            Try
                ' This step is isolated by its own Try, so a failure setting read state does not
                ' stop the contact and duplicate handling.
                Dim bUnRead As Boolean = FTApplication.Database.GetFlag(objRDOItem.Parent.EntryID, 18)
                objRDOItem.UnRead = Not bUnRead
                objRDOItem.Save()
            Catch
            End Try


            If FTHelper.IsItemClass(objRDOItem.MessageClass, Redemption.rdoItemType.olContactItem) = True Then

                Dim iOrdPosition As Integer
                Dim eSortOrder As FileAsOrderType
                Dim objRDOContact As Redemption.RDOContactItem
                Dim sFirstNameMiddleName As String
                Dim sFirstNameMiddleNameLastNameSuffix As String

                objRDOContact = objRDOItem
                With objRDOContact
                    '> Set FileAs to Default Microsft Outlook Format
                    If (FTApplication.Database.GetFlag(.Parent.EntryID, 9) = False) Then
                        ' The order is read from the Outlook Contact registry key of the running
                        ' version, defaulting to -1. Version 9 stores a small index from 0 to 4,
                        ' versions 10 to 12 store the listed values; an unknown value, or any
                        ' other version, leaves eSortOrder at tp_LastFirst, its zero default.
                        iOrdPosition = Convert.ToInt32(FTApplication.Registry.GetValue("Software\Microsoft\Office\" & FTApplication.OutlookVersion & _
                             ".0\Outlook\Contact\", "FileAsOrder", "-1"))
                        Select Case FTApplication.OutlookVersion
                            Case 9
                                Select Case iOrdPosition
                                    Case 0
                                        eSortOrder = FileAsOrderType.tp_LastFirst
                                    Case 1
                                        eSortOrder = FileAsOrderType.tp_FirstLast
                                    Case 2
                                        eSortOrder = FileAsOrderType.tp_Company
                                    Case 3
                                        eSortOrder = FileAsOrderType.tp_LastFirstCompany
                                    Case 4
                                        eSortOrder = FileAsOrderType.tp_CompanyLastFirst
                                    Case Else
                                        eSortOrder = FileAsOrderType.tp_LastFirst
                                End Select
                            Case 10, 11, 12
                                Select Case iOrdPosition
                                    Case &H8017
                                        eSortOrder = FileAsOrderType.tp_LastFirst
                                    Case &H8037
                                        eSortOrder = FileAsOrderType.tp_FirstLast
                                    Case &H3A16
                                        eSortOrder = FileAsOrderType.tp_Company
                                    Case &H8019
                                        eSortOrder = FileAsOrderType.tp_LastFirstCompany
                                    Case &H8018
                                        eSortOrder = FileAsOrderType.tp_CompanyLastFirst
                                    Case Else
                                        eSortOrder = FileAsOrderType.tp_LastFirst
                                End Select
                        End Select

                        ' Each order writes FileAs only when the parts it needs are non-empty, so
                        ' a contact with no names or company keeps its current FileAs.
                        Select Case eSortOrder
                            Case FileAsOrderType.tp_LastFirst
                                If (.LastNameAndFirstName <> "") Then
                                    .FileAs = .LastNameAndFirstName
                                    .Save()
                                End If

                            ' First, middle, last and suffix are joined with single spaces, so A,
                            ' B, C and D give "A B C D"; without a last name the suffix is
                            ' dropped, and without a first name the result is the last name plus
                            ' suffix.
                            Case FileAsOrderType.tp_FirstLast
                                If (.MiddleName <> "") Then
                                    sFirstNameMiddleName = " " & .MiddleName
                                Else
                                    sFirstNameMiddleName = ""
                                End If
                                If (.Suffix <> "") Then
                                    sFirstNameMiddleNameLastNameSuffix = " " & .Suffix
                                Else
                                    sFirstNameMiddleNameLastNameSuffix = ""
                                End If
                                If (.FirstName <> "") Then
                                    If (.LastName <> "") Then
                                        .FileAs = .FirstName & sFirstNameMiddleName & " " & .LastName & sFirstNameMiddleNameLastNameSuffix
                                    Else
                                        .FileAs = .FirstName & sFirstNameMiddleName
                                    End If
                                    .Save()
                                ElseIf (.LastName <> "") Then
                                    .FileAs = .LastName & sFirstNameMiddleNameLastNameSuffix
                                    .Save()
                                End If

                            Case FileAsOrderType.tp_Company
                                If (.CompanyName <> "") Then
                                    .FileAs = .CompanyName
                                    .Save()
                                End If

                            ' The two-line orders put the two parts on separate lines joined by
                            ' vbCrLf, and fall back to whichever single part exists.
                            Case FileAsOrderType.tp_LastFirstCompany
                                If (.CompanyName <> "") Then
                                    If (.LastNameAndFirstName <> "") Then
                                        .FileAs = .LastNameAndFirstName & vbCrLf & .CompanyName
                                    Else
                                        .FileAs = .CompanyName
                                    End If
                                    .Save()
                                ElseIf (.LastNameAndFirstName <> "") Then
                                    .FileAs = .LastNameAndFirstName
                                    .Save()
                                End If

                            Case FileAsOrderType.tp_CompanyLastFirst
                                If (.CompanyName <> "") Then
                                    If (.LastNameAndFirstName <> "") Then
                                        .FileAs = .CompanyName & vbCrLf & .LastNameAndFirstName
                                    Else
                                        .FileAs = .CompanyName
                                    End If
                                    .Save()
                                ElseIf (.LastNameAndFirstName <> "") Then
                                    .FileAs = .LastNameAndFirstName
                                    .Save()
                                End If
                        End Select
                    End If

                End With
            End If
            If (objRDOItem IsNot Nothing) Then
                FTApplication.Database.LogEntryEnd(objRDOItem, "")
            End If

            ' The item's shareLite ID is looked up by EntryID and StoreID; when it is empty a new
            ' GUID is created, and ManageDuplicates is asked to merge using that ID.
            If FTApplication.ManageDuplicates = True Then
                Dim foldersHelper As New FTLib4Dups()
                Dim sItemGUID As String
                sItemGUID = FTApplication.ShareLiteSession.GetItemFromID(, objRDOItem.EntryID, StoreID).ID

                If Not objRDOItem Is Nothing Then
                    If sItemGUID.Length = 0 Then
                        sItemGUID = FTHelper.CreateGUID
                    End If
                    foldersHelper.ManageDuplicates(objRDOItem, "", "", FTLib4Dups.eUsrSelection.usrMergeItems, sItemGUID)
                End If
            End If

            'Reset reminder for all items replicating from system
            Try
                ' With folder flag 17 set, an active reminder is cleared and saved; failures here
                ' are ignored.
                If Not objRDOItem Is Nothing Then
                    If FTApplication.Database.GetFlag(objRDOItem.Parent.EntryID, 17) = True Then
                        If (objRDOItem.ReminderSet = True) Then
                            objRDOItem.ReminderSet = False
                            objRDOItem.Save()
                        End If
                    End If
                End If
            Catch
            End Try

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally  'return to nothing even in case of errors
            If objRDOItem IsNot Nothing Then
                FTHelper.ReleaseComObject(objRDOItem)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the shareLite record for Item.ID when the message it currently points to lives in a
    ''' different folder than the item's folder. Nothing happens when the item is Nothing or the
    ''' record or message cannot be found.
    ''' </summary>
    Private Sub CheckForOldItemsInShareLiteDB(ByVal Item As shareLite3.Item)
        Dim objRDOItem As Object = Nothing
        Try
            If Item Is Nothing Then Exit Sub
            Try
                objRDOItem = FTApplication.RDOSession.GetMessageFromID(FTApplication.ShareLiteSession.GetItemFromID(Item.ID).EntryID)
            Catch
            End Try
            If (objRDOItem Is Nothing) Then Exit Sub
            If objRDOItem.Parent.EntryID <> Item.Folder.EntryID Then
                FTApplication.ShareLiteSession.DeleteItem(Item.ID)
            End If
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            If objRDOItem IsNot Nothing Then
                FTHelper.ReleaseComObject(objRDOItem)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resolves an item EntryID to its parent folder for RestrictTable. The session lookup is tried
    ''' first, then each store in turn until one returns the message; an empty ID, an unknown
    ''' message or any failure gives Nothing. The message is released in Finally, while the returned
    ''' folder is left for the caller.
    ''' </summary>
    Private Function GetFolderForRestrict(ByVal ItemID As String) As Redemption.RDOFolder
        Dim objRDOItem As Redemption.RDOMail = Nothing
        Dim objFolder As Redemption.RDOFolder = Nothing

        Try
            If ItemID.Length = 0 Then
                Return Nothing
            End If
            Try
                objRDOItem = FTApplication.RDOSession.GetMessageFromID(ItemID)
            Catch
            End Try
            If (objRDOItem Is Nothing) Then
                ' Each store is asked in turn; a store that throws is skipped and the search
                ' continues.
                For Each objStore As Redemption.RDOStore In FTApplication.RDOSession.Stores
                    Try
                        'returns Nothing instead of error if not found
                        objRDOItem = objStore.GetMessageFromID(ItemID)
                        If Not objRDOItem Is Nothing Then Exit For
                    Catch
                    End Try
                Next
                If (objRDOItem Is Nothing) Then Return Nothing
            End If

            Try
                objFolder = objRDOItem.Parent
            Catch
            End Try
            Return objFolder
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
            Return Nothing
        Finally
            Try
                If objRDOItem IsNot Nothing Then
                    FTHelper.ReleaseComObject(objRDOItem)
                End If
            Catch
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Narrows the MAPI table of items the library is about to send for one folder, using a
    ''' Redemption TableFilter with an AND root. The folder comes from the first row's item, then
    ''' the filter choices from the wizard or AskToFilter. A resend marked by
    ''' SetUpdatePointForFolder, a folder that cannot be found, or a choice not to resend each get a
    ''' restriction demanding a value ten days ahead; otherwise the restrictions depend on the
    ''' folder's default item type, and Restrict runs only when one was added.
    ''' </summary>
    Private Sub RestrictTable(ByVal Table As Object) Implements shareLite3.IShareLiteRestrict.RestrictTable

        Dim bFilterByModified, bResend, bCompleted, bDeferred, bFilterBySenders As Boolean
        Dim bFilterByStatus, bNotStarted, bFilterByCategories, bOnlyFuture, bInclude, bInProgress As Boolean
        Dim bWasAtLeast1Item As Boolean
        Dim dtChangedFrom As Date
        Dim objFolder As Redemption.RDOFolder = Nothing
        Dim oRestrict As Redemption.TableFilter = Nothing
        Dim bDoNotSendAtt, bRestrictionAdded As Boolean
        Dim obj As Redemption.MAPITable = Nothing
        Dim oTable As Object = Nothing
        Dim objRestr, restr_attendee, restr_SentTime, restr_fin1, restr_fin2, restr_fin3, restr_fin4 As Object
        Dim iItemType As Short
        Dim iArraySubj, iArrayInAppSubj As Integer
        objFolder = Nothing
        oRestrict = Nothing
        restr_SentTime = Nothing
        restr_attendee = Nothing
        restr_fin1 = Nothing
        restr_fin2 = Nothing
        restr_fin3 = Nothing
        objRestr = Nothing
        restr_fin4 = Nothing
        Dim sFilterId As String = ""
        Dim rs As List(Of CRecipient) = Nothing
        Dim rsCateg As List(Of FTCategory) = Nothing
        Dim objRecipient As CRecipient = Nothing
        Dim rCategory As FTCategory = Nothing
        Dim folder As FTFolder = Nothing
        Dim foundFlagResend As Boolean = False
        Dim dtInFuture As DateTime

        Try
            obj = New Redemption.MAPITable
            obj.Item = Table

            ' An empty table has nothing to filter and nothing to report to the wizard.
            If obj.RowCount = 0 Then
                Exit Sub
            End If

            oRestrict = obj.Filter
            'Clear all filters
            oRestrict.Clear()
            'set restriction query, add expressions
            objRestr = oRestrict.SetKind(Redemption.RestrictionKind.RES_AND)

            Try
                ' Only the first row is read, and its item's parent folder is used for the whole
                ' table.
                oTable = obj.ExecSQL("SELECT EntryID FROM Folder")
                objFolder = GetFolderForRestrict(oTable.Fields(0).Value)
            Catch
            End Try

            If (objFolder Is Nothing) Then
                Try
                    ' If the EntryID column yields no folder, the same lookup is tried on an
                    ' explicit property column of the table.
                    oTable = obj.ExecSQL("SELECT ""http://schemas.microsoft.com/mapi/proptag/0x66700102""  FROM Folder")
                    objFolder = GetFolderForRestrict(oTable.Fields(0).Value)
                Catch
                End Try
            End If

            If (objFolder IsNot Nothing) Then
                '< We don't need to restrict that table because it is already sended
                If _updatePointList IsNot Nothing Then
                    ' A folder found here is the resend fired by SetUpdatePointForFolder; its
                    ' entry is consumed, and the dictionary is reset to Nothing once empty so a
                    ' later mark creates it afresh.
                    If _updatePointList.ContainsKey(objFolder.EntryID) = True Then
                        folder = _updatePointList(objFolder.EntryID)
                    End If
                End If
                If (folder IsNot Nothing) Then
                    foundFlagResend = True
                    _updatePointList.Remove(folder.EntryID)
                    If (_updatePointList.Count = 0) Then _updatePointList = Nothing
                    folder = Nothing
                End If
            End If

            ' Ten is added to the OLE Automation day count, so the limit lies ten days after now
            ' and rows pass only if their value for that fixed tag is at least that late. A
            ' missing folder is also logged with the table's row count.
            If (objFolder Is Nothing Or foundFlagResend = True) Then
                If (foundFlagResend = False) Then
                    FTErrorLogger.Log(Err, "No folder for resend. MAPI table count = " & obj.RowCount, " CLibAddin_IShareLiteRestrict_RestrictTable()", " Line = Set oFolder = FTApplication.RDOSession.GetMessageFromID(tREC.Fields(0).Value).Parent")
                End If
                restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                restr_SentTime.ulPropTag = 805830720
                restr_SentTime.lpProp = DateTime.FromOADate(Now.ToOADate() + 10)
                oRestrict.Restrict()

                If (foundFlagResend = False) Then
                    Exit Sub
                End If
                Exit Sub
            End If

            iItemType = objFolder.DefaultItemType
            ' When GetFilter returns False the choices come from AskToFilter; otherwise the
            ' wizard's choices are used, NeedToSendFolder is set, and the Finally may report a
            ' fully filtered folder.
            If (frmWizard.GetFilter(bResend, bFilterByModified, dtChangedFrom, bFilterByStatus, bCompleted, bNotStarted, bInProgress, bDeferred, bOnlyFuture, bFilterBySenders, rs, bFilterByCategories, bInclude, rsCateg, bDoNotSendAtt, dtInFuture) = False) Then
                FTHelper.AskToFilter(objFolder, bResend, iItemType, bFilterByModified, dtChangedFrom, bFilterByStatus, bCompleted, bNotStarted, bInProgress, bDeferred, bOnlyFuture, bFilterBySenders, rs, bFilterByCategories, bInclude, rsCateg, bDoNotSendAtt, False, dtInFuture, True)
            Else
                bWasAtLeast1Item = True
                FTWizardProgressBar.NeedToSendFolder = True
            End If
            ' A choice not to resend closes the table with the same ten-day restriction used
            ' above.
            If (bResend = False) Then '< Newly created user 
                restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                restr_SentTime.ulPropTag = 805830720
                restr_SentTime.lpProp = DateTime.FromOADate(Now.ToOADate() + 10)
                oRestrict.Restrict()
                Exit Sub
            End If
            Select Case iItemType
                Case Redemption.rdoItemType.olAppointmentItem
                    ' The two named appointment properties are resolved from the first appointment
                    ' in the folder (type 99 selects the second one). An item passes when either
                    ' value is at or after the limit: now for future-only, the changed-from date
                    ' otherwise, both in UTC.
                    iArraySubj = GetProperty(Redemption.rdoItemType.olAppointmentItem, objFolder, 1)
                    iArrayInAppSubj = GetProperty(99, objFolder, 1)

                    restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_OR)
                    If (bOnlyFuture = True) Then
                        restr_attendee = restr_SentTime.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_attendee.relop = Redemption.PropsRelop.RELOP_GE
                        restr_attendee.ulPropTag = iArraySubj
                        restr_attendee.lpProp = Now().ToUniversalTime()
                        restr_fin1 = restr_SentTime.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_fin1.relop = Redemption.PropsRelop.RELOP_GE
                        restr_fin1.ulPropTag = iArrayInAppSubj
                        restr_fin1.lpProp = Now().ToUniversalTime()
                        bRestrictionAdded = True
                    Else
                        restr_attendee = restr_SentTime.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_attendee.relop = Redemption.PropsRelop.RELOP_GE
                        restr_attendee.ulPropTag = iArraySubj
                        restr_attendee.lpProp = dtChangedFrom.ToUniversalTime()
                        restr_fin1 = restr_SentTime.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_fin1.relop = Redemption.PropsRelop.RELOP_GE
                        restr_fin1.ulPropTag = iArrayInAppSubj
                        restr_fin1.lpProp = dtChangedFrom.ToUniversalTime()
                        bRestrictionAdded = True
                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
                Case Redemption.rdoItemType.olJournalItem
                    ' Journal and note folders filter only on the fixed tag against the
                    ' changed-from date, and only when that option is set.
                    If (bFilterByModified = True) Then
                        restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                        restr_SentTime.ulPropTag = 805830720
                        restr_SentTime.lpProp = dtChangedFrom.ToUniversalTime()
                        bRestrictionAdded = True
                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
                Case Redemption.rdoItemType.olNoteItem
                    If (bFilterByModified = True) Then
                        restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                        restr_SentTime.ulPropTag = 805830720
                        restr_SentTime.lpProp = dtChangedFrom.ToUniversalTime()
                        bRestrictionAdded = True
                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
                Case Redemption.rdoItemType.olTaskItem
                    ' The task status tag comes from the first task item. Each unchecked option
                    ' adds a not-equal test for its own constant; under the AND root an item is
                    ' kept only if its value differs from every excluded constant, so with only
                    ' Completed unchecked, value 2 alone is removed.
                    iArraySubj = GetProperty(Redemption.rdoItemType.olTaskItem, objFolder, 1)
                    If (bCompleted = False) Then
                        restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_SentTime.relop = Redemption.PropsRelop.RELOP_NE
                        restr_SentTime.ulPropTag = iArraySubj
                        restr_SentTime.lpProp = 2
                        bRestrictionAdded = True
                    End If
                    If (bNotStarted = False) Then
                        restr_attendee = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_attendee.relop = Redemption.PropsRelop.RELOP_NE
                        restr_attendee.ulPropTag = iArraySubj
                        restr_attendee.lpProp = 0
                        bRestrictionAdded = True
                    End If
                    If (bFilterByStatus = False) Then
                        restr_fin1 = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_fin1.relop = Redemption.PropsRelop.RELOP_NE
                        restr_fin1.ulPropTag = iArraySubj
                        restr_fin1.lpProp = 3
                        bRestrictionAdded = True
                    End If
                    If (bInProgress = False) Then
                        restr_fin2 = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_fin2.relop = Redemption.PropsRelop.RELOP_NE
                        restr_fin2.ulPropTag = iArraySubj
                        restr_fin2.lpProp = 1
                        bRestrictionAdded = True
                    End If
                    If (bDeferred = False) Then
                        restr_fin3 = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_fin3.relop = Redemption.PropsRelop.RELOP_NE
                        restr_fin3.ulPropTag = iArraySubj
                        restr_fin3.lpProp = 4
                        bRestrictionAdded = True
                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
                Case Redemption.rdoItemType.olMailItem
                    ' Mail folders compare a different fixed tag with the changed-from date, in
                    ' UTC.
                    If (bFilterByModified = True) Then
                        If objFolder.Name = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).Name Then
                            restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                            restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                            restr_SentTime.ulPropTag = 235274304
                            restr_SentTime.lpProp = dtChangedFrom.ToUniversalTime()
                            bRestrictionAdded = True
                        Else
                            restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                            restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                            restr_SentTime.ulPropTag = 235274304
                            restr_SentTime.lpProp = dtChangedFrom.ToUniversalTime()
                            bRestrictionAdded = True
                        End If
                    End If
                    ' Sender filtering is an OR with one test per chosen recipient: in a folder
                    ' whose name equals the default Sent Items folder's name, a case-insensitive
                    ' content test on one tag; elsewhere, exact equality on another tag.
                    If (bFilterBySenders = True) Then
                        If objFolder.Name = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).Name Then
                            If rs IsNot Nothing Then
                                restr_fin4 = objRestr.add(Redemption.RestrictionKind.RES_OR)
                                For Each objRecipient In rs
                                    restr_attendee = restr_fin4.add(Redemption.RestrictionKind.RES_CONTENT)
                                    restr_attendee.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                    restr_attendee.ulPropTag = 235143198
                                    restr_attendee.lpProp = objRecipient.eMail
                                    bRestrictionAdded = True
                                Next
                            End If
                        ElseIf rs IsNot Nothing Then
                            restr_fin4 = objRestr.add(Redemption.RestrictionKind.RES_OR)
                            For Each objRecipient In rs
                                restr_attendee = restr_fin4.add(Redemption.RestrictionKind.RES_PROPERTY)
                                restr_attendee.relop = Redemption.PropsRelop.RELOP_EQ
                                restr_attendee.ulPropTag = 203358238
                                restr_attendee.lpProp = objRecipient.eMail
                                bRestrictionAdded = True
                            Next
                        End If
                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
                    ' With the no-attachments option set, the choices are stored through
                    ' CreateFilter with an empty filter ID.
                    If (bDoNotSendAtt = True) Then
                        'Write filter parameters to database
                        FTApplication.Database.CreateFilter(sFilterId, iItemType, bFilterByModified, dtChangedFrom, bFilterByStatus, bCompleted, bNotStarted, bInProgress, bDeferred, bOnlyFuture, bFilterBySenders, rs, bFilterByCategories, bInclude, rsCateg, bDoNotSendAtt, dtInFuture)
                    End If
                Case Redemption.rdoItemType.olContactItem
                    If (bFilterByModified = True) Then
                        restr_SentTime = objRestr.add(Redemption.RestrictionKind.RES_PROPERTY)
                        restr_SentTime.relop = Redemption.PropsRelop.RELOP_GE
                        restr_SentTime.ulPropTag = 805830720
                        restr_SentTime.lpProp = dtChangedFrom.ToUniversalTime()
                        bRestrictionAdded = True
                    End If
                    'In contact folder the categories of contact are restricted
                    If (bFilterByCategories = True) Then
                        ' Categories are matched on the property named "Keywords". Include adds
                        ' one case-insensitive content test per category under an OR, so any
                        ' listed category lets a contact through; exclude adds a NOT per category
                        ' directly under the AND root, so a contact holding any of them is
                        ' removed.
                        iArraySubj = GetProperty(Redemption.rdoItemType.olContactItem, objFolder, 1)
                        If (bInclude = True) Then
                            If Not rsCateg Is Nothing Then
                                restr_fin4 = objRestr.add(Redemption.RestrictionKind.RES_OR)
                                For Each rCategory In rsCateg
                                    restr_attendee = restr_fin4.add(Redemption.RestrictionKind.RES_CONTENT)
                                    restr_attendee.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                    restr_attendee.ulPropTag = iArraySubj
                                    restr_attendee.lpProp = rCategory.Category
                                    bRestrictionAdded = True
                                Next
                            End If
                        ElseIf Not rsCateg Is Nothing Then
                            For Each rCategory In rsCateg
                                restr_fin4 = objRestr.add(Redemption.RestrictionKind.RES_NOT)
                                restr_attendee = restr_fin4.SetKind(Redemption.RestrictionKind.RES_CONTENT)
                                restr_attendee.ulFuzzyLevel = Redemption.ContentFuzzyLevel.FL_IGNORECASE
                                restr_attendee.ulPropTag = iArraySubj
                                restr_attendee.lpProp = rCategory.Category
                                bRestrictionAdded = True
                            Next
                        End If

                    End If
                    If (bRestrictionAdded = True) Then
                        oRestrict.Restrict()
                    End If
            End Select
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        Finally
            If obj IsNot Nothing Then
                ' When the filters leave no rows and the wizard supplied the choices, the wizard
                ' is told this folder was filtered out entirely.
                If (obj.RowCount = 0) And bWasAtLeast1Item = True Then
                    frmWizard.OnFilteredAll(objFolder.EntryID)
                End If
            End If
            ' Each restriction node and the query result are released; errors during release are
            ' ignored.
            Try
                If Not oRestrict Is Nothing Then
                    FTHelper.ReleaseComObject(oRestrict)
                End If
                If Not restr_SentTime Is Nothing Then
                    FTHelper.ReleaseComObject(restr_SentTime)
                End If
                If Not restr_attendee Is Nothing Then
                    FTHelper.ReleaseComObject(restr_attendee)
                End If
                If Not restr_fin1 Is Nothing Then
                    FTHelper.ReleaseComObject(restr_fin1)
                End If
                If Not restr_fin2 Is Nothing Then
                    FTHelper.ReleaseComObject(restr_fin2)
                End If
                If Not restr_fin3 Is Nothing Then
                    FTHelper.ReleaseComObject(restr_fin3)
                End If
                If Not objRestr Is Nothing Then
                    FTHelper.ReleaseComObject(objRestr)
                End If
                If Not restr_fin4 Is Nothing Then
                    FTHelper.ReleaseComObject(restr_fin4)
                End If
                If Not oTable Is Nothing Then
                    FTHelper.ReleaseComObject(oTable)
                End If
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Returns the MAPI tag of one named property, resolved on the first item from position iItem
    ''' whose class matches. Non-matching items are skipped by recursing with iItem + 1; a Nothing
    ''' folder, or iItem beyond the item count, returns 0. In three items where only item 3 is a
    ''' task, the task case recurses twice and resolves on item 3; with no task the fourth call
    ''' returns 0. GetIDsFromNames gives the property ID, and a constant is added to form the tag.
    ''' </summary>
    Private Function GetProperty(ByVal iItemType As Short, ByVal oFolder As Redemption.RDOFolder, Optional ByVal iItem As Short = 1) As Integer

        Dim objCheckItem, oItem As Object
        oItem = Nothing
        objCheckItem = Nothing
        Try
            If oFolder Is Nothing Then Exit Function
            If oFolder.Items.Count < iItem Then Exit Function
            oItem = oFolder.Items.Item(iItem)

            Select Case iItemType
                Case Redemption.rdoItemType.olAppointmentItem
                    If (FTHelper.IsItemClass(oItem.MessageClass, Redemption.rdoItemType.olAppointmentItem) = False) Then
                        GetProperty = GetProperty(Redemption.rdoItemType.olAppointmentItem, oFolder, iItem + 1)
                        Exit Function
                    End If
                    objCheckItem = New Redemption.SafeAppointmentItem
                    objCheckItem.Item = oItem
                    GetProperty = objCheckItem.GetIDsFromNames("{00062002-0000-0000-C000-000000000046}", &H820DS) + &H40S
                ' 99 is not an item type: it resolves a second appointment property, again from
                ' the first appointment found.
                Case 99
                    If (FTHelper.IsItemClass(oItem.MessageClass, Redemption.rdoItemType.olAppointmentItem) = False) Then
                        GetProperty = GetProperty(99, oFolder, iItem + 1)
                        Exit Function
                    End If
                    objCheckItem = New Redemption.SafeAppointmentItem
                    objCheckItem.Item = oItem
                    GetProperty = objCheckItem.GetIDsFromNames("{00062002-0000-0000-C000-000000000046}", &H8236S) + &H40S
                Case Redemption.rdoItemType.olTaskItem
                    If (FTHelper.IsItemClass(oItem.MessageClass, Redemption.rdoItemType.olTaskItem) = False) Then
                        GetProperty = GetProperty(Redemption.rdoItemType.olTaskItem, oFolder, iItem + 1)
                        Exit Function
                    End If
                    objCheckItem = New Redemption.SafeTaskItem
                    objCheckItem.Item = oItem
                    GetProperty = objCheckItem.GetIDsFromNames("{00062003-0000-0000-C000-000000000046}", &H8101S) + 3S
                Case Redemption.rdoItemType.olContactItem
                    If (FTHelper.IsItemClass(oItem.MessageClass, Redemption.rdoItemType.olContactItem) = False) Then
                        GetProperty = GetProperty(Redemption.rdoItemType.olContactItem, oFolder, iItem + 1)
                        Exit Function
                    End If
                    objCheckItem = New Redemption.SafeContactItem
                    objCheckItem.Item = oItem
                    GetProperty = objCheckItem.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Keywords") + &H101ES
            End Select

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function

    ''' <summary>
    ''' Links a local folder to a received shareLite folder and rewrites its recipients. Without a
    ''' shareLite registration for the local folder it returns False; a registration with the same
    ''' ID is already linked and returns True. Otherwise, when ShowWarning is set and the lists
    ''' differ, frmMergeSharedFolder is shown, and a False from its Init returns True with nothing
    ''' changed. Each received recipient replaces its row for this folder, our own address sets
    ''' rights instead, the sender gets full rights, the ID change is recorded and both lists are
    ''' mailed.
    ''' </summary>
    Private Function ConnectToSharedFolder(ByVal rdoFolder As Redemption.RDOFolder, ByVal shareLiteFolder As shareLite3.Folder, Optional ByVal ShowWarning As Boolean = True) As Boolean
        Dim oshareLiteFolder As shareLite3.Folder = Nothing
        Dim sCurC As String

        Try
            Dim sDelimited() As String
            Dim sNew, sCur As Dictionary(Of String, CRecipient)

            sNew = Nothing
            sCur = Nothing
            Dim WarningForm As frmMergeSharedFolder
            WarningForm = Nothing
            Try
                oshareLiteFolder = FTApplication.ShareLiteSession.Folders.Find(, rdoFolder.EntryID, rdoFolder.StoreID)
            Catch
            End Try

            If (oshareLiteFolder Is Nothing) Then Exit Function

            '# Compare Folder IDs
            If (oshareLiteFolder.ID = shareLiteFolder.ID) Then
                ConnectToSharedFolder = True : Exit Function
            End If

            ' Received CustomInfo fields used here: 0 the recipient records, 2 the sender name and
            ' 3 the sender email.
            sDelimited = Split(shareLiteFolder.CustomInfo, FTApplication.Delimiter)
            GetNewRecList(sNew, sCur, rdoFolder.EntryID, sDelimited)

            Dim rec1 As CRecipient

            Dim bExit As Boolean
            If ShowWarning = True Then
                ' IsEqualLists only checks that every received email is already stored, so extra
                ' stored recipients alone do not raise the warning.
                If (IsEqualLists(sNew, sCur) = False) Then
                    WarningForm = New frmMergeSharedFolder
                    If WarningForm.Init(sNew, sCur) = False Then

                        ConnectToSharedFolder = True
                        Exit Function
                    Else : WarningForm = Nothing
                    End If
                End If
            End If

            ' Records are parsed as in GetNewRecList; a status character that is not a digit
            ' throws and the function returns False through the Catch.
            sCurC = sDelimited(0)
            Do Until bExit
                If (InStr(sCurC, ":StartOfRec:") <> 0) Then
                    sCurC = Mid(sCurC, InStr(sCurC, ":StartOfRec:") + 12)
                    rec1 = New CRecipient
                    rec1.Status = Convert.ToInt32(Left(sCurC, 1))
                    rec1.eMail = Mid(sCurC, 2, InStr(sCurC, ":MidOfRec:") - 2)
                    rec1.Name = Mid(sCurC, InStr(sCurC, ":MidOfRec:") + 10, InStr(sCurC, ":EndOfRec:") - InStr(sCurC, ":MidOfRec:") - 10)
                    rec1.isPresent = True
                    sCurC = Mid(sCurC, InStr(sCurC, ":EndOfRec:"))

                    '>the rights will be inserted later with the second function
                    If (FTHelper.Email_is_ours(rec1.eMail) = False) Then
                        ' Delete and insert run in one transaction per recipient, so this email
                        ' and folder end with a single row: bool 1, the received status,
                        ' last-updated and StatusChanged set to now, and last-received set to the
                        ' fixed DateSerial value.
                        Using tran As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
                            Using cmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                                'delete any record belonging to this entry and email pair
                                cmd.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                                cmd.Parameters.Add("@eMail", DbType.String).Value = _
                                    FTHelper.DoubleApostrophe(rec1.eMail, True)
                                cmd.Parameters.Add("@folderID", DbType.String).Value = rdoFolder.EntryID
                                cmd.ExecuteNonQuery()

                                cmd.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) " & _
                                   "VALUES (@name, @eMail, 1, @status, @timeNow, @unifyTime, @folderID, @timeNow)"
                                cmd.Parameters.Add("@name", DbType.String).Value = _
                                                                            FTHelper.DoubleApostrophe(rec1.Name, False)
                                cmd.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rec1.Status)
                                cmd.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                cmd.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")

                                cmd.ExecuteNonQuery()
                                tran.Commit()
                            End Using
                        End Using
                    Else
                        ' Our own entry is not stored as a recipient; its status digit becomes
                        ' this folder's rights.
                        FTApplication.Database.SetFolderRights(rdoFolder.EntryID, rdoFolder.StoreID, rec1.Status)
                    End If

                Else
                    'And last
                    bExit = True
                    ' The sender closes the list with FullRights and is stored even when the email
                    ' is ours, unlike the records above.
                    rec1 = New CRecipient
                    rec1.eMail = sDelimited(3)
                    rec1.Name = sDelimited(2)
                    rec1.isPresent = True
                    rec1.Status = CRecipient.eRights.FullRights
                    Using tran As SQLite.SQLiteTransaction = FTApplication.Database.Connection.BeginTransaction()
                        Using cmd As New SQLite.SQLiteCommand(FTApplication.Database.Connection)
                            cmd.CommandText = "DELETE FROM Recipients WHERE email = @eMail AND folderID = @folderID"
                            cmd.Parameters.Add("@eMail", DbType.String).Value = _
                                                    FTHelper.DoubleApostrophe(rec1.eMail, True)
                            cmd.Parameters.Add("@folderID", DbType.String).Value = rdoFolder.EntryID
                            cmd.ExecuteNonQuery()

                            cmd.CommandText = "INSERT INTO Recipients (fullname, email, bool, status, lastupdated, lastreceived, folderID, StatusChanged) " & _
                               "VALUES (@name, @eMail, 1, @status, @timeNow, @unifyTime, @folderID, @timeNow)"
                            cmd.Parameters.Add("@name", DbType.String).Value = _
                                                                        FTHelper.DoubleApostrophe(rec1.Name, False)
                            cmd.Parameters.Add("@status", DbType.Int32).Value = Convert.ToInt32(rec1.Status)
                            cmd.Parameters.Add("@timeNow", DbType.String).Value = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                            cmd.Parameters.Add("@unifyTime", DbType.String).Value = DateSerial(1990, 1, 1).ToString("yyyy-MM-dd HH:mm:ss")

                            cmd.ExecuteNonQuery()
                            tran.Commit()
                        End Using
                    End Using
                End If
            Loop

            ' Records that the local shareLite ID is replaced by the received one for this sender
            ' email, then mails both IDs with the merged recipient lists to everyone in them.
            FTApplication.Database.SetIDChange(oshareLiteFolder.ID, shareLiteFolder.ID, sDelimited(3))
            GenerateMails(sNew, sCur, oshareLiteFolder.ID, shareLiteFolder.ID, FTApplication.Database.GetCorID(oshareLiteFolder.EntryID))
            ConnectToSharedFolder = True

        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function

    ''' <summary>
    ''' Returns True when every email in cNewRec also appears in cOldRec, compared
    ''' case-insensitively; the reverse is not checked. An empty cNewRec gives True. cNewRec
    ''' Nothing, or cOldRec Nothing while cNewRec has entries, throws, is logged and gives False.
    ''' </summary>
    Private Function IsEqualLists(ByVal cNewRec As Dictionary(Of String, CRecipient), ByVal cOldRec As Dictionary(Of String, CRecipient)) As Boolean

        Dim tmpRec1, tmpRec2 As CRecipient
        Dim bRecExist As Boolean

        Try
            For Each tmpRec1 In cNewRec.Values
                For Each tmpRec2 In cOldRec.Values
                    If StrComp(tmpRec1.eMail, tmpRec2.eMail, CompareMethod.Text) = 0 Then
                        bRecExist = True
                        Exit For
                    End If
                Next
                If (bRecExist = False) Then
                    Exit Function
                Else
                    bRecExist = False
                End If
            Next
            IsEqualLists = True
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try

    End Function

    'Use Job function for updating folder 
    Public Sub SetUpdatePointForFolder(ByVal shFolder As shareLite3.Folder)
        ' Marks a folder before asking the library to resend it, so RestrictTable can recognise
        ' the resulting table by EntryID. A folder that opens but holds no items is neither marked
        ' nor resent, while one that cannot be opened is still marked. ResendEx receives the
        ' folder's EntryID, the application's extension object, False and a freshly created GUID.
        Dim objRDOFolder As Redemption.RDOFolder = Nothing
        Try
            If (shFolder Is Nothing) Then Exit Sub
            'This list incicates that transaction to send folder is fired, we just fire transaction
            If (_updatePointList Is Nothing) Then
                _updatePointList = New Dictionary(Of String, FTFolder)
            End If
            ' Removing any earlier mark before Add keeps Add from throwing when the same folder is
            ' requested twice.
            If (_updatePointList.ContainsKey(shFolder.EntryID) = True) Then
                _updatePointList.Remove(shFolder.EntryID)
            End If
            Try
                '< Can gives errors when searching deleted folders
                objRDOFolder = FTApplication.RDOSession.GetFolderFromID(shFolder.EntryID)
            Catch
            End Try
            If (Not objRDOFolder Is Nothing) Then
                If (objRDOFolder.Items.Count = 0) Then
                    objRDOFolder = Nothing
                    Exit Sub
                End If
            End If
            Dim folder As New FTFolder
            folder.EntryID = shFolder.EntryID
            folder.StoreID = shFolder.StoreID
            _updatePointList.Add(shFolder.EntryID, folder)
            shFolder.ResendEx(shFolder.EntryID, FTApplication.ShareLiteExt, False, FTHelper.CreateGUID)
        Catch ex As Exception
            FTErrorLogger.Log(Nothing, ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Contact FileAs orders used by onPostprocess; tp_LastFirst is the zero value, so an order
    ''' never assigned falls back to it.
    ''' </summary>
    Private Enum FileAsOrderType
        tp_LastFirst
        tp_FirstLast
        tp_Company
        tp_LastFirstCompany
        tp_CompanyLastFirst
    End Enum

    ''' <summary>
    ''' Blanket answers for received items; ac_Neuter is zero, and onItemReceived treats any stored
    ''' value below 1 as neutral.
    ''' </summary>
    Private Enum ActionType
        ac_Neuter
        ac_YesToAll
        ac_NoToAll
    End Enum

End Class
