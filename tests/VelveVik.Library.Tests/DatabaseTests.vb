''' <summary>FTDatabase on the started profile's file and on new files: schema, flags, recipients, rights, passwords, filters.</summary>
<Collection("App")>
Public Class DatabaseTests
    ''' <summary>
    ''' The one started program shared by every test in the "App" collection; xUnit passes it to the
    ''' constructor, and its Root holds all files made here.
    ''' </summary>
    Private ReadOnly F As AppFixture

    Public Sub New(f As AppFixture)
        Me.F = f
    End Sub

    ''' <summary>
    ''' Each call gives a database file in a new GUID-named folder under Root, so no two tests share
    ''' a file and the fixture's delete of Root removes it; the caller disposes it.
    ''' </summary>
    Private Function NewDatabase() As FTDatabase
        Return New FTDatabase(Path.Combine(F.Root, Guid.NewGuid().ToString("N"), "DB.db3"))
    End Function

    Private Shared Function Column(db As FTDatabase, sql As String, Optional p As String = "") As List(Of String)
        Dim values As New List(Of String)
        Using command As New SQLiteCommand(sql, db.Connection)
            command.Parameters.AddWithValue("@p", p)
            Using reader = command.ExecuteReader()
                While reader.Read()
                    ' A NULL cell comes back as an empty string, since DBNull's ToString is empty.
                    values.Add(reader(0).ToString())
                End While
            End Using
        End Using
        Return values
    End Function

    <Fact>
    Public Sub StartOpensTheProfileDatabaseAndANewFileGetsItsSchema()
        Assert.True(F.Started)
        Assert.True(File.Exists(FTApplication.Database.DatabasePath))
        Using db = NewDatabase()
            ' All fourteen tables, sorted by name, so adding or renaming any table in the schema
            ' fails this assertion.
            Assert.Equal({"CategoryFilters", "FreeBusyTime", "GeneralINFO", "ID_Changes", "LogEntries", "LogFolders", "LogModifiers", "NewUpdates", "PCinfo", "Recipients", "ResendFilters", "Security", "SenderFilters", "UserInfo"},
                         Column(db, "SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name"))
        End Using
        ' ShareO's new database also puts the read-me into the Shared folder under the Inbox.
        Dim inbox = FTApplication.RDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)
        Assert.Equal(1, inbox.Folders.Item("Shared").Items.Count)
    End Sub

    <Fact>
    Public Sub FlagsAreSetAndReadByNumber()
        Dim db = FTApplication.Database
        Dim parent = F.NewFolder()
        Dim child = parent.Folders.Add("Child")
        ' A folder without a row has the default flags: notes and attachments on, subfolders off.
        Assert.True(db.GetFlag(parent.EntryID, FTApplication.FolderFlag.Notes))
        Assert.False(db.GetFlag(parent.EntryID, FTApplication.FolderFlag.SubFolders))
        Assert.False(FTHelper.GetIfSharedAsSubfolder(child.EntryID))

        ' The same flag is set twice on purpose: the sum asserted below only holds if a second set
        ' leaves the bit as it is rather than toggling or adding it.
        db.SetFlag(parent.EntryID, parent.StoreID, FTApplication.FolderFlag.SubFolders, True)
        db.SetFlag(parent.EntryID, parent.StoreID, FTApplication.FolderFlag.SubFolders, True)
        db.SetFlag(parent.EntryID, parent.StoreID, FTApplication.FolderFlag.Attachment, False)
        db.SetFlag(parent.EntryID, parent.StoreID, shareLite3.sqbFolderFlags.sqbffDoNotMarkUnread, True)
        ' A bit field: SubFolders adds 1 (off by default), clearing Attachment takes 4096 (on by
        ' default), DoNotMarkUnread adds 131072.
        Assert.Equal(CInt(FTDatabase.DefaultFlags) + 1 - 4096 + 131072, db.GetFlags(parent.EntryID))
        Assert.True(FTApplication.CurrentApplication.GetFlag(parent.EntryID, parent.StoreID, FTApplication.FolderFlag.SubFolders))
        Assert.False(FTApplication.CurrentApplication.GetFlag(parent.EntryID, parent.StoreID, FTApplication.FolderFlag.Attachment))
        ' The child carries no row of its own, yet now reports sharing as a subfolder, so the
        ' answer follows its parent's SubFolders flag.
        Assert.True(FTHelper.GetIfSharedAsSubfolder(child.EntryID))
    End Sub

    <Fact>
    Public Sub RecipientsAndRightsOfASharedFolder()
        Dim db = FTApplication.Database
        Dim folder = F.NewFolder()
        Dim id = folder.EntryID
        ' Neither first insert activates its recipient, not even Bob's with isPresent set, which
        ' is why the active list below is still empty.
        db.InsertRecipient(id, folder.StoreID, New CRecipient With {.Name = "Ann", .eMail = "ann@rights.example"})
        db.InsertRecipient(id, folder.StoreID, New CRecipient With {.Name = "Bob", .eMail = "bob@rights.example", .isPresent = True})
        ' A new recipient is stored inactive; the next insert updates it with its presence and rights.
        Assert.Equal("", db.GetRecipientString(id, False))
        db.InsertRecipient(id, folder.StoreID, New CRecipient With {.Name = "Bob", .eMail = "bob@rights.example", .isPresent = True, .Status = CRecipient.eRights.OnlyView})
        Assert.True(db.IsSharedFolder(id))
        ' False lists only active recipients, True all of them; each address ends with a
        ' semicolon.
        Assert.Equal("bob@rights.example;", db.GetRecipientString(id, False))
        ' The order of the full list is not relied on, so the trailing ";" is cut and the
        ' addresses sorted before comparing.
        Assert.Equal({"ann@rights.example", "bob@rights.example"}, db.GetRecipientString(id, True).TrimEnd(";"c).Split(";"c).OrderBy(Function(s) s))
        Assert.Equal(CRecipient.eRights.OnlyView, db.GetRecipientByMail("bob@rights.example").Status)

        db.SetUpdateable(id, folder.StoreID, True)
        db.SetFolderRights(id, folder.StoreID, CRecipient.eRights.OnlyView)
        ' With OnlyView rights stored for the folder it counts as read-only for that right, and
        ' FullRights does not match.
        Assert.True(FTApplication.CurrentApplication.IsReadOnlyFolder(id, folder.StoreID, CRecipient.eRights.OnlyView))
        Assert.False(db.IsFolderRights(id, CRecipient.eRights.FullRights))

        ' Removing the folder's correspondence ends the share: both the shared state and the
        ' stored rights are gone afterwards.
        db.FolderID_RemCor(id)
        Assert.False(db.IsSharedFolder(id))
        Assert.False(db.IsFolderRights(id, CRecipient.eRights.OnlyView))
    End Sub

    <Fact>
    Public Sub MasterAndFolderPasswordsAreStoredEncrypted()
        ' The program's own database: its start makes the row that holds the master password.
        Dim db = FTApplication.Database
        db.AddMasterPassword("master secret")
        Assert.Equal("master secret", db.GetMasterPassword())
        Assert.True(db.IsEncrypted())
        db.FolderID_AddCor("folder", "store", "folder", "{universal}")
        Assert.True(db.AddFolderPassword("folder secret", "{universal}"))
        ' The optional first argument is left out; the folder is found by its ID and store.
        Assert.Equal("folder secret", db.GetFolderPassword(, "folder", "store"))
        ' An ID with no folder password of its own gets the master password.
        Assert.Equal("master secret", db.GetPassword("{other}"))
        Dim stored = Column(db, "SELECT MasterPWD FROM PCinfo").Concat(Column(db, "SELECT pwd FROM Security")).ToList()
        ' Exactly one master and one folder password are stored, and neither holds the plain text.
        Assert.Equal(2, stored.Count)
        Assert.DoesNotContain(stored, Function(s) s.Contains("secret"))

        ' With True the folder passwords go too: the folder is no longer encrypted and its
        ' universal ID gets an empty password.
        db.RemoveMasterPassword(True)
        Assert.False(db.IsEncrypted("folder"))
        Assert.Equal("", db.GetPassword("{universal}"))
    End Sub

    <Fact>
    Public Sub ResendFilterIsStoredWithItsSendersAndCategory()
        Dim db = FTApplication.Database
        Dim job = FTHelper.CreateGUID()
        ' Positional values matched one by one by the assert below: item type 3, then the
        ' modified, status, sender, category and attachment options, with the senders and
        ' categories lists passed after their switches.
        db.CreateFilter(job, 3, True, #3/4/2021 5:06:07 AM#, True, True, False, True, False, False, True, New List(Of CRecipient) From {New CRecipient With {.eMail = "ann@filter.example"}, New CRecipient With {.eMail = "bob@filter.example"}},
                        True, False, New List(Of FTCategory) From {New FTCategory With {.Category = "Red"}}, True)
        Dim itemType As Integer, changedFrom, inFuture As Date
        Dim byModified, byStatus, completed, notStarted, inProgress, deferred, onlyFuture, bySenders, byCategories, include, noAttachments As Boolean
        Assert.True(db.GetFilter(job, itemType, byModified, changedFrom, byStatus, completed, notStarted, inProgress, deferred, onlyFuture, bySenders, byCategories, include, noAttachments, inFuture))
        ' inFuture is read back but not compared.
        Assert.Equal(New Object() {3, True, #3/4/2021 5:06:07 AM#, True, True, False, True, False, False, True, True, False, True},
                     New Object() {itemType, byModified, changedFrom, byStatus, completed, notStarted, inProgress, deferred, onlyFuture, bySenders, byCategories, include, noAttachments})
        Assert.Equal({"ann@filter.example", "bob@filter.example"}, db.GetSenderFilter(job).Cast(Of CRecipient)().Select(Function(r) r.eMail).OrderBy(Function(a) a))
        ' Category rows are keyed by the job's GUID, passed in as @p.
        Assert.Equal({"Red"}, Column(db, "SELECT Category FROM CategoryFilters WHERE JobID = @p", job))
    End Sub
End Class
