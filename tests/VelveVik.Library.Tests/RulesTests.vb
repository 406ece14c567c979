''' <summary>The FTHelper and FTConverter rules that sharing, sending and receiving rest on.</summary>
<Collection("App")>
Public Class RulesTests
    ''' <summary>
    ''' Shared fixture for the "App" collection; its NewFolder makes the scratch folders that
    ''' several tests below use.
    ''' </summary>
    Private ReadOnly F As AppFixture

    ''' <summary>
    ''' xUnit passes in the one AppFixture instance shared by every class in the "App" collection.
    ''' </summary>
    Public Sub New(f As AppFixture)
        Me.F = f
    End Sub

    <Fact>
    Public Sub ItemClassesGiveItemTypes()
        ' The numbers line up with the classes one to one: Activity and Journal both give 4, and
        ' Note and Post both give 0.
        Assert.Equal(New Short() {1, 2, 3, 4, 4, 5, 7, 0, 0},
                     {"IPM.Appointment", "IPM.Contact", "IPM.Task", "IPM.Activity", "IPM.Journal", "IPM.StickyNote", "IPM.DistList", "IPM.Note", "IPM.Post"}.Select(Function(c) FTHelper.GetItemIndexByClass(c)))
        ' A meeting request class counts as an appointment item, but IPM.DistList does not count
        ' as a contact item.
        Assert.True(FTHelper.IsItemClass("IPM.Schedule.Meeting.Request", Redemption.rdoItemType.olAppointmentItem))
        Assert.False(FTHelper.IsItemClass("IPM.Task", Redemption.rdoItemType.olAppointmentItem))
        Assert.True(FTHelper.IsItemClass("IPM.Contact", Redemption.rdoItemType.olContactItem))
        Assert.False(FTHelper.IsItemClass("IPM.DistList", Redemption.rdoItemType.olContactItem))
        Assert.True(FTHelper.IsItemClass("IPM.Note", Redemption.rdoItemType.olMailItem))
        Assert.False(FTHelper.IsItemClass("IPM.Appointment", Redemption.rdoItemType.olMailItem))
    End Sub

    <Fact>
    Public Sub ApostrophesAreDoubledOrCut()
        ' Every apostrophe is doubled; passing True to the extension form removes them instead.
        Assert.Equal("O''Neil''s", FTHelper.DoubleApostrophe("O'Neil's"))
        Assert.Equal("ONeils", "O'Neil's".DoubleApostrophe(True))
    End Sub

    <Fact>
    Public Sub AmountsWithADecimalPointOrCommaAreReadAlike()
        ' A point and a comma are both read as the decimal separator, so "12,50" gives 12.5 and
        ' not 1250.
        Assert.Equal(12.5D, FTConverter.StrToCurrency("12.5"))
        Assert.Equal(12.5D, FTConverter.StrToCurrency("12,50"))
    End Sub

    <Fact>
    Public Sub OnlyOrdinaryFoldersAreShareable()
        Dim session = FTApplication.RDOSession
        ' Wraps FolderShareable so each check passes a folder's EntryID and StoreID as a pair.
        Dim shareable = Function(folder As Redemption.RDOFolder) FTHelper.FolderShareable(folder.EntryID, folder.StoreID)
        Dim inbox = session.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)
        Assert.True(shareable(inbox))
        Assert.Equal(1, FTApplication.CurrentApplication.IsSharedFolder(inbox.EntryID, inbox.StoreID))
        Assert.True(shareable(session.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderCalendar)))
        Assert.False(shareable(session.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDrafts)))
        Assert.False(shareable(session.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems)))
        Assert.False(shareable(session.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderOutbox)))
        ' The inbox's parent is not shareable, and an entry ID that matches no folder gives False
        ' rather than an exception.
        Assert.False(shareable(inbox.Parent))
        Assert.False(FTHelper.FolderShareable("no such folder", inbox.StoreID))
    End Sub

    <Fact>
    Public Sub FolderPathFindsOrMakesTheFolderOnReceipt()
        Dim folder = F.NewFolder(Redemption.rdoDefaultFolders.olFolderContacts)
        ' Marks the folder updateable in the database before its path is encoded.
        FTApplication.Database.SetUpdateable(folder.EntryID, folder.StoreID, True)
        Dim encoded = FTConverter.FolderPathEncode(folder)
        ' The encoded path's first CRLF-separated line is the folder's entry ID.
        Assert.Equal(folder.EntryID, encoded.Split({vbCrLf}, StringSplitOptions.None)(0))
        Dim folderPath = FTConverter.FolderPathDecode(encoded, "")
        ' With True, Set_Folder resolves the decoded path to the existing folder.
        Assert.Equal(folder.EntryID, New FTReceiveMail().Set_Folder(folderPath, True).EntryID)
        ' A folder the receiver lacks is made in the same place, holding the sender's kind of item.
        Dim made = New FTReceiveMail().Set_Folder(folderPath.Replace(folder.Name, "Copy"), False)
        ' The decoded path differs only in the folder name, so the new folder lands under the
        ' original's parent.
        Assert.Equal(folder.Parent.EntryID, made.Parent.EntryID)
        Assert.Equal(Redemption.rdoItemType.olContactItem, CType(made.DefaultItemType, Redemption.rdoItemType))
    End Sub
    <Fact>
    Public Sub HousekeepingDeletesOnlyTheTechnicalMailsOfSentItems()
        Dim sent = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail)
        ' One subject holds the technical subject behind a prefix, and one is an ordinary mail
        ' that must survive.
        For Each subject In {"[Team] " & FTApplication.TechMailSubject, "Lunch"}
            Dim mail = sent.Items.Add()
            mail.Subject = subject
            mail.Save()
        Next
        FTApplication.CurrentApplication.DeleteTechMails()
        Dim subjects = sent.Items.Cast(Of Object)().Select(Function(m) CStr(m.Subject)).ToList()
        ' The check uses Contains, so the prefixed technical mail must also be gone.
        Assert.DoesNotContain(subjects, Function(subject) subject.Contains(FTApplication.TechMailSubject))
        Assert.Contains("Lunch", subjects)
    End Sub

    <Fact>
    Public Sub RegistryKeysWithAndWithoutATrailingBackslashAreOne()
        ' The start's RegInit writes the defaults under "<product>\"; the program reads them under "<product>".
        Assert.Equal("5000", FTApplication.Registry.GetValue(FTApplication.RegistryPath, "SendFileSize"))
        ' The key is written with a trailing backslash and read back through RegistryPathDefault,
        ' which has none.
        FTApplication.Registry.SetValue(FTApplication.RegistryPath & "\default\", "Tested", "yes")
        Assert.Equal("yes", FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "Tested"))
        ' Reading HKEY_CURRENT_USER directly checks that the value sits in the real key, not only
        ' in the helper's view.
        Assert.Equal("yes", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(FTApplication.RegistryPathDefault).GetValue("Tested"))
        FTApplication.Registry.DeleteValue(FTApplication.RegistryPathDefault & "\", "Tested")
        ' A missing value reads back as an empty string.
        Assert.Equal("", FTApplication.Registry.GetValue(FTApplication.RegistryPathDefault, "Tested"))
    End Sub

    <Fact>
    Public Sub RemovalNoticeSetsTheSubscriberInactiveOrDeletesHim()
        Dim db = FTApplication.Database
        Dim folder = F.NewFolder()
        ' Registers the folder under the name "their folder", which the notice bodies below use to
        ' find it.
        db.FolderID_AddCor(folder.EntryID, folder.StoreID, "their folder", "{removal}")
        For Each colleague In {"ben", "carl", "dan"}
            For i = 1 To 2
                ' Each colleague is inserted twice, yet each address appears once in the results
                ' asserted below.
                db.InsertRecipient(folder.EntryID, folder.StoreID, New CRecipient With {.Name = colleague, .eMail = colleague & "@removal.example", .isPresent = True})
            Next
        Next
        ' Called with False, only the still-active recipients are listed; with True the inactive
        ' ones are listed too.
        Dim recipients = Function() db.GetRecipientString(folder.EntryID, False)
        ' The notices ben and carl send when they leave, as they reach the send/receive: carl's is marked :Delete:.
        For Each notice In {":StartOfRemoved:ben@removal.example; :EndOfRemoved::{ben-pc}:", ":StartOfRemoved:carl@removal.example; :EndOfRemoved::Delete::{carl-pc}:"}
            Dim mail = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox).Items.Add()
            mail.Subject = FTApplication.TechMailSubject
            ' The body's first line names the folder; the next line carries the removed address
            ' and the optional :Delete: marker.
            mail.Body = "Removed:their folder:$$:" & vbCrLf & notice
            mail.Save()
        Next
        ' Ending the send/receive processes the notices now in the inbox.
        FTApplication.CurrentApplication.SendAndReceiveEnded()
        ' Ben is now inactive and carl, whose notice carries :Delete:, is deleted, so only dan
        ' stays active.
        Assert.Equal("dan@removal.example;", recipients())
        ' The addresses are sorted, so the check does not depend on the order GetRecipientString
        ' returns them in.
        Assert.Equal({"ben@removal.example", "dan@removal.example"}, db.GetRecipientString(folder.EntryID, True).TrimEnd(";"c).Split(";"c).OrderBy(Function(a) a))
    End Sub

    <Fact>
    Public Sub RemovalNoticeGoesOnlyForTheSubfoldersThatHaveTheirOwnShare()
        Dim parent = F.NewFolder(Redemption.rdoDefaultFolders.olFolderCalendar)
        Dim sharedOne = parent.Folders.Add("Shared", Redemption.rdoDefaultFolders.olFolderCalendar)
        parent.Folders.Add("Local", Redemption.rdoDefaultFolders.olFolderCalendar)
        ' Only the "Shared" subfolder gets its own correspondence; "Local" stays unregistered.
        FTApplication.Database.FolderID_AddCor(sharedOne.EntryID, sharedOne.StoreID, "their subfolder", "{subfolder}")
        ' The notice of the folder itself has been sent.
        Dim notice As New frmManagement.STRUCT_REMOVEDMAIL With {.tBCC = "sub@removal.example; ", .tText = ":StartOfRemoved:sub@removal.example; :EndOfRemoved::Delete::{me}:", .WasMail = True}
        ' Walks the parent's subfolders with the parent's notice.
        FTHelper.ApplyDeletionForAllSubFolders(parent.EntryID, True, notice)
        Dim sent = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderSentMail).Items.Cast(Of Object)().Where(Function(m) CStr(m.BCC).Contains("sub@removal.example"))
        ' Exactly one sent mail to the address is expected, and its first line names only the
        ' registered subfolder.
        Assert.Equal({"Removed:their subfolder:$$:"}, sent.Select(Function(m) CStr(m.Body).Split(CChar(vbCr))(0)))
    End Sub

    <Fact>
    Public Sub RejectingOneFolderOfASenderLeavesHisOtherFoldersToBeAsked()
        Dim ext = FTApplication.ShareLiteExt
        ' The rejection is recorded for a single folder path and sender pair.
        ext.AddToRecjectOrAccpetLater("\\Personal Folders\Rejected", "Eve", "eve@reject.example")
        Assert.True(ext.IsRejectedFolder("\\Personal Folders\Rejected", "Eve", "eve@reject.example"))
        ' The same sender's other folder is not rejected, so it can still be offered.
        Assert.False(ext.IsRejectedFolder("\\Personal Folders\Offered later", "Eve", "eve@reject.example"))
    End Sub

    <Fact>
    Public Sub InfoFileGivesBackTheFolderInfoAndTheSenderItWasWrittenWith()
        Dim folder = F.NewFolder(Redemption.rdoDefaultFolders.olFolderContacts)
        FTApplication.Database.SetUpdateable(folder.EntryID, folder.StoreID, True)
        FTApplication.Database.InsertRecipient(folder.EntryID, folder.StoreID, New CRecipient With {.Name = "Ann", .eMail = "ann@info.example"})
        Dim info As New FTInfoFile
        ' Prepares the sending temporary folder before GetFile writes the info file.
        FTHelper.TemporalFolderName(FTHelper.TempType.ch_Sending)
        ' GetFile writes the folder info to a file and InitFile reads that file back.
        info.InitFile(info.GetFile(folder, "path:StartOfRecipients:ann@info.example"))
        Assert.Equal("path:StartOfRecipients:ann@info.example", info.FolderInfo)
        ' The sender recorded in the file is the current user, not the recipient added above.
        Assert.Equal(FTApplication.UserInfo.Email, info.SenderEmail)
    End Sub

    <Fact>
    Public Sub NoteWithoutASubjectHasNoDuplicates()
        Dim folder = F.NewFolder(Redemption.rdoDefaultFolders.olFolderNotes)
        ' Makes two sticky notes in the same folder, one with the subject "Lunch" and one with an
        ' empty subject.
        Dim notes = {"Lunch", ""}.Select(Function(subject)
                                             Dim note = folder.Items.Add("IPM.StickyNote")
                                             note.Subject = subject
                                             note.Save()
                                             Return note
                                         End Function).ToList()
        Dim found As New List(Of Redemption.RDOMail)
        ' The search starts from the note with the empty subject, and found stays empty even
        ' though another note shares its folder.
        Call New FTLib4Dups().FindDuplicates(notes(1), found)
        Assert.Empty(found)
    End Sub
End Class
